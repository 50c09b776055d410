using System;
using IxraRa.ZenviRio;
namespace IxraRa.ZenviRio {
/// <summary>
///    This event type gives information about errors.
/// </summary>
public class CreditmemoErrorEventArgs : EventArgs {
  /// <summary>
  /// Fields are internal so the raising component fills them in; callers only read through the
  /// getters.
  /// </summary>
  internal string Charset = null;

  internal int _ErrorCode = 0;
  public int ErrorCode {
    get { return _ErrorCode; }
  }

  internal string _Description = null;
  public string Description {
    get { return _Description; }
  }

}
}
