using System;
namespace IxraRa.ZenviRio{
 /// <summary>
 /// Error data raised to handlers. Fields are set internally; handlers can only read them.
 /// </summary>
 public class CccreditErrorEventArgs : EventArgs{
internal string Charset = null;
internal int _ErrorCode = 0;
public int ErrorCode {
get {
 return _ErrorCode;
}
}//end ErrorCode
internal string _Description = null;
public string Description {
get {
 return _Description;
}
}//end Description
} // end CccreditErrorEventArgs
} // end namespace
