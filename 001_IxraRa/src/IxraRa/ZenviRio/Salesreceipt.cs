/*
 * Wraps an engine SalesReceipt object as a designer-friendly component for adding, loading,
 * updating and deleting QuickBooks sales receipts. Properties and action methods forward to the
 * engine and rethrow its EngineException as ZenviRioSalesreceiptException. Action methods first
 * pass a runtime license check that, once passed, is not repeated for this instance. The public
 * Fire methods raise the component's events, either directly or posted through the InvokeThrough
 * synchronization context, and pass handler failures back to the engine. The constructor creates
 * the shared sync object and the engine, seeds the engine's fields, then validates the license;
 * Dispose releases the license and the engine.
 */
using System;
using System.ComponentModel;

using QuickBooksInterop;


namespace IxraRa.ZenviRio
{
/// <summary>
///   The Salesreceipt component can be used to create, delete, get, and update Salesreceipts in QuickBooks.
/// </summary>
[DefaultEvent("OnWarning")]
[LicenseProvider(typeof(SalesreceiptExtraValues))]
public class Salesreceipt : System.ComponentModel.Component, IComponentEvents, IConfigurable, ConnectionBase {
  /// <summary>
  /// Releases the license object and the engine. lob is set to null, so a second call skips the
  /// license, but obj keeps its reference and is disposed again on each call.
  /// </summary>
  private void MyDispose() {
    if (lob != null) { lob.Dispose(); lob = null; }
    if (obj != null) obj.Dispose();
  }

  protected override void Dispose(bool disposing) {
    // The finally block makes base.Dispose run even when releasing the license or the engine
    // throws, so container bookkeeping is still torn down.
    try { MyDispose(); } finally { base.Dispose(disposing); }
  }

  // events implementation

  /// <summary>Information about errors during data delivery.</summary>
  [Description("Information about errors during data delivery.")]
  public event OnErrorHandler OnError;
  public delegate void OnErrorHandler(object sender, SalesreceiptErrorEventArgs e);
  /// <summary>
  /// Builds the error args with the engine's charset and raises OnError, posted or direct as
  /// described at the condition below. A failing Error handler is reported only to the engine, not
  /// through ReportEventError, so it cannot fire Error again and recurse.
  /// </summary>
  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireError(int errorCode, string description) {
    if (OnError != null) {
      SalesreceiptErrorEventArgs e = new SalesreceiptErrorEventArgs();
      e.Charset = obj.GetCharset();
      e._ErrorCode = errorCode;
      e._Description = description;
      try {
        // Posts only when an invoker is set and the firing thread is not already running under
        // that same context. Otherwise the handler runs directly, which also avoids waiting on a
        // context from inside it.
        if (invoker != null & !object.ReferenceEquals(invoker, System.Threading.SynchronizationContext.Current)) {
          InvokeEvent(OnError, e);
        } else OnError(this, e);
      } catch (Exception ex) { 
          // Code -1 marks the exception as coming from a user handler rather than from the engine
          // itself.
          EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
          this.obj.ReportException(x);
        }
    }
  }

  /// <summary>Fired after the server presents its certificate to the client.</summary>
  [Description("Fired after the server presents its certificate to the client.")]
  public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
  public delegate void OnSSLServerAuthenticationHandler(object sender, SalesreceiptSSLServerAuthenticationEventArgs e);
  /// <summary>
  /// accept is a one-element array used as an in/out flag. Element 0 carries the engine's decision
  /// in and the handler's decision back out.
  /// </summary>
  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
    if (OnSSLServerAuthentication != null) {
      SalesreceiptSSLServerAuthenticationEventArgs e = new SalesreceiptSSLServerAuthenticationEventArgs();
      e.Charset = obj.GetCharset();
      e._CertEncodedB = certEncoded;
      e._CertSubject = certSubject;
      e._CertIssuer = certIssuer;
      e._Status = status;
      // Only element 0 is read, so the caller must pass an array with at least one element.
      e._Accept = accept[0];
      try {
        if (invoker != null & !object.ReferenceEquals(invoker, System.Threading.SynchronizationContext.Current)) {
          InvokeEvent(OnSSLServerAuthentication, e);
        } else OnSSLServerAuthentication(this, e);
      } catch (Exception ex) { 
          EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
          // A failing handler is reported twice: first to OnError subscribers on the calling
          // thread, then to the engine.
          ReportEventError(x);
          this.obj.ReportException(x);
        }
      // The write-back follows the catch block, so it runs even when the handler threw. For
      // example, accept[0] = false and a handler that sets Accept to true leaves accept[0] == true
      // for the engine.
      accept[0] = e._Accept;
    }
  }

  /// <summary>Shows the progress of the secure connection.</summary>
  [Description("Shows the progress of the secure connection.")]
  public event OnSSLStatusHandler OnSSLStatus;
  public delegate void OnSSLStatusHandler(object sender, SalesreceiptSSLStatusEventArgs e);
  /// <summary>
  /// Same dispatch pattern as the other Fire methods, carrying a single progress message for the
  /// secure connection.
  /// </summary>
  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireSSLStatus(string message) {
    if (OnSSLStatus != null) {
      SalesreceiptSSLStatusEventArgs e = new SalesreceiptSSLStatusEventArgs();
      e.Charset = obj.GetCharset();
      e._Message = message;
      try {
        if (invoker != null & !object.ReferenceEquals(invoker, System.Threading.SynchronizationContext.Current)) {
          InvokeEvent(OnSSLStatus, e);
        } else OnSSLStatus(this, e);
      } catch (Exception ex) { 
          EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
          ReportEventError(x);
          this.obj.ReportException(x);
        }
    }
  }

  /// <summary>Shows the progress of the QuickBooks connection.</summary>
  [Description("Shows the progress of the QuickBooks connection.")]
  public event OnStatusHandler OnStatus;
  public delegate void OnStatusHandler(object sender, SalesreceiptStatusEventArgs e);
  /// <summary>
  /// Same pattern for QuickBooks connection progress. Nothing is done, and no args are allocated,
  /// when there are no subscribers.
  /// </summary>
  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireStatus(string message) {
    if (OnStatus != null) {
      SalesreceiptStatusEventArgs e = new SalesreceiptStatusEventArgs();
      e.Charset = obj.GetCharset();
      e._Message = message;
      try {
        if (invoker != null & !object.ReferenceEquals(invoker, System.Threading.SynchronizationContext.Current)) {
          InvokeEvent(OnStatus, e);
        } else OnStatus(this, e);
      } catch (Exception ex) { 
          EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
          ReportEventError(x);
          this.obj.ReportException(x);
        }
    }
  }

  /// <summary>Fired when a warning occurs.</summary>
  [Description("Fired when a warning occurs.")]
  public event OnWarningHandler OnWarning;
  public delegate void OnWarningHandler(object sender, SalesreceiptWarningEventArgs e);
  /// <summary>
  /// Raises OnWarning with the warning code and description. Handler failures go to OnError and
  /// then to the engine, as in the SSL events.
  /// </summary>
  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireWarning(int code, string description) {
    if (OnWarning != null) {
      SalesreceiptWarningEventArgs e = new SalesreceiptWarningEventArgs();
      e.Charset = obj.GetCharset();
      e._Code = code;
      e._Description = description;
      try {
        if (invoker != null & !object.ReferenceEquals(invoker, System.Threading.SynchronizationContext.Current)) {
          InvokeEvent(OnWarning, e);
        } else OnWarning(this, e);
      } catch (Exception ex) { 
          EngineException x = new EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
          ReportEventError(x);
          this.obj.ReportException(x);
        }
    }
  }

  /// <summary>
  /// Raises OnError synchronously on the current thread, bypassing InvokeThrough. The code and
  /// description come from the wrapped handler exception. It does nothing when OnError has no
  /// subscribers.
  /// </summary>
  private void ReportEventError(EngineException ce) {
    if (OnError != null) {
      SalesreceiptErrorEventArgs e1 = new SalesreceiptErrorEventArgs();
      e1._ErrorCode = ce.GetCode();
      e1._Description = ce.GetDescription();

      OnError(this, e1);
    }
  }

  // If InvokeThrough is set, all synchronous and asynchronous events
  // will be invoked through that control.
  private System.Threading.SynchronizationContext invoker;

  /// <summary>
  /// Null means handlers run on whatever thread fires the event. A non-null context makes later
  /// events wait until the posted handler has finished.
  /// </summary>
  [Browsable(true)]
  [Description("If set to a valid Control, all event calls are synchronized through it.")]
  [DefaultValue(null)]
  public System.Threading.SynchronizationContext InvokeThrough {
    get { return invoker; }
    set { invoker = value; }
  }


  /// <summary>
  /// Holds the syncObj lock for the whole dispatch, so this component posts one event at a time.
  /// Post is asynchronous, so the loop below waits in short timed steps until the posted callback
  /// sets finished.
  /// </summary>
  private void InvokeEvent(Delegate onEventDelegate, object onEventArgs) {
    lock (syncObj) { //we suspend any event calls during the current call
      bool finished = false;
      Exception handlerError = null;
      // Exceptions thrown by the posted handler are rethrown here after the wait, so they reach the
      // catch blocks in the Fire methods.
      invoker.Post(
        delegate(object obj) { 
          try { 
            // DynamicInvoke wraps any exception thrown by the handler in a
            // TargetInvocationException.
            onEventDelegate.DynamicInvoke(new object[]{this, onEventArgs});
          } catch (Exception ex) {
            // Unwraps that exception for the caller. For example, a handler that throws
            // InvalidOperationException yields a TargetInvocationException whose InnerException is
            // that InvalidOperationException, and handlerError becomes the
            // InvalidOperationException.
            handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex;
          } finally {
            // Set in finally so the wait loop ends whether the handler succeeded or threw.
            finished = true;
          }
         }, null);
      while(!finished) {
        ThreadWaiter.Wait(syncObj, 10);
      }
      // Rethrows on the firing thread after the wait, where the calling Fire method's catch turns
      // it into an EngineException report.
      if (handlerError != null) throw handlerError;
    }
  }

  // Synchronization object that can be used to synchronize user's code
  private object syncObj;

  [Browsable(false)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Description("Gets or sets an object that can be used to synchronize access to this component.")]
  public object SyncRoot {
      // Both directions delegate to the engine, so the object returned is whatever the engine
      // currently holds, not necessarily the private syncObj field.
      get { return obj.GetSyncRoot(); }
      set { this.obj.SetSyncRoot(value); }
  }

  // encapsulated Kernel object
  private QuickBooksInterop.SalesReceipt obj;

  // runtime license key
  private string rtk;

  /// <summary>Address to bill to.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Address to bill to.")]
  public string BillingAddress {
    get { try { return this.obj.GetBillingAddress();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { ((TransactionBase)this.obj).IsVersionCompatible(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Check number (if payment was made by check).</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Check number (if payment was made by check).")]
  public string CheckNumber {
    get { try { return this.obj.GetXPathValue();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetCheckNumber(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>A reference to the customer or customer job.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("A reference to the customer or customer job.")]
  public string CustomerId {
    get { try { return this.obj.HasConnectionInfo();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetCustomerName(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to message to appear to customer.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to message to appear to customer.")]
  public string CustomerMessageId {
    get { try { return this.obj.GetCustomerMessageName();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SendRequest(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to message to appear to customer.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to message to appear to customer.")]
  public string CustomerMessageName {
    get { try { return this.obj.GetCustomerMessageId();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetCustomerMessageId(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>A reference to the customer or customer job.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("A reference to the customer or customer job.")]
  public string CustomerName {
    get { try { return this.obj.GetMessageHeader();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetCustomerId(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to account where money will be deposited.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to account where money will be deposited.")]
  public string DepositToAccountId {
    get { try { return this.obj.GetDepositToAccountName();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.BuildGetQuery(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to account where money will be deposited.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to account where money will be deposited.")]
  public string DepositToAccountName {
    get { try { return this.obj.GetQbXmlVersion();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.CheckSupported(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Date when payment is due.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Date when payment is due.")]
  public string DueDate {
    get { try { return this.obj.GetMessageEnd();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.AddDataExt(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>If true, this transaction has not been completed.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue(false)]
  [Category("SalesReceipt")]
  [Description("If true, this transaction has not been completed.")]
  public bool IsPending {
    get { try { return this.obj.GetIsPending();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetIncludeLineItems(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Whether this transaction is to be printed.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue(false)]
  [Category("SalesReceipt")]
  [Description("Whether this transaction is to be printed.")]
  public bool IsToBePrinted {
    get { try { return this.obj.GetIsToBePrinted();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    // Like the other engine-backed properties, a read or write goes straight to the engine. Only
    // EngineException is translated into ZenviRioSalesreceiptException; the original is passed to
    // its constructor.
    set { try { this.obj.SetIsToBePrinted(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Collection of line items.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  [Browsable(false)]
  [Category("SalesReceipt")]
  [Description("Collection of line items.")]
  public SalesReceiptItemList LineItems {
    // Each read wraps the engine's line-item collection in a new SalesReceiptItemList, so two
    // reads return distinct wrapper objects. There is no setter.
    get { try { return new SalesReceiptItemList(this.obj.GetLineItemCollection(), false); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }

  }

  /// <summary>Memo to appear on internal reports only.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Memo to appear on internal reports only.")]
  public string Memo {
    // Reads and writes the memo field directly on the engine. An engine error surfaces as
    // ZenviRioSalesreceiptException.
    get { try { return this.obj.GetMemo();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetMemo(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to method of payment.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to method of payment.")]
  public string PaymentMethodId {
    get { try { return this.obj.ModClose();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetPaymentMethodName(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to method of payment.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to method of payment.")]
  public string PaymentMethodName {
    get { try { return this.obj.ExportOverWeb();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.IsVersionCompatible(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>An aggregate consisting of various QuickBooks connection properties.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("An aggregate consisting of various QuickBooks connection properties.")]
  public string QBConnectionString {
    // The getter reaches GetConnectionString through the QuickBooksConnector view of the engine.
    // Any exception other than EngineException, such as one from the cast, passes through
    // unchanged.
    get { try { return ((QuickBooksConnector)this.obj).GetConnectionString();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetConnectionString(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>The request aggregate.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(false)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("The request aggregate.")]
  public string QBRequestAggregate {
    // Both accessors use the XmlRequestBase2 view of the engine. The property is hidden from the
    // designer and from serialization, since it holds per-request XML rather than configuration.
    get { try { return ((XmlRequestBase2)this.obj).GetOutgoingXml();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { ((XmlRequestBase2)this.obj).SetOutgoingXml(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>The Id of the next message to be sent to QuickBooks.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(false)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("The Id of the next message to be sent to QuickBooks.")]
  public string QBRequestId {
    get { try { return this.obj.GetMessageSetId();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    // Hidden from serialization because the message id applies to the next outgoing request only.
    set { try { this.obj.SetMessageSetId(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Defines whether the request is made online or stored offline.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue(SalesreceiptQBRequestModes.rmOnline)]
  [Category("SalesReceipt")]
  [Description("Defines whether the request is made online or stored offline.")]
  public SalesreceiptQBRequestModes QBRequestMode {
    // Converts between the enum and the engine's int mode. Any int casts to the enum without
    // error, including values that name no member.
    get { try { return (SalesreceiptQBRequestModes) this.obj.GetRequestMode();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetRequestMode((int)value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>The last QBXML response aggregate received from QuickBooks.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(false)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("The last QBXML response aggregate received from QuickBooks.")]
  public string QBResponseAggregate {
    // Hidden from designer serialization because the value is produced at run time by a QuickBooks
    // exchange.
    get { try { return this.obj.GetResponseXml();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.HandleResponse(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>The version of QBXML used in the outgoing message.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(false)]
  [DefaultValue("3.0")]
  [Category("SalesReceipt")]
  [Description("The version of QBXML used in the outgoing message.")]
  public string QBXMLVersion {
    get { try { return ((QuickBooksConnector)this.obj).GetQbXmlVersion();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetQbXmlVersion(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>An alphanumerical identifier generated by the server.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(false)]
  [ReadOnly(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("An alphanumerical identifier generated by the server.")]
  public string RefId {
    // Read-only: there is no setter, and ReadOnly(true) also marks it read-only in property grids.
    get { try { return this.obj.ParseConnectionString();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
  }

  /// <summary>Reference number for the transaction.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference number for the transaction.")]
  public string RefNumber {
    get { try { return this.obj.GetOutgoingXml();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.FindFieldIndex(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to (initials of) sales rep.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to (initials of) sales rep.")]
  public string SalesRepId {
    get { try { return this.obj.GetSalesRepName();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetSalesRepName(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to (initials of) sales rep.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to (initials of) sales rep.")]
  public string SalesRepName {
    get { try { return this.obj.GetSalesRepId();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetSalesRepId(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Total amount of sales tax.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(true)]
  [ReadOnly(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Total amount of sales tax.")]
  public string SalesTaxTotal {
    // Read-only total returned as the string the engine holds; there is no setter to change it.
    get { try { return this.obj.GetSalesTaxTotal();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
  }

  /// <summary>Date of shipping.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Date of shipping.")]
  public string ShipDate {
    get { try { return ((TransactionBase)this.obj).ExportOverWeb();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetShipDate(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to preferred method of shipping.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to preferred method of shipping.")]
  public string ShipMethodId {
    get { try { return this.obj.IsQbpos();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetShipMethodName(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to preferred method of shipping.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to preferred method of shipping.")]
  public string ShipMethodName {
    get { try { return this.obj.IsExtendedRegion();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.HasXPath(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Address to ship to.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Address to ship to.")]
  public string ShippingAddress {
    get { try { return this.obj.GetXElement();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetShippingAddress(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Gross subtotal; doesn't count taxes/amount already paid.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(true)]
  [ReadOnly(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Gross subtotal; doesn't count taxes/amount already paid.")]
  public string Subtotal {
    // Read-only like SalesTaxTotal, and hidden from designer serialization.
    get { try { return this.obj.GetSubtotal();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
  }

  /// <summary>Reference to detailed taxation information.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to detailed taxation information.")]
  public string TaxItemId {
    get { try { return this.obj.GetTaxItemName();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.SetTaxItemName(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Reference to detailed taxation information.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Reference to detailed taxation information.")]
  public string TaxItemName {
    get { try { return this.obj.GetTaxItemId();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { this.obj.StripEnvelope(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>Subtotal + SalesTaxTotal.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(true)]
  [ReadOnly(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Subtotal + SalesTaxTotal.")]
  public string TotalAmount {
    get { try { return this.obj.ModOpen();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
  }

  /// <summary>Date of transaction.</summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  [Browsable(true)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Date of transaction.")]
  public string TransactionDate {
    get { try { return this.obj.GetTransactionDate();} catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } }
    set { try { ((TransactionBase)this.obj).BuildGetQuery(value); } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex);} }
  }

  /// <summary>
  /// Shared by every instance so that LockContext and UnlockContext receive the same key object.
  /// UnlockContext must be given the object that locked the context.
  /// </summary>
  private static readonly Object licenseManagerLock = new Object();

  /// <summary>
  /// License returned by LicenseManager.Validate in the constructor's last branch, kept so
  /// MyDispose can dispose it.
  /// </summary>
  private System.ComponentModel.License lob;

  /// <summary>
  /// No container and no key, so the license is validated through LicenseManager in the
  /// constructor.
  /// </summary>
  public Salesreceipt() : this(null, null) {
  }

  /// <summary>
  /// An explicit runtime key is stored and checked immediately by the full constructor.
  /// </summary>
  public Salesreceipt(string rtk) : this(null, rtk) {
  }

  /// <summary>
  /// Registers the component with the container without a runtime key.
  /// </summary>
  public Salesreceipt(IContainer container) : this(container, null) {
  }

  /// <summary>
  /// Cached context object consulted by GetHttpContext before falling back to GetHttpContextBase.
  /// </summary>
  private static Object httpCtx = null;
  /// <summary>
  /// Returns httpCtx when set, else the base lookup. Any exception becomes null, which sends the
  /// constructor to the plain LicenseManager.Validate branch.
  /// </summary>
  private static Object GetHttpContext() {
    try {
      return httpCtx ?? GetHttpContextBase();
    } catch {
      return null;
    }
  }

  /// <summary>
  /// Returns null, so GetHttpContext yields null unless httpCtx is set.
  /// </summary>
  private static Object GetHttpContextBase() {
    return null;
  }

  /// <summary>
  /// Becomes true only after CheckRuntimeLicense returns without throwing. A failed check is
  /// therefore retried on the next action call.
  /// </summary>
  private bool rtk_pass = false;
  /// <summary>
  /// Sets up the engine first and licensing second. An explicit rtk takes priority, then the server
  /// branch, then standard LicenseManager validation.
  /// </summary>
  public Salesreceipt(IContainer container, string rtk) {
    // Adding to the container lets the container dispose this component along with itself.
    if (container != null) container.Add(this);

    try {
      // Created before the engine because the engine constructor receives it and shares it for
      // synchronization.
      syncObj = new object();
      obj = new QuickBooksInterop.SalesReceipt(this, syncObj);
      // Product code and build number are given to the engine before any field is seeded.
      obj.SetProductCode("ZenviRio");
      obj.SetBuildNumber("8741");
      ((TransactionBase)obj).IsVersionCompatible("");
      // Each call in this block passes an empty string, false or 0, so a new component starts with
      // blank engine fields.
      obj.SetCheckNumber("");
      obj.SetCustomerName("");
      obj.SendRequest("");
      obj.SetCustomerMessageId("");
      obj.SetCustomerId("");
      obj.BuildGetQuery("");
      obj.CheckSupported("");
      obj.AddDataExt("");
      obj.SetIncludeLineItems(false);
      obj.SetIsToBePrinted(false);
      obj.SetMemo("");
      obj.SetPaymentMethodName("");
      obj.IsVersionCompatible("");
      obj.SetConnectionString("");
      obj.SetRequestMode(0);
      obj.FindFieldIndex("");
      obj.SetSalesRepName("");
      obj.SetSalesRepId("");
      obj.SetShipDate("");
      obj.SetShipMethodName("");
      obj.HasXPath("");
      obj.SetShippingAddress("");
      obj.SetTaxItemName("");
      obj.StripEnvelope("");
      ((TransactionBase)obj).BuildGetQuery("");
    } catch (EngineException) {
    }
    // Engine errors during seeding are caught above, so licensing still runs. With rtk supplied,
    // the key is stored and checked at once, and a bad key fails construction.
    if (rtk != null) { //if right in constructor - use it
      this.rtk = rtk; RTKCheck();
    } else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime) { //server environment
      // Locking on the LicenseManager type serializes this context swap across all instances and
      // threads that use the same lock.
      lock (typeof(LicenseManager)) {
        // The previous context is saved so the finally block can restore it for the rest of the
        // process.
        LicenseContext oldLC = LicenseManager.CurrentContext;
        try {
          LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
          // LockContext stops other code from replacing CurrentContext while Validate runs under
          // the temporary RuntimeLicenseContext.
          LicenseManager.LockContext(licenseManagerLock);
          LicenseManager.Validate(typeof (Salesreceipt), this);
        } catch (Exception) {
        } finally {
          // The context is unlocked before it is restored, because LicenseManager refuses to set
          // CurrentContext while it is locked.
          LicenseManager.UnlockContext(licenseManagerLock);
          LicenseManager.CurrentContext = oldLC;
        }
      }
    } else this.lob = LicenseManager.Validate(typeof(Salesreceipt), this);
}

  /// <summary>Information about the component. Click to visit the product web page.</summary>
  [ParenthesizePropertyName(true)]
  [DefaultValue("QuickBooks Integrator 2022 - www.4ixrara.example")]
  [Editor("IxraRa.ZenviRio.AboutSalesreceiptTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
  [Description("Information about the component. Click to visit the product web page.")]
  public string About {
    // Fixed text. The setter ignores its value, so designer serialization can assign About without
    // effect.
    get { return "QuickBooks Integrator 2022 [Build 8741]"; }
    set { /* NOP */ }
  }

  /// <summary>Runtime license key (derived automatically from the development license).</summary>
  [Browsable(false)]
  [DefaultValue("")]
  [Category("SalesReceipt")]
  [Description("Runtime license key (derived automatically from the development license).")]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  public string RuntimeLicense {
    // Returns the cached key when non-empty. Otherwise it asks LicenseHelper for one, caches the
    // result and returns "" when none is available; any exception from the lookup is caught,
    // giving "".
    get { if ((rtk != null && rtk.Length > 0)) return rtk; else { try { int mi = 0;rtk = QuickBooksInterop.LicenseHelper.GetRuntimeLicense(42, typeof(Salesreceipt), ref mi); } catch (Exception) { }
        return rtk ?? "";
      }
    }
    // Null or empty input leaves the current key unchanged. For example, setting "" after "ABC"
    // keeps "ABC".
    set { 
      if ((value != null && value.Length > 0)) {
        rtk = value;
      }
      // "-" is non-empty, so it is first stored and then replaced by null. The next read then
      // derives the key afresh through LicenseHelper.
      if (value == "-") rtk = null;
    }
  }

  private void RTKCheck() {
    // Checks the stored key at most once per instance. If CheckRuntimeLicense throws, rtk_pass
    // stays false and the exception reaches the caller.
    if (!rtk_pass) { QuickBooksInterop.LicenseHelper.CheckRuntimeLicense(42, typeof (Salesreceipt), rtk); rtk_pass = true; }
  }

  /// <summary>
  /// This method and the ones below first pass the runtime check, then call the engine.
  /// EngineException is rewrapped as ZenviRioSalesreceiptException, and other exceptions propagate
  /// unchanged.
  /// </summary>
  public void Add() {
  this.RTKCheck();
  try {
  this.obj.Add();  // Add(void)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public void Cancel() {
  this.RTKCheck();
  try {
  this.obj.Cancel();  // Cancel(void)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public string CheckRequestStatus(string requestId) {
  this.RTKCheck();
  try {
  // Returns the engine's status string for the given request id. The id is passed to the engine
  // unchanged, including null.
  return this.obj.GetRequestStatus( requestId );  // CheckRequestStatus(String requestId)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public void CloseQBConnection() {
  this.RTKCheck();
  try {
  // Closes the engine's QuickBooks connection, paired with OpenQBConnection.
  this.obj.CloseConnection();  // CloseQBConnection(void)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}
  public string Config(string configurationString) {
    // Four exact, case-sensitive keys are answered locally, without the runtime check or the
    // engine. For example, "nodeid" in lowercase falls through to the engine.
    if (configurationString == "NodeID" ) return QuickBooksInterop.NodeIdentity.GetNodeId(); 
    else if (configurationString == "BuildInfo") return "22.0.8741"; 
    else if (configurationString == "MajorVersion") return "22"; 
    else if (configurationString == "LicenseInfo") return QuickBooksInterop.LicenseHelper.GetLicenseInfo(42, typeof(Salesreceipt), rtk, "");
    else {
      // TrimStart with an empty char array strips leading whitespace. For example, "
      // usefipscompliantapi=true" matches and has '=' after position 0, so the FIPS license is
      // checked. "UseFIPSCompliantAPI" with no '=' reads the setting and skips the check.
      if (configurationString != null && configurationString.TrimStart(new char[]{}).StartsWith("UseFIPSCompliantAPI", System.StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {
            QuickBooksInterop.LicenseHelper.CheckFipsLicense(rtk);
          }

      // Everything else, including null, goes to the engine after the runtime check, and the
      // engine's reply string is returned.
      this.RTKCheck();
      try {
        return this.obj.Configure( configurationString );  // Config(String configurationString)
      } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); } 
    }
  }

  public void Delete() {
  this.RTKCheck();
  try {
  this.obj.Delete();  // Delete(void)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public void Get(string id) {
  this.RTKCheck();
  try {
  // Loads the receipt with the given id into the engine, where the properties then read its
  // fields.
  this.obj.GetById( id );  // Get(String id)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public string GetCustomField(string fieldName) {
  this.RTKCheck();
  try {
  return this.obj.GetCustomField( fieldName );  // GetCustomField(String fieldName)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public void ImportQBXML(string XMLData) {
  this.RTKCheck();
  try {
  // Passes caller-supplied QBXML to the engine's response loader, so the properties reflect that
  // data without a QuickBooks round trip.
  this.obj.LoadResponse( XMLData );  // ImportQBXML(String XMLData)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public void OpenQBConnection() {
  this.RTKCheck();
  try {
  // Opens the engine's QuickBooks connection, paired with CloseQBConnection.
  this.obj.Connect();  // OpenQBConnection(void)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public void Reset() {
  this.RTKCheck();
  try {
  // Clears the engine's request state through ResetRequestState, after the usual runtime check.
  this.obj.ResetRequestState();  // Reset(void)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public void SetCustomField(string fieldName, string fieldValue) {
  this.RTKCheck();
  try {
  // Name and value are passed to the engine unchanged. GetCustomField reads a field back by the
  // same name.
  this.obj.SetCustomField( fieldName, fieldValue );  // SetCustomField(String fieldName, String fieldValue)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}

  public void Update() {
  this.RTKCheck();
  try {
  // Update maps to the engine's Modify, which works on the receipt currently loaded or set in the
  // engine.
  this.obj.Modify();  // Update(void)
  } catch (EngineException ex) { throw new ZenviRioSalesreceiptException(ex); }
}
}
}
