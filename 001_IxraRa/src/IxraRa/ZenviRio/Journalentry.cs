using System;
using System.ComponentModel;

namespace IxraRa.ZenviRio
{
	#region RunTimeLicense

	/// <summary>
	/// ItemreceiptExtraValues Component
	/// </summary>
	internal sealed class ItemreceiptExtraValues : LicenseProvider
	{

		/// <summary>
		/// GetLicense method
		/// </summary>
		public override License GetLicense( LicenseContext context, Type type, Object instance, bool allowExceptions )
		{
			// Stays null unless a saved runtime key is found, so every other path ends in the
			// key-less license returned at the end.
			QuickBooksInterop.EmbeddedLicense license = null;
			if (context == null)
				return null;
			
			// Saved keys are read only at runtime. In design mode, control goes straight to the
			// development-key branch.
			if( context.UsageMode == LicenseUsageMode.Runtime )
			{
				string sKey = null;
				// A SecurityException from a restricted context is treated the same as having no
				// saved key.
				try
				{
					// check context for saved license key
					sKey = context.GetSavedLicenseKey( type, null );
				}
				catch ( System.Security.SecurityException ) {}
				
				if( sKey != null )
				{
					// key could be retrieved - create runtime license instance
					license = new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(sKey + (char) 0));

					// The instance being licensed must be an Itemreceipt. The saved key is copied
					// onto it, so its RuntimeLicense matches what was validated.
					Itemreceipt lic = (Itemreceipt) instance;
					lic.RuntimeLicense = sKey;
				}
				if( license != null )
					return license;
			}
			
			// retrieve a suiting development license 
			if( license == null )
			{
				// Any failure while deriving the key is swallowed and leaves sKey null, so nothing
				// is saved to the context.
				string sKey = null;
				int version = 0;
				try
				{
					sKey = QuickBooksInterop.LicenseHelper.D(53, type, ref version);
				}
				catch( System.Exception ) {}
				
				// Saving the key lets a later runtime call find it through GetSavedLicenseKey.
				if( sKey != null )
					context.SetSavedLicenseKey( type, sKey );
			}
			
			// This path hands back a license built with null data, not the keyed instance.
			return new QuickBooksInterop.EmbeddedLicense(null);
		}
		
	}

	#endregion


}
namespace IxraRa.ZenviRio
{
	#region Event Argument Classes
	/// <summary>
	/// The set of arguments passed to the OnError event.
	/// </summary>
	public class JournalentryErrorEventArgs : EventArgs
	{

	/// <summary>
	/// Determines the charset for the returned text fields.
	/// </summary>
		internal string Charset = null;


		internal int _ErrorCode = 0;


		internal string _Description = null;



		/// <summary>
	/// Returns the error code.
	/// </summary>
		public int ErrorCode
		{
			get {return _ErrorCode;}
		}


		/// <summary>
	/// Returns the error message.
	/// </summary>
		public string Description
		{
			get {return _Description;}
		}


		/// <summary>
		/// Creates a new JournalentryErrorEventArgs object.
		/// </summary>
		public JournalentryErrorEventArgs()
		{
		}
	}


	/// <summary>
	/// The set of arguments passed to the OnSSLServerAuthentication event.
	/// </summary>
	public class JournalentrySSLServerAuthenticationEventArgs : EventArgs
	{

		/// <summary>
	/// Determines the charset for the returned text fields.
	/// </summary>
		internal string Charset = null;


		internal byte[] _CertEncodedB = null;


		internal string _CertSubject = null;


		internal string _CertIssuer = null;


		internal string _Status = null;


		internal bool _Accept = false;



		/// <summary>
	/// Returns the raw certificate data.
	/// </summary>
		public byte[] CertEncodedB
		{
			get {return _CertEncodedB;}
		}


		/// <summary>
	/// Returns the raw certificate data.
	/// </summary>
		public string CertEncoded
		{
			get {return QuickBooksInterop.CertificateTextDecoder.C(CertEncodedB, Charset);}
		}


		/// <summary>
	/// The certificate subject.
	/// </summary>
		public string CertSubject
		{
			get {return _CertSubject;}
		}


		/// <summary>
	/// The certificate issuer.
	/// </summary>
		public string CertIssuer
		{
			get {return _CertIssuer;}
		}


		/// <summary>
	/// A short status message.
	/// </summary>
		public string Status
		{
			get {return _Status;}
		}


		/// <summary>
	/// Should be set to False by the user to reject the certificate and terminate the connection.
	/// </summary>
		public bool Accept
		{
			get {return _Accept;}
			set {_Accept = value;}
		}


		/// <summary>
		/// Creates a new JournalentrySSLServerAuthenticationEventArgs object.
		/// </summary>
		public JournalentrySSLServerAuthenticationEventArgs()
		{
		}
	}


	/// <summary>
	/// The set of arguments passed to the OnSSLStatus event.
	/// </summary>
	public class JournalentrySSLStatusEventArgs : EventArgs
	{

		/// <summary>
	/// Determines the charset for the returned text fields.
	/// </summary>
		internal string Charset = null;


		internal string _Message = null;



		/// <summary>
	/// The status message from the secure provider.
	/// </summary>
		public string Message
		{
			get {return _Message;}
		}


		/// <summary>
		/// Creates a new JournalentrySSLStatusEventArgs object.
		/// </summary>
		public JournalentrySSLStatusEventArgs()
		{
		}
	}


	/// <summary>
	/// The set of arguments passed to the OnStatus event.
	/// </summary>
	public class JournalentryStatusEventArgs : EventArgs
	{

		/// <summary>
	/// Determines the charset for the returned text fields.
	/// </summary>
		internal string Charset = null;


		internal string _Message = null;



		/// <summary>
	/// Status message
	/// </summary>
		public string Message
		{
			get {return _Message;}
		}


		/// <summary>
		/// Creates a new JournalentryStatusEventArgs object.
		/// </summary>
		public JournalentryStatusEventArgs()
		{
		}
	}


	/// <summary>
	/// The set of arguments passed to the OnWarning event.
	/// </summary>
	public class JournalentryWarningEventArgs : EventArgs
	{

		/// <summary>
	/// Determines the charset for the returned text fields.
	/// </summary>
		internal string Charset = null;


		internal int _Code = 0;


		internal string _Description = null;



		/// <summary>
	/// A numeric code that identifies the warning.
	/// </summary>
		public int Code
		{
			get {return _Code;}
		}


		/// <summary>
	/// A textual description of the warning.
	/// </summary>
		public string Description
		{
			get {return _Description;}
		}


		/// <summary>
		/// Creates a new JournalentryWarningEventArgs object.
		/// </summary>
		public JournalentryWarningEventArgs()
		{
		}
	}


	#endregion

	/// <summary>
	/// Journalentry Component
	/// </summary>
	[LicenseProvider( typeof( JournalentryExtraValues ) )]
	[DefaultEvent("OnWarning")]
	public class Journalentry : System.ComponentModel.Component , QuickBooksInterop.IJournalHost , QuickBooksInterop.IConfigurable , QuickBooksInterop.ConnectionBase
	{
		#region Compliance external hooks 

	    /// <summary>
	    /// Any exception while looking up the context is reported as null, which sends the
	    /// constructor down its plain Validate branch.
	    /// </summary>
	    private static object GetHttpContext()
        {
            try
            {
                return httpCtx ?? GetHttpContextBase();
            }
            catch
            {
                return null;
            }
        }

	    private static object  GetHttpContextBase()
	    {
	        return null;
	    }

	    #endregion

		private QuickBooksInterop.JournalEntry obj;
		private object syncObj;
		private static readonly object licenseManagerLock = new object();
		private string rtk;
		private static object httpCtx = null;
		private System.ComponentModel.License lob;

		#region Constructors and Destructors
		/// <summary>
		/// Creates a new Journalentry object.
		/// </summary>
		public Journalentry() : this( null  , null )
		{
		}


		/// <summary>
		/// Creates a new Journalentry object.
		/// </summary>
		/// <param name="rtk">Runtime license</param>
		public Journalentry( string rtk ) :  this( null  , rtk )
		{
		}


		/// <summary>
		/// Creates a new Journalentry object.
		/// </summary>
		/// <param name="container">IContainer object</param>
		public Journalentry( System.ComponentModel.IContainer container ) :  this( container  , null )
		{
		}

		private bool rtk_pass = false;
		/// <summary>
		/// Creates a new Journalentry object.
		/// </summary>
		/// <param name="container">IContainer object</param>
		/// <param name="rtk">Runtime license</param>
		public Journalentry( System.ComponentModel.IContainer container , string rtk )
		{
			// The component joins the container before engine setup, so the container can dispose
			// it even if the setup below fails.
			if( container != null )
				container.Add(this);

			// Engine defaults are applied here. An EngineException from this setup is swallowed,
			// so the constructor does not fail at this stage and license checking still runs.
			try
			{
				syncObj = new object();
				obj = new QuickBooksInterop.JournalEntry(this, syncObj);
				obj.SetProductCode("ZenviRio");
				obj.SetBuildNumber("8741");
				obj.SetAdjustment(0);
				obj.SetConnectionString("");
				obj.SetRequestMode(0);
				obj.CheckSupported("");
				obj.SetTransactionDate("");
			}
			catch (QuickBooksInterop.EngineException)
			{
			}			


			// Check the RTK
			if (rtk != null)
			{
				// An explicit key is checked at once, and RTKCheck then skips the check on later
				// method calls.
				this.rtk = rtk;
				RTKCheck();
			}
			else if (GetHttpContext() != null &&
				System.ComponentModel.LicenseManager.CurrentContext.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime)
			{
				// LicenseManager's context is process-wide. The static lock and LockContext keep
				// other threads from swapping it while the temporary runtime context is in place.
				lock (typeof (System.ComponentModel.LicenseManager))
				{
					System.ComponentModel.LicenseContext currentContext = System.ComponentModel.LicenseManager.CurrentContext;
					try
					{
						System.ComponentModel.LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
						System.ComponentModel.LicenseManager.LockContext(licenseManagerLock);

						// A validation failure here is swallowed, and the caller's context is
						// always restored in the finally block.
						System.ComponentModel.LicenseManager.Validate(typeof (Journalentry), this);
					}
					catch (Exception ) {} 
					finally
					{
						System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
						System.ComponentModel.LicenseManager.CurrentContext = currentContext;
					}
				}
			}
			else
			{
				// On this path Validate throws a LicenseException when no valid license exists, so
				// construction fails. The returned license is disposed in MyDispose.
				lob = System.ComponentModel.LicenseManager.Validate(typeof(Journalentry), this);
			}
		}
		#endregion

		#region Properties







		/// <summary>
	/// Information about the control. Click the ellipses to visit the product webpage.
	/// </summary>
		[Description("Information about the component. Click to visit the product web page.")]
		[DefaultValue("QuickBooks Integrator 2022 - www.component-vendor.example")]
		[ParenthesizePropertyName(true)]
		[Editor("IxraRa.ZenviRio.AboutJournalentryTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		public string  About
		{
		  	get { return "QuickBooks Integrator 2022 [Build 8741]"; }
	  		// The setter discards the value so designer serialization can assign the property
	  		// without error.
	  		set { }
		}
				






		/// <summary>
		/// The runtime license key.
		/// </summary>
		[Category("JournalEntry")]
		[Description("Runtime license key (derived automatically from the development license).")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[DefaultValue("")]
		public string RuntimeLicense
		{
		  get
		  {
		    // A key that is already known is returned as is. Otherwise one is derived and cached,
		    // and a failure yields "" rather than null.
		    if (rtk != null && rtk.Length > 0)
		      return rtk;
		      
		    try
		    {
		      int i = 0;
		      rtk = QuickBooksInterop.LicenseHelper.D(73, typeof(Journalentry), ref i);
		    }
		    catch (Exception ) { /* ignored */ }

		    return (rtk == null) ? "" : rtk;
		  }
		  set
		  {
		    // Null or empty values are ignored, so the current key is kept. The value "-" is the
		    // only way to clear it.
		    if (value != null && value.Length > 0)
		    {
		      rtk = value;
		    }
		    if (value == "-")
		      rtk = null;
		  }
		}

		private void RTKCheck()
		{
		  // The check runs at most once per instance. The flag is set only after q returns, so a
		  // check that throws is retried on the next call.
		  if (!rtk_pass)
		  {
		    QuickBooksInterop.LicenseHelper.q(73, typeof(Journalentry), rtk);
		    rtk_pass = true;
		  }
		}

		#endregion




		/// <summary>
		/// lob is set to null after disposal, so calling Dispose twice does not dispose it again.
		/// </summary>
		private void MyDispose()
		{
			if (lob != null)
			{
				lob.Dispose();
				lob = null;
			}

			#region Component Designer or Serialization-Created Components
			if( obj != null)
				obj.Dispose();

			#endregion
		}


		#region IDisposable
		/// <summary>
		/// Dispose of the Journalentry object.
		/// </summary>
		/// <param name="disposing">Dispose parameter</param>
		protected override void Dispose(bool disposing)
		{
			// The finally block makes base.Dispose run even if releasing the engine throws.
			try
			{
				MyDispose();
			}
			finally
			{
				 base.Dispose(disposing);
			}
		}
		#endregion





		#region Events
		/// <summary>
	/// Represents the method that will handle the Error event of the Journalentry component.
	/// </summary>
	public delegate void OnErrorHandler(object sender, JournalentryErrorEventArgs e);


	/// <summary>
	/// Represents the method that will handle the SSLServerAuthentication event of the Journalentry component.
	/// </summary>
	public delegate void OnSSLServerAuthenticationHandler(object sender, JournalentrySSLServerAuthenticationEventArgs e);


	/// <summary>
	/// Represents the method that will handle the SSLStatus event of the Journalentry component.
	/// </summary>
	public delegate void OnSSLStatusHandler(object sender, JournalentrySSLStatusEventArgs e);


	/// <summary>
	/// Represents the method that will handle the Status event of the Journalentry component.
	/// </summary>
	public delegate void OnStatusHandler(object sender, JournalentryStatusEventArgs e);


	/// <summary>
	/// Represents the method that will handle the Warning event of the Journalentry component.
	/// </summary>
	public delegate void OnWarningHandler(object sender, JournalentryWarningEventArgs e);





		/// <summary>
		/// Information about errors during data delivery.
		/// </summary>
		[Description("Information about errors during data delivery.")]
		public event OnErrorHandler OnError;



		/// <summary>
		/// EditorBrowsable(EditorBrowsableState.Never)
		/// </summary>
		/// <param name="errorCode"></param>
		/// <param name="description"></param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireError(int errorCode, string description)
		{
			// Handlers are invoked only when at least one is attached. Otherwise the arguments are
			// never built.
			if (OnError != null)
			{
				JournalentryErrorEventArgs e = new JournalentryErrorEventArgs();
				e.Charset = obj.GetCharset();
				e._ErrorCode = errorCode;
				e._Description = description;


				// When InvokeThrough is set and the caller is on another context, the handler runs
				// there and this thread waits. Otherwise it runs inline.
				try
				{
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current)
					{
						InvokeEvent(OnError, e);
					}
					else OnError(this, e);
				}
				catch (Exception ex)
				{
					// The handler's exception is wrapped with code -1 and passed to the engine. It
					// is not sent through ReportEventError, which would call the same failing
					// Error handler again.
					QuickBooksInterop.EngineException eUser = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
					obj.ReportError(eUser);
				}


			 return ;
			}
		}



		/// <summary>
		/// Fired after the server presents its certificate to the client.
		/// </summary>
		[Description("Fired after the server presents its certificate to the client.")]
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;



		/// <summary>
		/// EditorBrowsable(EditorBrowsableState.Never)
		/// </summary>
		/// <param name="certEncoded"></param>
		/// <param name="certSubject"></param>
		/// <param name="certIssuer"></param>
		/// <param name="status"></param>
		/// <param name="accept"></param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
		{
			if (OnSSLServerAuthentication != null)
			{
				JournalentrySSLServerAuthenticationEventArgs e = new JournalentrySSLServerAuthenticationEventArgs();
				e.Charset = obj.GetCharset();
				e._CertEncodedB = certEncoded;
				e._CertSubject = certSubject;
				e._CertIssuer = certIssuer;
				e._Status = status;
				// accept must have at least one element. Element 0 carries the engine's default in
				// and the handler's decision back out.
				e._Accept = accept[0];


				try
				{
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current)
					{
						InvokeEvent(OnSSLServerAuthentication, e);
					}
					else OnSSLServerAuthentication(this, e);
				}
				catch (Exception ex)
				{
					QuickBooksInterop.EngineException eUser = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
					// A failing handler is first reported to OnError, then to the engine.
					ReportEventError(eUser);
					obj.ReportError(eUser);
				}


				// This copy runs even after a handler threw, so any Accept value set before the
				// throw still takes effect.
				accept[0] = e._Accept;


			 return ;
			}
		}



		/// <summary>
		/// Shows the progress of the secure connection.
		/// </summary>
		[Description("Shows the progress of the secure connection.")]
		public event OnSSLStatusHandler OnSSLStatus;



		/// <summary>
		/// EditorBrowsable(EditorBrowsableState.Never)
		/// </summary>
		/// <param name="message"></param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLStatus(string message)
		{
			if (OnSSLStatus != null)
			{
				JournalentrySSLStatusEventArgs e = new JournalentrySSLStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message;


				try
				{
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current)
					{
						InvokeEvent(OnSSLStatus, e);
					}
					else OnSSLStatus(this, e);
				}
				catch (Exception ex)
				{
					QuickBooksInterop.EngineException eUser = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
					ReportEventError(eUser);
					obj.ReportError(eUser);
				}


			 return ;
			}
		}



		/// <summary>
		/// Shows the progress of the QuickBooks connection.
		/// </summary>
		[Description("Shows the progress of the QuickBooks connection.")]
		public event OnStatusHandler OnStatus;



		/// <summary>
		/// EditorBrowsable(EditorBrowsableState.Never)
		/// </summary>
		/// <param name="message"></param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireStatus(string message)
		{
			if (OnStatus != null)
			{
				JournalentryStatusEventArgs e = new JournalentryStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message;


				try
				{
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current)
					{
						InvokeEvent(OnStatus, e);
					}
					else OnStatus(this, e);
				}
				catch (Exception ex)
				{
					QuickBooksInterop.EngineException eUser = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
					ReportEventError(eUser);
					obj.ReportError(eUser);
				}


			 return ;
			}
		}



		/// <summary>
		/// Fired when a warning occurs.
		/// </summary>
		[Description("Fired when a warning occurs.")]
		public event OnWarningHandler OnWarning;



		/// <summary>
		/// EditorBrowsable(EditorBrowsableState.Never)
		/// </summary>
		/// <param name="code"></param>
		/// <param name="description"></param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireWarning(int code, string description)
		{
			if (OnWarning != null)
			{
				JournalentryWarningEventArgs e = new JournalentryWarningEventArgs();
				e.Charset = obj.GetCharset();
				e._Code = code;
				e._Description = description;


				try
				{
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current)
					{
						InvokeEvent(OnWarning, e);
					}
					else OnWarning(this, e);
				}
				catch (Exception ex)
				{
					QuickBooksInterop.EngineException eUser = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
					ReportEventError(eUser);
					obj.ReportError(eUser);
				}


			 return ;
			}
		}

		private void ReportEventError(QuickBooksInterop.EngineException ce)
		{
			// OnError is called directly on the current thread, not through InvokeThrough. Charset
			// is left unset on these arguments.
			if (OnError != null)
			{
				JournalentryErrorEventArgs e = new JournalentryErrorEventArgs();
				e._ErrorCode = ce.GetCode();
				e._Description = ce.GetMessage();
				OnError(this, e);
			}
		}
		#endregion






		#region Events handling synchronization control
		///<summary>
		/// If set to a valid Control, all event calls are synchronized through it.
		///</summary>
		[DefaultValue(null), Browsable(true), Description(@"If set to a valid Control, all event calls are synchronized through it.")]
		public System.Threading.SynchronizationContext InvokeThrough
		{
			get { return invoker; }
			set { invoker = value; }
		}

		private System.Threading.SynchronizationContext invoker;

		private void InvokeEvent(Delegate onEventDelegate, Object onEventArgs)
		{
			// Holding syncObj serializes marshalled events, so only one posted handler is
			// outstanding at a time.
			lock (syncObj)
			{
				bool finished = false;
				Exception handlerError = null;
				// The delegate's own parameter is unused, and the arguments are captured from the
				// enclosing scope.
				invoker.Post(delegate(Object obj)
					{
						try
						{
							onEventDelegate.DynamicInvoke(this, onEventArgs);
						}
						catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
						finally
						{
							// This is set in finally, so the waiting thread is released even when
							// the handler throws. The exception itself is rethrown to the caller
							// after the wait.
							finished = true;
						}
					}, null);

				// The caller blocks, polling every 10 ms, until the posted handler has run. The
				// invoker's thread must therefore be free to process posted work while this thread
				// waits.
				while (!finished)
					QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
				if (handlerError != null) throw handlerError;
			}
		}
		#endregion








		#region SyncRoot
		/// <summary>
		/// Gets or sets an object that can be used to synchronize access to this component.
		/// </summary>
		[Description("Gets or sets an object that can be used to synchronize access to this component."), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object SyncRoot
		{
			// The getter and setter go to the engine, so the object returned may differ from
			// syncObj, which is used for event marshalling.
			get { return obj.GetCharset(); }
			set { obj.SetSyncRoot(value); }
		}
		#endregion



		#region Journal Entry Properties

		/// <summary>
		/// Indicates whether this Journal Entry is an adjustment or not.
		/// </summary>
		[Category("JournalEntry")]
		[Description("Indicates whether this Journal Entry is an adjustment or not.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[DefaultValue(JournalentryAdjustments.jeaNotSet)]
		public JournalentryAdjustments Adjustment
		{
			get
			{
				try
				{
					return (JournalentryAdjustments)obj.ModOpen();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					// Engine errors from every property and method are rethrown as
					// ZenviRioJournalentryException, which wraps the original exception.
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.SetAdjustment((int)value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// Specifies a collection of credit or debit transactions inside a General Journal Entry.
		/// </summary>
		[Category("JournalEntry")]
		[Description("Specifies a collection of credit or debit transactions inside a General Journal Entry.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public JournalLineList JournalLines
		{
			get
			{
				try
				{
					// Each read builds a new list wrapper over the engine's lines. The false
					// argument is passed through unchanged.
					return new JournalLineList(obj.Cancel(), false);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// An aggregate consisting of various QuickBooks connection properties.
		/// </summary>
		[Category("JournalEntry")]
		[Description("An aggregate consisting of various QuickBooks connection properties.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[DefaultValue("")]
		public string QBConnectionString
		{
			get
			{
				try
				{
					return ((QuickBooksInterop.QuickBooksConnector)obj).GetConnectionString();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.SetConnectionString(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// The request aggregate.
		/// </summary>
		[Category("JournalEntry")]
		[Description("The request aggregate.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue("")]
		public string QBRequestAggregate
		{
			get
			{
				try
				{
					return obj.GetOutgoingXml();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.SetOutgoingXml(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// The Id of the next message to be sent to QuickBooks.
		/// </summary>
		[Category("JournalEntry")]
		[Description("The Id of the next message to be sent to QuickBooks.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue("")]
		public string QBRequestId
		{
			get
			{
				try
				{
					return obj.GetMessageSetId();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.SetMessageSetId(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// Defines whether the request is made online or stored offline.
		/// </summary>
		[Category("JournalEntry")]
		[Description("Defines whether the request is made online or stored offline.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[DefaultValue(JournalentryQBRequestModes.rmOnline)]
		public JournalentryQBRequestModes QBRequestMode
		{
			get
			{
				try
				{
					return (JournalentryQBRequestModes)obj.GetRequestMode();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.SetRequestMode((int)value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// The last QBXML response aggregate received from QuickBooks.
		/// </summary>
		[Category("JournalEntry")]
		[Description("The last QBXML response aggregate received from QuickBooks.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue("")]
		public string QBResponseAggregate
		{
			get
			{
				try
				{
					return obj.GetResponseXml();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.HandleResponse(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// The version of QBXML used in the outgoing message.
		/// </summary>
		[Category("JournalEntry")]
		[Description("The version of QBXML used in the outgoing message.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue("3.0")]
		public string QBXMLVersion
		{
			get
			{
				try
				{
					return obj.GetQbXmlVersion();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.SetQbXmlVersion(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// An alphanumerical identifier generated by the server.
		/// </summary>
		[Category("JournalEntry")]
		[Description("An alphanumerical identifier generated by the server.")]
		[Browsable(false)]
		[ReadOnly(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue("")]
		public string RefId
		{
			get
			{
				try
				{
					return obj.GetIncludeLinkedTxns();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// Reference number for the transaction.
		/// </summary>
		[Category("JournalEntry")]
		[Description("Reference number for the transaction.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[DefaultValue("")]
		public string RefNumber
		{
			get
			{
				try
				{
					return obj.IsExtendedRegion();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.CheckSupported(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}



		/// <summary>
		/// Date of transaction.
		/// </summary>
		[Category("JournalEntry")]
		[Description("Date of transaction.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[DefaultValue("")]
		public string TransactionDate
		{
			get
			{
				try
				{
					return obj.ModClose();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
			set
			{
				try
				{
					obj.SetTransactionDate(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioJournalentryException(e);
				}
			}
		}

		#endregion



		#region Methods


		/// <summary>
		/// Adds the Journal Entry.
		/// </summary>
		public void Add()
		{
			// Every public operation runs the once-per-instance license check before touching the
			// engine.
			RTKCheck();
			try
			{
				obj.Add();
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Cancels the update/action.
		/// </summary>
		public void Cancel()
		{
			RTKCheck();
			try
			{
				((QuickBooksInterop.TransactionRequest)obj).Cancel();
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Queries the status of a queued request.
		/// </summary>
		/// <param name="requestId">The request Id of a queued request.</param>
		/// <returns>One of Unknown, Completed, or Pending.</returns>
		public string CheckRequestStatus(string requestId)
		{
			RTKCheck();
			try
			{
				return obj.GetRequestStatus(requestId);
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}
		}



		/// <summary>
		/// Closes an open QuickBooks connection.
		/// </summary>
		public void CloseQBConnection()
		{
			RTKCheck();
			try
			{
				obj.CloseConnection();
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Sets a component configuration setting.
		/// </summary>
		/// <param name="configurationString">A string containing a configuration name and value separated by an "=" character.</param>
		///<returns>The component's configuration settings, or the value of a specific configuration setting set using the method.</returns>
		public string Config(string configurationString)
		{
			// These names are answered before RTKCheck, so they work without running the license
			// check. The match is exact and case-sensitive.
			if (configurationString == "NodeID")
				return QuickBooksInterop.NodeIdentity.y();
			if (configurationString == "BuildInfo")
				return "22.0.8741";
			if (configurationString == "MajorVersion")
				return "22";
			if (configurationString == "LicenseInfo")
				return QuickBooksInterop.LicenseHelper.Y(73, typeof(Journalentry), rtk, "");
			// Setting UseFIPSCompliantAPI (name first, '=' after at least one character) also
			// calls V with the current key, before the setting is forwarded to the engine.
			if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
			{
				QuickBooksInterop.LicenseHelper.V(rtk);
			}

			RTKCheck();
			try
			{
			  // Every other string, including null, goes to the engine. Its return value is passed
			  // back unchanged.
			  return obj.Config(configurationString);
			}
			catch (QuickBooksInterop.EngineException e)
			{
			  throw new ZenviRioJournalentryException(e);
			}
		}



		/// <summary>
		/// Deletes the Journal Entry with the Id specified in the ListId property on QuickBooks.
		/// </summary>
		public void Delete()
		{
			RTKCheck();
			try
			{
				obj.Delete();
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Gets the Journal Entry corresponding to the specified Id on QuickBooks.
		/// </summary>
		/// <param name="id">The Id of a transaction to retrieve.</param>
		public void Get(string id)
		{
			RTKCheck();
			try
			{
				obj.GetById(id);
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Gets a value of the TxnLineExtRet/DataExtRet elements.
		/// </summary>
		/// <param name="fieldName">String with the name of the field to get.</param>
		/// <returns>String containing the value of the field requested.</returns>
		public string GetCustomField(string fieldName)
		{
			RTKCheck();
			try
			{
				return obj.GetCustomField(fieldName);
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}
		}



		/// <summary>
		/// Imports a QBXML response.
		/// </summary>
		/// <param name="XMLData">The QBXML document to import.</param>
		public void ImportQBXML(string XMLData)
		{
			RTKCheck();
			try
			{
				obj.LoadResponse(XMLData);
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Opens a QuickBooks connection based on the QBConnectionString property.
		/// </summary>
		public void OpenQBConnection()
		{
			RTKCheck();
			try
			{
				obj.Connect();
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Resets the Journal Entry and sets all properties to their default values.
		/// </summary>
		public void Reset()
		{
			RTKCheck();
			try
			{
				obj.ResetRequestState();
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Sets a value for the TxnLineExtRet/DataExtRet elements.
		/// </summary>
		/// <param name="fieldName">TxnLineExtRet/DataExtRet element name.</param>
		/// <param name="fieldValue">Value of the field.</param>
		public void SetCustomField(string fieldName, string fieldValue)
		{
			RTKCheck();
			try
			{
				obj.SetCustomField(fieldName, fieldValue);
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}



		/// <summary>
		/// Updates the attributes of the Journal Entry on QuickBooks.
		/// </summary>
		public void Update()
		{
			RTKCheck();
			try
			{
				obj.Modify();
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioJournalentryException(e);
			}


			return ;
		}

		#endregion
	}
}
