/*
 * Event data carrying one SSL status message that callers outside the assembly can only read.
 */
using System;
using QuickBooksInterop;
namespace IxraRa.ZenviRio
{
public  class  AccountSSLStatusEventArgs
:
EventArgs
{
internal string  Charset  =  null  ;

internal string  _Message  =  null;public string
Message
{
get
{
return _Message;
}
}

}
}
