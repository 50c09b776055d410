namespace IxraRa.ZenviRio{
using System;




















/// <summary>
/// Shows the progress of the SSL/TLS handshake. 
/// 
/// </summary>
public class BillpaymentSSLStatusEventArgs : EventArgs{

  internal string Charset = null;

  /// <summary>
  /// Null until the component sets it; handlers see one message per handshake step.
  /// </summary>
  internal string _Message = null;
  /// <summary>
  /// The status message.
  /// </summary>
  public string Message{
    get { return _Message;}
  }


      }
}
