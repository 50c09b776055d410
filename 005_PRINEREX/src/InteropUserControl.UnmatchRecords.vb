' Runs the report grid's menu and button actions, mainly reversing matches for the selected grid
' rows in tblmasterboth. The unmatch path checks the chosen report and the selection, saves the
' grid layout to a temporary XML file and copies the selected Audit and sourceseq values into
' tblTemp. It then uses tblmasterboth.col1 as a working flag to fold the flagged 496 amounts back
' into each period's 501 line and delete those 496 rows. Last, it resets the match fields on the
' selected rows, reruns the report and restores the layout. intDatabase picks one of two SQL
' dialects: 1 uses True/False, 2 uses 1/0 and UPDATE ... FROM joins. The other handlers set shared
' flags or forward to export, print, copy and select-all handlers.
Imports ADODB
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Documents.Excel
Imports Infragistics.Shared
Imports System.Drawing.Printing
Imports System.IO


Partial Public Class InteropUserControl
  Inherits System.Windows.Forms.UserControl

#Region "Private members"

  ''' <summary>
  ''' The order of steps matters because col1 is reused: first it marks the 496 rows to remove, and
  ''' only after they are deleted does it mark the unmatched rows.
  ''' </summary>
  Private Sub btnUnMatchRecords_Click(sender As Object, e As EventArgs) _
    Handles btnUnMatchRecords.Click
    Try

      ' This check reads SelectedItem, while the report checks below read Combo1.Text.
      If Combo1.SelectedItem = "Periods" Or Combo1.SelectedItem = "Unmark a Period as Reconciled" _
          Or Combo1.SelectedItem = "Unmark Reconciled Periods" Then
        MessageBox.Show("Please select another report to unmatch records.")
        Exit Sub
      End If

      Select Case Me.Combo1.Text
        Case "RPO", "RPO Not Reissued", "RPO Exceptions", "Reissued", "Reissued Exceptions", "Check History"
          MessageBox.Show("Records cannot be unmatched from this report.  These reports are record listings only.", "DOR Unmatch")
          Exit Sub
      End Select

      ' These two reports end the unmatch without any message.
      Select Case Me.Combo1.Text
        Case "Reconciliation Report", "Reconciliation Report Out of Balance"
          Exit Sub
      End Select

      If UltraGrid1.Selected.Rows.Count < 1 Then
        MessageBox.Show("Please select a record to unmatch", "No Record Selected")
        Exit Sub
      End If

      'Check for group by columns.  These are plus signs before 2 or more columns in the header.
      If UltraGrid1.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
        'Loop through the sorted columns, checking for a group by
        Dim lggrdsortedcolumn As UltraGridColumn
        ' Group-by columns are reported through SortedColumns, so any group-by column cancels the
        ' unmatch before the database is touched.
        For Each lggrdsortedcolumn In UltraGrid1.DisplayLayout.Bands(0).SortedColumns
          If lggrdsortedcolumn.IsGroupByColumn = True Then
            MessageBox.Show("Please ungroup the records prior to unmatching.", "Ungroup Records to Unmatch")
            Exit Sub
          Else
          End If
        Next
      Else
      End If

      Me.Cursor = Cursors.WaitCursor

      '***Save grid layout
      strtemplayoutpath = ""
      ' The layout is saved under the account name so it can be reloaded after cmdRun_Click
      ' rebuilds the grid, then deleted.
      strtemplayoutpath = strdefaultdir & "UserDefinedReports\Temp\" & strComLineParameterAccountName & "UNMATCHTEMP.XML"
      UltraGrid1.DisplayLayout.SaveAsXml(strtemplayoutpath)

      'Delete tbltemp
      Select Case intDatabase
        Case 1
          ' tblTemp is emptied so the joins below only see the rows selected this time.
          strSQL = "DELETE tblTemp.* FROM tblTemp;"
        Case 2
          strSQL = "DELETE FROM tblTemp;"
      End Select
      cmdadodb = New ADODB.Command
      cmdadodb.ActiveConnection = cnnhomeADODB
      cmdadodb.CommandText = strSQL
      cmdadodb.Execute()
      cmdadodb = Nothing

      Dim rsmtable As New Recordset
      ' A keyset cursor with optimistic locking lets new rows be added through the recordset.
      rsmtable.Open("Select * from tbltemp", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

      Dim ultrarow As UltraGridRow

      'Add selected records to the tbltemp
      For Each ultrarow In UltraGrid1.Selected.Rows
        ' Rows with Audit 0 are skipped because they carry no match; unmatched rows are set back
        ' to Audit 0 further down. If every selected row is 0, tblTemp stays empty and the joins
        ' change nothing.
        If ultrarow.Cells("Audit").Value <> 0 Then
          rsmtable.AddNew()
          rsmtable.Fields("Audit").Value = ultrarow.Cells("Audit").Value
          rsmtable.Fields("sourceseq").Value = ultrarow.Cells("sourceseq").Value
          rsmtable.Update()
        End If
      Next
      rsmtable.UpdateBatch(AffectEnum.adAffectAll)
      rsmtable.Close()

      'Clear the col1 flag in tblmasterboth
      Select Case intDatabase
        Case 1
          ' col1 is cleared on every row first, so only rows flagged by the next statement count
          ' as flagged.
          strSQL = "UPDATE tblmasterboth SET tblmasterboth.col1 = False WHERE ((tblmasterboth.col1)=True)"
        Case 2
          strSQL = "UPDATE tblmasterboth SET tblmasterboth.col1 = 0 WHERE ((tblmasterboth.col1)=1)"
      End Select
      cmdadodb = New ADODB.Command
      cmdadodb.ActiveConnection = cnnhomeADODB
      cmdadodb.CommandText = strSQL
      cmdadodb.Execute()
      cmdadodb.ActiveConnection = Nothing

      'Reset the selected records within the masterboth
      Select Case intDatabase
        Case 1
          ' Only RecStmtCat 496 rows that share an Audit value with a selected row are flagged.
          strSQL = "UPDATE tblTemp INNER JOIN tblmasterboth ON tblTemp.Audit = tblmasterboth.Audit SET tblmasterboth.col1 = True WHERE (((tblmasterboth.RecStmtCat)=496))"
        Case 2
          strSQL = "UPDATE tblmasterboth SET tblmasterboth.col1 = 1 FROM tblmasterboth INNER JOIN tblTemp ON tblTemp.Audit = tblmasterboth.Audit WHERE (((tblmasterboth.RecStmtCat)=496))"
      End Select
      cmdadodb = New ADODB.Command
      cmdadodb.ActiveConnection = cnnhomeADODB
      cmdadodb.CommandText = strSQL
      cmdadodb.Execute()
      cmdadodb.ActiveConnection = Nothing

      'Restore the 501 records for the deleted 496 by period
      Dim rsstable As New Recordset
      Dim rstemp As New Recordset

      '************************
      'Start - Take out the offsetting 501 line by period  (Text2)
      Select Case intDatabase
        Case 1
          ' Each result row holds the total of the flagged 496 amounts for one period.
          strSQL = "SELECT Sum(Amount) AS SumOfAmount, Period From tblmasterboth Where (((RecStmtCat) = 496) And ((col1) = True)) GROUP BY Period;"
        Case 2
          strSQL = "SELECT Sum(Amount) AS SumOfAmount, Period From tblmasterboth Where (((RecStmtCat) = 496) And ((col1) = 1)) GROUP BY Period;"
      End Select

      If rsstable.State <> ADODB.ObjectStateEnum.adStateClosed Then
        rsstable.Close()
      End If

      rsstable.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

      If rsstable.BOF And rsstable.EOF Then
        'Nothing to update, just continue.
      Else
        ' All 501 rows are opened, and each period searched for below is looked up among them.
        strSQL = "SELECT SourceSeq, Amount, AmountReport, Period, RecStmtCat From tblmasterboth WHERE (((RecStmtCat)=501));"
        rstemp.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If rstemp.BOF And rstemp.EOF Then
          'Something went wrong here, the 501's must have been deleted or renamed in some way.
          rstemp.Close()
        Else
          Dim intperiod As Integer
          rsstable.MoveFirst()
          Dim decamount As Decimal
          Do Until rsstable.EOF
            rstemp.MoveFirst()
            intperiod = rsstable.Fields("Period").Value
            ' The search restarts from the first 501 row for each period, and EOF after Find means
            ' no 501 row has that period.
            rstemp.Find("period=" & intperiod)
            ' If a period has no 501 line, that period is skipped and later periods are still
            ' adjusted. The delete below still runs.
            If rstemp.EOF Then
              MsgBox("Delete.  (msg 501EOF)")
              rsstable.MoveNext()
              Continue Do
            End If
            decamount = rstemp.Fields("amount").Value
            ' Example: a 501 amount of 150.00 and a 496 total of -40.00 for the same period give
            ' 110.00 in both amount and amountreport.
            rstemp.Fields("amount").Value = decamount + rsstable.Fields("sumofamount").Value
            rstemp.Fields("amountreport").Value = decamount + rsstable.Fields("sumofamount").Value
            rstemp.Update()
            rsstable.MoveNext()
          Loop
          rstemp.Close()
        End If
      End If
      rsstable.Close()
      'End - Take out the offsetting 501 line by period  (Text2)
      '************************
      cmdadodb.ActiveConnection = Nothing

      'Delete the 496 records where col1=true
      Select Case intDatabase
        Case 1
          ' This deletes only the 496 rows flagged earlier. It must run after the 501 adjustment,
          ' which needs those rows to sum. It must also run before col1 is set on the unmatched
          ' rows, or those rows would be deleted too.
          strSQL = "DELETE tblmasterboth.*, tblmasterboth.col1 From tblmasterboth WHERE (((tblmasterboth.col1)=True))"
        Case 2
          strSQL = "DELETE From tblmasterboth WHERE (((tblmasterboth.col1)=1))"
      End Select
      cmdadodb = New ADODB.Command
      cmdadodb.ActiveConnection = cnnhomeADODB
      cmdadodb.CommandText = strSQL
      cmdadodb.Execute()
      cmdadodb.ActiveConnection = Nothing

      'Selection Criteria:  Text26 = 'Suppressed
      If bolExcludeUnmatchedFromRematching = True Then
        Select Case intDatabase
          Case 1
            'Mark Unmatched records as "Suppressed
            strSQL = "UPDATE tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit SET tblmasterboth.fldMasterBothNumber1 = 2, tblmasterboth.Text26 = 'Suppressed' WHERE tblmasterboth.Audit <> 0 AND tblmasterboth.fldMasterBothNumber1=1"
          Case 2
            'Mark Unmatched records as "Suppressed
            strSQL = "UPDATE tblmasterboth SET tblmasterboth.fldMasterBothNumber1 = 2, tblmasterboth.Text26 = 'Suppressed' FROM tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit WHERE tblmasterboth.Audit <> 0 AND tblmasterboth.fldMasterBothNumber1=1"
        End Select
      Else
      End If
      cmdadodb = New ADODB.Command
      cmdadodb.ActiveConnection = cnnhomeADODB
      cmdadodb.CommandText = strSQL
      cmdadodb.Execute()
      cmdadodb.ActiveConnection = Nothing

      Select Case intDatabase
        Case 1
          'Zero out the fields that create the strongly typed tab (Audit, PeriodMatch and RecRunLog) and set the col1 option
          strSQL = "UPDATE tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit SET tblmasterboth.Audit = 0, tblmasterboth.PeriodMatch = 0, tblmasterboth.RecRunLog = 0, tblmasterboth.MatchStatus = Null, tblmasterboth.col1 = true, tblmasterboth.fldStatus = 'Unmatched', tblmasterboth.Text22 = '' WHERE tblmasterboth.Audit <> 0"
        Case 2
          'Zero out the fields that create the strongly typed tab (Audit, PeriodMatch and RecRunLog) and set the col1 option
          strSQL = "UPDATE tblmasterboth SET tblmasterboth.Audit = 0, tblmasterboth.PeriodMatch = 0, tblmasterboth.RecRunLog = 0, tblmasterboth.MatchStatus = Null, tblmasterboth.col1 = 1, tblmasterboth.fldStatus = 'Unmatched', tblmasterboth.Text22 = '' FROM tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit WHERE tblmasterboth.Audit <> 0"
      End Select
      cmdadodb = New ADODB.Command
      cmdadodb.ActiveConnection = cnnhomeADODB
      cmdadodb.CommandText = strSQL
      cmdadodb.Execute()
      cmdadodb.ActiveConnection = Nothing

      MsgBox("Record(s) have been unmatched.  Please re-run the report to view the changes.", , "Unmatch Completed")
      ' Rerunning the report reloads the grid from the changed data, after which the saved layout
      ' is reapplied.
      cmdRun_Click(sender, e)

      UltraGrid1.DisplayLayout.LoadFromXml(strtemplayoutpath)

      File.Delete(strtemplayoutpath)

      Me.Cursor = Cursors.Default

    Catch ex As Exception
      Me.Cursor = Cursors.Default
      ' The file is removed only when the path ends in the temporary name and the file exists,
      ' because the error may occur before the path is set or the file is written.
      If strtemplayoutpath IsNot Nothing AndAlso strtemplayoutpath.EndsWith("UNMATCHTEMP.XML") AndAlso File.Exists(strtemplayoutpath) Then
        File.Delete(strtemplayoutpath)
      End If
      ' Err.Erl is included in the message, but it reports a line number only for numbered lines.
      MsgBox(strGlobalErrorString &
             vbCrLf & "Procedure: PRINEREX.InteropUserControl.btnUnMatchRecords_Click " &
             vbCrLf & Err.Description &
             vbCrLf & "Error Number: " & Err.Number &
             vbCrLf & "Line #: " & Err.Erl &
             vbCrLf & strGlobalErrorStringEnd)
    End Try

  End Sub

  Private Sub CSVExportAllRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles CSVExportAllRecordsToolStripMenuItem.Click
    Try
      ' The shared intcsvselrow flag is set to 0 here and to 1 by the selected-records handler,
      ' and btnExportToCSV_Click runs after it is set.
      intcsvselrow = 0
      btnExportToCSV_Click(sender, e)
    Catch ex As Exception
      MsgBox(strGlobalErrorString &
             vbCrLf & "Procedure: PRINEREX.InteropUserControl.CSVExportAllRecordsToolStripMenuItem_Click " &
             vbCrLf & Err.Description &
             vbCrLf & "Error Number: " & Err.Number &
             vbCrLf & "Line #: " & Err.Erl &
             vbCrLf & strGlobalErrorStringEnd)
    End Try
  End Sub

  Private Sub CSVExportSelectedRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles CSVExportSelectedRecordsToolStripMenuItem.Click
    Try

      ' With no selected rows the export is stopped and intcsvselrow is left unchanged.
      If UltraGrid1.Selected.Rows.Count = 0 Then
        MsgBox("PLease select rows prior to Exporting")
        Exit Sub
      End If

      intcsvselrow = 1
      btnExportToCSV_Click(sender, e)

    Catch ex As Exception
      MsgBox(strGlobalErrorString &
             vbCrLf & "Procedure: PRINEREX.InteropUserControl.CSVExportSelectedRecordsToolStripMenuItem_Click " &
             vbCrLf & Err.Description &
             vbCrLf & "Error Number: " & Err.Number &
             vbCrLf & "Line #: " & Err.Erl &
             vbCrLf & strGlobalErrorStringEnd)
    End Try
  End Sub

  Private Sub DataDumpAllRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles DataDumpAllRecordsToolStripMenuItem.Click

    Try
      'dataset defined during "RUN"

      If intFormatColumnsType = 0 Then
        MsgBox("Please run a report")
        Exit Sub
      End If

      ' The table exported comes from dsrecordsbrd or dsRecords depending on intDatabase, and in
      ' both cases it is the table named "Table".
      Select Case intDatabase
        Case 1
          dtableRecords = dsrecordsbrd.Tables("Table")
        Case 2
          dtableRecords = dsRecords.Tables("Table")
      End Select

      ' Clearing FileName first makes a cancelled dialog leave it empty, which the length check
      ' below catches.
      SaveFileDialog1.FileName = ""
      SaveFileDialog1.Filter = "TXT (*.txt)|*.txt"
      SaveFileDialog1.ShowDialog()

      If Len(SaveFileDialog1.FileName) < 1 Then
        MsgBox("No File Name Specified.  Please enter a File name")
        Exit Sub
      End If

      ' The chosen file is written from the whole table, whatever rows are selected or filtered in
      ' the grid.
      ExportCSV(SaveFileDialog1.FileName, dtableRecords)

    Catch ex As Exception
      MsgBox(strGlobalErrorString &
             vbCrLf & "Procedure: PRINEREX.InteropUserControl.DataDumpAllRecordsToolStripMenuItem_Click " &
             vbCrLf & Err.Description &
             vbCrLf & "Error Number: " & Err.Number &
             vbCrLf & "Line #: " & Err.Erl &
             vbCrLf & strGlobalErrorStringEnd)
    End Try
  End Sub

  ''' <summary>
  ''' This handler has no Handles clause and only forwards to the print button handler.
  ''' </summary>
  Private Sub FileMenuPrint_Click(sender As Object, e As EventArgs)
    Try
      btnPrintToolStripButton_Click(sender, e)
    Catch ex As Exception
      MsgBox(strGlobalErrorString &
             vbCrLf & "Procedure: PRINEREX.InteropUserControl.FileMenuPrint_Click " &
             vbCrLf & Err.Description &
             vbCrLf & "Error Number: " & Err.Number &
             vbCrLf & "Line #: " & Err.Erl &
             vbCrLf & strGlobalErrorStringEnd)
    End Try
  End Sub

  Private Sub EditMenuCopy_Click(sender As Object, e As EventArgs) _
    Handles EditMenuCopy.Click
    Try
      ' Copying is done by the toolbar copy handler, and any error from it is shown here.
      btnCopyToolStripButton_Click(sender, e)
    Catch ex As Exception
      MsgBox(strGlobalErrorString &
             vbCrLf & "Procedure: PRINEREX.InteropUserControl.EditMenuCopy_Click " &
             vbCrLf & Err.Description &
             vbCrLf & "Error Number: " & Err.Number &
             vbCrLf & "Line #: " & Err.Erl &
             vbCrLf & strGlobalErrorStringEnd)
    End Try
  End Sub

  Private Sub SelectAllRowsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles SelectAllRowsToolStripMenuItem.Click

    Try
      ' Selecting rows is done by btnSelectALL_Click, so the menu item and button behave the same.
      btnSelectALL_Click(sender, e)
    Catch ex As Exception
      MsgBox(strGlobalErrorString &
             vbCrLf & "Procedure: PRINEREX.InteropUserControl.SelectAllRowsToolStripMenuItem_Click " &
             vbCrLf & Err.Description &
             vbCrLf & "Error Number: " & Err.Number &
             vbCrLf & "Line #: " & Err.Erl &
             vbCrLf & strGlobalErrorStringEnd)
    End Try

  End Sub

#End Region

End Class
