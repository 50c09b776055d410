/*
 * Read-only event data for an error: a numeric code and its description, both held in internal
 * fields that only this assembly can set.
 */
namespace IxraRa.ZenviRio {
  using System;

  public class CcchargeErrorEventArgs : EventArgs {
    public int ErrorCode {
      get {
        return _ErrorCode;
      }
    }

    public string Description {
      get {
        return _Description;
      }
    }

    internal string Charset = null;

    internal int _ErrorCode = 0;
    internal string _Description = null;
  }
}
