/*
 * Event-argument classes for error, SSL server authentication, SSL status, status and warning
 * notifications. Each one exposes read-only properties backed by internal fields, so only code
 * inside the assembly can fill them. Each also has an internal Charset field, which only
 * CertEncoded reads. Accept is the one value a handler can write back.
 */
using System;

namespace IxraRa.ZenviRio
{
    using QuickBooksInterop;
    #region StatementchargeErrorEventArgs
    public class StatementchargeErrorEventArgs : EventArgs
    {
        /// <summary>
        /// Charset stays null unless assembly code sets it, and none of this class's properties
        /// read it.
        /// </summary>
        internal string Charset = null;

        // The error code of the error which occurred.
        internal int _ErrorCode = 0;
        public int ErrorCode
        {
            get { return _ErrorCode; }
        }

        // The description of the error which occurred.
        internal string _Description = null;
        public string Description
        {
            get { return _Description; }
        }

        public StatementchargeErrorEventArgs() {}
    }
    #endregion

    #region StatementchargeSSLServerAuthenticationEventArgs
    public class StatementchargeSSLServerAuthenticationEventArgs : EventArgs
    {
        internal string Charset = null;

        // DER encoding of the certificate.
        internal byte[] _CertEncodedB = null;
        public byte[] CertEncodedB
        {
            get { return _CertEncodedB; }
        }
        /// <summary>
        /// Turns the raw DER bytes into text through CertificateTextDecoder using Charset, while
        /// CertEncodedB returns the bytes unconverted.
        /// </summary>
        public string CertEncoded
        {
            get { return QuickBooksInterop.CertificateTextDecoder.BytesToString(CertEncodedB, Charset); }
        }

        // Certificate's subject.
        internal string _CertSubject = null;
        public string CertSubject
        {
            get { return _CertSubject; }
        }

        // Certificate's issuer.
        internal string _CertIssuer = null;
        public string CertIssuer
        {
            get { return _CertIssuer; }
        }

        // Status of the certificate.
        internal string _Status = null;
        public string Status
        {
            get { return _Status; }
        }

        // Whether the certificate is accepted.
        internal bool _Accept = false;
        /// <summary>
        /// Defaults to false, so a handler that never sets Accept leaves the certificate
        /// unaccepted.
        /// </summary>
        public bool Accept
        {
            get { return _Accept; }
            // This is the only setter among these classes, and it is how a handler answers the
            // authentication request.
            set { _Accept = value; }
        }

        public StatementchargeSSLServerAuthenticationEventArgs() {}
    }
    #endregion

    #region StatementchargeSSLStatusEventArgs
    /// <summary>
    /// Carries messages from the secure server, separate from StatementchargeStatusEventArgs, which
    /// carries general status messages.
    /// </summary>
    public class StatementchargeSSLStatusEventArgs : EventArgs
    {
        internal string Charset = null;

        // Current message from the secure server.
        internal string _Message = null;
        public string Message
        {
            get { return _Message; }
        }

        public StatementchargeSSLStatusEventArgs() {}
    }
    #endregion

    #region StatementchargeStatusEventArgs
    public class StatementchargeStatusEventArgs : EventArgs
    {
        internal string Charset = null;

        // Status message.
        internal string _Message = null;
        public string Message
        {
            get { return _Message; }
        }

        public StatementchargeStatusEventArgs() {}
    }
    #endregion

    #region StatementchargeWarningEventArgs
    public class StatementchargeWarningEventArgs : EventArgs
    {
        internal string Charset = null;

        // The code of the warning which occurred.
        internal int _Code = 0;
        /// <summary>
        /// The error arguments call this value ErrorCode, but here it is Code; both default to 0,
        /// and both descriptions default to null.
        /// </summary>
        public int Code
        {
            get { return _Code; }
        }

        // The description of the warning which occurred.
        internal string _Description = null;
        public string Description
        {
            get { return _Description; }
        }

        public StatementchargeWarningEventArgs() {}
    }
    #endregion

}
