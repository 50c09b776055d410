namespace IxraRa.ZenviRio{
using System;




















/// <summary>
/// Fired after the server presents its certificate to the client.
/// </summary>
public class BillpaymentSSLServerAuthenticationEventArgs : EventArgs{

  internal string Charset = null;

  internal byte[] _CertEncodedB = null;
  /// <summary>
  /// The complete certificate.
  /// </summary>
  public byte[] CertEncodedB{
    get { return _CertEncodedB;}
  }

  public string CertEncoded{
    // Decoded on each read from CertEncodedB, so the text follows any change to the bytes.
    get{ return QuickBooksInterop.CertificateTextDecoder.Decode(CertEncodedB, Charset); }
  }

  internal string _CertSubject = null;
  /// <summary>
  /// The certificate subject.
  /// </summary>
  public string CertSubject{
    get { return _CertSubject;}
  }

  internal string _CertIssuer = null;
  /// <summary>
  /// The certificate issuer.
  /// </summary>
  public string CertIssuer{
    get { return _CertIssuer;}
  }

  internal string _Status = null;
  /// <summary>
  /// The validation status returned from Windows.
  /// </summary>
  public string Status{
    get { return _Status;}
  }

  /// <summary>
  /// Defaults to false, so the certificate is rejected unless a handler sets Accept to true.
  /// </summary>
  internal bool _Accept = false;
  /// <summary>
  /// Indicates whether ZenviRio should accept or reject the certificate.
  /// </summary>
  public bool Accept{
    get { return _Accept;}
    // The only writable property here; handlers use it to return their decision to the component.
    set { _Accept = value;}
  }


      }
}
