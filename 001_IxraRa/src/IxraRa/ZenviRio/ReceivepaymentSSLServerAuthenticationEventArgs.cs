using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio {
  /// <summary>
  /// Certificate details offered for a server connection; only Accept is settable by handlers.
  /// </summary>
  public class ReceivepaymentSSLServerAuthenticationEventArgs : EventArgs {

    internal String Charset = null;

    /// <summary>
    /// The encoded certificate presented by the server.
    /// </summary>
    public byte[] CertEncodedB {
      get {
        return _CertEncodedB;
      }
    }
    internal byte[] _CertEncodedB = null;

    /// <summary>
    /// Supplies the certificate in string format for non ASCII systems.
    /// </summary>
    public String CertEncoded {
      get {
        // Decodes the raw certificate bytes using the event's charset; the result depends on
        // Charset being set.
        return QuickBooksInterop.CertificateTextDecoder.C(CertEncodedB, this.Charset);
      }
    }

    /// <summary>
    /// The subject of the certificate presented by the server.
    /// </summary>
    public string CertSubject {
      get {
        return _CertSubject;
      }
    }
    internal String _CertSubject = null;

    /// <summary>
    /// The issuer of the certificate presented by the server.
    /// </summary>
    public string CertIssuer {
      get {
        return _CertIssuer;
      }
    }
    internal String _CertIssuer = null;

    /// <summary>
    /// The status of the certificate validation.
    /// </summary>
    public string Status {
      get {
        return _Status;
      }
    }
    internal String _Status = null;

    /// <summary>
    /// Set to true if this connection is acceptable; otherwise false.
    /// </summary>
    public bool Accept   {
      get {
        return _Accept;
      }
      set {
        _Accept = value;
      }
    }
    /// <summary>
    /// Starts false, so the connection is refused unless a handler sets Accept to true.
    /// </summary>
    internal bool _Accept = false;
    public ReceivepaymentSSLServerAuthenticationEventArgs() {
    }
  }
}
