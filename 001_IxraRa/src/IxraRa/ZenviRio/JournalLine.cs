/*
 * Wraps an interop journal-line engine object in a public class whose string and enum properties
 * forward to that object and turn EngineException into ZenviRioException. JournalLineList presents
 * an untyped IList of engine objects as a list of these wrappers. Values going in are reduced to
 * their engine object by UnwrapHelper, and values coming out get a new wrapper from Wrap. A
 * readOnly flag fixed at construction makes every mutating call throw NotSupportedException.
 * JournalLineEnumerator applies the same wrapping delegate to each element as it is read, so
 * reading one index twice gives two wrapper objects around one engine object.
 */
namespace IxraRa.ZenviRio {
    using System;
    using System.ComponentModel;
    /// <summary>
    /// The converter lets a designer property grid expand an instance and show its properties as a
    /// nested group.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class JournalLine :
        System.ICloneable,
        System.IDisposable, QuickBooksInterop.IDescriptiveProps {
        /// <summary>
        /// The engine object that every property reads and writes. It is null only after Dispose,
        /// and any member used after that throws a NullReferenceException, not an ZenviRioException.
        /// </summary>
        private QuickBooksInterop.JournalLine obj = null;
        /// <summary>
        /// The public constructor always creates a new engine line, so a wrapper built this way
        /// never shares its engine object with another wrapper.
        /// </summary>
        public JournalLine() {
            obj = new QuickBooksInterop.JournalLine();
        }
        /// <summary>
        /// Stores the given engine object by reference without copying it, so writes through this
        /// wrapper change the same object the list or caller holds.
        /// </summary>
        internal JournalLine(QuickBooksInterop.JournalLine obj) {
            this.obj = obj;
        }
        /// <summary>
        /// Returns the very engine instance held, which is how JournalLineList.Unwrap turns a
        /// wrapper back into what its inner list stores.
        /// </summary>
        internal QuickBooksInterop.JournalLine Unwrap() {
            return obj;
        }
        /// <summary>
        /// Each property turns EngineException into ZenviRioException, so callers only catch the
        /// library's own type. Exceptions of any other type pass through unchanged.
        /// </summary>
        [DefaultValue("")]
        public System.String AccountId {
            // Only EngineException is converted; the original engine exception travels inside the
            // new ZenviRioException as its constructor argument.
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
                    obj.SetAccountName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String AccountName {
            get {
                try {
                    return obj.GetAccountId();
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
        public System.String Amount {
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
                    obj.SetAmount(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        /// <summary>
        /// DefaultValue only tells designers and serializers which value counts as unchanged; it
        /// does not set the property when the object is created.
        /// </summary>
        [DefaultValue(IxraRa.ZenviRio.BillableStatus.bsEmpty)]
        public BillableStatus BillableStatus {
            get {
                try {
                    // The cast from the engine's int is unchecked, so a number with no matching
                    // BillableStatus member comes back as that raw number rather than throwing.
                    return (IxraRa.ZenviRio.BillableStatus)obj.GetBillableStatus();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    // The enum goes to the engine as its underlying integer, so whatever numbers
                    // BillableStatus defines are what the engine receives.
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
                    return obj.GetSalesTaxCode();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetFromDecimalHours(value);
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
                    return obj.GetAltTagName();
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
        public System.String EntityId {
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
                    obj.SetEntityName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String EntityName {
            get {
                try {
                    return obj.BuildXmlText();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetEntityId(value);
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
                    // Any InvalidCastException from this explicit cast escapes unwrapped, because
                    // the catch below handles only EngineException.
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
        /// Designers treat jltDebit as the unchanged value for this property.
        /// </summary>
        [DefaultValue(JournalLineTypes.jltDebit)]
        public JournalLineTypes LineType {
            get {
                try {
                    // Same unchecked int-to-enum cast as BillableStatus: an unknown engine value
                    // surfaces as an undefined JournalLineTypes number.
                    return (IxraRa.ZenviRio.JournalLineTypes)obj.GetJournalLineType();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    // The line type is sent to the engine as the enum's integer value.
                    obj.SetJournalLineType((int)value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String Memo {
            get {
                try {
                    return obj.UsesAltTag();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetValue(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String TaxItemId {
            get {
                try {
                    return obj.GetDefaultShipTo();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
            set {
                try {
                    obj.SetTaxItemName(value);
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String TaxItemName {
            get {
                try {
                    return obj.GetTaxItemId();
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
        /// <summary>
        /// Disposes the engine object only when it implements IDisposable. A second call finds obj
        /// null and does nothing, so calling Dispose twice is harmless.
        /// </summary>
        public void Dispose() {
            if ((obj != null)
                        && (obj is System.IDisposable)) {
                obj.Dispose();
            }
            // The reference is dropped even when the engine object was not disposable, so the
            // wrapper is unusable afterwards either way.
            obj = null;
        }
        /// <summary>
        /// Wraps whatever the engine's Clone returns, cast back to the engine line type. After
        /// Dispose, obj is null, so this throws NullReferenceException.
        /// </summary>
        public System.Object Clone() {
            return new IxraRa.ZenviRio.JournalLine(((global::QuickBooksInterop.JournalLine)obj.Clone()));
        }
        /// <summary>
        /// Hidden from IntelliSense. Forwards to the engine when it implements IDescriptiveProps
        /// and otherwise returns an empty array, never null.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        public string[] GetDescriptiveProps() {
            return ((obj is QuickBooksInterop.IDescriptiveProps) ?
                ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetDescriptiveProps() :
                new string[] { });
        }
        /// <summary>
        /// Returns false whenever the engine object does not implement IDescriptiveProps, including
        /// after Dispose, when obj is null and the is test fails.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        public bool GetShouldSerialize() {
            return ((obj is QuickBooksInterop.IDescriptiveProps) ?
                ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetShouldSerialize() :
                false);
        }
    }
    /// <summary>
    /// Stores engine objects, not wrappers, in m_List. Each read wraps on the fly and each write
    /// unwraps. Because Wrap and Unwrap pass already-converted values through, the methods accept
    /// either a wrapper or an engine object.
    /// </summary>
    public sealed class JournalLineList :
        System.ICloneable,
        System.Collections.Generic.IList<IxraRa.ZenviRio.JournalLine>,
        System.Collections.Generic.ICollection<IxraRa.ZenviRio.JournalLine>,
        System.Collections.Generic.IEnumerable<IxraRa.ZenviRio.JournalLine>,
        System.Collections.IEnumerable,
        System.Collections.IList,
        System.Collections.ICollection {
        /// <summary>
        /// Held by reference from the constructor, so changes made here are visible to whoever else
        /// holds the same IList, and changes they make show up here.
        /// </summary>
        private System.Collections.IList m_List = null;
        /// <summary>
        /// Set once by the constructor. Every mutating member checks it first, while Contains,
        /// IndexOf, reads and CopyTo ignore it.
        /// </summary>
        private bool readOnly = false;
        internal JournalLineList(System.Collections.IList list,
            bool readOnly) {
            this.m_List = list;
            this.readOnly = readOnly;
        }
        /// <summary>
        /// Unwraps before adding, so the inner list stores the same engine instance the wrapper
        /// holds, not a copy.
        /// </summary>
        public void Add(IxraRa.ZenviRio.JournalLine value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.Add(this.UnwrapHelper(value));
        }
        /// <summary>
        /// The lookup runs on the unwrapped engine object, so it matches by the inner list's
        /// comparison of engine objects, not by wrapper identity. Passing a fresh wrapper around
        /// the same engine object finds it.
        /// </summary>
        public bool Contains(IxraRa.ZenviRio.JournalLine value) {
            return m_List.Contains(this.UnwrapHelper(value));
        }
        public int IndexOf(IxraRa.ZenviRio.JournalLine value) {
            return m_List.IndexOf(this.UnwrapHelper(value));
        }
        public void Insert(int index,
            IxraRa.ZenviRio.JournalLine value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.Insert(index, UnwrapHelper(value));
        }
        /// <summary>
        /// The inner IList.Remove returns nothing, so presence is tested first to produce the bool.
        /// For example, with the list holding only engine object a, Remove of a wrapper around b
        /// returns false and leaves the list unchanged.
        /// </summary>
        public bool Remove(IxraRa.ZenviRio.JournalLine value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            bool contained = m_List.Contains(UnwrapHelper(value));
            m_List.Remove(UnwrapHelper(value));
            return contained;
        }
        /// <summary>
        /// Copies until the source ends or the array is full. Extra elements are dropped silently
        /// instead of raising ArgumentException. With 5 items, an array of length 3 and index 1,
        /// only slots 1 and 2 are written. Current is already a wrapper here, and Wrap passes
        /// wrappers through unchanged.
        /// </summary>
        public void CopyTo(IxraRa.ZenviRio.JournalLine[] array,
            int index) {
            System.Collections.IEnumerator iter = GetEnumerator();
            while ((iter.MoveNext() && (index < array.Length))) {
                array.SetValue(this.WrapHelper(iter.Current), index++);
            }
        }
        /// <summary>
        /// The enumerator wraps each element lazily as Current is read, using the static Wrap
        /// through an ObjectWrapper delegate.
        /// </summary>
        public System.Collections.Generic.IEnumerator<IxraRa.ZenviRio.JournalLine> GetEnumerator() {
            return new IxraRa.ZenviRio.JournalLineEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
        }
        /// <summary>
        /// Returns the index the inner list reports. A value that is neither a JournalLine nor an
        /// engine line fails the cast in Unwrap with InvalidCastException.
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
        /// The untyped indexer behaves like the typed one, but returns object; setting it unwraps
        /// the value first.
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
        /// The untyped Remove gives no result, unlike the typed overload, so it skips the extra
        /// Contains check.
        /// </summary>
        public void Remove(System.Object value) {
            if (readOnly) {
                throw new System.NotSupportedException("Operation prohibited: list is read-only.");
            }
            m_List.Remove(this.UnwrapHelper(value));
        }
        /// <summary>
        /// Reads m_List directly rather than through GetEnumerator, so each raw engine object is
        /// wrapped here. It truncates at the array's end in the same way as the typed CopyTo.
        /// </summary>
        public void CopyTo(System.Array array,
            int index) {
            System.Collections.IEnumerator iter = m_List.GetEnumerator();
            while ((iter.MoveNext() && (index < array.Length))) {
                array.SetValue(this.WrapHelper(iter.Current), index++);
            }
        }
        /// <summary>
        /// Leaves an existing JournalLine untouched; anything else is cast to the engine type and
        /// gets a new wrapper on every call.
        /// </summary>
        private static System.Object Wrap(System.Object o) {
            return ((o is IxraRa.ZenviRio.JournalLine) ? o :
                new IxraRa.ZenviRio.JournalLine(((QuickBooksInterop.JournalLine)o)));
        }
        /// <summary>
        /// The inverse of Wrap: an engine object passes through and a wrapper yields its held
        /// engine object, so the inner list only ever receives engine objects or null.
        /// </summary>
        private static System.Object Unwrap(System.Object o) {
            return ((o is QuickBooksInterop.JournalLine)? o :
                ((IxraRa.ZenviRio.JournalLine)o).Unwrap());
        }
        /// <summary>
        /// The null check keeps null elements null instead of letting Wrap build a wrapper around a
        /// null engine object.
        /// </summary>
        private object WrapHelper(object o) {
            return ((o == null) ? null : JournalLineList.Wrap(o));
        }
        private object UnwrapHelper(object o) {
            return ((o == null) ? null : JournalLineList.Unwrap(o));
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
        /// Clones each item before adding it, so the two lists never share engine objects
        /// afterwards. The read-only check comes through Add, so a read-only target throws on the
        /// first item.
        /// </summary>
        public void AddRange(IxraRa.ZenviRio.JournalLineList coll) {
            foreach (IxraRa.ZenviRio.JournalLine item in coll) {
                Add(((IxraRa.ZenviRio.JournalLine)item.Clone()));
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
        /// Reports this wrapper's flag, not the inner list's own IsReadOnly.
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
        /// Each get builds a new wrapper, so list[0] == list[0] compares two distinct objects even
        /// though both hold the same engine line.
        /// </summary>
        public IxraRa.ZenviRio.JournalLine this[int index] {
            get {
                return ((IxraRa.ZenviRio.JournalLine)this.WrapHelper(m_List[index]));
            }
            set {
                if (readOnly) {
                    throw new System.NotSupportedException("Operation prohibited: list is read-only.");
                }
                m_List[index] = UnwrapHelper(value);
            }
        }
        /// <summary>
        /// The untyped enumerator comes from the interop WrappingEnumerator, given the same Wrap
        /// delegate the typed one uses.
        /// </summary>
        System.Collections.IEnumerator
            System.Collections.IEnumerable.GetEnumerator() {
            return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
        }
        /// <summary>
        /// Always builds an interop ItemList, whatever type m_List is, and fills it with clones of
        /// each element, unwrapped back to engine objects. The copy keeps this list's readOnly
        /// flag.
        /// </summary>
        public System.Object Clone() {
            global::QuickBooksInterop.ItemList list = new global::QuickBooksInterop.ItemList();
            for (int i = 0; (i < this.Count); i++) {
                list.Add(UnwrapHelper(this[i].Clone()));
            }
            return new IxraRa.ZenviRio.JournalLineList(list, readOnly);
        }
    }
    /// <summary>
    /// Wraps an untyped enumerator of engine objects. MoveNext and Reset forward to it, and each
    /// read of Current passes the element through the supplied delegate.
    /// </summary>
    public class JournalLineEnumerator :
        System.Collections.Generic.IEnumerator<JournalLine>,
        System.IDisposable,
        System.Collections.IEnumerator {
        /// <summary>
        /// The conversion applied to every element read. JournalLineList passes its static Wrap
        /// here.
        /// </summary>
        private QuickBooksInterop.ObjectWrapper Wrap;
        private System.Collections.IEnumerator m_Enumerator = null;
        internal JournalLineEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap) {
            this.m_Enumerator = enumerator;
            this.Wrap = wrap;
        }
        /// <summary>
        /// Null elements are returned as null, without calling the delegate.
        /// </summary>
        protected object WrapHelper(object o) {
            return ((o == null) ? null : Wrap(o));
        }
        public IxraRa.ZenviRio.JournalLine Current {
            get {
                return ((JournalLine)WrapHelper(m_Enumerator.Current));
            }
        }
        System.Object System.Collections.IEnumerator.Current {
            get {
                return WrapHelper(m_Enumerator.Current);
            }
        }
        /// <summary>
        /// All position state lives in the inner enumerator; this class keeps none of its own.
        /// </summary>
        public bool MoveNext() {
            return m_Enumerator.MoveNext();
        }
        public void Reset() {
            m_Enumerator.Reset();
        }
        /// <summary>
        /// Only drops the reference and does not dispose the inner enumerator. After this,
        /// MoveNext, Reset and Current throw NullReferenceException.
        /// </summary>
        public void Dispose() {
            m_Enumerator = null;
        }
    }
}
