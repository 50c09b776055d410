' Handles the grid events and toolbar buttons of a user control built around an Infragistics
' UltraGrid. It formats group-by captions, confirms deletions, saves edits, previews printing,
' copies rows, exports to Excel or CSV, selects rows, resets a posting value and shows a column
' chooser. Shared state decides the path: intDatabase picks the data adapter and dataset that
' receive updates, intFormatColumnsType of 0 blocks both exports, and Combo1.Text steers saving
' and file naming. Each handler catches its own errors and shows them in a message box, so nothing
' propagates to the caller. The Excel export can hand off to the CSV handler after setting
' intcsvselrow.
Imports System.IO
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Print document reused by the print button, which assigns its grid, header and footer each
    ''' time before the preview opens.
    ''' </summary>
    Private WithEvents UltraGridPrintDocument1 As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument

    ''' <summary>
    ''' Raised once for each group-by row, so the caption is built from the column being grouped on
    ''' and that group's own row count.
    ''' </summary>
    Private Sub UltraGrid1_InitializeGroupByRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeGroupByRowEventArgs) Handles UltraGrid1.InitializeGroupByRow

16456:
        Try
16458:
            ' The grid's column key, not its caption, selects the format.
            If e.Row.Column.Key = "Date" Then
16460:

16462:
                ' The runtime type name of the group value is compared as text. A group whose
                ' value is Nothing makes GetType throw, which ends in the Catch and its error box.
                Dim strDateType As String = e.Row.Value.GetType.ToString

16464:
                ' The comparison result is compared with False, so the empty branch runs for any
                ' non-DateTime value and leaves the grid's own caption. For a DateTime group of 4
                ' rows the caption reads "Date : " plus the short date in the current culture,
                ' then " (4 items)".
                If strDateType = "System.DateTime" = False Then

                Else
16466:
                    ' Append the number of rows to the group description.
                    e.Row.Description = "Date : " + FormatDateTime(e.Row.Value, DateFormat.ShortDate) + " (" + e.Row.Rows.Count.ToString + " items)"
16468:
                End If
16470:
16472:
            ElseIf e.Row.Column.Key = "Amount" Then
16474:
                ' Append the number of rows to the group description.
16476:
                ' Same type check for Amount, but only a Decimal value gets the custom caption.
                Dim strDateType As String = e.Row.Value.GetType.ToString

16478:
                ' For a Decimal 1250.5 grouping 3 rows under a US culture, the caption reads
                ' "Amount : $1,250.50 (3 items)". The word is "items" even for one row.
                If strDateType = "System.Decimal" = False Then

                Else
16480:

                    e.Row.Description = "Amount : " + FormatCurrency(e.Row.Value) + " (" + e.Row.Rows.Count.ToString + " items)"
16482:
                End If
16484:
16486:

            ElseIf e.Row.Column.Key = "StmtDescription" Then
16488:
                ' Append the number of rows to the group description.
16490:
                Dim abc As String = e.Row.Description
16492:
                ' The description is set on this group row alone, so group rows of other columns
                ' keep their own format. The count gives
                ' "item" for a count of 1 and "items" otherwise. The trailing spaces are part of
                ' the rendered text.
                e.Row.Description = (e.Row.Value & "") + " (" + e.Row.Rows.Count.ToString + " " + If(e.Row.Rows.Count = 1, "item", "items") + ")             "
16494:
            Else

16496:
                ' Any other grouped column gets a layout-wide mask instead of a per-row
                ' description, so it applies to all group rows not given one explicitly. The count
                ' token lists the word for zero, one and several rows, in that order.
                Me.UltraGrid1.DisplayLayout.Override.GroupByRowDescriptionMask = "[caption] : [value] ([count] [count,items,item,items])"

16498:
            End If
16500:
        Catch ex As Exception
16502:
            ' Err.Erl reports the last numeric label reached before the failure, which identifies
            ' the step that threw.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.UltraGrid1_InitializeGroupByRow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16504:
        End Try
    End Sub


    ' =============[ ADD OR DELETE RECORDS ]==============================================
    Private Sub UltraGrid1_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGrid1.BeforeRowsDeleted

16506:
        ' Replaces the grid's built-in prompt with a single Yes/No question covering the whole
        ' selection.
        Try
16508:

            ' Prevent the built-in confirmation dialogs from being displayed.
            e.DisplayPromptMsg = False

16510:
            ' The count comes from the rows the grid is about to delete, e.g. "You have selected 3
            ' row(s)" for three selected rows.
            Dim response As System.Windows.Forms.DialogResult = MessageBox.Show("You have selected " + e.Rows.Length.ToString() + " row(s) for deletion.  Choose Yes to continue or No to exit.", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
16512:

            If response = Windows.Forms.DialogResult.No Then

16514:
                ' If the user clicks 'No', cancel the action.
                e.Cancel = True
16516:
                ' The user's choice is kept in shared state so other code can tell whether the
                ' last delete went ahead.
                bolUGdelselectedrows = False
16518:
            Else
16520:
                ' Yes leaves Cancel unset, so the grid deletes the rows from its data source. The
                ' database changes only when a save sends the dataset through an adapter.
                bolUGdelselectedrows = True
16522:
            End If
16524:
        Catch ex As Exception
16526:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.UltraGrid1_BeforeRowsDeleted " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16528:
        End Try
    End Sub


    Private Sub NewToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub btnOpenToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' =============[ SAVE ]================================================================
    Private Sub btnSaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveToolStripButton.Click

16530:
        ' The inner Try catches the update failures and reports them under its own procedure text.
        ' The outer Catch runs only if that handler itself throws.
        Try

16532:
            Try
16534:
                ' "Merchant Numbers" saves the whole dataset and returns early. Every other
                ' selection saves only the table named "Table" and then hides the add-new box.
                Select Case Combo1.Text
                    Case "Merchant Numbers"



16536:
                        ' Ends any edit in progress on the active row, so the half-edited row is
                        ' included in the save.
                        Me.UltraGrid1.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.CommitRow)

16538:
                        ' Pushes pending cell edits from the grid into the bound data source
                        ' before the adapter reads the row states.
                        Me.UltraGrid1.UpdateData()

16540:
                        ' A value of 1 routes the save to the daRecordsbrd/dsrecordsbrd pair. Any
                        ' other value uses daRecords/dsRecords.
                        If intDatabase = 1 Then
16542:
                            ' The adapter sends an insert, update or delete for each changed row
                            ' according to its row state.
                            daRecordsbrd.Update(dsrecordsbrd)
16544:
                        Else
16546:
                            daRecords.Update(dsRecords)
16548:
                        End If

16550:
                        ' Returning here skips hiding the add-new box.
                        Exit Sub
                End Select
16554:

16556:
                If intDatabase = 1 Then
16558:
                    daRecordsbrd.Update(dsrecordsbrd, "Table")
16560:
                Else
16562:
                    daRecords.Update(dsRecords, "table")
16564:
                End If

16566:
                ' Hidden only after a successful update, so a failed save keeps the add-new box
                ' visible.
                Me.UltraGrid1.DisplayLayout.AddNewBox.Hidden = True
16568:


            Catch ex As Exception
16570:
                MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnSaveToolStripButton_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16572:
            End Try
16574:

        Catch ex As Exception
16576:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.btnSaveToolStripButton_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16578:
        End Try
    End Sub

    ' =============[ PRINT ]==============================================================
    Private Sub btnPrintToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        btnPrintToolStripButton.Click

16580:
        Try
16582:
            Try
16584:
                ' Header text comes from the CompanyName field of the persistent recordset. The
                ' footer shows the current date and time as text on the left and the Windows user
                ' name on the right.
                UltraGridPrintDocument1.Header.TextCenter = rsttblPersistent.Fields("CompanyName").Value
16586:
                UltraGridPrintDocument1.Footer.TextLeft = Date.Now
16588:
                UltraGridPrintDocument1.Footer.TextRight = Environment.UserName
16590:
                ' The grid is assigned on every click, so the preview prints the grid's current
                ' layout, sorting and filtering.
                UltraGridPrintDocument1.Grid = UltraGrid1
16592:
                UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1
16594:
                ' Modal with this control as owner. Printing happens from inside the preview
                ' dialog.
                UltraPrintPreviewDialog1.ShowDialog(Me)
16596:
            Catch ex As Exception
16598:
                MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnPrintToolStripButton_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16600:
            End Try
16602:
        Catch ex As Exception
16604:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.btnPrintToolStripButton_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16606:
        End Try
    End Sub

    Private Sub btnCutToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub btnCopyToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        btnCopyToolStripButton.Click

16608:
        Try
16610:
            ' Copies the grid's current selection to the clipboard.
            UltraGrid1.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.CopyToClipboard)
16612:
        Catch ex As Exception
16614:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnCopyToolStripButton_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16616:
        End Try
    End Sub

    Private Sub btnPasteToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        btnPasteToolStripButton.Click
    End Sub

    Private Sub btnHelpToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        btnHelpToolStripButton.Click

16618:
        Try
16620:
            Process.Start("http://www.vendor-support.example/support.html")
16622:
        Catch ex As Exception
16624:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnHelpToolStripButton_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16626:
        End Try
    End Sub

    ' *********************************************************************************
    ' ********************[  EXPORTING DATA TO EXCEL/ CSV  ]***************************
    Public Sub btnExportToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportToExcel.Click
        Dim strExcelFilename As String
16628:

16630:
        Try

16632:
            ' A value of 0 means no report has been run yet, so there are no report columns to
            ' export.
            If intFormatColumnsType = 0 Then
16634:
                MsgBox("Please run a report")
16636:
                Exit Sub
            End If
16640:
            If UltraGrid1.Rows.Count = 0 Then
16642:
                MessageBox.Show("Please run a report with records prior to exporting")
16644:
                Exit Sub
            End If
16648:
            ' With more than one row selected, the user chooses between three outcomes. Yes
            ' exports the selection to CSV, No exports all visible rows to Excel, and Cancel
            ' stops.
            If UltraGrid1.Selected.Rows.Count > 1 Then
16650:
16652:
                Dim response As System.Windows.Forms.DialogResult = MessageBox.Show("You have selected more than 1 row.  Exporting to Excel will export all visible rows in the grid.  Do you want to export the selected rows to CSV?  Select Yes to export selected rows to CSV, No to export all rows to Excel, or Cancel to Cancel", "Excel or CSV Export?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

16654:
                If response = Windows.Forms.DialogResult.Yes Then
16656:
                    ' Set before the hand-off, so the choice to export selected rows is recorded
                    ' in shared state.
                    intcsvselrow = 1
16658:
                    ' Reuses the CSV handler, which asks for its own file name.
                    btnExportToCSV_Click(sender, e)
16660:
                    Exit Sub

                ElseIf response = Windows.Forms.DialogResult.Cancel Then


16664:
                    Exit Sub
                End If
16668:
            End If

16670:

16672:
            ' Timestamp of two-digit year, month and day, an underscore, then 24-hour hours,
            ' minutes and seconds. This keeps the names of exports made at different times
            ' distinct.
            Dim strdate As String = DateTime.Now.ToString("yyMMdd_HHmmss")

16674:
            ' The remote path gets "\Reports\" added, but the default directory gets only
            ' "Reports\", so strdefaultdir must already end with a backslash. The name has the
            ' form directory, report name, underscore, account name, underscore, timestamp,
            ' ".XLSX".
            If boluseRemoteReportsDirectories = True Then
16676:
                strExcelFilename = strRemoteReportsDirectory & "\Reports\" & Combo1.Text & "_" & straccountname _
                                   & "_" & strdate & ".XLSX"
16678:
            Else
16680:
                strExcelFilename = strdefaultdir & "Reports\" & Combo1.Text & "_" & straccountname _
                                   & "_" & strdate & ".XLSX"
16682:
            End If

16684:
            Cursor.Current = Cursors.WaitCursor

16686:
            Try
16688:
                ' Each format is set in its own Try with an empty Catch, so a report without this
                ' column still exports. With this format, 1234.5 shows as "$1,234.50" and 0.5 as
                ' "$.50", because # suppresses the leading zero.
                UltraGrid1.DisplayLayout.Bands(0).Columns("Amount").Format = "$###,###,###,###.00"
16690:
            Catch ex As Exception
16692:

            End Try
16694:
            Try
16696:
                UltraGrid1.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Format = _
                    "$###,###,###,###.00"
16698:
            Catch ex As Exception
16700:

            End Try
16702:
            ' Writes the grid as displayed, with its visible columns and formats, to the built
            ' path. The target directory must already exist.
            UltraGridExcelExporter1.Export(UltraGrid1, strExcelFilename)
16704:
            bolAccountVisible = False
16706:
            Cursor.Current = Cursors.Default

16708:
            ' When the menu option is checked, starting the file path opens it in the application
            ' associated with .XLSX. Otherwise the saved path is shown.
            If OpenExcelToolStripMenuItem.Checked = True Then
16710:

16712:
                Dim Start1 As String = strExcelFilename
16714:
                Process.Start(Start1)
16716:
            Else
16718:
                MessageBox.Show("Data saved to " & vbCrLf & strExcelFilename)
16720:
            End If

16722:
        Catch ex As Exception
16724:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnExportToExcel_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16726:
        End Try
    End Sub

    ' ============ [ CSV POSTING  ]======================================================
    Private Sub btnExportToCSV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportToCSV.Click

16728:
        Try
16730:
            If intFormatColumnsType = 0 Then
16732:
                MsgBox("Please run a report")
16734:
                Exit Sub
            End If
16738:


16740:
            ' The name is cleared so the dialog never offers the previous export's file.
            SaveFileDialog1.FileName = ""


16742:
            SaveFileDialog1.Filter = "CSV (*.csv)|*.csv"

16744:
            Dim shoit As DialogResult = SaveFileDialog1.ShowDialog()
16746:
            If shoit = Windows.Forms.DialogResult.OK Then

16748:
                ' Even after OK, an empty name stops the export with a prompt.
                If Len(SaveFileDialog1.FileName) < 1 Then
16750:
                    MsgBox("No File Name Specified.  Please enter a File Name")
16752:
                    Exit Sub
                End If
16756:
            ElseIf shoit = Windows.Forms.DialogResult.Cancel Then

16758:
                Exit Sub
            End If

16762:

            ' Writing the file is delegated to ExportCSVVisbile with the chosen path.
            ExportCSVVisbile(SaveFileDialog1.FileName, e)
16764:
            If OpenExcelToolStripMenuItem.Checked = True Then

16766:
16768:
                Dim Start1 As String = SaveFileDialog1.FileName
16770:
                Process.Start(Start1)
16772:
            End If

16774:
        Catch ex As Exception
16776:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnExportToCSV_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16778:
        End Try
    End Sub

    ' =============[ SELECT ALL RECORDS ]=================================================
    Private Sub btnSelectALL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectALL.Click

16780:
        Try
            ' SELECT and HIghlight ALL RECORDS displayed in Grid
16782:
            ' When a filter hides rows, the filtered-in count is lower than the total, so only the
            ' rows that pass the filter are selected. For example, 50 rows with a filter leaving
            ' 12 selects 12. Without a filter, every row is added.
            If UltraGrid1.Rows.FilteredInNonGroupByRowCount < UltraGrid1.Rows.Count Then
16784:
                UltraGrid1.Selected.Rows.AddRange(UltraGrid1.Rows.GetFilteredInNonGroupByRows())
16786:
            Else
16788:
                ' Rows.All returns an object array, so it is cast to a row array for AddRange.
                UltraGrid1.Selected.Rows.AddRange(CType(UltraGrid1.Rows.All, Infragistics.Win.UltraWinGrid.UltraGridRow()))
16790:
            End If
16792:
        Catch ex As Exception
16794:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnSelectALL_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16796:
        End Try
    End Sub

    ' =============[ MARK SELECTED RECORDS AS UNPOSTED ]==================================
    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUndo.Click

16798:

        Try
16800:
            ' Without a selection there is nothing to reset, so the handler stops before touching
            ' the data.
            If UltraGrid1.Selected.Rows.Count = 0 Then

16802:
                MessageBox.Show("Please select at least one record")
16804:
                Exit Sub
            End If

16808:

            Dim lRow As Infragistics.Win.UltraWinGrid.UltraGridRow
16810:
            For Each lRow In UltraGrid1.Selected.Rows
16812:
                ' Setting PosPayLog to 0 on each selected row marks it as unposted.
                lRow.Cells("PosPayLog").Value = 0
16814:
            Next

16816:
            ' Only values 1 and 2 save. Any other value leaves the changes in the dataset, yet the
            ' completion message still appears.
            Select Case intDatabase
                Case 1
16818:
                    ' Cell edits must reach the data source before the adapter update, or the new
                    ' values would not be sent.
                    UltraGrid1.UpdateData()
16820:
                    daRecordsbrd.Update(dsrecordsbrd, "table")
16822:
                Case 2
16824:
                    UltraGrid1.UpdateData()
16826:
                    daRecords.Update(dsRecords, "table")
16828:

            End Select
            ' The grid is not reloaded here, so the user must re-run the report to see the saved
            ' state.
            MessageBox.Show("Record(s) updated.  Please re-run the report to view the changes", "Update complete")
16830:

16832:

        Catch ex As Exception
16834:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnUndo_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16836:
        End Try


    End Sub

    ' =============[ DISPLAY COLUMN CHOOSER ]=============================================
    Private Sub btnColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColumns.Click
        ' Display the column chooser dialog.

16838:
        Try
16840:
            Dim ccd As Infragistics.Win.UltraWinGrid.ColumnChooserDialog = New Infragistics.Win.UltraWinGrid.ColumnChooserDialog(1)

16842:
            Dim ccc As Infragistics.Win.UltraWinGrid.UltraGridColumnChooser = ccd.ColumnChooserControl

16844:
            ccc.SourceGrid = Me.UltraGrid1
16846:
            ccc.CurrentBand = Me.UltraGrid1.DisplayLayout.Bands(0)
16848:
            ' Lists only the hidden columns of the first band, one band at a time, so the user can
            ' bring them back into view.
            ccc.Style = Infragistics.Win.UltraWinGrid.ColumnChooserStyle.HiddenColumnsOnly

16850:
            ccc.MultipleBandSupport = Infragistics.Win.UltraWinGrid.MultipleBandSupport.ShowOneBandAtTime
16852:
            ccd.Size = New Size(195, 300)
16854:
            ccd.Text = "Hide/Display Columns"
16856:
            ccd.ShowDialog()
            ' ShowDialog does not dispose the dialog, so it is released here once it closes.
            ccd.Dispose()
16858:
        Catch ex As Exception
16860:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnColumns_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16862:
        End Try
    End Sub

End Class
