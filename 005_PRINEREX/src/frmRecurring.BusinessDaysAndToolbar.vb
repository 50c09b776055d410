' Lets a recurring-entries form work out due dates and act on its grid. CalcBusinessDays moves a
' transaction date forward by a count of weekdays, skipping weekends. The toolbar handlers export
' ugRecurring to a timestamped Excel file, print-preview it, save edited amounts, or reset the
' form after asking. Saving relies on dsRecurRecords and dsRecurOriginal holding the same rows in
' the same order: RecurSaveRecords compares them row by row and writes only the changed rows
' through whichever connection intDatabase selects. LoadRecurringGrid is then called.
Imports ADODB
Imports ADODB.DataTypeEnum
Imports ADODB.CursorLocationEnum
Imports ADODB.LockTypeEnum
Imports System.Math
Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Shared
Imports Infragistics.Win.Misc
Imports System.IO.File
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.FormattedLinkLabel
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports nsoftware.IPWorksZip
Imports QB = IxraRa.ZenviRio
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.Printing

Partial Public Class frmRecurring
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pushes the result past each weekend the span crosses. Each 5 days beyond the first week
    ''' moves the date a whole calendar week, then at most 2 extra days. Weekday with vbSunday numbers
    ''' Sunday as 1 through Saturday as 7.
    ''' </summary>
    Function CalcBusinessDays(intnumdays As Integer, dtTransDate As Date)
        Dim dtRecurringDate As Date
        Try
            Dim dayname As Integer
            ' The weekday is read before the loop, which is still correct because adding 7 days
            ' never changes it. A count of 5 is not looped, so Monday plus 5 gives 7 days, which
            ' is the next Monday.
            dayname = Weekday(dtTransDate, vbSunday)
            ' Example: a Wednesday plus 7 first moves a week ahead and leaves 2. Case 4 then adds
            ' exactly 2, which lands on Friday of the following week. A zero or negative count
            ' skips the loop and is added unchanged by most cases.
            Do While intnumdays > 5
                dtTransDate = dtTransDate.AddDays(7)
                intnumdays -= 5
            Loop

            Select Case dayname
                Case 1 ' Sunday so add intnumber to day
                    dtRecurringDate = dtTransDate.AddDays(intnumdays)
                Case 7
                    ' Saturday counts from the Sunday after it, so 1 day gives Monday (+2).
                    dtRecurringDate = dtTransDate.AddDays(intnumdays + 1)
                Case 2 'Monday so if > 4 add 2
                    ' From Monday, day 5 is the first count that reaches the weekend, so the two
                    ' weekend days are added.
                    If intnumdays > 4 Then

                        dtRecurringDate = dtTransDate.AddDays(intnumdays + 2)
                    Else
                        dtRecurringDate = dtTransDate.AddDays(intnumdays)
                    End If
                Case 3
                    If intnumdays > 3 Then

                        dtRecurringDate = dtTransDate.AddDays(intnumdays + 2)
                    Else
                        dtRecurringDate = dtTransDate.AddDays(intnumdays)
                    End If
                Case 4
                    If intnumdays > 2 Then

                        dtRecurringDate = dtTransDate.AddDays(intnumdays + 2)
                    Else
                        dtRecurringDate = dtTransDate.AddDays(intnumdays)
                    End If
                Case 5 ' Thursday - begin adding 2 
                    If intnumdays > 1 Then

                        dtRecurringDate = dtTransDate.AddDays(intnumdays + 2)
                    Else
                        dtRecurringDate = dtTransDate.AddDays(intnumdays)
                    End If
                Case 6 ' Friday - add 2 from one day on
                    ' For example, Friday plus 1 day lands on Monday (+3); the same day stays Friday.
                    dtRecurringDate = dtTransDate.AddDays(intnumdays + If(intnumdays > 0, 2, 0))

                Case Else
                    'do nothing

            End Select
            ' The function has no declared type, so the result comes back as an Object holding a
            ' Date.
            CalcBusinessDays = dtRecurringDate


        Catch ex As Exception


            ' On failure the caller receives the integer 0 rather than a date.
            CalcBusinessDays = 0
        End Try

    End Function
    Private Sub frmRecurring_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub btnRecurExportExcel_Click(sender As Object, e As EventArgs) Handles btnRecurExportExcel.Click
        Try

            Dim strdatenow As String
            Dim strRecurringExportFilename As String

            ' The stamp has one-second resolution, so two exports in the same second for the same
            ' account produce the same file name.
            strdatenow = DateTime.Now.ToString("yyMMdd_HHmmss")

            ' The remote path adds its own separator before Reports, but the default path does
            ' not, so strdefaultdir must already end in a backslash.
            If boluseRemoteReportsDirectories = True Then

                strRecurringExportFilename = strRemoteReportsDirectory & "\Reports\" & "Recurring_" & straccountname & "_" & strdatenow & ".XLS"
            Else
                strRecurringExportFilename = strdefaultdir & "Reports\" & "Recurring_" & straccountname & "_" & strdatenow & ".XLS"
            End If


            Cursor.Current = Cursors.WaitCursor

            ' Group-by columns are cleared so the sheet gets flat rows. The grid stays ungrouped
            ' after the export.
            ugRecurring.DisplayLayout.ClearGroupByColumns()

            UltraGridExcelExporter1.Export(ugRecurring, strRecurringExportFilename)

            bolAccountVisible = False
            Cursor.Current = Cursors.Default

            MsgBox("Data Successfully Exported")

            Dim strFileName As String

            strFileName = strRecurringExportFilename


            ' The workbook opens in whatever application the shell associates with .XLS.
            Process.Start(strFileName)

        Catch ex As Exception

            ' Any failure, including a bad path or a file that is already open, is only reported.
            ' The file may then not exist.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.btnRecurExportExcel_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub
    Private Sub btnRecurPrint_Click(sender As Object, e As EventArgs) Handles btnRecurPrint.Click
        Try

            UltraGridPrintDocument1.Header.TextCenter = straccountname
            ' The current date and time are converted implicitly to footer text.
            UltraGridPrintDocument1.Footer.TextLeft = Date.Now
            UltraGridPrintDocument1.Footer.TextRight = Environment.UserName

            UltraGridPrintDocument1.Grid = ugRecurring
            ' The grid is attached to the print document before the preview dialog uses it, so the
            ' preview reflects the grid as it is now.
            UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1

            UltraPrintPreviewDialog1.ShowDialog(Me)

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.btnRecurPrint_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub btnRecurSave_Click(sender As Object, e As EventArgs) Handles btnRecurSave.Click
        Try

            ' RecurSaveRecords has no handler of its own. If it fails partway, rows already
            ' written stay written and the error is shown here, but the grid is not reloaded.
            RecurSaveRecords()

            'Load Grid
            LoadRecurringGrid()

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.btnRecurSave_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the session amounts edited in ugRecurring back to tblACHCEV: the debit and credit
    ''' columns are joined into fldRecurringAmount (fldCEVCurrency2 less fldCEVCurrency3) and, with
    ''' grouping on, into fldCEVCurrency1 (fldCEVCurrency4 less fldCEVCurrency5). Only rows whose
    ''' values differ from dsRecurOriginal are written.
    ''' </summary>
    Public Sub RecurSaveRecords()
        ' This commits the cell being edited to the data source. Without it, the last typed value
        ' would not be seen by the comparison.
        ugRecurring.UpdateData()
        Dim intSaved As Integer = 0
        For i As Integer = 0 To dsRecurRecords.Tables("Table").Rows.Count - 1
            Dim dr As DataRow = dsRecurRecords.Tables("Table").Rows(i)
            ' Rows are paired only by position. If the original set has fewer rows, an exception
            ' stops the save.
            Dim drOld As DataRow = dsRecurOriginal.Tables("Table").Rows(i)
            Dim decAmount As Decimal = RecurValue(dr, "fldCEVCurrency2") - RecurValue(dr, "fldCEVCurrency3")
            Dim decAmount2 As Decimal = RecurValue(dr, "fldCEVCurrency1")
            If grpGroupRecur.Visible Then decAmount2 = RecurValue(dr, "fldCEVCurrency4") - RecurValue(dr, "fldCEVCurrency5")
            ' Example: debit 100 and credit 40 give 60. If the stored fldRecurringAmount is 60,
            ' fldCEVCurrency1 matches and fldActive is unchanged, the row is skipped.
            If decAmount = RecurValue(drOld, "fldRecurringAmount") And decAmount2 = RecurValue(drOld, "fldCEVCurrency1") And CBool(dr("fldActive")) = CBool(drOld("fldActive")) Then Continue For
            Select Case intDatabase
                Case 1
                    ' OLE DB binds ? placeholders by position, so the AddWithValue calls must stay
                    ' in this order. Their names are ignored.
                    Dim cmd As New OleDb.OleDbCommand("UPDATE tblACHCEV SET fldRecurringAmount = ?, fldCEVCurrency1 = ?, fldActive = ? WHERE sourceseq = ?", cnnhomebrd)
                    cmd.Parameters.AddWithValue("@a", decAmount) : cmd.Parameters.AddWithValue("@b", decAmount2)
                    cmd.Parameters.AddWithValue("@c", CBool(dr("fldActive"))) : cmd.Parameters.AddWithValue("@s", dr("sourceseq"))
                    ' The connection is opened on demand and left open for later rows and callers.
                    If cnnhomebrd.State = ConnectionState.Closed Then cnnhomebrd.Open()
                    cmd.ExecuteNonQuery()
                Case 2
                    ' SQL Server binds by the @ names used in the statement.
                    Dim cmd As New SqlClient.SqlCommand("UPDATE tblACHCEV SET fldRecurringAmount = @a, fldCEVCurrency1 = @b, fldActive = @c WHERE sourceseq = @s", cnnhome)
                    cmd.Parameters.AddWithValue("@a", decAmount) : cmd.Parameters.AddWithValue("@b", decAmount2)
                    cmd.Parameters.AddWithValue("@c", CBool(dr("fldActive"))) : cmd.Parameters.AddWithValue("@s", dr("sourceseq"))
                    If cnnhome.State = ConnectionState.Closed Then cnnhome.Open()
                    cmd.ExecuteNonQuery()
            End Select
            ' The count also rises when intDatabase is neither 1 nor 2, even though nothing was
            ' written.
            intSaved += 1
        Next
        MessageBox.Show(intSaved & " profile(s) saved.", "Recurring Amounts Saved")
    End Sub

    Private Function RecurValue(dr As DataRow, strColumn As String) As Decimal
        ' A null cell counts as 0, so an emptied cell matches a stored 0. Non-numeric text makes
        ' CDec throw.
        If IsDBNull(dr(strColumn)) Then Return 0
        Return CDec(dr(strColumn))
    End Function

    Private Sub btnRecurReset_Click(sender As Object, e As EventArgs) Handles btnRecurReset.Click
        Try

            Dim dtResult As DialogResult

            ' Only Yes reloads. Any other answer leaves unsaved edits in the grid untouched.
            dtResult = MessageBox.Show("This will reset the entire form.  Do you want to continue?", "Confirm Reset", MessageBoxButtons.YesNo)

            If dtResult = Windows.Forms.DialogResult.Yes Then
                'Reset Grid
                LoadRecurringGrid()
            Else
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.btnRecurReset_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
