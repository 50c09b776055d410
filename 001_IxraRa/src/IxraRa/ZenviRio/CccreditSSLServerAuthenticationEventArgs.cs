/*
 * Carries server certificate details to SSL authentication handlers; CertEncoded is recomputed
 * from CertEncodedB and Charset on every read.
 */
using System;
namespace IxraRa.ZenviRio{
 public class CccreditSSLServerAuthenticationEventArgs : EventArgs{
internal string Charset = null;
internal byte[] _CertEncodedB = null;
public byte[] CertEncodedB {
get {
 return _CertEncodedB;
}
}//end CertEncodedB
public string CertEncoded {
get {
 return QuickBooksInterop.CertificateTextDecoder.C(CertEncodedB, Charset);
}
}//end CertEncoded
internal string _CertSubject = null;
public string CertSubject {
get {
 return _CertSubject;
}
}//end CertSubject
internal string _CertIssuer = null;
public string CertIssuer {
get {
 return _CertIssuer;
}
}//end CertIssuer
internal string _Status = null;
public string Status {
get {
 return _Status;
}
}//end Status
/// <summary>
/// Accept is the only settable member, so it is how a handler's decision returns to the code
/// raising the event; it starts false.
/// </summary>
internal bool _Accept = false;
public bool Accept {
get {
 return _Accept;
}
set {
 _Accept = value;
}
}//end Accept
} // end CccreditSSLServerAuthenticationEventArgs
} // end namespace
