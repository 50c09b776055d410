using System;
using System.Web;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace IxraRa.ZenviRio
{
	#if !(UNICODE)
	#endif

	#region delegates

	/// <summary>
	/// Event arguments for the Error event.
	/// </summary>
	#if cf_servicerefs || (!cf_noembeddoc && !EMBEDDED_DOCUMENTATION)
	public class EstimateErrorEventArgs : EventArgs {
	#else
	public partial class EstimateErrorEventArgs : EventArgs {
	#endif
		public int ErrorCode { get { return _ErrorCode; } }
		public string Description { get { return _Description; } }
		
		internal string Charset = null;
		internal int _ErrorCode = 0;
		internal string _Description = null;
	}
	
	/// <summary>
	/// Event arguments for the SSLServerAuthentication event.
	/// </summary>
	#if cf_servicerefs || (!cf_noembeddoc && !EMBEDDED_DOCUMENTATION)
	public class EstimateSSLServerAuthenticationEventArgs : EventArgs {
	#else
	public partial class EstimateSSLServerAuthenticationEventArgs : EventArgs {
	#endif
		public byte[] CertEncodedB { get { return _CertEncodedB; } }
		public string CertEncoded { get { return QuickBooksInterop.CertificateTextDecoder.C(_CertEncodedB, Charset); } }
		public string CertSubject { get { return _CertSubject; } }
		public string CertIssuer { get { return _CertIssuer; } }
		public string Status { get { return _Status; } }
		public bool Accept { get { return _Accept; } set { _Accept = value; } }
		
		internal string Charset = null;
		internal byte[] _CertEncodedB = null;
		internal string _CertSubject = null;
		internal string _CertIssuer = null;
		internal string _Status = null;
		internal bool _Accept = false;
	}
	
	/// <summary>
	/// Event arguments for the SSLStatus event.
	/// </summary>
	#if cf_servicerefs || (!cf_noembeddoc && !EMBEDDED_DOCUMENTATION)
	public class EstimateSSLStatusEventArgs : EventArgs {
	#else
	public partial class EstimateSSLStatusEventArgs : EventArgs {
	#endif
		public string Message { get { return _Message; } }
		
		internal string Charset = null;
		internal string _Message = null;
	}
	
	/// <summary>
	/// Event arguments for the Status event.
	/// </summary>
	#if cf_servicerefs || (!cf_noembeddoc && !EMBEDDED_DOCUMENTATION)
	public class EstimateStatusEventArgs : EventArgs {
	#else
	public partial class EstimateStatusEventArgs : EventArgs {
	#endif
		public string Message { get { return _Message; } }
		
		internal string Charset = null;
		internal string _Message = null;
	}
	
	/// <summary>
	/// Event arguments for the Warning event.
	/// </summary>
	#if cf_servicerefs || (!cf_noembeddoc && !EMBEDDED_DOCUMENTATION)
	public class EstimateWarningEventArgs : EventArgs {
	#else
	public partial class EstimateWarningEventArgs : EventArgs {
	#endif
		public int Code { get { return _Code; } }
		public string Description { get { return _Description; } }
		
		internal string Charset = null;
		internal int _Code = 0;
		internal string _Description = null;
	}

	
	#endregion

}
