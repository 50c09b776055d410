/*
 * Wraps engine transaction lines (adjustment, expense and item lines) in editable objects that
 * turn an EngineException into a ZenviRioException. Adjustment and expense lines also get typed
 * list views over an untyped IList. A list unwraps values on the way in, so the underlying list
 * holds only engine objects or null, and wraps them on the way out, building a new wrapper on
 * every read. The enumerators apply the same Wrap delegate each time Current is read. A
 * LicenseProvider reads a saved runtime license key from the LicenseContext and copies it onto the
 * Vendorcredit instance being licensed; otherwise it asks a helper for a key and saves it.
 */
using System;
using System.ComponentModel;


namespace IxraRa.ZenviRio {
/// <summary>
/// Plugs into the System.ComponentModel licensing model. At runtime a key saved in the
/// LicenseContext is preferred. Otherwise a key is fetched and stored in the context for later
/// runs.
/// </summary>
internal sealed class VendorcreditExtraValues : LicenseProvider {
	/// <summary>
	/// Returns null only when context is null. In runtime mode with a saved key, it returns a
	/// license built from that key. In every other case it returns an EmbeddedLicense built from
	/// null.
	/// </summary>
	public override System.ComponentModel.License GetLicense(LicenseContext context,
		Type type, Object instance, bool allowExceptions) {
		QuickBooksInterop.EmbeddedLicense result = null;
		if(context == null)
			return null;
		// Only runtime mode consults the saved key; design-time use goes straight to the key
		// lookup below.
		if(context.UsageMode == LicenseUsageMode.Runtime) {
			String savedKey = null;
			// A SecurityException while reading the saved key is swallowed, so savedKey stays null
			// and the code falls through to the lookup path.
			try {
				savedKey = context.GetSavedLicenseKey(type, null);
			} 
			catch(System.Security.SecurityException) {
			}				
			if(savedKey != null) {
			    // The key is turned into bytes with the platform default encoding, with a NUL
			    // character appended as terminator. For example, "AB" becomes three bytes: 'A',
			    // 'B', 0.
			    result = new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(savedKey + "\0"));
                    
                // The instance is cast to Vendorcredit, so the caller must pass a Vendorcredit.
                // The raw key string is stored on it as well as inside the license.
                Vendorcredit newObj = (Vendorcredit)instance;
				newObj.RuntimeLicense = savedKey;
			}
			if(result != null)
				return result;
		}
		// When this point is reached, result is null, either because the mode is not runtime or
		// because no saved key was found.
		if(result == null) {
			String key = null;
			int status = 0;
			try {
				// Any exception from the helper is swallowed and leaves key null; status is passed
				// by ref but is not read afterwards here.
				key = QuickBooksInterop.LicenseHelper.GetLicenseKey(41, type, ref status);
			}
			catch(Exception) {
			}
			// A found key is saved into the context for this type, so a later runtime call can
			// take the saved-key path above.
			if(key != null)
				context.SetSavedLicenseKey(type, key);
		}
		return new QuickBooksInterop.EmbeddedLicense(null);
	}
}
    
/// <summary>
/// Editable wrapper over one engine adjustment line. Every property forwards to that object, and an
/// EngineException becomes an ZenviRioException. Other exceptions pass through unchanged.
/// </summary>
[TypeConverter(typeof(ExpandableObjectConverter))] public class Adjustment : ICloneable, IDisposable, QuickBooksInterop.IDescriptiveProps {
	/// <summary>
	/// The engine adjustment line that every property reads and writes. It is shared, not copied,
	/// with whoever passed it in, and Dispose sets it to null.
	/// </summary>
	QuickBooksInterop.AdjustmentLine obj = null;

	/// <summary>
	/// Creates a new, empty engine line that this wrapper owns.
	/// </summary>
	public Adjustment () {
		obj = new QuickBooksInterop.AdjustmentLine();
	}

	/// <summary>
	/// Wraps an existing engine line by reference, so edits through this wrapper change the object
	/// the caller or list already holds.
	/// </summary>
	internal Adjustment (QuickBooksInterop.AdjustmentLine obj) {
		this.obj = obj;
	}

	/// <summary>
	/// Hands back the same engine instance, which lets AdjustmentList store engine objects rather
	/// than wrappers.
	/// </summary>
	internal QuickBooksInterop.AdjustmentLine Unwrap() { return obj; }

	/// <summary>
	/// Each property follows the same pattern: it forwards to obj and converts only
	/// EngineException. After Dispose, obj is null, so access fails with a NullReferenceException,
	/// which is not converted.
	/// </summary>
	[DefaultValue ("")] public System.String ItemId {
		get {
			try { return obj.GetItemRefName(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetFloatValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String ItemName {
		get {
			try { return obj.GetIndex(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetItemRef(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String LineId {
		get {
			// The getter reads through the AddModAggregate view of obj. If obj were not of that
			// type, the cast would throw InvalidCastException, which is not converted.
			try { return ((QuickBooksInterop.AddModAggregate)obj).GetNameIdentifier(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetNameIdentifier(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String NewQuantity {
		get {
			try { return obj.GetNewQuantity(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetFromDecimalHours(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String NewValue {
		get {
			try { return obj.GetNewValue(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetBaseTagName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String QuantityDifference {
		get {
			try { return obj.GetQuantityDifference(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String ValueDifference {
		get {
			try { return obj.GetNameIdentifier(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetValueDifference(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	/// <summary>
	/// Disposes the engine line only if it implements IDisposable, then drops it in either case.
	/// Calling Dispose twice is harmless because the null check skips the second call.
	/// </summary>
	public void Dispose () {
		if (obj != null && obj is IDisposable) {
			obj.Dispose();
		}
		obj = null;
	}

	/// <summary>
	/// Clones the engine line and wraps the copy, so the clone and the original can be edited
	/// independently. After Dispose, obj is null and this throws.
	/// </summary>
	public Object Clone () {
		return new Adjustment((QuickBooksInterop.AdjustmentLine)obj.Clone());
	}

	/// <summary>
	/// Returns an empty array when obj is not IDescriptiveProps. This includes after Dispose,
	/// because "is" is false for null.
	/// </summary>
	[EditorBrowsable (EditorBrowsableState.Never)] public System.String[] GetDescriptiveProps() {
		if (obj is QuickBooksInterop.IDescriptiveProps) {
			return obj.GetDescriptiveProps();
		} else return new System.String[] {  };
	}

	/// <summary>
	/// Returns false when obj is not IDescriptiveProps or has been disposed, for the same reason as
	/// above.
	/// </summary>
	[EditorBrowsable (EditorBrowsableState.Never)] public bool GetShouldSerialize() {
		if (obj is QuickBooksInterop.IDescriptiveProps) {
			return obj.GetShouldSerialize();
		} else return false;
	}
}

/// <summary>
/// Typed list view over an untyped IList of engine adjustment lines. Every mutating member checks
/// readOnly first and throws NotSupportedException, while reads and searches are always allowed.
/// </summary>
public sealed class AdjustmentList : System.Collections.Generic.IList<Adjustment>, System.Collections.IList, ICloneable {
	/// <summary>
	/// Backing store shared with whoever built this view. It holds engine AdjustmentLine objects or
	/// null, never wrappers, because every write goes through UnwrapHelper.
	/// </summary>
	System.Collections.IList m_List = null;
	/// <summary>
	/// readOnly comes only from this constructor. It restricts this view, not other code holding
	/// the same m_List.
	/// </summary>
	internal AdjustmentList (System.Collections.IList list, bool readOnly) {
		m_List = list;
		this.readOnly = readOnly;
	}

	public void Add (Adjustment value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Add(UnwrapHelper(value));
	}

	/// <summary>
	/// The value is unwrapped before comparison, so two different Adjustment wrappers around the
	/// same engine line both match. A null value is searched for as null.
	/// </summary>
	public bool Contains(Adjustment value) {
		return m_List.Contains(UnwrapHelper(value));
	}

	public int IndexOf(Adjustment value) {
		return m_List.IndexOf(UnwrapHelper(value));
	}

	public void Insert (int index, Adjustment value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Insert(index, UnwrapHelper(value));
	}

	/// <summary>
	/// Contains runs before the removal so that the result says whether an element was there.
	/// IList.Remove itself does not report this. Only the first matching element is removed.
	/// </summary>
	public bool Remove(Adjustment value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		bool b = m_List.Contains(UnwrapHelper(value));
		m_List.Remove(UnwrapHelper(value));
		return b;
	}
	
	/// <summary>
	/// Copying stops when the array is full rather than throwing. For example, with 5 items, an
	/// array of length 4 and index 2, only the first two items land in slots 2 and 3. The generic
	/// enumerator already yields wrappers, and Wrap passes those through unchanged.
	/// </summary>
	public void CopyTo(Adjustment[] array, int index) {
		System.Collections.IEnumerator enumerator = GetEnumerator();
		while (enumerator.MoveNext() && index < array.Length) array.SetValue(WrapHelper(enumerator.Current), index++);
	}
	
	/// <summary>
	/// Each element is wrapped lazily as Current is read, not copied up front.
	/// </summary>
	public System.Collections.Generic.IEnumerator<Adjustment> GetEnumerator() {
		return new AdjustmentEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
	}

	public int Add (object value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		return m_List.Add(UnwrapHelper(value));
	}

	public bool Contains(object value) {
		return m_List.Contains(UnwrapHelper(value));
	}

	public int IndexOf(object value) {
		return m_List.IndexOf(UnwrapHelper(value));
	}

	public void Insert (int index, object value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Insert(index, UnwrapHelper(value));
	}

	/// <summary>
	/// Non-generic indexer. It reads the same way as the typed indexer, but the setter accepts
	/// either an Adjustment or a raw engine line.
	/// </summary>
	object System.Collections.IList.this[int index] { 
		get { return WrapHelper(m_List[index]); }
		set { 
			if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List[index] = UnwrapHelper(value);
		}
	}

	public void Remove(object value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Remove(UnwrapHelper(value));
	}

	/// <summary>
	/// Same stop-when-full rule as the typed CopyTo. Here the raw backing enumerator is used, so
	/// each element is wrapped explicitly. Null elements stay null.
	/// </summary>
	public void CopyTo(System.Array array, int index) {
		System.Collections.IEnumerator enumerator = m_List.GetEnumerator();
		while (enumerator.MoveNext() && index < array.Length) array.SetValue(WrapHelper(enumerator.Current), index++);
	}

	/// <summary>
	/// A value that is already a wrapper passes through. Anything else must be an engine
	/// AdjustmentLine, or the cast throws InvalidCastException. Each call builds a new wrapper, so
	/// two reads of the same index give different Adjustment objects that share one engine line.
	/// </summary>
	static object Wrap(object o) {
		if (o is Adjustment) return o; else 
		return new Adjustment((QuickBooksInterop.AdjustmentLine)o);
	} 

	/// <summary>
	/// Inverse of Wrap. Engine lines pass through, and anything else must be an Adjustment, or the
	/// cast throws.
	/// </summary>
	static object Unwrap(object o) {
		if (o is QuickBooksInterop.AdjustmentLine) return o; else 
		return ((Adjustment)o).Unwrap();
	} 

	/// <summary>
	/// These helpers only add null handling around Wrap and Unwrap, so null elements and null
	/// arguments pass through as null.
	/// </summary>
	object WrapHelper(object o)	{ return o == null ? null : Wrap(o); }
	object UnwrapHelper(object o) { return o == null ? null : Unwrap(o); }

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
	/// Adds a clone of each item, so this list gets its own engine copies rather than sharing lines
	/// with coll. On a read-only list, the first Add throws before anything is added.
	/// </summary>
	public void AddRange(AdjustmentList coll) {
		foreach (Adjustment item in coll) {
			Add((Adjustment)item.Clone());
		}
	}

	public void Clear() {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Clear();
	}

	public bool IsFixedSize {
		get {
			return m_List.IsFixedSize;
		}
	}

	/// <summary>
	/// IsReadOnly reports only this flag, not whether the backing list itself is read-only.
	/// </summary>
	bool readOnly = false;
	public bool IsReadOnly {
		get {
			return readOnly;
		}
	}

	public void RemoveAt(int index) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.RemoveAt(index);
	}

	/// <summary>
	/// Typed indexer. The getter returns a new wrapper over the stored engine line, and the setter
	/// stores the unwrapped engine line.
	/// </summary>
	public Adjustment this[int index] {
		get { return (Adjustment)WrapHelper(m_List[index]); }
		set { 
			if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List[index] = UnwrapHelper(value);
		}
	}

	/// <summary>
	/// The non-generic enumerator uses the library's WrappingEnumerator with the same Wrap delegate
	/// as the typed one.
	/// </summary>
	System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
		return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
	}

	/// <summary>
	/// Deep copy: each element is cloned through its wrapper and then unwrapped into a new
	/// ItemList, and the copy keeps the readOnly flag. A null element would make this[i].Clone()
	/// throw a NullReferenceException.
	/// </summary>
	public Object Clone () {
		QuickBooksInterop.ItemList list = new QuickBooksInterop.ItemList();
		for (int i = 0; i < Count; i++) {
			list.Add(UnwrapHelper(this[i].Clone()));
		}
		return new AdjustmentList(list, readOnly);
	}

}

/// <summary>
/// Typed enumerator that defers to a backing enumerator and converts each element with the supplied
/// delegate. It keeps no position of its own.
/// </summary>
public class AdjustmentEnumerator: System.Collections.Generic.IEnumerator<Adjustment> {
	private QuickBooksInterop.ObjectWrapper Wrap;
	System.Collections.IEnumerator m_Enumerator = null;
		
	internal AdjustmentEnumerator (System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap) {
		m_Enumerator = enumerator;
		Wrap = wrap;
	}

	/// <summary>
	/// Null elements are returned as null without calling the delegate.
	/// </summary>
	protected object WrapHelper(object o) 
	{ 
		return o == null ? null : Wrap.Invoke(o);
	}

	/// <summary>
	/// Calls the delegate on every read, so reading Current twice gives two distinct wrappers over
	/// the same engine line.
	/// </summary>
	public Adjustment Current { 
		get { return (Adjustment)WrapHelper(m_Enumerator.Current); }
	}

	object System.Collections.IEnumerator.Current { 
		get { return WrapHelper(m_Enumerator.Current); }
	}

	public bool MoveNext () {
		return m_Enumerator.MoveNext();
	}

	public void Reset () {
		m_Enumerator.Reset();
	}

	/// <summary>
	/// Only drops the backing enumerator. Any later MoveNext, Reset or Current call throws a
	/// NullReferenceException.
	/// </summary>
	public void Dispose() {
		m_Enumerator = null;
	} 
		
}

/// <summary>
/// Editable wrapper over one engine expense line. Every property forwards to that object, and an
/// EngineException becomes an ZenviRioException.
/// </summary>
[TypeConverter(typeof(ExpandableObjectConverter))] public class ExpenseLine : ICloneable, IDisposable, QuickBooksInterop.IDescriptiveProps {
	/// <summary>
	/// The engine expense line that all properties forward to. It is shared by reference when
	/// passed to the internal constructor, and set to null by Dispose.
	/// </summary>
	QuickBooksInterop.ExpenseLine obj = null;

	public ExpenseLine () {
		obj = new QuickBooksInterop.ExpenseLine();
	}

	/// <summary>
	/// Wraps an existing engine expense line without copying it, so edits are visible to every
	/// holder of that object.
	/// </summary>
	internal ExpenseLine (QuickBooksInterop.ExpenseLine obj) {
		this.obj = obj;
	}

	internal QuickBooksInterop.ExpenseLine Unwrap() { return obj; }

	[DefaultValue ("")] public System.String AccountId {
		get {
			try { return obj.GetNameIdentifier(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetContactName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String AccountName {
		get {
			try { return obj.GetDefaultValue(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetAccountName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String Amount {
		get {
			try { return obj.IsSimplified(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetAmount(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	/// <summary>
	/// The engine stores an integer code, and the getter casts it to BillableStatus without
	/// checking the range. An undefined code therefore yields an enum value that matches no named
	/// member. The setter passes the enum's underlying integer.
	/// </summary>
	[DefaultValue (IxraRa.ZenviRio.BillableStatus.bsEmpty)] public IxraRa.ZenviRio.BillableStatus BillableStatus {
		get {
			try { return (IxraRa.ZenviRio.BillableStatus)obj.GetBillableStatusCode(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetBillableStatus((int)value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String ClassId {
		get {
			try { return obj.GetClassId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetFromDecimalHours(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String ClassName {
		get {
			try { return obj.GetClassName(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetClassName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String CustomerId {
		get {
			try { return obj.GetCustomerId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetCustomerId(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String CustomerName {
		get {
			try { return obj.GetHoursAccrued(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetCustomerName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String LineId {
		get {
			try { return ((QuickBooksInterop.AddModAggregate)obj).GetNameIdentifier(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetNameIdentifier(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String Memo {
		get {
			try { return obj.GetIndex(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetMemoText(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String TaxCodeId {
		get {
			try { return obj.GetSalesTaxCode(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetLine2(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String TaxCodeName {
		get {
			try { return obj.GetForceFullAddress(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetTaxCodeName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	/// <summary>
	/// Disposes the engine line if it is disposable and always drops the reference; a second call
	/// does nothing.
	/// </summary>
	public void Dispose () {
		if (obj != null && obj is IDisposable) {
			obj.Dispose();
		}
		obj = null;
	}

	/// <summary>
	/// Returns an independent copy built from the engine line's own Clone. It throws if this
	/// wrapper has already been disposed.
	/// </summary>
	public Object Clone () {
		return new ExpenseLine((QuickBooksInterop.ExpenseLine)obj.Clone());
	}

	/// <summary>
	/// Falls back to an empty array when obj is not IDescriptiveProps, including after Dispose.
	/// </summary>
	[EditorBrowsable (EditorBrowsableState.Never)] public System.String[] GetDescriptiveProps() {
		if (obj is QuickBooksInterop.IDescriptiveProps) {
			return obj.GetDescriptiveProps();
		} else return new System.String[] {  };
	}

	[EditorBrowsable (EditorBrowsableState.Never)] public bool GetShouldSerialize() {
		if (obj is QuickBooksInterop.IDescriptiveProps) {
			return obj.GetShouldSerialize();
		} else return false;
	}
}

/// <summary>
/// Typed list of expense lines with the same rules as AdjustmentList: the backing IList holds only
/// engine lines or null, writes are blocked when readOnly is set, and reads wrap each element anew.
/// </summary>
public sealed class ExpenseLineList : System.Collections.Generic.IList<ExpenseLine>, System.Collections.IList, ICloneable {
	System.Collections.IList m_List = null;
	internal ExpenseLineList (System.Collections.IList list, bool readOnly) {
		m_List = list;
		this.readOnly = readOnly;
	}

	public void Add (ExpenseLine value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Add(UnwrapHelper(value));
	}

	public bool Contains(ExpenseLine value) {
		return m_List.Contains(UnwrapHelper(value));
	}

	public int IndexOf(ExpenseLine value) {
		return m_List.IndexOf(UnwrapHelper(value));
	}

	public void Insert (int index, ExpenseLine value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Insert(index, UnwrapHelper(value));
	}

	/// <summary>
	/// Presence is checked before removal so the bool result is meaningful; only the first match,
	/// by engine object, is removed.
	/// </summary>
	public bool Remove(ExpenseLine value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		bool b = m_List.Contains(UnwrapHelper(value));
		m_List.Remove(UnwrapHelper(value));
		return b;
	}
	
	/// <summary>
	/// Stops at the end of the array without throwing, so elements past array.Length - index are
	/// left out.
	/// </summary>
	public void CopyTo(ExpenseLine[] array, int index) {
		System.Collections.IEnumerator enumerator = GetEnumerator();
		while (enumerator.MoveNext() && index < array.Length) array.SetValue(WrapHelper(enumerator.Current), index++);
	}
	
	public System.Collections.Generic.IEnumerator<ExpenseLine> GetEnumerator() {
		return new ExpenseLineEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
	}

	public int Add (object value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		return m_List.Add(UnwrapHelper(value));
	}

	public bool Contains(object value) {
		return m_List.Contains(UnwrapHelper(value));
	}

	public int IndexOf(object value) {
		return m_List.IndexOf(UnwrapHelper(value));
	}

	public void Insert (int index, object value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Insert(index, UnwrapHelper(value));
	}

	object System.Collections.IList.this[int index] { 
		get { return WrapHelper(m_List[index]); }
		set { 
			if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List[index] = UnwrapHelper(value);
		}
	}

	public void Remove(object value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Remove(UnwrapHelper(value));
	}

	public void CopyTo(System.Array array, int index) {
		System.Collections.IEnumerator enumerator = m_List.GetEnumerator();
		while (enumerator.MoveNext() && index < array.Length) array.SetValue(WrapHelper(enumerator.Current), index++);
	}

	static object Wrap(object o) {
		if (o is ExpenseLine) return o; else 
		return new ExpenseLine((QuickBooksInterop.ExpenseLine)o);
	} 

	static object Unwrap(object o) {
		if (o is QuickBooksInterop.ExpenseLine) return o; else 
		return ((ExpenseLine)o).Unwrap();
	} 

	object WrapHelper(object o)	{ return o == null ? null : Wrap(o); }
	object UnwrapHelper(object o) { return o == null ? null : Unwrap(o); }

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
	/// Each item is cloned before it is added, so the source list and this one do not share engine
	/// lines.
	/// </summary>
	public void AddRange(ExpenseLineList coll) {
		foreach (ExpenseLine item in coll) {
			Add((ExpenseLine)item.Clone());
		}
	}

	public void Clear() {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.Clear();
	}

	public bool IsFixedSize {
		get {
			return m_List.IsFixedSize;
		}
	}

	bool readOnly = false;
	public bool IsReadOnly {
		get {
			return readOnly;
		}
	}

	public void RemoveAt(int index) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.RemoveAt(index);
	}

	public ExpenseLine this[int index] {
		get { return (ExpenseLine)WrapHelper(m_List[index]); }
		set { 
			if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List[index] = UnwrapHelper(value);
		}
	}

	System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
		return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(Wrap));
	}

	/// <summary>
	/// Copies element by element into a new ItemList, cloning each engine line through its wrapper.
	/// The readOnly setting is carried over.
	/// </summary>
	public Object Clone () {
		QuickBooksInterop.ItemList list = new QuickBooksInterop.ItemList();
		for (int i = 0; i < Count; i++) {
			list.Add(UnwrapHelper(this[i].Clone()));
		}
		return new ExpenseLineList(list, readOnly);
	}

}

/// <summary>
/// Same design as AdjustmentEnumerator: it forwards movement to the backing enumerator and wraps
/// only when Current is read.
/// </summary>
public class ExpenseLineEnumerator: System.Collections.Generic.IEnumerator<ExpenseLine> {
	private QuickBooksInterop.ObjectWrapper Wrap;
	System.Collections.IEnumerator m_Enumerator = null;
		
	internal ExpenseLineEnumerator (System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap) {
		m_Enumerator = enumerator;
		Wrap = wrap;
	}

	protected object WrapHelper(object o) 
	{ 
		return o == null ? null : Wrap.Invoke(o);
	}

	public ExpenseLine Current { 
		get { return (ExpenseLine)WrapHelper(m_Enumerator.Current); }
	}

	object System.Collections.IEnumerator.Current { 
		get { return WrapHelper(m_Enumerator.Current); }
	}

	public bool MoveNext () {
		return m_Enumerator.MoveNext();
	}

	public void Reset () {
		m_Enumerator.Reset();
	}

	/// <summary>
	/// Clears only the reference. Using the enumerator after Dispose throws a
	/// NullReferenceException.
	/// </summary>
	public void Dispose() {
		m_Enumerator = null;
	} 
		
}

/// <summary>
/// Editable wrapper over one engine item line. Every property forwards to that object, and an
/// EngineException becomes an ZenviRioException.
/// </summary>
[TypeConverter(typeof(ExpandableObjectConverter))] public class StandardItem : ICloneable, IDisposable, QuickBooksInterop.IDescriptiveProps {
	/// <summary>
	/// The engine item line behind every property. It is not copied when supplied through the
	/// internal constructor, and Dispose sets it to null.
	/// </summary>
	QuickBooksInterop.ItemLine2 obj = null;

	public StandardItem () {
		obj = new QuickBooksInterop.ItemLine2();
	}

	/// <summary>
	/// Wraps an existing engine item line by reference.
	/// </summary>
	internal StandardItem (QuickBooksInterop.ItemLine2 obj) {
		this.obj = obj;
	}

	internal QuickBooksInterop.ItemLine2 Unwrap() { return obj; }

	[DefaultValue ("")] public System.String Aggregate {
		get {
			try { return obj.GetValue(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			// The setter writes through the XmlRequestBase view of obj, while the getter calls obj
			// directly.
			try { ((QuickBooksInterop.XmlRequestBase)obj).SetValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String Amount {
		get {
			try { return obj.GetAmount(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetAmount(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	/// <summary>
	/// Converts between the engine's integer code and BillableStatus by plain casts, so codes
	/// outside the enum are neither rejected nor remapped.
	/// </summary>
	[DefaultValue (IxraRa.ZenviRio.BillableStatus.bsEmpty)] public IxraRa.ZenviRio.BillableStatus BillableStatus {
		get {
			try { return (IxraRa.ZenviRio.BillableStatus)obj.GetBillableStatus(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetBillableStatus((int)value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String ClassId {
		get {
			try { return obj.GetClassId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetClassId(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String ClassName {
		get {
			try { return obj.GetClassName(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetClassName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String Cost {
		get {
			try { return obj.GetCost(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetCost(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String CustomerId {
		get {
			try { return obj.GetCustomerId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetCustomerId(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String CustomerName {
		get {
			try { return obj.GetCustomerName(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetCustomerName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String Description {
		get {
			try { return obj.GetLine2(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetDescription(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String GroupId {
		get {
			try { return obj.GetGroupId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetGroupId(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String GroupName {
		get {
			try { return obj.GetHoursAccrued(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetGroupName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String ItemId {
		get {
			try { return obj.IsSimplified(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetExtraTag(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String ItemName {
		get {
			try { return obj.GetMarkupRate(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetAltTagName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String LineId {
		get {
			try { return obj.GetNameIdentifier(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetNameIdentifier(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String OverrideAccountId {
		get {
			try { return obj.GetSalesTaxCode(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetOverrideAccountId(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String OverrideAccountName {
		get {
			try { return obj.GetIndex(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetOverrideAccountName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String Quantity {
		get {
			try { return obj.GetOverrideUOMSet(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetQuantity(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String TaxCodeId {
		get {
			try { return obj.GetTaxCodeId(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetFloatValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String TaxCodeName {
		get {
			try { return obj.GetSalesTaxCodeName(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetTaxCodeName(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	[DefaultValue ("")] public System.String UnitOfMeasure {
		get {
			try { return obj.GetForceFullAddress(); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
		set {
			try { obj.SetContactValue(value); } catch (QuickBooksInterop.EngineException e) { throw new ZenviRioException(e); }
		}
	}

	/// <summary>
	/// Here obj is cast to IDisposable before Dispose is called. The reference is dropped even when
	/// obj is not disposable.
	/// </summary>
	public void Dispose () {
		if (obj != null && obj is IDisposable) {
			((IDisposable)obj).Dispose();
		}
		obj = null;
	}

	/// <summary>
	/// Clones the engine line so that the new StandardItem owns a separate copy.
	/// </summary>
	public Object Clone () {
		return new StandardItem((QuickBooksInterop.ItemLine2)obj.Clone());
	}

	/// <summary>
	/// The call goes through the IDescriptiveProps interface after the type check. An empty array
	/// is returned when obj does not implement it or is null.
	/// </summary>
	[EditorBrowsable (EditorBrowsableState.Never)] public System.String[] GetDescriptiveProps() {
		if (obj is QuickBooksInterop.IDescriptiveProps) {
			return ((QuickBooksInterop.IDescriptiveProps)obj).GetDescriptiveProps();
		} else return new System.String[] {  };
	}

	[EditorBrowsable (EditorBrowsableState.Never)] public bool GetShouldSerialize() {
		if (obj is QuickBooksInterop.IDescriptiveProps) {
			return ((QuickBooksInterop.IDescriptiveProps)obj).GetShouldSerialize();
		} else return false;
	}
}
}
