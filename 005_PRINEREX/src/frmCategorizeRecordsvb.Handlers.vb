''' <summary>
''' Closing the categorize window: the settings recordset its Load opened is closed, as
''' frmCategoryTypes does with its own.
''' </summary>
Partial Public Class frmCategorizeRecordsvb

    Private Sub frmCategorizeRecordsvb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If rsttblPersistent3CategoryType.State <> 0 Then rsttblPersistent3CategoryType.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmCategorizeRecordsvb.frmCategorizeRecordsvb_FormClosing " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ' Fills dsCCCatTypes, the category choices the rule grids attach; Load runs it before them.
    Sub LoadCCCatTypes()
        LoadCatTypes(Me, dsCCCatTypes, cmdCCCatTypesBRD, daCCCatTypesBRD, cmdCCCatTypes, daCCCatTypes)
    End Sub

End Class
