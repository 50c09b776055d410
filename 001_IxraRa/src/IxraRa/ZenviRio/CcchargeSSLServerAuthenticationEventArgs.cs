/*
 * Read-only event data describing a server certificate met during SSL, with the certificate's raw
 * bytes, subject, issuer and status. A handler answers through the one writable property.
 */
using System;

namespace IxraRa.ZenviRio {
  public class CcchargeSSLServerAuthenticationEventArgs : EventArgs {
    public byte[] CertEncodedB {
      get {
        return _CertEncodedB;
      }
    }

    public string CertEncoded {
      get {
        // Decodes the raw certificate bytes to text on each read, using the Charset field.
        return QuickBooksInterop.CertificateTextDecoder.C(CertEncodedB, Charset);
      }
    }

    public string CertSubject {
      get {
        return _CertSubject;
      }
    }

    public string CertIssuer {
      get {
        return _CertIssuer;
      }
    }

    public string Status {
      get {
        return _Status;
      }
    }

    /// <summary>
    /// This is the only property a handler can set, so it carries the handler's answer back; it
    /// starts as false.
    /// </summary>
    public bool Accept {
      get {
        return _Accept;
      }
      set {
        _Accept = value;
      }
    }

    internal string Charset = null;

    internal byte[] _CertEncodedB = null;
    internal string _CertSubject = null;
    internal string _CertIssuer = null;
    internal string _Status = null;
    internal bool _Accept = false;
  }
}
