/*
 * Provides a license provider and the event-argument classes used to report errors, warnings,
 * status and SSL details. At runtime the provider first reads a key saved in the license context
 * and wraps it as the license. Otherwise it asks a helper to resolve a key, saves any result to
 * the context, and returns a license with no key bytes. Each event-argument class exposes
 * read-only properties backed by internal fields, plus a Charset field.
 */
using System;

namespace IxraRa.ZenviRio {
	internal sealed class QblistsExtraValues : System.ComponentModel.LicenseProvider {
		public override System.ComponentModel.License GetLicense (System.ComponentModel.LicenseContext context, Type type, object instance, bool allowExceptions) {
			QuickBooksInterop.EmbeddedLicense license	= null;

			// Without a context there is nowhere to read or save a key, so no license is returned.
			if (context == null)
				return null;

			// A saved key is looked up only at runtime; other usage modes go straight to resolving
			// a key.
			if (context.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime) {
				string licenseKey	= null;

				// A SecurityException while reading the saved key is swallowed, which leaves the
				// key null so the fallback path runs.
				try {
					licenseKey	= context.GetSavedLicenseKey(type, null);
				}
				catch (System.Security.SecurityException) {
				}

				if (licenseKey != null) {
					// The key gets a NUL terminator appended before it is encoded with the default
					// encoding.
					license	= new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(licenseKey + "\0"));

					// The instance is cast to Qblists, so it must be of that type, and the key is
					// copied onto it.
					Qblists t	= (Qblists)instance;
					t.RuntimeLicense	= licenseKey;
				}

				if (license != null)
					return license;
			}

			// Every path that reaches this line has a null license, because a non-null one was
			// returned above.
			if (license == null) {
				string licenseKey	= null;

				int clientPlatformId	= 0;
				try {
					// Resolution errors are ignored, and a resolved key is saved to the context
					// for later runtime lookups.
					licenseKey	= QuickBooksInterop.LicenseHelper.ResolveLicenseKey(93, type, ref clientPlatformId);
				}
				catch (Exception) {
				}

				if (licenseKey != null)
					context.SetSavedLicenseKey(type, licenseKey);
			}

			// The returned license carries no key bytes, whether or not a key was resolved.
			return new QuickBooksInterop.EmbeddedLicense(null);
		}
	}
}
namespace IxraRa.ZenviRio {
	using System;

	///<summary>
	///  Details about a QuickBooks Error Event.
	///</summary>
	public class QbobjectErrorEventArgs : EventArgs {
		internal string Charset	= null;
		public int ErrorCode	{ get {return _ErrorCode;} }
		internal int _ErrorCode	= 0;

		public string Description	{ get {return _Description;} }
		internal string _Description	= null;
	}

	///<summary>
	///  Details about an SSL server authentication Event.
	///</summary>
	public class QbobjectSSLServerAuthenticationEventArgs : EventArgs {
		internal string Charset	= null;
		public byte[] CertEncodedB	{ get {return _CertEncodedB;} }
		internal byte[] _CertEncodedB	= null;

		/// <summary>
		/// CertEncoded decodes the raw certificate bytes using Charset each time it is read.
		/// </summary>
		public string CertEncoded	{ get {return QuickBooksInterop.CertificateTextDecoder.Decode(CertEncodedB, Charset);} }

		public string CertSubject	{ get {return _CertSubject;} }
		internal string _CertSubject	= null;

		public string CertIssuer	{ get {return _CertIssuer;} }
		internal string _CertIssuer	= null;

		public string Status	{ get {return _Status;} }
		internal string _Status	= null;

		/// <summary>
		/// Accept is the only writable property in these classes, so a handler can set it; it
		/// starts as false.
		/// </summary>
		public bool Accept	{ get {return _Accept;} set {_Accept = value;} }
		internal bool _Accept	= false;
	}

	///<summary>
	///  Details about an SSL status Event.
	///</summary>
	public class QbobjectSSLStatusEventArgs : EventArgs {
		internal string Charset	= null;
		public string Message	{ get {return _Message;} }
		internal string _Message	= null;
	}

	///<summary>
	///  Details about a QuickBooks Status Event.
	///</summary>
	public class QbobjectStatusEventArgs : EventArgs {
		internal string Charset	= null;
		public string Message	{ get {return _Message;} }
		internal string _Message	= null;
	}

	///<summary>
	///  Details about a QuickBooks Warning Event.
	///</summary>
	public class QbobjectWarningEventArgs : EventArgs {
		internal string Charset	= null;
		public int Code	{ get {return _Code;} }
		internal int _Code	= 0;

		public string Description	{ get {return _Description;} }
		internal string _Description	= null;
	}
}
