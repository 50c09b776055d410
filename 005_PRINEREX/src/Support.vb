''' <summary>
''' Target of the import in frmMainNET.25.vb. What that file uses is declared in Module1 and the
''' forms, so the module holds nothing.
''' </summary>
Module Support
End Module
