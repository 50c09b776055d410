/*
 * Carries one server certificate check to event handlers, which read the certificate's subject,
 * issuer and status and set Accept to decide. The certificate text is decoded from the raw bytes
 * using Charset.
 */
using System; 
using QuickBooksInterop;

namespace IxraRa.ZenviRio {

  // This class is a simple container for the SSLServerAuthentication event parameters.

	public class CompanySSLServerAuthenticationEventArgs : EventArgs {
		internal String Charset = null;



		public byte[] CertEncodedB {
		  get { return _CertEncodedB; }
		}
		internal byte[] _CertEncodedB = null;

		public String CertEncoded {
		  // Decoded again on every read and never cached.
		  get { return CertificateTextDecoder.C(CertEncodedB, Charset); }
		}

		public String CertSubject {
		  get { return _CertSubject; }
		}
		internal String _CertSubject = null;

		public String CertIssuer {
		  get { return _CertIssuer; }
		}
		internal String _CertIssuer = null;

		public String Status {
		  get { return _Status; }
		}
		internal String _Status = null;

		public bool Accept {
		  get { return _Accept; }
		  set { _Accept = value; }
		}
		/// <summary>
		/// Stays false unless a handler sets Accept.
		/// </summary>
		internal bool _Accept = false;

    // This is the constructor for the CompanySSLServerAuthenticationEventArgs

    public CompanySSLServerAuthenticationEventArgs() {
    }
  }
}
