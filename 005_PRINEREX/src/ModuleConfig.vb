''' <summary>
''' Target of the import in frmMainNET.15.vb. What that file uses is declared in Module1 and the
''' forms, so the module holds nothing.
''' </summary>
Module ModuleConfig
End Module
