/*
 * Wraps a StatementCharge engine object as a designer-friendly component that exposes a statement
 * charge's fields, connection settings and request operations. The property accessors and methods
 * forward to the engine and turn its EngineException into ZenviRioStatementchargeException, and
 * the public methods first run a one-time runtime license check. The engine gets this component at
 * construction, and the public Fire* methods turn callback data into event arguments and either
 * call subscribers directly or marshal them through the SynchronizationContext set in
 * InvokeThrough, blocking until the handler finishes. Licensing is settled in the constructor,
 * from a supplied runtime key or through LicenseManager. Dispose releases the license object and
 * the engine.
 */
using System;
using System.ComponentModel;
using System.Threading;
using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
	/// <summary>
	/// Component whose public surface is a thin shell over one StatementCharge engine; nearly all
	/// state lives in the engine, and this class adds licensing, event dispatch and exception
	/// translation.
	/// </summary>
	[DefaultEvent("OnWarning")]
	[LicenseProvider(typeof(StatementchargeExtraValues))]
	public class Statementcharge : System.ComponentModel.Component, IComponentEvents, IConfigurable, ConnectionBase
	{
		/// <summary>
		/// Every public member goes through this engine object. Its EngineException is always
		/// rethrown as ZenviRioStatementchargeException.
		/// </summary>
		private StatementCharge obj;
		/// <summary>
		/// Created before the engine and handed to its constructor, so the engine and InvokeEvent
		/// share this one lock object.
		/// </summary>
		private object syncObj;
		/// <summary>
		/// Runtime license key; set from the constructor argument or the RuntimeLicense setter, or
		/// filled in lazily by the RuntimeLicense getter.
		/// </summary>
		private string rtk;
		/// <summary>
		/// Becomes true only after CheckRuntimeLicense returns without throwing, so a failed check
		/// is tried again on the next guarded call.
		/// </summary>
		private bool rtk_pass = false;
		/// <summary>
		/// License object returned by LicenseManager.Validate on the non-runtime-key path; disposed
		/// and cleared in MyDispose.
		/// </summary>
		private System.ComponentModel.License lob;

		/// <summary>
		/// Static token passed to LockContext and UnlockContext, so the unlock matches the lock
		/// taken by this class and no other.
		/// </summary>
		private static readonly object licenseManagerLock = new object();


		/// <summary>
		/// Static value consulted by GetHttpContext before falling back to GetHttpContextBase.
		/// </summary>
		private static object httpCtx = null;

		/// <summary>
		/// Returns httpCtx when it is set, otherwise whatever GetHttpContextBase returns; any
		/// exception from either path yields null, so the constructor's branch test cannot throw
		/// from here.
		/// </summary>
		private static object GetHttpContext()
		{
			try
			{
				return httpCtx != null ? httpCtx : GetHttpContextBase();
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

    	/// <summary>
    	/// The three shorter constructors all chain to the two-argument one, passing null for
    	/// whichever of container and rtk they lack.
    	/// </summary>
    	public Statementcharge() : this(null, null) { }

	    public Statementcharge(string rtk) : this(null, rtk) { }

			public Statementcharge(IContainer container) : this(container, null) { }

		/// <summary>
		/// Registers with the container first, then builds the engine, then settles licensing; a
		/// non-null rtk takes precedence over both LicenseManager paths.
		/// </summary>
		public Statementcharge(IContainer container, string rtk)
		{
			if (container != null)
				container.Add(this);

			// Engine setup calls each receive an empty string (and request mode 0) to bring the
			// new engine to a known empty state; an EngineException thrown here is swallowed so
			// construction still reaches the license step.
			try		
			{
				syncObj = new object();
				obj = new StatementCharge(this, syncObj);
				obj.SetProductCode("ZenviRio");
				obj.SetBuildNumber("8741");
				obj.SetAmount("");
				obj.SetARAccountId("");
				obj.SetARAccountName("");
				obj.IsVersionCompatible("");
				obj.ImportXml("");
				obj.SetClassName("");
				obj.IsVersionSupported("");
				obj.SetCustomerName("");
				obj.SetDescription("");
				obj.FindFieldIndex("");
				obj.SetOutgoingXml("");
				obj.HasXPath("");
				obj.SetConnectionString("");
				obj.SetRequestMode(0);
				obj.BuildGetQuery("");
				obj.SetRate("");
				obj.SetRefNumber("");
				obj.SetTxnDate("");
			}
			catch (EngineException e)
			{ }

			// With a key, it is stored and checked at once; with none, the license comes from
			// LicenseManager, either in a temporary runtime context (next branch) or by a plain
			// Validate whose result is kept in lob for disposal.
			if (rtk != null)
			{
				this.rtk = rtk;
				RTKCheck();
			}
			else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime)
			{
				// Locking the LicenseManager type serialises the swap of the process-wide
				// CurrentContext across threads that reach this branch together.
				lock (typeof(LicenseManager))
				{
					LicenseContext cur = LicenseManager.CurrentContext;

					try
					{
						// Validation runs under a fresh RuntimeLicenseContext, and LockContext
						// stops other code from replacing CurrentContext until the finally block
						// unlocks it.
						LicenseManager.CurrentContext = new RuntimeLicenseContext();

						LicenseManager.LockContext(licenseManagerLock);
						LicenseManager.Validate(typeof(Statementcharge), this);
					}
					catch (Exception ee) { }
					finally
					{
						// Unlock happens before restoring the saved context, because
						// CurrentContext cannot be set while the context is locked; both run even
						// when Validate throws, and that exception is swallowed.
						System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
						System.ComponentModel.LicenseManager.CurrentContext = cur;
					}
				}
			}
			else
				lob = LicenseManager.Validate(typeof(Statementcharge), this);
		}

		[ParenthesizePropertyName(true)]
    [Description("Information about the component. Click to visit the product web page.")]
    [Editor("IxraRa.ZenviRio.AboutStatementchargeTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    [DefaultValue("QuickBooks Integrator 2022 - www.vendor.example")]
    public string About
    {
      // The getter returns a fixed string and the setter ignores its value, so the property only
      // serves display in the designer.
      get { return "QuickBooks Integrator 2022 [Build 8741]"; }
	  set {}
    }

		[Description("Runtime license key (derived automatically from the development license).")]
		[DefaultValue("")]
		[Browsable(false)]
		[Category("StatementCharge")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public string RuntimeLicense
    {
      // Returns a cached non-empty key directly; otherwise asks LicenseHelper to derive one,
      // caches it in rtk, and turns a null result or an exception into an empty string.
      get 
      { 
				if (rtk != null && rtk.Length > 0) return rtk;
				try
				{
					// Passed by reference as LicenseHelper.GetRuntimeLicense requires; its value
					// after the call is not used here.
					int r_rndSeed = 0;
					rtk = LicenseHelper.GetRuntimeLicense(12, typeof(Statementcharge), ref r_rndSeed);
				}
				catch (Exception e) { }
				return rtk != null ? rtk : ""; 
			}
      // Null or empty values leave the current key untouched. The value "-" is non-empty, so it is
      // first stored and then cleared to null; for example setting "-" leaves rtk null and the
      // next getter call derives a key again.
      set 
			{
				if (value != null && value.Length > 0)
				{
					rtk = value;
				}
				if (value == "-") rtk = null;
			}
    }

		/// <summary>
		/// Guarded by rtk_pass so the license check runs at most once per instance after it
		/// succeeds; if CheckRuntimeLicense throws, the flag is not set and the exception goes to
		/// the caller.
		/// </summary>
		private void RTKCheck()
		{
			if (!rtk_pass)
			{
				LicenseHelper.CheckRuntimeLicense(12, typeof(Statementcharge), rtk);
				rtk_pass = true;
			}
		}

		/// <summary>
		/// Releases the LicenseManager license before the engine; lob is set to null, so a second
		/// call skips it.
		/// </summary>
		private void MyDispose()
		{
			if (lob != null) { lob.Dispose(); lob = null; }
			if (obj != null) obj.Dispose();
		}

		/// <summary>
		/// The finally makes base.Dispose run even if MyDispose throws.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			try {MyDispose();} 
			finally {base.Dispose(disposing);}
		}

		// Events

        public delegate void OnErrorHandler(object sender, StatementchargeErrorEventArgs e);
        public delegate void OnSSLServerAuthenticationHandler(object sender, StatementchargeSSLServerAuthenticationEventArgs e);
        public delegate void OnSSLStatusHandler(object sender, StatementchargeSSLStatusEventArgs e);
        public delegate void OnStatusHandler(object sender, StatementchargeStatusEventArgs e);
        public delegate void OnWarningHandler(object sender, StatementchargeWarningEventArgs e);

        /// <summary>
        /// Besides direct engine calls to FireError, this event is also raised by ReportEventError
        /// when a handler for another event throws.
        /// </summary>
        [Description("Information about errors during data delivery.")]
        public event OnErrorHandler OnError;

        /// <summary>
        /// Does nothing without subscribers; otherwise builds the arguments, stamps the engine's
        /// current charset on them, and dispatches through InvokeThrough when it is set to a
        /// context other than the current thread's.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireError(int errorCode, string description)
        {
			if (OnError != null)
			{
				StatementchargeErrorEventArgs e = new StatementchargeErrorEventArgs();
				e.Charset = obj.GetCharset();
				e._ErrorCode = errorCode; e._Description = description; 
				try
				{
					// When the caller already runs on the invoker context, the handler is called
					// directly, so the thread that would have to run a posted callback is not left
					// waiting for it.
					if (invoker != null & invoker != SynchronizationContext.Current)
					{
						  InvokeEvent(OnError, e);
					}
					else OnError(this, e);
				}
				catch (Exception ex)
				{
					// A throwing Error handler is wrapped with code -1 and passed to
					// obj.FireException without going through ReportEventError, so the Error event
					// is not raised again from its own failure.
					EngineException exo = new EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);					
					obj.FireException(exo);
				}
			}
		}

        [Description("Fired after the server presents its certificate to the client.")]
        public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;

        /// <summary>
        /// The accept argument is a one-element array used as an in/out slot: its first element
        /// seeds e.Accept and receives the handler's final choice.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
        {
			if (OnSSLServerAuthentication != null)
			{
				StatementchargeSSLServerAuthenticationEventArgs e = new StatementchargeSSLServerAuthenticationEventArgs();
				e.Charset = obj.GetCharset();
				e._CertEncodedB = certEncoded;
				 // Only element 0 of accept is read; an empty array makes this line throw an
				 // IndexOutOfRangeException before any handler runs.
				 e._CertSubject = certSubject; e._CertIssuer = certIssuer; e._Status = status; e._Accept = accept[0];
				try
				{
					if (invoker != null & invoker != SynchronizationContext.Current)
					{
						  InvokeEvent(OnSSLServerAuthentication, e);
					}
					else OnSSLServerAuthentication(this, e);
				}
				catch (Exception ex)
				{
					EngineException exo = new EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
					// A throwing handler is first reported to Error subscribers and then passed to
					// the engine as an EngineException with code -1.
					ReportEventError(exo);
					obj.FireException(exo);
				}
				// Runs after the try/catch, so a handler that set Accept and then threw still has
				// its choice copied back; for example accept[0] false, handler sets Accept to
				// true, and accept[0] ends up true.
				accept[0] = e._Accept;
			}
		}

        [Description("Shows the progress of the secure connection.")]
        public event OnSSLStatusHandler OnSSLStatus;

        /// <summary>
        /// Same dispatch and handler-failure path as FireSSLServerAuthentication, carrying only the
        /// message text.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireSSLStatus(string message)
        {
			if (OnSSLStatus != null)
			{
				StatementchargeSSLStatusEventArgs e = new StatementchargeSSLStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message; 
				try
				{
					if (invoker != null & invoker != SynchronizationContext.Current)
					{
						  InvokeEvent(OnSSLStatus, e);
					}
					else OnSSLStatus(this, e);
				}
				catch (Exception ex)
				{
					EngineException exo = new EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
					ReportEventError(exo);
					obj.FireException(exo);
				}
			}
		}

        [Description("Shows the progress of the QuickBooks connection.")]
        public event OnStatusHandler OnStatus;

        /// <summary>
        /// Same dispatch and handler-failure path as FireSSLStatus, for progress of the connection
        /// rather than the secure channel.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireStatus(string message)
        {
			if (OnStatus != null)
			{
				StatementchargeStatusEventArgs e = new StatementchargeStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message; 
				try
				{
					if (invoker != null & invoker != SynchronizationContext.Current)
					{
						  InvokeEvent(OnStatus, e);
					}
					else OnStatus(this, e);
				}
				catch (Exception ex)
				{
					EngineException exo = new EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
					ReportEventError(exo);
					obj.FireException(exo);
				}
			}
		}

        [Description("Fired when a warning occurs.")]
        public event OnWarningHandler OnWarning;

        /// <summary>
        /// Same dispatch and handler-failure path as the status events, carrying a numeric code and
        /// a description.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireWarning(int code, string description)
        {
			if (OnWarning != null)
			{
				StatementchargeWarningEventArgs e = new StatementchargeWarningEventArgs();
				e.Charset = obj.GetCharset();
				e._Code = code; e._Description = description; 
				try
				{
					if (invoker != null & invoker != SynchronizationContext.Current)
					{
						  InvokeEvent(OnWarning, e);
					}
					else OnWarning(this, e);
				}
				catch (Exception ex)
				{
					EngineException exo = new EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
					ReportEventError(exo);
					obj.FireException(exo);
				}
			}
		}

		/// <summary>
		/// Raises OnError straight on the current thread, without InvokeThrough and without setting
		/// Charset, using the wrapped exception's code and description; with no Error subscribers
		/// the failure only reaches obj.FireException.
		/// </summary>
		void ReportEventError(EngineException ce)
		{
			if (OnError != null)
			{
				StatementchargeErrorEventArgs e = new StatementchargeErrorEventArgs();
				e._ErrorCode = ce.Code();
				e._Description = ce.Desc();

				// If this Error handler throws, the exception leaves the caller's catch block, and
				// the following obj.FireException call there does not run.
				OnError(this, e);
			}
		}


		/// <summary>
		/// Backing field for InvokeThrough; null makes every Fire* method call its handlers on the
		/// thread that raised the event.
		/// </summary>
		private SynchronizationContext invoker;
		[Browsable(true)]
		[DefaultValue(null)]
		[Description("If set to a valid Control, all event calls are synchronized through it.")]
		public SynchronizationContext InvokeThrough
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
		/// Posts the handler call to invoker and blocks the raising thread until it completes,
		/// turning an asynchronous Post into a synchronous event call; the whole wait holds
		/// syncObj.
		/// </summary>
		private void InvokeEvent(Delegate onEventDelegate, object onEventArgs)
		{
			// Holding syncObj makes event dispatches raised on different threads wait for one
			// another.
			lock (syncObj)
			{
				bool finished = false;
				Exception handlerError = null;
				// The handler's own exception is caught in the posted callback and rethrown to the
				// caller after the wait; the finally guarantees that the waiting loop is released.
				invoker.Post((obj1) =>
				{
					try
					{
						// DynamicInvoke wraps a handler's exception in TargetInvocationException,
						// which the catch below unwraps so callers see the handler's own exception
						// type.
						onEventDelegate.DynamicInvoke(this, onEventArgs);
					}
					catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
					finally
					{
						finished = true;
					}
				}, null);
				while (!finished) ThreadWaiter.Wait(syncObj, 10);
				// The loop polls finished, calling ThreadWaiter.Wait on syncObj with 10 between
				// checks; only after the posted callback ends is the captured handler error
				// rethrown, landing in the calling Fire* method's catch block.
				if (handlerError != null) throw handlerError;
			}
		}


		// Properties

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("Gets or sets an object that can be used to synchronize access to this component.")]
		public object SyncRoot
		{
			// Both accessors forward straight to the engine; no translation of EngineException is
			// done here.
			get { return obj.GetSyncRoot(); }
			set { obj.SetSyncRoot(value); }
		}


        #region ARAccountId Property
		/// <summary>
		/// Like the other field properties below, the getter and setter call different engine
		/// methods and both turn EngineException into ZenviRioStatementchargeException; these
		/// accessors do not run RTKCheck.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Reference to the Accounts Receivable account where money goes.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string ARAccountId
        {
            get 
            {
				// Reads the value through obj.ModOpen, while the setter writes through
				// obj.SetARAccountId.
				try {return obj.ModOpen();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetARAccountId(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region ARAccountName Property
		/// <summary>
		/// Reads through obj.ModClose and writes through obj.SetARAccountName.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Reference to the Accounts Receivable account where money goes.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string ARAccountName
        {
            get 
            {
				try {return obj.ModClose();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetARAccountName(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region Amount Property
		/// <summary>
		/// Reads through obj.Cancel and writes through obj.SetAmount; the value travels as a string
		/// in both directions.
		/// </summary>
		[Category("StatementCharge")]
		[Description("The total amount (price) of the items in this statement.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string Amount
        {
            get 
            {
				try {return obj.Cancel();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetAmount(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region BalanceRemaining Property
		/// <summary>
		/// Read-only: there is no setter, and the value comes from obj.ExportOverWeb.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Balance remaining.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
        public string BalanceRemaining
        {
            get 
            {
				try {return obj.ExportOverWeb();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
        }
        #endregion
        #region BilledDate Property
		/// <summary>
		/// Reads through obj.ParseConnectionString and writes through obj.IsVersionCompatible.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Date when statement was billed.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string BilledDate
        {
            get 
            {
				try {return obj.ParseConnectionString();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.IsVersionCompatible(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region ClassId Property
		/// <summary>
		/// Reads through obj.GetXPathValue and writes through obj.ImportXml.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Reference to the class of the charge.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string ClassId
        {
            get 
            {
				try {return obj.GetXPathValue();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.ImportXml(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region ClassName Property
		/// <summary>
		/// Reads through obj.GetTxnLineId and writes through obj.SetClassName.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Reference to the class of the charge.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string ClassName
        {
            get 
            {
				try {return obj.GetTxnLineId();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetClassName(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region CustomerId Property
		/// <summary>
		/// Reads through obj.IsExtendedRegion and writes through obj.IsVersionSupported.
		/// </summary>
		[Category("StatementCharge")]
		[Description("A reference to the customer or customer job.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string CustomerId
        {
            get 
            {
				try {return obj.IsExtendedRegion();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.IsVersionSupported(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region CustomerName Property
		/// <summary>
		/// Reads through obj.GetIncludeLinkedTxns and writes through obj.SetCustomerName.
		/// </summary>
		[Category("StatementCharge")]
		[Description("A reference to the customer or customer job.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string CustomerName
        {
            get 
            {
				try {return obj.GetIncludeLinkedTxns();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetCustomerName(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region Description Property
		/// <summary>
		/// Reads through obj.GetEnforceMaxLength and writes through obj.SetDescription.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Description of this statement charge.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string Description
        {
            get 
            {
				try {return obj.GetEnforceMaxLength();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetDescription(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region DueDate Property
		/// <summary>
		/// Reads through obj.GetDueDate and writes through obj.FindFieldIndex.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Date when payment is due.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string DueDate
        {
            get 
            {
				try {return obj.GetDueDate();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.FindFieldIndex(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region IsPaid Property
		/// <summary>
		/// Read-only boolean taken from obj.GetIsPaid; hidden from designer serialization.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Indicates whether this bill has been paid.")]
		[DefaultValue(false)]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
        public bool IsPaid
        {
            get 
            {
				try {return obj.GetIsPaid();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
        }
        #endregion
        #region ItemId Property
		/// <summary>
		/// Reads through obj.GetItemId and writes through obj.SetOutgoingXml.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Item being added to the statement.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string ItemId
        {
            get 
            {
				try {return obj.GetItemId();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetOutgoingXml(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region ItemName Property
		/// <summary>
		/// Reads through obj.GetItemName and writes through obj.HasXPath.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Item being added to the statement.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string ItemName
        {
            get 
            {
				try {return obj.GetItemName();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.HasXPath(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region LinkedTxns Property
		/// <summary>
		/// Each read builds a new LinkedTransactionList around the engine's current list, passing
		/// true as its second argument; there is no setter.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Information used to reference a transaction that is linked to the existing transaction.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public LinkedTransactionList LinkedTxns
        {
            get 
            {
				try {return new LinkedTransactionList(obj.GetLinkedTxns(), true); }
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
        }
        #endregion
        #region QBConnectionString Property
		/// <summary>
		/// The getter casts obj to QuickBooksConnector, so the call binds to that type's
		/// GetConnectionString and not to any same-named member declared on StatementCharge; the
		/// setter goes through obj directly.
		/// </summary>
		[Category("StatementCharge")]
		[Description("An aggregate consisting of various QuickBooks connection properties.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string QBConnectionString
        {
            get 
            {
				try {return ((QuickBooksConnector)obj).GetConnectionString();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetConnectionString(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region QBRequestAggregate Property
		/// <summary>
		/// The setter casts obj to XmlRequestBase2, so SetOutgoingXml binds to that type's member;
		/// the ItemId setter, by contrast, calls SetOutgoingXml on obj as StatementCharge.
		/// </summary>
		[Category("StatementCharge")]
		[Description("The request aggregate.")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string QBRequestAggregate
        {
            get 
            {
				try {return obj.GetOutgoingXml();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {((XmlRequestBase2)obj).SetOutgoingXml(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region QBRequestId Property
		/// <summary>
		/// Reads and writes the engine's message set id.
		/// </summary>
		[Category("StatementCharge")]
		[Description("The Id of the next message to be sent to QuickBooks.")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string QBRequestId
        {
            get 
            {
				try {return obj.GetMessageSetId();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetMessageSetId(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region QBRequestMode Property
		/// <summary>
		/// Converts between the enum and the engine's integer mode with plain casts, so an integer
		/// the enum does not name comes back as an unnamed enum value rather than an error.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Defines whether the request is made online or stored offline.")]
		[DefaultValue(StatementchargeQBRequestModes.rmOnline)]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public StatementchargeQBRequestModes QBRequestMode
        {
            get 
            {
				try {return (StatementchargeQBRequestModes)obj.GetRequestMode();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetRequestMode((int)value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region QBResponseAggregate Property
		/// <summary>
		/// Setting this hands the text to obj.HandleResponse, so a value assigned here is processed
		/// as a response and not merely stored.
		/// </summary>
		[Category("StatementCharge")]
		[Description("The last QBXML response aggregate received from QuickBooks.")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string QBResponseAggregate
        {
            get 
            {
				try {return obj.GetResponseXml();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.HandleResponse(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region QBXMLVersion Property
		/// <summary>
		/// Reads and writes the engine's QBXML version string.
		/// </summary>
		[Category("StatementCharge")]
		[Description("The version of QBXML used in the outgoing message.")]
		[DefaultValue("3.0")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string QBXMLVersion
        {
            get 
            {
				try {return obj.GetQbXmlVersion();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetQbXmlVersion(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region Quantity Property
		/// <summary>
		/// Reads through obj.GetQuantity and writes through obj.BuildGetQuery.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Quantity of items in this statement.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string Quantity
        {
            get 
            {
				try {return obj.GetQuantity();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.BuildGetQuery(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region Rate Property
		/// <summary>
		/// Reads and writes the engine's rate value as a string.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Unit rate of item.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string Rate
        {
            get 
            {
				try {return obj.GetRate();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetRate(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region RefId Property
		/// <summary>
		/// Read-only; the value comes from obj.GetTxnId.
		/// </summary>
		[Category("StatementCharge")]
		[Description("An alphanumerical identifier generated by the server.")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
        public string RefId
        {
            get 
            {
				try {return obj.GetTxnId();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
        }
        #endregion
        #region RefNumber Property
		/// <summary>
		/// Reads and writes the engine's reference number.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Reference number for the transaction.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string RefNumber
        {
            get 
            {
				try {return obj.GetRefNumber();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetRefNumber(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion
        #region TransactionDate Property
		/// <summary>
		/// Reads through obj.GetTxnDate and writes through obj.SetTxnDate.
		/// </summary>
		[Category("StatementCharge")]
		[Description("Date of transaction.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string TransactionDate
        {
            get 
            {
				try {return obj.GetTxnDate();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
      }
	  set 
	  {
		
		try {obj.SetTxnDate(value);}
		catch (EngineException e)
      		{ throw new ZenviRioStatementchargeException(e); }
	  }
        }
        #endregion

        // Methods

        public void Add()
        {
			// Each public operation below runs RTKCheck before touching the engine, so a failing
			// license check stops the call before any request is made.
			RTKCheck();
			try {obj.Add();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void Cancel()
        {
			RTKCheck();
			// The cast makes the call bind to TransactionRequest.Cancel, while the Amount getter
			// calls Cancel on obj as StatementCharge and uses its string result.
			try {((TransactionRequest)obj).Cancel();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public string CheckRequestStatus(string requestId)
        {
			RTKCheck();
			// Returns the engine's status text for the given request id.
			try {return obj.GetRequestStatus(requestId); }
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void CloseQBConnection()
        {
			RTKCheck();
			try {obj.CloseConnection();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}
	


        /// <summary>Configuration settings.</summary>
        public string Config(string configurationString)
        {
            // These four keys are answered locally and return before RTKCheck, so they work even
            // when the runtime license check would fail; for example Config("MajorVersion")
            // returns "22" without reaching the engine.
            if (configurationString == "NodeID") return NodeIdentity.GetNodeId(); 
            if (configurationString == "BuildInfo") return "22.0.8741";
            if (configurationString == "MajorVersion") return "22";
            if (configurationString == "LicenseInfo") return LicenseHelper.GetLicenseInfo(12, typeof(Statementcharge), rtk, "");
            
            // Matches a key that starts, after leading whitespace and ignoring case, with
            // UseFIPSCompliantAPI and contains '=' after position 0; for example "
            // usefipscompliantapi=true" enables FIPS mode, while a bare "UseFIPSCompliantAPI" does
            // not. Either way the string still goes on to the engine.
            if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
            {
			    LicenseHelper.EnableFipsMode(rtk);
            }
																				
			// Every key not returned above passes the license check before it reaches the engine,
			// including a null configurationString, which skips the checks above.
			RTKCheck();
			
			// Engine errors come out as ZenviRioStatementchargeException, the same as every other
			// member here.
			try {return obj.Config(configurationString);}			
	      	catch (EngineException e)
	      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void Delete()
        {
			RTKCheck();
			try {obj.Delete();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void Get(string id)
        {
			RTKCheck();
			// Forwards the id to obj.GetById.
			try {obj.GetById(id);}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public string GetCustomField(string fieldName)
        {
			RTKCheck();
			try {return obj.GetCustomField(fieldName); }
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void ImportQBXML(string XMLData)
        {
			RTKCheck();
			// Hands the XML text to obj.LoadResponse.
			try {obj.LoadResponse(XMLData);}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void OpenQBConnection()
        {
			RTKCheck();
			try {obj.Connect();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void Reset()
        {
			RTKCheck();
			// Calls obj.ResetRequestState.
			try {obj.ResetRequestState();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void SetCustomField(string fieldName, string fieldValue)
        {
			RTKCheck();
			try {obj.SetCustomField(fieldName, fieldValue);}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

        public void Update()
        {
			RTKCheck();
			// Sends the change through obj.Modify.
			try {obj.Modify();}
      	catch (EngineException e)
      	{ throw new ZenviRioStatementchargeException(e); }
		}

    }
}
