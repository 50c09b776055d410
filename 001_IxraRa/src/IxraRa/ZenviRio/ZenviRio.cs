/*
 * Wraps license verification. CheckLicense sets the NuGetCore flag from plat and calls Verify.
 * Only if Verify throws does it show a dialog with a code letter and the node id, and it opens the
 * vendor site when the user picks OK. CheckCtrlLicense clears its ref outputs, sets nodeId, then
 * lets Verify fill verCode and origEntry for ctlid.
 */
using System;
using QuickBooksInterop;
namespace IxraRa.ZenviRio
{
/// <exclude/>
[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)][System.ComponentModel.Browsable(false)][System.Runtime.InteropServices.ComVisible(false)]  public  class  ZenviRio
{
public
   static
void     CheckLicense
(
string	 plat
)
{    int	 ___uinfo_code
    =
0;
    string	 ___uinfo_sndserial
    =
null;
try
      {
// Equals is ordinal and case-sensitive, so only the exact lower-case string sets the flag, and a
// null plat gives false.
LicenseHelper
.NuGetCore
     =
"nugetcore"
    .
Equals
(
plat
)
;
LicenseHelper
.Verify
(
0 ,
null
,
 ref 
___uinfo_code
,
        ref 
___uinfo_sndserial
 ,
 false
)
     ;
}
      catch
    (
Exception
)
    {
char
 ___chr
    =
(
char
)
(
65
    +
___uinfo_code
 )
 ;
string
 ___msgformat 
    =
"A valid license must be installed before using this product. Click OK below to visit our site and obtain trial keys. [Code {0}: NodeId: {1}]"
 ;
if
(
LicenseHelper
.ShowMessage
(
String
.Format
(
___msgformat
,
___chr
,
 
NodeIdentity
.GetNodeId
(
)
 
)
,
"QuickBooks Integrator 2022 .NET Edition"
 ,
DialogButtons
.OKCancel
 )
==
DialogAnswer
.OK
)
{
string
 ___siteUrl
 
=
"http://lic.vendor.example/lic/?prod=DBNHA"
;
// A null or empty plat leaves the platform parameter out of the query string.
if
(
!
String
.IsNullOrEmpty
(
plat
)
)
___siteUrl
 
+=
"&a="
 
+
plat
 
 ;
___siteUrl
 
+=
"&code="
 
+
___chr
.ToString
(
)
 
+
"&bld="
 
+
"8741"
 
+
"&nodeid="
 
+
NodeIdentity
.GetNodeId
(
)
 
+
"&sno="
 
+
___uinfo_sndserial
 ;
System.Diagnostics.Process.Start
        (
___siteUrl
)
;

}

}

}

public
   static
void     CheckCtrlLicense
(
int	 ctlid ,
 ref 
int	 verCode ,
 ref 
string	 origEntry ,
 ref 
string	 nodeId
)
{
verCode
  =
0
;
origEntry
  =
null
;
nodeId
  =
NodeIdentity
.GetNodeId
(
)
;
LicenseHelper
.Verify
(
ctlid
,
null
,
 ref verCode ,
             ref origEntry ,
 false
)
;
}
}
}
