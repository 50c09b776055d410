/*
 * Presents an interop sales-tax item record as a public class with string properties that forward
 * to the record, along with a typed list and enumerator for such records. The list stores
 * unwrapped interop objects in the list it is constructed with and produces a new SalesTaxItem
 * around a stored object on each read. The enumerator wraps each Current value through a delegate
 * the list passes in. Mutating list operations check a read-only flag fixed when the list is
 * built.
 */
namespace IxraRa.ZenviRio {
	using System;
	using System.ComponentModel;
	using System.Collections;
	using System.Collections.Generic;

	/// <summary>
	/// Lets property grids expand the item to its fields.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class SalesTaxItem : ICloneable, IDisposable, QuickBooksInterop.IWrapper {
		/// <summary>
		/// Property accessors and Clone all use this record; once Dispose nulls it they throw
		/// NullReferenceException, which the catch blocks do not handle.
		/// </summary>
		private QuickBooksInterop.ItemSalesTax obj = null;
		public SalesTaxItem()
		{ 
			obj = new QuickBooksInterop.ItemSalesTax();
			
		}
		/// <summary>
		/// Shares the given record rather than copying it, so edits through the wrapper change the
		/// stored element.
		/// </summary>
		internal SalesTaxItem(QuickBooksInterop.ItemSalesTax obj)
		{ 
			this.obj = obj;
			
		}
		internal QuickBooksInterop.ItemSalesTax Unwrap() {   
			return obj; 
		}
		
		[DefaultValue("")]
		public System.String ItemId
		{
			// Engine errors are rethrown as ZenviRioException.
			get {
				try { return obj.GetItemSalesTaxName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetItemSalesTaxName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String ItemName
		{
			get {
				try { return obj.GetItemSalesTaxRef(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetItemSalesTaxRef(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		
		  
		#region IDisposable Members

		/// <summary>
		/// Nulls the record whether or not it was disposable, so calling Dispose again is a no-op.
		/// </summary>
		public void Dispose()
		{
			if (obj != null && obj is IDisposable)
			{
				obj.Dispose();
			}
			obj = null;
		}

		#endregion
		#region ICloneable Members

		public object Clone()
		{
			// Wraps the interop Clone result in a new SalesTaxItem.
			return new SalesTaxItem((QuickBooksInterop.ItemSalesTax)obj.Clone());
		}

		#endregion
		#region IWrapper Members

		/// <summary>
		/// Hidden from code completion. It defaults to an empty array, and GetShouldSerialize to
		/// false, when the record lacks IWrapper.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string[] GetDescriptiveProps()
		{
			if (obj is QuickBooksInterop.IWrapper)
				return obj.GetDescriptiveProps();
			else
				return new string[0];
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool GetShouldSerialize()
		{
			if (obj is QuickBooksInterop.IWrapper)
				return obj.GetShouldSerialize();
			else
				return false;
		}

		#endregion
	}
	/// <summary>
	/// Holds only interop records; each indexer read builds a new SalesTaxItem around the stored
	/// record.
	/// </summary>
	public sealed class SalesTaxItemList : ICloneable, IList<SalesTaxItem>, IList, ICollection
	{
		#region Private Members
		private IList m_List = null;
		/// <summary>
		/// Blocks mutations through this wrapper only.
		/// </summary>
		private bool readOnly = false;
		#endregion
		#region Constructors
		internal SalesTaxItemList(IList list, bool readOnly)
		{
			m_List = list;
			this.readOnly = readOnly;
		}
		#endregion
		#region IList<SalesTaxItem> Members
		public void Add(SalesTaxItem value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Add(UnwrapHelper(value));
		}

		public bool Contains(SalesTaxItem value)
		{
			return m_List.Contains(UnwrapHelper(value));
		}

		public int IndexOf(SalesTaxItem value)
		{
			return m_List.IndexOf(UnwrapHelper(value));
		}

		public void Insert(int index, SalesTaxItem value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index, UnwrapHelper(value));
		}

		/// <summary>
		/// Contains runs before Remove because IList.Remove reports nothing; the result is false
		/// when the value was absent.
		/// </summary>
		public bool Remove(SalesTaxItem value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			bool removed = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(UnwrapHelper(value));
			return removed;
		}

		/// <summary>
		/// Silently stops at the array end: 4 elements into an array of length 3 from index 1 fill
		/// slots 1 and 2 and drop the rest.
		/// </summary>
		public void CopyTo(SalesTaxItem[] array, int index)
		{
			IEnumerator enr = GetEnumerator();
			while (enr.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enr.Current), index++);
		}

		public IEnumerator<SalesTaxItem> GetEnumerator()
		{
			// Wrapping happens per Current read via the Wrap delegate.
			return new SalesTaxItemEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}
		#endregion
		#region IList Members
		public int Add(object value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			return m_List.Add(UnwrapHelper(value));
		}

		public bool Contains(object value)
		{
			return m_List.Contains(UnwrapHelper(value));
		}

		public int IndexOf(object value)
		{
			return m_List.IndexOf(UnwrapHelper(value));
		}

		public void Insert(int index, object value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index, UnwrapHelper(value));
		}

		object IList.this[int index]
		{
			get
			{
				return WrapHelper(m_List[index]);
			}
			set
			{
				if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
				m_List[index] = UnwrapHelper(value);
			}
		}

		public void Remove(object value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Remove(UnwrapHelper(value));
		}

		public void CopyTo(Array array, int index)
		{
			IEnumerator enr = m_List.GetEnumerator();
			while (enr.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enr.Current), index++);
		}
		#endregion
		#region Helper functions
		/// <summary>
		/// A wrapper is returned unchanged, which makes double wrapping in CopyTo harmless; other
		/// types throw InvalidCastException.
		/// </summary>
		private static object Wrap(object o)
		{                   
			if (o is SalesTaxItem)
				return o;
			else return new SalesTaxItem((QuickBooksInterop.ItemSalesTax)o);
		}
		/// <summary>
		/// Raw records pass straight through, so callers can use either form.
		/// </summary>
		private static object Unwrap(object o)
		{                   
			if (o is QuickBooksInterop.ItemSalesTax)
				return o;
			else return ((SalesTaxItem)o).Unwrap();
		}

		/// <summary>
		/// Keeps null as null so the casts are never reached.
		/// </summary>
		private object WrapHelper(object o)
		{                         
			return o == null ? null : Wrap(o);
		}

		private object UnwrapHelper(object o)
		{                           
			return o == null ? null : Unwrap(o);
		}
		#endregion
		
		#region ICollection Members

		public int Count
		{
			get { return m_List.Count; }
		}

		public bool IsSynchronized
		{
			get { return m_List.IsSynchronized; }
		}

		public object SyncRoot
		{
			get { return m_List.SyncRoot; }
		}

		#endregion
		#region IList Members

		/// <summary>
		/// Adds clones, not the source's own items. A read-only target throws on the first element,
		/// but an empty source completes without error.
		/// </summary>
		public void AddRange(SalesTaxItemList coll)
		{
		   
			foreach (SalesTaxItem props in coll)
			{
				this.Add((SalesTaxItem)props.Clone());
			}
		}


		public void Clear()
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Clear();
		}

		/// <summary>
		/// Taken from the underlying list, not from readOnly.
		/// </summary>
		public bool IsFixedSize
		{
			get { return m_List.IsFixedSize; }
		}

		public bool IsReadOnly
		{
			get { return readOnly; }
		}

		public void RemoveAt(int index)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.RemoveAt(index);
		}

		public SalesTaxItem this[int index]
		{
			get
			{
				return (SalesTaxItem)WrapHelper(m_List[index]);
			}
			set
			{
				if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
				m_List[index] = UnwrapHelper(value);
			}
		}

		#endregion
		#region IEnumerable Members

		/// <summary>
		/// The untyped route also wraps, through the interop WrappingEnumerator.
		/// </summary>
		IEnumerator IEnumerable.GetEnumerator()
		{
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}

		#endregion
		#region ICloneable Members

		/// <summary>
		/// Builds a new interop list of cloned records and keeps the read-only flag.
		/// </summary>
		public object Clone()
		{
			QuickBooksInterop.ItemList lst = new QuickBooksInterop.ItemList();
			for (int i = 0; i < this.Count; i++)
			{
				lst.Add(UnwrapHelper(this[i].Clone()));
			}
			return new SalesTaxItemList(lst, this.readOnly);
		}

		#endregion
	}
	/// <summary>
	/// Each Current read yields a fresh wrapper over the inner enumerator's element.
	/// </summary>
	public class SalesTaxItemEnumerator : IEnumerator<SalesTaxItem>
	{
		private System.Collections.IEnumerator m_Enumerator = null;
		QuickBooksInterop.ObjectWrapper Wrap;
		internal SalesTaxItemEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
		{
			m_Enumerator = enumerator;
			this.Wrap = wrap;
		}

		protected object WrapHelper(object o)
		{
			return o == null ? null : Wrap(o);
		}

		#region IEnumerator Members

		public SalesTaxItem Current
		{
			get
			{
				return (SalesTaxItem)WrapHelper(m_Enumerator.Current);
			}
		}

		object IEnumerator.Current
		{
			get
			{
				return WrapHelper(m_Enumerator.Current);
			}
		}

		public bool MoveNext()
		{
			return m_Enumerator.MoveNext();
		}

		public void Reset()
		{
			m_Enumerator.Reset();
		}

		#endregion

		#region IDisposable Members

		/// <summary>
		/// Afterwards every enumerator call throws NullReferenceException.
		/// </summary>
		public void Dispose()
		{
			m_Enumerator = null;
		}

		#endregion
	}
}
