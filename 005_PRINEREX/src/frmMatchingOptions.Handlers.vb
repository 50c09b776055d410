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

    ' The category list grid and its menu, as in frmCategoryTypes, which shows the same list.
    Private Sub ugCCBankCatList_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugCCBankCatList.InitializeLayout
        Dim intstep As Integer = 102
        Try
            intstep = 104
            ' Overrides the designer's False so each row has a selector for picking the single row
            ' that Delete requires.
            Me.ugCCBankCatList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

            intstep = 106
            Me.ugCCBankCatList.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            intstep = 108
            ' Drops the designer's highlight colours for the active row.
            Me.ugCCBankCatList.DisplayLayout.Override.ActiveRowAppearance.Reset()

            intstep = 110
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("CardName").Header.Caption = "Name"
            intstep = 112
            ' CardName is the only visible column, so it takes the grid width less 40. The numeric
            ' link narrows it to width less 200 when RecordType is shown.
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("CardName").Width = Me.ugCCBankCatList.Width - 40
            intstep = 114
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Record_Type (unique number)"
            intstep = 116
            ' sourceseq, RecordType and fldCCTText1 are hidden but must stay in the query, because
            ' the command builder needs them to generate the update and delete commands.
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("RecordType").Hidden = True
            intstep = 118
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
            intstep = 120
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("fldCCTText1").Hidden = True
            intstep = 122

        Catch ex As Exception
            intstep = 124
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.ugCCBank_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 126
        End Try
    End Sub

    Private Sub mnuAddBankRowCatList_Click(sender As Object, e As EventArgs) Handles mnuAddBankRowCatList.Click
        Dim intstep As Integer = 128
        Try
            intstep = 130

            intstep = 132
            Dim drnewrow As DataRow
            Dim cmddelete As New System.Data.SqlClient.SqlCommand

            intstep = 134
            Dim cmddeleteBRD As New System.Data.OleDb.OleDbCommand

            intstep = 136
            intstep = 138
            ' Holds the raw scalar result, which is DBNull when the table has no rows.
            Dim iExempt As Object = 0
            intstep = 140
            drnewrow = dsCLBankCat.Tables(0).NewRow
            intstep = 142
            Select Case intDatabase
                Case 1
                    intstep = 144
                    cmddeleteBRD.Connection = cnnhomebrd
                    intstep = 146
                    ' The maximum is taken over the whole table, including reserved rows below 10,
                    ' not just the rows shown.
                    cmddeleteBRD.CommandText = "Select max(RecordType) from TBLCREDITCARDTYPES"
                    intstep = 148
                    iExempt = cmddeleteBRD.ExecuteScalar
                    intstep = 150
                Case 2
                    intstep = 152
                    cmddelete.Connection = cnnhome
                    intstep = 154
                    cmddelete.CommandText = "Select max(RecordType) from TBLCREDITCARDTYPES"
                    intstep = 156
                    iExempt = cmddelete.ExecuteScalar
                    intstep = 158
            End Select

            intstep = 160
            ' Next RecordType: an empty table gives 10, a maximum of 7 gives 10, and a maximum of
            ' 14 gives 15. This keeps new types out of the reserved single-digit range.
            If IsDBNull(iExempt) Then
                intstep = 162
                drnewrow("RecordType") = 10
                intstep = 164
            Else
                intstep = 166
                If iExempt < 10 Then
                    intstep = 168
                    drnewrow("RecordType") = 10
                    intstep = 170
                Else
                    intstep = 172
                    drnewrow("RecordType") = iExempt + 1
                    intstep = 174
                End If
                intstep = 176
            End If

            intstep = 178
            ' The placeholder name keeps the new row from failing the empty-name check on the next
            ' Save.
            drnewrow("CardName") = "New Record"
            intstep = 180
            Me.dsCLBankCat.Tables(0).Rows.Add(drnewrow)

            intstep = 182
            ' Commits any pending grid edit before the adapter runs. Update writes every changed
            ' row in the dataset, not only the new one.
            Me.ugCCBankCatList.UpdateData()

            intstep = 184
            Select Case intDatabase
                Case 1
                    intstep = 186
                    Me.daCLBankCatBRD.Update(Me.dsCLBankCat)
                    intstep = 188
                Case 2
                    intstep = 190
                    Me.daCLBankCat.Update(Me.dsCLBankCat)
                    intstep = 192
            End Select
            'fine.  reload grid.  This will refresh the display, thus confirming the update to the User
            LoadbankCCGridCatList()

            intstep = 194
            MsgBox("Done.  Your new record is at the bottom of the list.")
            intstep = 196
        Catch ex As Exception
            intstep = 198
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.mnuAddBankRow_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 200
        End Try
    End Sub

    Private Sub mnuDeleteBankRowCatList_Click(sender As Object, e As EventArgs) Handles mnuDeleteBankRowCatList.Click
        Dim intstep As Integer = 302
        Try
            intstep = 304
            ' OK continues, and any other answer leaves without deleting.
            Dim results As DialogResult = MessageBox.Show("As a general rule - you do not need to delete.  If you are simply 'tidying up', stop here and click 'CANCEL'." & vbCrLf & vbCrLf & "Only delete records if there is a specific reason to do so.  Deleting types already in use will cause mismatching", "Click 'Cancel' if you are simply tidying up or are unsure", MessageBoxButtons.OKCancel)

            intstep = 306
            If results = DialogResult.OK Then
                intstep = 308
            Else
                intstep = 310
                Exit Sub
            End If

            intstep = 314
            ' Exactly one selected row is required. More than one is refused and the user is sent
            ' to Delete All.
            If Me.ugCCBankCatList.Selected.Rows.Count = 0 Then
                intstep = 316
                MessageBox.Show("Please select a row to delete", "No Row Selected")
                intstep = 318
                Exit Sub
            End If

            If Me.ugCCBankCatList.Selected.Rows.Count > 1 Then
                intstep = 322
                MessageBox.Show("Please select only one row to delete, or use the Delete All Rows option", "Multiple Rows Selected")
                intstep = 324
                Exit Sub
            End If

            intstep = 328
            ' DeleteSelectedRows only marks the rows in the dataset. The adapter Update below
            ' removes them from the database.
            Me.ugCCBankCatList.DeleteSelectedRows()

            intstep = 330
            Me.ugCCBankCatList.UpdateData()

            intstep = 332
            Select Case intDatabase
                Case 1
                    intstep = 334
                    Me.daCLBankCatBRD.Update(Me.dsCLBankCat)
                    intstep = 336
                Case 2
                    intstep = 338
                    Me.daCLBankCat.Update(Me.dsCLBankCat)
                    intstep = 340
            End Select
            intstep = 342
        Catch ex As Exception
            intstep = 344
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.mnuDeleteBankRow_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 346
        End Try
    End Sub

    Private Sub cmdExportToExcelCatList_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelCatList.Click
        Dim intstep As Integer = 464
        Try
            intstep = 466
            ' The file name includes the date as yyyyMMdd, so exports on the same day reuse one
            ' file. The remote path adds its own backslash before Reports, while the local path
            ' appends "Reports\" directly, so globalstrdefaultdirVB must already end in a
            ' backslash.
            If boluseRemoteReportsDirectories = True Then
                intstep = 468
                UltraGridExcelExporter1.Export(ugCCBankCatList, strRemoteReportsDirectory & "\Reports\" & "Transaction_Types_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                intstep = 470
                ' Opens the exported file with whatever program Windows associates with .xls.
                Process.Start(strRemoteReportsDirectory & "\Reports\" & "Transaction_Types_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                intstep = 472
            Else
                intstep = 474
                UltraGridExcelExporter1.Export(ugCCBankCatList, globalstrdefaultdirVB & "Reports\" & "Transaction_Types_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                intstep = 476
                Process.Start(globalstrdefaultdirVB & "Reports\" & "Transaction_Types_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                intstep = 478
            End If
            intstep = 480
        Catch ex As Exception
            intstep = 482
            ' Error 5 and error 57 get specific guidance. Every other error falls through to the
            ' generic message.
            Select Case Err.Number
                ' Error 5 is answered by telling the user to close and reopen the form before
                ' exporting again.
                Case = 5
                    intstep = 484
                    MsgBox("There was an earlier Excel export which did not complete.  Please close this form - and then re-open it.  You will then be able to export to Excel.", MsgBoxStyle.OkOnly, "Close and re-open this form")
                    intstep = 486
                ' Error 57 is shown when the target file is still open in Excel and cannot be
                ' written.
                Case = 57
                    intstep = 488
                    MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", MsgBoxStyle.OkOnly, "An earlier copy is open in Excel")
                    intstep = 490
                Case Else
                    intstep = 492
                    MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdExportToExcel_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
                    intstep = 494
            End Select
            intstep = 496
        End Try
    End Sub

    Private Sub cmdDisplayRecordTypeNumber2CatList_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdDisplayRecordTypeNumber2CatList.LinkClicked
        Dim intstep As Integer = 498
        Try
            intstep = 500
            ' Shows the hidden RecordType column and narrows CardName to make room. The column
            ' stays visible until the form is reopened.
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("RecordType").Hidden = False
            intstep = 502
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("CardName").Width = Me.ugCCBankCatList.Width - 200

            intstep = 504
            MessageBox.Show("Do NOT change any numerical values unless specifically instructed to.  Improper changes can result in mismatching.", "Do not change any numerical values")
            intstep = 506
        Catch ex As Exception
            intstep = 508
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdDisplayRecordTypeNumber2_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 510
        End Try
    End Sub

    ''' <summary>
    ''' Fills dsCCCatTypes, the category choices (RecordType shown as CardName) the rule grids'
    ''' InitializeLayout attaches to their RecordType column; Load runs it before the rule grids.
    ''' </summary>
    Sub LoadCCCatTypes()
        On Error GoTo ErrorTrap
        dsCCCatTypes = New DataSet
        Select Case intDatabase
            Case 1 'BRD
                cmdCCCatTypesBRD.CommandText = "SELECT RecordType, CardName FROM TBLCREDITCARDTYPES ORDER BY CardName"
                cmdCCCatTypesBRD.Connection = cnnhomebrd
                daCCCatTypesBRD.SelectCommand = cmdCCCatTypesBRD
                daCCCatTypesBRD.Fill(dsCCCatTypes)
            Case 2 'SQL
                cmdCCCatTypes.CommandText = "SELECT RecordType, CardName FROM TBLCREDITCARDTYPES ORDER BY CardName"
                cmdCCCatTypes.Connection = cnnhome
                daCCCatTypes.SelectCommand = cmdCCCatTypes
                daCCCatTypes.Fill(dsCCCatTypes)
        End Select
        Exit Sub
ErrorTrap:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & Me.Name & ".LoadCCCatTypes" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

End Class
