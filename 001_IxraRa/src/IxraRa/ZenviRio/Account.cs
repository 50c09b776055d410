/*
 * Wraps an account engine as a designer component. The constructor builds the engine and seeds it
 * with defaults, then obtains a license. Operations first run a one-time runtime license check.
 * The engine is given this object as its event sink, and the Fire methods build event args
 * carrying the engine's charset. Handlers run either directly or, through InvokeEvent, on the
 * InvokeThrough context. A handler exception is wrapped with code -1 and handed back to the
 * engine. syncObj is shared between the engine and InvokeEvent's wait loop.
 */
using System;
using System.ComponentModel;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	using System.Threading;
	#pragma warning disable 1591
	
	/// <summary>
	/// A designer component that wraps an account engine. Property reads and writes pass straight
	/// through to the engine, and engine failures are rewrapped as ZenviRioAccountException.
	/// LicenseProvider connects design-time validation to AccountExtraValues.
	/// </summary>
	[DefaultEvent("OnWarning")]
	[LicenseProvider(typeof(IxraRa.ZenviRio.AccountExtraValues))]
	public class Account : Component, QuickBooksInterop.IAccountEventSink, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase{
		/// <summary>
		/// The single engine behind every property and operation. It is created in the constructor
		/// and disposed in MyDispose.
		/// </summary>
		private QuickBooksInterop.AccountEngine obj = null;
		/// <summary>
		/// Lock object given to the engine at construction. InvokeEvent also locks it and waits on
		/// it.
		/// </summary>
		private object syncObj;
		/// <summary>
		/// Runtime license key. It is set by the constructor or the RuntimeLicense setter, or
		/// derived lazily by the RuntimeLicense getter. RTKCheck, Config and GetLicenseInfo pass it
		/// to the license helpers.
		/// </summary>
		private string rtk;
		/// <summary>
		/// License returned by LicenseManager.Validate, kept so MyDispose can dispose it.
		/// </summary>
		private System.ComponentModel.License lob = null;
		/// <summary>
		/// Context that handlers are marshalled to. When it is null, every handler runs on the
		/// thread that fires the event.
		/// </summary>
		private SynchronizationContext invoker;
		/// <summary>
		/// Token passed to LicenseManager.LockContext and UnlockContext, so only this code can
		/// unlock the context it locked.
		/// </summary>
		private static readonly object licenseManagerLock = new object();
		
		/// <summary>
		/// Disposes the license, then the engine. lob is cleared, so a second call does not dispose
		/// the license again; obj stays assigned.
		/// </summary>
		private void MyDispose() {
			if (lob != null) {
				lob.Dispose();
				lob = null;
			}
			if (obj != null) obj.Dispose();
		}
		
		/// <summary>
		/// The finally block makes base.Dispose run even when disposing the license or engine
		/// throws.
		/// </summary>
		protected override void Dispose(bool disposing) {
			try {
				MyDispose();
			} finally {
				base.Dispose(disposing);
			}
		}
		
		private static object httpCtx = null;
		/// <summary>
		/// Returns httpCtx if set, otherwise GetHttpContextBase(). Any exception from either is
		/// turned into null.
		/// </summary>
		private static object GetHttpContext() {
			try {
				return httpCtx ?? GetHttpContextBase();
			} catch {
				return null;
			}
		}
		
		private static object GetHttpContextBase() {
			return null;
		}
		
		/// <summary>
		/// Chains to the full constructor with no container and no key, so the license comes from
		/// LicenseManager validation.
		/// </summary>
		public Account() : this(null, null) {
			
		}
		
		public Account(string rtk) : this(null, rtk) {
			
		}
		
		public Account(System.ComponentModel.IContainer container) : this(container, null) {
		}
		
		/// <summary>
		/// Becomes true only after CheckRuntimeLicense returns without throwing. If the check
		/// throws, the flag stays false and the next operation checks again.
		/// </summary>
		private bool rtk_pass = false;
		/// <summary>
		/// The component joins the container before the engine exists. It is therefore registered
		/// even if engine setup later fails.
		/// </summary>
		public Account(System.ComponentModel.IContainer container, string rtk)
			: base() {
			if (container != null)
				container.Add(this);
			
			// An EngineException raised while creating or seeding the engine is caught, and
			// construction goes on to licensing.
			try {
				syncObj = new object();
				// The engine receives this object as its event sink and shares syncObj for event
				// synchronization.
				obj = new QuickBooksInterop.AccountEngine(this, syncObj);
				obj.SetProductName("ZenviRio");
				obj.SetBuildNumber("8741");
				// Seeds empty strings and IsActive true, matching the string and bool
				// [DefaultValue] attributes below; the two enum-backed values are set to 0.
				this.obj.SetAccountName("");
				this.obj.SetAccountNumber("");
				this.obj.SetAccountType(0);
				this.obj.SetBankNumber("");
				this.obj.SetDescription("");
				this.obj.SetIsActive(true);
				this.obj.SetOpeningBalance("");
				this.obj.SetOpeningBalanceDate("");
				this.obj.SetParentId("");
				this.obj.SetParentName("");
				this.obj.SetConnectionString("");
				this.obj.SetRequestMode(0);
			} catch (QuickBooksInterop.EngineException) {
			}
			
			// An explicit key is stored and checked at once. Once it passes, the RTKCheck at the
			// start of each operation does nothing more.
			if (rtk != null) {
				this.rtk = rtk;
				RTKCheck();
			}
			else if (GetHttpContext() == null || LicenseManager.CurrentContext.UsageMode != LicenseUsageMode.Runtime) {
				// Validation goes through the AccountExtraValues provider named in the
				// LicenseProvider attribute. The returned license is kept for disposal.
				lob = LicenseManager.Validate(typeof(Account), this);
			}
			else {
				lock (typeof(System.ComponentModel.LicenseManager)) {
					// The current context is saved so the finally block can restore it after
					// validating under a RuntimeLicenseContext. LockContext stops other code from
					// replacing the context meanwhile. Validation exceptions are discarded and no
					// license is stored.
					LicenseContext current = LicenseManager.CurrentContext;
					try {
						LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
						LicenseManager.LockContext(licenseManagerLock);
						LicenseManager.Validate(typeof(Account), this);
					} catch (Exception) {
					} finally {
						LicenseManager.UnlockContext(licenseManagerLock);
						LicenseManager.CurrentContext = current;
					}
				}
			}
		}
		
		[DefaultValue("QuickBooks Integrator 2022 - www.componentvendor.example")]
		[ParenthesizePropertyName(true)]
		[Editor("IxraRa.ZenviRio.AboutAccountTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[Description("Information about the component. Click to visit the product web page.")]
		public string About {
			// The setter at the next line discards every value, so this always returns the same
			// fixed build text.
			get {
				return "QuickBooks Integrator 2022 [Build 8741]";
			}
			set { }
		}
		
		[Browsable(false)]
		[Category("Account")]
		[Description("Runtime license key (derived automatically from the development license).")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[DefaultValue("")]
		public string RuntimeLicense {
			// Returns the cached key if it is non-empty. Otherwise it derives one with
			// LicenseHelper for product code 74 and caches it. If derivation throws, rtk stays
			// null and "" is returned; the error code written to e is not used.
			get {
				if (rtk != null && rtk.Length > 0) return rtk;
				try {
					int e = 0;
					rtk = LicenseHelper.GetRuntimeLicense(74, typeof(Account), ref e);
				} catch (Exception) { }
				return (rtk != null) ? rtk : "";
			}
			// Null and "" are ignored and leave the current key in place. For example, setting "-"
			// first stores "-" because its length is 1, then the next check resets rtk to null, so
			// the next get derives a key again.
			set {
				if (value != null && value.Length > 0) {
					rtk = value;
				}
				if (value == "-") rtk = null;
			}
		}
		
		/// <summary>
		/// Runs the license check once per instance. RTKCheck(): first call checks rtk, later calls
		/// return immediately.
		/// </summary>
		private void RTKCheck() {
			if (!rtk_pass) {
				LicenseHelper.CheckRuntimeLicense(74, typeof(Account), rtk);
				rtk_pass = true;
			}
		}
		
#region Event handling for event OnError
						
		public delegate void OnErrorHandler(object sender, AccountErrorEventArgs e);
		
		[Description("Information about errors during data delivery.")]
		public event OnErrorHandler OnError;
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireError(int errorCode, string description) {
			if (OnError != null) {
				AccountErrorEventArgs e = new AccountErrorEventArgs();
				e.Charset = obj.GetCharset();
				e._ErrorCode = errorCode;
				e._Description = description;
				try {
					// The call is marshalled only when an InvokeThrough context is set and differs
					// from the current thread's context. Otherwise the handler runs inline, for
					// example when invoker is null.
					if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
						InvokeEvent(OnError, e);
					} else OnError(this, e);
				} catch (Exception ex) {
					// The handler's exception is wrapped with code -1 so the engine can treat it
					// like its own errors.
					QuickBooksInterop.EngineException we = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
					obj.ReportError(we);
				}
			}
		}
		
#endregion
		
		
#region Event handling for event OnSSLServerAuthentication
						
		public delegate void OnSSLServerAuthenticationHandler(object sender, AccountSSLServerAuthenticationEventArgs e);
		
		[Description("Fired after the server presents its certificate to the client.")]
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
			if (OnSSLServerAuthentication != null) {
				AccountSSLServerAuthenticationEventArgs e = new AccountSSLServerAuthenticationEventArgs();
				e.Charset = obj.GetCharset();
				e._CertEncodedB = certEncoded;
				e._CertSubject = certSubject;
				e._CertIssuer = certIssuer;
				e._Status = status;
				e._Accept = accept[0];
				try {
					if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
						InvokeEvent(OnSSLServerAuthentication, e);
					} else OnSSLServerAuthentication(this, e);
				} catch (Exception ex) {
					QuickBooksInterop.EngineException we = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
					// A failing handler is first reported to OnError subscribers, then to the
					// engine.
					ReportEventError(we);
					obj.ReportError(we);
				}
				// The write-back also happens when the handler threw, so any change it made to
				// Accept before throwing still reaches the caller.
				accept[0] = e._Accept;
			}
		}
		
#endregion
		
		
#region Event handling for event OnSSLStatus
						
		public delegate void OnSSLStatusHandler(object sender, AccountSSLStatusEventArgs e);
		
		[Description("Shows the progress of the secure connection.")]
		public event OnSSLStatusHandler OnSSLStatus;
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLStatus(string message) {
			// Carries secure-connection progress text to OnSSLStatus. It uses the same marshalling
			// and error reporting as the other events.
			if (OnSSLStatus != null) {
				AccountSSLStatusEventArgs e = new AccountSSLStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message;
				try {
					if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
						InvokeEvent(OnSSLStatus, e);
					} else OnSSLStatus(this, e);
				} catch (Exception ex) {
					QuickBooksInterop.EngineException we = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
					ReportEventError(we);
					obj.ReportError(we);
				}
			}
		}
		
#endregion
		
		
#region Event handling for event OnStatus
						
		public delegate void OnStatusHandler(object sender, AccountStatusEventArgs e);
		
		[Description("Shows the progress of the QuickBooks connection.")]
		public event OnStatusHandler OnStatus;
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireStatus(string message) {
			// Carries connection progress text to OnStatus. A throwing handler is reported to
			// OnError and then to the engine.
			if (OnStatus != null) {
				AccountStatusEventArgs e = new AccountStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message;
				try {
					if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
						InvokeEvent(OnStatus, e);
					} else OnStatus(this, e);
				} catch (Exception ex) {
					QuickBooksInterop.EngineException we = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
					ReportEventError(we);
					obj.ReportError(we);
				}
			}
		}
		
#endregion
		
		
#region Event handling for event OnWarning
						
		public delegate void OnWarningHandler(object sender, AccountWarningEventArgs e);
		
		[Description("Fired when a warning occurs.")]
		public event OnWarningHandler OnWarning;
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireWarning(int code, string description) {
			// Passes a warning code and text to OnWarning. Unlike an error, this uses the same
			// report-to-OnError path as the status events when its handler throws.
			if (OnWarning != null) {
				AccountWarningEventArgs e = new AccountWarningEventArgs();
				e.Charset = obj.GetCharset();
				e._Code = code;
				e._Description = description;
				try {
					if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
						InvokeEvent(OnWarning, e);
					} else OnWarning(this, e);
				} catch (Exception ex) {
					QuickBooksInterop.EngineException we = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
					ReportEventError(we);
					obj.ReportError(we);
				}
			}
		}
		
#endregion
		
		/// <summary>
		/// Raises OnError directly on the current thread, without going through InvokeThrough. Only
		/// the code and description from the engine exception are filled in; Charset is left unset.
		/// </summary>
		private void ReportEventError(QuickBooksInterop.EngineException ce) {
			if (OnError != null) {
				AccountErrorEventArgs e = new AccountErrorEventArgs();
				e._ErrorCode = ce.GetCode();
				e._Description = ce.GetDescription();
				OnError(this, e);
			}
		}
		
		[Description("If set to a valid Control, all event calls are synchronized through it.")]
		[Browsable(true)]
		[DefaultValue(null)]
		public SynchronizationContext InvokeThrough {
			get {
				// Setting this changes where handlers run: once it is non-null, events fired from
				// a different context are posted to it and the firing thread waits.
				return invoker;
			}
			set {
				invoker = value;
			}
		}
		
		/// <summary>
		/// Runs a handler on the InvokeThrough context and blocks the calling thread until it has
		/// run. Post queues the work and returns at once, so the loop polls the finished flag every
		/// 10 ms under syncObj. The finally block sets the flag even when the handler throws, so
		/// the wait still ends; that exception is rethrown to the caller after the wait.
		/// </summary>
		private void InvokeEvent(Delegate onEventDelegate, object onEventArgs) {
			lock (syncObj) {
				bool finished = false;
				Exception handlerError = null;
				// The lambda's obj parameter is the unused Post state argument (null here). It
				// hides the engine field inside this block.
				invoker.Post(delegate(object obj) {
					try {
						onEventDelegate.DynamicInvoke(new object[] { this, onEventArgs });
					} catch (Exception ex) {
						// DynamicInvoke wraps a handler's exception in TargetInvocationException.
						// Unwrapping it lets the Fire method's catch block report the handler's
						// own message.
						handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex;
					} finally {
						finished = true;
					}
				}, null);
				// finished is written on the context's thread and read here. The loop keeps
				// polling until the finally block in the posted delegate has run.
				while (!finished)
					QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
				// Rethrowing on the firing thread lets the calling Fire method wrap and report the
				// failure as if the handler had run inline.
				if (handlerError != null) throw handlerError;
			}
		}
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("Gets or sets an object that can be used to synchronize access to this component.")]
		public object SyncRoot {
			get {
				// The sync root lives in the engine, so reading and assigning both go straight to
				// it.
				return obj.GetSyncRoot();
			}
			set {
				obj.SetSyncRoot(value);
			}
		}
		
		
		/*
		<summary>Account's name.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("Account's name.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string AccountName
		{
			get {
				try {
					return this.obj.GetAccountName();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetAccountName(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>Account number for this account.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("Account number for this account.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string AccountNumber
		{
			get {
				try {
					return this.obj.GetAccountNumber();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetAccountNumber(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>The type of account.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("The type of account.")]
		[DefaultValue(AccountTypeTypes.atUnspecified)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public AccountTypeTypes AccountType
		{
			get {
				try {
					// The engine's int is cast to the enum without a range check. An integer with
					// no named member comes back as an unnamed enum value.
					return ((IxraRa.ZenviRio.AccountTypeTypes)(this.obj.GetAccountType()));
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					// The enum is passed to the engine as its underlying int.
					this.obj.SetAccountType(((int)(value)));
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>The balance of this account, including sub-accounts.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("The balance of this account, including sub-accounts.")]
		[ReadOnly(true)]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Balance
		{
			get {
				try {
					// Read-only: the value is whatever the engine last holds; this class cannot
					// assign it.
					return this.obj.GetBalance();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>Bank account number for this account.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("Bank account number for this account.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string BankNumber
		{
			get {
				try {
					return this.obj.GetBankNumber();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetBankNumber(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>Description for this account.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("Description for this account.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string Description
		{
			get {
				try {
					return this.obj.GetDescription();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetDescription(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>Whether or not entity is active.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("Whether or not entity is active.")]
		[DefaultValue(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public bool IsActive
		{
			get {
				try {
					return this.obj.GetIsActive();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetIsActive(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>The opening balance of this account.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("The opening balance of this account.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string OpeningBalance
		{
			get {
				try {
					return this.obj.GetOpeningBalance();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetOpeningBalance(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>The opening balance date of this account.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("The opening balance date of this account.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string OpeningBalanceDate
		{
			get {
				try {
					return this.obj.GetOpeningBalanceDate();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetOpeningBalanceDate(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>Reference to parent Account .</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("Reference to parent Account .")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string ParentId
		{
			get {
				try {
					return this.obj.GetParentId();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetParentId(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>Reference to parent Account .</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("Reference to parent Account .")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string ParentName
		{
			get {
				try {
					return this.obj.GetParentName();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetParentName(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>An aggregate consisting of various QuickBooks connection properties.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("An aggregate consisting of various QuickBooks connection properties.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string QBConnectionString
		{
			get {
				try {
					// The getter reads through the QuickBooksConnector type while the setter calls
					// the engine directly. If the engine is not a QuickBooksConnector, the cast
					// throws InvalidCastException, which the EngineException handler does not
					// catch.
					return ((QuickBooksInterop.QuickBooksConnector)(this.obj)).GetConnectionString();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetConnectionString(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>The request aggregate.</summary>
		*/
		[Browsable(false)]
		[Category("Account")]
		[Description("The request aggregate.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string QBRequestAggregate
		{
			get {
				try {
					// Exposes the engine's outgoing XML as the request aggregate, readable and
					// assignable.
					return this.obj.GetOutgoingXml();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetOutgoingXml(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>The Id of the next message to be sent to QuickBooks.</summary>
		*/
		[Browsable(false)]
		[Category("Account")]
		[Description("The Id of the next message to be sent to QuickBooks.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string QBRequestId
		{
			get {
				try {
					// Maps to the engine's message set id, which names the next request.
					return this.obj.GetMessageSetId();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetMessageSetId(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>Defines whether the request is made online or stored offline.</summary>
		*/
		[Browsable(true)]
		[Category("Account")]
		[Description("Defines whether the request is made online or stored offline.")]
		[DefaultValue(AccountQBRequestModes.rmOnline)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public AccountQBRequestModes QBRequestMode
		{
			get {
				try {
					// Same unchecked int-to-enum cast as AccountType.
					return ((IxraRa.ZenviRio.AccountQBRequestModes)(this.obj.GetRequestMode()));
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetRequestMode(((int)(value)));
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>The last QBXML response aggregate received from QuickBooks.</summary>
		*/
		[Browsable(false)]
		[Category("Account")]
		[Description("The last QBXML response aggregate received from QuickBooks.")]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string QBResponseAggregate
		{
			get {
				try {
					// Reading returns the engine's stored response XML.
					return this.obj.GetResponseXml();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					// Assigning hands the text to HandleResponse, so the engine processes it
					// rather than just storing it.
					this.obj.HandleResponse(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>The version of QBXML used in the outgoing message.</summary>
		*/
		[Browsable(false)]
		[Category("Account")]
		[Description("The version of QBXML used in the outgoing message.")]
		[DefaultValue("3.0")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string QBXMLVersion
		{
			get {
				try {
					// Forwards to the engine's QBXML version setting for outgoing messages.
					return this.obj.GetQbXmlVersion();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
			set {
				try {
					this.obj.SetQbXmlVersion(value);
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/*
		<summary>An alphanumerical identifier generated by the server.</summary>
		*/
		[Browsable(false)]
		[Category("Account")]
		[Description("An alphanumerical identifier generated by the server.")]
		[ReadOnly(true)]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string RefId
		{
			get {
				try {
					// Read-only identifier taken from the engine.
					return this.obj.GetRefId();
				}
				catch (QuickBooksInterop.EngineException _ex) {
					throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
				}
			}
		}
		
		/// <summary>
		/// Every operation checks the runtime license before it reaches the engine. Engine failures
		/// are rewrapped as ZenviRioAccountException, so callers catch only that type.
		/// </summary>
		public void Add() {
			RTKCheck();
			try {
				this.obj.Add();
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Asks the engine for the status of a request by id and returns its text.
		/// </summary>
		public string CheckRequestStatus(string requestId) {
			RTKCheck();
			try {
				return this.obj.GetRequestStatus(requestId);
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Closes the engine's connection after the license check.
		/// </summary>
		public void CloseQBConnection() {
			RTKCheck();
			try {
				this.obj.CloseConnection();
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Four exact keys are answered here without calling RTKCheck, for example "BuildInfo"
		/// returns "22.0.8741". A string such as " usefipscompliantapi=true" passes the FIPS test:
		/// leading spaces are trimmed, the prefix match ignores case, and '=' appears after index
		/// 0. The FIPS license is then checked before the key is passed on to the engine. A null
		/// string skips every special case and goes to the engine.
		/// </summary>
		public string Config(string configurationString) {
			if (configurationString == "NodeID")
				return QuickBooksInterop.NodeIdentity.GetNodeId();
			else if (configurationString == "BuildInfo")
				return "22.0.8741";
			else if (configurationString == "MajorVersion")
				return "22";
			else if (configurationString == "LicenseInfo") return QuickBooksInterop.LicenseHelper.GetLicenseInfo(74, typeof(Account), rtk, "");
			else if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {
				QuickBooksInterop.LicenseHelper.CheckFipsLicense(rtk);
			}
			// Every key not answered above, including FIPS settings, needs the runtime license
			// before the engine sees it.
			RTKCheck();
			try {
				return this.obj.Config(configurationString);
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Removes the current account through the engine.
		/// </summary>
		public void Delete() {
			RTKCheck();
			try {
				this.obj.Delete();
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Looks up the account by its id through the engine's GetById.
		/// </summary>
		public void Get(string id) {
			RTKCheck();
			try {
				this.obj.GetById(id);
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Looks up the account by its full name.
		/// </summary>
		public void GetByName(string fullName) {
			RTKCheck();
			try {
				this.obj.GetByName(fullName);
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Loads QBXML text as a response through LoadResponse, which is a different engine call
		/// from the QBResponseAggregate setter's HandleResponse.
		/// </summary>
		public void ImportQBXML(string XMLData) {
			RTKCheck();
			try {
				this.obj.LoadResponse(XMLData);
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Opens the engine's connection. Operations that reach the engine run after the same
		/// license check.
		/// </summary>
		public void OpenQBConnection() {
			RTKCheck();
			try {
				this.obj.Connect();
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Clears the engine's request state via ResetRequestState.
		/// </summary>
		public void Reset() {
			RTKCheck();
			try {
				this.obj.ResetRequestState();
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
		
		/// <summary>
		/// Sends the current values as a modify request, which goes to the engine's Modify.
		/// </summary>
		public void Update() {
			RTKCheck();
			try {
				this.obj.Modify();
			}
			catch (QuickBooksInterop.EngineException _ex) {
				throw new IxraRa.ZenviRio.ZenviRioAccountException(_ex);
			}
		}
	}
	#pragma warning restore 1591
}
