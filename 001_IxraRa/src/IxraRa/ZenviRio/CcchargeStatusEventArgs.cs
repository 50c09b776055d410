/*
 * Event data carrying one read-only status message, set only within this assembly.
 */
using System;

namespace IxraRa.ZenviRio {
  public class CcchargeStatusEventArgs : EventArgs {
    public string Message {
      get {
        return _Message;
      }
    }

    internal string Charset = null;

    internal string _Message = null;
  }
}
