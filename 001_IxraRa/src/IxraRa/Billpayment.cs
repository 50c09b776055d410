/******************************************************************************
  ZenviRio - Billpayment Class Definition

  PURPOSE

  Use the Billpayment class to pay one or more transactions (usually bills) 
  using either checking or a credit card.

******************************************************************************/
using System;
namespace IxraRa
{
	namespace ZenviRio
	{
		using System.ComponentModel;

		/// <summary>
		/// The Billpayment type implements the ZenviRio Billpayment control.
		/// </summary>
		[DefaultEvent("OnWarning")]
		[LicenseProvider(typeof(BillpaymentExtraValues))]
		public class Billpayment : System.ComponentModel.Component
			, QuickBooksInterop.IQbComponent
			, QuickBooksInterop.IConfigurable
			, QuickBooksInterop.ConnectionBase
		{
			/* Private fields. */
			private static readonly object licenseManagerLock = new object();
			/// <summary>
			/// Checked first by GetHttpContext. When it is null, the lookup falls through to
			/// GetHttpContextBase.
			/// </summary>
			private static object httpCtx = null;
			
			/// <summary>
			/// Engine object that holds all transaction state. It receives this component and
			/// syncObj at construction, and every property and operation below forwards to it.
			/// </summary>
			private QuickBooksInterop.BillPaymentTransaction obj;
			/// <summary>
			/// Lock object shared with the engine through its constructor. InvokeEvent also holds
			/// it to serialize marshalled event calls and waits on it while a posted handler runs.
			/// </summary>
			private object syncObj;
			/// <summary>
			/// Runtime key. It comes from the constructor or the RuntimeLicense setter, or the
			/// RuntimeLicense getter fetches it lazily. RTKCheck validates it, and Config passes it
			/// to the license-info and FIPS helpers.
			/// </summary>
			private string rtk;
			/// <summary>
			/// License returned by LicenseManager.Validate. It is assigned only on the
			/// constructor's final licensing branch and is released in MyDispose.
			/// </summary>
			private System.ComponentModel.License lob;
			
			/// <summary>
			/// Backing delegate for OnError. FireError invokes it, and ReportEventError also
			/// invokes it directly when another event's handler throws.
			/// </summary>
			private OnErrorHandler fk;
			/// <summary>
			/// Backing delegates for the other four events, one per event. Each is swapped
			/// atomically by its event's add/remove accessors and tested for null before any
			/// argument object is built.
			/// </summary>
			private OnSSLServerAuthenticationHandler fl;
			private OnSSLStatusHandler fn;
			private OnStatusHandler ga;
			private OnWarningHandler gb;
			
			/// <summary>
			/// Optional context set through InvokeThrough. When it is set and differs from the
			/// caller's current context, the Fire methods hand handlers to InvokeEvent instead of
			/// calling them inline.
			/// </summary>
			private System.Threading.SynchronizationContext invoker;
			
			/// <summary>
			/// Returns the current HttpContext instance (using reflection). This is to avoid a direct dependency on System.Web.
			/// </summary>
			private static object GetHttpContext() {
				// Any exception during the lookup turns into null. The constructor then treats it
				// as "no web context" and takes the plain LicenseManager.Validate branch.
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
			/// Billpayment constructor.
			/// </summary>
			public Billpayment()
				: this(null, null)
			{
			}

			/// <summary>
			/// Billpayment constructor.
			/// </summary>
			/// <param name="rtk">Runtime key.</param>
			public Billpayment(string rtk)
				: this(null, rtk)
			{
			}
			
			/// <summary>
			/// Billpayment constructor.
			/// </summary>
			/// <param name="container">Parent container.</param>
			public Billpayment(System.ComponentModel.IContainer container)
				: this(container, null)
			{
			}
			
			/// <summary>
			/// Becomes true after the first CheckRuntimeKey call returns, so later RTKCheck calls
			/// skip the helper. If the helper throws, the flag stays false and the next call checks
			/// again.
			/// </summary>
			private bool rtk_pass = false;
			
			/// <summary>
			/// Billpayment constructor.
			/// </summary>
			/// <param name="container">Parent container.</param>
			/// <param name="rtk">Runtime key.</param>
			public Billpayment(System.ComponentModel.IContainer container, string rtk)
			{
				// Once added to a container, disposing that container disposes this component too,
				// which runs Dispose(bool) and releases the engine and license.
				if (container != null)
					container.Add(this);
				
				// Engine creation and default seeding. An EngineException raised here is caught
				// and dropped, so construction continues into the licensing steps below.
				try {
					syncObj = new object();
					obj = new QuickBooksInterop.BillPaymentTransaction(this, syncObj);
					// Each call below seeds one property with its default through the same engine
					// call that property's setter uses. For example, CheckSupported("") is what
					// the APAccountId setter calls, and SetPaymentMethod(0) matches
					// PaymentMethod's setter. The trailing comments name the property.
					obj.SetNamespace("ZenviRio"); // namespace
			obj.SetBuildNumber("8741"); // ver
			obj.CheckSupported(""); // apaccountid
			obj.BuildGetQuery(""); // apaccountname
			obj.SetBankAccountId(""); // bankaccountid
			obj.IsVersionCompatible(""); // bankaccountname
			obj.SetCreditCardAccountId(""); // creditcardid
			obj.SetCreditCardAccountName(""); // creditcardname
			obj.SetIsToBePrinted(false); // isprinted
			obj.AddDataExt(""); // memo
			obj.SetPayeeEntityId(""); // payee
			obj.SetPayeeEntityName(""); // payeename
			obj.SetPaymentMethod(0); // paymentmethod
			obj.SetConnectionString(""); // qbconnectionstring
			obj.SetRequestMode(0); // qbrequestmode
			obj.SetRefNumber(""); // refnumber
			obj.SetTransactionDate(""); // trndate
				} catch (QuickBooksInterop.EngineException e) {
				}
				
				// There are three licensing branches. An explicit key is stored and checked at
				// once by RTKCheck. A web runtime validates under a temporary
				// RuntimeLicenseContext. Otherwise the standard LicenseManager.Validate runs,
				// which throws LicenseException when no valid license is found.
				if (rtk != null)
				{
					this.rtk = rtk;
					RTKCheck();
				}
				else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime)
				{
					// LicenseManager.CurrentContext is process-wide. The swap-validate-restore
					// sequence is therefore serialized across threads by locking on the
					// LicenseManager type.
					lock (typeof(LicenseManager)) {
						LicenseContext prevCtx = LicenseManager.CurrentContext;
						try {
							LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
							// LockContext keeps other code from replacing the context while
							// Validate runs. On this branch the returned license is not kept, and
							// any failure is swallowed by the catch.
							LicenseManager.LockContext(licenseManagerLock);
							LicenseManager.Validate(typeof(Billpayment), this);
						} catch (System.Exception e) {
							//ignored
						} finally {
							// Unlocking has to come before the restore, because assigning
							// CurrentContext while it is locked throws InvalidOperationException.
							LicenseManager.UnlockContext(licenseManagerLock);
							LicenseManager.CurrentContext = prevCtx;
						}
					}
				}
				else
				{
					// Unlike the web branch, a failure here propagates out of the constructor. The
					// returned license is kept in lob until disposal.
					lob = System.ComponentModel.LicenseManager.Validate(typeof(Billpayment), this);
				}
			}
			
			[DefaultValue("QuickBooks Integrator 2022 - www.vendor.example")]
			[ParenthesizePropertyName(true), Description("Information about the component. Click to visit the product web page.")]
			[Editor("IxraRa.ZenviRio.AboutBillpaymentTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
			public string About
			{
				// Returns a fixed text, and the setter below discards whatever is assigned.
				get { return "QuickBooks Integrator 2022 [Build 8741]"; }
				set { }
			}
				
			[Category("BillPayment")][Description("Runtime license key (derived automatically from the development license).")]
			[Browsable(false)][DefaultValue("")]
			[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
			public string RuntimeLicense {
				get {
					// A cached non-empty key wins. Otherwise LicenseHelper.GetRuntimeKey is called
					// and its converted result is stored in rtk, so later reads reuse it once it
					// is non-empty.
					if (rtk != null && rtk.Length > 0) return rtk;
					try {
						int m = 0;
						rtk = System.Convert.ToString(QuickBooksInterop.LicenseHelper.GetRuntimeKey(51, typeof(Billpayment), ref m));
					} catch (System.Exception e) {
						// ignored
					}
					// Failures from the helper are swallowed, so the getter returns "" instead of
					// throwing when no key can be obtained.
					return rtk ?? "";
				}
				set {
					// Null or empty values leave the current key unchanged.
					if (value != null && value.Length > 0) {
						rtk = value;
					}
					// "-" first passes the non-empty check above and is stored, then this line
					// clears it. Assigning "-" therefore resets rtk to null, and the next get
					// fetches a key again.
					if (value == "-") rtk = null; // for VS designer to serialize this key, too
				}
			}
		
			private void RTKCheck() {
				// Called from the constructor when a key is given and at the start of each
				// operation under Methods, except the four fixed Config keys. Property accessors
				// and Fire methods never call it.
				if (!rtk_pass) {
					// Nothing here catches a failure from the helper. It reaches the caller of the
					// public method before the engine is touched, and rtk_pass stays false.
					QuickBooksInterop.LicenseHelper.CheckRuntimeKey(51, typeof(Billpayment), rtk);
					rtk_pass = true;
				}
			}
			
			private void MyDispose()
			{
				// The license is disposed and nulled, so a second Dispose call finds nothing left
				// to release.
				if (lob != null) { lob.Dispose(); lob = null; }
				if (obj != null) obj.Dispose();
			}
			
			/// <summary>
			/// This method is called by the framework when the object is about to be destroyed.
			/// </summary>
			/// <param name="disposing">Whether the object is being disposed.</param>
			protected override void Dispose(bool disposing)
			{
				// base.Dispose runs in finally. Container removal and the Disposed event therefore
				// still happen even if releasing the license or engine throws.
				try { MyDispose(); } finally { base.Dispose(disposing); }
			}
			
			// Events.
			/// <summary>
			/// Fires when information about an error during data delivery is available.
			/// </summary>
			[Description("Information about errors during data delivery.")]
			public event OnErrorHandler OnError {
				// Lock-free subscribe. It reads the current delegate, builds the combined one, and
				// publishes it only if the field still holds what was read. If another thread
				// changed the field in between, CompareExchange returns a different delegate and
				// the loop retries with the fresh value, so no concurrent subscription is lost.
				add {
					OnErrorHandler oldHandler;
					OnErrorHandler newHandler;
					do {
						oldHandler = fk;
						newHandler = (OnErrorHandler)System.Delegate.Combine(oldHandler, value);
					} while (System.Threading.Interlocked.CompareExchange(ref fk, newHandler, oldHandler) != oldHandler);
				} remove {
					// Unsubscribe uses the same retry loop. Removing the last handler leaves the
					// field null, and FireError then does nothing.
					OnErrorHandler oldHandler;
					OnErrorHandler newHandler;
					do {
						oldHandler = fk;
						newHandler = (OnErrorHandler)System.Delegate.Remove(oldHandler, value);
					} while (System.Threading.Interlocked.CompareExchange(ref fk, newHandler, oldHandler) != oldHandler);
				}
			}
			
			/// <summary />
			[EditorBrowsable(EditorBrowsableState.Never)]
			public void FireError(int errorCode, string description)
			{
				// While nobody subscribes, no argument object is created and the engine's charset
				// is not read.
				if (fk != null)
				{
					BillpaymentErrorEventArgs e = new BillpaymentErrorEventArgs();
					// The engine's charset is copied onto the arguments along with the code and
					// description passed in.
					e.Charset = obj.GetCharset();
			e._ErrorCode = errorCode;
			e._Description = description;
			
					try {
						// Handlers are marshalled only when InvokeThrough is set and the caller is
						// not already on that context. In every other case they run synchronously
						// on the calling thread.
						if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
							InvokeEvent(fk, e);
						} else fk(this, e);
					} catch (System.Exception ee) {
						// A throwing Error handler is wrapped with code -1 and reported to the
						// engine only. ReportEventError is not called here, since it would run the
						// same Error handlers a second time.
						QuickBooksInterop.EngineException x = new QuickBooksInterop.EngineException(ee, -1, 
								"An unhandled error occurred in the Error event handler: " + ee.Message);
						obj.ReportError(x);
					}
				}
			}
				/// <summary>
			/// Fires when the server presents its certificate to the client.
			/// </summary>
				[Description("Fired after the server presents its certificate to the client.")]
				public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication {
					add {
						OnSSLServerAuthenticationHandler oldHandler;
						OnSSLServerAuthenticationHandler newHandler;
						do {
							oldHandler = fl;
							newHandler = (OnSSLServerAuthenticationHandler)System.Delegate.Combine(oldHandler, value);
						} while (System.Threading.Interlocked.CompareExchange(ref fl, newHandler, oldHandler) != oldHandler);
					} remove {
						OnSSLServerAuthenticationHandler oldHandler;
						OnSSLServerAuthenticationHandler newHandler;
						do {
							oldHandler = fl;
							newHandler = (OnSSLServerAuthenticationHandler)System.Delegate.Remove(oldHandler, value);
						} while (System.Threading.Interlocked.CompareExchange(ref fl, newHandler, oldHandler) != oldHandler);
					}
				}
				
				/// <summary />
				[EditorBrowsable(EditorBrowsableState.Never)]
				public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
				{
					if (fl != null)
					{
						BillpaymentSSLServerAuthenticationEventArgs e = new BillpaymentSSLServerAuthenticationEventArgs();
						e.Charset = obj.GetCharset();
			e._CertEncodedB = certEncoded;
			e._CertSubject = certSubject;
			e._CertIssuer = certIssuer;
			e._Status = status;
			// accept works as an in/out single-element array: its first element seeds the Accept
			// value handlers see. The array is read before the try, so a null or empty array fails
			// outside the handler-error handling.
			e._Accept = accept[0];
			
						try {
							if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
								InvokeEvent(fl, e);
							} else fl(this, e);
						} catch (System.Exception ee) {
							QuickBooksInterop.EngineException x = new QuickBooksInterop.EngineException(ee, -1, 
									"An unhandled error occurred in the SSLServerAuthentication event handler: " + ee.Message);
							// Unlike FireError, a failing handler here is first re-raised as an
							// Error event to OnError subscribers, then passed to the engine.
							ReportEventError(x);
							obj.ReportError(x);
						}
			// This write-back runs even after a handler threw. The Accept value as the handlers
			// left it is stored in accept[0] for the caller to read once this method returns.
			accept[0] = e._Accept;
					}
				}
				
				/// <summary>
			/// Fires when secure connection progress messages are available.
			/// </summary>
				[Description("Shows the progress of the secure connection.")]
				public event OnSSLStatusHandler OnSSLStatus {
					add {
						OnSSLStatusHandler oldHandler;
						OnSSLStatusHandler newHandler;
						do {
							oldHandler = fn;
							newHandler = (OnSSLStatusHandler)System.Delegate.Combine(oldHandler, value);
						} while (System.Threading.Interlocked.CompareExchange(ref fn, newHandler, oldHandler) != oldHandler);
					} remove {
						OnSSLStatusHandler oldHandler;
						OnSSLStatusHandler newHandler;
						do {
							oldHandler = fn;
							newHandler = (OnSSLStatusHandler)System.Delegate.Remove(oldHandler, value);
						} while (System.Threading.Interlocked.CompareExchange(ref fn, newHandler, oldHandler) != oldHandler);
					}
				}
				
				/// <summary />
				[EditorBrowsable(EditorBrowsableState.Never)]
				public void FireSSLStatus(string message)
				{
					if (fn != null)
					{
						// Same shape as FireStatus: a single message string, the engine's charset,
						// the same dispatch choice and the same two-step error reporting.
						BillpaymentSSLStatusEventArgs e = new BillpaymentSSLStatusEventArgs();
						e.Charset = obj.GetCharset();
			e._Message = message;
			
						try {
							if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
								InvokeEvent(fn, e);
							} else fn(this, e);
						} catch (System.Exception ee) {
							QuickBooksInterop.EngineException x = new QuickBooksInterop.EngineException(ee, -1, 
									"An unhandled error occurred in the SSLStatus event handler: " + ee.Message);
							ReportEventError(x);
							obj.ReportError(x);
						}
					}
				}
				
				/// <summary>
			/// Fires when progress messages arrive from QuickBooks.
			/// </summary>
				[Description("Shows the progress of the QuickBooks connection.")]
				public event OnStatusHandler OnStatus {
					add {
						OnStatusHandler oldHandler;
						OnStatusHandler newHandler;
						do {
							oldHandler = ga;
							newHandler = (OnStatusHandler)System.Delegate.Combine(oldHandler, value);
						} while (System.Threading.Interlocked.CompareExchange(ref ga, newHandler, oldHandler) != oldHandler);
					} remove {
						OnStatusHandler oldHandler;
						OnStatusHandler newHandler;
						do {
							oldHandler = ga;
							newHandler = (OnStatusHandler)System.Delegate.Remove(oldHandler, value);
						} while (System.Threading.Interlocked.CompareExchange(ref ga, newHandler, oldHandler) != oldHandler);
					}
				}
				
				/// <summary />
				[EditorBrowsable(EditorBrowsableState.Never)]
				public void FireStatus(string message)
				{
					// Status messages follow the SSLStatus pattern. No work is done unless
					// OnStatus has a subscriber.
					if (ga != null)
					{
						BillpaymentStatusEventArgs e = new BillpaymentStatusEventArgs();
						e.Charset = obj.GetCharset();
			e._Message = message;
			
						try {
							if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
								InvokeEvent(ga, e);
							} else ga(this, e);
						} catch (System.Exception ee) {
							QuickBooksInterop.EngineException x = new QuickBooksInterop.EngineException(ee, -1, 
									"An unhandled error occurred in the Status event handler: " + ee.Message);
							ReportEventError(x);
							obj.ReportError(x);
						}
					}
				}
				
				/// <summary>
			/// Fires when a warning from the QuickBooks component arrives.
			/// </summary>
				[Description("Fired when a warning occurs.")]
				public event OnWarningHandler OnWarning {
					add {
						OnWarningHandler oldHandler;
						OnWarningHandler newHandler;
						do {
							oldHandler = gb;
							newHandler = (OnWarningHandler)System.Delegate.Combine(oldHandler, value);
						} while (System.Threading.Interlocked.CompareExchange(ref gb, newHandler, oldHandler) != oldHandler);
					} remove {
						OnWarningHandler oldHandler;
						OnWarningHandler newHandler;
						do {
							oldHandler = gb;
							newHandler = (OnWarningHandler)System.Delegate.Remove(oldHandler, value);
						} while (System.Threading.Interlocked.CompareExchange(ref gb, newHandler, oldHandler) != oldHandler);
					}
				}
				
				/// <summary />
				[EditorBrowsable(EditorBrowsableState.Never)]
				public void FireWarning(int code, string description)
				{
					if (gb != null)
					{
						BillpaymentWarningEventArgs e = new BillpaymentWarningEventArgs();
						e.Charset = obj.GetCharset();
			// Code and description are passed to handlers unchanged from the caller. Unlike
			// SSLServerAuthentication, no value flows back.
			e._Code = code;
			e._Description = description;
			
						try {
							if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
								InvokeEvent(gb, e);
							} else gb(this, e);
						} catch (System.Exception ee) {
							QuickBooksInterop.EngineException x = new QuickBooksInterop.EngineException(ee, -1, 
									"An unhandled error occurred in the Warning event handler: " + ee.Message);
							ReportEventError(x);
							obj.ReportError(x);
						}
					}
				}
			/// <summary>
			/// Turns a handler failure into an Error event. Code and description come from the
			/// wrapped exception, which is code -1 when built by the Fire methods. Handlers run
			/// directly on the current thread, bypassing InvokeThrough, and Charset is not set on
			/// these arguments.
			/// </summary>
			private void ReportEventError(QuickBooksInterop.EngineException ce)
			{
				if (fk != null)
				{
					BillpaymentErrorEventArgs e = new BillpaymentErrorEventArgs();
					e._ErrorCode = ce.GetCode();
					e._Description = ce.GetDescription();
					fk(this, e);
				}
			}
				/// <summary>
				/// Assigning null returns every Fire method to direct, same-thread handler calls.
				/// </summary>
				[Browsable(true),Description("If set to a valid Control, all event calls are synchronized through it."),DefaultValue(null)]
				public System.Threading.SynchronizationContext InvokeThrough {
					get { return invoker; }
					set { invoker = value; }
				}
			/// <summary>
			/// Post queues the handler on the target context and returns at once. This method then
			/// blocks the firing thread until that handler finishes, so each Fire method still
			/// behaves synchronously. Values written by handlers, such as Accept, are therefore in
			/// place when the Fire method resumes.
			/// </summary>
			private void InvokeEvent(System.Delegate onEventDelegate, object onEventArgs) {
				// Holding syncObj for the whole post-and-wait means marshalled events fired from
				// different threads run one at a time.
				lock (syncObj) {
					bool finished = false;
					Exception handlerError = null;
					invoker.Post(
						delegate(object obj) {
							try {
								// DynamicInvoke wraps a handler's exception in
								// TargetInvocationException. The catch unwraps it, so the Fire
								// method's message quotes the handler's own error text.
								onEventDelegate.DynamicInvoke(new object[]{this, onEventArgs});
							} catch (Exception ex) {
								handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex;
							} finally {
								// Set in a finally block so the waiting loop ends even when the
								// handler throws. That exception is rethrown after the wait, so it
								// reaches the catch in the Fire methods.
								finished = true;
							}
						}, null
					);
					// Polls in 10 ms steps through ThreadWaiter on syncObj until the posted
					// callback has set finished.
					while (!finished) {
						QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
					}
					// The captured handler error is rethrown on the firing thread, so the calling
					// Fire method wraps it and reports it like an inline failure.
					if (handlerError != null) throw handlerError;
				}
			}
			
			/// <summary />
			[Description("Gets or sets an object that can be used to synchronize access to this component.")]
			[Browsable(false)][DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			public object SyncRoot {
				get {
					// The synchronization object lives in the engine. Both get and set forward to
					// it without translating EngineException.
					return obj.GetSyncRoot();
				} set {
					
			obj.SetSyncRoot(value);
				}
			}
					
			// Properties.
			/// <summary>
			/// Address printed on the check.
			/// </summary>
			[Category("BillPayment")]
			[Description("Address printed on the check.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			[DefaultValue(""), ReadOnly(true)]
			public string Address
			{
				// Read-only: there is no setter, and ReadOnly(true) marks it so in a property
				// grid. As with every accessor below, only EngineException is converted to
				// ZenviRioBillpaymentException; other exception types pass through unchanged.
				get 
				{
				try {
				return obj.GetAddress();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Amount of transaction.
			/// </summary>
			[Category("BillPayment")]
			[Description("Amount of transaction.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			[DefaultValue(""), ReadOnly(true)]
			public string Amount
			{
				get 
				{
				try {
				return obj.GetAmount();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Reference to the Accounts Payable account where money goes.
			/// </summary>
			[Category("BillPayment")]
			[Description("Reference to the Accounts Payable account where money goes.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string APAccountId
			{
				// Read-write engine-backed property. Getter and setter each make one engine call,
				// and the setter's call is the one the constructor uses to seed the default "".
				get 
				{
				try {
				return obj.ParseConnectionString();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.CheckSupported(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Reference to the Accounts Payable account.
			/// </summary>
			[Category("BillPayment")]
			[Description("Reference to the Accounts Payable account.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string APAccountName
			{
				get 
				{
				try {
				return obj.BuildIncludeRetElements();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.BuildGetQuery(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Indicates the transactions that this Payment applies to.
			/// </summary>
			[Category("BillPayment")]
			[Description("Indicates the transactions that this Payment applies to.")]
			[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
			public AppliedToList AppliedTo
			{
				get {
				try {
				// Each read builds a new AppliedToList around the engine's list, so two reads
				// return two distinct wrapper objects.
				return new AppliedToList(obj.GetAppliedToTxns(), false);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Refers to the account from which the funds are being drawn for this bill payment.
			/// </summary>
			[Category("BillPayment")]
			[Description("Refers to the account from which the funds are being drawn for this bill payment.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string BankAccountId
			{
				get 
				{
				try {
				// These accessors skip RTKCheck, so values can be read and set before any runtime
				// key has been validated.
				return obj.GetEnforceMaxLength();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetBankAccountId(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Refers to the account from which the funds are being drawn for this bill payment.
			/// </summary>
			[Category("BillPayment")]
			[Description("Refers to the account from which the funds are being drawn for this bill payment.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string BankAccountName
			{
				get 
				{
				try {
				return obj.GetBankAccountName();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.IsVersionCompatible(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Refers to the credit card account to which this payment is being charged.
			/// </summary>
			[Category("BillPayment")]
			[Description("Refers to the credit card account to which this payment is being charged.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string CreditCardId
			{
				get 
				{
				try {
				return obj.GetXPathValue();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetCreditCardAccountId(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Refers to the credit card account to which this payment is being charged.
			/// </summary>
			[Category("BillPayment")]
			[Description("Refers to the credit card account to which this payment is being charged.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string CreditCardName
			{
				get 
				{
				try {
				return obj.GetCreditCardAccountName();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetCreditCardAccountName(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Whether this transaction is to be printed.
			/// </summary>
			[Category("BillPayment")]
			[Description("Whether this transaction is to be printed.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue(false)]
			public bool IsToBePrinted
			{
				get 
				{
				try {
				// The bool comes straight from the engine. The default false seeded by the
				// constructor matches the DefaultValue attribute.
				return obj.GetResponseXml();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetIsToBePrinted(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Memo to appear on internal reports only.
			/// </summary>
			[Category("BillPayment")]
			[Description("Memo to appear on internal reports only.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string Memo
			{
				get 
				{
				try {
				return obj.GetIncludeLinkedTxns();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.AddDataExt(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Reference to entity from whom merchandise was purchased.
			/// </summary>
			[Category("BillPayment")]
			[Description("Reference to entity from whom merchandise was purchased.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string PayeeId
			{
				get 
				{
				try {
				return obj.IsQbpos();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetPayeeEntityId(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Reference to entity from whom merchandise was purchased.
			/// </summary>
			[Category("BillPayment")]
			[Description("Reference to entity from whom merchandise was purchased.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string PayeeName
			{
				get 
				{
				try {
				return obj.ModOpen();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetPayeeEntityName(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Indicates whether the Bill Payment is being made with a check or a credit card.
			/// </summary>
			[Category("BillPayment")]
			[Description("Indicates whether the Bill Payment is being made with a check or a credit card.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue(BillpaymentPaymentMethods.pmCheck)]
			public BillpaymentPaymentMethods PaymentMethod
			{
				get {
				try {
				// The engine's int is cast straight to the enum. C# does no range check on such
				// casts, so an undefined number comes back as an undefined enum value. The setter
				// passes the enum's underlying int.
				return (BillpaymentPaymentMethods) obj.BuildExportXml();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetPaymentMethod((int) value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// An aggregate consisting of various QuickBooks connection properties.
			/// </summary>
			[Category("BillPayment")]
			[Description("An aggregate consisting of various QuickBooks connection properties.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string QBConnectionString
			{
				get {
				try {
				// This getter reads through a cast to QuickBooksConnector. An InvalidCastException
				// there is not an EngineException and is not wrapped.
				return ((QuickBooksInterop.QuickBooksConnector) obj).GetConnectionString();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetConnectionString(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// The request aggregate.
			/// </summary>
			[Category("BillPayment")]
			[Description("The request aggregate.")]
			[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			[DefaultValue("")]
			public string QBRequestAggregate
			{
				get 
				{
				try {
				// Hidden from the designer and never serialized. The outgoing aggregate string is
				// exchanged directly with the engine in both directions.
				return obj.GetOutgoingXml();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetOutgoingXml(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// The Id of the next message to be sent to QuickBooks.
			/// </summary>
			[Category("BillPayment")]
			[Description("The Id of the next message to be sent to QuickBooks.")]
			[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			[DefaultValue("")]
			public string QBRequestId
			{
				get 
				{
				try {
				// Get and set exchange the message-set id string with the engine without local
				// checks.
				return obj.GetMessageSetId();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetMessageSetId(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Defines whether the request is made online or stored offline.
			/// </summary>
			[Category("BillPayment")]
			[Description("Defines whether the request is made online or stored offline.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue(BillpaymentQBRequestModes.rmOnline)]
			public BillpaymentQBRequestModes QBRequestMode
			{
				get {
				try {
				// Same unchecked int-to-enum cast as PaymentMethod. The constructor seeds 0
				// through SetRequestMode.
				return (BillpaymentQBRequestModes) obj.GetRequestMode();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetRequestMode((int) value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// The last QBXML response aggregate received from QuickBooks.
			/// </summary>
			[Category("BillPayment")]
			[Description("The last QBXML response aggregate received from QuickBooks.")]
			[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			[DefaultValue("")]
			public string QBResponseAggregate
			{
				get 
				{
				try {
				return ((QuickBooksInterop.XmlRequestBase2) obj).GetResponseXml();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			// Assigning this property passes the string to the engine's HandleResponse rather than
			// to a plain store call.
			obj.HandleResponse(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// The version of QBXML used in the outgoing message.
			/// </summary>
			[Category("BillPayment")]
			[Description("The version of QBXML used in the outgoing message.")]
			[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			[DefaultValue("3.0")]
			public string QBXMLVersion
			{
				get 
				{
				try {
				return ((QuickBooksInterop.QuickBooksConnector) obj).GetQbXmlVersion();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			// The new version string goes to the engine unchanged. Any validation or rejection
			// happens there and surfaces as ZenviRioBillpaymentException.
			obj.SetQbXmlVersion(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// An alphanumerical identifier generated by the server.
			/// </summary>
			[Category("BillPayment")]
			[Description("An alphanumerical identifier generated by the server.")]
			[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			[DefaultValue(""), ReadOnly(true)]
			public string RefId
			{
				get 
				{
				try {
				return obj.GetQbXmlVersion();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Reference number for the transaction.
			/// </summary>
			[Category("BillPayment")]
			[Description("Reference number for the transaction.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string RefNumber
			{
				get 
				{
				try {
				return obj.HasConnectionInfo();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetRefNumber(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Date of transaction.
			/// </summary>
			[Category("BillPayment")]
			[Description("Date of transaction.")]
			[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
			[DefaultValue("")]
			public string TransactionDate
			{
				get 
				{
				try {
				return obj.GetXElement();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
				set
				{
				try {
					
			obj.SetTransactionDate(value);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

		// Methods.
			/// <summary>
			/// Adds a new transaction of the specified type.
			/// </summary>
			public void Add()
			{
				// Each operation verifies the runtime key before touching the engine. Engine
				// failures surface as ZenviRioBillpaymentException, wrapping the original.
				RTKCheck();
				try {
					obj.Add();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Cancels the addition of transaction.
			/// </summary>
			public void Cancel()
			{
				RTKCheck();
				try {
					obj.Cancel();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Checks the status of the specified request (debug).
			/// </summary>
			public string CheckRequestStatus(string requestId)
			{
				RTKCheck();
				try {
					// Returns the engine's status string for requestId unchanged.
					return obj.GetRequestStatus(requestId);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Disconnects from the QuickBooks Web Connector.
			/// </summary>
			public void CloseQBConnection()
			{
				RTKCheck();
				try {
					// Counterpart of OpenQBConnection. Both go through RTKCheck first.
					obj.CloseConnection();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Allows to set and retrieve configuration settings.
			/// </summary>
			public string Config(string configurationString)
			{
				// The four fixed keys are compared exactly and case-sensitively, and answered
				// without RTKCheck or the engine. For example, "BuildInfo" returns "22.0.8741"
				// even when no runtime key has been validated.
				if (configurationString == "NodeID") return QuickBooksInterop.NodeIdentity.GetNodeId(); 
				else if (configurationString == "BuildInfo") return "22.0.8741"; 
				else if (configurationString == "MajorVersion") return "22"; 
				else if (configurationString == "LicenseInfo") return QuickBooksInterop.LicenseHelper.GetLicenseInfo(51, typeof(Billpayment), rtk, "");
				else {
					// Only an assignment form enables FIPS. After leading whitespace is trimmed,
					// the string must start with UseFIPSCompliantAPI (any case) and contain '='
					// after its first character. "UseFIPSCompliantAPI=true" calls EnableFips and
					// then still goes to the engine, while plain "UseFIPSCompliantAPI" skips
					// EnableFips.
					if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {
						QuickBooksInterop.LicenseHelper.EnableFips(rtk);
					}
					// Any other string, including null (which skips the FIPS test), reaches the
					// engine only after RTKCheck. The engine's reply is returned as the result.
					RTKCheck(); try {
					return obj.Configure(configurationString);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
				}
			}

			/// <summary>
			/// Deletes the transaction at hand.
			/// </summary>
			public void Delete()
			{
				RTKCheck();
				try {
					obj.Delete();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Retrieves information on the transaction with the specified ID.
			/// </summary>
			public void Get(string id)
			{
				RTKCheck();
				try {
					// The id is handed to the engine's GetById. Nothing is returned here.
					obj.GetById(id);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Returns the value of the specified custom field (that is, that that is not a part of the QBXML).
			/// </summary>
			public string GetCustomField(string fieldName)
			{
				RTKCheck();
				try {
					// The field name goes to the engine unchanged, and its string result is
					// returned as is.
					return obj.GetCustomField(fieldName);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Post the specified qbXML to the QuickBooks company.
			/// </summary>
			public void ImportQBXML(string XMLData)
			{
				RTKCheck();
				try {
					// The XMLData string is passed to the engine's LoadResponse.
					obj.LoadResponse(XMLData);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Connects to the Web Connector and allows to send multiple requests.
			/// </summary>
			public void OpenQBConnection()
			{
				RTKCheck();
				try {
					// Opens the engine connection through Connect after the runtime key check.
					obj.Connect();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Resets properties to their default values.
			/// </summary>
			public void Reset()
			{
				RTKCheck();
				try {
					// Delegates to the engine's ResetRequestState.
					obj.ResetRequestState();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Sets the value of a custom field (that is, a field that is not a part of the QBXML).
			/// </summary>
			public void SetCustomField(string fieldName, string fieldValue)
			{
				RTKCheck();
				try {
					// Name and value are forwarded as given, with no local null or empty checks.
					obj.SetCustomField(fieldName,fieldValue);
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			/// <summary>
			/// Updates the current transaction.
			/// </summary>
			public void Update()
			{
				RTKCheck();
				try {
					// Update maps to the engine's Modify call.
					obj.Modify();
				} catch (QuickBooksInterop.EngineException e) {
				throw new ZenviRioBillpaymentException(e);
				}
			}

			// Event handler types.
			public delegate void OnErrorHandler(object sender, BillpaymentErrorEventArgs e);
			/// <summary>
			/// Each handler receives the Billpayment instance as sender, because the Fire methods
			/// and ReportEventError pass this. InvokeEvent passes the same two arguments through
			/// DynamicInvoke.
			/// </summary>
			public delegate void OnSSLServerAuthenticationHandler(object sender, BillpaymentSSLServerAuthenticationEventArgs e);
			public delegate void OnSSLStatusHandler(object sender, BillpaymentSSLStatusEventArgs e);
			public delegate void OnStatusHandler(object sender, BillpaymentStatusEventArgs e);
			public delegate void OnWarningHandler(object sender, BillpaymentWarningEventArgs e);
		}
	}
}
