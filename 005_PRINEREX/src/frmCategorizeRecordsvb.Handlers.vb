''' <summary>
''' Closing the categorize window: the settings recordset its Load opened is closed, as
''' frmCategoryTypes does with its own. The rule grids' menus and Save and rerun.
''' </summary>
Partial Public Class frmCategorizeRecordsvb

    Private Sub frmCategorizeRecordsvb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If rsttblPersistent3CategoryType.State <> ADODB.ObjectStateEnum.adStateClosed Then rsttblPersistent3CategoryType.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmCategorizeRecordsvb.frmCategorizeRecordsvb_FormClosing " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ' The rule grids' menus (CategoryGrids.vb); each grid's Save Changes is cmdSave_Click.
    Private Sub mnuAddRow_Click(sender As Object, e As EventArgs) Handles mnuAddBankRow.Click, mnuAddGLRow.Click
        RuleAddRow(If(sender Is mnuAddBankRow, dsBankCat, dsGLCat), "PRINEREX.frmCategorizeRecordsvb")
    End Sub

    Private Sub mnuDeleteRows_Click(sender As Object, e As EventArgs) Handles mnuDeleteBankRow.Click, mnuDeleteGLRow.Click, mnuDeleteAllBankRows.Click, mnuDeleteAllGLRows.Click
        RuleDeleteRows(If(sender Is mnuDeleteBankRow OrElse sender Is mnuDeleteAllBankRows, ugCCBank, ugCCGL), sender Is mnuDeleteAllBankRows OrElse sender Is mnuDeleteAllGLRows, "PRINEREX.frmCategorizeRecordsvb")
    End Sub

    ''' <summary>
    ''' Saves the rules silently and, unless the save stopped, asks the listener to re-run them as
    ''' frmMatchingOptions' Save and rerun does: the bank rules, then the GL rules (each grid's
    ''' Rerun only its own).
    ''' </summary>
    Private Sub cmdSaveandRerun_Click(sender As Object, e As EventArgs) Handles cmdSaveandRerun.Click, mnuBankRerun.Click, mnuGLRerun.Click
        Try
            bolSuppressRulesSavedMsg = True
            cmdSave_Click()
            bolSuppressRulesSavedMsg = False
            If bolSaveCancelled_Ran = True Then Exit Sub
            Application.UseWaitCursor = True
            If sender IsNot mnuGLRerun Then RaiseEvent frmcategorizerecordsvb(0, "RERUN_BR_CATEGORIES_Bank", "")
            If sender IsNot mnuBankRerun Then RaiseEvent frmcategorizerecordsvb(0, "RERUN_BR_CATEGORIES_GL", "")
            Application.UseWaitCursor = False
            MessageBox.Show("Rules applied against transactions successfully.")
        Catch ex As Exception
            Application.UseWaitCursor = False
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmCategorizeRecordsvb.cmdSaveandRerun_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ' Fills dsCCCatTypes, the category choices the rule grids attach; Load runs it before them.
    Sub LoadCCCatTypes()
        LoadCatTypes(Me, dsCCCatTypes, cmdCCCatTypesBRD, daCCCatTypesBRD, cmdCCCatTypes, daCCCatTypes)
    End Sub

End Class
