/*
 * Wraps a single QuickBooksInterop.PurchaseOrder engine object as a designer-friendly Component.
 * The constructor creates the engine, seeds its fields and validates a license. After that, each
 * property and method forwards to that one engine instance and turns EngineException into
 * ZenviRioPurchaseorderException. The engine calls back through the public Fire* methods, which
 * build event arguments, run subscribed handlers inline or through the InvokeThrough
 * SynchronizationContext, and send handler exceptions back to the engine. Every public method runs
 * RTKCheck first, except for the Config keys that are answered locally, and Dispose releases both
 * the license and the engine.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using QuickBooksInterop;
using System.Threading;
using System.Web;
#pragma warning disable 1591

namespace IxraRa.ZenviRio
{
	/// <summary>
	/// LicenseManager.Validate calls on this type ask PurchaseorderExtraValues for the license, and
	/// the designer treats OnWarning as the default event.
	/// </summary>
	[LicenseProvider(typeof(PurchaseorderExtraValues))]
	[DefaultEvent("OnWarning")]
	public class Purchaseorder : Component, QuickBooksInterop.IZenviRioComponent, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase
	{
		
		public delegate void OnErrorHandler(object sender, PurchaseorderErrorEventArgs e);
		
		public delegate void OnSSLServerAuthenticationHandler(object sender, PurchaseorderSSLServerAuthenticationEventArgs e);
		
		public delegate void OnSSLStatusHandler(object sender, PurchaseorderSSLStatusEventArgs e);
		
		public delegate void OnStatusHandler(object sender, PurchaseorderStatusEventArgs e);
		
		public delegate void OnWarningHandler(object sender, PurchaseorderWarningEventArgs e);
		
		/// <summary>
		/// The one engine instance behind every property, method and event. If the PurchaseOrder
		/// constructor itself throws EngineException, the swallowed catch in the constructor leaves
		/// this null.
		/// </summary>
		private QuickBooksInterop.PurchaseOrder obj;
		/// <summary>
		/// This lock object is handed to the engine when it is created, and InvokeEvent locks it,
		/// so only one marshalled event dispatch runs at a time.
		/// </summary>
		private Object syncObj;
		/// <summary>
		/// Holds the runtime key from the constructor or from RuntimeLicense, and is null when none
		/// is known; RTKCheck validates it and Config passes it to LicenseHelper.
		/// </summary>
		private string rtk;
		/// <summary>
		/// Set only by the last licensing branch of the constructor, and released by MyDispose.
		/// </summary>
		private License lob;
		/// <summary>
		/// The context that event handlers are posted to; when it is null, handlers run on whatever
		/// thread raised the event.
		/// </summary>
		private SynchronizationContext invoker;
		/// <summary>
		/// A static key, so every instance uses the same object for LicenseManager.LockContext and
		/// UnlockContext; unlocking only works with the object that locked.
		/// </summary>
		private static readonly object licenseManagerLock = new object();
		
		/// <summary>
		/// Returns httpCtx when it has been set, otherwise the result of GetHttpContextBase; any
		/// exception gives null, and the constructor treats null as "take the plain Validate path".
		/// </summary>
		private static object GetHttpContext()
		{
			try {
				return httpCtx ?? GetHttpContextBase();
			}
			catch {
				return null;
			}
		}

		private static object httpCtx = null;

		private static object GetHttpContextBase()
		{
			return null;
		}
		
		/// <summary>
		/// The shorter constructors all chain to the two-argument one, passing null for whatever
		/// they leave out.
		/// </summary>
		public Purchaseorder() 
			: this(null, null)
		{
		}
		
		public Purchaseorder(string rtk) 
			: this(null, rtk)
		{
		}
		
		public Purchaseorder(System.ComponentModel.IContainer container) 
			: this(container, null)
		{
		}
		
		/// <summary>
		/// Becomes true only after ValidateRuntimeKey returns without throwing, and nothing resets
		/// it, so a key assigned later through RuntimeLicense is not validated again.
		/// </summary>
		private bool rtk_pass = false;
		
		/// <summary>
		/// Order: register with the container, build and seed the engine, then pick one of three
		/// licensing paths based on rtk and the hosting context.
		/// </summary>
		public Purchaseorder(System.ComponentModel.IContainer container, string rtk) 
		{
			// Adding to the container lets the container dispose this component together with its
			// other components.
			if(container != null)
				container.Add(this);
			// An EngineException during setup is swallowed, so construction still goes on to the
			// license check even when seeding fails partway.
			try {
				syncObj = new Object();
				obj = new QuickBooksInterop.PurchaseOrder(this, syncObj);
				// The build number "8741" also appears in About and in Config("BuildInfo"), so all
				// three have to change together.
				obj.SetProductCode("ZenviRio"); 
				obj.SetBuildNumber("8741"); 
				
				// Each call below is the same engine call that the property named in its trailing
				// comment makes in its setter, so the engine starts at the designer defaults; for
				// example, IsToBePrinted starts true, matching DefaultValue(true).
				obj.FindFieldIndex(""); // DueDate
				obj.SetExpectedDate(""); // ExpectedDate
				obj.SetIncludeLinkedTxns(false); // IncludeLinkedTxns
				obj.SetIsToBePrinted(true); // IsToBePrinted
				obj.SetManualCloseStatus(0); // ManuallyClosed
				obj.SetMemo(""); // Memo
				obj.SetOther1(""); // Other1
				obj.SetOther2(""); // Other2
				obj.SetConnectionString(""); // QBConnectionString
				obj.SetRequestMode(0); // QBRequestMode
				obj.SetRefNumber(""); // RefNumber
				obj.SetShipMethodFullName(""); // ShipMethodId
				obj.SetShipMethodListId(""); // ShipMethodName
				obj.AddDataExt(""); // ShippingAddress
				obj.SetShipToFullName(""); // ShipToId
				obj.StripEnvelope(""); // ShipToName
				obj.SetTermsFullName(""); // TermsId
				obj.SetTermsListId(""); // TermsName
				obj.HasXPath(""); // TransactionDate
				obj.SetVendorAddress(""); // VendorAddress
				obj.GetCustomField(""); // VendorId
				obj.LoadResponse(""); // VendorMessage
				obj.SetVendorListId(""); // VendorName
			}
			catch (EngineException) {
			}
			
			// An explicit key is checked at once; a hosted runtime validates under a temporary
			// context with failures ignored; otherwise standard validation runs and keeps the
			// License.
			if (rtk != null) {
				this.rtk = rtk;
				RTKCheck();
			} else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime)
			{
				
				// Locking on the LicenseManager type stops two constructors from swapping
				// CurrentContext at the same time, and LockContext also blocks other changes to
				// the context until UnlockContext.
				lock (typeof(System.ComponentModel.LicenseManager))
				{
					LicenseContext savedLicenseContext = LicenseManager.CurrentContext;
					try
					{
						// Validation runs against the RuntimeLicenseContext; its License result is
						// discarded and its exceptions are swallowed, so on this path lob stays
						// null and construction never fails.
						LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
						LicenseManager.LockContext(licenseManagerLock);
						LicenseManager.Validate(typeof(Purchaseorder), this);
					}
					catch (Exception)
					{
					}
					finally
					{
						// Unlock and restore happen in finally, so the temporary context does not
						// leak into later validations even when Validate throws.
						LicenseManager.UnlockContext(licenseManagerLock);
						LicenseManager.CurrentContext = savedLicenseContext;
					}
				}

			} else {
				
				// LicenseManager.Validate throws LicenseException when no valid license is
				// granted, so on this path a missing license makes construction fail.
				lob = LicenseManager.Validate(typeof(Purchaseorder), this);
			}

		}

		[
			DefaultValue("QuickBooks Integrator 2022 - www.4ixrara.com"),
			Description("Information about the component. Click to visit the product web page."),
			ParenthesizePropertyName(true),
			Editor("IxraRa.ZenviRio.AboutPurchaseorderTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
		]
		public string About {
			// A fixed string; the setter ignores its value, so designer edits and serialization of
			// About never change anything.
			get {
				return "QuickBooks Integrator 2022 [Build 8741]";
			}
			set { }
		}
		
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
			
			Browsable(false),
			
			Category("PurchaseOrder"),
			
			DefaultValue(""),
			
			Description("Runtime license key (derived automatically from the development license).")
		]
		public string RuntimeLicense {
			get
			{
				// A non-empty key that is already cached is returned without asking LicenseHelper
				// again.
				if (rtk != null && rtk.Length > 0) return rtk;
				try {
					int bt = 0;
					// The derived key is cached in rtk; if GetRuntimeKey throws, rtk stays as it
					// was, and the getter returns "" when it is null.
					rtk = QuickBooksInterop.LicenseHelper.GetRuntimeKey(39, typeof(Purchaseorder), ref bt);
				}
				catch(Exception) {
					
				}
				return (rtk == null)?"":rtk;
			}
			set 
			{
				// A null or empty value is ignored. "-" is first stored, then replaced by null on
				// the next line, which clears the key; for example, "-" gives a getter result
				// derived again or "".
				if (value != null && value.Length > 0) {
					rtk = value;
				}
				if (value == "-") rtk = null;
			}
		}
		
		private void RTKCheck()
		{
			// The key is validated at most once per instance; if ValidateRuntimeKey throws,
			// rtk_pass stays false, so the next call validates again.
			if (!rtk_pass) {
				QuickBooksInterop.LicenseHelper.ValidateRuntimeKey(39, typeof(Purchaseorder), rtk);
				rtk_pass = true;
			}
		}
		
		private void MyDispose()
		{
			// lob is nulled after disposal so a second Dispose does not release it twice; obj is
			// not nulled, so obj.Dispose runs on every call.
			if (lob != null) {
				lob.Dispose();
				lob = null;
			}
			
			if (obj != null) obj.Dispose();
		}
		
		/// <summary>
		/// MyDispose runs whatever the value of disposing is; the finally block makes sure
		/// base.Dispose still runs if releasing the engine throws.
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


		/// <summary>
		/// Holds the subscribers of OnError; the custom accessors below combine and remove
		/// delegates on this field directly.
		/// </summary>
		private OnErrorHandler onError;
		
		[
			Description("Information about errors during data delivery.")
		]
		public event OnErrorHandler OnError
		{
			add { onError = (OnErrorHandler)System.Delegate.Combine(onError, value); }
			remove { onError = (OnErrorHandler)System.Delegate.Remove(onError, value); }
		}
		
		/// <summary>
		/// Called by the engine to report an error; the argument object is built only when someone
		/// has subscribed.
		/// </summary>
		[
			EditorBrowsable(EditorBrowsableState.Never)
		]
		public void FireError(int errorCode, string description)
		{
			if (onError != null) {
				PurchaseorderErrorEventArgs e = new PurchaseorderErrorEventArgs();
				
				// The engine's charset is copied into the arguments, so string members of the
				// event arguments are interpreted the same way the engine produced them.
				e.Charset = obj.GetCharset();
				
				e._ErrorCode = errorCode;
				e._Description = description;
				
				try {
					// The non-short-circuit & still works as a guard: with invoker null, the left
					// side is false, so the handler runs inline; with invoker set and the caller
					// on another context, it is posted through InvokeEvent.
					if (invoker != null & invoker != SynchronizationContext.Current) {
						InvokeEvent(onError, e);
					}
					else 
						onError(this, e);
				}
				catch(Exception ex) {
					// A throwing Error handler goes only to obj.ReportError; calling
					// ReportEventError here would raise OnError again from inside the handler that
					// just failed.
					EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
					obj.ReportError(x);
				}
			}
		}

		private OnSSLServerAuthenticationHandler onSSLServerAuthentication;
		
		[
			Description("Fired after the server presents its certificate to the client.")
		]
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication
		{
			add { onSSLServerAuthentication = (OnSSLServerAuthenticationHandler)System.Delegate.Combine(onSSLServerAuthentication, value); }
			remove { onSSLServerAuthentication = (OnSSLServerAuthenticationHandler)System.Delegate.Remove(onSSLServerAuthentication, value); }
		}
		
		/// <summary>
		/// accept is an in/out cell: accept[0] seeds e._Accept, and the handler's final choice is
		/// written back into it for the engine to read. The array must hold at least one element.
		/// </summary>
		[
			EditorBrowsable(EditorBrowsableState.Never)
		]
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
		{
			if (onSSLServerAuthentication != null) {
				PurchaseorderSSLServerAuthenticationEventArgs e = new PurchaseorderSSLServerAuthenticationEventArgs();
				
				e.Charset = obj.GetCharset();
				
				e._CertEncodedB = certEncoded;
				e._CertSubject = certSubject;
				e._CertIssuer = certIssuer;
				e._Status = status;
				e._Accept = accept[0];
				
				try {
					if (invoker != null & invoker != SynchronizationContext.Current) {
						InvokeEvent(onSSLServerAuthentication, e);
					}
					else 
						onSSLServerAuthentication(this, e);
				}
				catch(Exception ex) {
					// Code -1 marks a handler failure; the error goes first to the component's own
					// OnError subscribers, then to the engine.
					EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
					ReportEventError(x);
					obj.ReportError(x);
				}
				
				// This runs even after a handler exception, so accept[0] receives whatever
				// e._Accept held when the handler threw.
				accept[0] = e._Accept;
			}
		}

		private OnSSLStatusHandler onSSLStatus;
		
		[
			Description("Shows the progress of the secure connection.")
		]
		public event OnSSLStatusHandler OnSSLStatus
		{
			add { onSSLStatus = (OnSSLStatusHandler)System.Delegate.Combine(onSSLStatus, value); }
			remove { onSSLStatus = (OnSSLStatusHandler)System.Delegate.Remove(onSSLStatus, value); }
		}
		
		[
			EditorBrowsable(EditorBrowsableState.Never)
		]
		public void FireSSLStatus(string message)
		{
			if (onSSLStatus != null) {
				PurchaseorderSSLStatusEventArgs e = new PurchaseorderSSLStatusEventArgs();
				
				e.Charset = obj.GetCharset();
				
				e._Message = message;
				
				try {
					if (invoker != null & invoker != SynchronizationContext.Current) {
						InvokeEvent(onSSLStatus, e);
					}
					else 
						onSSLStatus(this, e);
				}
				catch(Exception ex) {
					EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
					ReportEventError(x);
					obj.ReportError(x);
				}
			}
		}

		private OnStatusHandler onStatus;
		
		[
			Description("Shows the progress of the QuickBooks connection.")
		]
		public event OnStatusHandler OnStatus
		{
			add { onStatus = (OnStatusHandler)System.Delegate.Combine(onStatus, value); }
			remove { onStatus = (OnStatusHandler)System.Delegate.Remove(onStatus, value); }
		}
		
		[
			EditorBrowsable(EditorBrowsableState.Never)
		]
		public void FireStatus(string message)
		{
			if (onStatus != null) {
				PurchaseorderStatusEventArgs e = new PurchaseorderStatusEventArgs();
				
				e.Charset = obj.GetCharset();
				
				e._Message = message;
				
				try {
					if (invoker != null & invoker != SynchronizationContext.Current) {
						InvokeEvent(onStatus, e);
					}
					else 
						onStatus(this, e);
				}
				catch(Exception ex) {
					EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
					ReportEventError(x);
					obj.ReportError(x);
				}
			}
		}

		private OnWarningHandler onWarning;
		
		[
			Description("Fired when a warning occurs.")
		]
		public event OnWarningHandler OnWarning
		{
			add { onWarning = (OnWarningHandler)System.Delegate.Combine(onWarning, value); }
			remove { onWarning = (OnWarningHandler)System.Delegate.Remove(onWarning, value); }
		}
		
		[
			EditorBrowsable(EditorBrowsableState.Never)
		]
		public void FireWarning(int code, string description)
		{
			if (onWarning != null) {
				PurchaseorderWarningEventArgs e = new PurchaseorderWarningEventArgs();
				
				e.Charset = obj.GetCharset();
				
				e._Code = code;
				e._Description = description;
				
				try {
					if (invoker != null & invoker != SynchronizationContext.Current) {
						InvokeEvent(onWarning, e);
					}
					else 
						onWarning(this, e);
				}
				catch(Exception ex) {
					EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
					ReportEventError(x);
					obj.ReportError(x);
				}
			}
		}
		
		/// <summary>
		/// Raises OnError directly on the current thread: there is no InvokeThrough marshalling and
		/// no Charset, and no try block, so an exception from an Error handler here escapes the
		/// calling Fire* method's catch block.
		/// </summary>
		private void ReportEventError(EngineException ce) {
			
			if (onError != null) {
				PurchaseorderErrorEventArgs e = new PurchaseorderErrorEventArgs();
				e._ErrorCode = ce.GetCode();
				e._Description = ce.GetDescription();
				
				onError(this, e);
			}		
			
		}
		
		[
			DefaultValue(null),
			Browsable(true),
			Description("If set to a valid Control, all event calls are synchronized through it.")
		]
		public SynchronizationContext InvokeThrough
		{
			// Null, the default, means every handler runs inline on the engine's thread.
			get { return invoker; }
			
			set { invoker = value; }
		}

		void InvokeEvent(System.Delegate onEventDelegate, object onEventArgs)
		{
			// Holding syncObj makes concurrent marshalled dispatches take turns, and the polling
			// loop below turns the asynchronous Post into a blocking call.
			lock (syncObj)
			{
				bool finished = false;
				Exception handlerError = null;
				// Post only queues the callback, so finished and handlerError are the only way the
				// result gets back to this thread.
				invoker.Post((obj) =>
				{
					try
					{
						// DynamicInvoke wraps a handler's exception in TargetInvocationException;
						// the catch unwraps it, so the caller sees the handler's own exception.
						onEventDelegate.DynamicInvoke(new object[] { this, onEventArgs });
					}
					catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
					finally
					{
						// Set in finally, so the waiting loop ends whether or not the handler
						// threw.
						finished = true;
					}
				}, null);
				while (!finished) ThreadWaiter.Wait(syncObj, 10);
				// The handler's exception is rethrown on the raising thread, where the calling
				// Fire* method wraps it as an EngineException.
				if (handlerError != null) throw handlerError;
			}
		}

		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Browsable(false),
			Description("Gets or sets an object that can be used to synchronize access to this component.")
		]
		public System.Object SyncRoot {
			// Reads and writes go straight to the engine; this class keeps no copy of its own.
			get { return obj.GetSyncRoot(); }
			
			set { obj.SetSyncRoot(value); }
		}

		/// <summary>
		/// Like every property below, it keeps no local state: each get and set calls the engine,
		/// and an EngineException is rethrown as ZenviRioPurchaseorderException.
		/// </summary>
		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Date when payment is due."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string DueDate
		{
			get
			{
				try
				{
					return obj.GetXPathValue();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.FindFieldIndex(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Date shipment is expected."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string ExpectedDate
		{
			get
			{
				try
				{
					return obj.ExportOverWeb();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetExpectedDate(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(false),
			Browsable(true),
			Description("Indicates whether to include linked transactions in the response."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public bool IncludeLinkedTxns
		{
			get
			{
				try
				{
					// The engine object is read through its TransactionRequest type here; an
					// invalid cast would throw InvalidCastException, which the catch does not
					// convert.
					return ((QuickBooksInterop.TransactionRequest)obj).GetIncludeLinkedTxns();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetIncludeLinkedTxns(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		/// <summary>
		/// Read-only; the engine fills this in, and nothing in this class sets it.
		/// </summary>
		[
			ReadOnly(true),
			Category("PurchaseOrder"),
			DefaultValue(false),
			Browsable(true),
			Description("Indicates whether all of the items in the purchase order have been received."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public bool IsFullyReceived
		{
			get
			{
				try
				{
					return obj.IsFullyReceived();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(true),
			Browsable(true),
			Description("Whether this transaction is to be printed."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public bool IsToBePrinted
		{
			get
			{
				try
				{
					return obj.IsToBePrinted();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetIsToBePrinted(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			Browsable(false),
			Description("Collection of line items."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public PurchaseOrderItemList LineItems
		{
			get
			{
				try
				{
					// A new PurchaseOrderItemList wrapper is built on every read, so two reads
					// give two different wrapper objects.
					return new PurchaseOrderItemList(obj.GetLineItemCollection(), false);
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			Browsable(false),
			Description("Information used to reference a transaction that is linked to the existing transaction."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public LinkedTransactionList LinkedTxns
		{
			get
			{
				try
				{
					// Also a new wrapper on every read, built with true for the second argument
					// where LineItems passes false.
					return new LinkedTransactionList(obj.GetLinkedTxnList(), true);
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(ManuallyCloseds.mcNotSet),
			Browsable(true),
			Description("Whether the purchase order is manually closed."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public ManuallyCloseds ManuallyClosed
		{
			get
			{
				try
				{
					// The engine's int is cast to the enum without checking, so a number with no
					// named ManuallyCloseds member still comes through as that number.
					return (ManuallyCloseds)obj.GetManualCloseStatus();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					// The enum's underlying int goes to the engine, the same form the constructor
					// seeds with 0.
					obj.SetManualCloseStatus((int)value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Memo to appear on internal reports only."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string Memo
		{
			get
			{
				try
				{
					return obj.GetMemo();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetMemo(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Pre-defined QuickBooks Custom Field."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string Other1
		{
			get
			{
				try
				{
					return obj.GetOther1();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetOther1(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Pre-defined QuickBooks Custom Field."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string Other2
		{
			get
			{
				try
				{
					return obj.GetOther2();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetOther2(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("An aggregate consisting of various QuickBooks connection properties."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string QBConnectionString
		{
			get
			{
				try
				{
					// The connection string is read through the QuickBooksConnector type; the
					// setter writes it through obj directly.
					return ((QuickBooksInterop.QuickBooksConnector)obj).GetConnectionString();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetConnectionString(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(false),
			Description("The request aggregate."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public string QBRequestAggregate
		{
			get
			{
				try
				{
					// The getter returns the engine's outgoing XML; assigning it replaces the
					// request text the engine will send.
					return obj.GetOutgoingXml();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetOutgoingXml(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(false),
			Description("The Id of the next message to be sent to QuickBooks."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public string QBRequestId
		{
			get
			{
				try
				{
					return obj.GetMessageSetId();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					// Writing this sets the id the engine uses for its next message.
					obj.SetMessageSetId(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(PurchaseorderQBRequestModes.rmOnline),
			Browsable(true),
			Description("Defines whether the request is made online or stored offline."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public PurchaseorderQBRequestModes QBRequestMode
		{
			get
			{
				try
				{
					// The same unchecked int-to-enum cast as ManuallyClosed; the constructor seeds
					// it with 0.
					return (PurchaseorderQBRequestModes)obj.GetRequestMode();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetRequestMode((int)value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(false),
			Description("The last QBXML response aggregate received from QuickBooks."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public string QBResponseAggregate
		{
			get
			{
				try
				{
					return ((QuickBooksInterop.XmlRequestBase2)obj).GetResponseXml();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					// Assigning does not store the text: it hands the text to obj.HandleResponse
					// for the engine to process as a response.
					obj.HandleResponse(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue("3.0"),
			Browsable(false),
			Description("The version of QBXML used in the outgoing message."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public string QBXMLVersion
		{
			get
			{
				try
				{
					return ((QuickBooksInterop.QuickBooksConnector)obj).GetQbXmlVersion();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					// The constructor does not seed this field, so the starting value comes from
					// the engine; the "3.0" default only affects what the designer considers a
					// default.
					obj.SetQbXmlVersion(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			ReadOnly(true),
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(false),
			Description("An alphanumerical identifier generated by the server."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public string RefId
		{
			get
			{
				try
				{
					// Read-only; the engine fills in the transaction id, and nothing in this class
					// writes it.
					return obj.GetTxnId();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference number for the transaction."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string RefNumber
		{
			get
			{
				try
				{
					return obj.GetDebugTrace();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetRefNumber(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference to preferred method of shipping."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string ShipMethodId
		{
			get
			{
				try
				{
					return obj.GetQbXmlVersion();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetShipMethodFullName(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference to preferred method of shipping."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string ShipMethodName
		{
			get
			{
				try
				{
					return obj.HasConnectionInfo();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetShipMethodListId(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Address to ship to."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string ShippingAddress
		{
			get
			{
				try
				{
					return obj.GetResponseXml();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.AddDataExt(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference to entity to whom shipment is to be made."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string ShipToId
		{
			get
			{
				try
				{
					return obj.ModClose();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetShipToFullName(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference to entity to whom shipment is to be made."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string ShipToName
		{
			get
			{
				try
				{
					return obj.GetProductName();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.StripEnvelope(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference to terms of payment."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string TermsId
		{
			get
			{
				try
				{
					return obj.GetTermsFullName();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetTermsFullName(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference to terms of payment."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string TermsName
		{
			get
			{
				try
				{
					return obj.GetTermsListId();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetTermsListId(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			ReadOnly(true),
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("The total amount."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public string TotalAmount
		{
			get
			{
				try
				{
					// Read-only and returned as a string; this class never sets it.
					return obj.GetIncludeLinkedTxns();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Date of transaction."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string TransactionDate
		{
			get
			{
				try
				{
					return obj.GetMessageEnd();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.HasXPath(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Address of vendor."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string VendorAddress
		{
			get
			{
				try
				{
					return obj.BuildExportXml();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetVendorAddress(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference to the vendor for this transaction."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string VendorId
		{
			get
			{
				try
				{
					return obj.GetConnectionString();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.GetCustomField(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Message to appear to vendor."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string VendorMessage
		{
			get
			{
				try
				{
					return obj.GetVendorMessage();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					// The setter goes through obj.LoadResponse, the same call that the constructor
					// seeds with "".
					obj.LoadResponse(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}

		[
			Category("PurchaseOrder"),
			DefaultValue(""),
			Browsable(true),
			Description("Reference to the vendor for this transaction."),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		public string VendorName
		{
			get
			{
				try
				{
					return obj.GetMessageHeader();
				}
				catch (EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
			
			set
			{
				try
				{
					obj.SetVendorListId(value);
				}
				catch(EngineException e)
				{
					throw new ZenviRioPurchaseorderException(e);
				}
			}
		}
		
		/// <summary>
		/// Each public operation checks the runtime key before it touches the engine. Engine
		/// failures are rethrown as ZenviRioPurchaseorderException, so callers see only that exception
		/// type.
		/// </summary>
		public void Add()
		{
			// RTKCheck sits outside the try block, so whatever it throws reaches the caller
			// without being converted.
			RTKCheck();
			
			try {
				obj.Add();
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public string CheckRequestStatus(string requestId)
		{
			RTKCheck();
			
			try {
				// The requestId goes unchanged to the engine, and the engine's status text is
				// returned as is.
				return obj.GetRequestStatus(requestId);
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public void CloseQBConnection()
		{
			RTKCheck();
			
			try {
				// Closes the engine's connection; OpenQBConnection opens it.
				obj.CloseConnection();
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public string Config(string configurationString)
		{
			// These exact, case-sensitive keys are answered locally and return before RTKCheck;
			// for example, "BuildInfo" gives "22.0.8741", but "buildinfo" goes to the engine.
			if (configurationString == "NodeID") return NodeIdentity.GetNodeId();
			else if (configurationString == "BuildInfo") return "22.0.8741";
			else if (configurationString == "MajorVersion") return "22";
			else if (configurationString == "LicenseInfo") return LicenseHelper.GetLicenseInfo(39, typeof(Purchaseorder), rtk, "");
			else if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {
				// The FIPS key matches after leading spaces, ignoring case, and needs an '=' after
				// its first character: " usefipscompliantapi=true" matches, "UseFIPSCompliantAPI"
				// does not. The string still falls through to the engine afterwards.
				LicenseHelper.EnableFips(rtk);

			}
			// Every other string, null included, is key-checked and then passed to ApplyConfig
			// unchanged, and the engine's reply is returned.
			RTKCheck();
			
			try {
				return obj.ApplyConfig(configurationString);
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public void Delete()
		{
			RTKCheck();
			
			try {
				obj.Delete();
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public void Get(string id)
		{
			RTKCheck();
			
			try {
				// Loads the record with this id into the engine, which then answers the property
				// reads.
				obj.GetById(id);
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public string GetCustomField(string fieldName)
		{
			RTKCheck();
			
			try {
				// Reads the field through the XmlRequestBase2 type; SetCustomField writes it
				// through obj directly.
				return ((XmlRequestBase2)obj).GetCustomField(fieldName);
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public void ImportQBXML(string XMLData)
		{
			RTKCheck();
			
			// Gives the XML to the engine's response loader instead of sending anything, so the
			// engine can be filled from stored data.
			try {
				((XmlRequestBase2)obj).LoadResponse(XMLData);
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public void OpenQBConnection()
		{
			RTKCheck();
			
			try {
				// Opens the engine's connection using the settings stored on obj, such as
				// QBConnectionString.
				obj.Connect();
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}
		
		public void Reset()
		{
			RTKCheck();
			
			try {
				// Resets the engine's request state.
				obj.ResetRequestState();
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public void SetCustomField(string fieldName, string fieldValue)
		{
			RTKCheck();
			
			try {
				obj.SetCustomField(fieldName, fieldValue);
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

		public void Update()
		{
			RTKCheck();
			
			try {
				// Update maps to the engine's Modify; Add creates a record and Delete removes one,
				// all from the current engine state.
				obj.Modify();
			}
			catch (EngineException e) {
				throw new ZenviRioPurchaseorderException(e);
			}
		}

	}
}
#pragma warning restore 1591
