/*
 * Read-only event data for a warning: a numeric code and its description, both held in internal
 * fields that only this assembly can set.
 */
namespace IxraRa.ZenviRio {
  using System;

  public class CcchargeWarningEventArgs : EventArgs {
    public int Code {
      get {
        return _Code;
      }
    }

    public string Description {
      get {
        return _Description;
      }
    }

    internal string Charset = null;

    internal int _Code = 0;
    internal string _Description = null;
  }
}
