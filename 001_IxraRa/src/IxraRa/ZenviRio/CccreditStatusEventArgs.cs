using System;
namespace IxraRa.ZenviRio{
 /// <summary>
 /// Read-only general status message for handlers.
 /// </summary>
 public class CccreditStatusEventArgs : EventArgs{
internal string Charset = null;
internal string _Message = null;
public string Message {
get {
 return _Message;
}
}//end Message
} // end CccreditStatusEventArgs
} // end namespace
