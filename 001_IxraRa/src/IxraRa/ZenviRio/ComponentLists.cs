// Collections the components hand out over the engine's item lists, and the item types that
// had no wrapper yet. Each list holds the engine's own list, so edits reach the engine.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace IxraRa.ZenviRio {
	/// <summary>A typed view of an engine list: items are wrapped on the way out and unwrapped on the way in.</summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class WrappedItemList<T> : IList<T>, IList, ICloneable where T : class {
		/// <summary>
		/// m_List is the engine's list, held by reference. Every member reads or writes it
		/// directly, so count, order and contents are the engine's own, with no copy in between.
		/// </summary>
		internal IList m_List;
		private bool m_ReadOnly;
		/// <summary>
		/// A null list is replaced with an empty ArrayList. Such a wrapper acts as an empty list,
		/// and items added to it reach no engine list.
		/// </summary>
		internal WrappedItemList(IList list, bool readOnly) { m_List = list ?? new ArrayList(); m_ReadOnly = readOnly; }
		/// <summary>
		/// Each read of an index calls WrapItem, and the subclasses build a new wrapper every time.
		/// Two reads of one index therefore give distinct objects over the same engine item.
		/// </summary>
		internal abstract T WrapItem(object o);
		internal abstract object UnwrapItem(T item);
		/// <summary>
		/// CheckWrite runs first in Add, Insert, Clear, Remove, RemoveAt and the indexer setter. On
		/// a read-only list each of these throws NotSupportedException before the engine list is
		/// touched.
		/// </summary>
		private void CheckWrite() { if (m_ReadOnly) throw new NotSupportedException("This collection is read-only."); }
		/// <summary>
		/// Unwrap passes null through and otherwise casts to T. An object of another type fails
		/// here with InvalidCastException.
		/// </summary>
		private object Unwrap(object o) { return o == null ? null : UnwrapItem((T)o); }
		/// <summary>
		/// A null entry in the engine list is returned as null without calling WrapItem. A null
		/// value set through the indexer is stored as null.
		/// </summary>
		public T this[int index] { get { object o = m_List[index]; return o == null ? null : WrapItem(o); } set { CheckWrite(); m_List[index] = Unwrap(value); } }
		object IList.this[int index] { get { return this[index]; } set { this[index] = (T)value; } }
		public int Count { get { return m_List.Count; } }
		public bool IsReadOnly { get { return m_ReadOnly; } }
		/// <summary>
		/// IsFixedSize follows the read-only flag, so a writable list reports that it can grow.
		/// </summary>
		public bool IsFixedSize { get { return m_ReadOnly; } }
		public bool IsSynchronized { get { return false; } }
		/// <summary>
		/// SyncRoot is the engine list's own, so locking on it locks the same object as any other
		/// code using that list.
		/// </summary>
		public object SyncRoot { get { return m_List.SyncRoot; } }
		public void Add(T item) { CheckWrite(); m_List.Add(Unwrap(item)); }
		/// <summary>
		/// The returned index is Count minus one after the add. For example, adding to a list of 3
		/// items returns 3. This relies on Add appending at the end.
		/// </summary>
		int IList.Add(object value) { Add((T)value); return m_List.Count - 1; }
		public void Clear() { CheckWrite(); m_List.Clear(); }
		/// <summary>
		/// Contains and IndexOf compare unwrapped engine items using the engine list's equality. A
		/// wrapper therefore matches when it holds the same engine object, not because it is the
		/// same wrapper.
		/// </summary>
		public bool Contains(T item) { return m_List.Contains(Unwrap(item)); }
		bool IList.Contains(object value) { return Contains((T)value); }
		public int IndexOf(T item) { return m_List.IndexOf(Unwrap(item)); }
		int IList.IndexOf(object value) { return IndexOf((T)value); }
		public void Insert(int index, T item) { CheckWrite(); m_List.Insert(index, Unwrap(item)); }
		void IList.Insert(int index, object value) { Insert(index, (T)value); }
		/// <summary>
		/// Membership is checked before removing because IList.Remove returns nothing. With
		/// duplicates, IList.Remove takes out the first occurrence only.
		/// </summary>
		public bool Remove(T item) { CheckWrite(); bool found = Contains(item); m_List.Remove(Unwrap(item)); return found; }
		void IList.Remove(object value) { Remove((T)value); }
		public void RemoveAt(int index) { CheckWrite(); m_List.RemoveAt(index); }
		/// <summary>
		/// Items are wrapped and written one by one from index. An array that is too short throws
		/// IndexOutOfRangeException after the earlier slots are already filled.
		/// </summary>
		public void CopyTo(T[] array, int index) { for (int i = 0; i < Count; i++) array[index + i] = this[i]; }
		void ICollection.CopyTo(Array array, int index) { for (int i = 0; i < Count; i++) array.SetValue(this[i], index + i); }
		/// <summary>
		/// The enumerator reads by index and checks Count again at each step. Changes to the engine
		/// list during a loop are seen rather than raising an exception.
		/// </summary>
		public IEnumerator<T> GetEnumerator() { for (int i = 0; i < Count; i++) yield return this[i]; }
		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		/// <summary>
		/// MemberwiseClone copies the field references. The clone shares m_List and the read-only
		/// flag with the original, so edits through either one reach the same engine list.
		/// </summary>
		public object Clone() { return MemberwiseClone(); }
	}
	/// <summary>
	/// Each concrete list fixes the engine item type through a cast in WrapItem. An engine list
	/// holding another type fails with InvalidCastException when read.
	/// </summary>
	public sealed class StandardItemList : WrappedItemList<StandardItem> {
		internal StandardItemList(IList list, bool readOnly) : base(list, readOnly) { }
		internal override StandardItem WrapItem(object o) { return new StandardItem((QuickBooksInterop.ItemLine2)o); }
		internal override object UnwrapItem(StandardItem item) { return item.Unwrap(); }
	}
	public sealed class SalesOrderItemList : WrappedItemList<SalesOrderItem> {
		internal SalesOrderItemList(IList list, bool readOnly) : base(list, readOnly) { }
		internal override SalesOrderItem WrapItem(object o) { return new SalesOrderItem((QuickBooksInterop.SalesOrderLine)o); }
		internal override object UnwrapItem(SalesOrderItem item) { return item.Unwrap(); }
	}
	public sealed class SalesReceiptItemList : WrappedItemList<SalesReceiptItem> {
		internal SalesReceiptItemList(IList list, bool readOnly) : base(list, readOnly) { }
		internal override SalesReceiptItem WrapItem(object o) { return new SalesReceiptItem((QuickBooksInterop.SalesReceiptLine)o); }
		internal override object UnwrapItem(SalesReceiptItem item) { return item.Unwrap(); }
	}
	public sealed class LinkedTransactionList : WrappedItemList<LinkedTransaction> {
		internal LinkedTransactionList(IList list, bool readOnly) : base(list, readOnly) { }
		internal override LinkedTransaction WrapItem(object o) { return new LinkedTransaction((QuickBooksInterop.LinkedTxn)o); }
		internal override object UnwrapItem(LinkedTransaction item) { return item.Unwrap(); }
	}
	public sealed class AppliedToList : WrappedItemList<AppliedTo> {
		internal AppliedToList(IList list, bool readOnly) : base(list, readOnly) { }
		internal override AppliedTo WrapItem(object o) { return new AppliedTo((QuickBooksInterop.AppliedToTxnLine)o); }
		internal override object UnwrapItem(AppliedTo item) { return item.Unwrap(); }
	}
	public sealed class ObjSearchResultList : WrappedItemList<ObjSearchResult> {
		internal ObjSearchResultList(IList list, bool readOnly) : base(list, readOnly) { }
		internal override ObjSearchResult WrapItem(object o) { return new ObjSearchResult((QuickBooksInterop.NameTriple)o); }
		internal override object UnwrapItem(ObjSearchResult item) { return item.Unwrap(); }
	}
	public sealed class PriceLevelItemList : WrappedItemList<PriceLevelItem> {
		internal PriceLevelItemList(IList list, bool readOnly) : base(list, readOnly) { }
		internal override PriceLevelItem WrapItem(object o) { return new PriceLevelItem((QuickBooksInterop.PriceLevelPerItem)o); }
		internal override object UnwrapItem(PriceLevelItem item) { return item.Unwrap(); }
	}
	// Runs an engine call of an item's property, with an engine error thrown as a ZenviRioException.
	internal static class EngineCall {
		/// <summary>
		/// Get and Set run the delegate and turn an EngineException into a ZenviRioException that
		/// wraps it. Any other exception passes through unchanged.
		/// </summary>
		internal static T Get<T>(Func<T> call) { try { return call(); } catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); } }
		internal static void Set(Action call) { try { call(); } catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); } }
	}
	/// <summary>Sales receipt line item.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class SalesReceiptItem : ICloneable {
		private QuickBooksInterop.SalesReceiptLine obj;
		/// <summary>
		/// The public constructor makes a new engine item of its own. That item belongs to no
		/// engine list until it is added to one.
		/// </summary>
		public SalesReceiptItem() { obj = new QuickBooksInterop.SalesReceiptLine(); }
		internal SalesReceiptItem(QuickBooksInterop.SalesReceiptLine obj) { this.obj = obj; }
		internal QuickBooksInterop.SalesReceiptLine Unwrap() { return obj; }
		/// <summary>
		/// Clone wraps the result of the engine item's own Clone instead of sharing obj. This
		/// differs from cloning a list, which shares the list.
		/// </summary>
		public object Clone() { return new SalesReceiptItem((QuickBooksInterop.SalesReceiptLine)obj.Clone()); }
	}
	/// <summary>A transaction linked to this one.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class LinkedTransaction : ICloneable {
		private QuickBooksInterop.LinkedTxn obj;
		public LinkedTransaction() { obj = new QuickBooksInterop.LinkedTxn(); }
		internal LinkedTransaction(QuickBooksInterop.LinkedTxn obj) { this.obj = obj; }
		internal QuickBooksInterop.LinkedTxn Unwrap() { return obj; }
		public object Clone() { return new LinkedTransaction((QuickBooksInterop.LinkedTxn)obj.Clone()); }
		/// <summary>
		/// Each property read calls into the engine through EngineCall with nothing cached, so a
		/// value reflects the engine item at the time of the read.
		/// </summary>
		public string TxnId { get { return EngineCall.Get(() => obj.TxnId.GetValue()); } }
		public string TxnType { get { return EngineCall.Get(() => obj.TxnType.GetValue()); } }
		public string TxnDate { get { return EngineCall.Get(() => obj.TxnDate.GetValue()); } }
		public string RefNumber { get { return EngineCall.Get(() => obj.RefNumber.GetValue()); } }
		public string LinkType { get { return EngineCall.Get(() => obj.LinkType.GetValue()); } }
		public string Amount { get { return EngineCall.Get(() => obj.Amount.GetAmount()); } }
	}
	/// <summary>A transaction a payment is applied to.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class AppliedTo : ICloneable {
		private QuickBooksInterop.AppliedToTxnLine obj;
		public AppliedTo() { obj = new QuickBooksInterop.AppliedToTxnLine(); }
		internal AppliedTo(QuickBooksInterop.AppliedToTxnLine obj) { this.obj = obj; }
		internal QuickBooksInterop.AppliedToTxnLine Unwrap() { return obj; }
		public object Clone() { return new AppliedTo((QuickBooksInterop.AppliedToTxnLine)obj.Clone()); }
		/// <summary>
		/// RefId reads and writes the engine item's transaction id. Both directions go through
		/// EngineCall.
		/// </summary>
		public string RefId { get { return EngineCall.Get(() => obj.GetTxnId()); } set { EngineCall.Set(() => obj.SetTxnId(value)); } }
		public string TxnType { get { return EngineCall.Get(() => obj.GetTxnType()); } }
		public string DiscountAmount { get { return EngineCall.Get(() => obj.GetDiscountAmount()); } set { EngineCall.Set(() => obj.SetDiscountAmount(value)); } }
		/// <summary>
		/// PaymentAmount has a setter only, so the value cannot be read back through this class.
		/// </summary>
		public string PaymentAmount { set { EngineCall.Set(() => obj.SetPaymentAmount(value)); } }
	}
	/// <summary>A per-item price of a price level.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class PriceLevelItem : ICloneable {
		private QuickBooksInterop.PriceLevelPerItem obj;
		public PriceLevelItem() { obj = new QuickBooksInterop.PriceLevelPerItem(); }
		internal PriceLevelItem(QuickBooksInterop.PriceLevelPerItem obj) { this.obj = obj; }
		internal QuickBooksInterop.PriceLevelPerItem Unwrap() { return obj; }
		public object Clone() { return new PriceLevelItem((QuickBooksInterop.PriceLevelPerItem)obj.Clone()); }
		public string CustomPrice { get { return EngineCall.Get(() => obj.CustomPrice.GetAmount()); } }
	}
	/// <summary>A service the company subscribes to.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class CompanyService : ICloneable {
		private QuickBooksInterop.SubscribedService obj;
		public CompanyService() { obj = new QuickBooksInterop.SubscribedService(); }
		internal CompanyService(QuickBooksInterop.SubscribedService obj) { this.obj = obj; }
		internal QuickBooksInterop.SubscribedService Unwrap() { return obj; }
		public object Clone() { return new CompanyService((QuickBooksInterop.SubscribedService)obj.Clone()); }
		/// <summary>
		/// These getters call the engine directly, without EngineCall. An EngineException raised
		/// here reaches the caller as it is, not wrapped in a ZenviRioException.
		/// </summary>
		public string Name { get { return obj.GetName(); } }
		public string Domain { get { return obj.GetDomain(); } }
		public string ServiceStatus { get { return obj.GetServiceStatus(); } }
	}
	/// <summary>The criteria of an object search.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class SearchCriteria : ICloneable {
		/// <summary>
		/// SearchCriteria wraps an AccountRecord and exposes no properties of it; it only creates,
		/// clones and unwraps that record.
		/// </summary>
		private QuickBooksInterop.AccountRecord obj;
		public SearchCriteria() { obj = new QuickBooksInterop.AccountRecord(); }
		internal SearchCriteria(QuickBooksInterop.AccountRecord obj) { this.obj = obj; }
		internal QuickBooksInterop.AccountRecord Unwrap() { return obj; }
		public object Clone() { return new SearchCriteria((QuickBooksInterop.AccountRecord)obj.Clone()); }
	}
}
namespace IxraRa.ZenviRio {
	/// <summary>A certificate: an encoded certificate, or one found in a store by subject.</summary>
	public class Certificate {
		/// <summary>
		/// Certificate can only be built inside the assembly, from engine certificate data, and
		/// offers no public members beyond those of object.
		/// </summary>
		private QuickBooksInterop.CertificateData obj;
		internal Certificate(QuickBooksInterop.CertificateData obj) { this.obj = obj; }
		internal QuickBooksInterop.CertificateData Unwrap() { return obj; }
	}
}
