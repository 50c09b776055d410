/*
 * Carries one message string to SSL status event handlers; it is set internally and exposed
 * read-only.
 */
using System;

namespace IxraRa.ZenviRio {
  using QuickBooksInterop;
  public class VendorcreditSSLStatusEventArgs : System.EventArgs {
    #region Properties

    public string Message {
      get { return _Message; }
    }    
    
    #endregion
    
    internal string Charset  = null;
    internal string _Message = null;
  }
}
