/*
 * Wraps one estimate line from the QuickBooksInterop layer as a designer-friendly object, and adds
 * a list and an enumerator that present a raw interop list as a list of those wrappers.
 * EstimateItem holds a single EstimateLineItem and forwards each string property to it, turning
 * EngineException into ZenviRioException. EstimateItemList stores interop lines in m_List: values
 * going in pass through UnwrapHelper and values coming out pass through WrapHelper, so callers see
 * EstimateItem while the inner list holds the raw lines. EstimateItemEnumerator applies the same
 * Wrap delegate to each element only when it is read.
 */
using System;

using System.ComponentModel;
using System.Collections;
using System.Collections.Generic;

namespace IxraRa.ZenviRio {
	/// <summary>
	/// ExpandableObjectConverter lets a property grid expand the item to show its properties
	/// instead of one text value. All state lives in obj; the wrapper keeps no copy of any property
	/// value, so every get and set goes straight to the interop line.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class EstimateItem: ICloneable, IDisposable, QuickBooksInterop.IDescriptiveProps {
		/// <summary>
		/// The wrapped interop line. Several wrappers can share one instance, because the list
		/// builds a new EstimateItem around the same line on every read. After Dispose it is null,
		/// and any property access or Clone then fails with NullReferenceException.
		/// </summary>
		private QuickBooksInterop.EstimateLineItem obj = null;
		/// <summary>
		/// Gives the list the raw line so it can store the interop object rather than the wrapper;
		/// returns null once the item is disposed, so adding a disposed item stores a null entry.
		/// </summary>
		internal QuickBooksInterop.EstimateLineItem Unwrap() { return obj; }
		/// <summary>
		/// Used by the list's Wrap to build a view over an existing line without copying it, so
		/// changes made through this wrapper change the line held in the list.
		/// </summary>
		internal EstimateItem(QuickBooksInterop.EstimateLineItem obj) { this.obj = obj; }
		/// <summary>
		/// Starts from a new empty EstimateLineItem that is not yet attached to any list.
		/// </summary>
		public EstimateItem() { obj = new QuickBooksInterop.EstimateLineItem(); }

		/// <summary>
		/// A DefaultValue of empty string lets a property grid show a non-empty value as changed
		/// and reset it back to empty.
		/// </summary>
		[DefaultValue("")]
		public string Aggregate {
			// Only EngineException is translated into ZenviRioException. Any other exception from the
			// line passes through unchanged.
			get { try { return obj.GetValue(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			// The setter goes through the XmlRequestBase view of obj; if obj is not of that type
			// the cast throws InvalidCastException, which is not caught here.
			set { try { ((QuickBooksInterop.XmlRequestBase)obj).SetValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		/// <summary>
		/// Amounts, rates and quantities are plain strings here; the wrapper does no parsing or
		/// range check, so any validation is left to the interop setter.
		/// </summary>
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
			get { try { return ((QuickBooksInterop.ItemLine2)obj).GetMarkupRate(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetAltTagName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string LineId {
			get { try { return ((QuickBooksInterop.AddModAggregate)obj).GetNameIdentifier(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetNameIdentifier(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string MarkupRate {
			get { try { return obj.GetMarkupRate(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetBaseTagName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
		}
		[DefaultValue("")]
		public string MarkupRatePercent {
			get { try { return obj.IsSimplified(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { obj.SetValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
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
			// Both accessors go through the SalesItemLine view of obj rather than calling
			// EstimateLineItem members directly.
			get { try { return ((QuickBooksInterop.SalesItemLine)obj).IsSimplified(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
			set { try { ((QuickBooksInterop.SalesItemLine)obj).SetBaseTagName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); } }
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
		/// Disposes the underlying line and drops the reference, so a second Dispose does nothing.
		/// A wrapper read from an EstimateItemList shares its line with that list, so disposing
		/// such an item also disposes the line the list still holds.
		/// </summary>
		public void Dispose() {
			if (obj != null && obj != null) {
				obj.Dispose();
			}
			obj = null;
		}
		/// <summary>
		/// Returns a new wrapper around the result of the line's own Clone, cast back to
		/// EstimateLineItem. After Dispose obj is null and this throws NullReferenceException.
		/// </summary>
		public object Clone() {
			return new EstimateItem((QuickBooksInterop.EstimateLineItem)this.obj.Clone());
		}
		/// <summary>
		/// Forwards to the line when it implements IDescriptiveProps and otherwise reports an empty
		/// array; a null line after Dispose also yields the empty array. Casting through object
		/// lets the interface cast compile whatever obj's declared type is.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string[] GetDescriptiveProps() {
			if (obj is QuickBooksInterop.IDescriptiveProps) {
				return ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetDescriptiveProps();
			} else
				return new string[0];
		}
		/// <summary>
		/// Forwards in the same way as GetDescriptiveProps; a line without the interface, or a null
		/// line after Dispose, reports false.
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
	/// Adapter over a non-generic IList of interop lines that exposes both
	/// IList&lt;EstimateItem&gt; and IList. Contains, IndexOf and Remove unwrap their argument
	/// first, so they compare underlying lines, not wrapper instances. This matters because every
	/// read creates a fresh wrapper.
	/// </summary>
	public sealed class EstimateItemList: ICloneable, IList<EstimateItem>, IList {
		/// <summary>
		/// Values added through this class are stored as EstimateLineItem objects or null, never as
		/// wrappers.
		/// </summary>
		private IList m_List = null;
		/// <summary>
		/// Set at construction. Every mutating member checks it and throws NotSupportedException,
		/// while reads, CopyTo and enumeration stay available; Clone carries the flag over to the
		/// copy.
		/// </summary>
		private bool readOnly = false;
		/// <summary>
		/// Keeps the given list itself rather than a copy, so changes made through this adapter are
		/// seen by any other holder of list, and the reverse.
		/// </summary>
		internal EstimateItemList(IList list, bool readOnly) { m_List = list; this.readOnly = readOnly; }
		public void Add(EstimateItem value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Add(UnwrapHelper(value));
		}
		public bool Contains(EstimateItem value) {
			return m_List.Contains(
			UnwrapHelper(value));
		}
		public int IndexOf(EstimateItem value) {
			return m_List.IndexOf(
			UnwrapHelper(value));
		}
		public void Insert(int index, EstimateItem value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index,
			UnwrapHelper(value));
		}
		/// <summary>
		/// Checks for the line before removing it because IList.Remove returns nothing; the result
		/// is true only if the line was present. Both calls unwrap the same value and so target the
		/// same line.
		/// </summary>
		public bool Remove(EstimateItem value) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			bool b = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(
			UnwrapHelper(value));
			return b;
		}
		/// <summary>
		/// The typed enumerator already yields EstimateItem objects, and Wrap returns those
		/// unchanged. Copying stops quietly when the array is full instead of throwing: five items
		/// into a length-3 array from index 1 fills slots 1 and 2 only.
		/// </summary>
		public void CopyTo(EstimateItem[] array, int index) {
			IEnumerator e = GetEnumerator();
			while (e.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(e.Current), index++);
		}
		/// <summary>
		/// Each read of the enumerator's Current builds a new EstimateItem around the current line.
		/// </summary>
		public IEnumerator<EstimateItem> GetEnumerator() {
			return new EstimateItemEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}
		/// <summary>
		/// Returns the index reported by the inner list. A value that is neither EstimateItem,
		/// EstimateLineItem nor null fails a cast in Unwrap with InvalidCastException.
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
		/// Walks the inner list directly and wraps each raw line; like the typed overload it stops
		/// silently when the array runs out of room.
		/// </summary>
		public void CopyTo(Array array, int index) {
			IEnumerator e = m_List.GetEnumerator();
			while (e.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(e.Current), index++);
		}
		/// <summary>
		/// Accepts either form: existing wrappers pass through and raw lines get a new
		/// EstimateItem, while any other type throws InvalidCastException. Being static, it can be
		/// handed out as an ObjectWrapper delegate.
		/// </summary>
		private static object Wrap(object o) { if (o is EstimateItem) return o; else return new EstimateItem((QuickBooksInterop.EstimateLineItem)o); }
		/// <summary>
		/// The reverse of Wrap: raw lines pass through and wrappers yield their current line, which
		/// is null for a disposed item.
		/// </summary>
		private static object Unwrap(object o) { if (o is QuickBooksInterop.EstimateLineItem) return o; else return ((EstimateItem)o).Unwrap(); }
		/// <summary>
		/// The null checks keep null entries as null in both directions instead of casting them.
		/// </summary>
		private object WrapHelper(object o) { return o == null ? null : Wrap(o); }
		private object UnwrapHelper(object o) { return o == null ? null : Unwrap(o); }
		public int Count { get { return m_List.Count; } }
		public bool IsSynchronized { get { return m_List.IsSynchronized; } }
		public object SyncRoot { get { return m_List.SyncRoot; } }
		/// <summary>
		/// Adds a clone of each item in coll, so the two lists do not share lines afterwards. On a
		/// read-only target the first Add throws before anything is added.
		/// </summary>
		public void AddRange(EstimateItemList coll) {
			foreach (EstimateItem item in coll) {
				Add((EstimateItem)item.Clone());
			}
		}
		public void Clear() {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Clear();
		}
		/// <summary>
		/// IsFixedSize comes from the inner list, but IsReadOnly comes only from the flag, so the
		/// two can disagree.
		/// </summary>
		public bool IsFixedSize { get { return m_List.IsFixedSize; } }
		public bool IsReadOnly { get { return readOnly; } }
		public void RemoveAt(int index) {
			if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
			m_List.RemoveAt(index);
		}
		/// <summary>
		/// Each get returns a new wrapper, so reading index 0 twice gives two objects that are
		/// unequal by reference even though both wrap the same line; compare through Contains or
		/// IndexOf instead.
		/// </summary>
		public EstimateItem this[int index] { get { return (EstimateItem)WrapHelper(m_List[index]); }
			set { if (readOnly) throw new NotSupportedException("Operation prohibited: list is read-only.");
				m_List[index] =
				UnwrapHelper(value); } }
		/// <summary>
		/// The non-generic path uses the interop WrappingEnumerator with the same Wrap delegate, so
		/// foreach over the IList view also yields EstimateItem objects.
		/// </summary>
		IEnumerator IEnumerable.GetEnumerator() {
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
		}
		/// <summary>
		/// Clones element by element into a new interop ItemList, unwrapping each cloned wrapper so
		/// the copy again holds raw lines, and keeps this list's read-only flag. A null entry makes
		/// this[i].Clone() throw NullReferenceException.
		/// </summary>
		public object Clone() {
			QuickBooksInterop.ItemList res = new QuickBooksInterop.ItemList();
			for (int i = 0; i < this.Count; i++) {
				res.Add(UnwrapHelper(this[i].Clone()));
			}
			return new EstimateItemList(res, readOnly);
		}
	}
	/// <summary>
	/// Wraps elements on demand and caches nothing, so reading Current twice yields two different
	/// EstimateItem objects for the same line.
	/// </summary>
	public class EstimateItemEnumerator: IEnumerator<EstimateItem> {
		QuickBooksInterop.ObjectWrapper Wrap = null;
		private IEnumerator m_Enumerator = null;
		internal EstimateItemEnumerator(IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap) {
			m_Enumerator = enumerator;
			Wrap = wrap;
		}
		protected object WrapHelper(object o) { return o == null ? null : Wrap(o); }
		public EstimateItem Current { get { return (EstimateItem)WrapHelper(m_Enumerator.Current); } }
		object IEnumerator.Current { get { return WrapHelper(m_Enumerator.Current); } }
		public bool MoveNext() {
			return m_Enumerator.MoveNext();
		}
		public void Reset() {
			m_Enumerator.Reset();
		}
		/// <summary>
		/// Drops the inner enumerator without disposing it; any later MoveNext, Reset or Current
		/// throws NullReferenceException.
		/// </summary>
		public void Dispose() { m_Enumerator = null; }
	}
}
