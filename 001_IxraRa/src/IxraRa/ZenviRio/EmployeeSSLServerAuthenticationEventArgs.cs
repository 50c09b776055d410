/*
 * Describes the server certificate presented during an SSL handshake. Subject, issuer, status and
 * the raw encoded bytes are read-only, and CertEncoded turns those bytes into text using Charset.
 * Accept starts false and is the only value a handler can set.
 */
using System;
using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
	public class EmployeeSSLServerAuthenticationEventArgs : System.EventArgs
	{
		internal string Charset = null;
		internal byte[] _CertEncodedB = null;
		public byte[] CertEncodedB { get { return _CertEncodedB;} }
		public String CertEncoded { get { return CertificateTextDecoder.C(_CertEncodedB, Charset);} }

		internal string _CertSubject = null;
		public string CertSubject { get { return _CertSubject;} }

		internal string _CertIssuer = null;
		public string CertIssuer { get { return _CertIssuer;} }

		internal string _Status = null;
		public string Status { get { return _Status;} }

		internal bool _Accept = false;
		public bool Accept { get { return _Accept;} set { _Accept=value; } }

	}
}
