''' <summary>
''' Target of the import in frmManualMatchingNET.GridCommands.vb. What that file uses is declared in Module1 and the
''' forms, so the module holds nothing.
''' </summary>
Module CustomToolbarBuilder
End Module
