/*
 * Carries a warning code and description to event handlers; both are set internally and exposed
 * read-only, and the code defaults to zero.
 */
using System;

namespace IxraRa.ZenviRio {
  using QuickBooksInterop;
  public class VendorcreditWarningEventArgs : System.EventArgs {
    #region Properties

    public int Code {
      get { return _Code; }
    }
    
    public string Description {
      get { return _Description; }
    }    
    
    #endregion
    
    internal string Charset      = null;
    internal int    _Code        = 0;
    internal string _Description = null;
  }
}
