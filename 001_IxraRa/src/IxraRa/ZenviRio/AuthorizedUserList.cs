namespace IxraRa.ZenviRio
{
using System;
using System.Collections;
using System.Collections.Generic;
using QuickBooksInterop;

/// <summary>
/// A typed view over an untyped list of AuthCredentials. Elements are stored unwrapped and a new
/// wrapper is made on each read, so reference equality between reads does not hold.
/// </summary>
public sealed class AuthorizedUserList : ICloneable, System.Collections.Generic.IList<AuthorizedUser>, System.Collections.Generic.ICollection<AuthorizedUser>, System.Collections.Generic.IEnumerable<AuthorizedUser>, System.Collections.IEnumerable, System.Collections.IList, ICollection
{
    /// <summary>
    /// The backing list is shared with the caller that built this view, not copied.
    /// </summary>
    private System.Collections.IList m_List = null;
    private bool readOnly = false;
    /// <summary>
    /// Read-only status is decided once at construction and is enforced by every mutator here.
    /// </summary>
    internal AuthorizedUserList(System.Collections.IList list, bool readOnly)
    {
        m_List = list;
        this.readOnly = readOnly;
    }

    /// <summary>
    /// <para>
    /// Adds a ZenviRio.AuthorizedUser object to this collection.
    /// </para>
    /// </summary>
    public void Add(AuthorizedUser value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      // The stored element is the engine credentials object, so later edits through the added
      // wrapper show up in the list.
      this.m_List.Add(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Determines whether this collection contains a specified value.
    /// </para>
    /// </summary>
    public bool Contains(AuthorizedUser value)
    {
      // Comparison uses the unwrapped credentials, so any wrapper over the same engine object
      // matches.
      return this.m_List.Contains(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Locates the index of a specific value within a collection.
    /// </para>
    /// </summary>
    public int IndexOf(AuthorizedUser value)
    {
      return this.m_List.IndexOf(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Insert (add) a ZenviRio.AuthorizedUser object into the collection at a specific index value.
    /// </para>
    /// </summary>
    public void Insert(int index, AuthorizedUser value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      this.m_List.Insert(index, UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Removes a specified value from this collection.
    /// </para>
    /// </summary>
    public bool Remove(AuthorizedUser value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      // Reports whether the value was present before removal. For an absent value the list is
      // unchanged and the result is false.
      bool contains = m_List.Contains(UnwrapHelper(value));
      m_List.Remove(UnwrapHelper(value));
      return contains;	      
    }

    public void CopyTo(AuthorizedUser[] array, int index)
    {
      System.Collections.IEnumerator it = GetEnumerator();
      // Stops when the array runs out of room. Leftover elements are dropped without raising an
      // error.
      while(it.MoveNext() && index < array.Length)
         array.SetValue(WrapHelper(it.Current), index++);
    }

    public System.Collections.Generic.IEnumerator<AuthorizedUser> GetEnumerator()
    {
      // Wrapping happens per read of Current, not up front.
      return new AuthorizedUserEnumerator(m_List.GetEnumerator(), new ObjectWrapper(Wrap));
    }
    public int Add(object value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      // Returns the index from the underlying list's Add.
      return this.m_List.Add(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Determines whether this collection contains a specified value.
    /// </para>
    /// </summary>
    public bool Contains(object value)
    {
      return this.m_List.Contains(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Locates the index of a specific value within a collection.
    /// </para>
    /// </summary>
    public int IndexOf(object value)
    {
      return this.m_List.IndexOf(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Insert (add) a ZenviRio.AuthorizedUser object into the collection at a specific index value.
    /// </para>
    /// </summary>
    public void Insert(int index, object value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      this.m_List.Insert(index, UnwrapHelper(value));
    }

    object System.Collections.IList.this[int index]
    {
      get
      {
        return WrapHelper(m_List[index]);
      }
      set
      {
        if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
        // The value must be an AuthorizedUser or AuthCredentials. Other types fail inside Unwrap
        // with InvalidCastException.
        m_List[index] = UnwrapHelper(value);
      }
    }
    /// <summary>
    /// <para>
    /// Removes a specified value from this collection.
    /// </para>
    /// </summary>
    public void Remove(object value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      this.m_List.Remove(UnwrapHelper(value));
    }

    public void CopyTo(Array array, int index)
    {
      System.Collections.IEnumerator it = m_List.GetEnumerator();
      // Same bounded copy as the typed overload: it stops quietly when the array is full.
      while(it.MoveNext() && index < array.Length)
         array.SetValue(WrapHelper(it.Current), index++);
    }

    /// <summary>
    /// Existing wrappers are returned as they are. Any other non-null element must be
    /// AuthCredentials, or the cast throws.
    /// </summary>
    private static object Wrap(object o)
    {
      if(o is IxraRa.ZenviRio.AuthorizedUser)
        return o;
      else
        return new IxraRa.ZenviRio.AuthorizedUser((AuthCredentials)o);
    }

    /// <summary>
    /// Accepts raw credentials unchanged and turns wrappers back into the engine object they hold.
    /// </summary>
    private static object Unwrap(object o)
    {
      if(o is AuthCredentials)
        return o;
      else
      return ((IxraRa.ZenviRio.AuthorizedUser)o).Unwrap();
    }

    /// <summary>
    /// Null elements stay null and are never wrapped.
    /// </summary>
    private object WrapHelper(object o)
    {
      return o == null ? null : Wrap(o);
    }

    private object UnwrapHelper(object o)
    {
      return o == null ? null : Unwrap(o);
    }

    public int Count
    {
        get
        {
            return this.m_List.Count;
        }
    }

    public bool IsSynchronized
    {
        get
        {
            return this.m_List.IsSynchronized;
        }
    }

    public object SyncRoot
    {
        get
        {
            return this.m_List.SyncRoot;
        }
    }
	
    /// <summary>
    /// <para>
    /// Adds a copy of AuthorizedUserList to this collection.
    /// </para>
    /// </summary>
    public void AddRange(AuthorizedUserList coll)
    {
      // Every item is cloned first, so the lists do not share credentials. This fails with
      // NotSupportedException on a read-only list.
      foreach(AuthorizedUser item in coll)
      {
        this.Add((AuthorizedUser)item.Clone());
      }
    }

    /// <summary>
    /// <para>
    /// Removes all element from this collection.
    /// </para>
    /// </summary>
    public void Clear()
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      this.m_List.Clear();
    }

    public bool IsFixedSize
    {
        get
        {
            return this.m_List.IsFixedSize;
        }
    }

    /// <summary>
    /// <para>
    /// Returns whether the collection is read-only.
    /// </para>
    /// </summary>
    public bool IsReadOnly
    {
      get
      {
        // Reflects the flag given at construction only, not the backing list's read-only state.
        return this.readOnly;
      }
    }

    /// <summary>
    /// <para>
    /// Removes the ZenviRio.AuthorizedUser object at the specifed index value.
    /// </para>
    /// </summary>
    public void RemoveAt(int index)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      this.m_List.RemoveAt(index);
    }

    /// <summary>
    /// <para>
    /// Gets and sets the element in the collection at the specified index.
    /// </para>
    /// </summary>
    public AuthorizedUser this[int index]
    {
	get
	{
	  return (AuthorizedUser)WrapHelper(this.m_List[index]);
	}
        set
        {
	    if (readOnly)
		throw new System.NotSupportedException("Operation prohibited: list is read-only.");
          this.m_List[index] = UnwrapHelper(value);
	}
    }

    IEnumerator IEnumerable.GetEnumerator()
    {
	// The non-generic enumeration wraps with the same delegate as the typed enumerator.
	return new WrappingEnumerator(this.m_List.GetEnumerator(), new ObjectWrapper(Wrap));
    }

    /// <summary>
    /// Deep copy: each credential is cloned into a new ItemList and the read-only flag is kept.
    /// Clone after Dispose of an element throws.
    /// </summary>
    public object Clone()
    {
      ItemList coll = new ItemList();
      for(int i=0; i < Count; i++)
      {
        coll.Add(UnwrapHelper((IxraRa.ZenviRio.AuthorizedUser)this[i].Clone()));
      }
      return new AuthorizedUserList(coll, readOnly);
    }
}
}
