/*
 * Wraps an interop item-line engine object in a public class whose string and enum properties
 * forward to it, converting EngineException into ZenviRioException. Several accessors first cast
 * the engine object to ItemLine2 or XmlRequestBase before calling it. LineItemList keeps engine
 * objects in an untyped IList: values are unwrapped on the way in and given new wrappers on the
 * way out, and a readOnly flag fixed at construction blocks every change. LineItemEnumerator wraps
 * each element lazily as it is read. Clone on either class asks the engine to clone and wraps the
 * result.
 */
namespace IxraRa.ZenviRio {
    using System;
    using System.ComponentModel;
    /// <summary>
    /// Lets a designer property grid expand an instance into its individual properties.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class LineItem :
        System.ICloneable,
        System.IDisposable, QuickBooksInterop.IDescriptiveProps {
        /// <summary>
        /// Null only after Dispose. Members used after that throw NullReferenceException instead of
        /// ZenviRioException.
        /// </summary>
        private QuickBooksInterop.ItemLine3 obj = null;
        /// <summary>
        /// Always creates a new ItemLine3 engine object, so wrappers built with this constructor
        /// never share state.
        /// </summary>
        public LineItem() {
            obj = new QuickBooksInterop.ItemLine3();
        }
        /// <summary>
        /// Keeps the given engine object by reference, with no copy, so the list and this wrapper
        /// see each other's changes.
        /// </summary>
        internal LineItem(QuickBooksInterop.ItemLine3 obj) {
            this.obj = obj;
        }
        /// <summary>
        /// Gives back the held engine instance so LineItemList can store it in its inner list.
        /// </summary>
        internal QuickBooksInterop.ItemLine3 Unwrap() {
            return obj;
        }
        /// <summary>
        /// Every property turns EngineException into ZenviRioException. Other exception types,
        /// including a failed cast, are not wrapped.
        /// </summary>
        [DefaultValue("")]
        public System.String Aggregate {
            // Reads the engine value directly; only an EngineException from the call is converted.
            get {
                try {
                    return obj.GetValue();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    ((QuickBooksInterop.XmlRequestBase)obj).SetValue(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        /// <summary>
        /// An empty string marks the unchanged value for designers; it is not assigned when the
        /// object is created.
        /// </summary>
        [DefaultValue("")]
        public System.String Amount {
            get {
                try {
                    return obj.GetAmount();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetAmount(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue(IxraRa.ZenviRio.BillableStatus.bsEmpty)]
        public BillableStatus BillableStatus {
            get {
                try {
                    // Unchecked int-to-enum cast: an engine number with no BillableStatus member
                    // comes back as that raw number.
                    return (IxraRa.ZenviRio.BillableStatus)obj.GetBillableStatus();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    // The enum is passed as its underlying integer.
                    obj.SetBillableStatus((int)value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String ClassId {
            get {
                try {
                    return obj.GetClassId();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetClassId(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String ClassName {
            get {
                try {
                    return obj.GetClassName();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetClassName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String Cost {
            get {
                try {
                    return obj.GetCost();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetCost(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String CustomerId {
            get {
                try {
                    return obj.GetCustomerId();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetCustomerId(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String CustomerName {
            get {
                try {
                    return obj.GetCustomerName();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetCustomerName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String Description {
            get {
                try {
                    return obj.GetLine2();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetDescription(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String ItemId {
            get {
                try {
                    // The explicit ItemLine2 cast picks which type's IsSimplified is called. A
                    // failed cast surfaces as InvalidCastException, not ZenviRioException.
                    return ((QuickBooksInterop.ItemLine2)obj).IsSimplified();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetExtraTag(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String ItemName {
            get {
                try {
                    return obj.GetMarkupRate();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetAltTagName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String LineId {
            get {
                try {
                    // Cast to AddModAggregate before calling GetNameIdentifier, with the same
                    // exception rule as the other casts: only EngineException is wrapped.
                    return ((QuickBooksInterop.AddModAggregate)obj).GetNameIdentifier();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetNameIdentifier(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        /// <summary>
        /// mcNotSet is the value designers treat as unchanged.
        /// </summary>
        [DefaultValue(ManuallyCloseds.mcNotSet)]
        public ManuallyCloseds ManuallyClosed {
            get {
                try {
                    // The engine's int is cast to ManuallyCloseds without range checking, so an
                    // unknown number becomes an undefined enum value.
                    return (IxraRa.ZenviRio.ManuallyCloseds)obj.GetForceFullAddress();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    // The enum's integer is what the engine receives.
                    obj.SetState((int)value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String Other1 {
            get {
                try {
                    return obj.GetIndex();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetOther1(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String Other2 {
            get {
                try {
                    return obj.GetOther2();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetContactValue(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String OverrideAccountId {
            get {
                try {
                    // Another explicit ItemLine2 cast; an invalid cast is not converted to
                    // ZenviRioException.
                    return ((QuickBooksInterop.ItemLine2)obj).GetSalesTaxCode();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetOverrideAccountId(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String OverrideAccountName {
            get {
                try {
                    return ((QuickBooksInterop.ItemLine2)obj).GetIndex();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetOverrideAccountName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String PriceLevelId {
            get {
                try {
                    return obj.GetPriceLevelId();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetPriceLevelId(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String PriceLevelName {
            get {
                try {
                    return obj.GetHoursAccrued();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetPriceLevelName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String Quantity {
            get {
                try {
                    // Reads through ItemLine2 as well, so the property fails with
                    // InvalidCastException if obj is not of that type.
                    return ((QuickBooksInterop.ItemLine2)obj).GetOverrideUOMSet();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetQuantity(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String Rate {
            get {
                try {
                    return obj.GetNameIdentifier();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetRate(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String RatePercent {
            get {
                try {
                    return obj.GetRatePercent();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetRatePercent(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String ServiceDate {
            get {
                try {
                    return obj.IsSimplified();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetBaseTagName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String TaxCodeId {
            get {
                try {
                    return obj.GetTaxCodeId();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetFloatValue(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String TaxCodeName {
            get {
                try {
                    return obj.GetSalesTaxCodeName();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetTaxCodeName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String UnitOfMeasure {
            get {
                try {
                    // Both accessors of this property cast to ItemLine2 before calling the engine.
                    return ((QuickBooksInterop.ItemLine2)obj).GetForceFullAddress();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    ((QuickBooksInterop.ItemLine2)obj).SetContactValue(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        /// <summary>
        /// Disposes the engine object only when it implements IDisposable, then clears the field. A
        /// repeat call sees null and does nothing.
        /// </summary>
        public void Dispose() {
            if ((obj != null)
                        && (obj is System.IDisposable)) {
                obj.Dispose();
            }
            // Cleared even for a non-disposable engine object, so every later member throws
            // NullReferenceException.
            obj = null;
        }
        /// <summary>
        /// Wraps the engine's Clone result cast back to ItemLine3. Called after Dispose, it throws
        /// NullReferenceException.
        /// </summary>
        public System.Object Clone() {
            return new IxraRa.ZenviRio.LineItem(((global::QuickBooksInterop.ItemLine3)obj.Clone()));
        }
        /// <summary>
        /// Hidden from IntelliSense. It forwards when the engine implements IDescriptiveProps and
        /// otherwise returns an empty array.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        public string[] GetDescriptiveProps() {
            return ((obj is QuickBooksInterop.IDescriptiveProps) ?
                ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetDescriptiveProps() :
                new string[] { });
        }
        /// <summary>
        /// Returns false whenever the engine lacks IDescriptiveProps, including after Dispose, when
        /// obj is null.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        public bool GetShouldSerialize() {
            return ((obj is QuickBooksInterop.IDescriptiveProps) ?
                ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetShouldSerialize() :
                false);
        }
    }
    /// <summary>
    /// The inner list holds ItemLine3 engine objects. Every read builds a new LineItem around one,
    /// and every write reduces the value to its engine object first. Since Wrap and Unwrap let
    /// already-converted values through, callers may pass either a wrapper or a raw engine object
    /// to the untyped members.
    /// </summary>
    public sealed class LineItemList :
        System.ICloneable,
        System.Collections.Generic.IList<IxraRa.ZenviRio.LineItem>,
        System.Collections.Generic.ICollection<IxraRa.ZenviRio.LineItem>,
        System.Collections.Generic.IEnumerable<IxraRa.ZenviRio.LineItem>,
        System.Collections.IEnumerable,
        System.Collections.IList,
        System.Collections.ICollection {
        internal static char[] Delimiters;
        /// <summary>
        /// Shared by reference with the code that built this list, so outside changes to it appear
        /// here and changes made here appear there.
        /// </summary>
        private System.Collections.IList m_List = null;
        /// <summary>
        /// Fixed by the constructor. Only mutating members consult it; reads, searches and CopyTo
        /// work on a read-only list.
        /// </summary>
        private bool readOnly = false;
        internal LineItemList(System.Collections.IList list,
            bool readOnly) {
            this.m_List = list;
            this.readOnly = readOnly;
        }
        /// <summary>
        /// Stores the wrapper's own engine instance, so later edits through that wrapper change the
        /// item inside the list.
        /// </summary>
        public void Add(IxraRa.ZenviRio.LineItem value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.Add(this.UnwrapHelper(value));
        }
        /// <summary>
        /// Searches for the unwrapped engine object, so a different wrapper around the same engine
        /// object is found, while the wrapper's own identity is not what gets compared.
        /// </summary>
        public bool Contains(IxraRa.ZenviRio.LineItem value) {
            return m_List.Contains(this.UnwrapHelper(value));
        }
        public int IndexOf(IxraRa.ZenviRio.LineItem value) {
            return m_List.IndexOf(this.UnwrapHelper(value));
        }
        public void Insert(int index,
            IxraRa.ZenviRio.LineItem value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.Insert(index, UnwrapHelper(value));
        }
        /// <summary>
        /// Presence is tested before removing because the inner IList.Remove returns void. For a
        /// list holding x and y, Remove of a wrapper around x returns true and leaves only y.
        /// </summary>
        public bool Remove(IxraRa.ZenviRio.LineItem value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            bool contained = m_List.Contains(UnwrapHelper(value));
            m_List.Remove(UnwrapHelper(value));
            return contained;
        }
        /// <summary>
        /// Stops at whichever comes first, the end of the source or the end of the array, dropping
        /// the rest without an exception. With 4 items, an array of length 2 and index 0, only the
        /// first two are copied.
        /// </summary>
        public void CopyTo(IxraRa.ZenviRio.LineItem[] array,
            int index) {
            System.Collections.IEnumerator iter = GetEnumerator();
            while ((iter.MoveNext() && (index < array.Length))) {
                array.SetValue(this.WrapHelper(iter.Current), index++);
            }
        }
        /// <summary>
        /// Each element gets its wrapper when Current is read, not when the enumerator is created.
        /// </summary>
        public System.Collections.Generic.IEnumerator<IxraRa.ZenviRio.LineItem> GetEnumerator() {
            return new IxraRa.ZenviRio.LineItemEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
        }
        /// <summary>
        /// Returns the inner list's index for the new element. An object of any other type fails
        /// the cast in Unwrap with InvalidCastException.
        /// </summary>
        public int Add(System.Object value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            return m_List.Add(UnwrapHelper(value));
        }
        public bool Contains(System.Object value) {
            return m_List.Contains(this.UnwrapHelper(value));
        }
        public int IndexOf(System.Object value) {
            return m_List.IndexOf(this.UnwrapHelper(value));
        }
        public void Insert(int index,
            System.Object value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.Insert(index, UnwrapHelper(value));
        }
        /// <summary>
        /// The untyped indexer mirrors the typed one; a get returns a new wrapper as object.
        /// </summary>
        System.Object System.Collections.IList.this[int index] {
            get {
                return this.WrapHelper(m_List[index]);
            }
            set {
                if (readOnly) {
                    throw new System.NotSupportedException("Operation prohibited: list is read-only.");
                }
                m_List[index] = UnwrapHelper(value);
            }
        }
        /// <summary>
        /// Returns no result, so unlike the typed Remove it does no extra Contains check.
        /// </summary>
        public void Remove(System.Object value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.Remove(this.UnwrapHelper(value));
        }
        /// <summary>
        /// Walks m_List itself, so elements are raw engine objects that WrapHelper wraps here.
        /// Truncation at the array's end matches the typed overload.
        /// </summary>
        public void CopyTo(System.Array array,
            int index) {
            System.Collections.IEnumerator iter = m_List.GetEnumerator();
            while ((iter.MoveNext() && (index < array.Length))) {
                array.SetValue(this.WrapHelper(iter.Current), index++);
            }
        }
        /// <summary>
        /// A LineItem passes through unchanged; any other object is cast to ItemLine3 and given a
        /// new wrapper, even if one already exists for it.
        /// </summary>
        private static System.Object Wrap(System.Object o) {
            return ((o is IxraRa.ZenviRio.LineItem) ? o :
                new IxraRa.ZenviRio.LineItem(((QuickBooksInterop.ItemLine3)o)));
        }
        /// <summary>
        /// Turns a wrapper back into its engine object and lets an engine object through, so m_List
        /// receives only engine objects or null.
        /// </summary>
        private static System.Object Unwrap(System.Object o) {
            return ((o is QuickBooksInterop.ItemLine3)? o :
                ((IxraRa.ZenviRio.LineItem)o).Unwrap());
        }
        /// <summary>
        /// Keeps null as null so a null element never becomes a wrapper around a null engine
        /// object.
        /// </summary>
        private object WrapHelper(object o) {
            return ((o == null) ? null : LineItemList.Wrap(o));
        }
        private object UnwrapHelper(object o) {
            return ((o == null) ? null : LineItemList.Unwrap(o));
        }
        public int Count {
            get {
                return m_List.Count;
            }
        }
        public bool IsSynchronized {
            get {
                return m_List.IsSynchronized;
            }
        }
        public object SyncRoot {
            get {
                return m_List.SyncRoot;
            }
        }
        /// <summary>
        /// Adds clones rather than the source items, so the two lists hold separate engine objects
        /// afterwards. A read-only target throws on the first Add.
        /// </summary>
        public void AddRange(IxraRa.ZenviRio.LineItemList coll) {
            foreach (IxraRa.ZenviRio.LineItem item in coll) {
                Add(((IxraRa.ZenviRio.LineItem)item.Clone()));
            }
        }
        public void Clear() {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.Clear();
        }
        public bool IsFixedSize {
            get {
                return m_List.IsFixedSize;
            }
        }
        /// <summary>
        /// Reports this wrapper's flag, not the inner list's IsReadOnly.
        /// </summary>
        public bool IsReadOnly {
            get {
                return readOnly;
            }
        }
        public void RemoveAt(int index) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.RemoveAt(index);
        }
        /// <summary>
        /// Returns a new wrapper on each get, so reference comparison of two reads of the same
        /// index is false even though both hold the same engine object.
        /// </summary>
        public IxraRa.ZenviRio.LineItem this[int index] {
            get {
                return ((IxraRa.ZenviRio.LineItem)this.WrapHelper(m_List[index]));
            }
            set {
                if (readOnly) {
                    throw new System.NotSupportedException("Operation prohibited: list is read-only.");
                }
                m_List[index] = UnwrapHelper(value);
            }
        }
        /// <summary>
        /// The untyped path uses the interop WrappingEnumerator with the same static Wrap delegate.
        /// </summary>
        System.Collections.IEnumerator
            System.Collections.IEnumerable.GetEnumerator() {
            return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
        }
        /// <summary>
        /// Always produces an interop ItemList of element clones, whatever type m_List is, and
        /// copies the readOnly flag, so cloning a read-only list yields a read-only copy.
        /// </summary>
        public System.Object Clone() {
            global::QuickBooksInterop.ItemList list = new global::QuickBooksInterop.ItemList();
            for (int i = 0; (i < this.Count); i++) {
                list.Add(UnwrapHelper(this[i].Clone()));
            }
            return new IxraRa.ZenviRio.LineItemList(list, readOnly);
        }
    }
    /// <summary>
    /// Forwards MoveNext and Reset to an untyped enumerator and converts each element through the
    /// supplied delegate when Current is read.
    /// </summary>
    public class LineItemEnumerator :
        System.Collections.Generic.IEnumerator<LineItem>,
        System.IDisposable,
        System.Collections.IEnumerator {
        /// <summary>
        /// The element conversion; LineItemList supplies its static Wrap.
        /// </summary>
        private QuickBooksInterop.ObjectWrapper Wrap;
        private System.Collections.IEnumerator m_Enumerator = null;
        internal LineItemEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap) {
            this.m_Enumerator = enumerator;
            this.Wrap = wrap;
        }
        /// <summary>
        /// Null elements bypass the delegate and are returned as null.
        /// </summary>
        protected object WrapHelper(object o) {
            return ((o == null) ? null : Wrap(o));
        }
        public IxraRa.ZenviRio.LineItem Current {
            get {
                return ((LineItem)WrapHelper(m_Enumerator.Current));
            }
        }
        System.Object System.Collections.IEnumerator.Current {
            get {
                return WrapHelper(m_Enumerator.Current);
            }
        }
        /// <summary>
        /// Position state lives only in the inner enumerator.
        /// </summary>
        public bool MoveNext() {
            return m_Enumerator.MoveNext();
        }
        public void Reset() {
            m_Enumerator.Reset();
        }
        /// <summary>
        /// Drops the inner enumerator without disposing it. Afterwards MoveNext, Reset and Current
        /// throw NullReferenceException.
        /// </summary>
        public void Dispose() {
            m_Enumerator = null;
        }
    }
}
