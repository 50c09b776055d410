/*
 * Defines a component license provider and the event-argument types for a deposit component's
 * error, warning, status and SSL events. CustomerExtraValues hands out licenses at runtime from a
 * key saved in the license context, or otherwise computes a key, saves it and returns an empty
 * license. Each event-argument class exposes read-only public properties over internal fields that
 * code in the same assembly fills before raising the event. Only the SSL server authentication
 * arguments let a handler write back a value.
 */
using System;
using System.Net.Sockets;
using System.Runtime;
using System.Security;
using System.Text;
using System.Timers;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Security.Cryptography.X509Certificates;
using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
	#region CustomerExtraValues Class
	sealed class CustomerExtraValues : LicenseProvider
	{
		/// <summary>
		/// Returns null when there is no context; at runtime a saved key short-circuits everything
		/// else, and every other path ends with a license built from null.
		/// </summary>
		public override System.ComponentModel.License GetLicense(LicenseContext context, Type type, 
		    object instance, bool allowExceptions)
		{
			EmbeddedLicense licFileLicense = null; 
			if (context == null) return null;
			
			if (context.UsageMode == LicenseUsageMode.Runtime)
			{
				String savedKey = null;
				// A SecurityException leaves savedKey null, so the call falls through to the
				// key-computing branch instead of failing.
				try
				{
					savedKey = context.GetSavedLicenseKey(type, null);
				}
				catch (SecurityException)
				{
				}

				if (savedKey != null)
				{
					licFileLicense = new EmbeddedLicense(Encoding.Default.GetBytes(savedKey + "\u0000"));
					// The instance must be a Customer here, or the cast throws
					// InvalidCastException; the raw key string is stored on it.
					Customer c = (Customer)instance;
					c.RuntimeLicense = savedKey;
				}

				if (licFileLicense != null) return licFileLicense;
			}

			// Reached at design time, or at runtime when no key could be read.
			if (licFileLicense == null)
			{
				String str = null;
				int i = 0;
				// Any exception from D is swallowed, leaving str null so nothing is written to the
				// context.
				try
				{
					str = LicenseHelper.D(36, type, ref i);
				}
				catch(Exception) {}
				if (str != null) context.SetSavedLicenseKey(type, str);
			}

			// Returned whether or not a key was just saved.
			return new EmbeddedLicense(null); 
		}
	}
    #endregion

    #region DepositErrorEventArgs Class
    
    public class DepositErrorEventArgs : EventArgs
    {

        internal String Charset = null;

        internal int _ErrorCode = 0;

        public int ErrorCode
        {
            get {
                return _ErrorCode;
            }
        }

        internal String _Description = null;

        public String Description
        {
            get {
                return _Description;
            }
        }
    }

    #endregion

    #region DepositSSLServerAuthenticationEventArgs Class
    
    public class DepositSSLServerAuthenticationEventArgs : EventArgs
    {

        internal String Charset = null;

        internal byte[] _CertEncodedB = null;

        public byte[] CertEncodedB
        {
            get {
                return _CertEncodedB;
            }
        }

        /// <summary>
        /// Not cached: each read passes the raw CertEncodedB bytes and Charset to
        /// CertificateTextDecoder.C.
        /// </summary>
        public String CertEncoded
        {
            get {
                 return CertificateTextDecoder.C(CertEncodedB, Charset);
            }
        }

        internal String _CertSubject = null;

        public String CertSubject
        {
            get {
                return _CertSubject;
            }
        }

        internal String _CertIssuer = null;

        public String CertIssuer
        {
            get {
                return _CertIssuer;
            }
        }

        internal String _Status = null;

        public String Status
        {
            get {
                return _Status;
            }
        }

        /// <summary>
        /// Starts false; Accept is the only property in these classes with a public setter, so
        /// handlers can report a decision back to the raiser.
        /// </summary>
        internal bool _Accept = false;

        public bool Accept
        {
            get {
                return _Accept;
            }
            set {
                _Accept = value;
            }
        }
    }

    #endregion

    #region DepositSSLStatusEventArgs Class
    
    public class DepositSSLStatusEventArgs : EventArgs
    {

        internal String Charset = null;

        internal String _Message = null;

        public String Message
        {
            get {
                return _Message;
            }
        }
    }

    #endregion

    #region DepositStatusEventArgs Class
    
    public class DepositStatusEventArgs : EventArgs
    {

        internal String Charset = null;

        internal String _Message = null;

        public String Message
        {
            get {
                return _Message;
            }
        }
    }

    #endregion

    #region DepositWarningEventArgs Class
    
    public class DepositWarningEventArgs : EventArgs
    {

        internal String Charset = null;

        /// <summary>
        /// Internal backing fields like this one are set only inside the assembly, so handlers see
        /// the values read-only.
        /// </summary>
        internal int _Code = 0;

        public int Code
        {
            get {
                return _Code;
            }
        }

        internal String _Description = null;

        public String Description
        {
            get {
                return _Description;
            }
        }
    }

    #endregion
}
