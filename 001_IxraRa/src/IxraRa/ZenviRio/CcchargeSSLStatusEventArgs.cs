/*
 * Event data carrying one read-only SSL status message, set only within this assembly.
 */
using System;

namespace IxraRa.ZenviRio {
  public class CcchargeSSLStatusEventArgs : EventArgs {
    public string Message {
      get {
        return _Message;
      }
    }

    internal string Charset = null;

    internal string _Message = null;
  }
}
