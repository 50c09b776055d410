/*
 * Wraps a CheckTransaction engine in a designer-friendly Component that exposes check fields as
 * properties and engine operations as methods. The constructor builds the engine around a shared
 * lock object, seeds its fields, then validates a license from a supplied runtime key or through
 * LicenseManager. Public methods call RTKCheck first and convert EngineException into
 * ZenviRioCheckException, while property accessors only convert. The engine calls back through the
 * Fire methods, which build event args and run handlers directly or post them to the InvokeThrough
 * context. Handler exceptions are reported back to the engine, and Dispose releases the license
 * and the engine.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Security.Cryptography.X509Certificates;

using System.Threading;

using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	[DefaultEvent("OnWarning")]
	[LicenseProvider(typeof(IxraRa.ZenviRio.CheckExtraValues))]
	public class Check : System.ComponentModel.Component, QuickBooksInterop.IConnectionComponent2, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase {
		/// <summary>
		/// Engine that holds all transaction state; every property and method forwards to it, and
		/// it is created once in the constructor and disposed in MyDispose.
		/// </summary>
		private CheckTransaction obj;
		/// <summary>
		/// Lock object created in the constructor and given to the engine; InvokeEvent locks and
		/// waits on it to serialize marshalled events.
		/// </summary>
		private object syncObj;
		/// <summary>
		/// Runtime license key; null until supplied to the constructor or RuntimeLicense, or
		/// fetched lazily by the RuntimeLicense getter.
		/// </summary>
		private string rtk;

		#region _LicenseHandling_
		/// <summary>
		/// Only set by the plain LicenseManager.Validate path at the end of the constructor; the
		/// web-context path discards its result, so lob stays null there.
		/// </summary>
		private System.ComponentModel.License lob = null;

		/// <summary>
		/// Static key shared by every instance, so LockContext and UnlockContext always pair on the
		/// same object around the temporary context swap.
		/// </summary>
		private static readonly object licenseManagerLock = new object();

		private static object httpCtx = null;
		
		/// <summary>
		/// Returns httpCtx when it is set, otherwise the base lookup; any exception is swallowed
		/// and treated as no context, which sends the constructor to the plain Validate branch.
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

		#region _Constructors_
		public Check() : this(null, null) { }

		public Check(string rtk) : this(null, rtk) { }

		public Check(System.ComponentModel.IContainer container) : this(container, null) { }

		/// <summary>
		/// Set only after ValidateRuntimeLicense returns, so a rejected key leaves it false and the
		/// next guarded call validates again.
		/// </summary>
		private bool rtk_pass = false;

		public Check(System.ComponentModel.IContainer container, string rtk) : base() {
			// Registering with the container first means the container can dispose this component
			// even when a later constructor step fails.
			if (container != null) container.Add(this);
			try {
				this.syncObj = new object();
				// The engine gets this component so it can raise events through the Fire methods,
				// and the same lock object that InvokeEvent uses.
				obj = new CheckTransaction(this, syncObj);
				// Seeds each engine field in turn; an EngineException from any call skips the
				// remaining calls, because the catch below discards it and leaves those fields at
				// the engine's own defaults.
				obj.SetCharset(/*Charset=*/"ZenviRio");
				obj.SetMessageLibraryVersion(/*MessageLibraryVersion=*/"8741");
				obj.SetOutgoingXml(/*AccountId=*/"");
				obj.IsVersionSupported(/*AccountName=*/"");
				obj.SetAddress(/*Address=*/"");
				obj.SetIsToBePrinted(/*IsToBePrinted=*/false);
				obj.SetMemo(/*Memo=*/"");
				obj.SetPayeeId(/*PayeeId=*/"");
				obj.SetPayeeName(/*PayeeName=*/"");
				obj.SetConnectionString(/*QBConnectionString=*/"");
				obj.SetRequestMode(/*QBRequestMode=*/0);
				obj.SetRefNumber(/*RefNumber=*/"");
				obj.LoadResponse(/*TransactionDate=*/"");
			} catch (QuickBooksInterop.EngineException e) { }
			
			// Any non-null key, including an empty one, takes this path and is validated at once;
			// exceptions from RTKCheck are not caught and escape the constructor.
			if (rtk != null) {
				this.rtk = rtk;
				RTKCheck();
			}
			else if (GetHttpContext() != null && System.ComponentModel.LicenseManager.CurrentContext.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime) {
				// Locking on the LicenseManager type serializes the process-wide CurrentContext
				// swap between threads; any exception from Validate is discarded, and the old
				// context is restored in finally.
				lock (typeof(System.ComponentModel.LicenseManager)) {
					System.ComponentModel.LicenseContext oldContext = System.ComponentModel.LicenseManager.CurrentContext;
					try {
						System.ComponentModel.LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
						// While the context is locked with this key, other code cannot replace
						// CurrentContext until the matching UnlockContext.
						System.ComponentModel.LicenseManager.LockContext(licenseManagerLock);
						System.ComponentModel.LicenseManager.Validate(typeof(Check), this);
					}
					catch (Exception e) { }
					finally {
						// Unlocking must come before restoring the old context, because
						// LicenseManager refuses to change CurrentContext while it is locked.
						System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
						System.ComponentModel.LicenseManager.CurrentContext = oldContext;
					}
				}
			}
			else this.lob = System.ComponentModel.LicenseManager.Validate(typeof(Check), this);
		}
		#endregion

		#region _Configuration_
		[Editor("IxraRa.ZenviRio.AboutCheckTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[ParenthesizePropertyName(true)]
		[Description("Information about the component. Click to visit the product web page.")]
		[DefaultValue("QuickBooks Integrator 2022 - www.4ixrara.com")]
		public string About {
			// Always returns a fixed string; the empty setter lets designer serialization assign
			// the property without any effect.
			get { return "QuickBooks Integrator 2022 [Build " + "8741]";}
			set { }
		}
		
		[Category("Check")]
		[Description("Runtime license key (derived automatically from the development license).")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public string RuntimeLicense {
			get { 
				// A cached non-empty key is returned as is; otherwise LicenseHelper derives one
				// and caches it in rtk, and a failure leaves rtk unchanged so the getter returns
				// "" when no key exists.
				if (this.rtk != null && this.rtk.Length > 0) return rtk;
				try {
					// Passed by reference to GetRuntimeLicense; its value after the call is not
					// read here.
					int c = 0;
					rtk = QuickBooksInterop.LicenseHelper.GetRuntimeLicense(32, typeof(Check), ref c);
				}
				catch (Exception e) { }
				return rtk != null ? rtk : "";
			}
			set {
				// Null or empty values leave the key unchanged. The value "-" first stores "-" and
				// then clears it, so the next getter call derives a fresh key.
				if (value != null && value.Length > 0) {
					rtk = value;
				}
				if (value == "-") rtk = null;
			}
		}

		private void RTKCheck() {
			// Runs at most one successful validation per instance; every public method calls it
			// except Config's keyword queries, and property accessors skip it.
			if (!rtk_pass) {
				QuickBooksInterop.LicenseHelper.ValidateRuntimeLicense(32, typeof(Check), rtk);
				rtk_pass = true;
			}
		}
		#endregion

		#endregion

		#region _Destructor_
		private void MyDispose() {
			// lob is nulled after disposal so a second Dispose does not dispose it again; obj is
			// not nulled, so its Dispose runs on each call.
			if (lob != null) {
				lob.Dispose();
				lob = null;
			}
			if (obj != null) obj.Dispose();
		}
		
		protected override void Dispose(bool disposing) {
			// The finally block lets base cleanup run even when disposing the license or the
			// engine throws.
			try { MyDispose(); } finally { base.Dispose(disposing); }
		}
		#endregion

		#region _SynchronizationHandling_
		public delegate void OnErrorHandler(object sender, CheckErrorEventArgs e);
		
		[Description("Information about errors during data delivery.")]
		public event OnErrorHandler OnError;
		
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void FireError(int errorCode, string description) {
			if (OnError != null) {
				CheckErrorEventArgs e = new CheckErrorEventArgs();
				e.Charset = obj.GetCharset();
				e._ErrorCode = errorCode;
				e._Description = description;
				
				try {
					// Events are marshalled only when an invoker is set and differs from the
					// current thread's context. On a worker thread where Current is null, any set
					// invoker causes marshalling.
					if (invoker != null && !(invoker.Equals(SynchronizationContext.Current))) {
						// We have a SynchronizationContext but it is not for the current thread. Use that context to fire the event
						InvokeEvent(OnError, e);
					} else OnError(this, e);
				} catch (Exception ex) {
					// The handler's own failure goes only to the engine and not to
					// ReportEventError, which would run the same OnError handlers again.
					EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
					obj.ReportError(ce);					
				}
			}
		}
		
		public delegate void OnSSLServerAuthenticationHandler(object sender, CheckSSLServerAuthenticationEventArgs e);
		
		[Description("Fired after the server presents its certificate to the client.")]
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
		
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
			if (OnSSLServerAuthentication != null) {
				CheckSSLServerAuthenticationEventArgs e = new CheckSSLServerAuthenticationEventArgs();
				e.Charset = obj.GetCharset();
				e._CertEncodedB = certEncoded;
				e._CertSubject = certSubject;
				e._CertIssuer = certIssuer;
				e._Status = status;
				e._Accept = accept[0];
				
				try {
					if (invoker != null && !(invoker.Equals(SynchronizationContext.Current))) {
						// We have a SynchronizationContext but it is not for the current thread. Use that context to fire the event
						InvokeEvent(OnSSLServerAuthentication, e);
					} else OnSSLServerAuthentication(this, e);
				} catch (Exception ex) {
					EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
					// A handler failure is first sent to OnError handlers on the current thread,
					// then to the engine; an exception thrown inside ReportEventError is not
					// caught here.
					this.ReportEventError(ce);
					obj.ReportError(ce);
				}
				// The copy-back also runs after a handler exception, so whatever Accept held when
				// the handler failed is returned to the engine.
				accept[0] = e._Accept;
			}
		}
		
		public delegate void OnSSLStatusHandler(object sender, CheckSSLStatusEventArgs e);
		
		[Description("Shows the progress of the secure connection.")]
		public event OnSSLStatusHandler OnSSLStatus;
		
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void FireSSLStatus(string message) {
			// Same dispatch as FireError. Because this is a notification, nothing is read back
			// from the args after the handler runs.
			if (OnSSLStatus != null) {
				CheckSSLStatusEventArgs e = new CheckSSLStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message;
				
				try {
					if (invoker != null && !(invoker.Equals(SynchronizationContext.Current))) {
						// We have a SynchronizationContext but it is not for the current thread. Use that context to fire the event
						InvokeEvent(OnSSLStatus, e);
					} else OnSSLStatus(this, e);
				} catch (Exception ex) {
					EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
					this.ReportEventError(ce);
					obj.ReportError(ce);
				}
			}
		}
		
		public delegate void OnStatusHandler(object sender, CheckStatusEventArgs e);
		
		[Description("Shows the progress of the QuickBooks connection.")]
		public event OnStatusHandler OnStatus;
		
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void FireStatus(string message) {
			// Dispatch and error reporting match FireSSLStatus; only the args type and the message
			// text differ.
			if (OnStatus != null) {
				CheckStatusEventArgs e = new CheckStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message;
				
				try {
					if (invoker != null && !(invoker.Equals(SynchronizationContext.Current))) {
						// We have a SynchronizationContext but it is not for the current thread. Use that context to fire the event
						InvokeEvent(OnStatus, e);
					} else OnStatus(this, e);
				} catch (Exception ex) {
					EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
					this.ReportEventError(ce);
					obj.ReportError(ce);
				}
			}
		}
		
		public delegate void OnWarningHandler(object sender, CheckWarningEventArgs e);
		
		[Description("Fired when a warning occurs.")]
		public event OnWarningHandler OnWarning;
		
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void FireWarning(int code, string description) {
			// Dispatch and error reporting match FireSSLStatus, with the warning code and
			// description copied into the args.
			if (OnWarning != null) {
				CheckWarningEventArgs e = new CheckWarningEventArgs();
				e.Charset = obj.GetCharset();
				e._Code = code;
				e._Description = description;
				
				try {
					if (invoker != null && !(invoker.Equals(SynchronizationContext.Current))) {
						// We have a SynchronizationContext but it is not for the current thread. Use that context to fire the event
						InvokeEvent(OnWarning, e);
					} else OnWarning(this, e);
				} catch (Exception ex) {
					EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
					this.ReportEventError(ce);
					obj.ReportError(ce);
				}
			}
		}
		
		private void ReportEventError(EngineException ce) {
			// Calls OnError directly on the current thread, ignoring InvokeThrough, and does
			// nothing without handlers.
			if (OnError != null) {
				CheckErrorEventArgs ee = new CheckErrorEventArgs();
				ee._ErrorCode = ce.GetCode();
				ee._Description = ce.GetDescription();
				OnError(this, ee);
			}
		}

		/// <summary>
		/// While null, every event runs on the thread that called the Fire method.
		/// </summary>
		SynchronizationContext invoker = null;
		/// If set to a valid Control, all event calls are synchronized through it.
		[DefaultValue(null)]		
		[Browsable(true)]
		[Description("If set to a valid Control, all event calls are synchronized through it.")]
		public SynchronizationContext InvokeThrough
		{
			get	{
				return invoker;
			}
			set	{
				invoker = value;
				
			}
		}

		/// <summary>
		/// Posts the handler to the invoker and blocks the firing thread until it finishes, so Fire
		/// methods can read the args back, as FireSSLServerAuthentication does with Accept. Holding
		/// syncObj allows only one marshalled event at a time.
		/// </summary>
		private void InvokeEvent(Delegate onEventDelegate, object onEventArgs) {
			// Shouldn't get called unless invoker is set and doesn't match current thread
			lock (syncObj) {// This lock ensures events are invoked sequentially and only once the calling thread has synchronized its own data and settings.
				// The flag is set in a finally block so that the waiting thread is released even
				// when the handler throws. An exception from a posted handler is rethrown here
				// after the wait, so the catch in the Fire methods sees it.
				bool finished = false;
				Exception handlerError = null;
				invoker.Post(delegate {
					try {
					    onEventDelegate.DynamicInvoke(new Object[] {this, onEventArgs});
					} catch (Exception ex) {
					    // DynamicInvoke wraps handler exceptions in TargetInvocationException, so
					    // the inner exception is unwrapped to give the handler's own message to
					    // the Fire methods.
					    handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex;
					} finally {
					     finished = true;
					}
				}, null);
				// While the above registered delegate finishes it own execution, keep in sync with it.
				while (!finished) ThreadWaiter.Wait(syncObj, 10);
				// Rethrown on the firing thread so the Fire method's catch treats a posted handler
				// failure like a direct one.
				if (handlerError != null) throw handlerError;
			}
		}
		#endregion

		#region _SyncRoot_

		[Description("Gets or sets an object that can be used to synchronize access to this component.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object SyncRoot
		{
			get {
				// The sync root lives in the engine; setting it does not reassign the syncObj
				// field that InvokeEvent locks.
				return obj.GetSyncRoot();
			}
			set {
				this.obj.SetSyncRoot(value);
			}
		}
		#endregion

		#region _Properties_
		[Category("Check")]
		[DefaultValue("")]
		[Description("Reference to account from which funds are being drawn.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string AccountId {
			get {
				try {
					return obj.GetOutgoingXml();
				}
				catch (EngineException ex) {
					// Property accessors follow the same rule: engine failures surface as
					// ZenviRioCheckException, and nothing is retried.
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetOutgoingXml(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("Reference to account from which funds are being drawn.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string AccountName {
			get {
				try {
					return obj.GetQbXmlVersion();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.IsVersionSupported(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("Address printed on the check.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string Address {
			get {
				try {
					return obj.GetAddress();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetAddress(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("Amount of transaction.")]
		[Browsable(true)]
		[ReadOnly(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Amount {
			get {
				try {
					return obj.ExportOverWeb();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[Description("Collection of line items indicating individual expenses.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ExpenseLineList Expenses {
			get {
				try {
					// Each read builds a new ExpenseLineList over the engine's data, so two reads
					// do not return the same object.
					return new ExpenseLineList(((LineItemTransactionRequest)obj).IsExtendedRegion(), false);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue(false)]
		[Description("Whether this transaction is to be printed.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public bool IsToBePrinted {
			get {
				try {
					return obj.IsExtendedRegion();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetIsToBePrinted(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[Description("Collection of line items.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public StandardItemList LineItems {
			get {
				try {
					// Like Expenses, each read returns a new StandardItemList wrapper over the
					// engine's line item collection.
					return new StandardItemList(obj.GetLineItemCollection(), false);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("Memo to appear on internal reports only.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string Memo {
			get {
				try {
					return obj.GetConnectionString();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetMemo(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("Reference to payee of check.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string PayeeId {
			get {
				try {
					return obj.Cancel();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetPayeeId(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("Reference to payee of check.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string PayeeName {
			get {
				try {
					return obj.HasConnectionInfo();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetPayeeName(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("An aggregate consisting of various QuickBooks connection properties.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string QBConnectionString {
			get {
				try {
					return ((QuickBooksConnector)obj).GetConnectionString();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetConnectionString(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("The request aggregate.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string QBRequestAggregate {
			get {
				try {
					return ((XmlRequestBase2)obj).GetOutgoingXml();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					((XmlRequestBase2)obj).SetOutgoingXml(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("The Id of the next message to be sent to QuickBooks.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string QBRequestId {
			get {
				try {
					return obj.GetMessageSetId();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetMessageSetId(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue(CheckQBRequestModes.rmOnline)]
		[Description("Defines whether the request is made online or stored offline.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public CheckQBRequestModes QBRequestMode {
			get {
				try {
					// The engine stores the mode as an int; the cast back to the enum does not
					// check that the value is a defined member.
					return (CheckQBRequestModes) obj.GetRequestMode();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					// Stored in the engine as the enum's underlying int value.
					obj.SetRequestMode((int) value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("The last QBXML response aggregate received from QuickBooks.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string QBResponseAggregate {
			get {
				try {
					return ((XmlRequestBase2)obj).GetResponseXml();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.HandleResponse(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("3.0")]
		[Description("The version of QBXML used in the outgoing message.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string QBXMLVersion {
			get {
				try {
					return ((QuickBooksConnector)obj).GetQbXmlVersion();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetQbXmlVersion(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("An alphanumerical identifier generated by the server.")]
		[Browsable(false)]
		[ReadOnly(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string RefId {
			get {
				try {
					return ((TransactionBase2)obj).HasConnectionInfo();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("Reference number for the transaction.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string RefNumber {
			get {
				try {
					return ((TransactionBase2)obj).Cancel();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.SetRefNumber(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		[Category("Check")]
		[DefaultValue("")]
		[Description("Date of transaction.")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public string TransactionDate {
			get {
				try {
					return obj.GetProductName();
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
			set {
				try {
					obj.LoadResponse(value);
				}
				catch (EngineException ex) {
					throw new ZenviRioCheckException(ex);
				}
			}
		}

		#endregion

		#region _Methods_
		public void Add() {
			// RTKCheck runs outside the try, so a license failure reaches the caller unwrapped
			// rather than as ZenviRioCheckException.
			RTKCheck();
			try {
				obj.Add();
			}
			catch (EngineException ex) {
				// Only EngineException is wrapped in ZenviRioCheckException. Any other exception type
				// reaches the caller unchanged.
				throw new ZenviRioCheckException(ex);
			}
		}

		public void Cancel() {
			// Same pattern as Add: license check first, then the engine call through a
			// TransactionRequest cast, with only EngineException wrapped.
			RTKCheck();
			try {
				((TransactionRequest)obj).Cancel();
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public string CheckRequestStatus(string requestId) {
			RTKCheck();
			try {
				// Returns the engine's status text for the given request id; the component itself
				// keeps no state about it.
				return obj.GetRequestStatus(requestId);
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public void CloseQBConnection() {
			RTKCheck();
			try {
				// Asks the engine to close the connection opened by OpenQBConnection.
				obj.CloseConnection();
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public string Config(string configurationString) {
			// The four keywords here are answered before RTKCheck, so they work without a
			// validated key; matching is exact and case-sensitive, and "Nodeid" falls through to
			// the engine.
			if (configurationString == "NodeID") return NodeIdentity.GetNodeId();
if (configurationString == "BuildInfo") return "22.0.8741";
if (configurationString == "MajorVersion") return "22";
if (configurationString == "LicenseInfo") return QuickBooksInterop.LicenseHelper.GetLicenseInfo(32, typeof(Check), rtk, "");

			// Leading spaces are trimmed and case is ignored, and an '=' is required after the
			// first character: " usefipscompliantapi=true" qualifies, while "UseFIPSCompliantAPI"
			// alone does not. The value after '=' is not read here, and the string still goes on
			// to the engine.
			if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
			{
				QuickBooksInterop.LicenseHelper.EnableFips(rtk);
			}
			
			// Every other string, including null, is validated against the license and then passed
			// unchanged to the engine.
			RTKCheck();
			try {
				return obj.Config(configurationString);
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public void Delete() {
			RTKCheck();
			try {
				// Forwards to the engine's Delete with the usual license check and exception
				// wrapping.
				obj.Delete();
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public void Get(string id) {
			RTKCheck();
			try {
				// Loads the record with the given id into the engine; afterwards the property
				// getters read the engine's state.
				obj.GetById(id);
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public string GetCustomField(string fieldName) {
			RTKCheck();
			try {
				// Reads a custom field from the engine's current state and returns its value.
				return obj.GetCustomField(fieldName);
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public void ImportQBXML(string XMLData) {
			RTKCheck();
			try {
				((XmlRequestBase2)obj).LoadResponse(XMLData);
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public void OpenQBConnection() {
			RTKCheck();
			try {
				// Opens the engine's connection using the current connection settings, such as
				// QBConnectionString.
				obj.Connect();
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public void Reset() {
			RTKCheck();
			try {
				// Clears the engine's request state, which the property getters read from.
				obj.ResetRequestState();
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public void SetCustomField(string fieldName, string fieldValue) {
			RTKCheck();
			try {
				// Writes the named custom field into the engine's state.
				obj.SetCustomField(fieldName, fieldValue);
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		public void Update() {
			RTKCheck();
			try {
				// Update maps to the engine's Modify operation.
				obj.Modify();
			}
			catch (EngineException ex) {
				throw new ZenviRioCheckException(ex);
			}
		}

		#endregion
	}
}
