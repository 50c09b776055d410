/*
 * Wraps interop item-line records for public use, and wraps interop lists of those records as a
 * typed list with its own enumerator. ItemLine holds one interop object and forwards each property
 * read and write to it. ItemLineList stores only interop objects in the list it was given. It
 * unwraps values on the way in and builds a fresh ItemLine around the stored object on the way
 * out. ItemLineEnumerator does the same wrapping for each Current read, through a delegate the
 * list supplies, and every mutating list call first checks a read-only flag fixed at construction.
 */
namespace IxraRa.ZenviRio {
	using System;
	using System.ComponentModel;
	using System.Collections;
	using System.Collections.Generic;

	/// <summary>
	/// ExpandableObjectConverter lets a property grid expand an ItemLine to edit its fields inline.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class ItemLine : ICloneable, IDisposable, QuickBooksInterop.IWrapper {
		/// <summary>
		/// Every property reads and writes this one interop object. Dispose sets it to null, after
		/// which property access and Clone fail with NullReferenceException, because only
		/// EngineException is caught.
		/// </summary>
		private QuickBooksInterop.ItemLineInfo obj = null;
		public ItemLine()
		{ 
			// A new ItemLine gets its own interop record rather than sharing one.
			obj = new QuickBooksInterop.ItemLineInfo();
			
		}
		internal ItemLine(QuickBooksInterop.ItemLineInfo obj)
		{ 
			// Adopts the given interop object as is, so edits through this wrapper change that
			// object in place, including when it is stored in an interop list.
			this.obj = obj;
			
		}
		/// <summary>
		/// The list calls this to store the interop object instead of the wrapper.
		/// </summary>
		internal QuickBooksInterop.ItemLineInfo Unwrap() {   
			return obj; 
		}
		
		/// <summary>
		/// DefaultValue only tells designers and serializers which value counts as unchanged; the
		/// starting value itself comes from the interop object.
		/// </summary>
		[DefaultValue("")]
		public System.String ItemId
		{
			// Engine errors come back as ZenviRioException so callers only need to handle the
			// toolkit's exception type.
			get {
				try { return obj.GetItemId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetItemId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String ItemName
		{
			get {
				try { return obj.GetItemName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetItemName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		/// <summary>
		/// Quantity stays a string end to end; no parsing or range check happens here.
		/// </summary>
		[DefaultValue("")]
		public System.String Quantity
		{
			get {
				try { return obj.GetQuantity(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetQuantity(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		
		  
		#region IDisposable Members

		public void Dispose()
		{
			// Guards the call; obj is nulled either way, so a second Dispose finds null and does
			// nothing.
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
			// Wraps whatever the interop Clone returns in a new ItemLine.
			return new ItemLine((QuickBooksInterop.ItemLineInfo)obj.Clone());
		}

		#endregion
		#region IWrapper Members

		/// <summary>
		/// Hidden from IntelliSense. Without IWrapper on the interop object this reports an empty
		/// array, and GetShouldSerialize below reports false.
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
	/// The underlying list never holds ItemLine wrappers. Each indexer read builds a new wrapper,
	/// yet edits through it reach the stored element because it shares the interop object.
	/// </summary>
	public sealed class ItemLineList : ICloneable, IList<ItemLine>, IList, ICollection
	{
		#region Private Members
		private IList m_List = null;
		/// <summary>
		/// Fixed in the constructor; it blocks writes only through this wrapper, not through other
		/// holders of the same underlying list.
		/// </summary>
		private bool readOnly = false;
		#endregion
		#region Constructors
		internal ItemLineList(IList list, bool readOnly)
		{
			m_List = list;
			this.readOnly = readOnly;
		}
		#endregion
		#region IList<ItemLine> Members
		public void Add(ItemLine value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Add(UnwrapHelper(value));
		}

		/// <summary>
		/// Compares unwrapped interop objects, so a wrapper matches when the object it wraps equals
		/// the stored one; a null argument is passed on as null.
		/// </summary>
		public bool Contains(ItemLine value)
		{
			return m_List.Contains(UnwrapHelper(value));
		}

		public int IndexOf(ItemLine value)
		{
			return m_List.IndexOf(UnwrapHelper(value));
		}

		public void Insert(int index, ItemLine value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index, UnwrapHelper(value));
		}

		/// <summary>
		/// IList.Remove returns nothing, so Contains runs first to produce the result; removing an
		/// absent item returns false.
		/// </summary>
		public bool Remove(ItemLine value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			bool removed = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(UnwrapHelper(value));
			return removed;
		}

		/// <summary>
		/// Stops when either the list or the array runs out, without throwing. With 5 elements, an
		/// array of length 4 and index 2, elements 0 and 1 land in slots 2 and 3 and the rest are
		/// dropped.
		/// </summary>
		public void CopyTo(ItemLine[] array, int index)
		{
			IEnumerator enr = GetEnumerator();
			while (enr.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enr.Current), index++);
		}

		public IEnumerator<ItemLine> GetEnumerator()
		{
			// Wrap is passed as a delegate, so elements are wrapped one at a time as Current is
			// read, not up front.
			return new ItemLineEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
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
		/// Passes wrappers through unchanged, which lets CopyTo re-wrap values the typed enumerator
		/// has already wrapped. Anything that is neither a wrapper nor an interop record throws
		/// InvalidCastException.
		/// </summary>
		private static object Wrap(object o)
		{                   
			if (o is ItemLine)
				return o;
			else return new ItemLine((QuickBooksInterop.ItemLineInfo)o);
		}
		/// <summary>
		/// Accepts either form, so callers may hand in raw interop objects as well as wrappers.
		/// </summary>
		private static object Unwrap(object o)
		{                   
			if (o is QuickBooksInterop.ItemLineInfo)
				return o;
			else return ((ItemLine)o).Unwrap();
		}

		/// <summary>
		/// Nulls skip Wrap and Unwrap, so a null element or argument stays null instead of failing
		/// the cast.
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
		/// Adds a clone of each source element. The read-only check runs inside Add, so a read-only
		/// list throws on the first element of a non-empty source but accepts an empty one.
		/// </summary>
		public void AddRange(ItemLineList coll)
		{
		   
			foreach (ItemLine props in coll)
			{
				this.Add((ItemLine)props.Clone());
			}
		}


		public void Clear()
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Clear();
		}

		/// <summary>
		/// Reports the underlying list's setting and ignores readOnly.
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

		public ItemLine this[int index]
		{
			get
			{
				return (ItemLine)WrapHelper(m_List[index]);
			}
			set
			{
				if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
				m_List[index] = UnwrapHelper(value);
			}
		}

		#endregion
		#region IEnumerable Members

		IEnumerator IEnumerable.GetEnumerator()
		{
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}

		#endregion
		#region ICloneable Members

		/// <summary>
		/// Indexer read wraps, Clone copies, UnwrapHelper stores the interop result in a new
		/// interop list; the clone keeps the read-only flag.
		/// </summary>
		public object Clone()
		{
			QuickBooksInterop.ItemList lst = new QuickBooksInterop.ItemList();
			for (int i = 0; i < this.Count; i++)
			{
				lst.Add(UnwrapHelper(this[i].Clone()));
			}
			return new ItemLineList(lst, this.readOnly);
		}

		#endregion
	}
	/// <summary>
	/// Wraps on each Current read, so two reads at the same position give two distinct wrappers
	/// over one element.
	/// </summary>
	public class ItemLineEnumerator : IEnumerator<ItemLine>
	{
		private System.Collections.IEnumerator m_Enumerator = null;
		QuickBooksInterop.ObjectWrapper Wrap;
		internal ItemLineEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
		{
			m_Enumerator = enumerator;
			this.Wrap = wrap;
		}

		protected object WrapHelper(object o)
		{
			return o == null ? null : Wrap(o);
		}

		#region IEnumerator Members

		public ItemLine Current
		{
			get
			{
				return (ItemLine)WrapHelper(m_Enumerator.Current);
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
		/// Only drops the inner enumerator; afterwards MoveNext, Reset and Current throw
		/// NullReferenceException.
		/// </summary>
		public void Dispose()
		{
			m_Enumerator = null;
		}

		#endregion
	}
}
