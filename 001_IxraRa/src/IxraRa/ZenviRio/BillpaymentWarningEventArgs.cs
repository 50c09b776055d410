namespace IxraRa.ZenviRio{
using System;




















/// <summary>
/// Reports warnings from the provider.
/// 
/// </summary>
public class BillpaymentWarningEventArgs : EventArgs{

  internal string Charset = null;

  /// <summary>
  /// Zero until filled; Description holds the matching text.
  /// </summary>
  internal Int32 _Code = 0;
  /// <summary>
  /// The warning code.
  /// </summary>
  public Int32 Code{
    get { return _Code;}
  }

  internal string _Description = null;
  /// <summary>
  /// The warning message.
  /// </summary>
  public string Description{
    get { return _Description;}
  }


      }
}
