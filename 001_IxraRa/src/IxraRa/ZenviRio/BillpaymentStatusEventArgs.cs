namespace IxraRa.ZenviRio{
using System;




















/// <summary>
/// This event is fired to indicate changes in the connection.
/// 
/// </summary>
public class BillpaymentStatusEventArgs : EventArgs{

  internal string Charset = null;

  /// <summary>
  /// Null until the component sets it before raising the event.
  /// </summary>
  internal string _Message = null;
  /// <summary>
  /// A description of the connection status.
  /// </summary>
  public string Message{
    get { return _Message;}
  }


      }
}
