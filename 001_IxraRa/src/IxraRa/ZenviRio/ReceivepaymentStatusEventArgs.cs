using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio {
  /// <summary>
  /// Carries the text describing the event that just occurred.
  /// </summary>
  public class ReceivepaymentStatusEventArgs : EventArgs {

    internal String Charset = null;

    /// <summary>
    /// Contains the string that was passed with the current event.  This string describes the event that just occurred.
    /// </summary>
    public string Message {
      get {
        return _Message;
      }
    }
    /// <summary>
    /// Null until the message is assigned internally; handlers cannot set it.
    /// </summary>
    internal String _Message = null;
    public ReceivepaymentStatusEventArgs() {
    }
  }
}
