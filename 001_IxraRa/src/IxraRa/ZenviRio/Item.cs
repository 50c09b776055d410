/*
 * Exposes a single item record as a designer-visible component whose state lives entirely in an
 * ItemEngine instance held in obj. Every property and public method forwards to that engine and
 * turns EngineException into ZenviRioItemException. The constructor seeds the engine with
 * identifiers and default field values, then runs one of three license checks. The engine reports
 * progress and errors back through the Fire methods. Those raise the public events either on the
 * calling thread or, when InvokeThrough is set, on that SynchronizationContext, and wait until the
 * handler finishes. Operations call RTKCheck first, so a supplied runtime key is validated once,
 * before the first operation runs.
 */
using System;
using System.Reflection.Emit;
using System.ComponentModel;
using System.Threading;

using QuickBooksInterop;

namespace IxraRa.ZenviRio {
  /// <summary>
  /// DefaultEvent makes OnWarning the event a designer opens by default, and LicenseProvider is
  /// what makes LicenseManager.Validate in the constructor consult ItemExtraValues.
  /// </summary>
  [DefaultEvent("OnWarning")]
  [LicenseProvider(typeof(ItemExtraValues))]
  public class Item : Component, IConfigurable, IEventSink, ConnectionBase {
    /// <summary>
    /// Engine that stores every field and performs every operation. It is created in the
    /// constructor with this component and syncObj, and released in MyDispose.
    /// </summary>
    private ItemEngine obj;
    /// <summary>
    /// Lock object shared with the engine. InvokeEvent also holds it for the whole marshalled round
    /// trip and passes it to ThreadWaiter.Wait while polling.
    /// </summary>
    private object syncObj;
    /// <summary>
    /// When null, events run directly on whatever thread the engine raises them from.
    /// </summary>
    private System.Threading.SynchronizationContext invoker;

    /// <summary>
    /// Token for LicenseManager.LockContext and UnlockContext; unlocking requires the same instance
    /// that locked.
    /// </summary>
    private static readonly object licenseManagerLock = new object();
    /// <summary>
    /// Runtime license key. It comes from the constructor or the RuntimeLicense property; null
    /// means none was given.
    /// </summary>
    private string rtk;
    /// <summary>
    /// License returned by the ordinary LicenseManager.Validate branch; MyDispose disposes it and
    /// clears it.
    /// </summary>
    private License lob;
    private static object httpCtx = null;

    /// <summary>
    /// Returns the cached httpCtx when set, otherwise GetHttpContextBase. Any exception yields
    /// null, which makes the constructor skip the runtime-license-context branch.
    /// </summary>
    private static object GetHttpContext() {
    try {
      return httpCtx != null ? httpCtx : GetHttpContextBase();
    }
    catch {
      return null;
    }
    }    

    /// <summary>
    /// Always returns null, so GetHttpContext is non-null only when httpCtx holds a value.
    /// </summary>
    private static object GetHttpContextBase() {
      return null;
    }

    /// <summary>
    /// These three overloads all route to the two-argument constructor with null for whichever
    /// argument is missing.
    /// </summary>
    public Item() : this(null,null) {}
    public Item(string rtk) : this(null,rtk) {}
    public Item(IContainer container) : this(container,null) {}

    /// <summary>
    /// Set only after ValidateRuntimeLicense returns without throwing. A failed validation leaves
    /// it false, so the next operation validates again.
    /// </summary>
    private bool rtk_pass = false;

    /// <summary>
    /// Order: register with the container, build and seed the engine, then check the license.
    /// Seeding sits in a try that swallows EngineException, so construction continues even though
    /// the setters after a failing one are skipped.
    /// </summary>
    public Item(IContainer container,string rtk) {
      if (container != null) container.Add(this);

      try {
        syncObj = new Object();
        
  // The engine receives this component, which lets it call the Fire methods below, and the same
  // lock object that InvokeEvent uses.
  obj = new ItemEngine(this, syncObj);
    
    obj.SetProductCode("ZenviRio");
    obj.SetBuildNumber("8741");

    obj.SetAccountId("");
    obj.SetAccountName("");
    obj.SetDateSold("");
    obj.SetDescription("");
    // The inventory fields start at "0" while the text fields start at ""; these match the
    // DefaultValue attributes on the properties, so a designer sees them as unchanged.
    obj.SetInventoryQuantityOnHand("0");
    obj.SetInventoryReorderPoint("0");
    obj.SetInventoryTotalValue("0");
    obj.SetItemName("");
    // ItemType and RequestMode are kept as integers in the engine; the ItemType and QBRequestMode
    // properties cast them to and from their enums.
    obj.SetItemType(0);
    obj.SetParentId("");
    obj.SetParentName("");
    obj.SetPrice("");
    obj.SetPricePercent("");
    obj.SetConnectionString("");
    obj.SetRequestMode(0);
    obj.SetSalesTaxCodeId("");
    obj.SetSalesTaxCodeName("");
      } catch (EngineException) {
      }

      // Three license paths. An explicit key is validated immediately through RTKCheck. A non-null
      // context in runtime mode validates under a temporary RuntimeLicenseContext and swallows any
      // failure. Otherwise the ordinary validation runs, its License is kept in lob, and any
      // exception it throws escapes the constructor.
      if (rtk != null) {
        this.rtk = rtk;
        RTKCheck();
      } else if(GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime) {

        // CurrentContext is process-wide, so the swap and restore are serialized across threads by
        // locking on the LicenseManager type.
        lock(typeof(LicenseManager)) {
          LicenseContext savedLicenseContext = LicenseManager.CurrentContext;
          try {
            LicenseManager.CurrentContext = new RuntimeLicenseContext();
            // Locking the context keeps other code from replacing CurrentContext while Validate
            // runs against the temporary RuntimeLicenseContext.
            LicenseManager.LockContext(licenseManagerLock);
            LicenseManager.Validate(typeof(Item), this);
          }
          catch(Exception) {}
          finally {
            // Unlock comes before the restore because LicenseManager refuses to change
            // CurrentContext while it is locked. Doing it in finally guarantees the caller's
            // context comes back even when Validate throws.
            LicenseManager.UnlockContext(licenseManagerLock);
            LicenseManager.CurrentContext = savedLicenseContext;
          }
        }
      } else lob = LicenseManager.Validate(typeof(Item), this);
    }

    [Description("Information about the component. Click to visit the product web page.")]
    [DefaultValue("QuickBooks Integrator 2022 - www.integrator-vendor.example")]
    [ParenthesizePropertyName(true)]
    [Editor("IxraRa.ZenviRio.AboutItemTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public string About 
    { 
      // The getter returns a constant, and the setter discards its value so designer edits and
      // serialization have no effect.
      get { return "QuickBooks Integrator 2022 [Build 8741]"; }
      set {}
    }

    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [Category("Item")]
    [Description("Runtime license key (derived automatically from the development license).")]
    [DefaultValue("")]
    public string RuntimeLicense
    {
      // Returns a cached non-empty key. Otherwise it asks LicenseHelper to derive one and caches
      // the result in rtk. If derivation throws, rtk is left as it was, and null is reported as
      // "".
      get {
 if (rtk != null && rtk.Length > 0) return rtk; else {
        try {
          // c is passed by reference only because GetRuntimeLicense requires it; its value is not
          // used afterwards.
          int c = 0;
          rtk = LicenseHelper.GetRuntimeLicense(65, typeof(Item), ref c);
        }
        catch (Exception) {}
 return rtk == null ? "" : rtk;
 }
      }
      // A null or empty value is ignored and keeps the previous key. "-" clears the key: it is
      // first stored by the line below, then reset to null. Assigning a key does not reset
      // rtk_pass, so after a successful check a new key is not validated again.
      set {
        if (value != null && value.Length > 0) {
          rtk = value;
        }
        if (value == "-") rtk = null;
      }
    }

    /// <summary>
    /// Called at the start of each operation; after the first successful validation it returns
    /// without calling LicenseHelper.
    /// </summary>
    private void RTKCheck() {
      if (!rtk_pass) {
        LicenseHelper.ValidateRuntimeLicense(65, typeof(Item), rtk);
        rtk_pass = true;
      }
    }

    /// <summary>
    /// Releases the license first, then the engine. lob is nulled so a second call skips it, but
    /// obj is not, so a second call disposes the engine again.
    /// </summary>
    private void MyDispose() {
      if (lob != null) {
        lob.Dispose();
        lob = null;
      }

      if (obj != null) obj.Dispose();
    }

    /// <summary>
    /// The finally ensures Component.Dispose still runs, removing the component from its container,
    /// even if disposing the engine throws.
    /// </summary>
    protected override void Dispose(bool disposing) {
      try {
        MyDispose();
      }
      finally {
        base.Dispose(disposing);
      }
    }

    [Description("Information about errors during data delivery.")]
    public event OnErrorHandler OnError;
    public delegate void OnErrorHandler(object sender, ItemErrorEventArgs e);

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireError(int errorCode, string description){
      if (OnError != null) {
        ItemErrorEventArgs e = new ItemErrorEventArgs();
 e.Charset = obj.GetCharset();
        e._ErrorCode = errorCode;
        e._Description = description;
        try {
          // Context comparison is by reference. When the engine already runs on the target
          // context, the handler is called directly, because posting and then waiting on that same
          // thread could block the thread that must run the callback.
          if (invoker != null && invoker != SynchronizationContext.Current)
            InvokeEvent(OnError, e);
          else    
            OnError(this, e);
        }
        catch (Exception exc)
        {
          EngineException e2 = new EngineException(exc, -1, "An unhandled error occurred in the Error event handler: " + exc.Message);
          
          obj.ReportError(e2);
        }
      }
    }

    [Description("Fired after the server presents its certificate to the client.")]
    public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
    public delegate void OnSSLServerAuthenticationHandler(object sender, ItemSSLServerAuthenticationEventArgs e);

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept){
      if (OnSSLServerAuthentication != null) {
        ItemSSLServerAuthenticationEventArgs e = new ItemSSLServerAuthenticationEventArgs();
 e.Charset = obj.GetCharset();
        e._CertEncodedB = certEncoded;
        e._CertSubject = certSubject;
        e._CertIssuer = certIssuer;
        e._Status = status;
        e._Accept = accept[0];
        try {
          if (invoker != null && invoker != SynchronizationContext.Current)
            InvokeEvent(OnSSLServerAuthentication, e);
          else    
            OnSSLServerAuthentication(this, e);
        }
        catch (Exception exc)
        {
          EngineException e2 = new EngineException(exc, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + exc.Message);
          // A handler failure is reported twice: first to OnError subscribers, then to the engine.
          // If ReportEventError itself throws, the engine call below is skipped and the exception
          // leaves this method.
          ReportEventError(e2);
          
          obj.ReportError(e2);
        }
        // The copy-back runs after the try and catch, so even a handler that threw still passes
        // along whatever Accept it set before failing.
        accept[0] = e._Accept;
      }
    }

    [Description("Shows the progress of the secure connection.")]
    public event OnSSLStatusHandler OnSSLStatus;
    public delegate void OnSSLStatusHandler(object sender, ItemSSLStatusEventArgs e);

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireSSLStatus(string message){
      // Same pattern as FireSSLServerAuthentication, but with only a message and nothing copied
      // back to the engine.
      if (OnSSLStatus != null) {
        ItemSSLStatusEventArgs e = new ItemSSLStatusEventArgs();
 e.Charset = obj.GetCharset();
        e._Message = message;
        try {
          if (invoker != null && invoker != SynchronizationContext.Current)
            InvokeEvent(OnSSLStatus, e);
          else    
            OnSSLStatus(this, e);
        }
        catch (Exception exc)
        {
          EngineException e2 = new EngineException(exc, -1, "An unhandled error occurred in the SSLStatus event handler: " + exc.Message);
          ReportEventError(e2);
          
          obj.ReportError(e2);
        }
      }
    }

    [Description("Shows the progress of the QuickBooks connection.")]
    public event OnStatusHandler OnStatus;
    public delegate void OnStatusHandler(object sender, ItemStatusEventArgs e);

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireStatus(string message){
      // Status messages follow the same raise, marshal and report path as the SSL status event.
      if (OnStatus != null) {
        ItemStatusEventArgs e = new ItemStatusEventArgs();
 e.Charset = obj.GetCharset();
        e._Message = message;
        try {
          if (invoker != null && invoker != SynchronizationContext.Current)
            InvokeEvent(OnStatus, e);
          else    
            OnStatus(this, e);
        }
        catch (Exception exc)
        {
          EngineException e2 = new EngineException(exc, -1, "An unhandled error occurred in the Status event handler: " + exc.Message);
          ReportEventError(e2);
          
          obj.ReportError(e2);
        }
      }
    }

    [Description("Fired when a warning occurs.")]
    public event OnWarningHandler OnWarning;
    public delegate void OnWarningHandler(object sender, ItemWarningEventArgs e);

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void FireWarning(int code, string description){
      // Warnings carry a numeric code and description. Handler failures go first to OnError and
      // then to the engine.
      if (OnWarning != null) {
        ItemWarningEventArgs e = new ItemWarningEventArgs();
 e.Charset = obj.GetCharset();
        e._Code = code;
        e._Description = description;
        try {
          if (invoker != null && invoker != SynchronizationContext.Current)
            InvokeEvent(OnWarning, e);
          else    
            OnWarning(this, e);
        }
        catch (Exception exc)
        {
          EngineException e2 = new EngineException(exc, -1, "An unhandled error occurred in the Warning event handler: " + exc.Message);
          ReportEventError(e2);
          
          obj.ReportError(e2);
        }
      }
    }

    /// <summary>
    /// Raises OnError directly on the current thread, without InvokeThrough and without setting
    /// Charset. Exceptions from an OnError handler here are not caught.
    /// </summary>
    private void ReportEventError(EngineException ce) {
      if (OnError != null) {
        ItemErrorEventArgs e = new ItemErrorEventArgs();
        e._ErrorCode = ce.GetErrorCode();
        e._Description = ce.GetErrorDescription();
        OnError(this, e);
      }
    }

    [Browsable(true)]
    [DefaultValue(null)]
    [Description("If set to a valid Control, all event calls are synchronized through it.")]
    public System.Threading.SynchronizationContext InvokeThrough { 
      // Setting null restores direct invocation. Although the description mentions a Control, the
      // value is a SynchronizationContext.
      get {
        return invoker;
      }

      set {
        invoker = value;
      }
    }
    /// <summary>
    /// Makes a posted event synchronous. It holds syncObj for the whole round trip, so only one
    /// marshalled event per component runs at a time. It posts the handler, polls until the
    /// callback marks itself finished, then rethrows the handler's own exception. Handler changes
    /// to the args, such as Accept, are therefore visible when it returns.
    /// </summary>
    private void InvokeEvent(System.Delegate onEventDelegate, object onEventArgs) { 
      lock(syncObj) {
        bool finished = false;
        Exception handlerError = null;

        // DynamicInvoke wraps handler exceptions in TargetInvocationException. The catch unwraps
        // the inner exception, so the Fire methods report the handler's real error message.
        invoker.Post(delegate(object objj) {
          try {
              onEventDelegate.DynamicInvoke(new object[] {this, onEventArgs});
          }
          catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
          finally {
            // Set in finally so the wait loop ends whether the handler returned or threw.
            finished = true;
          }
        }, null);

        while (!finished) {
          // Polls with a 10 ms interval; if the target context never runs the posted callback,
          // this loop does not end.
          ThreadWaiter.Wait(syncObj, 10);
        }
        if (handlerError != null) throw handlerError;
      }
    }

    [Description("Gets or sets an object that can be used to synchronize access to this component.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    public object SyncRoot {
      // Synchronization root lives in the engine; this property only forwards reads and writes.
      get { return obj.GetSyncRoot(); }
      set { obj.SetSyncRoot(value); }
    }

    [DefaultValue("")]
    [Browsable(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("An account for this item.")]
    [Category("Item")]
    public string AccountId {
      // Each accessor here and below converts EngineException into ZenviRioItemException, so callers
      // only see the public exception type. Other exception types pass through unchanged.
      get {
        try{
          return obj.GetAccountId();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetAccountId(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Description("An account for this item.")]
    [DefaultValue("")]
    [Category("Item")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    public string AccountName {
      get {
        try{
          return obj.GetAccountName();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetAccountName(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Browsable(true)]
    [Category("Item")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [DefaultValue("")]
    [Description("Indicates Date asset was sold.")]
    public string DateSold {
      get {
        try{
          return obj.GetDateSold();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetDateSold(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Description("A description for the item.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    [DefaultValue("")]
    [Category("Item")]
    public string Description {
      get {
        try{
          return obj.GetDescription();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetDescription(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Description("The quantity in stock for this inventory item.")]
    [DefaultValue("0")]
    [Category("Item")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    public string InventoryQuantityOnHand {
      get {
        try{
          return obj.GetInventoryQuantityOnHand();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetInventoryQuantityOnHand(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DefaultValue("0")]
    [Browsable(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Description("The reorder point for this inventory item.")]
    [Category("Item")]
    public string InventoryReorderPoint {
      get {
        try{
          return obj.GetInventoryReorderPoint();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetInventoryReorderPoint(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DefaultValue("0")]
    [Description("The total value of this inventory item.")]
    [Category("Item")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    public string InventoryTotalValue {
      get {
        try{
          return obj.GetInventoryTotalValue();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetInventoryTotalValue(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Browsable(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [DefaultValue("")]
    [Description("Name of the item.")]
    [Category("Item")]
    public string ItemName {
      get {
        try{
          return obj.GetItemName();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetItemName(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DefaultValue(ItemItemTypes.itUnknown)]
    [Category("Item")]
    [Browsable(true)]
    [Description("The type of item.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    public ItemItemTypes ItemType {
      get {
        try{
          // The integer from the engine is cast to the enum without a range check, so an unlisted
          // value comes back as an unnamed enum value.
          return (ItemItemTypes) obj.GetItemType();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetItemType((int) value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Description("Collection of line items.")]
    [Category("Item")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [Browsable(false)]
    public ItemLineList LineItems {
      get {
        try{
          // Each read builds a new ItemLineList around the engine's list, so two reads return
          // different wrapper objects. There is no setter.
          return new ItemLineList(obj.GetLineItems(),false);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Description("Reference to parent Item .")]
    [DefaultValue("")]
    [Browsable(true)]
    [Category("Item")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    public string ParentId {
      get {
        try{
          return obj.GetParentId();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetParentId(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    [DefaultValue("")]
    [Category("Item")]
    [Description("Reference to parent Item .")]
    public string ParentName {
      get {
        try{
          return obj.GetParentName();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetParentName(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DefaultValue("")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    [Category("Item")]
    [Description("The price for this item.")]
    public string Price {
      get {
        try{
          return obj.GetPrice();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetPrice(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [DefaultValue("")]
    [Browsable(true)]
    [Description("A price percent for this item.")]
    [Category("Item")]
    public string PricePercent {
      get {
        try{
          return obj.GetPricePercent();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetPricePercent(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [Browsable(true)]
    [Category("Item")]
    [Description("Contains purchase information about an Inventory Item.")]
    public ItemPurchaseInfo Purchase {
      get {
        try{
          PurchaseInfo val = obj.GetPurchase();
          // A null engine value stays null instead of becoming an empty wrapper. The setter
          // likewise passes null through and otherwise hands the engine the unwrapped object.
          return val != null ? new ItemPurchaseInfo(val) : null;
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetPurchase(value != null ? value.Unwrap() : null);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }
    /// <summary>
    /// Found by name through the designer's ShouldSerialize convention: Purchase is written to
    /// designer code only when the engine currently holds purchase information.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    private bool ShouldSerializePurchase() { return Purchase != null; }

    [DefaultValue("")]
    [Description("An aggregate consisting of various QuickBooks connection properties.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    [Category("Item")]
    public string QBConnectionString {
      get {
        try{
          // The getter reaches GetConnectionString through a cast of obj to its connector type,
          // while the setter calls obj directly.
          return ((QuickBooksConnector)obj).GetConnectionString();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetConnectionString(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DefaultValue("")]
    [Description("The request aggregate.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [Category("Item")]
    public string QBRequestAggregate {
      // Maps to the engine's outgoing XML, that is, the request that will be sent or stored,
      // depending on QBRequestMode.
      get {
        try{
          return obj.GetOutgoingXml();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetOutgoingXml(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DefaultValue("")]
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("The Id of the next message to be sent to QuickBooks.")]
    [Category("Item")]
    public string QBRequestId {
      get {
        try{
          return obj.GetMessageSetId();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetMessageSetId(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DefaultValue(ItemQBRequestModes.rmOnline)]
    [Browsable(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Category("Item")]
    [Description("Defines whether the request is made online or stored offline.")]
    public ItemQBRequestModes QBRequestMode {
      get {
        try{
          return (ItemQBRequestModes) obj.GetRequestMode();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetRequestMode((int) value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DefaultValue("")]
    [Category("Item")]
    [Description("The last QBXML response aggregate received from QuickBooks.")]
    public string QBResponseAggregate {
      get {
        try{
          return obj.GetResponseXml();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      // Assigning a response does more than store text: the engine's HandleResponse processes it,
      // so the item fields reflect the parsed result.
      set {
        try{
          obj.HandleResponse(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [Description("The version of QBXML used in the outgoing message.")]
    [Category("Item")]
    [DefaultValue("3.0")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    public string QBXMLVersion {
      get {
        try{
          return obj.GetQbXmlVersion();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetQbXmlVersion(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [ReadOnly(true)]
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Category("Item")]
    [Description("An alphanumerical identifier generated by the server.")]
    [DefaultValue("")]
    public string RefId {
      // Value is assigned by the server, so the property has no setter.
      get {
        try{
          return obj.GetRefId();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    [Category("Item")]
    [Description("Whether or not this item is taxable.")]
    [DefaultValue("")]
    public string SalesTaxCodeId {
      get {
        try{
          return obj.GetSalesTaxCodeId();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetSalesTaxCodeId(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [DefaultValue("")]
    [Category("Item")]
    [Description("Whether or not this item is taxable.")]
    [Browsable(true)]
    public string SalesTaxCodeName {
      get {
        try{
          return obj.GetSalesTaxCodeName();
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
      set {
        try{
          obj.SetSalesTaxCodeName(value);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [Browsable(false)]
    [Description("Sales tax items used for SalesTaxGroup Item transactions.")]
    [Category("Item")]
    public SalesTaxItemList SalesTaxItems {
      get {
        try{
          // Same as LineItems: a fresh wrapper over the engine's sales tax list on every read.
          return new SalesTaxItemList(obj.GetSalesTaxItems(),false);
        }
        catch (EngineException cee) {
          throw new ZenviRioItemException(cee);
        }
      }
    }

    /// <summary>
    /// RTKCheck runs outside the try, so a license failure surfaces as whatever LicenseHelper
    /// throws, not as ZenviRioItemException. Every operation below follows this order.
    /// </summary>
    public void Add() {
      RTKCheck();
      try{
        obj.Add();
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }

    /// <summary>
    /// Asks the engine for the status of an earlier request identified by requestId and returns it
    /// as a string.
    /// </summary>
    public string CheckRequestStatus(string requestId ) {
      RTKCheck();
      try{
        return obj.GetRequestStatus( requestId );
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }
    /// <summary>
    /// Closes the connection the engine opened through OpenQBConnection.
    /// </summary>
    public void CloseQBConnection() {
      RTKCheck();
      try{
        obj.CloseConnection();
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }

    /// <summary>
    /// Four exact, case-sensitive keys are answered locally, without a license check or the engine;
    /// every other string goes to the engine after RTKCheck. A string that, ignoring leading spaces
    /// and case, starts with UseFIPSCompliantAPI and contains '=' after its first character first
    /// needs FIPS license validation. For example, " usefipscompliantapi=true" triggers it, while a
    /// plain "UseFIPSCompliantAPI" read does not.
    /// </summary>
    public string Config(string configurationString) {
      if(configurationString == "NodeID") return NodeIdentity.GetNodeId();
      else if (configurationString == "BuildInfo") return "22.0.8741";
      else if (configurationString == "MajorVersion") return "22";
      else if (configurationString == "LicenseInfo") return LicenseHelper.GetLicenseInfo(65, typeof(Item), rtk, "");
      else {
      if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {
        LicenseHelper.ValidateFipsLicense(this.rtk);
      }
      RTKCheck();
      try{
        return obj.Config(configurationString);
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
      }
    }
    /// <summary>
    /// Deletes through the engine the item its current state identifies.
    /// </summary>
    public void Delete() {
      RTKCheck();
      try{
        obj.Delete();
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }

    /// <summary>
    /// Loads the item with the given id into the engine, replacing the values the properties
    /// return.
    /// </summary>
    public void Get( string id ) {
      RTKCheck();
      try{
        obj.GetById( id );
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }

    /// <summary>
    /// Same as Get, but the engine looks the item up by its full name.
    /// </summary>
    public void GetByName( string fullName ) {
      RTKCheck();
      try{
        obj.QueryByFullName( fullName );
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }

    /// <summary>
    /// Reads a named custom field from the engine's current item.
    /// </summary>
    public string GetCustomField( string fieldName ) {
      RTKCheck();
      try{
        return obj.GetCustomField( fieldName );
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }
    /// <summary>
    /// Loads response XML supplied by the caller through the engine's LoadResponse; the
    /// QBResponseAggregate setter uses HandleResponse instead.
    /// </summary>
    public void ImportQBXML(string XMLData ) {
      RTKCheck();
      try{
        obj.LoadResponse( XMLData );
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }
    /// <summary>
    /// Opens the connection described by QBConnectionString; CloseQBConnection ends it.
    /// </summary>
    public void OpenQBConnection() {
      RTKCheck();
      try{
        obj.Connect();
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }
    /// <summary>
    /// Clears the engine's request state through ResetRequestState.
    /// </summary>
    public void Reset() {
      RTKCheck();
      try{
        obj.ResetRequestState();
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }

    /// <summary>
    /// Stores a custom field value in the engine, where a later Add or Update can use it.
    /// </summary>
    public void SetCustomField(string fieldName, string fieldValue) {
      RTKCheck();
      try{
        obj.SetCustomField( fieldName , fieldValue );
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }

    /// <summary>
    /// Sends the current field values to the engine's Modify, updating the existing item rather
    /// than adding a new one.
    /// </summary>
    public void Update() {
      RTKCheck();
      try{
        obj.Modify();
      }
      catch (EngineException cee) {
        throw new ZenviRioItemException(cee);
      }
    }
    
  }

}
