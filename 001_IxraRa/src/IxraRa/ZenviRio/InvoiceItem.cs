/*
 * Presents an invoice line from the QuickBooksInterop layer as an editable object, together with a
 * list and an enumerator that expose a raw interop list as a collection of those objects.
 * InvoiceItem holds one InvoiceLine and passes each string property through to it, turning
 * EngineException into ZenviRioException. InvoiceItemList keeps only raw lines in its inner list:
 * inputs go through UnwrapHelper and outputs through WrapHelper. InvoiceItemEnumerator uses the
 * list's Wrap delegate so elements are wrapped only when read.
 */
using System;

using System.ComponentModel;
using System.Collections;
using System.Collections.Generic;

namespace IxraRa.ZenviRio {
	/// <summary>
	/// ExpandableObjectConverter makes the item expandable in a property grid. The wrapper stores
	/// nothing besides obj, so property values are read from and written to the interop line on
	/// every access.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class InvoiceItem: ICloneable, IDisposable, QuickBooksInterop.IDescriptiveProps {
		/// <summary>
		/// The interop line behind this wrapper. It may be shared with other InvoiceItem objects
		/// created by the list for the same element, and it is null after Dispose, when property
		/// access and Clone throw NullReferenceException.
		/// </summary>
		private QuickBooksInterop.InvoiceLine obj = null;
		/// <summary>
		/// Lets the list store the raw line instead of the wrapper; a disposed item hands back
		/// null, which the list then stores as a null entry.
		/// </summary>
		internal QuickBooksInterop.InvoiceLine Unwrap() { return obj; }
		/// <summary>
		/// Builds a view over an existing line without copying it, so writes through this object
		/// change the line the list holds.
		/// </summary>
		internal InvoiceItem(QuickBooksInterop.InvoiceLine obj) { this.obj = obj; }
		/// <summary>
		/// Creates a fresh, empty InvoiceLine not yet attached to any list.
		/// </summary>
		public InvoiceItem() { obj = new QuickBooksInterop.InvoiceLine(); }

		/// <summary>
		/// With an empty-string DefaultValue, a property grid can mark non-empty values as changed
		/// and reset them to empty.
		/// </summary>
		[DefaultValue("")]
		public string Aggregate {
			// Only EngineException is translated into ZenviRioException. Any other exception passes
			// through unchanged.
			get { try { return obj.GetValue(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			// The setter casts obj to XmlRequestBase; a failing cast raises InvalidCastException,
			// which the EngineException handler does not translate.
			set { try { ((QuickBooksInterop.XmlRequestBase)obj).SetValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string Amount {
			get { try { return obj.GetAmount(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetAmount(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string ClassId {
			get { try { return obj.GetClassId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetClassId(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string ClassName {
			get { try { return obj.GetClassName(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetClassName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string Description {
			get { try { return obj.GetLine2(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetDescription(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string GroupId {
			get { try { return obj.GetGroupId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetGroupId(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string GroupName {
			get { try { return ((QuickBooksInterop.ItemLine2)obj).GetHoursAccrued(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetGroupName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string ItemId {
			get { try { return ((QuickBooksInterop.ItemLine2)obj).IsSimplified(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetExtraTag(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string ItemName {
			get { try { return obj.GetMarkupRate(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetAltTagName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string LineId {
			get { try { return ((QuickBooksInterop.AddModAggregate)obj).GetNameIdentifier(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetNameIdentifier(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		/// <summary>
		/// Transaction links are passed to the line as plain strings; nothing here checks their
		/// form before the interop setter receives them.
		/// </summary>
		[DefaultValue("")]
		public string LinkToTxnId {
			get { try { return obj.GetLinkToTxnRef(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetLinkToTxnRef(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string LinkToTxnLineId {
			get { try { return obj.GetLinkToTxnName(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetLinkToTxnName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string Other1 {
			get { try { return obj.GetIndex(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetOther1(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string Other2 {
			get { try { return obj.GetOther2(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetContactValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string OverrideAccountId {
			get { try { return ((QuickBooksInterop.ItemLine2)obj).GetSalesTaxCode(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetOverrideAccountId(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string OverrideAccountName {
			get { try { return ((QuickBooksInterop.ItemLine2)obj).GetIndex(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetOverrideAccountName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string PriceLevelId {
			get { try { return obj.GetPriceLevelRef(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			// Price-level values go straight to the interop line without parsing, so any
			// validation is up to that setter.
			set { try { obj.SetPriceLevel(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string PriceLevelName {
			get { try { return obj.GetHoursAccrued(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetPriceLevelRef(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string Quantity {
			get { try { return ((QuickBooksInterop.ItemLine2)obj).GetOverrideUOMSet(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetQuantity(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string Rate {
			get { try { return obj.GetNameIdentifier(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetRate(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string RatePercent {
			get { try { return obj.GetDefaultValue(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetRatePercent(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string ServiceDate {
			get { try { return obj.IsSimplified(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetBaseTagName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string TaxCodeId {
			get { try { return obj.GetTaxCodeId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetFloatValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string TaxCodeName {
			get { try { return obj.GetSalesTaxCodeName(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetTaxCodeName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string UnitOfMeasure {
			get { try { return ((QuickBooksInterop.ItemLine2)obj).GetForceFullAddress(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { ((QuickBooksInterop.ItemLine2)obj).SetContactValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}

		/// <summary>
		/// Disposes the line once and clears the field, so repeated calls do nothing. An item taken
		/// from an InvoiceItemList shares its line with the list, so disposing it disposes the line
		/// the list still references.
		/// </summary>
		public void Dispose() {
			if (obj != null && obj != null) {
				obj.Dispose();
			}
			obj = null;
		}
		/// <summary>
		/// Wraps the interop line's own Clone result after casting it back to InvoiceLine. Calling
		/// this after Dispose throws NullReferenceException because obj is null.
		/// </summary>
		public object Clone() {
			return new InvoiceItem((QuickBooksInterop.InvoiceLine)this.obj.Clone());
		}
		/// <summary>
		/// Delegates to the line when it implements IDescriptiveProps and otherwise returns an
		/// empty array, which is also the result after Dispose. The cast through object lets the
		/// interface cast compile regardless of obj's declared type.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string[] GetDescriptiveProps() {
			if (obj is QuickBooksInterop.IDescriptiveProps) {
				return ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetDescriptiveProps();
			} else
				return new string[0];
		}
		/// <summary>
		/// Delegates like GetDescriptiveProps; without the interface, or with a null line after
		/// Dispose, the answer is false.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool GetShouldSerialize() {
			if (obj is QuickBooksInterop.IDescriptiveProps) {
				return ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetShouldSerialize();
			} else
				return false;
		}
	}
	
	/// <summary>
	/// Adapter that exposes a non-generic IList of interop invoice lines through both
	/// IList&lt;InvoiceItem&gt; and IList. Lookup members unwrap their argument and so match on the
	/// underlying line; this is what makes them work even though each read returns a new wrapper.
	/// </summary>
	public sealed class InvoiceItemList: ICloneable, IList<InvoiceItem>, IList {
		/// <summary>
		/// Entries added through this class are InvoiceLine objects or null, never InvoiceItem
		/// wrappers.
		/// </summary>
		private IList m_List = null;
		/// <summary>
		/// Set once by the constructor. Every mutating member tests it and throws
		/// NotSupportedException, while reading, copying and enumerating still work. Clone passes
		/// it on to the copy.
		/// </summary>
		private bool readOnly = false;
		/// <summary>
		/// The list passed in is used directly, not copied, so this adapter and any other holder of
		/// list see each other's changes.
		/// </summary>
		internal InvoiceItemList(IList list, bool readOnly) { m_List = list; this.readOnly = readOnly; }
		public void Add(InvoiceItem value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Add(UnwrapHelper(value));
		}
		public bool Contains(InvoiceItem value) {
			return m_List.Contains(
			UnwrapHelper(value));
		}
		public int IndexOf(InvoiceItem value) {
			return m_List.IndexOf(
			UnwrapHelper(value));
		}
		public void Insert(int index, InvoiceItem value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index,
			UnwrapHelper(value));
		}
		/// <summary>
		/// The presence test runs first because IList.Remove has no return value, so the result
		/// reports whether a matching line existed. Unwrapping twice gives the same line both
		/// times.
		/// </summary>
		public bool Remove(InvoiceItem value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			bool b = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(
			UnwrapHelper(value));
			return b;
		}
		/// <summary>
		/// Items from the typed enumerator are already InvoiceItem, and Wrap returns those
		/// unchanged. Copying ends silently when the array fills: four items into a length-2 array
		/// from index 0 copies only the first two.
		/// </summary>
		public void CopyTo(InvoiceItem[] array, int index) {
			IEnumerator e = GetEnumerator();
			while (e.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(e.Current), index++);
		}
		/// <summary>
		/// Current on the returned enumerator builds a new InvoiceItem for each read.
		/// </summary>
		public IEnumerator<InvoiceItem> GetEnumerator() {
			return new InvoiceItemEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}
		/// <summary>
		/// Returns the index reported by the inner list. Passing anything other than InvoiceItem,
		/// InvoiceLine or null makes the cast in Unwrap throw InvalidCastException.
		/// </summary>
		public int Add(object value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			return m_List.Add(UnwrapHelper(value));
		}
		public bool Contains(object value) {
			return m_List.Contains(
			UnwrapHelper(value));
		}
		public int IndexOf(object value) {
			return m_List.IndexOf(
			UnwrapHelper(value));
		}
		public void Insert(int index, object value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index,
			UnwrapHelper(value));
		}
		/// <summary>
		/// Explicit IList indexer; like the typed one, every get builds a new wrapper and every set
		/// stores the unwrapped line.
		/// </summary>
		object IList.this[int index] {
			get { return WrapHelper(m_List[index]); }
			set { if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
				m_List[index] =
				UnwrapHelper(value); }
		}
		public void Remove(object value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Remove(
			UnwrapHelper(value));
		}
		/// <summary>
		/// Enumerates the inner list directly and wraps each raw element; like the typed overload,
		/// it stops without error when the array is full.
		/// </summary>
		public void CopyTo(Array array, int index) {
			IEnumerator e = m_List.GetEnumerator();
			while (e.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(e.Current), index++);
		}
		/// <summary>
		/// InvoiceItem values come back as they are and raw lines are wrapped anew; anything else
		/// fails with InvalidCastException. It is static so it can be passed around as an
		/// ObjectWrapper delegate.
		/// </summary>
		private static object Wrap(object o) { if (o is InvoiceItem) return o; else return new InvoiceItem((QuickBooksInterop.InvoiceLine)o); }
		/// <summary>
		/// Raw lines pass through and wrappers give back their line, which is null if the wrapper
		/// was disposed.
		/// </summary>
		private static object Unwrap(object o) { if (o is QuickBooksInterop.InvoiceLine) return o; else return ((InvoiceItem)o).Unwrap(); }
		/// <summary>
		/// Null entries stay null in both directions instead of reaching the casts.
		/// </summary>
		private object WrapHelper(object o) { return o == null ? null : Wrap(o); }
		private object UnwrapHelper(object o) { return o == null ? null : Unwrap(o); }
		public int Count { get { return m_List.Count; } }
		public bool IsSynchronized { get { return m_List.IsSynchronized; } }
		public object SyncRoot { get { return m_List.SyncRoot; } }
		/// <summary>
		/// Each item from coll is cloned before being added, so afterwards the two lists hold
		/// separate lines. A read-only target throws on the first Add, before anything is added.
		/// </summary>
		public void AddRange(InvoiceItemList coll) {
			foreach (InvoiceItem item in coll) {
				Add((InvoiceItem)item.Clone());
			}
		}
		public void Clear() {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Clear();
		}
		/// <summary>
		/// IsFixedSize reflects the inner list, while IsReadOnly reflects only the flag, so a list
		/// can report read-only over a writable inner list.
		/// </summary>
		public bool IsFixedSize { get { return m_List.IsFixedSize; } }
		public bool IsReadOnly { get { return readOnly; } }
		public void RemoveAt(int index) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.RemoveAt(index);
		}
		/// <summary>
		/// Because each get wraps afresh, two reads of the same index return different objects;
		/// reference comparison between them is false, so match items through Contains or IndexOf.
		/// </summary>
		public InvoiceItem this[int index] { get { return (InvoiceItem)WrapHelper(m_List[index]); }
			set { if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
				m_List[index] =
				UnwrapHelper(value); } }
		/// <summary>
		/// Non-generic enumeration relies on the interop WrappingEnumerator with the same Wrap
		/// delegate, so the IList view also yields InvoiceItem objects.
		/// </summary>
		IEnumerator IEnumerable.GetEnumerator() {
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}
		/// <summary>
		/// Copies element by element into a new interop ItemList, storing the unwrapped clone of
		/// each item, and keeps the read-only flag. A null entry makes this[i].Clone() throw
		/// NullReferenceException.
		/// </summary>
		public object Clone() {
			QuickBooksInterop.ItemList res = new QuickBooksInterop.ItemList();
			for (int i = 0; i < this.Count; i++) {
				res.Add(UnwrapHelper(this[i].Clone()));
			}
			return new InvoiceItemList(res, readOnly);
		}
	}
	/// <summary>
	/// Wraps each element through the given delegate at the moment Current is read and keeps no
	/// cache, so repeated reads return separate InvoiceItem objects over one line.
	/// </summary>
	public class InvoiceItemEnumerator: IEnumerator<InvoiceItem> {
		QuickBooksInterop.ObjectWrapper Wrap = null;
		private IEnumerator m_Enumerator = null;
		internal InvoiceItemEnumerator(IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap) {
			m_Enumerator = enumerator;
			Wrap = wrap;
		}
		protected object WrapHelper(object o) { return o == null ? null : Wrap(o); }
		public InvoiceItem Current { get { return (InvoiceItem)WrapHelper(m_Enumerator.Current); } }
		object IEnumerator.Current { get { return WrapHelper(m_Enumerator.Current); } }
		public bool MoveNext() {
			return m_Enumerator.MoveNext();
		}
		public void Reset() {
			m_Enumerator.Reset();
		}
		/// <summary>
		/// Clears the reference without disposing the inner enumerator; afterwards MoveNext, Reset
		/// and Current throw NullReferenceException.
		/// </summary>
		public void Dispose() { m_Enumerator = null; }
	}
}
