/*
 * Wraps one engine QwcFileSettings object and exposes its fields as typed .NET properties that a
 * property grid can expand. Each getter and setter forwards to a Get or Set call on the wrapped
 * object and rethrows any EngineException as ZenviRioException. The wrapped object is either
 * created by the public constructor or adopted from library code. Unwrap hands back that same
 * reference, which is how QWCFileInfoList stores raw settings objects. Dispose releases the
 * wrapped object; afterwards GetDescriptiveProps and GetShouldSerialize still answer instead of
 * throwing.
 */
namespace IxraRa.ZenviRio {
  using System;
  using QuickBooksInterop;
  
  /// <summary>
  /// ExpandableObjectConverter lets a PropertyGrid show this object's properties as expandable
  /// children of the property that holds it.
  /// </summary>
  [System.ComponentModel.TypeConverterAttribute(typeof(System.ComponentModel.ExpandableObjectConverter))]
  public class QWCFileInfo : System.ICloneable, System.IDisposable, QuickBooksInterop.IDescriptiveProps {
    
    /// <summary>
    /// The wrapped settings object; it becomes null only through Dispose.
    /// </summary>
    private QuickBooksInterop.QwcFileSettings obj = null;
    
    /// <summary>
    /// Starts from a fresh settings object, so every property begins at whatever value the engine
    /// gives a new one.
    /// </summary>
    public QWCFileInfo() {
      obj = new QuickBooksInterop.QwcFileSettings();
    }
    
    /// <summary>
    /// Adopts an existing settings object without copying, so changes made through this wrapper are
    /// seen by every other holder of it.
    /// </summary>
    internal QWCFileInfo(QuickBooksInterop.QwcFileSettings obj) {
      this.obj = obj;
    }
    
    /// <summary>
    /// Returns the live object, not a copy; the list classes store this reference and wrap it again
    /// on each read.
    /// </summary>
    internal QuickBooksInterop.QwcFileSettings Unwrap() {
      return obj;
    }
    
    /// <summary>
    /// DefaultValue("") tells designers and serializers that an empty string is the unchanged
    /// value, so a PropertyGrid shows it in normal weight and a designer need not persist it.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string AppDescription {
      get {
        try {
          return obj.GetAppDescription();
        }
        catch (QuickBooksInterop.EngineException ex) {
          // Only EngineException is translated here; an exception of any other type from the
          // engine call reaches the caller unchanged.
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAppDescription(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string AppDisplayName {
      get {
        try {
          return obj.GetAppDisplayName();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAppDisplayName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string AppId {
      get {
        try {
          return obj.GetAppId();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAppId(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string AppName {
      get {
        try {
          return obj.GetAppName();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAppName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string AppSupportURL {
      get {
        try {
          return obj.GetAppSupportUrl();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAppSupportUrl(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string AppUniqueName {
      get {
        try {
          return obj.GetAppUniqueName();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAppUniqueName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string AppURL {
      get {
        try {
          return obj.GetAppUrl();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAppUrl(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string AuthFlags {
      get {
        try {
          return obj.GetAuthFlags();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAuthFlags(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// CertURL has no field of its own in this wrapper; it is read and written through the settings
    /// object's auxiliary-text accessors.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string CertURL {
      get {
        try {
          return obj.GetAuxiliaryText();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetAuxiliaryText(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string FileId {
      get {
        try {
          return obj.GetFileId();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetFileId(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// This is a field of the settings object itself, separate from the IsReadOnly flag of
    /// QWCFileInfoList, and its designer default is false.
    /// </summary>
    [System.ComponentModel.DefaultValue(false)]
    public bool IsReadOnly {
      get {
        try {
          return obj.GetIsReadOnly();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetIsReadOnly(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue(false)]
    public bool Notify {
      get {
        try {
          return obj.GetNotify();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetNotify(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    [System.ComponentModel.DefaultValue("")]
    public string OwnerId {
      get {
        try {
          return obj.GetOwnerId();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetOwnerId(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// The engine keeps an int, and the cast to PersonalDataPrefTypes does no range check, so an
    /// int that matches no member comes back as an undefined enum value rather than an error.
    /// </summary>
    [System.ComponentModel.DefaultValue(PersonalDataPrefTypes.pdpNotNeeded)]
    public PersonalDataPrefTypes PersonalDataPref {
      get {
        try {
          return ((PersonalDataPrefTypes)(obj.GetPersonalDataRef()));
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          // Sends the enum's underlying integer; a value cast from an arbitrary int reaches the
          // engine as that number.
          obj.SetPersonalDataRef(((int)(value)));
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Same unchecked int-to-enum mapping as PersonalDataPref, with umpOptional reported to
    /// designers as the default.
    /// </summary>
    [System.ComponentModel.DefaultValue(UnattendedModePrefTypes.umpOptional)]
    public UnattendedModePrefTypes UnattendedModePref {
      get {
        try {
          return ((UnattendedModePrefTypes)(obj.GetUnattendedMode()));
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetUnattendedMode(((int)(value)));
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Stored through SetRunEverySeconds with no range check in this wrapper, so zero or a negative
    /// value reaches the engine as given; 0 is the designer default.
    /// </summary>
    [System.ComponentModel.DefaultValue(0)]
    public int UpdateInterval {
      get {
        try {
          return obj.GetRunEverySeconds();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetRunEverySeconds(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Maps to the settings object's user-name field.
    /// </summary>
    [System.ComponentModel.DefaultValue("")]
    public string User {
      get {
        try {
          return obj.GetUserName();
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
      set {
        try {
          obj.SetUserName(value);
        }
        catch (QuickBooksInterop.EngineException ex) {
          throw new ZenviRioException(ex);
        }
      }
    }
    
    /// <summary>
    /// Disposes the wrapped object when one is present and then clears the reference; a second call
    /// finds obj null and does nothing.
    /// </summary>
    public void Dispose() {
      if ((obj != null)) {
        if ((obj is System.IDisposable)) {
          obj.Dispose();
        }
      }
      // After Dispose, every property throws NullReferenceException, which is not converted to
      // ZenviRioException.
      obj = null;
    }
    
    /// <summary>
    /// Clones the wrapped settings object and wraps the clone, so the copy holds its own settings
    /// object; after Dispose this throws NullReferenceException.
    /// </summary>
    public object Clone() {
      return new QWCFileInfo(((QuickBooksInterop.QwcFileSettings)(obj.Clone())));
    }
    
    /// <summary>
    /// EditorBrowsable Never hides this member from IntelliSense while it still satisfies
    /// IDescriptiveProps.
    /// </summary>
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
    public string[] GetDescriptiveProps() {
      // An is test on null is false, so after Dispose this returns an empty array instead of
      // throwing.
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
      // present, including after Dispose.
      if ((obj is QuickBooksInterop.IDescriptiveProps)) {
        return obj.GetShouldSerialize();
      }
      else {
        return false;
      }
    }
  }
}
