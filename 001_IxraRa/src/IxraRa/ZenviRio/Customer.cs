/*
 * Exposes a customer record held by a QuickBooksInterop.Customer2 engine object as a
 * designer-visible Component. Each property forwards to one engine getter or setter, and each
 * operation method runs the runtime-key check before calling the engine; the engine's
 * EngineException is rethrown as ZenviRioCustomerException. The constructor creates the engine
 * with a per-instance lock object, seeds its default field values, and then validates the license
 * in one of three ways. The engine calls back into the Fire methods, which raise the public events
 * either directly or marshaled through the InvokeThrough context. Handler exceptions are reported
 * back to the engine. Disposal releases the license and the engine before the base Component
 * cleans up.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Threading;
using System.Security.Cryptography;

namespace IxraRa.ZenviRio
{
  /// <summary>
	/// The class definition for the Customer component.
	/// </summary>
	[DefaultEvent("OnWarning")]
  [LicenseProvider(typeof(CustomerExtraValues))]
  public class Customer : System.ComponentModel.Component, QuickBooksInterop.IEventTarget, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase {

    /// <summary>
    /// The engine that holds every field value and performs every request; created once in the
    /// constructor and disposed in MyDispose. All properties and methods below go through it.
    /// </summary>
    private QuickBooksInterop.Customer2 obj;
    /// <summary>
    /// Per-instance lock object that is handed to the engine at construction and locked by
    /// InvokeEvent. The engine and the event marshaling therefore share one monitor.
    /// </summary>
    private Object syncObj;
    
    /// <summary>
		/// The runtime license key.
		/// </summary>
		private string rtk;
    
    /// <summary>
    /// A component-level license.
    /// </summary>
    private System.ComponentModel.License lob = null;

    /// <summary>
    /// Shared by all instances. It is the key passed to LicenseManager.LockContext and
    /// UnlockContext, so only the code that holds this object can unlock the context it locked.
    /// </summary>
    private static readonly object licenseManagerLock = new object();

    /// <summary>
    /// Returns httpCtx when it is set, otherwise the result of GetHttpContextBase. Any exception is
    /// swallowed and becomes null, so the constructor's license branching never fails here.
    /// </summary>
    private static object httpCtx = null;
    private static object GetHttpContext()
    {
      try {
        return httpCtx ?? GetHttpContextBase();
      } catch {
        return null;
      }
    }

    /// <summary>
    /// Fallback used by GetHttpContext when httpCtx is null; returns null.
    /// </summary>
    private static object GetHttpContextBase()
    {
      return null;
    }
    /// <summary>
		/// Creates an instance of this class.
		/// </summary>
		public Customer()
    : this(null, null)
		{
		}

    /// <summary>
    /// Creates an instance of this class.
    /// </summary>
    /// <param name="rtk">The runtime key to be initialized with.</param>
    public Customer(String rtk)
    : this(null, rtk)
    {
    }
		/// <summary>
		/// Creates an instance of this class and adds in a Container.
		/// </summary>
		/// <param name="container">The IContainer to add to.</param>
		public Customer(System.ComponentModel.IContainer container)
    : this(container, null)
    {
    }

    /// <summary>
		/// Creates an instance of this class and adds in a Container. Also takes a runtime key.
		/// </summary>
		/// <param name="container">The IContainer to add to.</param>
    /// <param name="rtk">The runtime key.</param>
    private bool rtk_pass = false;
		/// <summary>
		/// All public constructors end here. The order is: join the container, build and seed the
		/// engine, then validate the license. The Fire methods and property accessors rely on obj,
		/// so the engine is created before any license work. An exception from RTKCheck or from
		/// LicenseManager.Validate in the last branch is not caught here and propagates out of the
		/// constructor.
		/// </summary>
		public Customer(System.ComponentModel.IContainer container, String rtk)
    {
			// Adding to the container ties this component's disposal to the container's, which
			// calls Dispose(bool) below.
			if (container != null)
				container.Add(this);
      // An EngineException from any engine call in this block is swallowed. The defaults after the
      // failing call are left unset and construction goes on to licensing. If the Customer2
      // constructor itself throws, obj stays null.
      try {
        syncObj = new Object();
        // The engine receives this component so it can call back into the Fire methods, and it
        // receives syncObj so it shares the lock used by InvokeEvent.
        obj = new QuickBooksInterop.Customer2(this, syncObj);
        // These seeded values match the DefaultValue attributes on the properties below: empty
        // strings, CreditLimit "0", IsActive true and request mode 0. Because of this match, the
        // designer treats untouched properties as default and does not serialize them.
        obj.SetProductCode("ZenviRio"); obj.SetBuildNumber("8741"); obj.SetAccountNumber("");
  obj.SetAltContactName(""); obj.SetAltPhone(""); obj.SetBillingAddress(""); obj.SetCompanyName("");
  obj.SetContactName(""); obj.SetCreditLimit("0"); obj.SetCustomerName(""); obj.SetCustomerTypeId("");
  obj.SetCustomerTypeName(""); obj.SetEmail(""); obj.SetFax(""); obj.SetIsActive(true);
  obj.SetNotes(""); obj.SetParentId(""); obj.SetParentName(""); obj.SetPhone("");
  obj.SetConnectionString(""); ((QuickBooksInterop.XmlRequestBase2)obj).SetRequestMode(0); obj.SetResaleNumber(""); obj.SetSalesRepId("");
  obj.SetSalesRepName(""); obj.SetShippingAddress(""); obj.SetSalesTaxCodeId(""); obj.SetSalesTaxCodeName("");
  obj.SetItemSalesTaxId(""); obj.SetItemSalesTaxName(""); obj.SetTermsId(""); obj.SetTermsName("");}
      catch (QuickBooksInterop.EngineException) {}

      // Three licensing paths. An explicit runtime key is stored and checked at once. A web
      // context at runtime validates under a temporary RuntimeLicenseContext. Otherwise a standard
      // LicenseManager validation runs, and its license is kept in lob.
      if (rtk != null) {
        this.rtk = rtk;
        RTKCheck();
      } else if (GetHttpContext() != null &&
        System.ComponentModel.LicenseManager.CurrentContext.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime) {
        // Locking on the LicenseManager type serializes this context swap with any other code that
        // locks the same object, so two constructors cannot interleave their save, replace and
        // restore steps.
        lock (typeof(System.ComponentModel.LicenseManager)) {
          // The caller's context is saved so the finally block can put it back whether or not
          // validation succeeds.
          System.ComponentModel.LicenseContext licenseContext = System.ComponentModel.LicenseManager.CurrentContext;
          try {
            // The replacement context is set before LockContext. LicenseManager refuses to change
            // CurrentContext while the context is locked, so reversing these two steps would
            // throw.
            System.ComponentModel.LicenseManager.CurrentContext =
              new QuickBooksInterop.RuntimeLicenseContext();
            // While locked, no other code can replace CurrentContext during the Validate call. Any
            // exception from these three calls, including a failed validation, is swallowed. In
            // this branch the returned license is not stored in lob.
            System.ComponentModel.LicenseManager.LockContext(licenseManagerLock);
            System.ComponentModel.LicenseManager.Validate(typeof(Customer), this);
          } catch (System.Exception){
          } finally {
            // The context is unlocked before the saved context is restored, for the same reason as
            // above: setting CurrentContext while it is locked throws.
            System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
            System.ComponentModel.LicenseManager.CurrentContext = licenseContext;
          }
        }
      } else {
        // Design-time path and default runtime path. LicenseManager.Validate throws
        // LicenseException when no valid license is found, so an unlicensed component fails here.
        // On success, the returned license is held until MyDispose disposes it.
        lob = System.ComponentModel.LicenseManager.Validate(typeof(Customer), this);
      }
    }

    /// <summary>
    /// Information about the component.
    /// </summary>
    [Description("Information about the component. Click to visit the product web page.")]
    [DefaultValue("QuickBooks Integrator 2022 - www.componentvendor.example")]
    [Editor("IxraRa.ZenviRio.AboutCustomerTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    [ParenthesizePropertyName(true)]
    public string About {
      // Always returns the fixed product and build text; it does not read the engine.
      get {
        return "QuickBooks Integrator 2022 [Build 8741]";
      }
      // Assignments are accepted and discarded, so About never changes whatever the designer
      // writes to it.
      set {
      }
    }

    /// <summary>
		/// RuntimeLicense property (read/write).
    /// </summary>
    [DefaultValue("")]
    [CategoryAttribute("Customer")]
    [Browsable(false)]
    [DesignerSerializationVisibility( DesignerSerializationVisibility.Content)]
    [Description("Runtime license key (derived automatically from the development license).")]
    public String RuntimeLicense {
      get {
        // A key set through the constructor or the setter wins, and no lookup is made. Only a null
        // or empty key falls through to the lookup below.
        if ((rtk != null) && rtk.Length > 0) return rtk;
        try {
          int retVal = 0;
          // The lookup result is cached in rtk, so a later get returns it without another lookup.
          // The 36 is passed as-is, the same value used by RTKCheck and Config. The out-style
          // retVal is not read afterward.
          rtk = QuickBooksInterop.LicenseHelper.GetRuntimeKey(36, typeof(Customer), ref retVal);
        } catch (System.Exception e){
          // ignore errors here.
        }
        // When the lookup threw or returned null, the getter yields an empty string rather than
        // null.
        return rtk ?? "";
      }
      set {
        // Null and empty values are ignored, so assigning "" does not clear an existing key.
        if (value != null && value.Length > 0) {
          rtk = value;
        }
        // "-" clears the key. It is first stored by the branch above and then replaced with null,
        // so the next get performs a fresh lookup.
        if (value == "-") rtk = null;
      }
    }
    

    /// <summary>
		/// Checks the runtime license once.
		/// </summary>
		private void RTKCheck()
		{
      // The key is checked at most once per instance. After a successful check, every later
      // operation skips straight to the engine.
      if (rtk_pass) return;
      QuickBooksInterop.LicenseHelper.CheckRuntimeKey(36, typeof(Customer), rtk);
      // The flag is set only after CheckRuntimeKey returns. If the check throws, the exception
      // reaches the caller unwrapped, the flag stays false, and the next operation checks again;
      // assigning a new RuntimeLicense first lets that retry use the new key.
      rtk_pass = true;
		}
    /// <summary>
    /// Clear up everything.
    /// </summary>
    private void MyDispose() {
      // The license from the design-time or default validation path is released and cleared, so a
      // second dispose does not dispose it twice.
      if (lob != null) {
        lob.Dispose();
        lob = null;
      }
      // The engine is disposed but obj is not set to null, so property accessors still reach the
      // disposed engine after Dispose.
      if (obj != null) obj.Dispose();
    }

    /// <summary>
		/// Clean up all resources.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// MyDispose runs inside try so that base.Dispose in the finally still runs if the
			// license or engine throws while disposing. Base disposal removes the component from
			// its site and raises Disposed.
			try {
        MyDispose();
      } finally {
  		  base.Dispose(disposing);
      }
		}

    [Description("Information about errors during data delivery.")]
    public event OnErrorHandler OnError;
    /// <summary>
    /// This method handles reports of fired errors.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireError(int errorCode, string description)
    {
      // Called by the engine. Event args are built only when a handler is attached, so an
      // unobserved error costs nothing. Unlike the other Fire methods, a handler failure here is
      // handed to the engine without being re-raised through ReportEventError, which would call
      // OnError again.
      if (this.OnError != null)
      {
        CustomerErrorEventArgs e = new CustomerErrorEventArgs();
        // Every event args object takes its Charset from the engine, so the args' text conversion
        // follows the engine's current charset.
        e.Charset = obj.GetCharset();
        e._ErrorCode = errorCode;
        e._Description = description;
        try {
          // When InvokeThrough is set and the caller is not already running on that context, the
          // handler is marshaled there and the call waits for it. Otherwise the handler runs
          // directly on the calling thread, which also avoids posting to the context the caller
          // already occupies.
          if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
            InvokeEvent(this.OnError, e);
          } else this.OnError(this, e);
        } catch (System.Exception ex) {
          // The handler's exception is wrapped with code -1 and the handler's message. The engine
          // decides what happens next, so the exception does not escape to the engine's caller
          // directly.
          QuickBooksInterop.EngineException icex = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: "+ex.Message);
          obj.HandleEventError(icex);
        }
      }
    }

    [Description("Fired after the server presents its certificate to the client.")]
    public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
    /// <summary>
    /// Fired after the server presents its certificate to the client.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireSSLServerAuthentication(byte[] certEncoded,string certSubject,string certIssuer,string status,bool[] accept)
    {
      // Called by the engine during a secure handshake. The handler decides whether the server
      // certificate is accepted.
      if (this.OnSSLServerAuthentication != null)
      {
        CustomerSSLServerAuthenticationEventArgs e = new CustomerSSLServerAuthenticationEventArgs();
        e.Charset = obj.GetCharset();
        e._CertEncodedB = certEncoded;
        e._CertSubject = certSubject;
        e._CertIssuer = certIssuer;
        e._Status = status;
        // accept is a one-element array used as an in/out slot. Element 0 carries the engine's
        // proposed answer into the args, and the handler may change it.
        e._Accept = accept[0];
        try {
          if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
            InvokeEvent(this.OnSSLServerAuthentication, e);
          } else this.OnSSLServerAuthentication(this, e);
        } catch (System.Exception ex) {
          QuickBooksInterop.EngineException icex = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: "+ex.Message);
          // A handler failure is first raised as an OnError event on the current thread, then
          // passed to the engine. The SSLStatus, Status and Warning events repeat this two-step
          // reporting.
          ReportEventError(icex);
          obj.HandleEventError(icex);
        }
        // The handler's decision is written back after the try/catch, so the engine reads it
        // through accept[0] once this method returns. For example, a handler that sets Accept to
        // true turns an initial false into true here.
        accept[0] = e._Accept;
      }
    }

    [Description("Shows the progress of the secure connection.")]
    public event OnSSLStatusHandler OnSSLStatus;
    /// <summary>
    /// Shows the progress of the secure connection.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireSSLStatus(string message)
    {
      // Same dispatch and error routing as FireStatus, carrying only a progress message for the
      // secure connection.
      if (this.OnSSLStatus != null)
      {
        CustomerSSLStatusEventArgs e = new CustomerSSLStatusEventArgs();
        e.Charset = obj.GetCharset();
        e._Message = message;
        try {
          if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
            InvokeEvent(this.OnSSLStatus, e);
          } else this.OnSSLStatus(this, e);
        } catch (System.Exception ex) {
          QuickBooksInterop.EngineException icex = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: "+ex.Message);
          ReportEventError(icex);
          obj.HandleEventError(icex);
        }
      }
    }

    [Description("Shows the progress of the QuickBooks connection.")]
    public event OnStatusHandler OnStatus;
    /// <summary>
    /// Shows the progress of the QuickBooks connection.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireStatus(string message)
    {
      // Called by the engine with connection progress text; the args carry only the message.
      if (this.OnStatus != null)
      {
        CustomerStatusEventArgs e = new CustomerStatusEventArgs();
        e.Charset = obj.GetCharset();
        e._Message = message;
        try {
          if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
            InvokeEvent(this.OnStatus, e);
          } else this.OnStatus(this, e);
        } catch (System.Exception ex) {
          QuickBooksInterop.EngineException icex = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Status event handler: "+ex.Message);
          ReportEventError(icex);
          obj.HandleEventError(icex);
        }
      }
    }

    [Description("Fired when a warning occurs.")]
    public event OnWarningHandler OnWarning;
    /// <summary>
    /// Fired when a warning occurs.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireWarning(int code, string description)
    {
      // Called by the engine for non-fatal conditions. The code and description are copied into
      // the args unchanged.
      if (this.OnWarning != null)
      {
        CustomerWarningEventArgs e = new CustomerWarningEventArgs();
        e.Charset = obj.GetCharset();
        e._Code = code;
        e._Description = description;
        try {
          if ((invoker != null) && (invoker != SynchronizationContext.Current)) {
            InvokeEvent(this.OnWarning, e);
          } else this.OnWarning(this, e);
        } catch (System.Exception ex) {
          QuickBooksInterop.EngineException icex = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: "+ex.Message);
          ReportEventError(icex);
          obj.HandleEventError(icex);
        }
      }
    }

		/// <summary>
		/// Raises OnError directly on the current thread with the wrapped error's code and
		/// description. It does not marshal through InvokeThrough and does not set Charset. When no
		/// OnError handler is attached, nothing is raised and only the engine sees the error.
		/// </summary>
		private void ReportEventError(QuickBooksInterop.EngineException ce)
		{
      if (OnError != null) {
			  CustomerErrorEventArgs e = new CustomerErrorEventArgs();
			  // For handler failures this code is the -1 supplied by the Fire method's wrapper.
			  e._ErrorCode = ce.GetCode();
			  e._Description = ce.GetDescription();
			  // An exception thrown by this OnError handler is not caught here. It leaves the
			  // calling Fire method's catch block before obj.HandleEventError runs.
			  OnError(this, e);
			}
		}

    /// <summary>
    /// Null by default, which makes every event run on the thread the engine calls back on. The
    /// field is read without a lock on every event.
    /// </summary>
    private SynchronizationContext invoker = null;
    /// <summary>
		/// If set to a valid Control, all event calls are synchronized through it.
    /// </summary>
		[Browsable(true)]
		[DefaultValue(null)]
    [Description("If set to a valid Control, all event calls are synchronized through it.")]
		public SynchronizationContext InvokeThrough
		{
			get { return invoker; }
			// The setter is not synchronized with event dispatch. A change takes effect at the
			// next Fire call.
			set { invoker = value; }
		}

    /// <summary>
    /// Makes an asynchronous SynchronizationContext.Post behave like a blocking call. The Fire
    /// method then resumes only after the handler has run, which lets FireSSLServerAuthentication
    /// read back the handler's Accept value.
    /// </summary>
    private void InvokeEvent(Delegate onEventDelegate, object onEventArgs)
    {
      // Holding syncObj serializes marshaled events from different threads on this instance, so at
      // most one posted handler is awaited at a time.
      lock(syncObj) {
        bool finished = false;
        Exception handlerError = null;
        // Post queues the delegate to the target context and returns immediately. The handler then
        // runs on that context's thread, usually a UI thread, with this component as sender.
        invoker.Post(delegate {
          try {
            onEventDelegate.DynamicInvoke(new object[]{this, onEventArgs});
          } catch (Exception ex) {
            // DynamicInvoke wraps handler exceptions in TargetInvocationException, so the inner
            // exception is kept when present. The caller's catch then sees the handler's own
            // message.
            handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex;
          } finally {
            // Set in finally so the waiting loop ends whether the handler returned or threw.
            finished = true;
          }
        }, null);
        while (!finished) QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
        // The handler's exception is rethrown on the calling thread, where the Fire method wraps
        // it and reports it to the engine.
        if (handlerError != null) throw handlerError;
      }
    }


    /// <summary>
		/// Gets or sets an object that can be used to synchronize access to this component.
		/// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [Description("Gets or sets an object that can be used to synchronize access to this component.")]
    public Object SyncRoot
    {
      // The lock object lives in the engine; this component keeps no copy of it. Callers can lock
      // on it to coordinate with other users of the same engine.
      get { return obj.GetSyncRoot(); }
      set { obj.SetSyncRoot(value); }
    }

    /// <summary>
    /// Gets or sets the value of AccountNumber.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Account number for this entity.")]
    [CategoryAttribute("Customer")]
    public string AccountNumber
    {
      // Every property wrapper translates the engine exception into ZenviRioCustomerException. Other
      // exception types pass through unchanged.
      get {
        try {
          return obj.GetAccountNumber();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetAccountNumber(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of AltContactName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Alternate contact person for entity.")]
    [CategoryAttribute("Customer")]
    public string AltContactName
    {
      get {
        try {
          return obj.GetAltContactName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetAltContactName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of AltPhone.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Alternate phone number of entity.")]
    [CategoryAttribute("Customer")]
    public string AltPhone
    {
      get {
        try {
          return obj.GetAltPhone();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetAltPhone(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets the value of Balance.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("0")]
    [ReadOnly(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("Money owed by this Customer , including sub-customers.")]
    [CategoryAttribute("Customer")]
    public string Balance
    {
      get {
        try {
          // Balance has no setter. The value is the amount held by the engine's Balance object and
          // is reported as a string.
          return obj.Balance.GetAmount();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of BillingAddress.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Billing address for customer.")]
    [CategoryAttribute("Customer")]
    public string BillingAddress
    {
      get {
        try {
          return obj.GetBillingAddress();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetBillingAddress(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of CompanyName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Company name of customer or vendor.")]
    [CategoryAttribute("Customer")]
    public string CompanyName
    {
      get {
        try {
          return obj.GetCompanyName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetCompanyName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of ContactName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Contact person for a customer or vendor.")]
    [CategoryAttribute("Customer")]
    public string ContactName
    {
      get {
        try {
          return obj.GetContactName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetContactName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of CreditCard.
    /// </summary>
    [Browsable(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [Description("Customer's credit card information.")]
    [CategoryAttribute("Customer")]
    public QBCard CreditCard
    {
      get {
        try {
          // The local named obj hides the engine field, hence this.obj. A null card from the
          // engine becomes null, and anything else gets a new QBCard wrapper on every read.
          QuickBooksInterop.CreditCardInfo obj = this.obj.GetCreditCard();
          return obj == null ? null : new QBCard(obj);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          // Null clears the card in the engine. Otherwise the engine receives the object that the
          // QBCard wraps, not the QBCard itself.
          this.obj.SetCreditCard(value == null ? null : value.Unwrap());
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }


    [EditorBrowsable(EditorBrowsableState.Never)]
    private bool ShouldSerializeCreditCard()
    {
      // The designer uses this ShouldSerialize method to write CreditCard only when a card is
      // present. Because it calls the getter, an engine error surfaces here as
      // ZenviRioCustomerException.
      return CreditCard != null;
    }

    /// <summary>
    /// Gets or sets the value of CreditLimit.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("0")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Credit limit for this entity.")]
    [CategoryAttribute("Customer")]
    public string CreditLimit
    {
      get {
        try {
          return obj.GetCreditLimit();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetCreditLimit(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of CustomerName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Customer's name.")]
    [CategoryAttribute("Customer")]
    public string CustomerName
    {
      get {
        try {
          return obj.GetCustomerName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetCustomerName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of CustomerTypeId.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to type of customer.")]
    [CategoryAttribute("Customer")]
    public string CustomerTypeId
    {
      get {
        try {
          return obj.GetCustomerTypeId();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetCustomerTypeId(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of CustomerTypeName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to type of customer.")]
    [CategoryAttribute("Customer")]
    public string CustomerTypeName
    {
      get {
        try {
          return obj.GetCustomerTypeName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetCustomerTypeName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of Email.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Email address of entity.")]
    [CategoryAttribute("Customer")]
    public string Email
    {
      get {
        try {
          return obj.GetEmail();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetEmail(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of Fax.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Fax number of entity.")]
    [CategoryAttribute("Customer")]
    public string Fax
    {
      get {
        try {
          return obj.GetFax();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetFax(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of IsActive.
    /// </summary>
    [Browsable(true)]
    [DefaultValue(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Whether or not entity is active.")]
    [CategoryAttribute("Customer")]
    public bool IsActive
    {
      get {
        try {
          return obj.GetIsActive();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetIsActive(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of Notes.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Notes for this transaction.")]
    [CategoryAttribute("Customer")]
    public string Notes
    {
      get {
        try {
          return obj.GetNotes();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetNotes(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of ParentId.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to parent Customer .")]
    [CategoryAttribute("Customer")]
    public string ParentId
    {
      get {
        try {
          return obj.GetParentId();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetParentId(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of ParentName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to parent Customer .")]
    [CategoryAttribute("Customer")]
    public string ParentName
    {
      get {
        try {
          return obj.GetQbXmlVersion();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetParentName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of Phone.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Phone number of entity.")]
    [CategoryAttribute("Customer")]
    public string Phone
    {
      get {
        try {
          return obj.GetPhone();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetPhone(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of QBConnectionString.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("An aggregate consisting of various QuickBooks connection properties.")]
    [CategoryAttribute("Customer")]
    public string QBConnectionString
    {
      get {
        try {
          // The getter reads through a cast to QuickBooksConnector, while the setter calls the
          // engine directly.
          return ((QuickBooksInterop.QuickBooksConnector)obj).GetConnectionString();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetConnectionString(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of QBRequestAggregate.
    /// </summary>
    [Browsable(false)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The request aggregate.")]
    [CategoryAttribute("Customer")]
    public string QBRequestAggregate
    {
      get {
        try {
          // The request aggregate maps to the engine's outgoing XML. Setting it replaces the
          // message the engine will send.
          return obj.GetOutgoingXml();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetOutgoingXml(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of QBRequestId.
    /// </summary>
    [Browsable(false)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The Id of the next message to be sent to QuickBooks.")]
    [CategoryAttribute("Customer")]
    public string QBRequestId
    {
      get {
        try {
          // The request Id maps to the engine's message-set Id, the Id of the next message sent.
          return obj.GetMessageSetId();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetMessageSetId(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of QBRequestMode.
    /// </summary>
    [Browsable(true)]
    [DefaultValue(CustomerQBRequestModes.rmOnline)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Defines whether the request is made online or stored offline.")]
    [CategoryAttribute("Customer")]
    public CustomerQBRequestModes QBRequestMode
    {
      get {
        try {
          // The engine stores the mode as an int and the enum is a plain cast. The constructor's
          // seed of 0 corresponds to the default rmOnline declared on this property.
          return (CustomerQBRequestModes)obj.GetRequestMode();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          ((QuickBooksInterop.XmlRequestBase2)obj).SetRequestMode((int)value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of QBResponseAggregate.
    /// </summary>
    [Browsable(false)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The last QBXML response aggregate received from QuickBooks.")]
    [CategoryAttribute("Customer")]
    public string QBResponseAggregate
    {
      get {
        try {
          return obj.GetResponseXml();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          // Setting a response does not store the string directly. It is passed to HandleResponse,
          // so the engine processes it as a received response.
          obj.HandleResponse(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of QBXMLVersion.
    /// </summary>
    [Browsable(false)]
    [DefaultValue("3.0")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The version of QBXML used in the outgoing message.")]
    [CategoryAttribute("Customer")]
    public string QBXMLVersion
    {
      get {
        try {
          // The getter reads through a cast to QuickBooksConnector, while the setter calls the
          // engine directly.
          return ((QuickBooksInterop.QuickBooksConnector)obj).GetQbXmlVersion();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetQbXmlVersion(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets the value of RefId.
    /// </summary>
    [Browsable(false)]
    [DefaultValue("")]
    [ReadOnly(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("An alphanumerical identifier generated by the server.")]
    [CategoryAttribute("Customer")]
    public string RefId
    {
      get {
        try {
          // RefId is read-only and comes from the engine's list Id.
          return obj.GetListId();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of ResaleNumber.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Resale number.")]
    [CategoryAttribute("Customer")]
    public string ResaleNumber
    {
      get {
        try {
          return obj.GetResaleNumber();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetResaleNumber(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of SalesRepId.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to (initials of) sales rep.")]
    [CategoryAttribute("Customer")]
    public string SalesRepId
    {
      get {
        try {
          return obj.GetSalesRepId();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetSalesRepId(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of SalesRepName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to (initials of) sales rep.")]
    [CategoryAttribute("Customer")]
    public string SalesRepName
    {
      get {
        try {
          return obj.GetSalesRepName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetSalesRepName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of ShippingAddress.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Shipping address for customer.")]
    [CategoryAttribute("Customer")]
    public string ShippingAddress
    {
      get {
        try {
          return obj.GetShippingAddress();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetShippingAddress(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of TaxCodeId.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Whether or not transactions with customer are taxable.")]
    [CategoryAttribute("Customer")]
    public string TaxCodeId
    {
      get {
        try {
          // TaxCodeId and TaxCodeName map to the engine's sales-tax-code fields.
          return obj.GetSalesTaxCodeId();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetSalesTaxCodeId(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of TaxCodeName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Whether or not transactions with customer are taxable.")]
    [CategoryAttribute("Customer")]
    public string TaxCodeName
    {
      get {
        try {
          return obj.GetSalesTaxCodeName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetSalesTaxCodeName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of TaxItemId.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to detailed taxation information.")]
    [CategoryAttribute("Customer")]
    public string TaxItemId
    {
      get {
        try {
          // TaxItemId and TaxItemName map to the engine's item-sales-tax fields.
          return obj.GetItemSalesTaxId();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetItemSalesTaxId(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of TaxItemName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to detailed taxation information.")]
    [CategoryAttribute("Customer")]
    public string TaxItemName
    {
      get {
        try {
          return obj.GetItemSalesTaxName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetItemSalesTaxName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of TermsId.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to terms of payment.")]
    [CategoryAttribute("Customer")]
    public string TermsId
    {
      get {
        try {
          return obj.GetTermsId();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetTermsId(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Gets or sets the value of TermsName.
    /// </summary>
    [Browsable(true)]
    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to terms of payment.")]
    [CategoryAttribute("Customer")]
    public string TermsName
    {
      get {
        try {
          return obj.GetTermsName();
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
      set {
        try {
          obj.SetTermsName(value);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Add the Customer .
    /// </summary>
    public void Add()
    {
    // Each operation method runs RTKCheck before its try block. A runtime-key failure therefore
    // reaches the caller as thrown by CheckRuntimeKey and is not converted to
    // ZenviRioCustomerException. Only engine errors are converted.
    RTKCheck();
      try {
        obj.Add();
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Use this method to find the processing status of a QBXML stored on the QuickBooks queue.
    /// </summary>
    /// <param name="requestId">*</param>
    public String CheckRequestStatus(String requestId)
    {
    RTKCheck();
      try {
        // Unlike most operations, this one returns the engine's status string for the given
        // request Id directly to the caller.
        return obj.GetRequestStatus(requestId);
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Closes a QuickBooks connection that has been opened.
    /// </summary>
    public void CloseQBConnection()
    {
    RTKCheck();
      try {
        obj.CloseConnection();
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// This method allows one to call any Custom Methods that are supported by the server.
    /// </summary>
    /// <param name="configurationString">Any of the custom methods supported by the server.</param>
    public string Config(string configurationString)
    {
      // The four recognized names are matched exactly and case-sensitively, and they answer
      // without RTKCheck or the engine. For example, "BuildInfo" returns "22.0.8741", while
      // "buildinfo" is not matched and goes to the engine.
      if (configurationString == "NodeID") return QuickBooksInterop.NodeIdentity.GetNodeId();
      else if (configurationString == "BuildInfo") return "22.0.8741";
      else if (configurationString == "MajorVersion") return "22";
      else if (configurationString == "LicenseInfo")
        return QuickBooksInterop.LicenseHelper.GetLicenseInfo(36, typeof(Customer), rtk, "");
      else
      {
        // A setting such as "  usefipscompliantapi=true" matches, because leading spaces are
        // trimmed, the prefix test ignores case, and '=' occurs after the start. Bare
        // "UseFIPSCompliantAPI" with no '=' does not match. A match switches FIPS mode using the
        // current key before the engine receives the same string.
        if ((configurationString != null) &&
        (configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase)) &&
          (configurationString.IndexOf('=') > 0)) QuickBooksInterop.LicenseHelper.SetFipsMode(rtk);
        // Every other string needs a valid runtime key, and the engine returns the result of
        // applying or reading the setting.
        RTKCheck();
        try {
          return obj.Configure(configurationString);
        } catch(QuickBooksInterop.EngineException e) {
          throw new ZenviRioCustomerException(e);
        }
      }
    }

    /// <summary>
    /// Allows the Customer  to be deleted.
    /// </summary>
    public void Delete()
    {
    RTKCheck();
      try {
        obj.Delete();
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Retrieve an existing Customer .
    /// </summary>
    /// <param name="id">*</param>
    public void Get(string id)
    {
    RTKCheck();
      try {
        // Looks up the customer by Id. The engine fills the fields that the properties then read.
        obj.GetById(id);
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Retrieve an existing Customer  by name.
    /// </summary>
    /// <param name="fullName">*</param>
    public void GetByName(string fullName)
    {
    RTKCheck();
      try {
        // Same as Get, but looks up the customer by its full name.
        obj.QueryByFullName(fullName);
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Retrieves the value of a named custom field.
    /// </summary>
    /// <param name="fieldName">*</param>
    public string GetCustomField(string fieldName)
    {
    RTKCheck();
      try {
        return obj.GetCustomField(fieldName);
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Import a file or string containing full requests or response xml.
    /// </summary>
    /// <param name="XMLData">*</param>
    public void ImportQBXML(string XMLData)
    {
    RTKCheck();
      try {
        // The XML is passed to the engine's response loader, so fields are populated as if the
        // data had come back from a request.
        obj.LoadResponse(XMLData);
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Opens a connection with the QuickBooks company file.
    /// </summary>
    public void OpenQBConnection()
    {
    RTKCheck();
      try {
        obj.Connect();
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Resets all of the properties of the class to their default values.
    /// </summary>
    public void Reset()
    {
    RTKCheck();
      try {
        // Clears the engine's request state. The defaults seeded in the constructor are not
        // re-applied here.
        obj.ResetRequestState();
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// Sets the value of a named custom field.
    /// </summary>
    /// <param name="fieldName">*</param>
    /// <param name="fieldValue">*</param>
    public void SetCustomField(string fieldName, string fieldValue)
    {
    RTKCheck();
      try {
        obj.SetCustomField(fieldName, fieldValue);
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    ///  Update the Customer .
    /// </summary>
    public void Update()
    {
    RTKCheck();
      try {
        // Update sends the engine's Modify request using the current field values.
        obj.Modify();
      } catch(QuickBooksInterop.EngineException e) {
        throw new ZenviRioCustomerException(e);
      }
    }

    /// <summary>
    /// One delegate type per public event. Each receives this component as sender and the
    /// event-specific args built in the matching Fire method.
    /// </summary>
    public delegate void OnErrorHandler(object sender, CustomerErrorEventArgs e);
    public delegate void OnSSLServerAuthenticationHandler(object sender, CustomerSSLServerAuthenticationEventArgs e);
    public delegate void OnSSLStatusHandler(object sender, CustomerSSLStatusEventArgs e);
    public delegate void OnStatusHandler(object sender, CustomerStatusEventArgs e);
    public delegate void OnWarningHandler(object sender, CustomerWarningEventArgs e);
  }
}
