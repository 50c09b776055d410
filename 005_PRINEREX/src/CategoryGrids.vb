''' <summary>
''' The category grids' work that frmCategorizeRecordsvb and frmMatchingOptions share (the rule grid and
''' category choice loads, adding and deleting rules, clearing the categories of unmatched records), and the handlers of frmMatchingOptions' category list grid, which work as
''' frmCategoryTypes' do on the same list. Each takes the form's own grid, data set, commands and
''' adapters; intDatabase 1 uses the OleDb (BRD) ones and 2 the SqlClient ones.
''' </summary>
Module CategoryGrids

    ' The rule columns the grid layouts arrange, for one side (BankorGL) of tblCreditCards.
    Private Const strCCRulesSQL As String = "SELECT sourceseq, fldCatInt07, ActiveCC, fldCatInt08, TextBank, fldCatInt01, fldCatInt09, fldCatText01, fldCatInt11, fldCatInt10, fldCatText02, fldCatInt12, fldCatInt14, fldCatInt02, fldCatInt03, fldCatInt04, fldCatInt05, fldCatInt13, fldCatInt06, MerchantOffsetStartGL, fldCatText05, RecordType, fldCatBool01, BankorGL FROM tblCreditCards WHERE BankorGL = "

    Private Sub FillCC(ByVal ds As DataSet, ByVal strSQL As String, ByVal cmdBRD As OleDb.OleDbCommand, ByVal daBRD As OleDb.OleDbDataAdapter, ByVal cmd As SqlClient.SqlCommand, ByVal da As SqlClient.SqlDataAdapter)
        Select Case intDatabase
            Case 1 'BRD
                cmdBRD.CommandText = strSQL
                cmdBRD.Connection = cnnhomebrd
                daBRD.SelectCommand = cmdBRD
                daBRD.Fill(ds)
            Case 2 'SQL
                cmd.CommandText = strSQL
                cmd.Connection = cnnhome
                da.SelectCommand = cmd
                da.Fill(ds)
        End Select
    End Sub

    Private Sub UpdateCC(ByVal ds As DataSet, ByVal daBRD As OleDb.OleDbDataAdapter, ByVal da As SqlClient.SqlDataAdapter)
        Select Case intDatabase
            Case 1
                daBRD.Update(ds)
            Case 2
                da.Update(ds)
        End Select
    End Sub

    Private Sub ShowLoadError(ByVal strProcedure As String)
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & strProcedure & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Fills ds anew with the category choices (RecordType shown as CardName) the rule grids'
    ''' InitializeLayout attaches to their RecordType column; Load runs it before the rule grids.
    ''' </summary>
    Friend Sub LoadCatTypes(ByVal frm As Form, ByRef ds As DataSet, ByVal cmdBRD As OleDb.OleDbCommand, ByVal daBRD As OleDb.OleDbDataAdapter, ByVal cmd As SqlClient.SqlCommand, ByVal da As SqlClient.SqlDataAdapter)
        On Error GoTo ErrorTrap
        ds = New DataSet
        FillCC(ds, "SELECT RecordType, CardName FROM TBLCREDITCARDTYPES ORDER BY CardName", cmdBRD, daBRD, cmd, da)
        Exit Sub
ErrorTrap:
        ShowLoadError(frm.Name & ".LoadCCCatTypes")
    End Sub

    ''' <summary>
    ''' Loads one side's category rules (tblCreditCards rows with BankorGL strSide, in rule order) into
    ''' ds and ug; rows added in the grid get BankorGL strSide. The command builder gives the adapter the
    ''' insert, update and delete commands the save uses.
    ''' </summary>
    Friend Sub LoadCCRules(ByVal frm As Form, ByVal strProcedure As String, ByRef ds As DataSet, ByVal strSide As String, ByVal ug As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal cmdBRD As OleDb.OleDbCommand, ByVal daBRD As OleDb.OleDbDataAdapter, ByRef cbBRD As OleDb.OleDbCommandBuilder, ByVal cmd As SqlClient.SqlCommand, ByVal da As SqlClient.SqlDataAdapter, ByRef cb As SqlClient.SqlCommandBuilder)
        On Error GoTo ErrorTrap
        ds = New DataSet
        FillCC(ds, strCCRulesSQL & "'" & strSide & "' ORDER BY fldCatInt07", cmdBRD, daBRD, cmd, da)
        Select Case intDatabase
            Case 1
                cbBRD = New OleDb.OleDbCommandBuilder(daBRD)
            Case 2
                cb = New SqlClient.SqlCommandBuilder(da)
        End Select
        ds.Tables(0).Columns("BankorGL").DefaultValue = strSide
        ug.DataSource = ds
        ug.DataBind()
        ug.DisplayLayout.Bands(0).Columns("BankorGL").Hidden = True
        Exit Sub
ErrorTrap:
        ShowLoadError(frm.Name & "." & strProcedure)
    End Sub

    ''' <summary>
    ''' The category list grid's layout: row selectors for picking the single row Delete requires,
    ''' editable, no active-row highlight; CardName (Name) takes the grid width less 40, the numeric link
    ''' narrowing it when RecordType is shown. RecordType, sourceseq and fldCCTText1 are hidden but stay in
    ''' the query, as the command builder needs them for the update and delete commands.
    ''' </summary>
    Friend Sub CatListLayout(ByVal ug As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal strForm As String)
        Try
            ug.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            ug.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            ug.DisplayLayout.Override.ActiveRowAppearance.Reset()
            ug.DisplayLayout.Bands(0).Columns("CardName").Header.Caption = "Name"
            ug.DisplayLayout.Bands(0).Columns("CardName").Width = ug.Width - 40
            ug.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Record_Type (unique number)"
            ug.DisplayLayout.Bands(0).Columns("RecordType").Hidden = True
            ug.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
            ug.DisplayLayout.Bands(0).Columns("fldCCTText1").Hidden = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & strForm & ".ugCCBank_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a "New Record" row (the placeholder passes the empty-name check on the next Save) with the
    ''' next RecordType over the whole table, kept out of the reserved single-digit range (none or a
    ''' maximum below 10 gives 10, else maximum + 1), writes every changed row and reloads the grid.
    ''' </summary>
    Friend Sub CatListAddRow(ByVal ug As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal ds As DataSet, ByVal daBRD As OleDb.OleDbDataAdapter, ByVal da As SqlClient.SqlDataAdapter, ByVal reload As Action, ByVal strForm As String)
        Try
            Dim drnewrow As DataRow
            Dim cmddelete As New System.Data.SqlClient.SqlCommand
            Dim cmddeleteBRD As New System.Data.OleDb.OleDbCommand
            ' Holds the raw scalar result, which is DBNull when the table has no rows.
            Dim iExempt As Object = 0
            drnewrow = ds.Tables(0).NewRow
            Select Case intDatabase
                Case 1
                    cmddeleteBRD.Connection = cnnhomebrd
                    cmddeleteBRD.CommandText = "Select max(RecordType) from TBLCREDITCARDTYPES"
                    iExempt = cmddeleteBRD.ExecuteScalar
                Case 2
                    cmddelete.Connection = cnnhome
                    cmddelete.CommandText = "Select max(RecordType) from TBLCREDITCARDTYPES"
                    iExempt = cmddelete.ExecuteScalar
            End Select
            If IsDBNull(iExempt) OrElse iExempt < 10 Then
                drnewrow("RecordType") = 10
            Else
                drnewrow("RecordType") = iExempt + 1
            End If
            drnewrow("CardName") = "New Record"
            ds.Tables(0).Rows.Add(drnewrow)
            ug.UpdateData()
            UpdateCC(ds, daBRD, da)
            reload()
            MsgBox("Done.  Your new record is at the bottom of the list.")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & strForm & ".mnuAddBankRow_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' After an OK to the warning, deletes the one selected row (none or several are refused) and
    ''' writes the change.
    ''' </summary>
    Friend Sub CatListDeleteRow(ByVal ug As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal ds As DataSet, ByVal daBRD As OleDb.OleDbDataAdapter, ByVal da As SqlClient.SqlDataAdapter, ByVal strForm As String)
        Try
            Dim results As DialogResult = MessageBox.Show("As a general rule - you do not need to delete.  If you are simply 'tidying up', stop here and click 'CANCEL'." & vbCrLf & vbCrLf & "Only delete records if there is a specific reason to do so.  Deleting types already in use will cause mismatching", "Click 'Cancel' if you are simply tidying up or are unsure", MessageBoxButtons.OKCancel)
            If results <> DialogResult.OK Then Exit Sub
            If ug.Selected.Rows.Count = 0 Then
                MessageBox.Show("Please select a row to delete", "No Row Selected")
                Exit Sub
            End If
            If ug.Selected.Rows.Count > 1 Then
                MessageBox.Show("Please select only one row to delete, or use the Delete All Rows option", "Multiple Rows Selected")
                Exit Sub
            End If
            ug.DeleteSelectedRows()
            ug.UpdateData()
            UpdateCC(ds, daBRD, da)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & strForm & ".mnuDeleteBankRow_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a rule to a rule grid's data set, numbered after the last (fldCatInt07, the rule #), as
    ''' CatListAddRow adds to the category list; the form's Save writes it.
    ''' </summary>
    Friend Sub RuleAddRow(ByVal ds As DataSet, ByVal strForm As String)
        Try
            Dim objLast As Object = ds.Tables(0).Compute("MAX(fldCatInt07)", "")
            Dim drnewrow As DataRow = ds.Tables(0).NewRow
            drnewrow("fldCatInt07") = If(IsDBNull(objLast), 1, objLast + 1)
            ds.Tables(0).Rows.Add(drnewrow)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & strForm & ".mnuAddBankRow_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected rules of a rule grid (with bolAll every rule) after the grid's own prompt;
    ''' the form's Save writes the change.
    ''' </summary>
    Friend Sub RuleDeleteRows(ByVal ug As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal bolAll As Boolean, ByVal strForm As String)
        Try
            If bolAll Then
                For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In ug.Rows
                    row.Selected = True
                Next
            End If
            If ug.Selected.Rows.Count = 0 Then
                MessageBox.Show("Please select a row to delete", "No Row Selected")
            Else
                ug.DeleteSelectedRows()
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & strForm & ".mnuDeleteBankRow_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' After an OK, clears the category (Text5) of every unmatched transaction (Audit 0), so the rules
    ''' can be applied to them again.
    ''' </summary>
    Friend Sub ClearUnmatchedCategories(ByVal strForm As String)
        Const strSQL As String = "UPDATE tblMasterBoth SET Text5 = NULL WHERE Audit = 0"
        Try
            If MessageBox.Show("Clear the category of every unmatched transaction?", "Clear the Categories", MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub
            Select Case intDatabase
                Case 1
                    Dim cmdBRD As New OleDb.OleDbCommand(strSQL, cnnhomebrd)
                    cmdBRD.ExecuteNonQuery()
                Case 2
                    Dim cmd As New SqlClient.SqlCommand(strSQL, cnnhome)
                    cmd.ExecuteNonQuery()
            End Select
            MsgBox("Done.")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & strForm & ".cmdClearCategoriesUnmatchedRecords_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the hidden RecordType column (until the form is reopened), narrowing CardName, with a warning.
    ''' </summary>
    Friend Sub CatListShowRecordType(ByVal ug As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal strForm As String)
        Try
            ug.DisplayLayout.Bands(0).Columns("RecordType").Hidden = False
            ug.DisplayLayout.Bands(0).Columns("CardName").Width = ug.Width - 200
            MessageBox.Show("Do NOT change any numerical values unless specifically instructed to.  Improper changes can result in mismatching.", "Do not change any numerical values")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & strForm & ".cmdDisplayRecordTypeNumber2_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

End Module
