/*
 * Exposes a list of SubscribedService objects as a typed list of CompanyService wrappers, with the
 * underlying list as the only storage. Every element read goes through Wrap and every write
 * through Unwrap, and the helpers pass null through unchanged. Mutating members check the readOnly
 * flag before touching the list, while lookups, copies and enumeration do not.
 * CompanyServiceEnumerator walks the same underlying enumerator and wraps each Current when it is
 * read, using the static Wrap delegate the list hands it.
 */
using System;


namespace IxraRa.ZenviRio
{
	public sealed class CompanyServiceList : ICloneable, System.Collections.Generic.IList<CompanyService>, System.Collections.IList
	{
		/// <summary>
		/// The list is stored by reference, so changes made here and by other holders of the list
		/// are seen by both. readOnly only guards calls made through this wrapper.
		/// </summary>
		internal CompanyServiceList(System.Collections.IList list, bool readOnly)
		{
			m_List = list;
			this.readOnly = readOnly; 
		}

		public void Add(CompanyService value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			m_List.Add(UnwrapHelper(value));
		}

		public bool Contains(CompanyService value)
		{
			return m_List.Contains(UnwrapHelper(value));
		}

		public int IndexOf(CompanyService value)
		{
			return m_List.IndexOf(UnwrapHelper(value));
		}
		public void Insert(int index, CompanyService value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			m_List.Insert(index, UnwrapHelper(value));
		}
		public bool Remove(CompanyService value)
		{
			if (readOnly)
				throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
			// Membership is tested first because IList.Remove returns nothing. The value is
			// unwrapped once for each of the two calls.
			bool inList = m_List.Contains(UnwrapHelper(value));
			m_List.Remove(UnwrapHelper(value));
			return inList;
		}
		public void CopyTo(CompanyService[] array, int index)
		{
			System.Collections.IEnumerator enumerator = this.GetEnumerator();
			// Copying stops when the list ends or the array is full, and a short array raises no
			// exception: five elements into a length-4 array from index 2 copies only the first
			// two. The enumerator already yields wrappers, so WrapHelper returns them unchanged.
			while (enumerator.MoveNext() && index < array.Length)
				array.SetValue(WrapHelper(enumerator.Current), index++);
		}
		public System.Collections.Generic.IEnumerator<CompanyService> GetEnumerator()
		{
			return new CompanyServiceEnumerator(m_List.GetEnumerator(), Wrap);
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
			// Values that are already wrapped pass through, so callers may supply either form.
			// Anything else must be a SubscribedService, or the cast throws InvalidCastException.
			if (o is CompanyService) return o;
			return new CompanyService((QuickBooksInterop.SubscribedService)o);
		}
		private static object Unwrap(object o)
		{
			if (o is QuickBooksInterop.SubscribedService) return o;
			return ((CompanyService)o).Unwrap();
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
		
		public void AddRange(CompanyServiceList coll)
		{
			// Each element is cloned before Add, so this list receives its own copies. An empty
			// coll adds nothing and so never reaches the read-only check.
			foreach (CompanyService item in coll)
			{
				this.Add((CompanyService)item.Clone());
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

		public CompanyService this[int index] 
		{ 
			get { return (CompanyService)WrapHelper(m_List[index]); } 
			set 
			{ 
				if (readOnly)
					throw new System.NotSupportedException("Operation prohibited: list is read-only.");    
				m_List[index] = UnwrapHelper(value); 
			}
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			// The non-generic path uses the interop WrappingEnumerator instead of
			// CompanyServiceEnumerator, but both wrap with the same static Wrap.
			return new QuickBooksInterop.WrappingEnumerator(m_List.GetEnumerator(), Wrap);
		}

		public object Clone()
		{
			QuickBooksInterop.ItemList realList = new QuickBooksInterop.ItemList();
			// Builds a fresh ItemList of unwrapped clones by index. The copy keeps this list's
			// readOnly flag, so cloning a read-only list gives a read-only list.
			for (int i = 0; i < Count; i++)
			{
				realList.Add(UnwrapHelper(this[i].Clone()));
			}
			return new CompanyServiceList(realList, readOnly);
		}

		private System.Collections.IList m_List = null;
		private bool readOnly = false;
	} // public sealed class CompanyServiceList


	public class CompanyServiceEnumerator : System.Collections.Generic.IEnumerator<CompanyService>
	{
		internal CompanyServiceEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
		{
			m_Enumerator = enumerator;
			this.Wrap = wrap;    
		}

		protected object WrapHelper(object o)
		{ 
			return (o == null) ? null : Wrap(o);    
		}
		public CompanyService Current {
			// Wrap runs on each read and constructs a new CompanyService each time, so reading
			// Current twice gives two wrapper objects.
			get { return (CompanyService)WrapHelper(m_Enumerator.Current); }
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
			 // Only drops the reference and does not dispose the inner enumerator. After this,
			 // MoveNext, Reset and Current throw NullReferenceException.
			 m_Enumerator = null;
		}

		private System.Collections.IEnumerator m_Enumerator = null;
		private QuickBooksInterop.ObjectWrapper Wrap;
	} // public class CompanyServiceEnumerator
} // namespace IxraRa.ZenviRio
