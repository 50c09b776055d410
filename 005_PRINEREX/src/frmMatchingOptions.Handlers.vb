''' <summary>
''' The many-to-many save, the G/L rules export (as frmCategorizeRecordsvb's) and the category list
''' grid's handlers (as frmCategoryTypes', which shows the same list).
''' </summary>
Partial Public Class frmMatchingOptions

    ''' <summary>
    ''' The many-to-many settings are among MatchingOptionControls, so the one-to-one save writes
    ''' them; called from another sender it saves without closing the form.
    ''' </summary>
    Private Sub cmdSaveManyToMany_Click(sender As Object, e As EventArgs) Handles cmdSaveManyToMany.Click
        cmdSaveandClose_Click(sender, e)
    End Sub

    Private Sub cmdExportToExcelGL_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelGL.Click
        ExportRulesGrid(ugCCGL, "Rules_GL_", "cmdExportToExcelGL_Click")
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


    ''' <summary>
    ''' "Set date range/tolerance" on the Matching Field and Date pages: opens the Settings/Tolerances
    ''' page of the same tab control.
    ''' </summary>
    Private Sub UltraFormattedLinkLabelSetOptions_From_MatchTab_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles UltraFormattedLinkLabelSetOptions_From_MatchTab.LinkClicked, UltraFormattedLinkLabelSetOptions_From_DateTab.LinkClicked
        Try
            UltraTabControlMR2.SelectedTab = UltraTabControlMR2.Tabs("Settings")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.UltraFormattedLinkLabelSetOptions_From_MatchTab_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ' The category list grid and its menu work as frmCategoryTypes', which shows the same list.
    Private Sub ugCCBankCatList_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugCCBankCatList.InitializeLayout
        CatListLayout(ugCCBankCatList, "PRINEREX.frmMatchingOptions")
    End Sub

    Private Sub mnuAddBankRowCatList_Click(sender As Object, e As EventArgs) Handles mnuAddBankRowCatList.Click
        CatListAddRow(ugCCBankCatList, dsCLBankCat, daCLBankCatBRD, daCLBankCat, AddressOf LoadbankCCGridCatList, "PRINEREX.frmMatchingOptions")
    End Sub

    Private Sub mnuDeleteBankRowCatList_Click(sender As Object, e As EventArgs) Handles mnuDeleteBankRowCatList.Click
        CatListDeleteRow(ugCCBankCatList, dsCLBankCat, daCLBankCatBRD, daCLBankCat, "PRINEREX.frmMatchingOptions")
    End Sub

    Private Sub cmdExportToExcelCatList_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelCatList.Click
        ExportRulesGrid(ugCCBankCatList, "Transaction_Types_", "cmdExportToExcel_Click")
    End Sub

    Private Sub cmdDisplayRecordTypeNumber2CatList_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdDisplayRecordTypeNumber2CatList.LinkClicked
        CatListShowRecordType(ugCCBankCatList, "PRINEREX.frmMatchingOptions")
    End Sub

    ' Fills dsCCCatTypes, the category choices the rule grids attach; Load runs it before them.
    Sub LoadCCCatTypes()
        LoadCatTypes(Me, dsCCCatTypes, cmdCCCatTypesBRD, daCCCatTypesBRD, cmdCCCatTypes, daCCCatTypes)
    End Sub

End Class
