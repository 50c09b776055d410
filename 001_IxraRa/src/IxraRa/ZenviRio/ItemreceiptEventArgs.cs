/*
 * Supplies a license provider for Item and the event argument classes used around item receipt
 * work. At runtime the provider looks for a key saved in the license context. When it finds one,
 * it wraps the key in an embedded license and passes it to the Item instance. Otherwise it asks a
 * helper for a key, saves any result into the context, and returns an embedded license built from
 * null. Each event argument class exposes read-only properties over internal fields that other
 * code fills in, plus a Charset field.
 */
using System;
using System.ComponentModel;
using System.Text;

namespace IxraRa.ZenviRio
{
    internal sealed class ItemExtraValues : LicenseProvider {
        /// <summary>
        /// A null context returns null straight away. A SecurityException while reading the saved
        /// key is swallowed, which leaves the key null so control falls through to the helper path.
        /// </summary>
        public override global::System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, Type type, object instance, bool allowExceptions) {
            QuickBooksInterop.EmbeddedLicense license = default(QuickBooksInterop.EmbeddedLicense);
            if (context == null) return null;
            if (context.UsageMode == LicenseUsageMode.Runtime) {
                string key = null;
                try {
                    key = context.GetSavedLicenseKey(type, null);
                }
                catch (global::System.Security.SecurityException) {
                }

                if (key != null) {
                    // The key is encoded with the system default encoding, with a trailing NUL
                    // character appended before wrapping.
                    license = new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(key + '\0'));                 
                    // The cast requires instance to be an Item; any other type throws
                    // InvalidCastException.
                    Item obj = (Item)instance;
                    obj.RuntimeLicense = key;
                }

                if (license != null)
                    return license;
            }

            // Reached in design-time mode, or at runtime when no saved key was found; an exception
            // from the helper is swallowed and simply leaves nothing saved.
            if (license == null) {
                string key = null;
                int ret = 0;
                
                try {
                    key = QuickBooksInterop.LicenseHelper.D(65, type, ref ret);
                }
                catch (Exception) {
                }
                if (key != null)
                    context.SetSavedLicenseKey(type, key);
            }

            // Whatever key the helper produced, the caller receives an embedded license built from
            // null rather than from that key.
            return new QuickBooksInterop.EmbeddedLicense(null);
        }

        public ItemExtraValues() {
        }
    }
}

namespace IxraRa.ZenviRio {
    public class ItemreceiptErrorEventArgs : System.EventArgs { // Represents Error class.
        /// <summary>
        /// Returns integer (Int32) type error code and its description.
        /// </summary>
        public int ErrorCode { get { return _ErrorCode; } }

        /// <summary>
        /// Returns the description.
        /// </summary>
        public string Description { get { return _Description; } }


        internal string Charset = null;
        /// <summary>
        /// Stays 0 until the internal field is assigned.
        /// </summary>
        internal int _ErrorCode = 0;
        internal string _Description = null;

        public ItemreceiptErrorEventArgs() {
        }
    }

    public class ItemreceiptSSLServerAuthenticationEventArgs : System.EventArgs {
        public byte[] CertEncodedB { get { return _CertEncodedB; } }

        /// <summary>
        /// Recomputed on every read from the raw bytes using this instance's Charset, so it follows
        /// the current contents of _CertEncodedB.
        /// </summary>
        public string CertEncoded { get { return QuickBooksInterop.CertificateTextDecoder.C(CertEncodedB, Charset); } }

        public string CertSubject { get { return _CertSubject; } }

        public string CertIssuer { get { return _CertIssuer; } }

        public string Status { get { return _Status; } }

        /// <summary>
        /// The only public setter among these classes; it starts false and stays false unless a
        /// handler assigns it.
        /// </summary>
        public bool Accept { get { return _Accept; } set { _Accept = value; } }


        internal string Charset = null;
        internal byte[] _CertEncodedB = null;
        internal string _CertSubject = null;
        internal string _CertIssuer = null;
        internal string _Status = null;
        internal bool _Accept = false;

        public ItemreceiptSSLServerAuthenticationEventArgs() {
        }
    }

    public class ItemreceiptSSLStatusEventArgs : System.EventArgs {
        public string Message { get { return _Message; } }


        internal string Charset = null;
        internal string _Message = null;

        public ItemreceiptSSLStatusEventArgs() {
        }
    }

    public class ItemreceiptStatusEventArgs : System.EventArgs { // Represents Status report class.
        /// <summary>
        /// Holds progress information.
        /// </summary>
        public string Message { get { return _Message; } }


        internal string Charset = null;
        internal string _Message = null;

        public ItemreceiptStatusEventArgs() {
        }
    }

    public class ItemreceiptWarningEventArgs : System.EventArgs { // Represents Warning class.
        /// <summary>
        /// Returns integer (Int32) warning code and its description.
        /// </summary>
        public int Code { get { return _Code; } }

        /// <summary>
        /// Returns the description.
        /// </summary>
        public string Description { get { return _Description; } }


        internal string Charset = null;
        /// <summary>
        /// Stays 0 until the internal field is assigned.
        /// </summary>
        internal int _Code = 0;
        internal string _Description = null;

        public ItemreceiptWarningEventArgs() {
        }
    }
}
