/*
 * Carries a server certificate's encoded bytes, subject, issuer and status to an event handler.
 * Only Accept can be set from outside the assembly, so the handler's decision comes back through
 * that flag.
 */
using System;
using IxraRa.ZenviRio;
using QuickBooksInterop;
namespace IxraRa.ZenviRio {
/// <summary>
///    This event is fired when the server's certificate needs to be validated.
/// </summary>
public class CreditmemoSSLServerAuthenticationEventArgs : EventArgs {
  internal string Charset = null;

  internal byte[] _CertEncodedB = null;
  public byte[] CertEncodedB {
    get { return _CertEncodedB; }
  }
  /// <summary>
  /// Derived again on every read from CertEncodedB and Charset; nothing is cached.
  /// </summary>
  public string CertEncoded {
    get { return CertificateTextDecoder.C(CertEncodedB, Charset); }
  }

  internal string _CertSubject = null;
  public string CertSubject {
    get { return _CertSubject; }
  }

  internal string _CertIssuer = null;
  public string CertIssuer {
    get { return _CertIssuer; }
  }

  internal string _Status = null;
  public string Status {
    get { return _Status; }
  }

  /// <summary>
  /// Starts false, so it stays false unless a handler sets it.
  /// </summary>
  internal bool _Accept = false;
  public bool Accept {
    get { return _Accept; }
    set { _Accept = value; }
  }

}
}
