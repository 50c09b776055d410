using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio {
  /// <summary>
  /// Carries one progress message about the secure connection.
  /// </summary>
  public class ReceivepaymentSSLStatusEventArgs : EventArgs {

    internal String Charset = null;

    /// <summary>
    /// The current status message for the SSL connection.
    /// </summary>
    public string Message {
      get {
        return _Message;
      }
    }
    /// <summary>
    /// Null until the message is assigned internally.
    /// </summary>
    internal String _Message = null;
    public ReceivepaymentSSLStatusEventArgs() {
    }
  }
}
