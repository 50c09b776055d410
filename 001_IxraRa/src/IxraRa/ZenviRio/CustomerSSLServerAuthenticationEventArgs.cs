/*
 * Passes a server certificate's bytes, subject, issuer and status to handlers, and lets them
 * answer through Accept.
 */
using System;
using QuickBooksInterop;


namespace IxraRa.ZenviRio
{
	public class CustomerSSLServerAuthenticationEventArgs : System.EventArgs
	{
		#region Specific to this class

		public byte[] CertEncodedB {
			get { return _CertEncodedB; }
		}
		public string CertEncoded {
			// Each read decodes CertEncodedB again, using the internal Charset.
			get { return CertificateTextDecoder.Decode(CertEncodedB, Charset); }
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

    public bool Accept
    {
      get { return _Accept; }
      set { _Accept = value; }
    }
		#endregion
	
		public CustomerSSLServerAuthenticationEventArgs() {}

		// ************************   Private   ***********************

		internal String Charset = null;

    internal byte[] _CertEncodedB = null;
		internal String _CertSubject = null;
		internal String _CertIssuer = null;
		internal String _Status = null;
	/// <summary>
	/// Stays false unless a handler sets Accept.
	/// </summary>
	internal bool _Accept = false;
	}
}
