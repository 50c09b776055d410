/*
 * Event data for a warning: an integer code and a description, both set inside the assembly and
 * read-only to handlers.
 */
using System;
using QuickBooksInterop;
namespace IxraRa.ZenviRio
{
public  class  AccountWarningEventArgs
:
EventArgs
{
internal string  Charset  =  null  ;

internal int  _Code  =  0;public int
Code
{
get
{
return _Code;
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
