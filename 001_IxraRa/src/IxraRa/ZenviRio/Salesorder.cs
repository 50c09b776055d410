namespace IxraRa.ZenviRio {
  using System;
  using System.ComponentModel;
  using System.Threading;
  using System.Web;


  /// <summary>
  ///  The SalesOrder component represents a transaction that is a promise by a vendor to deliver inventory items to a customer, or service to that customer.
  /// </summary>
  /// <remarks>
  ///  <para>This module represents a SalesOrder. A SalesOrder is a transaction that is a promise by a vendor to deliver inventory items to a customer, or service to that customer.  On a SalesOrder you enter an array of LineItems for the inventory or services you are selling to the customer. Another item might have been an Invoice, which increments AccountsReceivable. Amounts relating to taxes are aggregated in the SalesTax field and can be reported for particular taxing agencies.</para>
  /// </remarks>
  [LicenseProviderAttribute(typeof(SalesorderExtraValues))]
  [DefaultEventAttribute("OnWarning")]
  public class Salesorder : Component, QuickBooksInterop.IComponentCore2, QuickBooksInterop.IConfigurable , QuickBooksInterop.ConnectionBase {
    /// <summary>
    /// Engine that holds every field and performs every request. The public members only forward to
    /// it and rewrap its exceptions.
    /// </summary>
    private QuickBooksInterop.SalesOrder obj;
    /// <summary>
    /// Lock shared with the engine and with InvokeEvent. It is created before the engine, so the
    /// engine is never built without it.
    /// </summary>
    private object syncObj;
    /// <summary>
    /// Runtime key, either passed to the constructor or set through RuntimeLicense. Null means no
    /// key has been given yet.
    /// </summary>
    private string rtk;
    /// <summary>
    /// License returned by LicenseManager.Validate on the ordinary path. It is disposed and cleared
    /// in MyDispose.
    /// </summary>
    private System.ComponentModel.License lob;




    /// <summary>
    /// Token passed to LicenseManager.LockContext and UnlockContext. The swapped-in license context
    /// can be released only with this same object.
    /// </summary>
    static object licenseManagerLock = new object();

    /// <summary>
    /// When set, this object stands in as the current HTTP context and decides which licence path
    /// the constructor takes.
    /// </summary>
    static object httpCtx = null;
    /// <summary>
    /// Returns the cached context, or else the base lookup. Any exception becomes null, so the
    /// constructor falls back to the ordinary licence path instead of failing.
    /// </summary>
    private static object GetHttpContext()
    {
      try
      {
        // The ?? operator calls GetHttpContextBase only when httpCtx is null.
        return httpCtx ?? GetHttpContextBase();
      }
      catch
      {
        return null;
      }
    }

    /// <summary>
    /// Always returns null, so a non-null result from GetHttpContext can only come from httpCtx.
    /// </summary>
    private static object GetHttpContextBase()
    {

      return null;
    }

    /// <summary>
    ///  Creates a new instance of the class.
    /// </summary>
    public Salesorder() : this(null, null) {
    }

    /// <summary>
    ///  Creates a new instance of the class using the specified runtime license.
    /// </summary>
    /// <param name="rtk"> A valid runtime key.</param>
    public Salesorder(string rtk) : this(null, rtk) {
    }

    /// <summary>
    ///  Creates a new instance of the class within the specified container.
    /// </summary>
    /// <param name="container"> An IContainer that contains the component.</param>
    public Salesorder(IContainer container) : this(container, null) {
    }

    /// <summary>
    ///  Creates a new instance of the class within the specified container using the specified runtime license.
    /// </summary>
    /// <param name="container"> An IContainer that contains the component.</param>
    /// <param name="rtk"> A valid runtime key.</param>
    private bool rtk_pass = false;
    /// <summary>
    /// The engine is built and given its defaults before licence validation. A licence failure on
    /// the last branch therefore throws after the engine already exists.
    /// </summary>
    public Salesorder(IContainer container, string rtk) {
      if (container != null)
        container.Add(this);

      // An EngineException while applying the defaults is swallowed, so construction continues and
      // the licence check below still runs.
      try {
        this.syncObj = new object();
        // The engine receives this component and the shared lock. The Fire* methods and
        // InvokeEvent depend on both.
        this.obj = new QuickBooksInterop.SalesOrder(this, syncObj);

        obj.SetComponentName("ZenviRio"); // component name
        obj.SetComponentBuild("8741"); // component build
        (obj).IsVersionCompatible(""); // BillingAddress
        (obj).SetCustomerName(""); // CustomerId
        (obj).SendRequest(""); // CustomerMessageId
        (obj).SetCustomerMessageId(""); // CustomerMessageName
        ((QuickBooksInterop.TransactionBase)obj).SetCustomerId(""); // CustomerName
        (obj).AddDataExt(""); // DueDate
        (obj).SetIncludeLinkedTxns(false); // IncludeLinkedTxns
        (obj).SetIsToBePrinted(false); // IsToBePrinted
        (obj).SetManuallyClosedState(0); // ManuallyClosed
        (obj).SetMemo(""); // Memo
        (obj).SetOther(""); // Other
        (obj).SetShipMethodName(""); // PONumber
        (obj).SetConnectionMode(0); // QBConnectionMode
        (obj).SetConnectionString(""); // QBConnectionString
        (obj).SetRequestMode(0); // QBRequestMode
        (obj).FindFieldIndex(""); // RefNumber
        (obj).SetSalesRepName(""); // SalesRepId
        (obj).SetSalesRepId(""); // SalesRepName
        (obj).SetShipDate(""); // ShipDate
        ((QuickBooksInterop.TransactionBase)obj).SetShipMethodName(""); // ShipMethodId
        (obj).HasXPath(""); // ShipMethodName
        (obj).SetShippingAddress(""); // ShippingAddress
        (obj).SetTaxItemName(""); // TaxItemId
        (obj).StripEnvelope(""); // TaxItemName
        (obj).SetCustomerId(""); // TermsId
        (obj).SetTermsName(""); // TermsName
        (obj).BuildGetQuery(""); // TransactionDate
      } catch (QuickBooksInterop.EngineException e) {
      }




      // An explicit key takes priority over both LicenseManager paths. RTKCheck validates it at
      // once, so a bad key fails in the constructor rather than on the first request.
      if (rtk != null)
      {
        // The key is explicitly provided, validate it
        this.rtk = rtk;
        // When the check passes, rtk_pass is set, so later calls to Add, Get and the other methods
        // skip the check.
        RTKCheck();
      }
      else if (GetHttpContext() != null
       && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime)
      {
        // Serialises the temporary swap of the process-wide LicenseManager.CurrentContext with
        // other instances built on other threads.
        lock (typeof(LicenseManager))
        {
          // Saved so the finally block can put back the context that other components expect.
          LicenseContext originalContext = LicenseManager.CurrentContext;
          // Any validation failure on this path is swallowed. lob stays null and construction
          // still succeeds.
          try
          {
            // LockContext must follow the assignment. Once the context is locked it cannot be
            // changed again until UnlockContext is called with the same token.
            LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
            LicenseManager.LockContext(licenseManagerLock);
            LicenseManager.Validate(typeof(Salesorder), this);
          }
          catch (Exception) 
          {
          }
          finally
          {
            // Unlocks before restoring. Assigning CurrentContext while it is still locked would
            // throw.
            LicenseManager.UnlockContext(licenseManagerLock);
            LicenseManager.CurrentContext = originalContext;
          }
        }
      }
      else
      {
        // Anything else, just validate the usual way
        lob = LicenseManager.Validate(typeof(Salesorder), this);
      }
    }

    /// <summary>
    ///  Information about the component. Click to visit the product web page.
    /// </summary>
    [DescriptionAttribute("Information about the component. Click to visit the product web page.")]
    [EditorAttribute("IxraRa.ZenviRio.AboutSalesorderTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    [DefaultValueAttribute("QuickBooks Integrator 2022 - www.vendor.example")]
    [ParenthesizePropertyNameAttribute(true)]
    public string About {
      // Fixed text. The empty setter lets designer-serialised code that assigns About load without
      // error.
      get {  return "QuickBooks Integrator 2022 [Build 8741]"; }
      set {}
    }


    /// <summary>
    ///  Runtime license key (derived automatically from the development license).
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [BrowsableAttribute(false)]
    [DescriptionAttribute("Runtime license key (derived automatically from the development license).")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string RuntimeLicense {
      // The getter caches whatever it derives in rtk, so the lookup runs only until a non-empty
      // key is obtained.
      get {
        if (rtk != null && rtk.Length > 0)
          return rtk;
        // If the lookup fails, the exception is swallowed and the getter returns "" rather than
        // throwing.
        try
        {
          // Required by the ref parameter. The value written back is not used here.
          int IL = 0;
          rtk = QuickBooksInterop.LicenseHelper.GetRuntimeLicense(63, typeof(Salesorder), ref IL);
        }
        catch (Exception)
        {
        }
        // Never returns null. Returns "" when no key is available.
        return (rtk == null? "" : rtk);
      }
      // Null and "" are ignored, so they never erase a key that is already set.
      set {
        if (value != null && value.Length > 0)
        {
          this.rtk = value;
        }
        // "-" is the only way to clear the key. The block above first stores "-" and then this
        // line resets rtk to null, so the next read derives a key again.
        if (value == "-") rtk = null;
      }
    }

    /// <summary>
    /// Validates the runtime key once per instance. If CheckRuntimeLicense throws, rtk_pass stays
    /// false and the next public call checks again.
    /// </summary>
    private void RTKCheck()
    {
      if (!rtk_pass)
      {
        QuickBooksInterop.LicenseHelper.CheckRuntimeLicense(63, typeof(Salesorder), rtk);
        // Set only after a successful check.
        rtk_pass = true;
      }
    }



    /// <summary>
    /// The license is released before the engine. lob is set to null so that a second Dispose does
    /// not dispose it again.
    /// </summary>
    private void MyDispose() {
      if (lob != null)
      {
        lob.Dispose();
        lob = null;
      }
      if (obj != null)
        this.obj.Dispose();
    
    }

    /// <summary>
    /// base.Dispose runs in finally, so the component leaves its container even when releasing the
    /// engine throws.
    /// </summary>
    protected override void Dispose(bool disposing) {
      try {
        MyDispose();
      }
      finally {
        base.Dispose(disposing);
      }
    }







    public delegate void OnErrorHandler(object sender, SalesorderErrorEventArgs e);
    /// <summary>
    ///  Information about errors during data delivery.
    /// </summary>
    [DescriptionAttribute("Information about errors during data delivery.")]
    public event OnErrorHandler OnError;

    /// <summary>
    /// Called by the engine, not by user code, so it is hidden from IntelliSense. When no handler
    /// is attached, it does nothing.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireError(int errorCode, string description) {
      if (OnError != null) {
        SalesorderErrorEventArgs e = new SalesorderErrorEventArgs();
        e.Charset = obj.GetCharset();
        e._ErrorCode = errorCode;
        e._Description = description;
        // When InvokeThrough names a different context, the handler runs there and this thread
        // blocks until it finishes. Otherwise the handler runs on the calling thread.
        try
        {
          if ((invoker != null) & (invoker != SynchronizationContext.Current))
          {
            // The return skips the direct call below, so the handler runs exactly once.
            InvokeEvent(OnError, e);
            return;
          }
          OnError(this, e);
        }
        catch(Exception ex)
        {
          // A handler exception here goes to the engine only. Routing it through ReportEventError
          // would raise OnError again from inside OnError.
          QuickBooksInterop.EngineException ec = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
          obj.ReportError(ec);
        }
      }
    }

    public delegate void OnSSLServerAuthenticationHandler(object sender, SalesorderSSLServerAuthenticationEventArgs e);
    /// <summary>
    ///  Fired after the server presents its certificate to the client.
    /// </summary>
    [DescriptionAttribute("Fired after the server presents its certificate to the client.")]
    public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;

    /// <summary>
    /// accept is an in/out array. Element 0 carries the engine's decision in and the handler's
    /// decision back out, so it must have at least one element.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
      if (OnSSLServerAuthentication != null) {
        SalesorderSSLServerAuthenticationEventArgs e = new SalesorderSSLServerAuthenticationEventArgs();
        e.Charset = obj.GetCharset();
        e._CertEncodedB = certEncoded;
        e._CertSubject = certSubject;
        e._CertIssuer = certIssuer;
        e._Status = status;
        // The handler sees the engine's current decision and may change it.
        e._Accept = accept[0];
        try
        {
          if ((invoker != null) & (invoker != SynchronizationContext.Current))
          {
            InvokeEvent(OnSSLServerAuthentication, e);
          }
          else OnSSLServerAuthentication(this, e);
        }
        catch(Exception ex)
        {
          QuickBooksInterop.EngineException ec = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
          // The error is raised to OnError and also passed to the engine.
          this.ReportEventError(ec);
          obj.ReportError(ec);
        }
        // The write-back runs even after a handler exception, so whatever the handler set before
        // throwing still takes effect.
        accept[0] = e._Accept;
      }
    }

    public delegate void OnSSLStatusHandler(object sender, SalesorderSSLStatusEventArgs e);
    /// <summary>
    ///  Shows the progress of the secure connection.
    /// </summary>
    [DescriptionAttribute("Shows the progress of the secure connection.")]
    public event OnSSLStatusHandler OnSSLStatus;

    /// <summary>
    /// Same dispatch rules as FireError. A handler exception is raised to OnError and also passed
    /// to the engine.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireSSLStatus(string message) {
      if (OnSSLStatus != null) {
        SalesorderSSLStatusEventArgs e = new SalesorderSSLStatusEventArgs();
        e.Charset = obj.GetCharset();
        e._Message = message;
        try
        {
          if ((invoker != null) & (invoker != SynchronizationContext.Current))
          {
            InvokeEvent(OnSSLStatus, e);
          }
          else OnSSLStatus(this, e);
        }
        catch(Exception ex)
        {
          QuickBooksInterop.EngineException ec = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
          this.ReportEventError(ec);
          obj.ReportError(ec);
        }
      }
    }

    public delegate void OnStatusHandler(object sender, SalesorderStatusEventArgs e);
    /// <summary>
    ///  Shows the progress of the QuickBooks connection.
    /// </summary>
    [DescriptionAttribute("Shows the progress of the QuickBooks connection.")]
    public event OnStatusHandler OnStatus;

    /// <summary>
    /// Same dispatch rules as FireSSLStatus.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireStatus(string message) {
      if (OnStatus != null) {
        SalesorderStatusEventArgs e = new SalesorderStatusEventArgs();
        e.Charset = obj.GetCharset();
        e._Message = message;
        try
        {
          if ((invoker != null) & (invoker != SynchronizationContext.Current))
          {
            InvokeEvent(OnStatus, e);
          }
          else OnStatus(this, e);
        }
        catch(Exception ex)
        {
          QuickBooksInterop.EngineException ec = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
          this.ReportEventError(ec);
          obj.ReportError(ec);
        }
      }
    }

    public delegate void OnWarningHandler(object sender, SalesorderWarningEventArgs e);
    /// <summary>
    ///  Fired when a warning occurs.
    /// </summary>
    [DescriptionAttribute("Fired when a warning occurs.")]
    public event OnWarningHandler OnWarning;

    /// <summary>
    /// Same dispatch rules as FireSSLStatus.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireWarning(int code, string description) {
      if (OnWarning != null) {
        SalesorderWarningEventArgs e = new SalesorderWarningEventArgs();
        e.Charset = obj.GetCharset();
        e._Code = code;
        e._Description = description;
        try
        {
          if ((invoker != null) & (invoker != SynchronizationContext.Current))
          {
            InvokeEvent(OnWarning, e);
          }
          else OnWarning(this, e);
        }
        catch(Exception ex)
        {
          QuickBooksInterop.EngineException ec = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
          this.ReportEventError(ec);
          obj.ReportError(ec);
        }
      }
    }



    /// <summary>
    /// Raises OnError directly on the calling thread, without going through InvokeThrough, and
    /// leaves Charset unset on the event arguments.
    /// </summary>
    private void ReportEventError(QuickBooksInterop.EngineException ce) {
      if (OnError != null) {
        SalesorderErrorEventArgs e = new SalesorderErrorEventArgs();
        e._ErrorCode = ce.GetCode();
        e._Description = ce.GetDescription();
        OnError(this, e);
      }
    }







    /// <summary>
    /// Null means every event handler runs on the engine's thread.
    /// </summary>
    SynchronizationContext invoker;

    /// <summary>
    ///  If set to a valid Control, all event calls are synchronized through it.
    /// </summary>
    [DefaultValue(null)]
    [Browsable(true)]
    [DescriptionAttribute("If set to a valid Control, all event calls are synchronized through it.")]
    public SynchronizationContext InvokeThrough {
      get { return invoker; }
      set { invoker = value; }
    }




    /// <summary>
    /// Runs a handler on the InvokeThrough context and blocks until it completes. Callers use it
    /// only when that context is not the current one. Posting to the current thread's own context
    /// and then waiting would never finish.
    /// </summary>
    private void InvokeEvent(Delegate onEventDelegate, object onEventArgs)
    {
      // The lock is held while waiting, so only one marshalled event is in flight per instance.
      // ThreadWaiter.Wait is given syncObj, which the lock already holds.
      lock(syncObj)
      {
        bool finished = false;
        Exception handlerError = null;
        // Post is asynchronous. The loop below turns it into a blocking call while polling on
        // syncObj.
        invoker.Post(new SendOrPostCallback(
            delegate(object obj)
            {
            try
            {
            // A handler exception is rethrown to the caller after the wait, so callers can catch
            // it on this path.
            onEventDelegate.DynamicInvoke(new Object[] { this, onEventArgs });
            }
            catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
            finally
            {
            // The flag is set in finally, so a throwing handler still releases the waiting thread.
            finished = true;
            }
          }
        ), null);
        // Re-checks about every 10 ms until the posted callback has run.
        while (!finished)
          QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
        if (handlerError != null) throw handlerError;
      }
    }


    /// <summary>
    ///  Gets or sets an object that can be used to synchronize access to this component.
    /// </summary>
    [BrowsableAttribute(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("Gets or sets an object that can be used to synchronize access to this component.")]
    public object SyncRoot {
      // The getter and setter both go to the engine. This lets callers share one lock object with
      // it.
      get { return obj.GetSyncRoot(); }
      set { this.obj.SetSyncRoot(value); }
    }


    /// <summary>
    ///  Amount of transaction.
    /// </summary>
   /// <remarks>
    ///  <para>Amount of the corresponding transaction. This value will be calculated based on the transaction's LineItems.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [ReadOnlyAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("Amount of transaction.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string Amount {
      // Read-only and computed by the engine. EngineException is rethrown as
      // ZenviRioSalesorderException, as every member below does.
      get {
        try
        {
          return (obj).ExportOverWeb();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Address to bill to.
    /// </summary>
    /// <remarks>
    ///  <para>Address to which the invoice is sent. For multi-line address, each is separated by the new line character (e.g. BillToAddress = "Address Line 1 [CRLF] Address Line 2"). You can enter international addresses as long as they are supported by the territory settings you have selected.</para>
    ///  <para>Address where the transaction is sent to.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Address to bill to.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string BillingAddress {
      get {
        try
        {
          return (obj).GetBillingAddress();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).IsVersionCompatible(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  A reference to the customer or customer job.
    /// </summary>
    /// <remarks>
    ///  <para>Name of the customer (or job) for this transaction. The server will use Customer.Contact and Customer.Phone to fill in the Contact and Phone fields. Note that both CustomerName and CustomerId cannot be refereneced to a Customer and a Customer Job</para>
    ///  <para>Refer to associated customer.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("A reference to the customer or customer job.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string CustomerId {
      get {
        try
        {
          return (obj).HasConnectionInfo();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetCustomerName(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to message to appear to customer.
    /// </summary>
    /// <remarks>
    ///  <para>Name of the CustomerMsg to appear on this transaction</para>
    ///  <para>Reference to CustomerMessage to display.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to message to appear to customer.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string CustomerMessageId {
      get {
        try
        {
          return (obj).GetCustomerMessageName();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SendRequest(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to message to appear to customer.
    /// </summary>
    /// <remarks>
    ///  <para>Name of the CustomerMsg to appear on this transaction</para>
    ///  <para>Reference to CustomerMessage to display.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to message to appear to customer.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string CustomerMessageName {
      get {
        try
        {
          return (obj).GetCustomerMessageId();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetCustomerMessageId(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  A reference to the customer or customer job.
    /// </summary>
    /// <remarks>
    ///  <para>Name of the customer (or job) for this transaction. The server will use Customer.Contact and Customer.Phone to fill in the Contact and Phone fields. Note that both CustomerName and CustomerId cannot be refereneced to a Customer and a Customer Job</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("A reference to the customer or customer job.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string CustomerName {
      get {
        try
        {
          return ((QuickBooksInterop.TransactionBase)obj).GetMessageHeader();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          ((QuickBooksInterop.TransactionBase)obj).SetCustomerId(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Date when payment is due.
    /// </summary>
    /// <remarks>
    ///  <para>Date when payment is due.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Date when payment is due.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string DueDate {
      get {
        try
        {
          return (obj).GetMessageEnd();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).AddDataExt(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Indicates whether to include linked transactions in the response.
    /// </summary>
    /// <remarks>
    ///  <para>Indicates whether to include linked transactions in the response. </para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Indicates whether to include linked transactions in the response.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute(false)]
    public bool IncludeLinkedTxns {
      get {
        try
        {
          return (obj).GetIncludeLinkedTxns();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetIncludeLinkedTxns(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Whether the sales order is fully invoiced.
    /// </summary>
    /// <remarks>
    ///  <para>Indicates whether this sales order is fully invoiced. This is usefull when you compile a list of sales order where the sales order is not fully invoiced.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [ReadOnlyAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("Whether the sales order is fully invoiced.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute(false)]
    public bool IsFullyInvoiced {
      get {
        try
        {
          return (obj).IsExtendedRegion();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Whether this transaction is to be printed.
    /// </summary>
    /// <remarks>
    ///  <para>Flag indicating if this transaction should be printed as a invoice</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Whether this transaction is to be printed.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute(false)]
    public bool IsToBePrinted {
      get {
        try
        {
          return (obj).GetIsToBePrinted();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetIsToBePrinted(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Collection of line items.
    /// </summary>
    /// <remarks>
    ///  <para>This is the main part of the transaction: the line items which define all of the products and service that is being transacted. Each item is represented by a LineItem object. This component handles the input of an unlimited number of line items. That is, you can have an unlimited number of LineItems, each with its own Amount, Cost, Quantity, Description, etc. You can then access these values individually given an index into the array of LineItems.</para>
    /// </remarks>
    [BrowsableAttribute(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [Description("Collection of line items.")]
    [CategoryAttribute("SalesOrder")]
    public SalesOrderItemList LineItems {
      get {
        try
        {
          // Returns a new wrapper over the engine's line-item collection on every read.
          return new SalesOrderItemList((obj).GetLineItemCollection(), false);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }





    /// <summary>
    ///  Information used to reference a transaction that is linked to the existing transaction.
    /// </summary>
    /// <remarks>
    ///  <para>This is the line container of linked transactions. Each item is represented by a LinkedTxn object. This component handles the input of an unlimited number of LinkedTxns. That is, you can have an unlimited number of LinkedTxn, each with its own referencing data. You can then access these values individually given an index into the array of LinkedTxn.</para>
    /// </remarks>
    [BrowsableAttribute(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Information used to reference a transaction that is linked to the existing transaction.")]
    [CategoryAttribute("SalesOrder")]
    public LinkedTransactionList LinkedTxns {
      get {
        try
        {
          // Returns a new wrapper on every read, built with true where LineItems passes false.
          return new LinkedTransactionList((obj).GetResponseXml(), true);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Whether the sales order is manually closed.
    /// </summary>
    /// <remarks>
    ///  <para>Indicates whether this sales order is manually closed.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Whether the sales order is manually closed.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute(ManuallyCloseds.mcNotSet)]
    public ManuallyCloseds ManuallyClosed {
      get {
        try
        {
          // The engine's integer is cast to the enum without a range check. A value outside
          // ManuallyCloseds passes through unchanged.
          return (ManuallyCloseds) (obj).ModClose();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetManuallyClosedState((int) value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Memo to appear on internal reports only.
    /// </summary>
    /// <remarks>
    ///  <para>An internal note. This may be printed on transaction on some report but generally not designated to be sent to the customer. Is the same thing as a comment. The maximum size is 4095 characters.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Memo to appear on internal reports only.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string Memo {
      get {
        try
        {
          return (obj).GetMemo();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetMemo(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Pre-defined QuickBooks Custom Field.
    /// </summary>
    /// <remarks>
    ///  <para>Predefined QuickBooks custom fields.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Pre-defined QuickBooks Custom Field.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string Other {
      get {
        try
        {
          return (obj).GetMessageHeader();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetOther(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  P.O. number.
    /// </summary>
    /// <remarks>
    ///  <para>Purchase Order Reference number</para>
    ///  <para>PO reference number.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("P.O. number.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string PONumber {
      get {
        try
        {
          return (obj).GetXPathValue();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetShipMethodName(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  The mode of connection to QuickBooks.
    /// </summary>
    /// <remarks>
    ///  <para>Whether custom connection options are specified on request. QBConnectionMode is used in conjunction with QBConnectionString to define the options of establishing the connection with QuickBooks. QBConnectionMode mainly tells the component how to interpret QBConnectionString string. If you select QBConnectionMode to either cmUseSharedSession or cmUseExclusiveSession the component will substitute information you provide via the OpenQBConnection method and dynamic QBConnection* properties and the information supplied in QBConnectionString string. For example, by calling OpenQBConnection you have to specify the company file, application name, etc. These attributes can also be speicifed in QBConnectionString property however if information is supplied via OpenQBConnection the are taking precidence over the QBConnectionString.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("The mode of connection to QuickBooks.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute(SalesorderQBConnectionModes.cmDontCare)]
    public SalesorderQBConnectionModes QBConnectionMode {
      get {
        try
        {
          // Cast without a range check, like ManuallyClosed.
          return (SalesorderQBConnectionModes) (obj).GetConnectionMode();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetConnectionMode((int) value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  An aggregate consisting of various QuickBooks connection properties.
    /// </summary>
    /// <remarks>
    ///  <para>Connection string. QBConnectionString is used in conjunction with QBConnectionMode and meaningful if QBConnectionMode parameter is either cmUseExclusiveSession or cmUseSharedSession. Otherwise QBConnectionString is ignored and must be empty. The syntax of connection string is: </para>
    ///  <para><ConnectionString> ::= <FieldValue> ';' <FieldValue> {';' <FieldValue>} <FieldValue> ::= <FieldName> '=' <Value></para>
    ///  <para>Where FieldName can be one of the following:</para>
    ///  <para>AppID AppName AuthFlags</para>
    ///  <para>where AppID is an application ID supplied by Intuit; AppName is the name of your application, AuthFlags is a number detailing the privilege level for the connection. Please consult your QuickBooks SDK documentation for the values.</para>
    ///  <para>MinorVersion</para>
    ///  <para>The valid values are 0,1,2,3</para>
    ///  <para>QBFileOpenMode</para>
    ///  <para>The valid values are -1,0,1,2</para>
    ///  <para>A typical value for QBConnectionString is as follows:</para>
    ///  <para>Salesorder1.QBConnectionString = "AppID=12345;AppName=MyApplication";</para>
    ///  <para>You are encouraged to look up the latest QuickBooks SDK documentation from Intuit for the latest enhancements regarding authentication, access control, etc.</para>
    ///  <para>Currently supported QBFileOpenMode modes:</para>
    ///  <para>-1: Open company file as specified in QBOpenCompanyFile or if that's empty - open the current company file.</para>
    ///  <para>0: Open only the current company file; for the current company of the current company file open mode does not close previously open company files.</para>
    ///  <para>1: Open multiple company file mode.</para>
    ///  <para>2: Open single-user mode without closing previously open multi-user files.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("An aggregate consisting of various QuickBooks connection properties.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string QBConnectionString {
      get {
        try
        {
          return ((QuickBooksInterop.QuickBooksConnector)obj).GetConnectionString();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetConnectionString(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }





    /// <summary>
    ///  The file currently open in QuickBooks.
    /// </summary>
    [BrowsableAttribute(false)]
    [ReadOnlyAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The file currently open in QuickBooks.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string QBOpenCompanyFile {
      get {
        try
        {
          return (obj).GetOpenCompanyFile();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  The request aggregate.
    /// </summary>
    /// <remarks>
    ///  <para>The QBXMLMsgsRq containing the request sent to QuickBooks. See documentation for the QBXMLMsgsRq QBXML element.</para>
    /// </remarks>
    [BrowsableAttribute(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The request aggregate.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string QBRequestAggregate {
      get {
        try
        {
          return ((QuickBooksInterop.XmlRequestBase2)obj).GetOutgoingXml();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetOutgoingXml(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  The Id of the next message to be sent to QuickBooks.
    /// </summary>
    /// <remarks>
    ///  <para>The Id of the next message to be sent to QuickBooks. This is an optional attribute in the current version of SDK but will be required in the future versions. For the released version of SDK this property MUST be set to an empty string.</para>
    /// </remarks>
    [BrowsableAttribute(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The Id of the next message to be sent to QuickBooks.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string QBRequestId {
      get {
        try
        {
          return (obj).GetMessageSetId();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetMessageSetId(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Defines whether the request is made online or stored offline.
    /// </summary>
    /// <remarks>
    ///  <para>Defines whether the request is made online or stored offline. If the request mode is rmQueue the aggregates are stored in the queue persistent object (either a file or a database). The only constraint, currently, is that for the life time of the component the atoms RequestAggregate, RequestId, QBXMLVersion and possibly CustomFields which form the request MUST remain unchanged. The SaveToQueue function will save the request to the queue and indicate the queue element.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Defines whether the request is made online or stored offline.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute(SalesorderQBRequestModes.rmOnline)]
    public SalesorderQBRequestModes QBRequestMode {
      get {
        try
        {
          // Cast without a range check, like ManuallyClosed.
          return (SalesorderQBRequestModes) obj.GetRequestMode();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetRequestMode((int) value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  The last QBXML response aggregate received from QuickBooks.
    /// </summary>
    [BrowsableAttribute(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The last QBXML response aggregate received from QuickBooks.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string QBResponseAggregate {
      get {
        try
        {
          return ((QuickBooksInterop.XmlRequestBase2)obj).GetResponseXml();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).HandleResponse(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  The version of QBXML used in the outgoing message.
    /// </summary>
    /// <remarks>
    ///  <para>The QBXML version to use for the requests. The constructed transaction request will have the form:</para>
    ///  <para><?xml version="1.0"?></para>
    ///  <para><?qbxml version="6.0"?></para>
    ///  <para><QBXML></para>
    ///  <para> <QBXMLMsgsRq onError="stopOnError"></para>
    ///  <para> <Transaction></para>
    ///  <para> ...</para>
    ///  <para> </Transaction></para>
    ///  <para> </QBXMLMsgsRq></para>
    ///  <para></QBXML></para>
    /// </remarks>
    [BrowsableAttribute(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The version of QBXML used in the outgoing message.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("3.0")]
    public string QBXMLVersion {
      get {
        try
        {
          return (obj).GetQbXmlVersion();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetQbXmlVersion(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  An alphanumerical identifier generated by the server.
    /// </summary>
    /// <remarks>
    ///  <para>An alphanumerical identifier generated by the server.</para>
    ///  <para>If present in the response - the returned value for the current atom.</para>
    /// </remarks>
    [BrowsableAttribute(false)]
    [ReadOnlyAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("An alphanumerical identifier generated by the server.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string RefId {
      get {
        try
        {
          return (obj).ParseConnectionString();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }





    /// <summary>
    ///  Reference number for the transaction.
    /// </summary>
    /// <remarks>
    ///  <para>Reference number for the transaction. If you do not enter a value, will be automatically filled with next sales order number.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference number for the transaction.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string RefNumber {
      get {
        try
        {
          return (obj).GetOutgoingXml();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).FindFieldIndex(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to (initials of) sales rep.
    /// </summary>
    /// <remarks>
    ///  <para>Initials of sales rep. Name of a sales representative (who is an employee).</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to (initials of) sales rep.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string SalesRepId {
      get {
        try
        {
          return (obj).GetSalesRepName();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetSalesRepName(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to (initials of) sales rep.
    /// </summary>
    /// <remarks>
    ///  <para>Initials of sales rep. Name of a sales representative (who is an employee).</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to (initials of) sales rep.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string SalesRepName {
      get {
        try
        {
          return (obj).GetSalesRepId();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetSalesRepId(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Total amount of sales tax.
    /// </summary>
    /// <remarks>
    ///  <para>Total sales tax. This value will be calculated by adding the amounts of each SalesTax item.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [ReadOnlyAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("Total amount of sales tax.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string SalesTaxTotal {
      get {
        try
        {
          return (obj).GetSalesTaxTotal();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Date of shipping.
    /// </summary>
    /// <remarks>
    ///  <para>Date of shipping.</para>
    ///  <para>Date that the goods shipped.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Date of shipping.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string ShipDate {
      get {
        try
        {
          return ((QuickBooksInterop.TransactionBase)obj).ExportOverWeb();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetShipDate(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to preferred method of shipping.
    /// </summary>
    /// <remarks>
    ///  <para>Reference to preferred method of shipping.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to preferred method of shipping.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string ShipMethodId {
      get {
        try
        {
          return (obj).IsQbpos();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          ((QuickBooksInterop.TransactionBase)obj).SetShipMethodName(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to preferred method of shipping.
    /// </summary>
    /// <remarks>
    ///  <para>Reference to preferred method of shipping.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to preferred method of shipping.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string ShipMethodName {
      get {
        try
        {
          return ((QuickBooksInterop.TransactionBase)obj).IsExtendedRegion();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).HasXPath(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Address to ship to.
    /// </summary>
    /// <remarks>
    ///  <para>Shipping address for this transaction. For multi-line address, each is separated by the new line character (e.g. BillToAddress = "Address Line 1 [CRLF] Address Line 2"). You can enter international addresses as long as they are supported by the territory settings you have selected.</para>
    ///  <para>Address where order will be shipped to.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Address to ship to.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string ShippingAddress {
      get {
        try
        {
          return (obj).GetXElement();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetShippingAddress(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Gross subtotal; doesn't count taxes/amount already paid.
    /// </summary>
    /// <remarks>
    ///  <para>Gross subtotal; doesn't count taxes, doesn't count amount already paid off on this invoice. This value reflects the addition of the Amounts of the LineItems.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [ReadOnlyAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("Gross subtotal; doesn't count taxes/amount already paid.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string Subtotal {
      get {
        try
        {
          return (obj).GetSubtotal();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to detailed taxation information.
    /// </summary>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to detailed taxation information.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string TaxItemId {
      get {
        try
        {
          return (obj).GetTaxItemName();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetTaxItemName(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to detailed taxation information.
    /// </summary>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to detailed taxation information.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string TaxItemName {
      get {
        try
        {
          return (obj).GetTaxItemId();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).StripEnvelope(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to terms of payment.
    /// </summary>
    /// <remarks>
    ///  <para>Terms referance; can be either a number (an ID or a list int) or said term's textual name (this is the case insensitive text)</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to terms of payment.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string TermsId {
      get {
        try
        {
          return (obj).GetTransactionDate();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetCustomerId(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Reference to terms of payment.
    /// </summary>
    /// <remarks>
    ///  <para>Terms referance; can be either a number (an ID or a list int) or said term's textual name (this is the case insensitive text)</para>
    ///  <para>Reference to terms of payment.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Reference to terms of payment.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string TermsName {
      get {
        try
        {
          return (obj).GetDebugTrace();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).SetTermsName(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Date of transaction.
    /// </summary>
    /// <remarks>
    ///  <para>Date of the transaction.</para>
    /// </remarks>
    [BrowsableAttribute(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("Date of transaction.")]
    [CategoryAttribute("SalesOrder")]
    [DefaultValueAttribute("")]
    public string TransactionDate {
      get {
        try
        {
          return ((QuickBooksInterop.TransactionBase)obj).GetTransactionDate();
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
      set {
        try
        {
          (obj).BuildGetQuery(value);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }

    /// <summary>
    ///  Adds a new record to the end of the collection or updates the previously fetched or added record.
    /// </summary>
    /// <remarks>
    ///  <para>This method adds a new record to the end of the collection or updates the previously fetched or added record.</para>
    /// </remarks>
    public void Add() {
      // Every request method runs RTKCheck before touching the engine, so an unlicensed instance
      // fails before any request is built or sent.
      RTKCheck();
      try
      {
        (obj).Add();
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  This method cancels the currently pending network transmission.
    /// </summary>
    /// <remarks>
    ///  <para>This method cancels the currently pending request in the event of a long-running transmission to QuickBooks. Cancel typically fires off the Error event.</para>
    /// </remarks>
    public void Cancel() {
      RTKCheck();
      try
      {
        (obj).Cancel();
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  Sends a QBXMLMsgsQueryRq <StatusCode> requests with a current RequestId to check for the status of the original request.
    /// </summary>
    /// <remarks>
    ///  <para>Sends a QBXMLMsgsQueryRq <StatusCode> requests with a current RequestId to check for the status of the original request. The request is made on current connection - meaning this method does NOT initiate its own QuickBooks connection session and therefore requires OpenQBConnection method to be called before. The return code is defined by Intuit; the first character of the code indicates the severity (i means informational, w warning and e error) and can take a value between 0 and 99999. Please refer to the QuickBooks SDK documentation for a list of code and error message associations. If the request does not need a response (for example - a send request) the result is always an empty string. Any subsequent requests made on the same request Id will invalidate previously returned results. <STRONG>IMPORTANT: </STRONG> Intuit strongly pushes a concept that requests must be made on "exclusive" connection. When you send requests on the same connectin that are constantly "cut off" by requests made on another for the same RequestId the response can't be guaranteed. Moreover the behavior of QuickBooks may become unpredictable in such case. To avoid this situation make sure that requests made on the same RequestId are performed on exclusive session where possible.</para>
    /// </remarks>
    public string CheckRequestStatus(string requestId) {
      // Uses the session that OpenQBConnection already opened. The summary above describes the
      // result format.
      RTKCheck();
      try
      {
        return (obj).GetRequestStatus(requestId);
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  Terminates QuickBooks connection session.
    /// </summary>
    /// <remarks>
    ///  <para>Terminates QuickBooks connection session. The methic should always be called after OpenQBConnection. The method generates Status event on the conection termination.</para>
    /// </remarks>
    public void CloseQBConnection() {
      RTKCheck();
      try
      {
        (obj).CloseConnection();
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  Configuration string representing internal parameters.
    /// </summary>
    /// <remarks>
    ///  <para>Configuration strings are used to set or obtain properties recognized by the most popular controls. For example, to set a string property PROPERTY on form fm, you would use the code like this:</para>
    ///  <para>fm.Config( "PROPERTY=VALUE" );</para>
    ///  <para>The available options are determined per control.</para>
    ///  <para>To determine the installed version use the following syntax:</para>
    ///  <para>(*) Config( "BuildInfo" );</para>
    ///  <para>To obtain the license information programmatically use the following syntax:</para>
    ///  <para>(*) Config( "LicenseInfo" );</para>
    /// </remarks>
    public string Config(string configurationString) {
      // These four keys are answered without RTKCheck or the engine, so build and licence details
      // can be read even when the runtime key is invalid.
      if (configurationString == "NodeID") return QuickBooksInterop.NodeIdentity.GetNodeId(); else if (configurationString == "BuildInfo") return "22.0.8741"; else if (configurationString == "MajorVersion") return "22"; else if (configurationString == "LicenseInfo")
        return QuickBooksInterop.LicenseHelper.GetLicenseInfo(63, typeof(Salesorder), this.rtk, "");
      else
      {
        // Matching ignores leading whitespace and case. A setting such as "
        // usefipscompliantapi=true" triggers the FIPS licence check. A bare "UseFIPSCompliantAPI"
        // has no '=', so it is a query and skips the check.
        if (configurationString != null && configurationString.TrimStart(null).StartsWith("UseFIPSCompliantAPI",StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
        {
           // Runs before RTKCheck. If it throws, the setting never reaches the engine.
           QuickBooksInterop.LicenseHelper.CheckFipsLicense(this.rtk);
        }
        // A null string skips the FIPS test and reaches the engine after RTKCheck.
        RTKCheck();
        try
        {
          return (obj).ProcessConfig(configurationString);
        }
        catch (QuickBooksInterop.EngineException e)
        {
          throw new ZenviRioSalesorderException(e);
        }
      }
    }





    /// <summary>
    ///  Deletes the currently selected record.
    /// </summary>
    /// <remarks>
    ///  <para>This method sends a delete request for the currently selected transaction.</para>
    /// </remarks>
    public void Delete() {
      RTKCheck();
      try
      {
        (obj).Delete();
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  Fetches a record specified by ID.
    /// </summary>
    /// <remarks>
    ///  <para>This method fetches a record specified in the parameter 'id'. The component uses the query request (VideoQBXMLMsgsQueryRq). The returned aggregate is parsed and the respective record's atoms are populated in case if the record is found.</para>
    /// </remarks>
    public void Get(string id) {
      RTKCheck();
      try
      {
        (obj).GetById(id);
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  This method gets the specified custom field value.
    /// </summary>
    /// <remarks>
    ///  <para>This method returns custom field value for the custom field with the name specified in the param <stromg>FieldName</stromg>. QuickBooks returns values in your custom fields for newly added or edited records. Note that customfields are currently supported on the following list items: Customer, Vendor, Employee, ItemInventory, ItemNonInventory, ItemService, ItemOtherCharge, Account, ShipMethod, and CustomerMsg. They are also supported on the following transaction detail items designated to export to Excel or report to QuickBooks only: Invoice, Bill, Estimate, and SalesOrder.</para>
    /// </remarks>
    public string GetCustomField(string fieldName) {
      RTKCheck();
      try
      {
        return (obj).GetCustomField(fieldName);
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  Import QBXML response received from QuickBooks Application.
    /// </summary>
    /// <remarks>
    ///  <para>This method imports the QBXML response generated by QuickBooks application from the string value.</para>
    /// </remarks>
    public void ImportQBXML(string XMLData) {
      // Replaces the engine's state with the parsed response. No connection is needed.
      RTKCheck();
      try
      {
        (obj).LoadResponse(XMLData);
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  Opens new QuickBooks connection based on the current properties. 
    /// </summary>
    /// <remarks>
    ///  <para>Opens new QuickBooks connection based on the QuickBooksConnectionMode string property. If the connection mode is cmDontCare is siLENTLY ignored. Upon successful establishing of the connection the Status event is fired with the message "Connection is open".</para>
    /// </remarks>
    public void OpenQBConnection() {
      RTKCheck();
      try
      {
        (obj).Connect();
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  Reinitializes all properties to their default values.
    /// </summary>
    /// <remarks>
    ///  <para>This method reinitializes all class properties (atoms) to their default values and makes the component ready for another request. Clears the stored snapshot of the record. Does NOT reset the QBConnectionMode and QBRequestMode properties.</para>
    /// </remarks>
    public void Reset() {
      // As the remarks state, connection and request modes survive. Reconnecting is not needed
      // after this call.
      RTKCheck();
      try
      {
        (obj).ResetRequestState();
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  This method sets the specified custom field to the specified value.
    /// </summary>
    /// <remarks>
    ///  <para>This method sets a custom field with name specified in FieldName param, to value specified in FieldValue param. The function will also add the given field to the request or update pre-added field added earlier via the same method. An error is fired if there is no custom field named fieldName defined in the underlying record. Note that customfields are currently supported on the following list items: Customer, Vendor, Employee, ItemInventory, ItemNonInventory, ItemService, ItemOtherCharge, Account, ShipMethod, and CustomerMsg. They are also supported on the following transaction detail items designated to export to Excel or report to QuickBooks only: Invoice, Bill, Estimate, and SalesOrder.</para>
    /// </remarks>
    public void SetCustomField(string fieldName, string fieldValue) {
      RTKCheck();
      try
      {
        (obj).SetCustomField(fieldName, fieldValue);
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }

    /// <summary>
    ///  Updates the currently selected wrapper.
    /// </summary>
    /// <remarks>
    ///  <para>This method works the same way as Add method, except that no transaction will be added, but the the request will be sent to QuickBooks right away.</para>
    /// </remarks>
    public void Update() {
      // The request is sent at once, as the remarks describe.
      RTKCheck();
      try
      {
        (obj).Modify();
      }
      catch (QuickBooksInterop.EngineException e)
      {
        throw new ZenviRioSalesorderException(e);
      }
    }


  }
}
