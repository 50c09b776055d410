/*
 * Exposes a bill transaction as a licensed designer component that forwards its data properties
 * and operations to one engine object created in the constructor. Construction makes a shared lock
 * object, hands it and this component to the engine, primes engine fields with empty values, then
 * validates licensing by one of three paths. Public operations pass RTKCheck first and rethrow
 * engine exceptions as ZenviRioBillException. The Fire methods build event arguments and either
 * call handlers directly or marshal them through InvokeThrough, blocking until the handler
 * finishes. Dispose releases the license object and the engine.
 */
namespace IxraRa.ZenviRio
{
    using System;
    using System.ComponentModel;
    using System.Threading;

	#region Properties

	/// <summary>
	/// Declares OnWarning as the designer's default event and BillExtraValues as the license
	/// provider that LicenseManager.Validate consults for this type in the constructor.
	/// </summary>
	[System.ComponentModel.DefaultEvent("OnWarning")]
	[System.ComponentModel.LicenseProvider(typeof(BillExtraValues))]
	public class Bill : System.ComponentModel.Component, QuickBooksInterop.IQbBillHost, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase {
		/// <summary>
		/// Engine object created with this component and syncObj; every property except About,
		/// RuntimeLicense and InvokeThrough reads or writes through it, and MyDispose disposes it.
		/// </summary>
		private QuickBooksInterop.BillTransaction obj;
		/// <summary>
		/// Lock handed to the engine at construction and taken by InvokeEvent, so marshalled event
		/// dispatches from this component run one at a time.
		/// </summary>
		private object syncObj;
		/// <summary>
		/// Runtime key text, supplied by the constructor or the RuntimeLicense setter, or filled
		/// lazily by the RuntimeLicense getter; RTKCheck and Config's license and FIPS calls read
		/// it.
		/// </summary>
		private string rtk;
		/// <summary>
		/// Holds the License returned by LicenseManager.Validate on the constructor's last branch;
		/// it stays null on the other two branches, and MyDispose disposes then clears it.
		/// </summary>
		private License lob;
		/// <summary>
		/// Context set through InvokeThrough; while it is null, handlers run on whichever thread
		/// calls a Fire method.
		/// </summary>
		private SynchronizationContext invoker;
		/// <summary>
		/// Key for LockContext and UnlockContext; the unlock must pass the same object as the lock,
		/// so one static readonly instance serves every constructor call.
		/// </summary>
		private static readonly object licenseManagerLock = new object();
		private static object httpCtx = null;

	/// <summary>
	/// Returns httpCtx when set, otherwise the base lookup, and turns an exception from either into
	/// null, which sends the constructor to its plain validation branch.
	/// </summary>
	private static object GetHttpContext() {
		try {
			return httpCtx != null ? httpCtx : GetHttpContextBase();
		}
		catch {
			return null;
		}
	}

	private static object GetHttpContextBase() {
		return null;
	}

		#region Construction

		/// <summary>
		/// The three shorter constructors chain to the two-argument one, passing null for the
		/// container or key they omit.
		/// </summary>
		public Bill() : this(null, null) {
		}

		public Bill(string rtk) : this(null, rtk) {
		}

		public Bill(IContainer container) : this(container, null) {
		}

		/// <summary>
		/// Becomes true only after the runtime key check returns; if the check throws it stays
		/// false, so the next call checks again.
		/// </summary>
		private bool rtk_pass = false;
		public Bill(IContainer container, string rtk) {
			// Adding to the container lets the container dispose this component along with its
			// other members.
			if (container != null) container.Add(this);

			try {
				// Created before the engine, because the engine receives it in its constructor and
				// InvokeEvent later locks on it.
				syncObj = new object();

				obj = new QuickBooksInterop.BillTransaction(this, syncObj);
				obj.SetProductCode("ZenviRio");
				obj.SetBuildNumber("8741");

				// Primes engine fields with empty strings, false and zero; an EngineException
				// raised here is caught, so construction still reaches the license check below.
				obj.IsVersionSupported("");
				obj.SetApAccountListId("");
				obj.SetDueDate("");
				obj.SetIncludeLinkedTxns(false);
				obj.BuildGetQuery("");
				obj.SetMemo("");
				obj.SetConnectionString("");
				obj.SetRequestMode(0);
				((QuickBooksInterop.TransactionBase2)obj).SetRefNumber("");
				obj.ImportXml("");
				obj.SetTermsName("");
				obj.LoadResponse("");
				obj.SetRefNumber("");
				obj.SetVendorListId("");
			}
			catch (QuickBooksInterop.EngineException e) {
			}

			// An explicit key is stored and checked at once through RTKCheck; a web context at
			// runtime validates under a temporary runtime license context; otherwise standard
			// validation runs and its License is kept in lob.
			if (rtk != null) {
				this.rtk = rtk;
				RTKCheck();
			}
			else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime) {
				lock (typeof(LicenseManager)) {
					// The current context is saved so the finally block can restore it, so code
					// validated after this constructor sees the original context again.
					LicenseContext f = LicenseManager.CurrentContext;
					try {
						LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
						// Locking CurrentContext with licenseManagerLock stops other code from
						// swapping it during Validate; the finally block unlocks with the same key
						// even when Validate throws, and an exception here is swallowed, leaving
						// lob null.
						LicenseManager.LockContext(licenseManagerLock);
						LicenseManager.Validate(typeof(Bill), this);
					}
					catch (Exception ex) {
					}
					finally {
						LicenseManager.UnlockContext(licenseManagerLock);
						LicenseManager.CurrentContext = f;
					}
				}
			}
			else {
				// LicenseManager.Validate throws LicenseException when no valid license is
				// granted, and that exception leaves the constructor.
				lob = LicenseManager.Validate(typeof(Bill), this);
			}
		}

		#endregion

		#region Design-Time

		[DefaultValue("QuickBooks Integrator 2022 - www.integrator-vendor.example")]
		[Description("Information about the component. Click to visit the product web page.")]
		[Editor("IxraRa.ZenviRio.AboutBillTypeEditor, IxraRa.ZenviRio.Design, " +
			"Version=22.0.0.0, Culture=neutral, " +
			"PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, " +
			"System.Drawing, Version=2.0.0.0, Culture=neutral, " +
			"PublicKeyToken=b03f5f7f11d50a3a")]
		[ParenthesizePropertyName(true)]
		public string About {
			// The getter returns fixed text and the setter discards its value, so any assignment,
			// including designer serialization, leaves About unchanged.
			get { return "QuickBooks Integrator 2022 [Build 8741]"; }
			set {  }
		}

		[Category("Bill")]
		[Browsable(false)]
		[DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Runtime license key (derived automatically from the development license).")]
		public string RuntimeLicense {
			// Returns a stored non-empty key as is; otherwise asks LicenseHelper for a key, caches
			// it in rtk and returns it, or returns an empty string when none is produced or the
			// lookup throws.
			get { if (rtk != null && rtk.Length > 0) return rtk; else {
				try {
					int outlen = 0;
					rtk = QuickBooksInterop.LicenseHelper.GetRuntimeKey(72, typeof(Bill), ref outlen);
				}
				catch (Exception e) {
				}
				return rtk == null ? "" : rtk;}
			}
			// Null and empty values are ignored, keeping the current key; "-" is first stored and
			// then cleared to null, so the next read derives a key again.
			set {
				if (value != null && value.Length > 0) {
					rtk = value;}
				if (value == "-") rtk = null;
			}
		}

		private void RTKCheck() {
			// Runs CheckRuntimeKey only on the first successful pass; later calls return at once,
			// even if rtk is replaced through RuntimeLicense afterwards.
			if (!rtk_pass) {
			QuickBooksInterop.LicenseHelper.CheckRuntimeKey(72, typeof(Bill), rtk);
			rtk_pass = true;}
		}

		/// <summary>
		/// lob is nulled after disposal, so a second call skips it.
		/// </summary>
		private void MyDispose() {
			if (lob != null) {
				lob.Dispose();
				lob = null;
			}

			if (obj != null) obj.Dispose();
		}

		/// <summary>
		/// base.Dispose runs in finally, so the component's own teardown happens even if MyDispose
		/// throws.
		/// </summary>
		protected override void Dispose(bool disposing) {
			try {
				MyDispose();
			} finally {
				base.Dispose(disposing);
			}
		}

		#endregion

		#region Events

		public delegate void OnErrorHandler(object sender, BillErrorEventArgs e);

		[Description("Information about errors during data delivery.")]
		public event OnErrorHandler OnError;

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireError(int errorCode, string description) {
			// Arguments are built only when OnError has subscribers. A handler exception goes
			// straight to the engine's HandleEventException; the other Fire methods first call
			// ReportEventError, which here would raise OnError again for a failure inside OnError.
			if (OnError != null) {
				BillErrorEventArgs e = new BillErrorEventArgs();
				e.Charset = obj.GetCharset();

				e._ErrorCode = errorCode;
				e._Description = description;
				try {
					// Marshals only when a context is set and differs from the caller's; from that
					// context's own thread the handler runs directly, since InvokeEvent would
					// otherwise wait for a callback that a single-threaded context could run only
					// after the wait ends.
					if (invoker != null && invoker != SynchronizationContext.Current) {
						InvokeEvent(OnError, e);
					}
					else
						OnError(this, e);
				}
				catch (Exception ex) {
					QuickBooksInterop.EngineException wu = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
					obj.HandleEventException(wu);
				}

			}
		}

		public delegate void OnSSLServerAuthenticationHandler(object sender, BillSSLServerAuthenticationEventArgs e);

		[Description("Fired after the server presents its certificate to the client.")]
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
			// accept is a one-element in/out array, so it must hold at least one element:
			// accept[0] seeds e._Accept, and afterwards the handler's final choice is written
			// back, even when the handler threw.
			if (OnSSLServerAuthentication != null) {
				BillSSLServerAuthenticationEventArgs e = new BillSSLServerAuthenticationEventArgs();
				e.Charset = obj.GetCharset();

				e._CertEncodedB = certEncoded;
				e._CertSubject = certSubject;
				e._CertIssuer = certIssuer;
				e._Status = status;
				e._Accept = accept[0];
				try {
					if (invoker != null && invoker != SynchronizationContext.Current) {
						InvokeEvent(OnSSLServerAuthentication, e);
					}
					else
						OnSSLServerAuthentication(this, e);
				}
				catch (Exception ex) {
					QuickBooksInterop.EngineException wu = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
					// Reports the handler failure through OnError before passing it to the engine;
					// FireSSLStatus, FireStatus and FireWarning keep the same order.
					ReportEventError(wu);
					obj.HandleEventException(wu);
				}

				accept[0] = e._Accept;
			}
		}

		public delegate void OnSSLStatusHandler(object sender, BillSSLStatusEventArgs e);

		[Description("Shows the progress of the secure connection.")]
		public event OnSSLStatusHandler OnSSLStatus;

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLStatus(string message) {
			if (OnSSLStatus != null) {
				BillSSLStatusEventArgs e = new BillSSLStatusEventArgs();
				e.Charset = obj.GetCharset();

				e._Message = message;
				try {
					if (invoker != null && invoker != SynchronizationContext.Current) {
						InvokeEvent(OnSSLStatus, e);
					}
					else
						OnSSLStatus(this, e);
				}
				catch (Exception ex) {
					QuickBooksInterop.EngineException wu = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
					ReportEventError(wu);
					obj.HandleEventException(wu);
				}

			}
		}

		public delegate void OnStatusHandler(object sender, BillStatusEventArgs e);

		[Description("Shows the progress of the QuickBooks connection.")]
		public event OnStatusHandler OnStatus;

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireStatus(string message) {
			if (OnStatus != null) {
				BillStatusEventArgs e = new BillStatusEventArgs();
				e.Charset = obj.GetCharset();

				e._Message = message;
				try {
					if (invoker != null && invoker != SynchronizationContext.Current) {
						InvokeEvent(OnStatus, e);
					}
					else
						OnStatus(this, e);
				}
				catch (Exception ex) {
					QuickBooksInterop.EngineException wu = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
					ReportEventError(wu);
					obj.HandleEventException(wu);
				}

			}
		}

		public delegate void OnWarningHandler(object sender, BillWarningEventArgs e);

		[Description("Fired when a warning occurs.")]
		public event OnWarningHandler OnWarning;

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireWarning(int code, string description) {
			if (OnWarning != null) {
				BillWarningEventArgs e = new BillWarningEventArgs();
				e.Charset = obj.GetCharset();

				e._Code = code;
				e._Description = description;
				try {
					if (invoker != null && invoker != SynchronizationContext.Current) {
						InvokeEvent(OnWarning, e);
					}
					else
						OnWarning(this, e);
				}
				catch (Exception ex) {
					QuickBooksInterop.EngineException wu = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
					ReportEventError(wu);
					obj.HandleEventException(wu);
				}

			}
		}
		/// <summary>
		/// Raises OnError directly on the current thread, not through InvokeThrough, using the
		/// engine exception's code and description.
		/// </summary>
		private void ReportEventError(QuickBooksInterop.EngineException ce) {
			if (OnError != null) {
				BillErrorEventArgs e = new BillErrorEventArgs();
				e._ErrorCode = ce.GetErrorCode();
				e._Description = ce.GetDescription();
				OnError(this, e);
			}
		}
		#endregion

		#region SynchronizationContext

		/// <summary>
		/// Setting null turns marshalling off, so every Fire method calls its handlers inline.
		/// </summary>
		[DefaultValue(null)]
		[Browsable(true)]
		[Description("If set to a valid Control, all event calls are synchronized through it.")]
		public SynchronizationContext InvokeThrough {
			get { return invoker; }
			set { invoker = value; }
		}

		/// <summary>
		/// Posts the handler to invoker and blocks the calling thread until the posted callback has
		/// run, then rethrows any handler exception, so the calling Fire method's catch treats it
		/// as if the handler had run inline.
		/// </summary>
		private void InvokeEvent(System.Delegate onEventDelegate, object onEventArgs) {
			lock (syncObj) {
				bool finished = false;
				Exception handlerError = null;

				// Post only queues the callback; the finished flag and the loop below make the
				// call wait for it.
				invoker.Post(new SendOrPostCallback((object obj) => {
					try {
						// DynamicInvoke wraps a handler's exception in TargetInvocationException;
						// the catch unwraps it, so an InvalidOperationException thrown in a Status
						// handler reaches FireStatus as itself and its message goes into the error
						// text.
						onEventDelegate.DynamicInvoke(new object[] { this, onEventArgs });
					}
					catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
					finally {
						// Set in finally so the wait loop ends even if the handler throws; the
						// exception is rethrown to this caller after the wait.
						finished = true;
					}
				}), null);

				// Checks the flag through ThreadWaiter.Wait on syncObj, passing 10 each time,
				// until the posted callback has finished.
				while (!finished) {
					QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
				}
				// Rethrown after the wait, so the failure surfaces on the thread that fired the
				// event rather than on the context's thread.
				if (handlerError != null) throw handlerError;
			}
		}

		#endregion

		#endregion

		#region Public Methods

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("Gets or sets an object that can be used to synchronize access to this component.")]
		public object SyncRoot {
			// Both accessors forward to the engine, so the sync root lives in the engine rather
			// than in a field here.
			get { return obj.GetSyncRoot(); }
			set { obj.SetSyncRoot(value); }
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[Description("Amount of transaction.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
		public string Amount {
			get {
				try {
					return obj.ExportOverWeb();
				}
				catch (QuickBooksInterop.EngineException ex) {
					// Engine exceptions are wrapped in ZenviRioBillException throughout, so callers
					// only need to catch the public exception type.
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Reference to the Accounts Payable account where money goes.")]
		public string APAccountId {
			get {
				try {
					return obj.ModClose();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.IsVersionSupported(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Reference to the Accounts Payable account.")]
		public string APAccountName {
			get {
				try {
					return obj.GetApAccountListId();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetApAccountListId(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Date when payment is due.")]
		public string DueDate {
			get {
				try {
					return obj.GetDueDate();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetDueDate(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(false)]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Collection of line items indicating individual expenses.")]
		public ExpenseLineList Expenses {
			get {
				try {
					// Each read builds a new list object from the engine's value, as LineItems and
					// LinkedTxns also do, so two reads return distinct wrapper instances.
					return new ExpenseLineList(((QuickBooksInterop.LineItemTransactionRequest)obj).IsExtendedRegion(), false);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue(false)]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Indicates whether to include linked transactions in the response.")]
		public bool IncludeLinkedTxns {
			get {
				try {
					return obj.GetIncludeLinkedTxns();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetIncludeLinkedTxns(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue(false)]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
		[Description("Indicates whether this bill has been paid.")]
		public bool IsPaid {
			get {
				try {
					return obj.GetConnectionString();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(false)]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Collection of line items.")]
		public StandardItemList LineItems {
			get {
				try {
					return new StandardItemList(obj.GetLineItemCollection(), false);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(false)]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Information used to reference a transaction that is linked to the existing transaction.")]
		public LinkedTransactionList LinkedTxns {
			get {
				try {
					return new LinkedTransactionList(obj.GetEnforceMaxLength(), true);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("The LinkToTxnId property allows you to link to an entire transaction, pulling in all of its line items.")]
		public string LinkToTxnId {
			get {
				try {
					return obj.BuildExportXml();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.BuildGetQuery(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Memo to appear on internal reports only.")]
		public string Memo {
			get {
				try {
					return ((QuickBooksInterop.TransactionBase2)obj).GetConnectionString();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetMemo(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("An aggregate consisting of various QuickBooks connection properties.")]
		public string QBConnectionString {
			get {
				try {
					return ((QuickBooksInterop.QuickBooksConnector)obj).GetConnectionString();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetConnectionString(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(false)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("The request aggregate.")]
		public string QBRequestAggregate {
			get {
				try {
					return obj.GetOutgoingXml();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetOutgoingXml(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(false)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("The Id of the next message to be sent to QuickBooks.")]
		public string QBRequestId {
			get {
				try {
					return obj.GetMessageSetId();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetMessageSetId(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue(BillQBRequestModes.rmOnline)]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Defines whether the request is made online or stored offline.")]
		public BillQBRequestModes QBRequestMode {
			get {
				try {
					// The enum and the engine's integer mode convert by plain casts in both
					// directions, with no range check here; the constructor starts the engine at
					// 0.
					return (BillQBRequestModes)obj.GetRequestMode();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetRequestMode((int)value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(false)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("The last QBXML response aggregate received from QuickBooks.")]
		public string QBResponseAggregate {
			get {
				try {
					return ((QuickBooksInterop.XmlRequestBase2)obj).GetResponseXml();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					// Assigning passes the text to the engine's HandleResponse, while reading goes
					// through the XmlRequestBase2 cast's GetResponseXml.
					obj.HandleResponse(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(false)]
		[DefaultValue("3.0")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("The version of QBXML used in the outgoing message.")]
		public string QBXMLVersion {
			get {
				try {
					return ((QuickBooksInterop.QuickBooksConnector)obj).GetQbXmlVersion();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetQbXmlVersion(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(false)]
		[ReadOnly(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("An alphanumerical identifier generated by the server.")]
		public string RefId {
			get {
				try {
					return obj.HasConnectionInfo();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Reference number for the transaction.")]
		public string RefNumber {
			get {
				try {
					return obj.Cancel();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					((QuickBooksInterop.TransactionBase2)obj).SetRefNumber(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Reference to terms of payment.")]
		public string TermsId {
			get {
				try {
					return obj.IsExtendedRegion();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.ImportXml(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Reference to terms of payment.")]
		public string TermsName {
			get {
				try {
					return obj.GetQbXmlVersion();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetTermsName(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Date of transaction.")]
		public string TransactionDate {
			get {
				try {
					return obj.GetProductName();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.LoadResponse(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Reference to the vendor for this transaction.")]
		public string VendorId {
			get {
				try {
					return obj.ModOpen();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetRefNumber(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Category("Bill")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Reference to the vendor for this transaction.")]
		public string VendorName {
			get {
				try {
					return obj.BuildIncludeRetElements();
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
			set {
				try {
					obj.SetVendorListId(value);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		/// <summary>
		/// Every operation from here on runs RTKCheck before touching the engine, so a failing key
		/// check stops the call before any engine work; once a check has passed, later calls skip
		/// it.
		/// </summary>
		public void Add() {
			RTKCheck();
			try {
				obj.Add();
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Goes through the TransactionRequest cast, so it reaches that type's Cancel rather than
		/// the one RefNumber's getter calls.
		/// </summary>
		public void Cancel() {
			RTKCheck();
			try {
				((QuickBooksInterop.TransactionRequest)obj).Cancel();
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Returns whatever status text the engine gives for requestId, after the key check.
		/// </summary>
		public string CheckRequestStatus(string requestId) {
			RTKCheck();
			try {
				return obj.GetRequestStatus(requestId);
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Closes the engine connection opened by OpenQBConnection; it still needs the runtime key
		/// check first.
		/// </summary>
		public void CloseQBConnection() {
			RTKCheck();
			try {
				obj.CloseConnection();
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Answers four fixed keys locally and sends all other strings to the engine.
		/// </summary>
		public string Config(string configurationString) {

			// These four keys are matched exactly and case-sensitively and skip RTKCheck, so they
			// answer even before a key passes; "buildinfo", for example, misses here and goes to
			// the engine.
			if (configurationString == "NodeID") return QuickBooksInterop.NodeIdentity.GetNodeId();
			else if (configurationString == "BuildInfo") return "22.0.8741";
			else if (configurationString == "MajorVersion") return "22";
			else if (configurationString == "LicenseInfo") { 
				return QuickBooksInterop.LicenseHelper.GetLicenseInfo(72, typeof(Bill), rtk, "");}
			else {

			// Matches after leading whitespace, ignoring case, and only when an '=' follows its
			// first character: "  usefipscompliantapi=true" prepares FIPS mode before the engine
			// call, while a bare "UseFIPSCompliantAPI" has no '=' and skips it. A null string
			// skips this test and reaches ApplyConfig.
			if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {
				QuickBooksInterop.LicenseHelper.PrepareFipsMode(rtk);
			}

			// All other configuration strings require a valid runtime key and are handed to the
			// engine, whose errors are rethrown as ZenviRioBillException.
			RTKCheck();
				try {
					return obj.ApplyConfig(configurationString);
				}
				catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioBillException(ex);
				}
			}
		}

		public void Delete() {
			RTKCheck();
			try {
				obj.Delete();
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Returns nothing; the engine's GetById receives id, so anything it loads can only be read
		/// back through the engine-backed members.
		/// </summary>
		public void Get(string id) {
			RTKCheck();
			try {
				obj.GetById(id);
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Reads a named field through the engine; SetCustomField is its write counterpart with the
		/// same key check.
		/// </summary>
		public string GetCustomField(string fieldName) {
			RTKCheck();
			try {
				return obj.GetCustomField(fieldName);
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Hands XMLData to the LoadResponse of the XmlRequestBase2 cast, not to the LoadResponse
		/// that TransactionDate's setter calls.
		/// </summary>
		public void ImportQBXML(string XMLData) {
			RTKCheck();
			try {
				((QuickBooksInterop.XmlRequestBase2)obj).LoadResponse(XMLData);
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Opens the engine connection that CloseQBConnection ends; both go through RTKCheck.
		/// </summary>
		public void OpenQBConnection() {
			RTKCheck();
			try {
				obj.Connect();
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Clears only the engine's request state: rtk, rtk_pass, lob and invoker keep their
		/// values.
		/// </summary>
		public void Reset() {
			RTKCheck();
			try {
				obj.ResetRequestState();
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		public void SetCustomField(string fieldName, string fieldValue) {
			RTKCheck();
			try {
				obj.SetCustomField(fieldName, fieldValue);
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		/// <summary>
		/// Sends changes through the engine's Modify, after the same key check as Add and Delete.
		/// </summary>
		public void Update() {
			RTKCheck();
			try {
				obj.Modify();
			}
			catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioBillException(ex);
			}

		}

		#endregion
  }
}
