/*
 * Carries an SSL server certificate's raw bytes, subject, issuer and status to an event handler.
 * Accept is the only settable member, so it is how the handler passes its decision back, and it
 * starts as false. CertEncoded is recomputed on every read by decoding the raw bytes with Charset.
 */
using System;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// The SSLServerAuthenticationEventArgs class provides information about the SSL authentication event.
	public class SalesreceiptSSLServerAuthenticationEventArgs : System.EventArgs {
		public byte[] CertEncodedB {
			get { return _CertEncodedB; }
		}
		public string CertEncoded {
			get {return CertificateTextDecoder.Decode(CertEncodedB, Charset);}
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

		internal string Charset = null;

		internal byte[] _CertEncodedB = null;
		internal string _CertSubject = null;
		internal string _CertIssuer = null;
		internal string _Status = null;
		internal bool _Accept = false;
	}
}
