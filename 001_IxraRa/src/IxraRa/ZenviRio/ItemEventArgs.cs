namespace IxraRa.ZenviRio {
    using System;
    using System.ComponentModel;
    using System.Text;
    using QuickBooksInterop;
    
    /// <summary>
    /// License provider that records the key in the license context while designing and reads it
    /// back at run time.
    /// </summary>
    internal sealed class InvoiceExtraValues : LicenseProvider {
        
        public override System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, Type type, object instance, bool allowExceptions) {
            QuickBooksInterop.EmbeddedLicense license = null;
            
            // If the context is null, we can't return a proper license for the instance.
            if (context == null) {
                return null;
            }
            
            // Are we running at run time?
            if (context.UsageMode == LicenseUsageMode.Runtime) {
                string key = null;
                
                // Try to get the runtime key, but trap security exceptions so that the
                // caller is not disturbed by them.
                try {
                    // A SecurityException is swallowed and leaves key null, so execution falls
                    // through to the design-time path instead of failing.
                    key = context.GetSavedLicenseKey(type, null);
                }
                catch (System.Security.SecurityException) {
                }
                
                // Did we successfully retrieve the key from the context?
                if (key != null) {
                    // If so, then we can create a real license instead of the runtime license
                    license = new QuickBooksInterop.EmbeddedLicense(Encoding.Default.GetBytes(key + "\0"));
                    // The cast throws InvalidCastException when instance is not an Invoice, so
                    // this provider should only be attached to Invoice; a null instance makes the
                    // next line throw NullReferenceException.
                    Invoice x = (Invoice)instance;
                    x.RuntimeLicense = key;
                }
                
                // If a license was created from the saved key, return it.
                if (license != null) {
                    return license;
                }
            }
            
            // Otherwise retrieve the current key and save it in the context.
            if (license == null) {
                string nret = null;
                int lret = 0;
                
                // Anything that fails here is ignored so that the component can still be designed.
                try {
                    // The returned key is the one stored below for later run-time use; a null
                    // result or any exception leaves the context unchanged.
                    nret = QuickBooksInterop.LicenseHelper.D(38, type, ref lret);
                }
                catch (Exception) {
                }
                
                // If we successfully got the key, save it in the context.
                if (nret != null) {
                    context.SetSavedLicenseKey(type, nret);
                }
            }
            
            // Design time, and run time without a saved key, both end here with a license built
            // from null, so callers never receive null once a context is present.
            return new QuickBooksInterop.EmbeddedLicense(null);
        }
    }
    
    /// <summary>
    ///  Information about an error.
    /// </summary>
    public class ItemErrorEventArgs : EventArgs {
        internal string Charset = null;
        internal int _ErrorCode = 0;
        internal string _Description = null;
        public int ErrorCode { get {
            return _ErrorCode;
        } } 
        /// <summary>
        /// Human readable message describing the error.
        /// </summary>
        public string Description { get {
            return _Description;
        } } 
    }
    
    /// <summary>
    ///  Information about the server's certificate.
    /// </summary>
    public class ItemSSLServerAuthenticationEventArgs : EventArgs {
        internal string Charset = null;
        internal byte[] _CertEncodedB = null;
        internal string _CertSubject = null;
        internal string _CertIssuer = null;
        internal string _Status = null;
        /// <summary>
        /// Defaults to false, so the certificate is rejected unless a handler sets Accept.
        /// </summary>
        internal bool _Accept = false;
        public byte[] CertEncodedB { get {
            return _CertEncodedB;
        } } 
        public string CertEncoded { get {
            // Decoded on every read from the raw bytes using Charset, so changing CertEncodedB or
            // Charset changes this text.
            return QuickBooksInterop.CertificateTextDecoder.C(CertEncodedB, Charset);
        } } 
        public string CertSubject { get {
            return _CertSubject;
        } } 
        public string CertIssuer { get {
            return _CertIssuer;
        } } 
        public string Status { get {
            return _Status;
        } } 
        /// <summary>
        /// Writable so that a handler can choose to accept the certificate; it starts false.
        /// </summary>
        public bool Accept { get {
            return _Accept;
        }
        set {
            _Accept = value;
        }
        } 
    }
    
    /// <summary>
    ///  Information about the SSL handshake process.
    /// </summary>
    public class ItemSSLStatusEventArgs : EventArgs {
        internal string Charset = null;
        internal string _Message = null;
        /// <summary>
        /// A human-readable message describing the SSL negotiation status.
        /// </summary>
        public string Message { get {
            return _Message;
        } } 
    }
    
    /// <summary>
    ///  Information contained in status messages.
    /// </summary>
    public class ItemStatusEventArgs : EventArgs {
        internal string Charset = null;
        internal string _Message = null;
        /// <summary>
        /// The contents of the status message.
        /// </summary>
        public string Message { get {
            return _Message;
        } } 
    }
    
    /// <summary>
    ///  Information about a warning.
    /// </summary>
    public class ItemWarningEventArgs : EventArgs {
        internal string Charset = null;
        internal int _Code = 0;
        internal string _Description = null;
        /// <summary>
        /// Warning Code
        /// </summary>
        public int Code { get {
            return _Code;
        } } 
        /// <summary>
        /// Warning Text
        /// </summary>
        public string Description { get {
            return _Description;
        } } 
    }
}
