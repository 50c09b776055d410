/*
 * Holds a name, a value and an enabled flag; name and value can be changed after construction, the
 * flag only through the constructor.
 */
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
namespace App.Channels {
internal sealed class NamedValue : NamedItemBase {
  private string name;
  private string value;
  private bool enabled;
  /// <summary>
  /// Defaults to an empty name and value, enabled.
  /// </summary>
  public NamedValue() : this("", "", true) {}
  public NamedValue(string name, string value) : this(name, value, true) {}
  public NamedValue(string name, string value, bool enabled) {
    this.name = name;
    this.value = value;
    this.enabled = enabled;
  }
  public string GetName() {
    string result = name;
    return result;
  }
  public string GetValue() {
    string result = value;
    return result;
  }
  public bool IsEnabled() {
    bool result = enabled;
    return result;
  }
  public void SetName(string text) {name = text;}
  public void SetValue(string text) {value = text;}
  /// <summary>
  /// MemberwiseClone copies the three fields; as they are strings and a bool, the copy shares no
  /// changeable state with the original.
  /// </summary>
  public override object Clone() {
    object copy = MemberwiseClone();
    return copy;
  }
} // NamedValue
} // App.Channels
