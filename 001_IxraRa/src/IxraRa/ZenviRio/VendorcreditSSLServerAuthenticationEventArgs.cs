/*
 * Carries the server certificate's details and a status to a handler, which can set Accept; Accept
 * starts as false.
 */
using System;

namespace IxraRa.ZenviRio {
  using QuickBooksInterop;
  public class VendorcreditSSLServerAuthenticationEventArgs : System.EventArgs {
    #region Properties

    public byte[] CertEncodedB {
      get { return _CertEncodedB; }
    }
    
    public string CertEncoded {
      // The text is rebuilt from the raw bytes on each read, using the Charset that internal code
      // sets.
      get { return CertificateTextDecoder.C(CertEncodedB, Charset); }
    }
    
    public string CertSubject {
      get { return _CertSubject; }
    }
    
    public string CertIssuer {
      get { return _CertIssuer; }
    }
    
    public string Status {
      get { return _Status; }
    }
    
    public bool Accept {
      get { return _Accept; }
      set { _Accept = value; }
    }    
    
    #endregion
    
    /// <summary>
    /// Within this class, only CertEncoded reads Charset, to turn the certificate bytes into text.
    /// </summary>
    internal string Charset        = null;
    internal byte[] _CertEncodedB  = null;
    internal string _CertSubject   = null;
    internal string _CertIssuer    = null;
    internal string _Status        = null;
    internal bool   _Accept        = false;
  }
}
