/*
 * Exposes one inventory-adjustment transaction as a designer-friendly Component: every property
 * and action forwards to a single engine object, and engine failures surface as
 * ZenviRioAdjustinventoryException. Construction seeds the engine with empty values, then settles
 * licensing either from an explicit runtime key or through LicenseManager. Each action method runs
 * RTKCheck before touching the engine. The engine calls back into the Fire* methods, which raise
 * the public events either directly or, when InvokeThrough is set, marshalled onto that
 * SynchronizationContext while the engine thread waits. The syncObj passed to the engine is the
 * same lock that InvokeEvent holds while waiting.
 */
using System;
using System.Threading;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace IxraRa.ZenviRio
{
  /// <summary>
  /// Wraps a single inventory adjustment. Each property and method forwards to the engine object,
  /// and engine exceptions are rethrown as ZenviRioAdjustinventoryException.
  /// </summary>
  [DefaultEvent("OnWarning")]
  [LicenseProvider(typeof(AdjustinventoryExtraValues))]
  public class Adjustinventory : Component, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase, QuickBooksInterop.IQuickBooksComponent {

      /// <summary>
      /// The one engine instance that holds all transaction state; created in the constructor and
      /// disposed, but not nulled, in MyDispose.
      /// </summary>
      private QuickBooksInterop.InventoryAdjustmentTxn obj;
      /// <summary>
      /// Shared lock: it is handed to the engine at construction and also locked by InvokeEvent
      /// while a marshalled event runs.
      /// </summary>
      private object syncObj;
      /// <summary>
      /// Token passed to LockContext/UnlockContext so the swapped license context can only be
      /// unlocked by this class.
      /// </summary>
      private static readonly object licenseManagerLock = new object();
      private static object httpCtx = null;

      /// <summary>
      /// Runtime license key, set from the constructor or RuntimeLicense; null means none has been
      /// given or derived yet.
      /// </summary>
      private string rtk;
      /// <summary>
      /// License returned by LicenseManager.Validate on the design/default path; released in
      /// MyDispose.
      /// </summary>
      private License lob;

      /// <summary>
      /// Any exception while looking up the context is swallowed and treated as no context, which
      /// sends the constructor to its last licensing branch.
      /// </summary>
      static object GetHttpContext() {
        try {
          return httpCtx ?? GetHttpContextBase();
        } catch {
          return null;
        }
      }

      static object GetHttpContextBase() {
        return null;
      }

      /// <summary>
      /// The three shorter constructors all chain into the (container, rtk) constructor, passing
      /// null for whatever is omitted.
      /// </summary>
      public Adjustinventory() : this(null, null) {}
      public Adjustinventory(string rtk) : this(null, rtk) {}
      public Adjustinventory(IContainer container) : this(container, null) {}

      /// <summary>
      /// Set only after ValidateRuntimeKey returns, so a key is validated at most once per
      /// instance.
      /// </summary>
      private bool rtk_pass = false;
      public Adjustinventory(IContainer container, string rtk) {
        // Registering with the container first lets the container dispose this component together
        // with its other children.
        if (container != null) container.Add(this);
        try {
          syncObj = new object();
          // The engine gets both this component, for its Fire* callbacks, and the shared lock.
          obj = new QuickBooksInterop.InventoryAdjustmentTxn(this, syncObj);
          // Seeds every forwarded property with an empty or zero value through the same engine
          // setters the properties use, such as SetAccountRef for AccountId and AddDataExt for
          // TransactionDate. Engine errors here are swallowed so construction still finishes.
          obj.SetProductCode("ZenviRio");
          obj.SetBuildNumber("8741");
          obj.SetAccountRef("");
          obj.CheckSupported("");
          obj.SetOutgoingXml("");
          obj.SetClassRefName("");
          obj.LoadResponse("");
          obj.BuildGetQuery("");
          obj.GetCustomField("");
          obj.SetConnectionString("");
          obj.SetRequestMode(0);
          obj.SetRefNumber("");
          obj.AddDataExt("");
        } catch (QuickBooksInterop.EngineException) {}
        // An explicit key skips LicenseManager entirely and is validated at once; if that throws,
        // the constructor throws.
        if (rtk != null) {
          this.rtk = rtk;
          RTKCheck();
        } else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime) {
          // Locking on the LicenseManager type serialises the context swap with other code that
          // locks the same way.
          lock (typeof (LicenseManager))  {
            LicenseContext f = LicenseManager.CurrentContext;
            try {
              LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
              LicenseManager.LockContext(licenseManagerLock);
              LicenseManager.Validate(typeof (Adjustinventory), this);
            }
            catch (Exception)
              {
            }
            finally
            {
              LicenseManager.UnlockContext(licenseManagerLock);
              LicenseManager.CurrentContext = f;
            }
          }
        } else {
          // Default path: LicenseManager.Validate throws a LicenseException when no valid license
          // is found, which aborts construction.
          lob = LicenseManager.Validate(typeof (Adjustinventory), this);
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
      [ParenthesizePropertyName(true)]
      [Description("Information about the component. Click to visit the product web page.")]
      [DefaultValue("QuickBooks Integrator 2022 - www.vendor.example")]
      [Editor("IxraRa.ZenviRio.AboutAdjustinventoryTypeEditor, IxraRa.ZenviRio.Design, "+
        "Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, " +
        "System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
      public string About {
        // The getter returns a fixed text and the setter discards its value, so the property only
        // serves the designer's About editor.
        get { return  "QuickBooks Integrator 2022 [Build 8741]"; }
        set { }
      }

      [Browsable(false)]
      [Category("AdjustInventory")]
      [Description("Runtime license key (derived automatically from the development license).")]
      [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)]
      [DefaultValue("")]
      public string RuntimeLicense {
        // A non-empty stored key wins; otherwise a key is derived through LicenseHelper and cached
        // in rtk. Any failure is swallowed and yields "" instead of null.
        get {
          if (rtk != null && rtk.Length > 0) return rtk;
          else {
            try {
              int ic = 0; rtk = QuickBooksInterop.LicenseHelper.GetRuntimeKey(94,typeof(Adjustinventory), ref ic);
            } catch (Exception) {}
            return rtk == null ? "" : rtk;
          }
        }
        // Null or "" leave the key unchanged. "-" first stores "-" and is then cleared to null on
        // the next line, so the getter will try to derive a key again.
        set {
          if (value != null && value.Length > 0) {
            rtk = value;
          }
          if (value == "-") rtk = null;
        }
      }

      /// <summary>
      /// Once rtk_pass is true, later calls do nothing. If ValidateRuntimeKey throws, the flag
      /// stays false, so the next action validates again.
      /// </summary>
      private void RTKCheck() {
        if (!rtk_pass) {
          QuickBooksInterop.LicenseHelper.ValidateRuntimeKey(94,typeof(Adjustinventory), rtk);
          rtk_pass = true;
        }
      }

      /// <summary>
      /// The license is nulled after disposing, so a second dispose skips it. obj is disposed each
      /// time Dispose runs because it is never nulled.
      /// </summary>
      private void MyDispose() {
        if (lob != null) {
          lob.Dispose();
          lob = null;
        }
        if (obj != null) obj.Dispose();
      }

      /// <summary>
      /// finally guarantees Component's own disposal, including removal from its container, even if
      /// the engine's Dispose throws.
      /// </summary>
      protected override void Dispose(bool disposing) {
        try {
          MyDispose();
        } finally {
          base.Dispose(disposing);
        }
      }

      public delegate void OnErrorHandler(object sender, AdjustinventoryErrorEventArgs e);
      [Description("Information about errors during data delivery.")]
      public event OnErrorHandler OnError;

      /// <summary>
      /// Called by the engine. A throwing Error handler is wrapped as EngineException code -1 and
      /// passed only to obj.ReportError, so the Error handler is not re-entered for its own
      /// exception.
      /// </summary>
      [EditorBrowsable(EditorBrowsableState.Never)]
      public void FireError(int errorCode, string description) {
        if (OnError != null) {
          AdjustinventoryErrorEventArgs e = new AdjustinventoryErrorEventArgs();
          e.Charset = obj.GetCharset();
          e._ErrorCode = errorCode;
          e._Description = description;
          try {
            // Non-short-circuit &, but both comparisons are safe: with no invoker, or when already
            // on the invoker's context, the handler runs directly on the calling thread.
            if (invoker != null & invoker != SynchronizationContext.Current) { InvokeEvent(OnError, e); } else OnError(this, e);
          } catch (Exception ex) {QuickBooksInterop.EngineException fe = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message); obj.ReportError(fe); }
      }
    }

      public delegate void OnSSLServerAuthenticationHandler(object sender, AdjustinventorySSLServerAuthenticationEventArgs e);
      [Description("Fired after the server presents its certificate to the client.")]
      public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;

      [EditorBrowsable(EditorBrowsableState.Never)]
      public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
        if (OnSSLServerAuthentication != null) {
          AdjustinventorySSLServerAuthenticationEventArgs e = new AdjustinventorySSLServerAuthenticationEventArgs();
          e.Charset = obj.GetCharset();
          e._CertEncodedB = certEncoded;
          e._CertSubject = certSubject;
          e._CertIssuer = certIssuer;
          e._Status = status;
          e._Accept = accept[0];
          try {
            if (invoker != null & invoker != SynchronizationContext.Current) { InvokeEvent(OnSSLServerAuthentication, e); } else OnSSLServerAuthentication(this, e);
          } catch (Exception ex) {QuickBooksInterop.EngineException fe = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message); ReportEventError(fe);obj.ReportError(fe); }
          // Runs after the try/catch, so the value the handler set is copied back even when the
          // handler threw partway through.
          accept[0] = e._Accept;
      }
    }

      public delegate void OnSSLStatusHandler(object sender, AdjustinventorySSLStatusEventArgs e);
      [Description("Shows the progress of the secure connection.")]
      public event OnSSLStatusHandler OnSSLStatus;

      [EditorBrowsable(EditorBrowsableState.Never)]
      public void FireSSLStatus(string message) {
        if (OnSSLStatus != null) {
          AdjustinventorySSLStatusEventArgs e = new AdjustinventorySSLStatusEventArgs();
          e.Charset = obj.GetCharset();
          e._Message = message;
          try {
            if (invoker != null & invoker != SynchronizationContext.Current) { InvokeEvent(OnSSLStatus, e); } else OnSSLStatus(this, e);
          } catch (Exception ex) {QuickBooksInterop.EngineException fe = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message); ReportEventError(fe);obj.ReportError(fe); }
      }
    }

      public delegate void OnStatusHandler(object sender, AdjustinventoryStatusEventArgs e);
      [Description("Shows the progress of the QuickBooks connection.")]
      public event OnStatusHandler OnStatus;

      [EditorBrowsable(EditorBrowsableState.Never)]
      public void FireStatus(string message) {
        if (OnStatus != null) {
          AdjustinventoryStatusEventArgs e = new AdjustinventoryStatusEventArgs();
          e.Charset = obj.GetCharset();
          e._Message = message;
          try {
            if (invoker != null & invoker != SynchronizationContext.Current) { InvokeEvent(OnStatus, e); } else OnStatus(this, e);
          } catch (Exception ex) {QuickBooksInterop.EngineException fe = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message); ReportEventError(fe);obj.ReportError(fe); }
      }
    }

      public delegate void OnWarningHandler(object sender, AdjustinventoryWarningEventArgs e);
      [Description("Fired when a warning occurs.")]
      public event OnWarningHandler OnWarning;

      [EditorBrowsable(EditorBrowsableState.Never)]
      public void FireWarning(int code, string description) {
        if (OnWarning != null) {
          AdjustinventoryWarningEventArgs e = new AdjustinventoryWarningEventArgs();
          e.Charset = obj.GetCharset();
          e._Code = code;
          e._Description = description;
          try {
            if (invoker != null & invoker != SynchronizationContext.Current) { InvokeEvent(OnWarning, e); } else OnWarning(this, e);
          } catch (Exception ex) {QuickBooksInterop.EngineException fe = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message); ReportEventError(fe);obj.ReportError(fe); }
      }
    }

      /// <summary>
      /// Turns a handler failure into an Error event carrying the wrapped code (-1) and message. It
      /// calls OnError directly on the current thread, not through InvokeThrough, and leaves
      /// Charset unset.
      /// </summary>
      private void ReportEventError(QuickBooksInterop.EngineException ce)
      {
        if (OnError != null) {
          AdjustinventoryErrorEventArgs e = new AdjustinventoryErrorEventArgs();
          e._ErrorCode = ce.GetCode();
          e._Description = ce.GetDescription();
          OnError(this, e);
        }
      }

      /// <summary>
      /// Null by default, meaning events fire on whatever thread the engine uses.
      /// </summary>
      private SynchronizationContext invoker;
      [Browsable(true)]
      [DefaultValue(null)]
      [Description("If set to a valid Control, all event calls are synchronized through it.")]
      public SynchronizationContext InvokeThrough {
        get { return invoker; }
        set { invoker = value; }
      }

      /// <summary>
      /// Posts the handler to the invoker and then blocks the engine thread, waiting on syncObj in
      /// short polls until the posted callback sets finished. This turns the asynchronous Post into
      /// a synchronous call.
      /// </summary>
      void InvokeEvent(Delegate onEventDelegate, object onEventArgs) {
        lock (syncObj) {
          bool finished = false;
          Exception handlerError = null;
          // DynamicInvoke wraps handler exceptions in TargetInvocationException, so the inner
          // exception is kept to match what a direct call would have thrown.
          invoker.Post(delegate(object o) { try { onEventDelegate.DynamicInvoke(new object[] { this, onEventArgs }); }
            catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
            finally { finished = true; } }, null);
          while (!finished) QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
          // Rethrown on the engine thread so the calling Fire* method's catch handles it exactly
          // like an exception from a direct call.
          if (handlerError != null) throw handlerError;
        }
      }

  /// <summary>
  /// Both directions go straight to the engine; this class stores no sync root of its own.
  /// </summary>
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Browsable(false)]
  [Description("Gets or sets an object that can be used to synchronize access to this component.")]
  public object SyncRoot { get { return obj.GetSyncRoot(); } set { obj.SetSyncRoot(value); }} 

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("Reference to account from which funds are being drawn.")]
      public string AccountId {
        // Like every property below, the accessor forwards to one engine call and re-wraps only
        // EngineException; other exception types pass through unchanged.
        get {
          try {  
            return obj.GetQbXmlVersion();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.SetAccountRef(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("Reference to account from which funds are being drawn.")]
      public string AccountName {
        get {
          try {  
            return obj.IsExtendedRegion();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.CheckSupported(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [Browsable(false)]
      [Category("AdjustInventory")]
      [Description("Number of adjustments for this transaction.")]
      [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)]
      public AdjustmentList Adjustments {
        // A fresh AdjustmentList is built from the engine on each read, so two reads return
        // different wrapper objects.
        get {
          try {  
            return new AdjustmentList(obj.GetProductName(), false);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("Reference to the class of the Inventory Adjustment.")]
      public string ClassId {
        // Setter and getter go to different engine calls; the setter matches the one the
        // constructor seeds with "".
        get {
          try {  
            return obj.GetConnectionString();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.SetOutgoingXml(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("Reference to the class of the Inventory Adjustment.")]
      public string ClassName {
        get {
          try {  
            return obj.BuildExportXml();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.SetClassRefName(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("A reference to the customer or customer job.")]
      public string CustomerId {
        get {
          try {  
            return obj.ExportOverWeb();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.LoadResponse(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("A reference to the customer or customer job.")]
      public string CustomerName {
        get {
          try {  
            return obj.GetEnforceMaxLength();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.BuildGetQuery(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("Memo to appear on internal reports only.")]
      public string Memo {
        get {
          try {  
            return obj.ParseConnectionString();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.GetCustomField(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("An aggregate consisting of various QuickBooks connection properties.")]
      public string QBConnectionString {
        // The explicit cast requires obj to also be a QuickBooksConnector; a failed cast raises
        // InvalidCastException, which is not wrapped.
        get {
          try {  
            return ((QuickBooksInterop.QuickBooksConnector)obj).GetConnectionString();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.SetConnectionString(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [Browsable(false)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("The request aggregate.")]
      public string QBRequestAggregate {
        // Hidden from the designer and not serialised; holds the request text the engine built or
        // the text assigned here.
        get {
          try {  
            return obj.GetOutgoingXml();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            ((QuickBooksInterop.XmlRequestBase2)obj).SetOutgoingXml(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(false)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("The Id of the next message to be sent to QuickBooks.")]
      public string QBRequestId {
        // Not serialised, so a designer-created instance starts with whatever id the engine
        // generates.
        get {
          try {  
            return obj.GetMessageSetId();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.SetMessageSetId(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue(AdjustinventoryQBRequestModes.rmOnline)]
      [Description("Defines whether the request is made online or stored offline.")]
      public AdjustinventoryQBRequestModes QBRequestMode {
        // Enum and int are cast both ways with no range check, so any engine integer round-trips
        // even if it matches no named member.
        get {
          try {  
            return (AdjustinventoryQBRequestModes)obj.GetRequestMode();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.SetRequestMode((int)value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [Browsable(false)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("The last QBXML response aggregate received from QuickBooks.")]
      [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
      public string QBResponseAggregate {
        // Assigning a response string makes the engine process it as a received response.
        get {
          try {  
            return obj.GetResponseXml();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.HandleResponse(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [Browsable(false)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Category("AdjustInventory")]
      [DefaultValue("3.0")]
      [Description("The version of QBXML used in the outgoing message.")]
      public string QBXMLVersion {
        // The getter casts to QuickBooksConnector, but the setter calls obj directly.
        get {
          try {  
            return ((QuickBooksInterop.QuickBooksConnector)obj).GetQbXmlVersion();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.SetQbXmlVersion(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [Browsable(false)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("An alphanumerical identifier generated by the server.")]
      [ReadOnly(true)]
      public string RefId {
        // Read-only: the value only comes from the engine, typically after a transaction call.
        get {
          try {  
            return obj.GetTxnId();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("Reference number for the transaction.")]
      public string RefNumber {
        // Seeded with "" by the constructor through the same SetRefNumber call this setter uses.
        get {
          try {  
            return obj.IsQbpos();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.SetRefNumber(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("AdjustInventory")]
      [DefaultValue("")]
      [Description("Date of transaction.")]
      public string TransactionDate {
        // Setter seeded with "" in the constructor through AddDataExt.
        get {
          try {  
            return obj.GetDebugTrace();
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
        set {
          try {  
            obj.AddDataExt(value);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      /// <summary>
      /// RTKCheck runs outside the try, so its failures reach the caller unwrapped rather than as
      /// ZenviRioAdjustinventoryException; every action method below follows this order.
      /// </summary>
      public void Add() {
        RTKCheck();
        try {
          obj.Add();
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// Runs the license check before forwarding the cancel to the engine.
      /// </summary>
      public void Cancel() {
        RTKCheck();
        try {
          obj.Cancel();
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// Returns the engine's status text for the given request id; the id is passed through
      /// unchecked.
      /// </summary>
      public string CheckRequestStatus(string requestId) {
        RTKCheck();
        try {
          return obj.GetRequestStatus(requestId);
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// License check first, then the engine closes the connection.
      /// </summary>
      public void CloseQBConnection() {
        RTKCheck();
        try {
          obj.CloseConnection();
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// The four fixed keys are answered locally, by exact case-sensitive match, before RTKCheck,
      /// so they work without runtime-key validation. Any other string goes to the engine.
      /// </summary>
      public string Config(string configurationString) {
        if (configurationString == "NodeID") return QuickBooksInterop.NodeIdentity.GetNodeId();
        else if (configurationString == "BuildInfo") return "22.0.8741";
        else if (configurationString == "MajorVersion") return "22";
        else if (configurationString == "LicenseInfo") return QuickBooksInterop.LicenseHelper.GetLicenseInfo(94,typeof(Adjustinventory), rtk, "");
        else {
          // Case-insensitive prefix test on the left-trimmed text plus an '=' after position 0.
          // For example, " usefipscompliantapi=true" enables FIPS, while "UseFIPSCompliantAPI"
          // alone does not. The string is forwarded to the engine either way.
          if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {QuickBooksInterop.LicenseHelper.EnableFips(rtk);}
          RTKCheck();
          try {  
            return obj.Configure(configurationString);
          } catch (QuickBooksInterop.EngineException e) {
            throw new ZenviRioAdjustinventoryException(e);
          }
        }
      }

      /// <summary>
      /// License check, then the engine deletes the transaction.
      /// </summary>
      public void Delete() {
        RTKCheck();
        try {
          obj.Delete();
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// Loads an existing transaction by id into the engine, replacing the properties' current
      /// values.
      /// </summary>
      public void Get(string id) {
        RTKCheck();
        try {
          obj.GetById(id);
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// Cast to XmlRequestBase2 to reach its GetCustomField(string); an invalid cast is not
      /// wrapped.
      /// </summary>
      public string GetCustomField(string fieldName) {
        RTKCheck();
        try {
          return ((QuickBooksInterop.XmlRequestBase2)obj).GetCustomField(fieldName);
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// Hands raw QBXML to the engine's LoadResponse through the XmlRequestBase2 view, the same
      /// call the CustomerId setter makes.
      /// </summary>
      public void ImportQBXML(string XMLData) {
        RTKCheck();
        try {
          ((QuickBooksInterop.XmlRequestBase2)obj).LoadResponse(XMLData);
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// Opens the engine's connection, using the current QBConnectionString settings.
      /// </summary>
      public void OpenQBConnection() {
        RTKCheck();
        try {
          obj.Connect();
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// Clears the engine's request state so the component can build a new request.
      /// </summary>
      public void Reset() {
        RTKCheck();
        try {
          obj.ResetRequestState();
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }

      /// <summary>
      /// Name and value go to the engine unchanged; GetCustomField reads fields through the cast
      /// view.
      /// </summary>
      public void SetCustomField(string fieldName, string fieldValue) {
        RTKCheck();
        try {
          obj.SetCustomField(fieldName, fieldValue);
        } catch (QuickBooksInterop.EngineException e) {
          throw new ZenviRioAdjustinventoryException(e);
        }
      }
  }
}
