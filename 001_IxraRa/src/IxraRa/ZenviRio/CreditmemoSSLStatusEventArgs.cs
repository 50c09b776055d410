using System;
using QuickBooksInterop;
namespace IxraRa.ZenviRio {
/// <summary>
///    This event is fired every time a new status line is either sent to or received from the
///    server.
/// </summary>
public class CreditmemoSSLStatusEventArgs : EventArgs {
  internal string Charset = null;

  /// <summary>
  /// Null until the component assigns a line; handlers should allow for null.
  /// </summary>
  internal string _Message = null;
  public string Message {
    get { return _Message; }
  }

}
}
