/*
 * Event data holding an integer error code and a description, both read-only to callers outside
 * the assembly.
 */
using System;
using QuickBooksInterop;
namespace IxraRa.ZenviRio
{
public  class  AccountErrorEventArgs
:
EventArgs
{
internal string  Charset  =  null  ;

internal int  _ErrorCode  =  0;public int
ErrorCode
{
get
{
return _ErrorCode;
}
}


internal string  _Description  =  null;public string
Description
{
get
{
return _Description;
}
}

}
}
