// Event data for the components' events, one class per event; handlers read the values
// and may set those that go back to the engine.
using System;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// The data of the Error, SSLServerAuthentication, SSLStatus and Status (a message) and Warning
	// events, the same for every component; each component's own event classes below derive from these.
	public class ComponentErrorEventArgs : EventArgs {
		/// <summary>
		/// Charset is internal and has no public accessor. Of the classes in this file, only
		/// CertEncoded reads it, where it decides how the certificate bytes are turned into text.
		/// </summary>
		internal string Charset = null;
		/// <summary>
		/// ErrorCode and Description are get-only for handlers. Their internal backing fields are
		/// written from inside the assembly before the event is raised, and they stay 0 and null if
		/// nothing writes them.
		/// </summary>
		internal int _ErrorCode = 0;
		public int ErrorCode { get { return _ErrorCode; } }
		internal string _Description = null;
		public string Description { get { return _Description; } }
	}
	/// <summary>
	/// Of the shared base classes, the SSL server authentication data is the one with a value a
	/// handler can write.
	/// </summary>
	public class ComponentSSLServerAuthenticationEventArgs : EventArgs {
		internal string Charset = null;
		/// <summary>
		/// CertEncodedB returns this stored array itself rather than a copy. A handler that changes
		/// its elements therefore changes what CertEncoded decodes afterwards.
		/// </summary>
		internal byte[] _CertEncodedB = null;
		public byte[] CertEncodedB { get { return _CertEncodedB; } }
		/// <summary>
		/// CertEncoded is not stored. Each read decodes CertEncodedB again with Charset through
		/// CertificateTextDecoder, so repeated reads repeat the work and reflect any change made to
		/// the bytes in between.
		/// </summary>
		public string CertEncoded { get { return CertificateTextDecoder.Decode(CertEncodedB, Charset); } }
		internal string _CertSubject = null;
		public string CertSubject { get { return _CertSubject; } }
		internal string _CertIssuer = null;
		public string CertIssuer { get { return _CertIssuer; } }
		internal string _Status = null;
		public string Status { get { return _Status; } }
		/// <summary>
		/// Accept starts false. The value read back after the handlers run stays false unless some
		/// handler sets it.
		/// </summary>
		internal bool _Accept = false;
		public bool Accept { get { return _Accept; } set { _Accept = value; } }
	}
	/// <summary>
	/// Message is the only value these events carry, and handlers cannot change it.
	/// </summary>
	public class ComponentMessageEventArgs : EventArgs {
		internal string Charset = null;
		internal string _Message = null;
		public string Message { get { return _Message; } }
	}
	/// <summary>
	/// The warning data has the same shape as the error data, but its number is named Code rather
	/// than ErrorCode.
	/// </summary>
	public class ComponentWarningEventArgs : EventArgs {
		internal string Charset = null;
		internal int _Code = 0;
		public int Code { get { return _Code; } }
		internal string _Description = null;
		public string Description { get { return _Description; } }
	}
	/// <summary>
	/// These per-component classes add no members. A handler written against the base class can
	/// therefore read any of them, and each component's event still gets its own argument type.
	/// </summary>
	public class CheckErrorEventArgs : ComponentErrorEventArgs { }
	public class CheckSSLServerAuthenticationEventArgs : ComponentSSLServerAuthenticationEventArgs { }
	public class CheckSSLStatusEventArgs : ComponentMessageEventArgs { }
	public class CheckStatusEventArgs : ComponentMessageEventArgs { }
	public class CheckWarningEventArgs : ComponentWarningEventArgs { }
	public class BillErrorEventArgs : ComponentErrorEventArgs { }
	public class BillSSLServerAuthenticationEventArgs : ComponentSSLServerAuthenticationEventArgs { }
	public class BillSSLStatusEventArgs : ComponentMessageEventArgs { }
	public class BillStatusEventArgs : ComponentMessageEventArgs { }
	public class BillWarningEventArgs : ComponentWarningEventArgs { }
	public class InvoiceErrorEventArgs : ComponentErrorEventArgs { }
	public class InvoiceSSLServerAuthenticationEventArgs : ComponentSSLServerAuthenticationEventArgs { }
	public class InvoiceSSLStatusEventArgs : ComponentMessageEventArgs { }
	public class InvoiceStatusEventArgs : ComponentMessageEventArgs { }
	public class InvoiceWarningEventArgs : ComponentWarningEventArgs { }
	public class VendorErrorEventArgs : ComponentErrorEventArgs { }
	public class VendorSSLServerAuthenticationEventArgs : ComponentSSLServerAuthenticationEventArgs { }
	public class VendorSSLStatusEventArgs : ComponentMessageEventArgs { }
	public class VendorStatusEventArgs : ComponentMessageEventArgs { }
	public class VendorWarningEventArgs : ComponentWarningEventArgs { }
	/// <summary>
	/// User and Password are read-only inputs. The other seven values are writable, and their
	/// defaults (false, null or 0) are what comes back when a handler leaves them alone.
	/// </summary>
	public class QbwcserverAuthenticateEventArgs : EventArgs {
		internal string Charset = null;
		internal string _User = null;
		public string User { get { return _User; } }
		internal string _Password = null;
		public string Password { get { return _Password; } }
		internal bool _Accept = false;
		public bool Accept { get { return _Accept; } set { _Accept = value; } }
		/// <summary>
		/// Accept, Busy and NoWork are independent flags that all start false. Nothing here stops a
		/// handler from setting more than one of them.
		/// </summary>
		internal bool _Busy = false;
		public bool Busy { get { return _Busy; } set { _Busy = value; } }
		internal bool _NoWork = false;
		public bool NoWork { get { return _NoWork; } set { _NoWork = value; } }
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } set { _SessionTicket = value; } }
		internal string _CompanyFile = null;
		public string CompanyFile { get { return _CompanyFile; } set { _CompanyFile = value; } }
		/// <summary>
		/// UpdateDelay and UpdateInterval default to 0. No range check is made, so a negative value
		/// set by a handler passes through unchanged.
		/// </summary>
		internal int _UpdateDelay = 0;
		public int UpdateDelay { get { return _UpdateDelay; } set { _UpdateDelay = value; } }
		internal int _UpdateInterval = 0;
		public int UpdateInterval { get { return _UpdateInterval; } set { _UpdateInterval = value; } }
	}
	/// <summary>
	/// ClientVersion is read-only. RequiredVersion, ErrorMessage and WarningMessage start null and
	/// are filled in by a handler.
	/// </summary>
	public class QbwcserverClientVersionEventArgs : EventArgs {
		internal string Charset = null;
		internal string _ClientVersion = null;
		public string ClientVersion { get { return _ClientVersion; } }
		internal string _RequiredVersion = null;
		public string RequiredVersion { get { return _RequiredVersion; } set { _RequiredVersion = value; } }
		internal string _ErrorMessage = null;
		public string ErrorMessage { get { return _ErrorMessage; } set { _ErrorMessage = value; } }
		internal string _WarningMessage = null;
		public string WarningMessage { get { return _WarningMessage; } set { _WarningMessage = value; } }
	}
	/// <summary>
	/// Only ResponseMessage can be set here; the session value is read-only.
	/// </summary>
	public class QbwcserverCloseConnectionEventArgs : EventArgs {
		internal string Charset = null;
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } }
		internal string _ResponseMessage = null;
		public string ResponseMessage { get { return _ResponseMessage; } set { _ResponseMessage = value; } }
	}
	/// <summary>
	/// ErrorCode is a string in this class, unlike the int ErrorCode of ComponentErrorEventArgs.
	/// CompanyFile is the only writable value.
	/// </summary>
	public class QbwcserverConnectionErrorEventArgs : EventArgs {
		internal string Charset = null;
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } }
		internal string _ErrorCode = null;
		public string ErrorCode { get { return _ErrorCode; } }
		internal string _ErrorMessage = null;
		public string ErrorMessage { get { return _ErrorMessage; } }
		internal string _CompanyFile = null;
		public string CompanyFile { get { return _CompanyFile; } set { _CompanyFile = value; } }
	}
	/// <summary>
	/// This component's Error event reuses the shared error data, while its other events below
	/// derive directly from EventArgs.
	/// </summary>
	public class QbwcserverErrorEventArgs : ComponentErrorEventArgs { }
	public class QbwcserverGetInteractiveURLEventArgs : EventArgs {
		internal string Charset = null;
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } }
		internal string _URL = null;
		public string URL { get { return _URL; } set { _URL = value; } }
	}
	/// <summary>
	/// Pause and InteractiveMode both start false, and ErrorMessage starts null, until a handler
	/// writes them.
	/// </summary>
	public class QbwcserverGetLastErrorEventArgs : EventArgs {
		internal string Charset = null;
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } }
		internal bool _Pause = false;
		public bool Pause { get { return _Pause; } set { _Pause = value; } }
		internal bool _InteractiveMode = false;
		public bool InteractiveMode { get { return _InteractiveMode; } set { _InteractiveMode = value; } }
		internal string _ErrorMessage = null;
		public string ErrorMessage { get { return _ErrorMessage; } set { _ErrorMessage = value; } }
	}
	public class QbwcserverInteractiveDoneEventArgs : EventArgs {
		internal string Charset = null;
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } }
		internal string _Response = null;
		public string Response { get { return _Response; } set { _Response = value; } }
	}
	public class QbwcserverInteractiveRejectedEventArgs : EventArgs {
		internal string Charset = null;
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } }
		internal string _ReasonMessage = null;
		public string ReasonMessage { get { return _ReasonMessage; } }
		internal string _ResponseMessage = null;
		public string ResponseMessage { get { return _ResponseMessage; } set { _ResponseMessage = value; } }
	}
	/// <summary>
	/// The response, its error values and Success are read-only. PercentDone is the one value a
	/// handler writes; it starts at 0 and is not clamped to any range.
	/// </summary>
	public class QbwcserverReceiveResponseEventArgs : EventArgs {
		internal string Charset = null;
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } }
		internal string _Response = null;
		public string Response { get { return _Response; } }
		internal string _ErrorCode = null;
		public string ErrorCode { get { return _ErrorCode; } }
		internal string _ErrorMessage = null;
		public string ErrorMessage { get { return _ErrorMessage; } }
		internal bool _Success = false;
		public bool Success { get { return _Success; } }
		internal int _PercentDone = 0;
		public int PercentDone { get { return _PercentDone; } set { _PercentDone = value; } }
	}
	/// <summary>
	/// Eight values are read-only inputs describing the session, the company and the qbXML country
	/// and version. Request is the only writable one, and it stays null unless a handler sets it.
	/// </summary>
	public class QbwcserverSendRequestEventArgs : EventArgs {
		internal string Charset = null;
		internal string _SessionTicket = null;
		public string SessionTicket { get { return _SessionTicket; } }
		internal string _CompanyResponse = null;
		public string CompanyResponse { get { return _CompanyResponse; } }
		internal string _HostResponse = null;
		public string HostResponse { get { return _HostResponse; } }
		internal string _PrefsResponse = null;
		public string PrefsResponse { get { return _PrefsResponse; } }
		internal string _CompanyFile = null;
		public string CompanyFile { get { return _CompanyFile; } }
		internal string _QBXMLCountry = null;
		public string QBXMLCountry { get { return _QBXMLCountry; } }
		/// <summary>
		/// The qbXML version arrives as separate major and minor ints. Both are 0 if they are never
		/// set.
		/// </summary>
		internal int _QBXMLMajorVersion = 0;
		public int QBXMLMajorVersion { get { return _QBXMLMajorVersion; } }
		internal int _QBXMLMinorVersion = 0;
		public int QBXMLMinorVersion { get { return _QBXMLMinorVersion; } }
		internal string _Request = null;
		public string Request { get { return _Request; } set { _Request = value; } }
	}
	/// <summary>
	/// Version is writable and starts null.
	/// </summary>
	public class QbwcserverServerVersionEventArgs : EventArgs {
		internal string Charset = null;
		internal string _Version = null;
		public string Version { get { return _Version; } set { _Version = value; } }
	}
}
