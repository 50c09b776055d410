''' <summary>
''' The many-to-many save and the category list grid's menu, on the routines the one-to-one save
''' and the category rule exports already use.
''' </summary>
Partial Public Class frmMatchingOptions

    ''' <summary>
    ''' The many-to-many settings are among MatchingOptionControls, so the one-to-one save writes
    ''' them; called from another sender it saves without closing the form.
    ''' </summary>
    Private Sub cmdSaveManyToMany_Click(sender As Object, e As EventArgs) Handles cmdSaveManyToMany.Click
        cmdSaveandClose_Click(sender, e)
    End Sub

    ''' <summary>
    ''' A new, empty category row; cmdSaveCatList_v4 writes it to TBLCREDITCARDTYPES.
    ''' </summary>
    Private Sub mnuAddBankRowCatList_Click(sender As Object, e As EventArgs) Handles mnuAddBankRowCatList.Click
        Try
            dsCLBankCat.Tables(0).Rows.Add(dsCLBankCat.Tables(0).NewRow())
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.mnuAddBankRowCatList_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub mnuDeleteBankRowCatList_Click(sender As Object, e As EventArgs) Handles mnuDeleteBankRowCatList.Click
        Try
            ugCCBankCatList.DeleteSelectedRows()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.mnuDeleteBankRowCatList_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdExportToExcelGL_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelGL.Click
        ExportRulesGrid(ugCCGL, "Rules_GL_", "cmdExportToExcelGL_Click")
    End Sub

    Private Sub cmdExportToExcelCatList_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelCatList.Click
        ExportRulesGrid(ugCCBankCatList, "Rules_CatList_", "cmdExportToExcelCatList_Click")
    End Sub

    ''' <summary>
    ''' As frmCategorizeRecordsvb's rule exports: one .xls a day in the Reports folder, then opened.
    ''' </summary>
    Private Sub ExportRulesGrid(ByVal ug As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal strPrefix As String, ByVal strProcedure As String)
        Dim strFile As String
        Try
            If boluseRemoteReportsDirectories = True Then
                strFile = strRemoteReportsDirectory & "\Reports\" & strPrefix & Format(Date.Today, "yyyyMMdd") & ".xls"
            Else
                strFile = globalstrdefaultdirVB & "Reports\" & strPrefix & Format(Date.Today, "yyyyMMdd") & ".xls"
            End If
            UltraGridExcelExporter1.Export(ug, strFile)
            Process.Start(strFile)
        Catch ex As Exception
            Select Case Err.Number
                Case 5
                    MsgBox("There was an earlier Excel export which did not complete.  Please close this form - and then re-open it.  You will then be able to export to Excel.", 0 + 0, "Close and re-open this form")
                Case 57
                    MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", 0 + 0, "An earlier copy is open in Excel")
                Case Else
                    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions." & strProcedure & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            End Select
        End Try
    End Sub

End Class
