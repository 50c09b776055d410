using System;
using System.ComponentModel;
using System.Text;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
/// <summary>Provide a <b>RuntimeLicense</b> string for the component at runtime.</summary>
internal sealed class QbconnectorExtraValues : LicenseProvider {
	/// <summary>Override method for LicenseProvider.</summary>
	public override License GetLicense (LicenseContext context, Type type, Object instance, bool allowExceptions) {
		EmbeddedLicense l = null;

		// A null context yields no licence rather than an exception.
		if (context == null) return null;

		if (context.UsageMode == LicenseUsageMode.Runtime) {
			String s = null;
			// A SecurityException from partial-trust callers is swallowed and treated as no saved
			// key, so the design-time branch below runs instead of failing.
			try {s = context.GetSavedLicenseKey(type, null);} catch (System.Security.SecurityException) {}

			if (((Object) (s)) != null) {
				// Appending a NUL byte makes the licence bytes zero-terminated; Encoding.Default
				// is the system ANSI code page, so the bytes depend on the machine's locale.
				l = new EmbeddedLicense(Encoding.Default.GetBytes(s + "\0"));
				// A saved key is only found for a Qbconnector, so instance is cast without a check
				// and an instance of another type throws InvalidCastException here.
				Qbconnector ctl = (Qbconnector) instance;
				ctl.RuntimeLicense = s;
			}

			if (l != null) return l;
		}
		if (l == null) {
			String s = null;
			int state = 0;
			try {
				// Any failure while producing the key is swallowed; s then stays null and nothing
				// is saved.
				s = LicenseHelper.D(14, type, ref state);
			} catch (Exception) {}

			// Saving the key in the context is what lets the runtime branch above find it through
			// GetSavedLicenseKey later.
			if (((Object) (s)) != null) context.SetSavedLicenseKey(type, s);
		}
		// When no saved key exists, or at design time, the result is always a licence with no
		// bytes, never null, so no LicenseException is raised even when allowExceptions is true.
		return new EmbeddedLicense(null);
	}
}
/// <summary>The arguments passed to an Error event.</summary>
public class QblistsErrorEventArgs : EventArgs {
	/// <summary>The Charset.</summary>
	internal String Charset = null;
	/// <summary>ErrorCode.</summary>
	internal int _ErrorCode = 0;
	/// <summary>Description.</summary>
	internal String _Description = null;

	/// <summary>The code associated with the error.</summary>
	public int ErrorCode {
		get {return _ErrorCode;}
	}
	/// <summary>A description of the event, error, or status.</summary>
	public String Description {
		get {return _Description;}
	}
}

/// <summary>The arguments passed to a SSLServerAuthentication event.</summary>
public class QblistsSSLServerAuthenticationEventArgs : EventArgs {
	/// <summary>The Charset.</summary>
	internal String Charset = null;
	/// <summary>The DER encoding of the certificate presented by the server.</summary>
	internal byte[] _CertEncodedB = null;
	/// <summary>The subject of the certificate presented by the server in RFC2253 format.</summary>
	internal String _CertSubject = null;
	/// <summary>The issuer of the certificate presented by the server in RFC2253 format.</summary>
	internal String _CertIssuer = null;
	/// <summary>The status of the certificate presented by the server in text format.</summary>
	internal String _Status = null;
	/// <summary>Set this parameter to indicate whether or not to trust the certificate presented by the server.</summary>
	internal bool _Accept = false;

	/// <summary>The byte value of the DER encoding of the certificate presented by the server.</summary>
	public byte[] CertEncodedB {
		get {return _CertEncodedB;}
	}
	/// <summary>The DER encoding of the certificate presented by the server.</summary>
	public String CertEncoded {
		// Built on each read from the raw bytes and Charset; it follows CertEncodedB, and a null
		// byte array is passed straight through.
		get {return CertificateTextDecoder.C(CertEncodedB, Charset);}
	}
	/// <summary>The subject of the certificate presented by the server in RFC2253 format.</summary>
	public String CertSubject {
		get {return _CertSubject;}
	}
	/// <summary>The issuer of the certificate presented by the server in RFC2253 format.</summary>
	public String CertIssuer {
		get {return _CertIssuer;}
	}
	/// <summary>The status of the certificate presented by the server in text format.</summary>
	public String Status {
		get {return _Status;}
	}
	/// <summary>Set this parameter to indicate whether or not to trust the certificate presented by the server.</summary>
	public bool Accept {
		get {return _Accept;}
	// Accept starts false, so the certificate is rejected unless a handler sets it to true.
	set {_Accept = value;}
	}
}

/// <summary>The arguments passed to an SSLStatus event.</summary>
public class QblistsSSLStatusEventArgs : EventArgs {
	/// <summary>The Charset.</summary>
	internal String Charset = null;
	/// <summary>Contains the status message.</summary>
	internal String _Message = null;

	/// <summary>Contains the status message.</summary>
	public String Message {
		get {return _Message;}
	}
}

/// <summary>The arguments passed to a Status event.</summary>
public class QblistsStatusEventArgs : EventArgs {
	/// <summary>The Charset.</summary>
	internal String Charset = null;
	/// <summary>The status message.</summary>
	internal String _Message = null;

	/// <summary>The status message.</summary>
	public String Message {
		get {return _Message;}
	}
}

/// <summary>The arguments passed to a Warning event.</summary>
public class QblistsWarningEventArgs : EventArgs {
	/// <summary>The Charset.</summary>
	internal String Charset = null;
	/// <summary>The code associated with the warning.</summary>
	internal int _Code = 0;
	/// <summary>A description of the warning.</summary>
	internal String _Description = null;

	/// <summary>The code associated with the warning.</summary>
	public int Code {
		get {return _Code;}
	}
	/// <summary>A description of the warning.</summary>
	public String Description {
		get {return _Description;}
	}
}
}
