using System;
using System.Security;
using System.Security.Permissions;
using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
	/// <summary>
	/// Raised while the server certificate is checked. The handler's setting of Accept decides
	/// whether the connection goes ahead.
	/// </summary>
	public class TimetrackingSSLServerAuthenticationEventArgs : EventArgs
	{
		#region Properties

		/// <summary>
		///   Server host certificate.
		/// </summary>
		public byte[] CertEncodedB
		{
			get { return _CertEncodedB; }
		}


		/// <summary>
		///   Server host certificate.
		/// </summary>
		public string CertEncoded
		{
			// Decodes the raw certificate bytes with Charset on every read, so each call builds a
			// new string.
			get { return CertificateTextDecoder.Decode(CertEncodedB, Charset); }
		}

		/// <summary>
		///   Server certificate's subject.
		/// </summary>
		public string CertSubject
		{
			get { return _CertSubject; }
		}

		/// <summary>
		///   Issuer of the server certificate.
		/// </summary>
		public string CertIssuer
		{
			get { return _CertIssuer; }
		}

		/// <summary>
		///   Text status report from certificate verification.
		/// </summary>
		public string Status
		{
			get { return _Status; }
		}

		/// <summary>
		///   Indicates whether the component should accept the connection.
		/// </summary>
		/// <remarks>
		///   This setting should be True if the server certificate was verified successfully, and False otherwise.
		/// </remarks>
		public bool Accept
		{
			get { return _Accept; }
			set { _Accept = value; }
		}		

		#endregion
		#region Constructors

		#endregion

		// member fields

		internal string Charset = null;

		internal byte[] _CertEncodedB = null;
		internal string _CertSubject = null;
		internal string _CertIssuer = null;
		internal string _Status = null;
		/// <summary>
		/// Defaults to false, so the connection is refused unless a handler sets Accept to true.
		/// </summary>
		internal bool _Accept = false;
	}
}
