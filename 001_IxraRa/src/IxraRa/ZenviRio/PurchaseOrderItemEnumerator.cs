/*
 * Lets callers iterate PurchaseOrderItem objects over a non-generic enumerator.
 * PurchaseOrderItemList.GetEnumerator builds it from its inner list's enumerator and its static
 * Wrap, which turns each raw PurchaseOrderLine into a new PurchaseOrderItem on every Current read.
 */
namespace IxraRa.ZenviRio
{
using System.Collections;
using System.Collections.Generic;

public class PurchaseOrderItemEnumerator: IEnumerator<PurchaseOrderItem>, System.Collections.IEnumerator
{
  internal PurchaseOrderItemEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
  {
	  m_Enumerator = enumerator;
	  Wrap = wrap;
  }

  protected object WrapHelper(object o)
  {
	  // Null elements stay null without calling the delegate.
	  return o == null ? null : Wrap(o);
  }

  public PurchaseOrderItem Current 
  {
	  get
	  {
		  return (PurchaseOrderItem)WrapHelper(m_Enumerator.Current);
	  }
  }

  object IEnumerator.Current 
  {
	  get
	  {
		  return WrapHelper(m_Enumerator.Current);
	  }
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
	  m_Enumerator = null;
  }

  private QuickBooksInterop.ObjectWrapper Wrap;
  private System.Collections.IEnumerator m_Enumerator = null; 
}
}
