/*
 * Wraps one engine SalesOrderLine and exposes its values as string and enum properties that a
 * property grid can expand. Each accessor forwards to a call on the wrapped line and rethrows any
 * EngineException as ZenviRioException. Some accessors reach the line through a cast to
 * XmlRequestBase, ItemLine2 or AddModAggregate. InvoicedAmount has only a getter. The public
 * constructor creates a new line, the internal one adopts an existing line, and Unwrap, Dispose,
 * Clone and the IDescriptiveProps members behave as in QWCFileInfo.
 */
namespace IxraRa.ZenviRio {
  using System;
  using QuickBooksInterop;
  
  /// <summary>
  /// ExpandableObjectConverter lets a PropertyGrid expand this line's properties beneath whatever
  /// property holds it.
  /// </summary>
  [System.ComponentModel.TypeConverterAttribute(typeof(System.ComponentModel.ExpandableObjectConverter))]
  public class SalesOrderItem : System.ICloneable, System.IDisposable, QuickBooksInterop.IDescriptiveProps {
    
    /// <summary>
    /// The wrapped line; set to null only by Dispose.
    /// </summary>
    private QuickBooksInterop.SalesOrderLine obj = null;
    
    /// <summary>
    /// Starts from a new, engine-initialised line.
    /// </summary>
    public SalesOrderItem() {
      obj = new QuickBooksInterop.SalesOrderLine();
    }
    
    /// <summary>
    /// Adopts an existing line without copying, so edits made here are visible to any other holder
    /// of that line.
    /// </summary>
    internal SalesOrderItem(QuickBooksInterop.SalesOrderLine obj) {
      this.obj = obj;
    }
    
    /// <summary>
    /// Hands out the live line, not a copy.
    /// </summary>
    internal QuickBooksInterop.SalesOrderLine Unwrap() {
      return obj;
    }
    
    /// <summary>
    /// The setter goes through an XmlRequestBase cast. Only EngineException is converted, so any
    /// failure of the cast itself would surface as InvalidCastException.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string Aggregate {
      get {
        try {
          return obj.GetValue();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          ((QuickBooksInterop.XmlRequestBase)(obj)).SetValue(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Amount is text, so this wrapper neither parses nor formats numbers; the engine receives
    /// exactly the string given.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string Amount {
      get {
        try {
          return obj.GetAmount();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAmount(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The class reference has separate id and name properties, each with its own accessor pair;
    /// this wrapper does not keep them in step.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string ClassId {
      get {
        try {
          return obj.GetClassId();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetClassId(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string ClassName {
      get {
        try {
          return obj.GetClassName();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetClassName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string Description {
      get {
        try {
          return obj.GetLine2();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetDescription(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The group reference likewise has separate id and name properties, each written on its own.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string GroupId {
      get {
        try {
          return obj.GetGroupId();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetGroupId(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The getter reads through an ItemLine2 cast, and only EngineException is translated.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string GroupName {
      get {
        try {
          return ((QuickBooksInterop.ItemLine2)(obj)).GetHoursAccrued();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetGroupName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// No setter, so callers and designers can only read this value; the DefaultValue attribute
    /// still governs how a PropertyGrid displays it.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string InvoicedAmount {
      get {
        try {
          return obj.GetDefaultShipTo();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The getter reads through the ItemLine2 view of the line.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string ItemId {
      get {
        try {
          return ((QuickBooksInterop.ItemLine2)(obj)).IsSimplified();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetExtraTag(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string ItemName {
      get {
        try {
          return obj.GetMarkupRate();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAltTagName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The getter reads through an AddModAggregate cast, while the setter calls the line directly.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string LineId {
      get {
        try {
          return ((QuickBooksInterop.AddModAggregate)(obj)).GetNameIdentifier();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetNameIdentifier(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The engine hands back an int that is cast to ManuallyCloseds unchecked, so a number with no
    /// member yields an undefined enum value; mcNotSet is the designer default.
    /// </summary>
    [System.ComponentModel.DefaultValue(ManuallyCloseds.mcNotSet)]
    public ManuallyCloseds ManuallyClosed {
      get {
        try {
          return ((ManuallyCloseds)(obj.GetState()));
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          // Passes the enum's underlying integer to the engine.
          obj.SetIsManuallyClosed(((int)(value)));
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Other1 and Other2 are free-text strings passed through without checks.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string Other1 {
      get {
        try {
          return obj.GetOther1();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetOther1(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string Other2 {
      get {
        try {
          return obj.GetOther2();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetOther2(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The price level also has separate id and name properties.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string PriceLevelId {
      get {
        try {
          return obj.GetPriceLevelId();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetPriceLevelId(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string PriceLevelName {
      get {
        try {
          return obj.GetPriceLevelName();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetPriceLevelName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Quantity is kept as a string, so no numeric check happens here; the getter reads through an
    /// ItemLine2 cast.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string Quantity {
      get {
        try {
          return ((QuickBooksInterop.ItemLine2)(obj)).GetOverrideUOMSet();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetQuantity(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Rate, RatePercent and Amount are independent strings in this wrapper. Setting one does not
    /// recompute the others here.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string Rate {
      get {
        try {
          return obj.GetRate();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetRate(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string RatePercent {
      get {
        try {
          return obj.GetRatePercent();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetRatePercent(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The tax code has separate id and name properties, each with its own accessor pair.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string TaxCodeId {
      get {
        try {
          return obj.GetTaxCodeId();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetFloatValue(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string TaxCodeName {
      get {
        try {
          return obj.GetSalesTaxCodeName();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetTaxCodeName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Both the getter and the setter reach the line through an ItemLine2 cast.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string UnitOfMeasure {
      get {
        try {
          return ((QuickBooksInterop.ItemLine2)(obj)).GetForceFullAddress();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          ((QuickBooksInterop.ItemLine2)(obj)).SetContactValue(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Disposes the line when one is held and then clears the reference; a second call finds obj
    /// null and does nothing.
    /// </summary>
    public void Dispose() {
      if ((obj != null)) {
        if ((obj != null)) {
          obj.Dispose();
        }
      }
      // After this, every property and Clone throw NullReferenceException, not ZenviRioException.
      obj = null;
    }
    
    /// <summary>
    /// Wraps a clone of the line, so the copy and the original hold separate line objects.
    /// </summary>
    public object Clone() {
      return new SalesOrderItem(((QuickBooksInterop.SalesOrderLine)(obj.Clone())));
    }
    
    /// <summary>
    /// Hidden from IntelliSense; after Dispose the is test on null fails, so an empty array is
    /// returned instead of an exception.
    /// </summary>
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
    public string[] GetDescriptiveProps() {
      if ((obj is QuickBooksInterop.IDescriptiveProps)) {
        return obj.GetDescriptiveProps();
      }
      else {
        return new string[] {  };
      }
    }
    
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
    public bool GetShouldSerialize() {
      // Uses the same null-tolerant test, so it returns false when no descriptive object is
      // present.
      if ((obj is QuickBooksInterop.IDescriptiveProps)) {
        return obj.GetShouldSerialize();
      }
      else {
        return false;
      }
    }
  }
}
