using System;
namespace IxraRa.ZenviRio
{
	/// <summary>Arguments for the SSLServerAuthentication event.</summary>
	public class SalesorderSSLServerAuthenticationEventArgs : EventArgs
	{
		/// <summary>Contains the end entity certificate received from the server.</summary>
		public byte[] CertEncodedB { get {return _CertEncodedB;} }

		/// <summary>Contains the end entity certificate received from the server.</summary>
		public string CertEncoded { get {return QuickBooksInterop.CertificateTextDecoder.C(CertEncodedB, Charset);} }

		/// <summary>Holds the subject of the certificate.</summary>
		public string CertSubject { get {return _CertSubject;} }

		/// <summary>Contains the name of the authority that issued the server certificate.</summary>
		public string CertIssuer { get {return _CertIssuer;} }

		/// <summary>Holds the status of the certificate.</summary>
		public string Status { get {return _Status;} }

		/// <summary>This parameter indicates whether the certificate is accepted or not.</summary>
		public bool Accept { get {return _Accept;} set {_Accept = value;} }

		/// <exclude/>
		internal string Charset = null;
		/// <summary>
		/// CertEncoded decodes these bytes with Charset on every read, so it reflects the current
		/// values of both fields.
		/// </summary>
		internal byte[] _CertEncodedB = null;
		internal string _CertSubject = null;
		internal string _CertIssuer = null;
		internal string _Status = null;
		/// <summary>
		/// Accept starts false and is the only property a handler can change, so a certificate
		/// counts as accepted only if a handler sets it to true.
		/// </summary>
		internal bool _Accept = false;
	}
}
