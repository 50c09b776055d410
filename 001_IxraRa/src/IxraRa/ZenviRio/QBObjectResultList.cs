/*
 * Presents an untyped backing IList of engine ResponseItem objects as a list of QBObjectResult
 * wrappers, with a typed enumerator to match. Reads pass each stored element through Wrap, which
 * builds a new QBObjectResult around a raw item or returns an existing wrapper as is. Writes pass
 * values through Unwrap, which stores the raw item, so the backing list may hold either form. The
 * backing IList is kept by reference, not copied. The readOnly flag set at construction makes each
 * mutator throw NotSupportedException, while Clone and AddRange copy by cloning each element.
 */
using System;
using System.Collections.Generic;
using QuickBooksInterop;
using System.Collections;

namespace IxraRa.ZenviRio {
	/// <summary>
	/// Provides a typed list of QBObjectResult objects.
	/// </summary>
	public sealed class QBObjectResultList : System.ICloneable, System.Collections.Generic.IList<QBObjectResult>, System.Collections.IList
	{
		#region Member Variables
		/// <summary>
		/// Backing store shared with whoever built this list; every member reads or writes through
		/// it.
		/// </summary>
		private System.Collections.IList m_List = null;
		/// <summary>
		/// Fixed at construction and tested first in each mutator, before any unwrapping, so a
		/// rejected call leaves the backing list untouched.
		/// </summary>
		private bool readOnly = false;
		#endregion
		#region Constructors
		/// <summary>
		/// Internal, so only library code can create one; outside changes to the passed list show
		/// through this wrapper, and the flag does not stop them.
		/// </summary>
		internal QBObjectResultList(System.Collections.IList list, bool readOnly)
		{			
			m_List = list;
			this.readOnly = readOnly;
		}
		#endregion
		#region Core Functionality
		public void Add(QBObjectResult value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Add(UnwrapHelper(value));
		}
		/// <summary>
		/// Looks up the unwrapped value, so the test runs against what the backing list actually
		/// stores; null is looked up as null.
		/// </summary>
		public bool Contains(QBObjectResult value) {
			return m_List.Contains(UnwrapHelper(value));
		}
		public int IndexOf(QBObjectResult value) {
			return m_List.IndexOf(UnwrapHelper(value));
		}
		public void Insert(int index, QBObjectResult value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index, UnwrapHelper(value));
		}
		/// <summary>
		/// Contains runs first because IList.Remove returns nothing; found is false when no match
		/// exists, for example on an empty list, and the Remove call then changes nothing.
		/// </summary>
		public bool Remove(QBObjectResult value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			bool found = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(UnwrapHelper(value));
			return found;
		}
		/// <summary>
		/// Stops when either the source or the array runs out, with no error. For example, five
		/// items copied into a length-4 array from index 2 fill only slots 2 and 3. GetEnumerator
		/// already yields wrappers, and Wrap returns a QBObjectResult unchanged, so the second wrap
		/// adds nothing.
		/// </summary>
		public void CopyTo(QBObjectResult[] array, int index) {
			System.Collections.IEnumerator enumerator = GetEnumerator();
			while (enumerator.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enumerator.Current), index++);
		}
		/// <summary>
		/// Each call builds a fresh typed enumerator over a new backing enumerator, with Wrap as
		/// its conversion.
		/// </summary>
		public IEnumerator<QBObjectResult> GetEnumerator() {
			return new QBObjectResultEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(QBObjectResultList.Wrap));
		}
		//interface helpers
		public int Add(object value) {
			// Non-generic IList path; returns whatever position the backing list's Add reports.
			if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			return m_List.Add(UnwrapHelper(value));
		}
		public bool Contains(object value) {
			return m_List.Contains(UnwrapHelper(value));
		}
		public int IndexOf(object value) {
			return m_List.IndexOf(UnwrapHelper(value));
		}
		public void Insert(int index, object value) {
			if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index, UnwrapHelper(value));
		}
		/// <summary>
		/// Explicit implementation, reachable only through an IList reference; same wrapping rules
		/// as the typed indexer, typed as object.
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
		/// Unlike the typed overload, reads the backing enumerator directly and wraps each item
		/// here; the same stop-at-array-end rule applies.
		/// </summary>
		public void CopyTo(System.Array array, int index) {
			System.Collections.IEnumerator enumerator = m_List.GetEnumerator();
			while (enumerator.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enumerator.Current), index++);
		}
		/// <summary>
		/// Any element that is neither a QBObjectResult nor a ResponseItem makes the cast throw
		/// InvalidCastException.
		/// </summary>
		private static object Wrap(object o) { 
			if (o is QBObjectResult) return o;
			else return new QBObjectResult((QuickBooksInterop.ResponseItem) o); }
		/// <summary>
		/// Mirror of Wrap: raw items pass through, and anything else must be a QBObjectResult,
		/// whose underlying item is what gets stored.
		/// </summary>
		private static object Unwrap(object o) { 
			if (o is QuickBooksInterop.ResponseItem) return o;
			else return ((QBObjectResult)o).Unwrap(); }
		/// <summary>
		/// Null maps to null in both directions, so null entries survive reads and writes.
		/// </summary>
		private object WrapHelper(object o) { return o == null ? null : Wrap(o); }
		private object UnwrapHelper(object o) { return o == null ? null : Unwrap(o); }
		#endregion
		#region Properties
		public int Count { get { return m_List.Count; } }
		public bool IsSynchronized { get { return m_List.IsSynchronized; } }
		public object SyncRoot { get { return m_List.SyncRoot; } }
		#endregion
		#region Interface Members
		/// <summary>
		/// Adds a clone of each source element, not the element itself, one Add at a time. On a
		/// read-only list the first Add throws, but an empty source adds nothing and raises no
		/// error.
		/// </summary>
		public void AddRange(QBObjectResultList coll) {
			foreach(QBObjectResult b in coll)
			{
		Add((QBObjectResult)b.Clone());
			}
		}		
		public void Clear() {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Clear();
		}
		public bool IsFixedSize { get { return m_List.IsFixedSize; } }
		/// <summary>
		/// Reports only this wrapper's flag, not whether the backing list is itself read-only.
		/// </summary>
		public bool IsReadOnly { get { return readOnly; } }
		public void RemoveAt(int index){
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.RemoveAt(index);
		}
		/// <summary>
		/// Each get wraps the stored item again, so two reads of one index can return distinct
		/// wrapper objects when raw items are stored.
		/// </summary>
		public QBObjectResult this[int index]{
			get { return (QBObjectResult)WrapHelper(m_List[index]); }
			set {
			if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List[index] = UnwrapHelper(value);
			}
		}
		#endregion
		#region Interface Members
		//interface helper
		IEnumerator System.Collections.IEnumerable.GetEnumerator() {
			// The non-generic path uses the library's WrappingEnumerator with the same Wrap
			// delegate, so foreach over an IList reference also yields wrappers.
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(QBObjectResultList.Wrap));
		}
		#endregion

#region ICloneable interface
		/// <summary>
		/// Fills a new ItemList with an unwrapped clone of each element in index order, and the
		/// copy keeps this list's readOnly flag. A null element makes this[i].Clone() throw
		/// NullReferenceException.
		/// </summary>
		public object Clone()
		{
			QuickBooksInterop.ItemList clonedList = new QuickBooksInterop.ItemList();
			for (int i = 0; i < this.Count; i++)
			{
				clonedList.Add(UnwrapHelper(this[i].Clone()));
			}
			return new QBObjectResultList(clonedList, readOnly);
		}
#endregion
	}

	/// <summary>
	/// Strongly types enumerator of QBObjectResult objects.
	/// </summary>
	public class QBObjectResultEnumerator : System.Collections.Generic.IEnumerator<QBObjectResult> {
		#region Member Variables
		/// <summary>
		/// Conversion applied to the raw element each time Current is read.
		/// </summary>
		private QuickBooksInterop.ObjectWrapper Wrap;
		private System.Collections.IEnumerator m_Enumerator = null;
		#endregion
		#region Constructors
		internal QBObjectResultEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap) {
			m_Enumerator = enumerator;
			Wrap = wrap;
		}
		#endregion
		#region Helper Functions
		protected object WrapHelper(object o) { return o == null ? null : Wrap(o) ; }
		#endregion
		#region Interface Members
		/// <summary>
		/// Wraps on every read of Current, not once per MoveNext.
		/// </summary>
		public QBObjectResult Current {
			get { return (QBObjectResult)WrapHelper(m_Enumerator.Current); }
		}
		object System.Collections.IEnumerator.Current{
			get { return WrapHelper(m_Enumerator.Current); }
		}
		public bool MoveNext() { return m_Enumerator.MoveNext(); }
		public void Reset() { m_Enumerator.Reset(); }
		#endregion
		#region IDisposable interface
		/// <summary>
		/// Only drops the reference, so any later MoveNext, Reset or Current throws
		/// NullReferenceException.
		/// </summary>
		public void Dispose() {
			m_Enumerator = null;
		}	
		#endregion
	}
}
