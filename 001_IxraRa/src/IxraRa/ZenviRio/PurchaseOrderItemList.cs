namespace IxraRa.ZenviRio
{
using System;
using System.Collections;
using QuickBooksInterop;
using System.Collections.Generic;

/// <summary>
/// A typed view over an untyped list of engine PurchaseOrderLine objects. Elements are stored
/// unwrapped and wrapped again on every read. Two reads of the same index therefore return
/// different wrapper instances over the same engine line.
/// </summary>
public sealed class PurchaseOrderItemList : ICloneable, System.Collections.Generic.IList<PurchaseOrderItem>, System.Collections.Generic.ICollection<PurchaseOrderItem>, System.Collections.Generic.IEnumerable<PurchaseOrderItem>, System.Collections.IEnumerable, System.Collections.IList, ICollection
{
    /// <summary>
    /// The underlying list is shared, not copied. Changes made by other holders of it show up here.
    /// </summary>
    private System.Collections.IList m_List = null;
    private bool readOnly = false;
    /// <summary>
    /// The read-only flag is fixed at construction and is only enforced by this class's own
    /// mutators.
    /// </summary>
    internal PurchaseOrderItemList(System.Collections.IList list, bool readOnly)
    {
        m_List = list;
        this.readOnly = readOnly;
    }

    /// <summary>
    /// <para>
    /// Adds a ZenviRio.PurchaseOrderItem object to this collection.
    /// </para>
    /// </summary>
    public void Add(PurchaseOrderItem value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      // Only the engine line is stored, not the wrapper. Later changes through the passed item
      // therefore reach the stored element.
      this.m_List.Add(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Determines whether this collection contains a specified value.
    /// </para>
    /// </summary>
    public bool Contains(PurchaseOrderItem value)
    {
      // Membership is tested on the unwrapped engine object. Two wrappers over the same line count
      // as the same element.
      return this.m_List.Contains(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Locates the index of a specific value within a collection.
    /// </para>
    /// </summary>
    public int IndexOf(PurchaseOrderItem value)
    {
      return this.m_List.IndexOf(UnwrapHelper(value));
    }

    /// <summary>
    /// <para>
    /// Insert (add) a ZenviRio.PurchaseOrderItem object into the collection at a specific index value.
    /// </para>
    /// </summary>
    public void Insert(int index, PurchaseOrderItem value)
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
    public bool Remove(PurchaseOrderItem value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      // The result is whether the element was present before removal. Removing an absent item
      // returns false and leaves the list unchanged.
      bool contains = m_List.Contains(UnwrapHelper(value));
      m_List.Remove(UnwrapHelper(value));
      return contains;	      
    }

    public void CopyTo(PurchaseOrderItem[] array, int index)
    {
      System.Collections.IEnumerator it = GetEnumerator();
      // Copying stops at the end of the array instead of throwing. Elements that do not fit are
      // skipped without any error.
      while(it.MoveNext() && index < array.Length)
         array.SetValue(WrapHelper(it.Current), index++);
    }

    public System.Collections.Generic.IEnumerator<PurchaseOrderItem> GetEnumerator()
    {
      // Wraps lazily: each element is wrapped only when Current is read.
      return new PurchaseOrderItemEnumerator(m_List.GetEnumerator(), new ObjectWrapper(Wrap));
    }
    public int Add(object value)
    {
      if (readOnly)
        throw new System.NotSupportedException("Operation prohibited: list is read-only.");
      // The return value is the underlying list's Add result, normally the new element's index.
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
    /// Insert (add) a ZenviRio.PurchaseOrderItem object into the collection at a specific index value.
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
        // Setting requires an element that is either a PurchaseOrderItem or a PurchaseOrderLine.
        // Any other type makes Unwrap fail with InvalidCastException.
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
      // Copies wrapped items into the untyped array from the given index and stops silently when
      // the array is full.
      while(it.MoveNext() && index < array.Length)
         array.SetValue(WrapHelper(it.Current), index++);
    }

    /// <summary>
    /// Already-wrapped items pass through unchanged. Anything else must be a PurchaseOrderLine, or
    /// the cast throws.
    /// </summary>
    private static object Wrap(object o)
    {
      if(o is IxraRa.ZenviRio.PurchaseOrderItem)
        return o;
      else
        return new IxraRa.ZenviRio.PurchaseOrderItem((PurchaseOrderLine)o);
    }

    /// <summary>
    /// Accepts either form. A raw engine line is kept as it is, and a wrapper is unwrapped to the
    /// line it holds.
    /// </summary>
    private static object Unwrap(object o)
    {
      if(o is PurchaseOrderLine)
        return o;
      else
      return ((IxraRa.ZenviRio.PurchaseOrderItem)o).Unwrap();
    }

    /// <summary>
    /// Null is never wrapped, so a null slot reads back as null.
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
    /// Adds a copy of PurchaseOrderItemList to this collection.
    /// </para>
    /// </summary>
    public void AddRange(PurchaseOrderItemList coll)
    {
      // Each item is cloned before it is added, so the two lists never share engine lines. This
      // throws NotSupportedException when this list is read-only.
      foreach(PurchaseOrderItem item in coll)
      {
        this.Add((PurchaseOrderItem)item.Clone());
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
        // Reports only the flag given at construction and ignores the underlying list's own
        // IsReadOnly.
        return this.readOnly;
      }
    }

    /// <summary>
    /// <para>
    /// Removes the ZenviRio.PurchaseOrderItem object at the specifed index value.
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
    public PurchaseOrderItem this[int index]
    {
	get
	{
	  return (PurchaseOrderItem)WrapHelper(this.m_List[index]);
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
	// The non-generic enumerator uses the same wrap delegate as the generic one, so both yield
	// identical wrapper types.
	return new WrappingEnumerator(this.m_List.GetEnumerator(), new ObjectWrapper(Wrap));
    }

    /// <summary>
    /// Deep copy into a new backing ItemList. Each element's engine line is cloned and the
    /// read-only flag is carried over. An empty list gives an empty clone.
    /// </summary>
    public object Clone()
    {
      ItemList coll = new ItemList();
      for(int i=0; i < Count; i++)
      {
        coll.Add(UnwrapHelper((IxraRa.ZenviRio.PurchaseOrderItem)this[i].Clone()));
      }
      return new PurchaseOrderItemList(coll, readOnly);
    }
}
}
