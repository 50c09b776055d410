/*
 * Exposes an interop purchase-info record through a public class whose properties forward to the
 * record's getters and setters. A typed list and enumerator cover collections of such records.
 * ItemPurchaseInfoList keeps only interop objects in the list passed to its constructor,
 * unwrapping values as they arrive and wrapping stored objects afresh each time they are read.
 * ItemPurchaseInfoEnumerator defers that wrapping to each Current read through a delegate from the
 * list. A read-only flag set at construction gates every mutating list call.
 */
namespace IxraRa.ZenviRio {
	using System;
	using System.ComponentModel;
	using System.Collections;
	using System.Collections.Generic;

	/// <summary>
	/// Lets a property grid show the purchase fields as an expandable node.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class ItemPurchaseInfo : ICloneable, IDisposable, QuickBooksInterop.IWrapper {
		/// <summary>
		/// The interop record behind every property; after Dispose it is null, and any further
		/// property access or Clone throws NullReferenceException, since that exception is not
		/// caught.
		/// </summary>
		private QuickBooksInterop.PurchaseInfo obj = null;
		public ItemPurchaseInfo()
		{ 
			// A parameterless instance starts with a record of its own.
			obj = new QuickBooksInterop.PurchaseInfo();
			
		}
		internal ItemPurchaseInfo(QuickBooksInterop.PurchaseInfo obj)
		{ 
			// Keeps the caller's interop object without copying, so changes made here are visible
			// to whoever else holds it, such as the list it came from.
			this.obj = obj;
			
		}
		/// <summary>
		/// Used by the list helpers so only interop objects are ever stored.
		/// </summary>
		internal QuickBooksInterop.PurchaseInfo Unwrap() {   
			return obj; 
		}
		
		[DefaultValue("")]
		public System.String AssetAccountId
		{
			// Engine errors are rethrown as ZenviRioException so callers only need to handle the
			// toolkit's exception type.
			get {
				try { return obj.GetAssetAccountName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetAssetAccountName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String AssetAccountName
		{
			get {
				try { return obj.GetAssetAccountId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetAssetAccountId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String COGSAccountId
		{
			get {
				try { return obj.GetCogsAccountName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetCogsAccountName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String COGSAccountName
		{
			get {
				try { return obj.GetCogsAccountId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetCogsAccountId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		/// <summary>
		/// Cost is handled as a string; no numeric parsing or validation happens in this class.
		/// </summary>
		[DefaultValue("")]
		public System.String Cost
		{
			get {
				try { return obj.GetCost(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetCost(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		/// <summary>
		/// The date text goes to and from the interop record unchanged; this class imposes no
		/// format.
		/// </summary>
		[DefaultValue("")]
		public System.String Date
		{
			get {
				try { return obj.GetDate(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetDate(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String Description
		{
			get {
				try { return obj.GetDescription(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetDescription(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String ExpenseAccountId
		{
			get {
				try { return obj.GetExpenseAccountName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetExpenseAccountName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String ExpenseAccountName
		{
			get {
				try { return obj.GetExpenseAccountId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetExpenseAccountId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String PreferredVendorId
		{
			get {
				try { return obj.GetVendorName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetVendorName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		[DefaultValue("")]
		public System.String PreferredVendorName
		{
			get {
				try { return obj.GetVendorId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set {
				try { obj.SetVendorId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}
		
		
		  
		#region IDisposable Members

		/// <summary>
		/// Sets obj to null even when the record is not disposable, so a repeated call is harmless.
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
			// The result wraps whatever the interop Clone returns.
			return new ItemPurchaseInfo((QuickBooksInterop.PurchaseInfo)obj.Clone());
		}

		#endregion
		#region IWrapper Members

		/// <summary>
		/// Hidden from code completion. It falls back to an empty array, and GetShouldSerialize to
		/// false, when the record does not implement IWrapper.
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
	/// Typed view over an untyped list of interop purchase records. Reads produce new wrappers over
	/// the stored objects, and writes store the unwrapped object.
	/// </summary>
	public sealed class ItemPurchaseInfoList : ICloneable, IList<ItemPurchaseInfo>, IList, ICollection
	{
		#region Private Members
		private IList m_List = null;
		/// <summary>
		/// Checked before each mutation; it leaves the underlying list itself writable to other
		/// holders.
		/// </summary>
		private bool readOnly = false;
		#endregion
		#region Constructors
		internal ItemPurchaseInfoList(IList list, bool readOnly)
		{
			m_List = list;
			this.readOnly = readOnly;
		}
		#endregion
		#region IList<ItemPurchaseInfo> Members
		public void Add(ItemPurchaseInfo value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Add(UnwrapHelper(value));
		}

		/// <summary>
		/// Membership is tested on the unwrapped interop object, so any wrapper around an equal
		/// record counts as contained.
		/// </summary>
		public bool Contains(ItemPurchaseInfo value)
		{
			return m_List.Contains(UnwrapHelper(value));
		}

		public int IndexOf(ItemPurchaseInfo value)
		{
			return m_List.IndexOf(UnwrapHelper(value));
		}

		public void Insert(int index, ItemPurchaseInfo value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index, UnwrapHelper(value));
		}

		/// <summary>
		/// Contains supplies the bool that IList.Remove cannot return; an absent value gives false.
		/// </summary>
		public bool Remove(ItemPurchaseInfo value)
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			bool removed = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(UnwrapHelper(value));
			return removed;
		}

		/// <summary>
		/// A short array truncates silently. With 3 elements, an array of length 2 and index 1,
		/// only element 0 is written, to slot 1.
		/// </summary>
		public void CopyTo(ItemPurchaseInfo[] array, int index)
		{
			IEnumerator enr = GetEnumerator();
			while (enr.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enr.Current), index++);
		}

		public IEnumerator<ItemPurchaseInfo> GetEnumerator()
		{
			// Elements are wrapped lazily, on each Current read, through the Wrap delegate.
			return new ItemPurchaseInfoEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}
		#endregion
		#region IList Members
		/// <summary>
		/// Returns the position reported by the underlying list's Add.
		/// </summary>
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

		/// <summary>
		/// Behaves like the typed CopyTo but enumerates the raw list and wraps each element itself.
		/// </summary>
		public void CopyTo(Array array, int index)
		{
			IEnumerator enr = m_List.GetEnumerator();
			while (enr.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enr.Current), index++);
		}
		#endregion
		#region Helper functions
		/// <summary>
		/// A value already wrapped passes through; anything other than a wrapper or interop record
		/// fails the cast with InvalidCastException.
		/// </summary>
		private static object Wrap(object o)
		{                   
			if (o is ItemPurchaseInfo)
				return o;
			else return new ItemPurchaseInfo((QuickBooksInterop.PurchaseInfo)o);
		}
		/// <summary>
		/// Accepts raw records as well as wrappers, so either may be added or searched for.
		/// </summary>
		private static object Unwrap(object o)
		{                   
			if (o is QuickBooksInterop.PurchaseInfo)
				return o;
			else return ((ItemPurchaseInfo)o).Unwrap();
		}

		/// <summary>
		/// Null is mapped to null before the casts in Wrap and Unwrap can fail on it.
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
		/// Each element is cloned before Add, so the target does not hold the source's wrappers. On
		/// a read-only target Add throws at the first element, while an empty source adds nothing
		/// and does not throw.
		/// </summary>
		public void AddRange(ItemPurchaseInfoList coll)
		{
		   
			foreach (ItemPurchaseInfo props in coll)
			{
				this.Add((ItemPurchaseInfo)props.Clone());
			}
		}


		public void Clear()
		{
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Clear();
		}

		/// <summary>
		/// Comes from the underlying list and is separate from IsReadOnly.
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

		public ItemPurchaseInfo this[int index]
		{
			get
			{
				return (ItemPurchaseInfo)WrapHelper(m_List[index]);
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
		/// Uses the interop WrappingEnumerator with the same Wrap delegate, so untyped enumeration
		/// also yields wrappers.
		/// </summary>
		IEnumerator IEnumerable.GetEnumerator()
		{
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}

		#endregion
		#region ICloneable Members

		/// <summary>
		/// Builds a separate interop list of element clones, so adding or removing in one list does
		/// not change the other; the read-only flag carries over.
		/// </summary>
		public object Clone()
		{
			QuickBooksInterop.ItemList lst = new QuickBooksInterop.ItemList();
			for (int i = 0; i < this.Count; i++)
			{
				lst.Add(UnwrapHelper(this[i].Clone()));
			}
			return new ItemPurchaseInfoList(lst, this.readOnly);
		}

		#endregion
	}
	/// <summary>
	/// Adapts an untyped enumerator, wrapping the current element anew on every Current read.
	/// </summary>
	public class ItemPurchaseInfoEnumerator : IEnumerator<ItemPurchaseInfo>
	{
		private System.Collections.IEnumerator m_Enumerator = null;
		QuickBooksInterop.ObjectWrapper Wrap;
		internal ItemPurchaseInfoEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
		{
			m_Enumerator = enumerator;
			this.Wrap = wrap;
		}

		protected object WrapHelper(object o)
		{
			return o == null ? null : Wrap(o);
		}

		#region IEnumerator Members

		public ItemPurchaseInfo Current
		{
			get
			{
				return (ItemPurchaseInfo)WrapHelper(m_Enumerator.Current);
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
		/// After this only the inner reference is gone, so any further MoveNext, Reset or Current
		/// call throws NullReferenceException.
		/// </summary>
		public void Dispose()
		{
			m_Enumerator = null;
		}

		#endregion
	}
}
