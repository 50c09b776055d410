using System;
using IxraRa.ZenviRio;
namespace IxraRa.ZenviRio {
/// <summary>
///    This event type conveys information about warnings.
/// </summary>
public class CreditmemoWarningEventArgs : EventArgs {
  internal string Charset = null;

  /// <summary>
  /// Zero until the raising component sets it.
  /// </summary>
  internal int _Code = 0;
  public int Code {
    get { return _Code; }
  }

  internal string _Description = null;
  public string Description {
    get { return _Description; }
  }

}
}
