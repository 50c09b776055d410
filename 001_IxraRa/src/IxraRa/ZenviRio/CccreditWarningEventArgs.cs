using System;
namespace IxraRa.ZenviRio{
 /// <summary>
 /// Warning data with a numeric code and a text description, both read-only for handlers.
 /// </summary>
 public class CccreditWarningEventArgs : EventArgs{
internal string Charset = null;
internal int _Code = 0;
public int Code {
get {
 return _Code;
}
}//end Code
internal string _Description = null;
public string Description {
get {
 return _Description;
}
}//end Description
} // end CccreditWarningEventArgs
} // end namespace
