/*
 * Wraps a WebConnectorServer engine in a designer-friendly Component. The constructor builds the
 * engine, sets its product code, build number and overwrite flag, and then checks the license
 * through a runtime key or the LicenseManager. Public properties and methods forward to the engine
 * and rethrow EngineException as ZenviRioQbwcserverException; each public method other than the
 * constructors first runs RTKCheck. The engine calls back into the Fire methods, since it receives
 * this instance as its IServerHost. Each Fire method copies element 0 of its array arguments into
 * an event-args object, raises the event directly or through InvokeThrough, and writes the
 * handler's changes back into the arrays as out values. syncObj is shared with the engine and
 * serializes marshalled events.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Security.Cryptography.X509Certificates;
using System.Runtime.CompilerServices;
using QuickBooksInterop;
									

namespace IxraRa.ZenviRio {
	/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer"]/*'/>
	[LicenseProvider(typeof(QbwcserverExtraValues))]
    [DefaultEvent("OnServerVersion")]
	public class Qbwcserver : System.ComponentModel.Component, IServerHost
    {		
		/// <summary>
		/// Engine that every property and method forwards to. If creating or configuring it throws
		/// EngineException, the constructor swallows the error, so this can be null or only partly
		/// set up.
		/// </summary>
		private WebConnectorServer obj;
		/// <summary>
		/// Lock object handed to the engine's constructor and also locked by InvokeEvent, so both
		/// sides use the same monitor.
		/// </summary>
		private object syncObj;
		/// <summary>
		/// Runtime key, set by the constructor or the RuntimeLicense setter, or filled lazily by
		/// the RuntimeLicense getter. It is passed to RTKCheck, to Config's license calls and to
		/// the UseFIPSCompliantAPI branch.
		/// </summary>
		private string rtk;
		/// <summary>
		/// License returned by LicenseManager.Validate on the default constructor path. It stays
		/// null on the other two paths. MyDispose releases it.
		/// </summary>
		private License lob;

		/// <summary>
		/// Returns httpCtx when it is set and otherwise GetHttpContextBase. Any exception is turned
		/// into null, so the constructor then falls through to the plain Validate path.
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

		private static object GetHttpContextBase()
		{
			return null;
		}
															
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.#ctor"]/*'/>
		public Qbwcserver() : this(null, null)
		{
		}
				
						 		
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.#ctor2"]/*'/>
		public Qbwcserver(string rtk) : this(null, rtk)
		{
		}
				
						 		
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.#ctor3"]/*'/>
		public Qbwcserver(IContainer container) : this(container, null)
		{
		}

		/// <summary>
		/// Makes RTKCheck do its check once per instance. The flag is set only after
		/// LicenseHelper.q returns, so a check that throws runs again on the next call.
		/// </summary>
		private bool rtk_pass = false;

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.#ctor4"]/*'/>
		public Qbwcserver(IContainer container, string rtk)
		{
			// Registering with a container lets that container dispose this component along with
			// its other members.
			if (container != null) container.Add(this);
			try
			{
				// syncObj must exist before the engine is created, because the engine receives it
				// in its constructor.
				syncObj = new object();
				obj = new WebConnectorServer(this, syncObj);
				obj.SetProductCode("ZenviRio");
				obj.SetBuildNumber("8741");
				// False matches the [DefaultValue(false)] on Overwrite, so the designer treats a
				// new instance's value as the default and does not serialize it.
				obj.SetOverwriteAllowed(false);
			}
			catch (EngineException) { }

			// Three license paths. A supplied key goes to RTKCheck. With an HTTP context at
			// runtime, validation runs under a temporary RuntimeLicenseContext, its failures are
			// swallowed and its result is discarded. Otherwise Validate's License is kept in lob,
			// and a validation exception escapes the constructor.
			if (rtk != null)
			{
				this.rtk = rtk;
				RTKCheck();
			}
			else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime)
			{
				// The process-wide CurrentContext is swapped here. Locking on the LicenseManager
				// type and calling LockContext keep other threads from changing or using the
				// context while the temporary one is in place.
				lock(typeof(LicenseManager))
				{
					LicenseContext savedContext = LicenseManager.CurrentContext;
					try
					{
						LicenseManager.CurrentContext = new RuntimeLicenseContext();
						LicenseManager.LockContext(licenseManagerLock);
						// The returned License is not stored, so lob stays null on this path. A
						// failed validation is ignored by the empty catch below.
						LicenseManager.Validate(typeof(Qbwcserver), this);
					}
					catch(Exception) { }
					finally
					{
						// Unlocking has to come first, because LicenseManager rejects setting
						// CurrentContext while the context is locked. Restoring in the other order
						// would throw from inside the finally.
						LicenseManager.UnlockContext(licenseManagerLock);
						LicenseManager.CurrentContext = savedContext;
					}
				}
			}
			else
				lob = LicenseManager.Validate(typeof(Qbwcserver), this);
		}
		
		
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.About"]/*'/>
		[ParenthesizePropertyName(true)]
		[Editor("IxraRa.ZenviRio.AboutQbwcserverTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[Description("Information about the component. Click to visit the product web page.")]
		[DefaultValue("QuickBooks Integrator 2022 - www.vendor.example")]
		public string About
		{
			// The getter returns a fixed string. The empty setter accepts and drops any value, so
			// the designer can show and round-trip the property without storing anything.
			get { return "QuickBooks Integrator 2022 [Build 8741]"; }
			set {}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.RuntimeLicense"]/*'/>
		[Category("QBWCServer")]
		[DefaultValue("")]
		[Description("Runtime license key (derived automatically from the development license).")]
		[Browsable(false)]
		public string RuntimeLicense
		{
			get
			{
				// A non-empty cached key is returned as is. Otherwise LicenseHelper.D is asked for
				// one, and its failures are ignored. An empty or null result is not cached, so the
				// next get asks again; callers get "" instead of null.
				if (rtk != null && rtk.Length > 0) return rtk;
				try
				{
					int rtkType = 0;
					rtk = LicenseHelper.D(95, typeof(Qbwcserver), ref rtkType);
				}
				catch (Exception) {}
				return rtk != null ? rtk : "";
			}
			set
			{
				// Null or empty leaves the current key unchanged. "-" is first stored and then
				// cleared to null by the next line, so the getter derives the key again on its
				// next call.
				if (value != null && value.Length > 0)
				{
					rtk = value;
				}
				if (value == "-") rtk = null;
			}
		}

		/// <summary>
		/// Runs before each public method's engine call. The rtk_pass flag limits the check to the
		/// first call that succeeds.
		/// </summary>
		private void RTKCheck()
		{
			if (!rtk_pass)
			{
				LicenseHelper.q(95, typeof(Qbwcserver), rtk);
				rtk_pass = true;
			}
		}

		/// <summary>
		/// Static, so every instance uses the same key for LockContext and UnlockContext. The
		/// unlock must use the same object that locked.
		/// </summary>
		private static readonly object licenseManagerLock = new object();
		/// <summary>
		/// When non-null, GetHttpContext returns this value without calling GetHttpContextBase.
		/// </summary>
		private static object httpCtx = null;																	
									
		/// <summary>
		/// Releases the license before the engine. lob is set to null so a second Dispose skips it.
		/// </summary>
		private void MyDispose()
		{											
			if (lob != null)
			{
				lob.Dispose();
				lob = null;
			}
			if (obj != null) obj.Dispose();
	   }						
		
		/// <summary>
		/// The finally lets base.Dispose, which removes the component from its site and container,
		/// run even when releasing the license or the engine throws.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
		    try
			{ 
				MyDispose();
		   	}
			finally
			{
				base.Dispose(disposing);
			}
		}				
										

        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnAuthenticate"]/*'/>
		public delegate void OnAuthenticateHandler(object sender, QbwcserverAuthenticateEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnAuthenticate"]/*'/>
		[Description("Fired when the QuickBooks Web Connector authenticates.")]
		public event OnAuthenticateHandler OnAuthenticate;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireAuthenticate"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireAuthenticate(string user, string password, bool[] accept, bool[] busy, bool[] noWork, string[] sessionTicket, string[] companyFile, int[] updateDelay, int[] updateInterval) {
			// Each array argument is an in/out cell that uses index 0. With no handler attached,
			// the arrays are left untouched, so the engine keeps whatever values it put in them.
			// For example, accept[0] stays as the engine set it unless a handler changes e.Accept.
			if (OnAuthenticate != null) {				
				QbwcserverAuthenticateEventArgs e = new QbwcserverAuthenticateEventArgs();
				// The engine's charset is copied onto the event args for every event; the values
				// come from the engine at the time the event fires.
				e.Charset = obj.GetCharset();
				e._User = user;
				e._Password = password;
				e._Accept = accept[0];
				e._Busy = busy[0];
				e._NoWork = noWork[0];
				e._SessionTicket = sessionTicket[0];
				e._CompanyFile = companyFile[0];
				e._UpdateDelay = updateDelay[0];
				e._UpdateInterval = updateInterval[0];
				try {
					// Marshals only when InvokeThrough is set to a context other than the current
					// thread's. Calling directly on the same context matters because InvokeEvent
					// blocks until the posted callback finishes, and a post to the context the
					// thread is itself blocking would not run.
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnAuthenticate, e);
					} else
						OnAuthenticate(this, e);
				}
				catch (Exception ex) {
					// A handler's exception is wrapped with code -1. It goes to OnError through
					// ReportEventError and then to the engine; it is not rethrown to the engine's
					// caller.
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the Authenticate event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				// The write-back runs after the try/catch, so values a handler set before it threw
				// still reach the engine.
				accept[0] = e._Accept;
				busy[0] = e._Busy;
				noWork[0] = e._NoWork;
				sessionTicket[0] = e._SessionTicket;
				companyFile[0] = e._CompanyFile;
				updateDelay[0] = e._UpdateDelay;
				updateInterval[0] = e._UpdateInterval;
			}
			
		}
	
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnClientVersion"]/*'/>
		public delegate void OnClientVersionHandler(object sender, QbwcserverClientVersionEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnClientVersion"]/*'/>
		[Description("Provides the QuickBooks Web Connector version information.")]
		public event OnClientVersionHandler OnClientVersion;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireClientVersion"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireClientVersion(string clientVersion, string[] requiredVersion, string[] errorMessage, string[] warningMessage) {
			// clientVersion is input only. requiredVersion, errorMessage and warningMessage are
			// read from index 0 and written back, so a handler can set any of them.
			if (OnClientVersion != null) {				
				QbwcserverClientVersionEventArgs e = new QbwcserverClientVersionEventArgs();
				e.Charset = obj.GetCharset();
				e._ClientVersion = clientVersion;
				e._RequiredVersion = requiredVersion[0];
				e._ErrorMessage = errorMessage[0];
				e._WarningMessage = warningMessage[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnClientVersion, e);
					} else
						OnClientVersion(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the ClientVersion event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				requiredVersion[0] = e._RequiredVersion;
				errorMessage[0] = e._ErrorMessage;
				warningMessage[0] = e._WarningMessage;
			}
			
		}
	
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnCloseConnection"]/*'/>
		public delegate void OnCloseConnectionHandler(object sender, QbwcserverCloseConnectionEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnCloseConnection"]/*'/>
		[Description("Fires when the update session completes.")]
		public event OnCloseConnectionHandler OnCloseConnection;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireCloseConnection"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireCloseConnection(string sessionTicket, string[] responseMessage) {
			// The session ticket is input only. Only responseMessage[0] is returned to the engine.
			if (OnCloseConnection != null) {				
				QbwcserverCloseConnectionEventArgs e = new QbwcserverCloseConnectionEventArgs();
				e.Charset = obj.GetCharset();
				e._SessionTicket = sessionTicket;
				e._ResponseMessage = responseMessage[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnCloseConnection, e);
					} else
						OnCloseConnection(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the CloseConnection event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				responseMessage[0] = e._ResponseMessage;
			}
			
		}
		
		
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnConnectionError"]/*'/>
		public delegate void OnConnectionErrorHandler(object sender, QbwcserverConnectionErrorEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnConnectionError"]/*'/>
		[Description("Fires when QuickBooks Web Connector is unable to connect to QuickBooks.")]
		public event OnConnectionErrorHandler OnConnectionError;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireConnectionError"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireConnectionError(string sessionTicket, string errorCode, string errorMessage, string[] companyFile) {
			// sessionTicket, errorCode and errorMessage are input only. companyFile[0] is the one
			// value a handler can change.
			if (OnConnectionError != null) {				
				QbwcserverConnectionErrorEventArgs e = new QbwcserverConnectionErrorEventArgs();
				e.Charset = obj.GetCharset();
				e._SessionTicket = sessionTicket;
				e._ErrorCode = errorCode;
				e._ErrorMessage = errorMessage;
				e._CompanyFile = companyFile[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnConnectionError, e);
					} else
						OnConnectionError(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the ConnectionError event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				companyFile[0] = e._CompanyFile;
			}
			
		}
				
		
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnError"]/*'/>
		public delegate void OnErrorHandler(object sender, QbwcserverErrorEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnError"]/*'/>
		[Description("Information about errors during data delivery.")]
		public event OnErrorHandler OnError;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireError"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireError(int errorCode, string description) {
			// This method has no out values. On a handler exception it reports only to the engine
			// and skips ReportEventError, which would raise OnError again with the same handler
			// that just threw.
			if (OnError != null) {				
				QbwcserverErrorEventArgs e = new QbwcserverErrorEventArgs();
				e.Charset = obj.GetCharset();
				e._ErrorCode = errorCode;
				e._Description = description;
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnError, e);
					} else
						OnError(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
					obj.ReportError(wue);
				}
			}
			
		}
	
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnGetInteractiveURL"]/*'/>
		public delegate void OnGetInteractiveURLHandler(object sender, QbwcserverGetInteractiveURLEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnGetInteractiveURL"]/*'/>
		[Description("Fires when the URL for an interactive session is needed.")]
		public event OnGetInteractiveURLHandler OnGetInteractiveURL;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireGetInteractiveURL"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireGetInteractiveURL(string sessionTicket, string[] URL) {
			// URL[0] goes into the args and is read back afterwards, so a handler can set the URL
			// returned for the session.
			if (OnGetInteractiveURL != null) {				
				QbwcserverGetInteractiveURLEventArgs e = new QbwcserverGetInteractiveURLEventArgs();
				e.Charset = obj.GetCharset();
				e._SessionTicket = sessionTicket;
				e._URL = URL[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnGetInteractiveURL, e);
					} else
						OnGetInteractiveURL(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the GetInteractiveURL event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				URL[0] = e._URL;
			}
			
		}
	
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnGetLastError"]/*'/>
		public delegate void OnGetLastErrorHandler(object sender, QbwcserverGetLastErrorEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnGetLastError"]/*'/>
		[Description("Fires when QuickBooks Web Connector checks for error information.")]
		public event OnGetLastErrorHandler OnGetLastError;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireGetLastError"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireGetLastError(string sessionTicket, bool[] pause, bool[] interactiveMode, string[] errorMessage) {
			// pause, interactiveMode and errorMessage are all in/out. The session ticket is input
			// only.
			if (OnGetLastError != null) {				
				QbwcserverGetLastErrorEventArgs e = new QbwcserverGetLastErrorEventArgs();
				e.Charset = obj.GetCharset();
				e._SessionTicket = sessionTicket;
				e._Pause = pause[0];
				e._InteractiveMode = interactiveMode[0];
				e._ErrorMessage = errorMessage[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnGetLastError, e);
					} else
						OnGetLastError(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the GetLastError event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				pause[0] = e._Pause;
				interactiveMode[0] = e._InteractiveMode;
				errorMessage[0] = e._ErrorMessage;
			}
			
		}
	
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnInteractiveDone"]/*'/>
		public delegate void OnInteractiveDoneHandler(object sender, QbwcserverInteractiveDoneEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnInteractiveDone"]/*'/>
		[Description("This event fires when QuickBooks Web Connector checks to see if the interactive session is finished.")]
		public event OnInteractiveDoneHandler OnInteractiveDone;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireInteractiveDone"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireInteractiveDone(string sessionTicket, string[] response) {
			// response[0] is in/out, and the handler's e.Response is written back for the engine.
			if (OnInteractiveDone != null) {				
				QbwcserverInteractiveDoneEventArgs e = new QbwcserverInteractiveDoneEventArgs();
				e.Charset = obj.GetCharset();
				e._SessionTicket = sessionTicket;
				e._Response = response[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnInteractiveDone, e);
					} else
						OnInteractiveDone(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the InteractiveDone event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				response[0] = e._Response;
			}
			
		}
	
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnInteractiveRejected"]/*'/>
		public delegate void OnInteractiveRejectedHandler(object sender, QbwcserverInteractiveRejectedEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnInteractiveRejected"]/*'/>
		[Description("This event fires after a user rejects an interactive session.")]
		public event OnInteractiveRejectedHandler OnInteractiveRejected;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireInteractiveRejected"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireInteractiveRejected(string sessionTicket, string reasonMessage, string[] responseMessage) {
			// reasonMessage is input only. responseMessage[0] is in/out.
			if (OnInteractiveRejected != null) {				
				QbwcserverInteractiveRejectedEventArgs e = new QbwcserverInteractiveRejectedEventArgs();
				e.Charset = obj.GetCharset();
				e._SessionTicket = sessionTicket;
				e._ReasonMessage = reasonMessage;
				e._ResponseMessage = responseMessage[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnInteractiveRejected, e);
					} else
						OnInteractiveRejected(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the InteractiveRejected event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				responseMessage[0] = e._ResponseMessage;
			}
			
		}
				
		
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnReceiveResponse"]/*'/>
		public delegate void OnReceiveResponseHandler(object sender, QbwcserverReceiveResponseEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnReceiveResponse"]/*'/>
		[Description("Fires when a response is received.")]
		public event OnReceiveResponseHandler OnReceiveResponse;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireReceiveResponse"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireReceiveResponse(string sessionTicket, string response, string errorCode, string errorMessage, bool success, int[] percentDone) {
			// The response text, error fields and success flag are input only. percentDone[0] is
			// the only value written back.
			if (OnReceiveResponse != null) {				
				QbwcserverReceiveResponseEventArgs e = new QbwcserverReceiveResponseEventArgs();
				e.Charset = obj.GetCharset();
				e._SessionTicket = sessionTicket;
				e._Response = response;
				e._ErrorCode = errorCode;
				e._ErrorMessage = errorMessage;
				e._Success = success;
				e._PercentDone = percentDone[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnReceiveResponse, e);
					} else
						OnReceiveResponse(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the ReceiveResponse event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				percentDone[0] = e._PercentDone;
			}
			
		}
	
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnSendRequest"]/*'/>
		public delegate void OnSendRequestHandler(object sender, QbwcserverSendRequestEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnSendRequest"]/*'/>
		[Description("Fires when QuickBooks Web Connector asks for a request.")]
		public event OnSendRequestHandler OnSendRequest;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireSendRequest"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSendRequest(string sessionTicket, string companyResponse, string hostResponse, string prefsResponse, string companyFile, string QBXMLCountry, int QBXMLMajorVersion, int QBXMLMinorVersion, string[] request) {
			// Everything except request is input only. The handler fills e.Request, and request[0]
			// carries it back to the engine.
			if (OnSendRequest != null) {				
				QbwcserverSendRequestEventArgs e = new QbwcserverSendRequestEventArgs();
				e.Charset = obj.GetCharset();
				e._SessionTicket = sessionTicket;
				e._CompanyResponse = companyResponse;
				e._HostResponse = hostResponse;
				e._PrefsResponse = prefsResponse;
				e._CompanyFile = companyFile;
				e._QBXMLCountry = QBXMLCountry;
				e._QBXMLMajorVersion = QBXMLMajorVersion;
				e._QBXMLMinorVersion = QBXMLMinorVersion;
				e._Request = request[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnSendRequest, e);
					} else
						OnSendRequest(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the SendRequest event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				request[0] = e._Request;
			}
			
		}
		
		
        /// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnServerVersion"]/*'/>
		public delegate void OnServerVersionHandler(object sender, QbwcserverServerVersionEventArgs e);
	
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.OnServerVersion"]/*'/>
		[Description("Fires when QuickBooks Web Connector requests the version of your application.")]
		public event OnServerVersionHandler OnServerVersion;
		

		/// <include file='docs/caller_methods.xml' path='doc/docs/member[@name="CALLER_QBWCServer.FireServerVersion"]/*'/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireServerVersion(string[] version) {
			// version[0] goes in and is replaced by the handler's e.Version afterwards.
			if (OnServerVersion != null) {				
				QbwcserverServerVersionEventArgs e = new QbwcserverServerVersionEventArgs();
				e.Charset = obj.GetCharset();
				e._Version = version[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						this.InvokeEvent(OnServerVersion, e);
					} else
						OnServerVersion(this, e);
				}
				catch (Exception ex) {
					EngineException wue = new EngineException(ex, -1, "An unhandled error occurred in the ServerVersion event handler: " + ex.Message);
					this.ReportEventError(wue);
					obj.ReportError(wue);
				}
				version[0] = e._Version;
			}
			
		}
		
	
		/// <summary>
		/// Raises OnError synchronously on the current thread, without going through InvokeThrough.
		/// It does not set Charset on the args, unlike the Fire methods.
		/// </summary>
		private void ReportEventError(EngineException ce) {
			if (OnError != null) {
				QbwcserverErrorEventArgs e = new QbwcserverErrorEventArgs();
				e._ErrorCode = ce.GetCode();
				e._Description = ce.GetMessage();
				OnError(this, e);
			}
		}


		/// <summary>
		/// When null, every event handler runs on the thread that called the Fire method.
		/// </summary>
		private System.Threading.SynchronizationContext invoker = null;

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.InvokeThrough"]/*'/>
		[DefaultValue(null)]
		[Description("If set to a valid Control, all event calls are synchronized through it.")]
		[Browsable(true)]
		public System.Threading.SynchronizationContext InvokeThrough
		{
			get
			{
				return invoker;
			}
			set
			{
				invoker = value;
			}
		}

		/// <summary>
		/// Runs a handler on the InvokeThrough context and blocks the calling thread until it has
		/// finished, so values the handler writes into the event args are in place when the caller
		/// copies them back. Holding syncObj makes only one marshalled event run at a time. The
		/// wait polls in 10 ms slices. The finally sets the flag even when the handler throws, so
		/// the wait always ends. Such an exception is rethrown here after the wait, so the Fire
		/// methods' catch blocks see it.
		/// </summary>
		private void InvokeEvent(Delegate onEventDelegate, Object onEventArgs) {
			lock (syncObj) {
				bool finished = false;
				Exception handlerError = null;
				// Post returns without waiting for the callback, so the loop below does the
				// waiting. The finished flag and handlerError are captured variables shared with
				// the callback.
				invoker.Post(delegate(object obj) {
					try {
						onEventDelegate.DynamicInvoke(new Object[] {this, onEventArgs});
					} catch (Exception ex) {
						// DynamicInvoke wraps a handler's exception in TargetInvocationException.
						// The inner exception is unwrapped so the Fire methods report the
						// handler's own message.
						handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex;
					} finally {
						finished = true;
					}
				 }, null);
				while (!finished) {
					ThreadWaiter.Wait(syncObj, 10);
				}
				if (handlerError != null) throw handlerError;
			}
		}

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.SyncRoot"]/*'/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[Description("Gets or sets an object that can be used to synchronize access to this component.")]
		public object SyncRoot
		{
			get { return obj.GetCharset(); }
			set { obj.SetSyncRoot(value); }
		}


		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.Overwrite"]/*'/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Browsable(true)]
		[Category("QBWCServer")]
		[Description("Whether to overwrite QWC files.")]
		[DefaultValue(false)]
		public bool Overwrite
		{
			get
			{
				// Engine errors are rethrown as ZenviRioQbwcserverException here and in the other
				// members, so callers see only that type for engine failures.
				try { return obj.IsOverwriteAllowed(); }
				catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
			}
			set
			{
				try { obj.SetOverwriteAllowed(value); }
				catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
			}
		}

		
		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.QWCFileInfo"]/*'/>
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("QBWCServer")]
		[Description("Specifies the specific requirements for the QWC file.")]
		public QWCFileInfo QWCFileInfo
		{
			get
			{
				// Each read wraps the engine's current settings in a new QWCFileInfo. A null from
				// the engine maps to null.
				try { QwcFileSettings ret = obj.GetFileInfo(); if (ret != null) return new QWCFileInfo(ret); else return null; }
				catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
			}
			set
			{
				// Unwrap hands the wrapped engine settings back to the engine. Null is passed
				// through as null.
				try { obj.SetFileInfo(value != null ? value.Unwrap() : null); }
				catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
			}
		}

		/// <summary>
		/// Found by the designer through the ShouldSerialize plus property-name convention. It
		/// reads the property, which builds a wrapper and can throw ZenviRioQbwcserverException if
		/// the engine fails.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		private bool ShouldSerializeQWCFileInfo()
		{
			return this.QWCFileInfo != null;
		}


		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.RequestData"]/*'/>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue("")]
		[Description("The request data to process.")]
		[Category("QBWCServer")]
		public string RequestData
		{
			get
			{
				// Forwards to the engine; only EngineException is translated.
				try { return obj.GetRequestData(); }
				catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
			}
			set
			{
				try { obj.SetRequestData(value); }
				catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
			}
		}


		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.ResponseData"]/*'/>
		[Category("QBWCServer")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue("")]
		[Browsable(false)]
		[Description("The response data.")]
		public string ResponseData
		{
			get
			{
				// Same forwarding and translation as RequestData.
				try { return obj.GetResponseData(); }
				catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
			}
			set
			{
				try { obj.SetResponseData(value); }
				catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
			}
		}


		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.Config"]/*'/>
		public string Config(string configurationString)
		{
			// These four keys are answered locally with an exact, case-sensitive match. They
			// return before RTKCheck runs and never reach the engine. A null string fails every
			// check and is forwarded as null.
			if (configurationString == "NodeID") return NodeIdentity.y();
			if (configurationString == "BuildInfo") return "22.0.8741";
			if (configurationString == "MajorVersion") return "22";
			if (configurationString == "LicenseInfo") return LicenseHelper.Y(95, typeof(Qbwcserver), rtk, "");
			// Matches ignoring case and leading spaces, and only when '=' appears after position
			// 0. For example, " usefipscompliantapi=true" matches and calls LicenseHelper.V, while
			// "UseFIPSCompliantAPI" alone does not. Either way the string still goes to the engine
			// below.
			if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
			{
				LicenseHelper.V(rtk);
			}
			// Any key not answered locally passes through RTKCheck before it reaches the engine.
			RTKCheck();
			try { return obj.Config(configurationString); }
			catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
		}

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.CreateQWCFile"]/*'/>
		public void CreateQWCFile(string filePath)
		{
			// filePath is passed to the engine unchanged. The QWC file settings come from the
			// engine's state, which QWCFileInfo and Overwrite set.
			RTKCheck();
			try { obj.CreateQwcFile(filePath); }
			catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
		}

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.ProcessRequest"]/*'/>
		public void ProcessRequest()
		{
			RTKCheck();
			// The engine uses its own request and response state, set through RequestData,
			// ResponseData or the stream setters; this wrapper adds only RTKCheck and exception
			// translation.
			try { obj.ProcessRequest(); }
			catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
		}

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.ReadRequest"]/*'/>
		public void ReadRequest()
		{
			RTKCheck();
			// Wraps the engine's AcquireRequestStream call.
			try { obj.AcquireRequestStream(); }
			catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
		}

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.SendResponse"]/*'/>
		public void SendResponse()
		{
			RTKCheck();
			// Wraps the engine's SendResponse call.
			try { obj.SendResponse(); }
			catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
		}

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.SetRequestStream"]/*'/>
		public void SetRequestStream(System.IO.Stream requestStream)
		{
			RTKCheck();
			// The cast runs before the engine call, so a Stream that is not a ProxyStream throws
			// InvalidCastException. That exception is not an EngineException, so it escapes
			// unwrapped. Null passes the cast as null.
			try { obj.SetRequestStream((ProxyStream)requestStream); }
			catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
		}

		/// <include file='docs/component.xml' path='doc/docs/member[@name="QBWCServer.SetResponseStream"]/*'/>
		public void SetResponseStream(System.IO.Stream responseStream)
		{
			RTKCheck();
			// The same cast rule applies as in SetRequestStream: non-ProxyStream arguments fail
			// with an unwrapped InvalidCastException.
			try { obj.SetResponseStream((ProxyStream)responseStream); }
			catch (EngineException e) { throw new ZenviRioQbwcserverException(e); }
		}

    }	
}
