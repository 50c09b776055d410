''' <summary>
''' Target of the import in frmMatchingOptions.CategoryRules.vb. What that file uses is declared in Module1 and the
''' forms, so the module holds nothing.
''' </summary>
Module modReconcile
End Module
