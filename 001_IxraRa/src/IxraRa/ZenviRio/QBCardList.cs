/*
 * Presents a list of CreditCardInfo objects as QBCard wrappers, converting at the boundary. A read
 * wraps the stored object in a new QBCard, and a write stores the CreditCardInfo unwrapped from
 * the given card. Nothing is copied on these paths, so changing a card read from the list changes
 * the stored element. The readOnly flag guards only mutating calls; lookups, copies and
 * enumeration ignore it. QBCardEnumerator and the interop WrappingEnumerator both wrap each
 * element when Current is read.
 */
using System;


namespace IxraRa.ZenviRio
{
	public sealed class QBCardList : ICloneable, System.Collections.Generic.IList<QBCard>, System.Collections.IList
	{
		/// <summary>
		/// Holds the list by reference, so other holders of the list can still see and make changes
		/// whatever readOnly says.
		/// </summary>
		internal QBCardList(System.Collections.IList list, bool readOnly)
		{
			m_List = list;
			this.readOnly = readOnly; 
		}

		public void Add(QBCard value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			m_List.Add(UnwrapHelper(value));
		}

		public bool Contains(QBCard value)
		{
			// Lookups unwrap first, so a card read from this list matches its stored object. A
			// null argument is searched for as null.
			return m_List.Contains(UnwrapHelper(value));
		}

		public int IndexOf(QBCard value)
		{
			return m_List.IndexOf(UnwrapHelper(value));
		}
		public void Insert(int index, QBCard value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			m_List.Insert(index, UnwrapHelper(value));
		}
		public bool Remove(QBCard value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			bool inList = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(UnwrapHelper(value));
			return inList;
		}
		public void CopyTo(QBCard[] array, int index)
		{
			System.Collections.IEnumerator enumerator = this.GetEnumerator();
			// Stops when either the list or the array runs out, without an exception: four cards
			// into a length-3 array at index 0 copies three. A negative index reaches SetValue and
			// throws IndexOutOfRangeException.
			while (enumerator.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enumerator.Current), index++);
		}
		public System.Collections.Generic.IEnumerator<QBCard> GetEnumerator()
		{
			return new QBCardEnumerator(m_List.GetEnumerator(), Wrap);
		}
		public int Add(object value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			// Returns whatever index the underlying list reports for the added object.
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
			// Because wrappers pass through, wrapping enumerator output a second time leaves it
			// unchanged. Other values must be CreditCardInfo, or the cast throws
			// InvalidCastException.
			if (o is QBCard) return o;
			return new QBCard((QuickBooksInterop.CreditCardInfo)o);
		}
		private static object Unwrap(object o)
		{
			if (o is QuickBooksInterop.CreditCardInfo) return o;
			return ((QBCard)o).Unwrap();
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
		
		public void AddRange(QBCardList coll)
		{
			foreach (QBCard item in coll)
			{
				// Each card is cloned before Add, so the two lists hold separate card data. A
				// read-only target throws on the first card, but an empty source returns without
				// error.
				this.Add((QBCard)item.Clone());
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
			// Reports this wrapper's flag, not the underlying list's own read-only state.
			get { return readOnly; }
		}

		public void RemoveAt(int index)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");
			m_List.RemoveAt(index);
		}

		public QBCard this[int index] 
		{ 
			get { return (QBCard)WrapHelper(m_List[index]); } 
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
			// Clones card by card into a new ItemList. A null element throws
			// NullReferenceException at this[i].Clone(), and the copy inherits readOnly.
			for (int i = 0; i < Count; i++)
			{
				realList.Add(UnwrapHelper(this[i].Clone()));
			}
			return new QBCardList(realList, readOnly);
		}

		private System.Collections.IList m_List = null;
		private bool readOnly = false;
	} // public sealed class QBCardList


	public class QBCardEnumerator : System.Collections.Generic.IEnumerator<QBCard>
	{
		internal QBCardEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
		{
			m_Enumerator = enumerator;
			this.Wrap = wrap;    
		}

		protected object WrapHelper(object o)
		{ 
			return (o == null) ? null : Wrap(o);    
		}
		public QBCard Current {
			get { return (QBCard)WrapHelper(m_Enumerator.Current); }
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
			 // Only discards the reference; the inner enumerator is not disposed, and this
			 // enumerator cannot be used afterwards.
			 m_Enumerator = null;
		}

		private System.Collections.IEnumerator m_Enumerator = null;
		private QuickBooksInterop.ObjectWrapper Wrap;
	} // public class QBCardEnumerator
}// namespace IxraRa.ZenviRio
