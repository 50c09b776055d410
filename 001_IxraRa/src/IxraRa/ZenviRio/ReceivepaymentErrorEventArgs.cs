using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio {
  /// <summary>
  /// Error details passed to handlers; fields are set internally and read-only to handlers.
  /// </summary>
  public class ReceivepaymentErrorEventArgs : EventArgs {

    internal String Charset = null;

    /// <summary>
    /// The Error Code returned by QBWC.
    /// </summary>
    public int ErrorCode {
      get {
        return _ErrorCode;
      }
    }
    /// <summary>
    /// Zero until an error code is assigned.
    /// </summary>
    internal int _ErrorCode = 0;

    /// <summary>
    /// The Description returned by QBWC.
    /// </summary>
    public string Description {
      get {
        return _Description;
      }
    }
    internal String _Description = null;
    public ReceivepaymentErrorEventArgs() {
    }
  }
}
