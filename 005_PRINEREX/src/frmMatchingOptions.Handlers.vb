''' <summary>
''' The many-to-many save, the rule buttons, the rule grids' menus and exports (as
''' frmCategorizeRecordsvb's) and the category list grid's handlers (as frmCategoryTypes', which shows
''' the same list).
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
                    MsgBox("There was an earlier Excel export which did not complete.  Please close this form - and then re-open it.  You will then be able to export to Excel.", MsgBoxStyle.OkOnly, "Close and re-open this form")
                Case 57
                    MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", MsgBoxStyle.OkOnly, "An earlier copy is open in Excel")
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

    ''' <summary>
    ''' Each rule button of the first page turns its rule on or off; User Defined only on SQL Server,
    ''' as lblRequiredAdvanced says.
    ''' </summary>
    Private Sub cmdRule_Click(sender As Object, e As EventArgs) Handles cmdAlphaMatch.Click, cmdChecktoCheck.Click, cmdVoidtoIssue.Click, cmdNonCheck.Click, cmdFuture2.Click
        Dim chk As CheckBox = chkfuture2
        Select Case True
            Case sender Is cmdAlphaMatch : chk = chkAlphaMatch
            Case sender Is cmdChecktoCheck : chk = chkChecktoCheck
            Case sender Is cmdVoidtoIssue : chk = chkVoidtoIssue
            Case sender Is cmdNonCheck : chk = chkNonCheck
            Case intDatabase <> enumDatabase.SQLServer
                MessageBox.Show(lblRequiredAdvanced.Text)
                Exit Sub
        End Select
        chk.Checked = Not chk.Checked
    End Sub

    ' Its label: the earliest days are expressed as a negative (or 0).
    Private Sub numMMEarliest2_ValueChanged(sender As Object, e As EventArgs) Handles numMMEarliest2.ValueChanged
        If numMMEarliest2.Value > 0 Then numMMEarliest2.Value = -numMMEarliest2.Value
    End Sub

    ' The rule grids' menus and the category reset of the Category Rules tab (CategoryGrids.vb).
    Private Sub mnuAddRow_Click(sender As Object, e As EventArgs) Handles mnuAddBankRow.Click, mnuAddGLRow.Click
        RuleAddRow(If(sender Is mnuAddBankRow, dsBankCat, dsGLCat), "PRINEREX.frmMatchingOptions")
    End Sub

    Private Sub mnuDeleteRow_Click(sender As Object, e As EventArgs) Handles mnuDeleteBankRow.Click, mnuDeleteGLRow.Click
        RuleDeleteRows(If(sender Is mnuDeleteBankRow, ugCCBank, ugCCGL), False, "PRINEREX.frmMatchingOptions")
    End Sub

    Private Sub cmdExportToExcelBank_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelBank.Click
        ExportRulesGrid(ugCCBank, "Rules_Bank_", "cmdExportToExcelBank_Click")
    End Sub

    Private Sub cmdClearCategoriesUnmatchedRecords_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdClearCategoriesUnmatchedRecords.LinkClicked
        ClearUnmatchedCategories("PRINEREX.frmMatchingOptions")
    End Sub

    ' Fills dsCCCatTypes, the category choices the rule grids attach; Load runs it before them.
    Sub LoadCCCatTypes()
        LoadCatTypes(Me, dsCCCatTypes, cmdCCCatTypesBRD, daCCCatTypesBRD, cmdCCCatTypes, daCCCatTypes)
    End Sub

End Class
