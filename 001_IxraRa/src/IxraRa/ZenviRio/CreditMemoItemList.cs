/*
 * Presents a list of CreditMemoLine objects as CreditMemoItem wrappers without copying them. A
 * read builds a new wrapper over the stored line, and a write stores the line taken from the given
 * wrapper. Because each wrapper shares its line, editing an item read from the list changes the
 * list's element. The readOnly flag gates only mutating calls. CreditMemoItemEnumerator supplies
 * typed enumeration and wraps each element when it is read, using the list's static Wrap.
 */
using System;


namespace IxraRa.ZenviRio
{
	public sealed class CreditMemoItemList : ICloneable, System.Collections.Generic.IList<CreditMemoItem>, System.Collections.IList
	{
		/// <summary>
		/// The list is kept by reference. Its elements must be CreditMemoLine or null, or Wrap's
		/// cast throws when they are read.
		/// </summary>
		internal CreditMemoItemList(System.Collections.IList list, bool readOnly)
		{
			m_List = list;
			this.readOnly = readOnly; 
		}

		public void Add(CreditMemoItem value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			m_List.Add(UnwrapHelper(value));
		}

		public bool Contains(CreditMemoItem value)
		{
			// Compares the unwrapped line, so an item read earlier from this list is found even
			// though it is a different wrapper object.
			return m_List.Contains(UnwrapHelper(value));
		}

		public int IndexOf(CreditMemoItem value)
		{
			return m_List.IndexOf(UnwrapHelper(value));
		}
		public void Insert(int index, CreditMemoItem value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			m_List.Insert(index, UnwrapHelper(value));
		}
		public bool Remove(CreditMemoItem value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			// Returns whether the line was present before removal. The read-only check comes
			// first, so a read-only list throws even for a value it does not contain.
			bool inList = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(UnwrapHelper(value));
			return inList;
		}
		public void CopyTo(CreditMemoItem[] array, int index)
		{
			System.Collections.IEnumerator enumerator = this.GetEnumerator();
			// Stops at whichever runs out first, the list or the array, and fills a short array
			// without complaint: three items into a length-5 array at index 4 copies one.
			while (enumerator.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enumerator.Current), index++);
		}
		public System.Collections.Generic.IEnumerator<CreditMemoItem> GetEnumerator()
		{
			return new CreditMemoItemEnumerator(m_List.GetEnumerator(), Wrap);
		}
		public int Add(object value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");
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
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			m_List.Insert(index, UnwrapHelper(value));
		}
		object System.Collections.IList.this[int index] 
		{
			get { return WrapHelper(m_List[index]); }
			set 
			{ 
				if (readOnly)
					throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
				m_List[index] = UnwrapHelper(value); 
			}
		}
		public void Remove(object value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			// Unlike the typed Remove, this overload does not report whether the line was found.
			m_List.Remove(UnwrapHelper(value));
		}

		public void CopyTo(System.Array array, int index)
		{
			System.Collections.IEnumerator enumerator = m_List.GetEnumerator();
			while (enumerator.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enumerator.Current), index++);
		}

		private static object Wrap(object o)
		{
			// Builds a new CreditMemoItem over the same line on each call, so repeated reads of
			// one index give distinct wrappers that share one line.
			if (o is CreditMemoItem) return o;
			return new CreditMemoItem((QuickBooksInterop.CreditMemoLine)o);
		}
		private static object Unwrap(object o)
		{
			// Lines that are already unwrapped pass through. Any other non-null type fails the
			// CreditMemoItem cast with InvalidCastException.
			if (o is QuickBooksInterop.CreditMemoLine) return o;
			return ((CreditMemoItem)o).Unwrap();
		}
		private object WrapHelper(object o)
		{
			return (o == null) ? null : Wrap(o);
		}
		private object UnwrapHelper(object o)
		{
			return (o == null) ? null : Unwrap(o);
		}

		public int Count {
			get { return m_List.Count; }
		}

		public bool IsSynchronized {
			get { return m_List.IsSynchronized; }
		}

		public object SyncRoot {
			get { return m_List.SyncRoot; }
		}
		
		public void AddRange(CreditMemoItemList coll)
		{
			// Adds clones, so the two lists do not share these lines. Each Add runs the read-only
			// check, so a read-only target throws on the first item, while an empty source adds
			// nothing without error.
			foreach (CreditMemoItem item in coll)
			{
				this.Add((CreditMemoItem)item.Clone());
			}
		}
		public void Clear()
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.Clear();
		}

		public bool IsFixedSize {
			get { return m_List.IsFixedSize; }
		}

		public bool IsReadOnly {
			get { return readOnly; }
		}

		public void RemoveAt(int index)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.RemoveAt(index);
		}

		public CreditMemoItem this[int index] 
		{ 
			get { return (CreditMemoItem)WrapHelper(m_List[index]); } 
			set 
			{ 
				if (readOnly)
					throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
				m_List[index] = UnwrapHelper(value); 
			}
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), Wrap);
		}

		public object Clone()
		{
			QuickBooksInterop.ItemList realList = new QuickBooksInterop.ItemList();
			// A null element makes this[i] null, and the Clone call then throws
			// NullReferenceException. The copy is backed by a new ItemList and keeps this list's
			// readOnly flag.
			for (int i = 0; i < Count; i++)
			{
				realList.Add(UnwrapHelper(this[i].Clone()));
			}
			return new CreditMemoItemList(realList, readOnly);
		}

		private System.Collections.IList m_List = null;
		private bool readOnly = false;
	} // public sealed class CreditMemoItemList


	public class CreditMemoItemEnumerator : System.Collections.Generic.IEnumerator<CreditMemoItem>
	{
		internal CreditMemoItemEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
		{
			m_Enumerator = enumerator;
			this.Wrap = wrap;    
		}

		protected object WrapHelper(object o)
		{ 
			return (o == null) ? null : Wrap(o);    
		}
		public CreditMemoItem Current {
			get { return (CreditMemoItem)WrapHelper(m_Enumerator.Current); }
		}
		
		object System.Collections.IEnumerator.Current {
			get { return WrapHelper(m_Enumerator.Current); }
		}
		
		public bool MoveNext()
		{
			return m_Enumerator.MoveNext();
		}
		
		public void Reset()
		{
			m_Enumerator.Reset();
		}
		
		public void Dispose()
		{
			 // Drops the inner enumerator without disposing it. Any later MoveNext, Reset or
			 // Current throws NullReferenceException.
			 m_Enumerator = null;
		}

		private System.Collections.IEnumerator m_Enumerator = null;
		private QuickBooksInterop.ObjectWrapper Wrap;
	} // public class CreditMemoItemEnumerator
}// namespace IxraRa.ZenviRio
