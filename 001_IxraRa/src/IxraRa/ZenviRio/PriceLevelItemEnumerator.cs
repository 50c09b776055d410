/*
 * Presents a non-generic enumerator as a typed PriceLevelItem enumerator: stepping and resetting
 * are delegated unchanged, while Current converts the raw element through the supplied wrap
 * delegate.
 */
namespace IxraRa.ZenviRio
{
using System.Collections;

public class PriceLevelItemEnumerator: System.Collections.Generic.IEnumerator<PriceLevelItem>, System.Collections.IEnumerator
{
  internal PriceLevelItemEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
  {
	  m_Enumerator = enumerator;
	  Wrap = wrap;
  }

  protected object WrapHelper(object o)
  {
	  // A null element stays null, and the delegate is not called for it.
	  return o == null ? null : Wrap(o);
  }

  public PriceLevelItem Current 
  {
	  get
	  {
		  // The cast expects the delegate to yield a PriceLevelItem.
		  return (PriceLevelItem)WrapHelper(m_Enumerator.Current);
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
