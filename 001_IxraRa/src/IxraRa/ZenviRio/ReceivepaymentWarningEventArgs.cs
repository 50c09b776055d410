using System;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio {
  /// <summary>
  /// Warning details passed to handlers; values are read-only to handlers.
  /// </summary>
  public class ReceivepaymentWarningEventArgs : EventArgs {

    internal String Charset = null;

    /// <summary>
    /// The Warning Code returned by QBWC.
    /// </summary>
    public int Code {
      get {
        return _Code;
      }
    }
    /// <summary>
    /// Zero until a warning code is assigned.
    /// </summary>
    internal int _Code = 0;

    /// <summary>
    /// The Description returned by QBWC.
    /// </summary>
    public string Description {
      get {
        return _Description;
      }
    }
    internal String _Description = null;
    public ReceivepaymentWarningEventArgs() {
    }
  }
}
