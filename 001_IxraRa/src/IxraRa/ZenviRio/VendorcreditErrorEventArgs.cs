/*
 * Carries an error code and its description to error event handlers; both are set internally and
 * exposed read-only.
 */
using System;

namespace IxraRa.ZenviRio {
  using QuickBooksInterop;
  public class VendorcreditErrorEventArgs : System.EventArgs {
    #region Properties

    public int ErrorCode {
      get { return _ErrorCode; }
    }
    
    public string Description {
      get { return _Description; }
    }    
    
    #endregion
    
    internal string Charset      = null;
    internal int    _ErrorCode   = 0;
    internal string _Description = null;
  }
}
