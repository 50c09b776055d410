namespace IxraRa.ZenviRio{
using System;




















/// <summary>
/// Information about errors during the connected session.
/// </summary>
public class BillpaymentErrorEventArgs : EventArgs{

  /// <summary>
  /// Charset is used only when decoding byte-valued properties to text; null leaves the choice to
  /// the decoder.
  /// </summary>
  internal string Charset = null;

  /// <summary>
  /// Zero until the component fills it before raising the event.
  /// </summary>
  internal Int32 _ErrorCode = 0;
  /// <summary>
  /// The error code.
  /// </summary>
  public Int32 ErrorCode{
    get { return _ErrorCode;}
  }

  internal string _Description = null;
  /// <summary>
  /// Description of the error.
  /// </summary>
  public string Description{
    get { return _Description;}
  }


      }
}
