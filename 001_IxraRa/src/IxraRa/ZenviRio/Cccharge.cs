/*
 * Wraps a credit-card-charge transaction engine object as a designer-visible component. The
 * constructor creates the engine, seeds its fields with empty values and settles licensing; after
 * that, properties and methods forward to the engine. Properties and action methods rethrow engine
 * failures as ZenviRioCcchargeException, and the action methods also run a one-time
 * runtime-license check before touching the engine. The engine calls back through the Fire
 * methods, which build event arguments and raise the matching public event, either directly or
 * marshalled through the InvokeThrough synchronization context; handler exceptions go back to the
 * engine. The syncObj made in the constructor is shared with the engine and also serializes
 * marshalled event calls, and Dispose releases the license object and the engine.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Threading;
using System.Resources;
using System.Web;
using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
    /// <summary>
    /// The Cccharge component is a Windows component that provides programmatic access to the CCCharge operation in QuickBooks.
    /// </summary>
    [System.ComponentModel.LicenseProviderAttribute(typeof(CcchargeExtraValues))]
    [System.ComponentModel.DefaultEvent("OnWarning")]
    public class Cccharge : System.ComponentModel.Component, IComponentEvents, IConfigurable, ConnectionBase {
    
        /// <summary>
        /// Engine that every property and action method forwards to. It is created in the
        /// constructor with this component and syncObj, so its callbacks reach the Fire methods,
        /// and it is disposed in MyDispose.
        /// </summary>
        private CreditCardChargeTransaction obj = null;
        /// <summary>
        /// Key passed to LockContext and UnlockContext, so only code holding this same object can
        /// unlock the swapped runtime license context. It is static, so every instance uses the
        /// same key.
        /// </summary>
        private static readonly object licenseManagerLock = new Object();
        /// <summary>
        /// Created per instance before the engine and handed to it. InvokeEvent also locks on it,
        /// so marshalled event calls from one component run one at a time.
        /// </summary>
        private object syncObj;
        /// <summary>
        /// Runtime license key; null means none is known yet. It is filled from the constructor
        /// argument, by the RuntimeLicense setter, or lazily by the RuntimeLicense getter, and
        /// RTKCheck and Config pass it to the license helper.
        /// </summary>
        private String rtk = null;
        /// <summary>
        /// License returned by LicenseManager.Validate on the ordinary construction path. It stays
        /// null on the other two paths and is disposed and cleared in MyDispose.
        /// </summary>
        private License lob = null;
        /// <summary>
        /// Static holder that GetHttpContext checks first. Only when it is null does the lookup
        /// fall back to GetHttpContextBase.
        /// </summary>
        private static object httpCtx = null;
        /// <summary>
        /// Any exception during the lookup yields null, so the constructor then treats the call as
        /// having no web context and takes the ordinary license path.
        /// </summary>
        private static object GetHttpContext() 
        {
            try 
            {
                return httpCtx != null ? httpCtx : GetHttpContextBase();
            }
            catch
            {
                return null;
            }
        }
        /// <summary>
        /// Always returns null, so the fallback lookup contributes no context.
        /// </summary>
        private static object GetHttpContextBase() 
        {
                return null;
        }
        /// <summary>
        /// Creates a new Cccharge instance with a null parent form.
        /// </summary>
        public Cccharge() : this((System.ComponentModel.IContainer)null) 
        {
        }
        /// <summary>
        /// Takes a key but no container; the key is verified at once through RTKCheck instead of
        /// going through LicenseManager.
        /// </summary>
        public Cccharge(String rtk) : this(null, rtk)
        {
        }
    
        /// <summary>
        /// Creates a new Cccharge instance
        /// </summary>
        /// <param name="container">a logical container for the new Cccharge instance</param>
        public Cccharge(System.ComponentModel.IContainer container) : this(container, null)
        {
        }
        /// <summary>
        /// Set to true once RTKCheck has verified the key, so later operations on this instance
        /// skip the verification.
        /// </summary>
        private bool rtk_pass = false;
        /// <summary>
        /// Order matters here: register with the container, build the engine, seed its fields, then
        /// license. Licensing takes one of three paths: a supplied key is verified directly; a web
        /// context at runtime validates under a temporary RuntimeLicenseContext; otherwise the
        /// standard LicenseManager.Validate runs and its license is kept for disposal.
        /// </summary>
        public Cccharge(System.ComponentModel.IContainer container, String rtk) 
        {
            if (container != null) 
                container.Add(this);
            try 
            {
          // Must exist before the engine is constructed, because the engine receives this object.
          syncObj = new Object();
                obj = new CreditCardChargeTransaction(this, syncObj);
            // Product code and build number are given to the engine before any field is seeded.
            obj.SetProductCode("ZenviRio");
            obj.SetBuildNumber("8741");

                // Seeds each writable field with an empty string, and the request mode with 0,
                // through the same engine calls the property setters use. For example, the
                // AccountId setter calls BuildGetQuery, so this first call sets AccountId to
                // empty. An EngineException in this block is caught, so construction continues to
                // licensing.
                obj.BuildGetQuery("");
                obj.SetAccountName("");
                obj.SetMemo("");
                obj.GetCustomField("");
                obj.IsVersionSupported("");
                obj.SetConnectionString("");
                obj.SetRequestMode(0);
                obj.SetRefNumber("");
                obj.LoadResponse("");
            
            }
            catch (EngineException e) 
            {
            }
            // With an explicit key, LicenseManager is not consulted at all: the key is stored and
            // verified immediately, and a verification failure propagates out of the constructor.
            if (rtk != null)
            {
                this.rtk = rtk;
                RTKCheck();
            }
             else if (GetHttpContext() != null 
                    && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime) 
      
            {
                // Locking the LicenseManager type keeps concurrent constructors from interleaving
                // the swap of the process-wide license context. The current context is saved so
                // the finally block can put it back.
                lock (typeof(LicenseManager))
                {
                    LicenseContext currentContext = LicenseManager.CurrentContext;
                    try
                    {
                        // Validation runs against a fresh RuntimeLicenseContext that is locked for
                        // its duration. Any exception is caught, so this path never fails
                        // construction, and the returned license is not stored in lob.
                        LicenseManager.CurrentContext = new RuntimeLicenseContext();
                        LicenseManager.LockContext(licenseManagerLock);
                        LicenseManager.Validate(typeof(Cccharge), this);
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        // Unlock must come before restoring, because LicenseManager refuses to
                        // replace CurrentContext while it is locked.
                        LicenseManager.UnlockContext(licenseManagerLock);
                        LicenseManager.CurrentContext = currentContext;
                    }        
                }
            }
            else
            {
                // LicenseManager.Validate throws LicenseException when no valid license is found,
                // which aborts construction. On success, the result is kept in lob so MyDispose
                // can release it.
                lob = LicenseManager.Validate(typeof(Cccharge), this);
            }
        }
    
        /// <summary>
        /// Returns information about the product.
        /// </summary>
        [System.ComponentModel.ParenthesizePropertyName(true),
        System.ComponentModel.Editor("IxraRa.ZenviRio.AboutCcchargeTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),
        System.ComponentModel.Description("Information about the component. Click to visit the product web page."),
        System.ComponentModel.DefaultValue("QuickBooks Integrator 2022 - www.componentvendor.example")] 
        public string About {
            // Returns a fixed product string. The setter discards any value it is given, so
            // assigning About has no effect.
            get {
                return "QuickBooks Integrator 2022 [Build 8741]";
            }
            set {
            }
        }
        [ 
            System.ComponentModel.Category("CCCharge"),
            System.ComponentModel.Description("Runtime license key (derived automatically from the development license)."),
            System.ComponentModel.DefaultValue(""),
            System.ComponentModel.Browsable(false), 
            System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content),              
        ]
        public string RuntimeLicense {
            // A non-empty cached key short-circuits the lookup. Otherwise the license helper is
            // asked to derive one, and the result (possibly null) is cached in rtk.
            get {
                if (rtk != null && rtk.Length > 0) return rtk;
            try 
            {
                int ckI = 0;
                // Any exception from the helper is caught, leaving rtk as it was.
                rtk = LicenseHelper.GetRuntimeLicense(33, typeof(Cccharge), ref ckI);
            } 
            catch (Exception e) 
            {
            }
            // Callers never see null; with no key they get an empty string.
            return rtk != null ? rtk : "";
            }
            // Null or empty values leave the key unchanged. The value "-" is first stored, because
            // it is non-empty, and then cleared to null by the next line; the next read of the
            // getter then derives a key again.
            set {
                if (value != null && value.Length > 0)
                {
                    rtk = value;
                }
                if (value == "-") rtk = null;
            }
        }
        /// <summary>
        /// Verifies the key only on the first call. If VerifyRuntimeLicense throws, the flag
        /// assignment is never reached, so the next operation retries the check. A null key is
        /// passed through as is.
        /// </summary>
        void RTKCheck() 
        {
            if (!rtk_pass)
            {
                LicenseHelper.VerifyRuntimeLicense(33, typeof(Cccharge), rtk);
            }
            rtk_pass = true;
        }
        /// <summary>
        /// Releases the license and then the engine. lob is set to null so a second call skips it;
        /// obj is disposed whenever it is non-null.
        /// </summary>
        void MyDispose() 
        {
            if (lob != null) 
            {
                lob.Dispose();
                lob = null;
            }
            if (obj != null) obj.Dispose();
        }
        
        /// <summary>
        /// The finally block makes sure base Component disposal, including removal from its
        /// container, still runs when releasing the license or the engine throws.
        /// </summary>
        protected override void Dispose(Boolean disposing) 
        {
            try { MyDispose(); }
            finally { base.Dispose(disposing); } 
        }
    
        /// <summary>
        /// The events below are raised only by the matching Fire methods. Each handler receives
        /// this component as sender and an args object filled from the engine's values.
        /// </summary>
        public delegate void OnErrorHandler(System.Object sender, CcchargeErrorEventArgs e);
        [System.ComponentModel.Description("Information about errors during data delivery.")] 
        public event OnErrorHandler OnError;
        public delegate void OnSSLServerAuthenticationHandler(System.Object sender, CcchargeSSLServerAuthenticationEventArgs e);
        [System.ComponentModel.Description("Fired after the server presents its certificate to the client.")] 
        public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
        public delegate void OnSSLStatusHandler(System.Object sender, CcchargeSSLStatusEventArgs e);
        [System.ComponentModel.Description("Shows the progress of the secure connection.")] 
        public event OnSSLStatusHandler OnSSLStatus;
        public delegate void OnStatusHandler(System.Object sender, CcchargeStatusEventArgs e);
        [System.ComponentModel.Description("Shows the progress of the QuickBooks connection.")] 
        public event OnStatusHandler OnStatus;
        public delegate void OnWarningHandler(System.Object sender, CcchargeWarningEventArgs e);
        [System.ComponentModel.Description("Fired when a warning occurs.")] 
        public event OnWarningHandler OnWarning;
    

        /// <summary>
        /// Called by the engine to report an error. It does nothing when there are no subscribers.
        /// A handler exception is wrapped and passed to the engine but not to ReportEventError,
        /// because that would raise OnError again right after its handler failed.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        public void FireError(int errorCode, string description) 
        {
            if (OnError != null) 
            {
                CcchargeErrorEventArgs e = new CcchargeErrorEventArgs();
                // The args take the engine's current charset, so they carry the same character set
                // the engine uses.
                e.Charset = obj.GetCharset();
                e._ErrorCode = errorCode;
                e._Description = description;
                try
                {    
                    // Marshalling happens only when a context is set and it is not the caller's
                    // own context. Posting to the current context and then waiting, as InvokeEvent
                    // does, could block a thread that has to run the handler itself.
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnError, e);
                    }
                    else
                        OnError(this, e);
                }
                catch (Exception effi) 
                {
                    // The handler's exception is wrapped with code -1 and its message prefixed,
                    // then handed to the engine, so it does not unwind through the engine's call
                    // into this method.
                    EngineException ex = new EngineException(effi, -1, "An unhandled error occurred in the Error event handler: " + effi.Message);
                    obj.ReportException(ex);
                }
            }
        }
    
        /// <summary>
        /// accept is a one-element array that the engine uses as an in/out flag: its first element
        /// seeds e._Accept, and the handler's decision is written back to it.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        public void FireSSLServerAuthentication(Byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) 
        {
            if (OnSSLServerAuthentication != null) 
            {
                CcchargeSSLServerAuthenticationEventArgs e = new CcchargeSSLServerAuthenticationEventArgs();
                e.Charset = obj.GetCharset();
                e._CertEncodedB = certEncoded;
                e._CertSubject = certSubject;
                e._CertIssuer = certIssuer;
                e._Status = status;
                // Requires accept to have at least one element; an empty array throws
                // IndexOutOfRangeException before any handler runs.
                e._Accept = accept[0];

                 try
                 {
                     if (invoker != null && invoker != SynchronizationContext.Current)
                     {
                         InvokeEvent(OnSSLServerAuthentication, e);
                     }
                     else
                         OnSSLServerAuthentication(this, e);
                 }
                catch (Exception effi) 
                {
                    EngineException ex = new EngineException(effi, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + effi.Message);
                    // Unlike FireError, this path also raises OnError with the wrapped error
                    // before passing it to the engine.
                    ReportEventError(ex);
                    obj.ReportException(ex);
                }

                // The write-back runs even after a handler exception. The engine then receives
                // whatever _Accept held when the handler stopped, which is the incoming value if
                // the handler never changed it.
                accept[0] = e._Accept;
            }
        }
    
        /// <summary>
        /// Same pattern as FireStatus: fills the message, dispatches directly or through the
        /// invoker, and routes a handler exception through ReportEventError and then to the engine.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        public void FireSSLStatus(string message) 
        {
            if (OnSSLStatus != null) 
            {
                CcchargeSSLStatusEventArgs e = new CcchargeSSLStatusEventArgs();
                e.Charset = obj.GetCharset();
                e._Message = message;
                try
                {    
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnSSLStatus, e);
                    }
                    else
                        OnSSLStatus(this, e);
                }
                catch (Exception effi) 
                {
                    EngineException ex = new EngineException(effi, -1, "An unhandled error occurred in the SSLStatus event handler: " + effi.Message);
                    ReportEventError(ex);
                    obj.ReportException(ex);
                }
            }
        }
    
        /// <summary>
        /// Called by the engine with progress text. With no subscribers, the args object is never
        /// built.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        public void FireStatus(string message) 
        {
            if (OnStatus != null) 
            {
                CcchargeStatusEventArgs e = new CcchargeStatusEventArgs();
                e.Charset = obj.GetCharset();
                e._Message = message;
                try
                {
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnStatus, e);
                    }
                    else
                        OnStatus(this, e);
                }
                catch (Exception effi) 
                {
                    EngineException ex = new EngineException(effi, -1, "An unhandled error occurred in the Status event handler: " + effi.Message);
                    ReportEventError(ex);
                    obj.ReportException(ex);
                }
            }
        }
    
        /// <summary>
        /// Same dispatch pattern, carrying a numeric code and a description. A failing handler is
        /// reported through OnError and then to the engine.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        public void FireWarning(int code, string description) 
        {
            if (OnWarning != null) 
            {
                CcchargeWarningEventArgs e = new CcchargeWarningEventArgs();
                e.Charset = obj.GetCharset();
                e._Code = code;
                e._Description = description;
                try
                {
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnWarning, e);
                    }
                    else
                        OnWarning(this, e);
                }
                catch (Exception effi) 
                {
                    EngineException ex = new EngineException(effi, -1, "An unhandled error occurred in the Warning event handler: " + effi.Message);
                    ReportEventError(ex);
                    obj.ReportException(ex);
                }
            }
        }

        /// <summary>
        /// Raises OnError on the current thread, even when InvokeThrough is set, and leaves Charset
        /// unset on the args. An exception thrown by the OnError handler here escapes the catch
        /// block of the Fire method that called it.
        /// </summary>
        private void ReportEventError(EngineException ce)
        {
            if (OnError != null)
            {
                CcchargeErrorEventArgs err = new CcchargeErrorEventArgs();
                err._ErrorCode = ce.GetCode();
                err._Description = ce.GetDescription();
                OnError(this, err);
            }
        }

    
        /// <summary>
        /// Context used to marshal event calls; null means handlers run on the thread that fires
        /// them.
        /// </summary>
        SynchronizationContext invoker;

        /// <summary>
        /// If set to a valid Control, all event calls are synchronized through it.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DefaultValue(null), 
        System.ComponentModel.Description("If set to a valid Control, all event calls are synchronized through it.")] 
        public SynchronizationContext InvokeThrough
        {
            // Setting null returns every Fire method to direct invocation. A change takes effect
            // from the next event fired.
            set
            {
                this.invoker = value;
            }

            get
            {
                return this.invoker;
            }
        }

        /// <summary>
        /// Makes a marshalled call behave synchronously: it posts the handler to the invoker, then
        /// holds the firing thread until the posted callback reports completion, and finally
        /// rethrows any handler exception on the firing thread.
        /// </summary>
        void InvokeEvent(Delegate onEventDelegate, Object onEventArgs)
        {
            lock (syncObj)
            {
                // Both locals are captured by the posted lambda, which is how the callback reports
                // completion and failure back to the waiting thread.
                Boolean finished = false;
                Exception handlerError = null;
                invoker.Post((object obj) =>
                {
                    try
                    {
                        // DynamicInvoke wraps a handler's exception in TargetInvocationException.
                        // The catch unwraps it when an inner exception exists, so the Fire
                        // method's message shows the handler's own error.
                        onEventDelegate.DynamicInvoke(this, onEventArgs);
                    }
                    catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
                    finally
                    {
                        // Set in finally so the wait loop ends even when the handler throws; such
                        // an exception is rethrown to the firing thread after the wait.
                        finished = true;
                    }
                }, null);
    
                // Checks the flag through ThreadWaiter.Wait on syncObj with an argument of 10
                // between checks. The loop ends only when the posted callback has run, so a
                // context that never runs posted work keeps the firing thread waiting.
                while (!finished)
                {
                    ThreadWaiter.Wait(syncObj, 10);
                }
                // The Fire method that called InvokeEvent catches this and turns it into an
                // EngineException with code -1.
                if (handlerError != null) throw handlerError;
            }  
        }
    
    
        /// <summary>
        /// An object that can be used to synchronize access to this component.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(false), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
        System.ComponentModel.Description("Gets or sets an object that can be used to synchronize access to this component.")] 
        public System.Object SyncRoot
        {
            // Both reading and writing go straight to the engine; this component keeps no copy.
            get 
            {
                return obj.GetSyncRoot();
            }
            set 
            {
                obj.SetSyncRoot(value);
            }
        }
        /// <summary>
        /// Reference to the bank or credit card company.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Reference to the bank or credit card company."), 
        System.ComponentModel.DefaultValue("")] 
        public string AccountId 
        {
            // Like the other properties, the getter and setter each make a single engine call, and
            // an EngineException is rethrown as ZenviRioCcchargeException so callers catch one
            // type. The setter's call is the same one the constructor uses to seed this field with
            // an empty string.
            get 
            {
                try 
                { 
                   return obj.Cancel();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.BuildGetQuery(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Reference to the bank or credit card company.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Reference to the bank or credit card company."), 
        System.ComponentModel.DefaultValue("")] 
        public string AccountName 
        {
            // The getter calls the engine's GetConnectionString directly on obj, while the setter
            // goes through SetAccountName, which the constructor also seeds with an empty string.
            get 
            {
                try 
                { 
                   return obj.GetConnectionString();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.SetAccountName(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Amount of transaction.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Amount of transaction."), 
        System.ComponentModel.ReadOnly(true),
        System.ComponentModel.DefaultValue("")] 
        public string Amount 
        {
            // Has only a getter: the value comes from the engine, and there is no setter that
            // could change it.
            get 
            {
                try 
                { 
                   return obj.ExportOverWeb();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Collection of line items indicating individual expenses.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(false), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Collection of line items indicating individual expenses.")] 
        public IxraRa.ZenviRio.ExpenseLineList Expenses 
        {
            // Builds a new list wrapper on every read, so two reads return different objects over
            // the engine data passed to the wrapper.
            get 
            {
                try 
                { 
                   return new IxraRa.ZenviRio.ExpenseLineList(obj.IsExtendedRegion(), false);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Collection of line items.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(false), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Collection of line items.")] 
        public IxraRa.ZenviRio.StandardItemList LineItems 
        {
            // Same as Expenses: each read wraps the engine's line item collection in a new
            // StandardItemList.
            get 
            {
                try 
                { 
                   return new IxraRa.ZenviRio.StandardItemList(obj.GetLineItemCollection(), false);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Memo to appear on internal reports only.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Memo to appear on internal reports only."), 
        System.ComponentModel.DefaultValue("")] 
        public string Memo 
        {
            get 
            {
                try 
                { 
                   // Reads through the TransactionBase2 view of the engine, while writes go
                   // through SetMemo on the engine itself.
                   return ((TransactionBase2)obj).GetConnectionString();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.SetMemo(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Reference to entity from whom merchandise was purchased.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Reference to entity from whom merchandise was purchased."), 
        System.ComponentModel.DefaultValue("")] 
        public string PayeeId 
        {
            get 
            {
                try 
                { 
                   // The read and the write use different engine calls; the setter's call is also
                   // used to seed this field with an empty string in the constructor.
                   return obj.GetProductName();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.GetCustomField(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Reference to entity from whom merchandise was purchased.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Reference to entity from whom merchandise was purchased."), 
        System.ComponentModel.DefaultValue("")] 
        public string PayeeName 
        {
            get 
            {
                try 
                { 
                   // The setter call matches the one the constructor used to seed PayeeName with
                   // an empty string.
                   return obj.HasConnectionInfo();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.IsVersionSupported(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// An aggregate consisting of various QuickBooks connection properties.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("An aggregate consisting of various QuickBooks connection properties."), 
        System.ComponentModel.DefaultValue("")] 
        public string QBConnectionString 
        {
            get 
            {
                try 
                { 
                   // Reads through the QuickBooksConnector view of the engine. Writes use
                   // SetConnectionString, which the constructor also called with an empty string.
                   return ((QuickBooksConnector)obj).GetConnectionString();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.SetConnectionString(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// The request aggregate.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(false), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("The request aggregate."), 
        System.ComponentModel.DefaultValue("")] 
        public string QBRequestAggregate 
        {
            get 
            {
                try 
                { 
                   // Exposes the outgoing request text: reading returns the engine's current
                   // outgoing XML, and writing replaces it.
                   return obj.GetOutgoingXml();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.SetOutgoingXml(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// The Id of the next message to be sent to QuickBooks.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(false), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("The Id of the next message to be sent to QuickBooks."), 
        System.ComponentModel.DefaultValue("")] 
        public string QBRequestId 
        {
            get 
            {
                try 
                { 
                   // Reads and writes the engine's message set id; this property is not seeded by
                   // the constructor.
                   return obj.GetMessageSetId();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.SetMessageSetId(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Defines whether the request is made online or stored offline.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Defines whether the request is made online or stored offline."), 
        System.ComponentModel.DefaultValue(CcchargeQBRequestModes.rmOnline)] 
        public CcchargeQBRequestModes QBRequestMode 
        {
            get 
            {
                try 
                { 
                   // The engine's int is cast with no range check, so a value with no matching
                   // enum member comes back as an unnamed CcchargeQBRequestModes value.
                   return (CcchargeQBRequestModes)obj.GetRequestMode();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.SetRequestMode((int)value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// The last QBXML response aggregate received from QuickBooks.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(false), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("The last QBXML response aggregate received from QuickBooks."), 
        System.ComponentModel.DefaultValue("")] 
        public string QBResponseAggregate 
        {
            get 
            {
                try 
                { 
                   // Reading returns the engine's stored response text. Writing does not store the
                   // value here but hands it to the engine's HandleResponse.
                   return ((XmlRequestBase2)obj).GetResponseXml();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.HandleResponse(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// The version of QBXML used in the outgoing message.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(false), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("The version of QBXML used in the outgoing message."), 
        System.ComponentModel.DefaultValue("3.0")] 
        public string QBXMLVersion 
        {
            get 
            {
                try 
                { 
                   // Both directions pass straight through to the engine's version accessors.
                   return obj.GetQbXmlVersion();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.SetQbXmlVersion(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// An alphanumerical identifier generated by the server.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(false), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("An alphanumerical identifier generated by the server."), 
        System.ComponentModel.ReadOnly(true),
        System.ComponentModel.DefaultValue("")] 
        public string RefId 
        {
            get 
            {
                try 
                { 
                   // Has only a getter and reads through the TransactionBase2 view of the engine.
                   return ((TransactionBase2)obj).HasConnectionInfo();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Reference number for the transaction.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Reference number for the transaction."), 
        System.ComponentModel.DefaultValue("")] 
        public string RefNumber 
        {
            get 
            {
                try 
                { 
                   // Reads through the TransactionBase2 view. Writes use SetRefNumber, which the
                   // constructor seeded with an empty string.
                   return ((TransactionBase2)obj).Cancel();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.SetRefNumber(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Date of transaction.
        /// </summary>
        [ 
        System.ComponentModel.Browsable(true), 
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), 
        System.ComponentModel.Category("CCCharge"), 
        System.ComponentModel.Description("Date of transaction."), 
        System.ComponentModel.DefaultValue("")] 
        public string TransactionDate 
        {
            get 
            {
                try 
                { 
                   // Reads through the TransactionBase2 view. The setter passes the value to
                   // LoadResponse, the same call the constructor made with an empty string.
                   return ((TransactionBase2)obj).GetProductName();
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
            set 
            {
                try 
                { 
                    obj.LoadResponse(value);
                }
                catch (EngineException ex) 
                {
                    throw new ZenviRioCcchargeException(ex);
                }
            }
        }
        /// <summary>
        /// Adds the current CCCharge transaction to QuickBooks.
        /// </summary>
        public void Add() 
        {
            // Each operation checks the runtime licence before touching the engine; engine errors
            // are rethrown as ZenviRioCcchargeException so callers catch one component-specific type.
            RTKCheck();
            try 
            {
                // The engine's Add call runs only after RTKCheck has passed.
                obj.Add();
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// This method cancels the current action in progress.
        /// </summary>
        public void Cancel() 
        {
            // Even cancelling requires a passing license check. The engine call goes through the
            // TransactionRequest view of the engine.
            RTKCheck();
            try 
            {
                ((TransactionRequest)obj).Cancel();
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// CheckRequestStatus checks the status of a request message - useful for executing asynchronous QB actions.
        /// </summary>
        public string CheckRequestStatus(string requestId) 
        {
            // The request id is passed to the engine unchanged, and its status string is returned.
            RTKCheck();
            try 
            {
                return obj.GetRequestStatus(requestId);
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// Closes the connection from the QuickBooks Integrator to QuickBooks.
        /// </summary>
        /// <remarks>The connection is closed automatically and it is normally not necessary to execute this method.</remarks>
        public void CloseQBConnection() 
        {
            // Closing needs the license check too; afterwards the engine's CloseConnection does
            // the work.
            RTKCheck();
            try 
            {
                obj.CloseConnection();
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// Sets or retrieves a configuration setting.
        /// </summary>
        public string Config(string configurationString) 
        {
            // These four keys are matched exactly and case-sensitively. They are answered here
            // without the license check or the engine, so callers can, for example, read
            // LicenseInfo even when no key verifies.
            if (configurationString == "NodeID") return NodeIdentity.GetNodeId();
            if (configurationString == "BuildInfo") return "22.0.8741";
            if (configurationString == "MajorVersion") return "22";
            if (configurationString == "LicenseInfo") return LicenseHelper.GetLicenseInfo(33, typeof(Cccharge), rtk, "");
            // Matches a case-insensitive UseFIPSCompliantAPI prefix after trimming leading
            // whitespace, and only when an '=' appears after the first character. For example, "
            // usefipscompliantapi=true" enables FIPS mode, while "UseFIPSCompliantAPI" alone, with
            // no '=', does not. Either way, the string still goes on to the engine below.
            if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
            {
              LicenseHelper.EnableFipsMode(rtk);
            }
            // Every other key, including null, passes the license check and then the engine, which
            // returns the setting or applies it.
            RTKCheck();
            try 
            {
                return obj.Config(configurationString);
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// This method performs the Delete operation for the current CCCharge request.
        /// </summary>
        public void Delete() 
        {
            // Runs the license check, then the engine's Delete; engine failures surface as
            // ZenviRioCcchargeException.
            RTKCheck();
            try 
            {
                obj.Delete();
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// This method performs the Get operation for the current CCCharge request identified by/with the id parameter.
        /// </summary>
        public void Get(string id) 
        {
            // The id is passed to the engine's GetById unchanged after the license check.
            RTKCheck();
            try 
            {
                obj.GetById(id);
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// GetCustomField returns the value of a specific custom field.
        /// </summary>
        public string GetCustomField(string fieldName) 
        {
            // The lookup goes through the XmlRequestBase2 view of the engine and returns the value
            // it gives for the field name.
            RTKCheck();
            try 
            {
                return ((XmlRequestBase2)obj).GetCustomField(fieldName);
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// After the license check, the supplied XML is passed to LoadResponse through the
        /// XmlRequestBase2 view of the engine.
        /// </summary>
        public void ImportQBXML(string XMLData) 
        {
            RTKCheck();
            try 
            {
                ((XmlRequestBase2)obj).LoadResponse(XMLData);
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// OpenQBConnection opens the connection from the QuickBooks Integrator to QuickBooks.
        /// </summary>
        /// <remarks>The connection is opened automatically and it is normally not necessary to execute this method.</remarks>
        public void OpenQBConnection() 
        {
            // Runs the license check before the engine's Connect, so an explicit open can fail on
            // licensing alone.
            RTKCheck();
            try 
            {
                obj.Connect();
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// Resets the properties of the library.
        /// </summary>
        public void Reset() 
        {
            // Delegates to the engine's ResetRequestState. The RuntimeLicense key and the
            // InvokeThrough context are held by this component and are not touched.
            RTKCheck();
            try 
            {
                obj.ResetRequestState();
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// SetCustomField sets the value of a specific custom field.
        /// </summary>
        public void SetCustomField(string fieldName, string fieldValue) 
        {
            // Both the name and the value go to the engine unchanged after the license check.
            RTKCheck();
            try 
            {
                obj.SetCustomField(fieldName, fieldValue);
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
        /// <summary>
        /// This method is used to send an 'update' CCCharge request to QuickBooks.
        /// </summary>
        public void Update() 
        {
            // The engine's Modify call does the update, after the license check.
            RTKCheck();
            try 
            {
                obj.Modify();
            }
            catch (EngineException ex) 
            {
                throw new ZenviRioCcchargeException(ex);
            }
        }
    }

}
