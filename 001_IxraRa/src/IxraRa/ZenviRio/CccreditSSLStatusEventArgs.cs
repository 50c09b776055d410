using System;
namespace IxraRa.ZenviRio{
 /// <summary>
 /// Read-only message from the secure connection layer.
 /// </summary>
 public class CccreditSSLStatusEventArgs : EventArgs{
internal string Charset = null;
internal string _Message = null;
public string Message {
get {
 return _Message;
}
}//end Message
} // end CccreditSSLStatusEventArgs
} // end namespace
