/*
 * Wraps a search engine object as a designer-friendly component. The constructor builds a
 * SearchRequest bound to this component and to a shared lock object, seeds its defaults, then
 * settles licensing through a runtime key or the .NET LicenseManager. Properties and methods
 * forward to that engine and rethrow its EngineException as ZenviRioObjsearchException; every
 * public method also passes RTKCheck before reaching the engine. The Fire methods raise the
 * component's events, either directly or marshalled through InvokeThrough, and send handler
 * failures back into the engine. A LicenseProvider supplies the license, and a small error-args
 * class closes the file.
 */
namespace IxraRa.ZenviRio {
using System;
using System.Text;
using System.Threading;
using System.ComponentModel;
using QuickBooksInterop;

[LicenseProvider(typeof(ObjsearchExtraValues))]
[DefaultEvent("OnWarning")]
public class Objsearch : System.ComponentModel.Component, ISearchOptions, IConfigurable, ConnectionBase {

  /// <summary>
  /// Engine that holds all search state; every property and method below delegates to it, and it is
  /// created once in the constructor.
  /// </summary>
  private SearchRequest obj;
  /// <summary>
  /// Lock object shared with the engine at construction; InvokeEvent locks on it while a marshalled
  /// handler runs.
  /// </summary>
  private object syncObj;
  /// <summary>
  /// Token passed to LicenseManager.LockContext and UnlockContext so the swapped license context
  /// can be released by the same owner.
  /// </summary>
  private static readonly object licenseManagerLock = new object();
  
  public delegate void OnErrorHandler(object sender, ObjsearchErrorEventArgs e);
  public delegate void OnSSLServerAuthenticationHandler(object sender, ObjsearchSSLServerAuthenticationEventArgs e);
  public delegate void OnSSLStatusHandler(object sender, ObjsearchSSLStatusEventArgs e);
  public delegate void OnStatusHandler(object sender, ObjsearchStatusEventArgs e);
  public delegate void OnWarningHandler(object sender, ObjsearchWarningEventArgs e);
  static object httpCtx = null;
  /// <summary>
  /// Any exception while probing for a context yields null, so the constructor falls through to
  /// another licensing branch instead of failing.
  /// </summary>
  private static object GetHttpContext() {
    try {
      // httpCtx is not assigned in this class, so the result comes from GetHttpContextBase, which
      // returns null here.
      return (httpCtx == null ? GetHttpContextBase() : httpCtx);
    } catch {
      return null;
    }
  }
  private static object GetHttpContextBase() {
    return null;
  }
  
  
  public Objsearch() : this(null, null) {
  }

  public Objsearch(string rtk) : this(null, rtk) {
  }

  public Objsearch(System.ComponentModel.IContainer container) : this(container, null) {
  }

  private string rtk;
  private bool rtk_pass = false;
  private System.ComponentModel.License lob;

  /// <summary>
  /// All shorter constructors funnel here. A non-null rtk takes the runtime-key path; otherwise
  /// licensing goes through LicenseManager.
  /// </summary>
  public Objsearch(System.ComponentModel.IContainer container, string rtk) {
    // Registering with the container lets the container dispose this component along with its
    // other members.
    if (container != null) container.Add(this);
    try {
      {
        syncObj = new object();
        // The engine receives this component and the same lock object, so both sides synchronize
        // on one monitor.
        obj = new SearchRequest(this, syncObj);

        // Seeds the engine's defaults. Several of these values match the DefaultValue attributes
        // on the properties below, such as MaxResults 0 and an empty QBConnectionString.
        obj.SetProductCode("ZenviRio");
        obj.SetBuildNumber("8741");
        obj.GetLocalAuth(true);
        obj.GetPort(false);
        obj.SetIterateResults(true);
        obj.SetMaxReturned(0);
        obj.SetConnectionString("");
        obj.SetRequestMode(0);
        obj.SetQueryType(0);
        // Any EngineException raised while seeding defaults is swallowed, so construction
        // continues to the licensing step with whatever state the engine reached.
        obj.StartService(false);
        obj.SetReportName("");
      }
    } catch (EngineException) {
    }
    
    if (rtk != null) {
      this.rtk = rtk;
      // An explicit key is checked at once, so an invalid key surfaces from the constructor rather
      // than on the first method call.
      RTKCheck();
    }
    else if (GetHttpContext() != null && System.ComponentModel.LicenseManager.CurrentContext.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime) {
      // LicenseManager.CurrentContext is process-wide. Locking on its type serializes the swap and
      // restore with other code that locks the same way.
      lock (typeof(System.ComponentModel.LicenseManager)) {
        System.ComponentModel.LicenseContext oldContext = System.ComponentModel.LicenseManager.CurrentContext;
        try  {
          // Replaces the current context with a RuntimeLicenseContext for the duration of
          // Validate. Any failure is swallowed, and lob is left null on this path.
          System.ComponentModel.LicenseManager.CurrentContext = new RuntimeLicenseContext();
          System.ComponentModel.LicenseManager.LockContext(licenseManagerLock);
          System.ComponentModel.LicenseManager.Validate(typeof(Objsearch), this);
        }
        catch (Exception) {
        }
        finally {
          // The finally block unlocks and restores the previous context even when Validate throws,
          // so later license checks in the process see the original context.
          System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
          System.ComponentModel.LicenseManager.CurrentContext = oldContext;
        }
      }
    }
    else {
      // Validate throws LicenseException when no license can be granted. When it succeeds, the
      // returned License is kept in lob and released in MyDispose.
      lob = System.ComponentModel.LicenseManager.Validate(typeof(Objsearch), this);
    }

  }

  [ParenthesizePropertyName(true)]
  [DefaultValue("QuickBooks Integrator 2022 - www.vendor.example")]
  [Description("Information about the component. Click to visit the product web page.")]
  [Editor("IxraRa.ZenviRio.AboutObjsearchTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf","System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
  public string About {
    // The getter returns fixed text, and the setter discards any value, so designer assignments
    // have no effect.
    get {
      return "QuickBooks Integrator 2022 [Build 8741]";
    }
set {}
  }

  [Browsable(false)]
  [Description("Runtime license key (derived automatically from the development license).")]
  [Category("ObjSearch")]
  [DefaultValue("")]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  public string RuntimeLicense {
    // Returns the cached key when one is present. Otherwise it derives a key through
    // LicenseHelper, caches it in rtk and returns it. A failed derivation yields an empty string,
    // not null.
    get {
      if (rtk != null && rtk.Length > 0) return rtk;
      try {
        int ticks = 0;
        rtk = LicenseHelper.GetRuntimeKey(61, typeof(Objsearch), ref ticks);
      } catch (Exception) {
      }
      return rtk != null ? rtk : "";
    }
    // Null or empty values are ignored. For example, "-" is non-empty, so it is first stored, and
    // the next line then clears rtk to null; any other non-empty value replaces the key.
    set {
      if (value != null && value.Length > 0) {
         rtk = value;
      }
      if (value == "-") rtk = null;
    }
  }

  /// <summary>
  /// CheckRuntimeKey runs only until one check returns normally. rtk_pass is set only after that
  /// call, so a check that throws is repeated on the next call.
  /// </summary>
  void RTKCheck() {
    if (!rtk_pass) {
      LicenseHelper.CheckRuntimeKey(61, typeof(Objsearch), rtk);
      rtk_pass = true;
    }
  }

  /// <summary>
  /// The license is disposed and nulled, so a repeated dispose skips it. The engine reference is
  /// disposed but kept.
  /// </summary>
  private void MyDispose() {
    if (lob != null) {
      lob.Dispose();
      lob = null;
    }
    if (obj != null) obj.Dispose();
  }

  /// <summary>
  /// The finally block makes base.Dispose run even when releasing the license or the engine throws.
  /// </summary>
  protected override void Dispose(bool disposing) {
    try {
      MyDispose();
    } finally {
      base.Dispose(disposing);
    }
  }

  // Error event
  [Description("Information about errors during data delivery.")]
  public event OnErrorHandler OnError;

  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireError(int errorCode, string description) {
    // Arguments are built only when a handler is attached, so raising with no subscribers costs
    // nothing.
    if (OnError != null) {
      ObjsearchErrorEventArgs e = new ObjsearchErrorEventArgs();
      // The engine's charset is copied onto the args, so handlers see text under the same encoding
      // the engine uses.
      e.Charset = obj.GetCharset();
      e._ErrorCode = errorCode; e._Description = description;
      try {
        // Marshals through InvokeThrough only when that context is set and differs from the
        // calling thread's current context; otherwise the handler runs inline.
        if (invoker != null && invoker != SynchronizationContext.Current) {
          InvokeEvent(OnError, e);
        } else OnError(this, e);
      } catch (Exception ex) {
        // A failing Error handler is wrapped and passed to RaiseError without calling
        // ReportEventError, because that would call the same Error handlers again.
        EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
        obj.RaiseError(ce);
      }
    }
  }

  // SSLServerAuthentication event
  [Description("Fired after the server presents its certificate to the client.")]
  public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;

  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
    if (OnSSLServerAuthentication != null) {
      ObjsearchSSLServerAuthenticationEventArgs e = new ObjsearchSSLServerAuthenticationEventArgs();
      e.Charset = obj.GetCharset();
      // accept is a single-element array used as an in/out flag. Its first element seeds the args,
      // and the handler's choice is written back to it below.
      e._CertEncodedB = certEncoded; e._CertSubject = certSubject; e._CertIssuer = certIssuer; e._Status = status; e._Accept = accept[0];
      try {
        if (invoker != null && invoker != SynchronizationContext.Current) {
          InvokeEvent(OnSSLServerAuthentication, e);
        } else OnSSLServerAuthentication(this, e);
      } catch (Exception ex) {
        EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
        // A failing handler is first reported to the Error event subscribers, then passed to the
        // engine as an error.
        this.ReportEventError(ce);
        obj.RaiseError(ce);
      }
      // The write-back follows the catch block, so it also runs after a handler failure, provided
      // RaiseError returned normally.
      accept[0] = e._Accept;
    }
  }

  // SSLStatus event
  [Description("Shows the progress of the secure connection.")]
  public event OnSSLStatusHandler OnSSLStatus;

  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireSSLStatus(string message) {
    if (OnSSLStatus != null) {
      ObjsearchSSLStatusEventArgs e = new ObjsearchSSLStatusEventArgs();
      e.Charset = obj.GetCharset();
      e._Message = message;
      try {
        if (invoker != null && invoker != SynchronizationContext.Current) {
          InvokeEvent(OnSSLStatus, e);
        } else OnSSLStatus(this, e);
      } catch (Exception ex) {
        EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
        // Same failure path as the other events: Error subscribers are notified first, then the
        // engine receives the wrapped exception.
        this.ReportEventError(ce);
        obj.RaiseError(ce);
      }
    }
  }

  // Status event
  [Description("Shows the progress of the QuickBooks connection.")]
  public event OnStatusHandler OnStatus;

  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireStatus(string message) {
    if (OnStatus != null) {
      ObjsearchStatusEventArgs e = new ObjsearchStatusEventArgs();
      e.Charset = obj.GetCharset();
      e._Message = message;
      try {
        if (invoker != null && invoker != SynchronizationContext.Current) {
          InvokeEvent(OnStatus, e);
        } else OnStatus(this, e);
      } catch (Exception ex) {
        EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
        // A Status handler failure takes the same report-then-raise path as SSLStatus.
        this.ReportEventError(ce);
        obj.RaiseError(ce);
      }
    }
  }

  // Warning event
  [Description("Fired when a warning occurs.")]
  public event OnWarningHandler OnWarning;

  [EditorBrowsable(EditorBrowsableState.Never)]
  public void FireWarning(int code, string description) {
    if (OnWarning != null) {
      ObjsearchWarningEventArgs e = new ObjsearchWarningEventArgs();
      e.Charset = obj.GetCharset();
      e._Code = code; e._Description = description;
      try {
        if (invoker != null && invoker != SynchronizationContext.Current) {
          InvokeEvent(OnWarning, e);
        } else OnWarning(this, e);
      } catch (Exception ex) {
        EngineException ce = new EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
        // A Warning handler failure takes the same report-then-raise path as the other non-Error
        // events.
        this.ReportEventError(ce);
        obj.RaiseError(ce);
      }
    }
  }

  /// <summary>
  /// Calls the Error handlers directly, even when InvokeThrough is set. The args carry the wrapped
  /// exception's code and description but leave Charset null.
  /// </summary>
  private void ReportEventError(EngineException ce) {
    if (OnError != null) {
      ObjsearchErrorEventArgs e = new ObjsearchErrorEventArgs();
      e._ErrorCode = ce.GetCode();
      e._Description = ce.GetDescription();
      OnError(this, e);
    }
  }


  // InvokeThrough
  SynchronizationContext invoker;

  /// <summary>
  /// When set, the Fire methods post handlers to this context whenever they are raised from a
  /// thread whose current context differs from it.
  /// </summary>
  [Browsable(true)]
  [Description("If set to a valid Control, all event calls are synchronized through it.")]
  [DefaultValue(null)]
  public SynchronizationContext InvokeThrough {
    get { return invoker; }
    set { invoker = value; }
  }

  /// <summary>
  /// Posts the handler to the InvokeThrough context, then polls in 10-unit waits on syncObj until
  /// the posted delegate marks itself finished. A handler's exception is unwrapped from
  /// TargetInvocationException and rethrown on the calling thread.
  /// </summary>
  private void InvokeEvent(Delegate onEventDelegate, object onEventArgs) {
    lock(syncObj) {
      bool finished = false;
      Exception handlerError = null;
      invoker.Post(delegate(object obj) {
        try {
          // DynamicInvoke wraps handler exceptions in TargetInvocationException, which the catch
          // block below unwraps to the inner exception.
          onEventDelegate.DynamicInvoke(new object[] { this, onEventArgs });
        }
        catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
        finally {
          // Runs in finally, so the wait loop ends whether the handler returned or threw.
          finished = true;
        }
      }, null);
      while(!finished) {
        ThreadWaiter.Wait(syncObj, 10);
      }
      // Rethrowing here sends a marshalled handler's failure into the calling Fire method's catch
      // block, just as an inline handler failure would.
      if (handlerError != null) throw handlerError;
    }
  }

  [Browsable(false)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  [Description("Gets or sets an object that can be used to synchronize access to this component.")]
  public object SyncRoot {
    // Both accessors pass straight to the engine, which owns the synchronization object.
    get { return obj.GetSyncRoot(); }
    set { obj.SetSyncRoot(value); }
  }


  // ObjSearch-specific properties

  [Description("Indicates whether to include line items in the response.")]
  [DefaultValue(true)]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public bool IncludeLineItems {
    // Like every property below, this one delegates to the engine and rewraps EngineException as
    // ZenviRioObjsearchException, so callers see only the component's exception type.
    get {
      try {
        return obj.GetIncludeLineItems();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.GetLocalAuth(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("Indicates whether to include linked transactions in the response.")]
  [DefaultValue(false)]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public bool IncludeLinkedTxns {
    get {
      try {
        return obj.GetIncludeLinkedTxns();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.GetPort(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("Indicates whether to perform iterative searches when QBXMLVersion = 5.0 or greater.")]
  [DefaultValue(true)]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public bool IterateResults {
    get {
      try {
        return obj.GetDebugTrace();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.SetIterateResults(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("The maximum number of results to be returned from a search.")]
  [DefaultValue(0)]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public int MaxResults {
    get {
      try {
        // Reads the engine's limit. The constructor seeds it to 0, matching the DefaultValue
        // attribute above.
        return obj.GetMaxReturned();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.SetMaxReturned(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("An aggregate consisting of various QuickBooks connection properties.")]
  [DefaultValue("")]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public string QBConnectionString {
    get {
      try {
        return obj.GetConnectionString();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.SetConnectionString(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("The request aggregate.")]
  [DefaultValue("")]
  [Category("ObjSearch")]
  [Browsable(false)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  public string QBRequestAggregate {
    get {
      try {
        return obj.GetRequestXml();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.SetRequestXml(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("Defines whether the request is made online or stored offline.")]
  [DefaultValue(ObjsearchQBRequestModes.rmOnline)]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public ObjsearchQBRequestModes QBRequestMode {
    get {
      try {
        // The engine stores the mode as an integer, and it is cast to ObjsearchQBRequestModes
        // without a range check. The setter casts back to an int.
        return (ObjsearchQBRequestModes) obj.GetRequestMode();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.SetRequestMode((int) value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("The last QBXML response aggregate received from QuickBooks.")]
  [DefaultValue("")]
  [Category("ObjSearch")]
  [Browsable(false)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  public string QBResponseAggregate {
    get {
      try {
        return obj.GetResponseXml();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        // Assigning a response string hands it to the engine's parser, so the value read back
        // comes from the engine, not from this field.
        obj.ParseAndStore(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("The version of QBXML used in the outgoing message.")]
  [DefaultValue("3.0")]
  [Category("ObjSearch")]
  [Browsable(false)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  public string QBXMLVersion {
    get {
      try {
        // The engine is cast to QuickBooksConnector before the read. An InvalidCastException would
        // not be caught by the EngineException handler.
        return ((QuickBooksConnector) obj).GetQbXmlVersion();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.SetQbXmlVersion(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("The type of search to perform.")]
  [DefaultValue(ObjsearchQueryTypes.qtNone)]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public ObjsearchQueryTypes QueryType {
    get {
      try {
        // An unchecked integer-to-enum cast in both directions, as with QBRequestMode.
        return (ObjsearchQueryTypes) obj.GetQueryType();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.SetQueryType((int) value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("Indicates the number of results left in an iterative search.")]
  [DefaultValue(0)]
  [Category("ObjSearch")]
  [Browsable(true)]
  [ReadOnly(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  public int RemainingResults {
    get {
      try {
        // Read-only count taken from the engine. It has no setter, so it changes only through
        // engine calls such as searching or fetching further results.
        return obj.GetRemainingCount();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("Contains a collection of search results.")]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public ObjSearchResultList Results {
    get {
      try {
        // Each read builds a new ObjSearchResultList, so two reads return different wrapper
        // instances.
        return new ObjSearchResultList(obj.GetProductName(), true);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("Return only the names and Ids in the results.")]
  [DefaultValue(false)]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public bool RetrieveNamesOnly {
    get {
      try {
        return obj.IsQbpos();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.StartService(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  

  [Description("Criteria used to limit a search to specific set of transactions.")]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  public SearchCriteria SearchCriteria {
    get {
      try {
        AccountRecord val = obj.GetMessageHeader();
        // A null engine value maps to null. Otherwise a new SearchCriteria wrapper is built on
        // each read.
        return val != null ? new SearchCriteria(val) : null;
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        // A null criteria object is passed through as null; otherwise the wrapped engine object is
        // extracted with Unwrap.
        obj.SetCriteria(value != null ? value.Unwrap() : null);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }

  [EditorBrowsable(EditorBrowsableState.Never)]
  private bool ShouldSerializeSearchCriteria() {
    return (this.SearchCriteria != null);
  }
  

  [Description("The special query type; for example ItemService.")]
  [DefaultValue("")]
  [Category("ObjSearch")]
  [Browsable(true)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public string SpecialQueryType {
    get {
      try {
        return obj.GetReportName();
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
    set {
      try {
        obj.SetReportName(value);
      }
      catch (EngineException qb) {
        throw new ZenviRioObjsearchException(qb);
      }
    }
  }
  


  // Methods

  public void CloseQBConnection() {
    RTKCheck();
    try {
      obj.CloseConnection();
    }
    catch (EngineException qb) {
      throw new ZenviRioObjsearchException(qb);
    }
  }


  /// <summary>
  /// Four exact-match keys return fixed or helper values before the runtime-key check. For example,
  /// "BuildInfo" returns "22.0.8741" even with no valid key.
  /// </summary>
  public string Config(string configurationString) {
    if (configurationString == "NodeID") return NodeIdentity.GetNodeId();
    else if (configurationString == "BuildInfo") return "22.0.8741";
    else if (configurationString == "MajorVersion") return "22";
    else if (configurationString == "LicenseInfo") return LicenseHelper.GetLicenseInfo(61, typeof(Objsearch), rtk, "");
    // Matching ignores case and leading spaces, and it needs an '=' after position 0. For example,
    // " usefipscompliantapi=true" matches, while a bare "UseFIPSCompliantAPI" does not. The
    // setting is applied before the engine also receives the string.
    if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {
      LicenseHelper.ApplyFipsSetting(rtk);
    }
    
    // Keys other than the four early returns reach the engine only after the runtime-key check
    // passes.
    RTKCheck();
    try {
      return obj.ApplyConfig(configurationString);
    }
    catch (EngineException qb) {
      throw new ZenviRioObjsearchException(qb);
    }
  }


  /// <summary>
  /// Asks the engine for the next batch of an iterative search; RemainingResults shows how many are
  /// left.
  /// </summary>
  public void GetNextResults() {
    RTKCheck();
    try {
      obj.IterateNext();
    }
    catch (EngineException qb) {
      throw new ZenviRioObjsearchException(qb);
    }
  }


  /// <summary>
  /// Passes the given XML to the engine's response processor instead of sending a request.
  /// </summary>
  public void ImportQBXML(string XMLData) {
    RTKCheck();
    try {
      obj.ProcessResponse(XMLData);
    }
    catch (EngineException qb) {
      throw new ZenviRioObjsearchException(qb);
    }
  }


  public void OpenQBConnection() {
    RTKCheck();
    try {
      obj.Connect();
    }
    catch (EngineException qb) {
      throw new ZenviRioObjsearchException(qb);
    }
  }


  public void Reset() {
    RTKCheck();
    try {
      obj.Reset();
    }
    catch (EngineException qb) {
      throw new ZenviRioObjsearchException(qb);
    }
  }


  /// <summary>
  /// Each connection, reset and search method checks the runtime key first, then forwards to the
  /// engine and rewraps its errors.
  /// </summary>
  public void Search() {
    RTKCheck();
    try {
      obj.Execute();
    }
    catch (EngineException qb) {
      throw new ZenviRioObjsearchException(qb);
    }
  }



}

/// <summary>
/// LicenseProvider named by the LicenseProvider attribute on Objsearch, so LicenseManager.Validate
/// in the constructor ends up here.
/// </summary>
internal sealed class ObjsearchExtraValues : LicenseProvider {

  public override System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, Type type, object instance, bool allowExceptions) {
    EmbeddedLicense lic = null;
    // With no context, there is nothing to read or save, so no license is returned.
    if (context == null) return null;
    if (context.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime) { 
      string key = null;
      try {
        // At runtime, a key saved in the context is preferred. A SecurityException while reading
        // it is treated as no key.
        key = context.GetSavedLicenseKey(type, null);
      } catch (System.Security.SecurityException) {
      }
      if (key != null) {
        // The license wraps the key's bytes in the system default encoding, followed by a NUL
        // terminator.
        lic = new EmbeddedLicense(System.Text.Encoding.Default.GetBytes(key + "\0"));
        // The key is also pushed into the component's RuntimeLicense. This cast assumes the
        // instance is an Objsearch.
        Objsearch comp = (Objsearch) instance;
        comp.RuntimeLicense = key;
      }
      if (lic != null) return lic;
    }
    // Reached when no saved key was found or when not at runtime. A key is derived and, if one was
    // produced, saved into the context so later runtime lookups can find it.
    if (lic == null) {
      string rtk = null;
      int ticks = 0;
      try {
        rtk = LicenseHelper.GetRuntimeKey(61, type, ref ticks);
      } catch (Exception) {
      }
      if (rtk != null) context.SetSavedLicenseKey(type, rtk);
    }
    // This path returns a license built from null bytes, not the derived key.
    return new EmbeddedLicense(null);
  }
}

/// <summary>
/// Carries an error code and description. Code in this assembly fills the internal fields, while
/// outside callers see only the read-only properties.
/// </summary>
public class PricelevelErrorEventArgs : EventArgs {
  /// <summary>
  /// Encoding name held for the assembly's own use; it is not exposed through a public property.
  /// </summary>
  internal string Charset = null;

  public int ErrorCode {
    get { return _ErrorCode; }
  }
  internal int _ErrorCode = 0;

  public string Description {
    get { return _Description; }
  }
  internal string _Description = null;

}

} // ZenviRio
