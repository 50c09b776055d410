/*
 * Presents an untyped backing IList of engine QwcFileSettings objects as a list of QWCFileInfo
 * wrappers, with a typed enumerator to match. Reads run each stored element through Wrap, which
 * creates a QWCFileInfo around a raw settings object or returns an existing wrapper. Writes run
 * values through Unwrap, which stores the wrapper's underlying settings object. The backing IList
 * is adopted by reference, and the readOnly flag makes each mutator throw NotSupportedException.
 * AddRange and Clone copy by cloning each element.
 */
using System;
using System.Collections.Generic;
using QuickBooksInterop;
using System.Collections;

namespace IxraRa.ZenviRio {
	/// <summary>
	/// Provides a typed list of QWCFileInfo objects.
	/// </summary>
	public sealed class QWCFileInfoList : System.ICloneable, System.Collections.Generic.IList<QWCFileInfo>, System.Collections.IList
	{
		#region Member Variables
		/// <summary>
		/// Adopted at construction and never replaced; all counts, lookups and edits go straight to
		/// it.
		/// </summary>
		private System.Collections.IList m_List = null;
		/// <summary>
		/// Checked before any unwrapping in each mutator, so a rejected call never touches the
		/// backing list.
		/// </summary>
		private bool readOnly = false;
		#endregion
		#region Constructors
		/// <summary>
		/// Internal; the list is not copied, so later changes made through the caller's reference
		/// are visible here whatever the flag says.
		/// </summary>
		internal QWCFileInfoList(System.Collections.IList list, bool readOnly)
		{			
			m_List = list;
			this.readOnly = readOnly;
		}
		#endregion
		#region Core Functionality
		public void Add(QWCFileInfo value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Add(UnwrapHelper(value));
		}
		/// <summary>
		/// QWCFileInfo.Unwrap returns its settings object, so lookups compare settings objects, not
		/// wrappers. Two different wrappers around one settings object therefore match the same
		/// entry.
		/// </summary>
		public bool Contains(QWCFileInfo value) {
			return m_List.Contains(UnwrapHelper(value));
		}
		public int IndexOf(QWCFileInfo value) {
			return m_List.IndexOf(UnwrapHelper(value));
		}
		public void Insert(int index, QWCFileInfo value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Insert(index, UnwrapHelper(value));
		}
		/// <summary>
		/// found is taken before removal because IList.Remove gives no result; when nothing matches
		/// it is false and the backing list is left as it was.
		/// </summary>
		public bool Remove(QWCFileInfo value) {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			bool found = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(UnwrapHelper(value));
			return found;
		}
		/// <summary>
		/// Copies into array from index onward until the source or the array is exhausted, without
		/// an error for overflow. A 3-item list into a length-2 array at 0 copies two items.
		/// </summary>
		public void CopyTo(QWCFileInfo[] array, int index) {
			System.Collections.IEnumerator enumerator = GetEnumerator();
			while (enumerator.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enumerator.Current), index++);
		}
		/// <summary>
		/// Each call creates a new typed enumerator over a new backing enumerator, converting
		/// elements with Wrap.
		/// </summary>
		public IEnumerator<QWCFileInfo> GetEnumerator() {
			return new QWCFileInfoEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(QWCFileInfoList.Wrap));
		}
		//interface helpers
		public int Add(object value) {
			// The object overload returns the index the backing list reports for the new entry.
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
		/// Only reachable through an IList reference; wraps on get and unwraps on set like the
		/// typed indexer.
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
		/// Wraps each raw element as it is copied; the loop stops early at the end of the array.
		/// </summary>
		public void CopyTo(System.Array array, int index) {
			System.Collections.IEnumerator enumerator = m_List.GetEnumerator();
			while (enumerator.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enumerator.Current), index++);
		}
		/// <summary>
		/// A value already typed QWCFileInfo is returned unchanged; anything else must be a
		/// QwcFileSettings, or the cast throws InvalidCastException.
		/// </summary>
		private static object Wrap(object o) { 
			if (o is QWCFileInfo) return o;
			else return new QWCFileInfo((QuickBooksInterop.QwcFileSettings) o); }
		/// <summary>
		/// A raw settings object is stored as is; otherwise the value must be a QWCFileInfo, whose
		/// wrapped settings object is stored.
		/// </summary>
		private static object Unwrap(object o) { 
			if (o is QuickBooksInterop.QwcFileSettings) return o;
			else return ((QWCFileInfo)o).Unwrap(); }
		/// <summary>
		/// Null passes through both helpers as null.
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
		/// Each element is cloned before it is added, so the two lists do not share wrappers. A
		/// read-only target throws on the first element, but an empty source returns quietly.
		/// </summary>
		public void AddRange(QWCFileInfoList coll) {
			foreach(QWCFileInfo b in coll)
			{
		Add((QWCFileInfo)b.Clone());
			}
		}		
		public void Clear() {
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Clear();
		}
		public bool IsFixedSize { get { return m_List.IsFixedSize; } }
		/// <summary>
		/// Reflects this wrapper's flag only, not the backing list's own IsReadOnly.
		/// </summary>
		public bool IsReadOnly { get { return readOnly; } }
		public void RemoveAt(int index){
		if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
		m_List.RemoveAt(index);
		}
		/// <summary>
		/// Wraps on every get, so repeated reads of one index can give distinct wrapper objects
		/// over the same settings object.
		/// </summary>
		public QWCFileInfo this[int index]{
			get { return (QWCFileInfo)WrapHelper(m_List[index]); }
			set {
			if (readOnly) throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List[index] = UnwrapHelper(value);
			}
		}
		#endregion
		#region Interface Members
		//interface helper
		IEnumerator System.Collections.IEnumerable.GetEnumerator() {
			// Non-generic enumeration goes through the library's WrappingEnumerator with the same
			// Wrap, so it also yields QWCFileInfo objects.
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), new QuickBooksInterop.ObjectWrapper(QWCFileInfoList.Wrap));
		}
		#endregion

#region ICloneable interface
		/// <summary>
		/// Builds a new ItemList from an unwrapped clone of each element, in order, and keeps the
		/// readOnly flag. A null entry makes this[i].Clone() throw NullReferenceException.
		/// </summary>
		public object Clone()
		{
			QuickBooksInterop.ItemList clonedList = new QuickBooksInterop.ItemList();
			for (int i = 0; i < this.Count; i++)
			{
				clonedList.Add(UnwrapHelper(this[i].Clone()));
			}
			return new QWCFileInfoList(clonedList, readOnly);
		}
#endregion
	}

	/// <summary>
	/// Strongly types enumerator of QWCFileInfo objects.
	/// </summary>
	public class QWCFileInfoEnumerator : System.Collections.Generic.IEnumerator<QWCFileInfo> {
		#region Member Variables
		/// <summary>
		/// Applied to the raw element on each read of Current.
		/// </summary>
		private QuickBooksInterop.ObjectWrapper Wrap;
		private System.Collections.IEnumerator m_Enumerator = null;
		#endregion
		#region Constructors
		internal QWCFileInfoEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap) {
			m_Enumerator = enumerator;
			Wrap = wrap;
		}
		#endregion
		#region Helper Functions
		protected object WrapHelper(object o) { return o == null ? null : Wrap(o) ; }
		#endregion
		#region Interface Members
		/// <summary>
		/// A new conversion runs on each read, so reading Current twice can give two wrapper
		/// objects.
		/// </summary>
		public QWCFileInfo Current {
			get { return (QWCFileInfo)WrapHelper(m_Enumerator.Current); }
		}
		object System.Collections.IEnumerator.Current{
			get { return WrapHelper(m_Enumerator.Current); }
		}
		public bool MoveNext() { return m_Enumerator.MoveNext(); }
		public void Reset() { m_Enumerator.Reset(); }
		#endregion
		#region IDisposable interface
		/// <summary>
		/// Clears the reference only; MoveNext, Reset and Current then throw
		/// NullReferenceException.
		/// </summary>
		public void Dispose() {
			m_Enumerator = null;
		}	
		#endregion
	}
}
