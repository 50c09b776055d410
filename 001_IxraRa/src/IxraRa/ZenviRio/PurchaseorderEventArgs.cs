namespace IxraRa.ZenviRio {
	using System;
	using QuickBooksInterop;
	using System.ComponentModel;

	/// <summary>
	///   The PurchaseorderErrorEventArgs type exposes the following fields:
	///   <list type="table">
	///     <item><term>ErrorCode</term><description>&nbsp;<br>A code identifying the specific error.<br></description></item>
	///     <item><term>Description</term><description>&nbsp;<br>A description of the error.<br></description></item>
	///   </list>
	/// </summary>
	public class PurchaseorderErrorEventArgs : System.EventArgs {
		/// <summary>
		/// Set internally before the event is raised; this type only stores it and never reads it.
		/// </summary>
		internal string Charset = null;

		/// <summary>
		/// Filled internally before handlers run; ErrorCode and Description are read-only to
		/// handlers.
		/// </summary>
		internal int _ErrorCode;
		public int ErrorCode {
			get { return _ErrorCode; }
		}

		internal string _Description;
		public string Description {
			get { return _Description; }
		}

		public PurchaseorderErrorEventArgs() {
		}

	}
	/// <summary>
	///   The PurchaseorderSSLServerAuthenticationEventArgs type exposes the following fields:
	///   <list type="table">
	///     <item><term>CertEncoded</term><description>&nbsp;<br>Holds the base64 encoded certificate presented by the SSL/TLS server.<br></description></item>
	///     <item><term>CertSubject</term><description>&nbsp;<br>Holds the certificate subject of the certificate presented by the SSL/TLS server.<br></description></item>
	///     <item><term>CertIssuer</term><description>&nbsp;<br>Holds the certificate issuer for the certificate presented by the SSL/TLS server.<br></description></item>
	///     <item><term>Status</term><description>&nbsp;<br>Status message returned by the certificate validation process.<br></description></item>
	///     <item><term>Accept</term><description>&nbsp;<br>If set to true, the presented certificate is accepted and the connection continues. Otherwise the connection fails with an error or exception.<br></description></item>
	///   </list>
	/// </summary>
	public class PurchaseorderSSLServerAuthenticationEventArgs : System.EventArgs {
		/// <summary>
		/// Null here means no charset is chosen; CertEncoded passes this value, null or not, to
		/// CertificateTextDecoder.BytesToString.
		/// </summary>
		internal string Charset = null;

		/// <summary>
		/// Raw certificate bytes, which may be null; CertEncodedB returns this array itself, not a
		/// copy.
		/// </summary>
		internal byte[] _CertEncodedB;
		public byte[] CertEncodedB {
			get { return _CertEncodedB; }
		}

		/// <summary>
		/// Decoded anew from CertEncodedB on every read, so the result follows whatever Charset
		/// holds at that moment; no text copy is kept.
		/// </summary>
		public string CertEncoded {
			get { return CertificateTextDecoder.BytesToString(CertEncodedB, Charset); }
		}

		internal string _CertSubject;
		public string CertSubject {
			get { return _CertSubject; }
		}

		internal string _CertIssuer;
		public string CertIssuer {
			get { return _CertIssuer; }
		}

		internal string _Status;
		public string Status {
			get { return _Status; }
		}

		/// <summary>
		/// Starts false unless set internally before the event is raised, so a handler that leaves
		/// it untouched does not accept the certificate.
		/// </summary>
		internal bool _Accept;
		/// <summary>
		/// The only settable member of these types; handlers write it to report their decision back
		/// for the connection.
		/// </summary>
		public bool Accept {
			get { return _Accept; }
			set { _Accept = value; }
		}

		public PurchaseorderSSLServerAuthenticationEventArgs() {
		}

	}
	/// <summary>
	///   The PurchaseorderSSLStatusEventArgs type exposes the following fields:
	///   <list type="table">
	///     <item><term>Message</term><description>&nbsp;<br>The message returned from the secure server.<br></description></item>
	///   </list>
	/// </summary>
	public class PurchaseorderSSLStatusEventArgs : System.EventArgs {
		internal string Charset = null;

		/// <summary>
		/// Read-only to handlers; filled internally before the event is raised.
		/// </summary>
		internal string _Message;
		public string Message {
			get { return _Message; }
		}

		public PurchaseorderSSLStatusEventArgs() {
		}

	}
	/// <summary>
	///   The PurchaseorderStatusEventArgs type exposes the following fields:
	///   <list type="table">
	///     <item><term>Message</term><description>&nbsp;<br>A message returned by the server.<br></description></item>
	///   </list>
	/// </summary>
	public class PurchaseorderStatusEventArgs : System.EventArgs {
		internal string Charset = null;

		internal string _Message;
		public string Message {
			get { return _Message; }
		}

		public PurchaseorderStatusEventArgs() {
		}

	}
	/// <summary>
	///   The PurchaseorderWarningEventArgs type exposes the following fields:
	///   <list type="table">
	///     <item><term>Code</term><description>&nbsp;<br>A code indicating the nature of the warning<br></description></item>
	///     <item><term>Description</term><description>&nbsp;<br>A description of the warning.<br></description></item>
	///   </list>
	/// </summary>
	public class PurchaseorderWarningEventArgs : System.EventArgs {
		internal string Charset = null;

		/// <summary>
		/// Read-only to handlers, as is Description; both are filled internally before the event is
		/// raised.
		/// </summary>
		internal int _Code;
		public int Code {
			get { return _Code; }
		}

		internal string _Description;
		public string Description {
			get { return _Description; }
		}

		public PurchaseorderWarningEventArgs() {
		}

	}
}
