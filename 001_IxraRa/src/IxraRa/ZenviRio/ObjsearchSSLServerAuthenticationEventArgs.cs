/*
 * Presents the server certificate's raw bytes, subject, issuer and status, and lets a handler set
 * Accept.
 */
namespace IxraRa.ZenviRio {
	using System;
	using QuickBooksInterop;


	public class ObjsearchSSLServerAuthenticationEventArgs
	 : EventArgs
	{
		internal string Charset = null;

		internal byte[] _CertEncodedB = null;
		public byte[] CertEncodedB {
			get { return _CertEncodedB; }
		}

		/// <summary>
		/// Each read decodes CertEncodedB again, using Charset.
		/// </summary>
		public string CertEncoded {
			get { return CertificateTextDecoder.Decode(CertEncodedB, Charset); }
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
		/// Accept starts false, so a handler must set it to true to accept the certificate.
		/// </summary>
		internal bool _Accept = false;
		public bool Accept {
			get { return _Accept; }
			set { _Accept = value; }
		}

	}
}
