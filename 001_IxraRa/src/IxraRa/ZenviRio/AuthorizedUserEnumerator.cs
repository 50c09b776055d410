/*
 * Turns a non-generic enumerator over raw items into a typed AuthorizedUser enumerator: MoveNext
 * and Reset pass through, and each read of Current runs the wrap delegate on the raw item.
 */
namespace IxraRa.ZenviRio
{
using System.Collections;
using System.Collections.Generic;

public class AuthorizedUserEnumerator: IEnumerator<AuthorizedUser>, System.Collections.IEnumerator
{
  internal AuthorizedUserEnumerator(System.Collections.IEnumerator enumerator, QuickBooksInterop.ObjectWrapper wrap)
  {
	  m_Enumerator = enumerator;
	  Wrap = wrap;
  }

  protected object WrapHelper(object o)
  {
	  // A null item skips the delegate; nothing is cached, so each read wraps anew.
	  return o == null ? null : Wrap(o);
  }

  public AuthorizedUser Current 
  {
	  get
	  {
		  return (AuthorizedUser)WrapHelper(m_Enumerator.Current);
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
