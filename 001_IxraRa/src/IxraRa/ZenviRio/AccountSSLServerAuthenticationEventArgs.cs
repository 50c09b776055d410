/*
 * Event data for checking a server's SSL certificate: handlers read the raw certificate bytes,
 * subject, issuer and status, and set Accept to give their decision.
 */
using System;
using QuickBooksInterop;
namespace IxraRa.ZenviRio
{
public  class  AccountSSLServerAuthenticationEventArgs
:
EventArgs
{
internal string  Charset  =  null  ;

internal byte []  _CertEncodedB  =  null;public byte []
CertEncodedB
{
get
{
return _CertEncodedB;
}
}


public string     CertEncoded
{
get {
// Turns the raw bytes into text using the Charset field, which stays null unless set within the
// assembly.
return CertificateTextDecoder.Decode(CertEncodedB,Charset);
}
}


internal string  _CertSubject  =  null;public string
CertSubject
{
get
{
return _CertSubject;
}
}


internal string  _CertIssuer  =  null;public string
CertIssuer
{
get
{
return _CertIssuer;
}
}


internal string  _Status  =  null;public string
Status
{
get
{
return _Status;
}
}


internal bool  _Accept  =  false;public bool
Accept
{
get
{
return _Accept;
}
set
{
_Accept = value;
}
}

}
}
