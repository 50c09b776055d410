' Runs the button and grid commands of the manual matching form, which has a bank grid and a GL
' grid side by side. Most handlers work on one of the two grids and pick it from the button that
' raised the event. The grids share the selection totals shown in PVCurrencyBank, PVCurrencyGL and
' PVCurrencyDiff. EnableButtons reads those totals and the selected row counts to decide which
' match commands are available, so handlers that reload or reset call it last. Bank-only, GL-only
' and force matches have no match logic of their own. Each one sets shared flags or values and
' then calls cmdMatchBanktoGL_Click. User layouts are kept per account as XML files under
' strdefaultdir\UserDefinedReports.
Imports ADODB
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports System.Xml
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinPrintPreviewDialog
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports PRINEREX.CustomToolbarBuilder
Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    Public Sub ClearGrids()
        ' Any runtime error jumps to the handler below, which reports the error in a message box
        ' and leaves the routine.
        On Error GoTo ErrorHandler
        ' Both cases do the same work. For any intDatabase value other than 1 or 2, both data sets
        ' are left as they are.
        Select Case intDatabase
            Case 1
                ' Clearing empties the tables of the existing data sets before the fields are
                ' pointed at new, empty DataSet objects.
                dsBankManMatching.Clear()
                dsGLManMatching.Clear()
                dsBankManMatching = New DataSet
                dsGLManMatching = New DataSet
            Case 2
                dsBankManMatching.Clear()
                dsGLManMatching.Clear()
                dsBankManMatching = New DataSet
                dsGLManMatching = New DataSet
        End Select
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ClearGrids " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnClearGrid_Click(sender As System.Object, e As System.EventArgs) Handles btnClearGrid.Click
        On Error GoTo ErrorHandler
        Call ClearGrids()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearGrid_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnSelectAllBank_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAllBank.Click
        On Error GoTo ErrorHandler

        ' Adds every row in the grid's collection to the selection. EnableButtons is not called
        ' here, so the match buttons keep their current state until another handler runs it.
        ugBankGrid.Selected.Rows.AddRange(ugBankGrid.Rows.All)

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnSelectAllBank_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub

    Private Sub btnUnselectAllBank_Click(sender As System.Object, e As System.EventArgs) Handles btnUnselectAllBank.Click
        On Error GoTo ErrorHandler

        ' Only the selection is emptied. The bank amount and count displays are not reset here.
        ugBankGrid.Selected.Rows.Clear()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnUnselectAllBank_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnSelectAllGL_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAllGL.Click
        On Error GoTo ErrorHandler

        ugGLGrid.Selected.Rows.AddRange(ugGLGrid.Rows.All)

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnSelectAllGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnUnselectAllGL_Click(sender As System.Object, e As System.EventArgs) Handles btnUnselectAllGL.Click
        On Error GoTo ErrorHandler

        ugGLGrid.Selected.Rows.Clear()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnUnselectAllGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnBankSaveLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnBankSaveLayout.Click
        On Error GoTo ErrorHandler

        ' The file name joins the account name from the command line with a fixed suffix. Each
        ' account therefore has one bank layout file, and each save replaces the previous one.
        ugBankGrid.DisplayLayout.SaveAsXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml")

        MsgBox("Layout saved.", MsgBoxStyle.OkOnly, "Ledgerline Apps")

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnBankSaveLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnGLSaveLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnGLSaveLayout.Click
        On Error GoTo ErrorHandler

        ' Same scheme as the bank layout, with the _GLManMatch suffix, so the bank and GL layouts
        ' of one account never overwrite each other.
        ugGLGrid.DisplayLayout.SaveAsXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml")

        MsgBox("Layout saved.", MsgBoxStyle.OkOnly, "Ledgerline Apps")

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnGLSaveLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnClearBankLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnClearBankLayout.Click
        On Error GoTo ErrorHandler

        ' The file is deleted and the message shown only when a saved layout exists. Without one,
        ' the handler goes straight to resetting the grid on screen.
        If IO.File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml") Then
            IO.File.Delete(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml")
            MsgBox("Layout cleared." & vbNewLine & "The default layout will be applied the next time you enter this account.", MsgBoxStyle.OkOnly, "Ledgerline Apps")
        Else
        End If
        ' Runs the grid's layout handler directly to put its column settings back on the current
        ' grid at once. eUGarg is passed in place of a real event argument.
        Call ugBankGrid_InitializeLayout(sender, eUGarg)
        ugBankGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearBankLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnClearGLLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnClearGLLayout.Click
        On Error GoTo ErrorHandler

        If IO.File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml") Then
            IO.File.Delete(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml")
            MsgBox("Layout cleared." & vbNewLine & "The default layout will be applied the next time you enter this account.", MsgBoxStyle.OkOnly, "Ledgerline Apps")
        Else
        End If

        ' The GL layout handler never reads sender or e, so the shared eUGarg argument has no
        ' effect on the result.
        Call ugGLGrid_InitializeLayout(sender, eUGarg)

        ' Runs after the layout is re-applied, so filters the user set stay cleared even though
        ' the handler turns row filtering back on.
        ugGLGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearGLLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Public Sub ResetTotals()
        On Error GoTo ErrorHandler

        ' Zeroes the amount totals that EnableButtons tests and the two count text boxes. The rows
        ' still selected in the grids are not unselected.
        PVCurrencyBank.Value = 0
        PVCurrencyGL.Value = 0
        PVCurrencyDiff.Value = 0
        txtSelectedCountBank.Text = 0
        txtSelectedCountGL.Text = 0
        PVCurrencyDiff.Value = 0

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ResetTotals " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Public Sub ClearLayouts()
        On Error GoTo ErrorHandler

        ' Affects only band 0 of each grid in memory. Saved layout files are not touched, and
        ' column visibility and captions stay as they are.
        ugGLGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
        ugBankGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

        ugGLGrid.DisplayLayout.Bands(0).SortedColumns.Clear()
        ugBankGrid.DisplayLayout.Bands(0).SortedColumns.Clear()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ClearLayouts " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Reloads both grids from the database and clears the selection totals.
    ''' </summary>
    Public Sub RefreshGrids()
        On Error GoTo ErrorHandler
        ' The order matters. Both grids are reloaded, then the totals are zeroed, then
        ' EnableButtons evaluates the buttons against those zeroed totals.
        FillBankGrid()
        FillGLGrid()
        ResetTotals()
        EnableButtons()
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.RefreshGrids " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Match Bank to GL needs rows on both sides netting to zero; Match Bank and Match GL need two
    ''' or more rows of their own side only, netting to zero; Force Match needs rows on both sides
    ''' that do not net to zero.
    ''' </summary>
    Private Sub EnableButtons()
        ' The selected row counts come from the grids, while the amounts come from the currency
        ' controls. Both must be current when this runs.
        Dim intBank As Integer = ugBankGrid.Selected.Rows.Count
        Dim intGL As Integer = ugGLGrid.Selected.Rows.Count
        ' Example: 2 bank rows and 1 GL row with a difference of 0 enable only Match Bank to GL.
        ' If the difference were 25.00, only Force Match would be enabled.
        cmdMatchBanktoGL.Enabled = intBank > 0 And intGL > 0 And PVCurrencyDiff.Value = 0
        ' Example: 1 bank row of 0.00 alone does not enable Match Bank because at least two rows
        ' are required. Any selected GL row also disables it.
        cmdMatchBank.Enabled = intBank > 1 And intGL = 0 And PVCurrencyBank.Value = 0
        cmdMatchGL.Enabled = intGL > 1 And intBank = 0 And PVCurrencyGL.Value = 0
        cmdForceMatch.Enabled = intBank > 0 And intGL > 0 And PVCurrencyDiff.Value <> 0
    End Sub

    ''' <summary>
    ''' The GL grid gets the bank grid's layout (see ugBankGrid_InitializeLayout), captioned
    ''' "Unmatched GL".
    ''' </summary>
    Private Sub ugGLGrid_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugGLGrid.InitializeLayout
        ' Errors anywhere in the layout setup are caught here and reported. One failing setting
        ' stops the remaining settings from being applied.
        Try
            With ugGLGrid.DisplayLayout
                .Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
                .Override.GroupByColumnsHidden = Infragistics.Win.DefaultableBoolean.True
                .GroupByBox.Hidden = True
                .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
                .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                .Override.RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand
                .Override.ActiveRowAppearance.Reset()
                .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                .Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.True
                ' The flag read from rsttblSystemPersistent decides the filtering style. When it
                ' is False, the form's UltraGridFilterUIProvider1 supplies the filter UI;
                ' otherwise a filter row with drop-down operand lists is used.
                If rsttblSystemPersistent.Fields("fldSysPersBoolean01").Value = False Then
                    .Override.FilterUIProvider = Me.UltraGridFilterUIProvider1
                Else
                    .Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
                    .Override.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.DropDownList
                End If
                .Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
                ' Only when intcustomcode is 2074 do cell clicks keep the grid's default action.
                ' For every other value, a click selects the whole row, which is what the
                ' selection-driven totals and buttons work from.
                .Override.CellClickAction = If(intcustomcode = 2074, Infragistics.Win.UltraWinGrid.CellClickAction.Default, Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect)
                .CaptionVisible = Infragistics.Win.DefaultableBoolean.True
                With .Bands(0)
                    ' The format "d" shows short dates, and "c" below shows Amount as currency in
                    ' the current culture.
                    .Columns("Date").Format = "d"
                    .Columns("Date").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .Columns("CheckNumber").Header.Caption = "Check"
                    .Columns("CheckNumber").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .Columns("Amount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .Columns("Amount").Format = "c"
                    .Columns("Description").Width = 150
                    .Columns("Text1").Header.Caption = "Matching Field (Text1)"
                    .Columns("Text5").Header.Caption = "Category"
                    .Columns("sourceseq").Header.Caption = "Record Number"
                    .Columns("dtperiod").Header.Caption = "Period"
                    .Columns("SiteAN").Header.Caption = "Site A/N"
                    .Columns("userdesc").Header.Caption = "Follow_up"
                    For Each strColumn As String In New String() {"RecStmtCat", "recordtype", "Site", "SiteAN", "Text2", "Text3", "Text4", "Text5", "BAI", "bankorgl", "Audit", "MatchStatus", "Period", "PeriodMatch",
                        "sourceseq", "amountreport", "recrunlog", "amountgross", "dtperiod", "Matchto", "Date2", "fldOrigin", "fldStatus", "ImportNo", "fldAbsoluteAmount",
                        "Text26", "fldMasterBothNumber1", "fldLastModify_Date", "fldLastModify_UserName", "fldLastModify_Computername", "Text6", "Text7", "Text8", "Text9", "Text10"}
                        ' Each column is hidden in its own Try, so a column missing from the data
                        ' source is skipped. It does not stop the loop or trigger the outer error
                        ' message.
                        Try : .Columns(strColumn).Hidden = True : Catch ex As Exception : End Try
                    Next
                    ' This runs after the loop has hidden Text5. The Category column therefore
                    ' shows only when bolTypesOn_Off is True.
                    .Columns("Text5").Hidden = Not bolTypesOn_Off
                    ' When sites are off, Site and SiteAN both stay hidden from the loop. When
                    ' sites are on, exactly one of them shows, chosen by bolSiteAN_orNUM.
                    If bolSitesOn_Off Then
                        .Columns("Site").Hidden = bolSiteAN_orNUM
                        .Columns("SiteAN").Hidden = Not bolSiteAN_orNUM
                    End If
                    ' Text26 is shown only when the exclude-from-rematching option is on.
                    ' Otherwise it stays hidden from the loop.
                    If bolExcludeUnmatchedFromRematching Then .Columns("Text26").Hidden = False
                    ' The two False arguments sort Date ascending and keep the column out of
                    ' group-by.
                    .SortedColumns.Add("Date", False, False)
                End With
            End With
            ' Sets the caption text that CaptionVisible, set above, displays.
            ugGLGrid.Text = "Unmatched GL"
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET.ugGLGrid_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Bank-only and GL-only matches run the Bank to GL match with its single-side flags set.
    ''' </summary>
    Private Sub cmdMatchBank_Click(sender As Object, e As EventArgs) Handles cmdMatchBank.Click
        ' Both flags must be set before the shared handler is called. Finally clears them even
        ' when that handler throws, so a later Bank to GL match never runs in bank-only mode.
        bolIsBankOnlyMatch = True
        bolPassingBankOnlyGF = True
        Try
            cmdMatchBanktoGL_Click(sender, e)
        Finally
            bolIsBankOnlyMatch = False
            bolPassingBankOnlyGF = False
        End Try
        ' Only reached when the match call returns without an exception, because an exception
        ' leaves through the Finally block.
        EnableButtons()
    End Sub

    Private Sub cmdMatchGL_Click(sender As Object, e As EventArgs) Handles cmdMatchGL.Click
        ' Mirror of the bank-only path, using the GL-side flags.
        bolIsGLOnlyMatch = True
        bolPassingGLOnlyGF = True
        Try
            cmdMatchBanktoGL_Click(sender, e)
        Finally
            bolIsGLOnlyMatch = False
            bolPassingGLOnlyGF = False
        End Try
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Asks (frmForceMatch) whether rows that do not net to zero are matched with an offset record:
    ''' its amount is the difference shown, its description the one the dialog offers (the first
    ''' selected bank row's, which the user may change).
    ''' </summary>
    Private Sub cmdForceMatch_Click(sender As Object, e As EventArgs) Handles cmdForceMatch.Click
        ' Cleared before the dialog so that a True left over from an earlier run cannot start a
        ' match. The match below runs only if the flag is True once the dialog closes.
        bolContinueForceMatch = False
        ' Reads the first selected bank row. EnableButtons enables Force Match only when at least
        ' one bank row is selected, so this row exists whenever the button is clickable.
        frmForceMatch2.txtDescription.Text = ugBankGrid.Selected.Rows(0).Cells("Description").Text
        frmForceMatch2.ShowDialog()
        ' The offset amount is the current difference total. For example, a selected bank total of
        ' 100.00 against a GL total shown with a difference of 2.50 passes 2.50.
        dblRoundingAmount = PVCurrencyDiff.Value
        ' The description is read after the dialog closes, so it includes any edit the user made.
        strOffestdescription = frmForceMatch2.txtDescription.Text
        If bolContinueForceMatch Then cmdMatchBanktoGL_Click(sender, e)
        ' Cleared again so the next force match starts from the dialog's answer alone.
        bolContinueForceMatch = False
        EnableButtons()
    End Sub

    Private Sub btnRefreshGrid_Click(sender As Object, e As EventArgs) Handles btnRefreshBankGrid.Click, btnRefreshGLGrid.Click
        On Error GoTo ErrorHandler
        ' Only the bank button refills the bank grid. Any other sender, meaning the GL refresh
        ' button, refills the GL grid.
        If sender Is btnRefreshBankGrid Then FillBankGrid() Else FillGLGrid()
        ' The totals are zeroed even though only one grid was reloaded, because the difference
        ' depends on both sides.
        ResetTotals()
        EnableButtons()
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnRefreshGrid_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnToolStripExcelGL_Click(sender As Object, e As EventArgs) Handles btnToolStripExcelGL.Click
        Try
            ' The folder is the remote reports directory when boluseRemoteReportsDirectories is
            ' set, otherwise the local Reports folder. The name carries today's date in yyyyMMdd
            ' form, so every export on the same day targets the same file.
            Dim strFile As String = If(boluseRemoteReportsDirectories, strRemoteReportsDirectory & "\Reports\", globalstrdefaultdirVB & "Reports\") & "Unmatched_GL_" & Format(System.DateTime.Today, "yyyyMMdd") & ".xlsx"
            Me.UltraGridExcelExporter1.Export(Me.ugGLGrid, strFile)
            ' Opens the exported workbook with whatever program Windows associates with .xlsx
            ' files.
            Process.Start(strFile)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripExcelGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub btnToolStripPrint_Click(sender As Object, e As EventArgs) Handles btnToolStripBankPrint.Click, btnToolStripGLPrint.Click
        Try
            ' One print document serves both grids. Its Grid is reassigned on every click before
            ' the preview is shown.
            UltraGridPrintDocument1.Grid = If(sender Is btnToolStripBankPrint, ugBankGrid, ugGLGrid)
            UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1
            UltraPrintPreviewDialog1.ShowDialog(Me)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripPrint_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a follow-up note (userdesc) on the selected rows of one grid, then reloads that grid.
    ''' </summary>
    Private Sub btnEditFollowUp_Click(sender As Object, e As EventArgs) Handles btnEditFollowUpBank.Click, btnEditFollowUpGL.Click
        Try
            ' The grid is chosen by which follow-up button raised the event. Everything below
            ' works on that grid only.
            Dim ug As Infragistics.Win.UltraWinGrid.UltraGrid = If(sender Is btnEditFollowUpBank, ugBankGrid, ugGLGrid)
            If ug.Selected.Rows.Count = 0 Then
                MessageBox.Show("Please first select record(s).")
                Exit Sub
            End If
            ' The prompt is pre-filled with the first selected row's current note. Concatenating
            ' with "" turns the cell value into a string for InputBox.
            Dim strNote As String = InputBox("Follow-up note for the " & ug.Selected.Rows.Count & " selected record(s):", "Follow-up", "" & ug.Selected.Rows(0).Cells("userdesc").Value)
            ' InputBox returns an empty string on Cancel, so an empty answer stops here. As a
            ' result, a note cannot be set to blank through this dialog.
            If strNote = "" Then Exit Sub
            ' A single command is reused for every row, and each row is matched by its sourceseq
            ' value. cnnhome must already be open for ExecuteNonQuery to run.
            Dim cmd As New SqlClient.SqlCommand("UPDATE tblmasterboth SET userdesc = @userdesc WHERE sourceseq = @sourceseq", cnnhome)
            For i As Integer = 0 To ug.Selected.Rows.Count - 1
                ' Parameters are cleared on each pass so that each execution carries exactly one
                ' @userdesc and one @sourceseq.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@userdesc", strNote)
                cmd.Parameters.AddWithValue("@sourceseq", ug.Selected.Rows(i).Cells("sourceseq").Value)
                cmd.ExecuteNonQuery()
            Next
            ' Reloading the grid makes the new note visible in the Follow_up column. Rows updated
            ' before an error are kept, because each row is written separately.
            If ug Is ugBankGrid Then FillBankGrid() Else FillGLGrid()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnEditFollowUp_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
