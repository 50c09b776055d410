/*
 * Event data carrying one status message, readable by handlers and set only inside the assembly.
 */
using System;
using QuickBooksInterop;
namespace IxraRa.ZenviRio
{
public  class  AccountStatusEventArgs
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
