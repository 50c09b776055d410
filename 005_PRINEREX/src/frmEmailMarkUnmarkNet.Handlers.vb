''' <summary>
''' Closing the mark/unmark window: the Email_Status changes made in UltraGrid1 (the form has no
''' save button for them) are written back through the adapter EmailMarkUnmarkLoadGrid filled, as
''' btnReSendMarkSend_Click writes its own. The toolbar buttons of the Mark/Unmark and Never Send
''' tabs, written like the Re-Send tab's.
''' </summary>
Partial Public Class frmEmailMarkUnmarkNet

    Private Sub frmEmailMarkUnmarkNet_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' UpdateData commits a cell still being edited into the data set, so HasChanges also
            ' sees that edit.
            UltraGrid1.UpdateData()
            If dsEmailMarkUnmark.HasChanges() Then
                ' For an intDatabase other than 1 or 2 the changes are not written.
                Select Case intDatabase
                    Case 1 'BRD
                        ' Update sends only changed rows. It uses the commands the builder
                        ' generates from the adapter's current SelectCommand, which is the query
                        ' of whichever list was loaded last.
                        daEmailMarkUnmarkBRD.Update(dsEmailMarkUnmark)
                    Case 2 'SQL
                        daEmailMarkUnmark.Update(dsEmailMarkUnmark)
                End Select
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.frmEmailMarkUnmarkNet_FormClosing " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub btnMarkAll_Click(sender As Object, e As EventArgs) Handles btnMarkAll.Click
        ' Rows.All is cast to an array of rows so the whole band can be added to the selection at
        ' once.
        UltraGrid1.Selected.Rows.AddRange(CType(UltraGrid1.Rows.All, Infragistics.Win.UltraWinGrid.UltraGridRow()))
    End Sub

    Private Sub btnUnmarkAll_Click(sender As Object, e As EventArgs) Handles btnUnmarkAll.Click
        UltraGrid1.Selected.Rows.Clear()
    End Sub

    Private Sub btnMarkSend_Click(sender As Object, e As EventArgs) Handles btnMarkSend.Click
        ' The grid is reloaded only when MarkSelected returns True, so a cancel or an error leaves
        ' it as shown.
        If MarkSelected(UltraGrid1, 1, "sent") Then EmailMarkUnmarkLoadGrid()
    End Sub

    Private Sub btnMarkHold_Click(sender As Object, e As EventArgs) Handles btnMarkHold.Click
        If MarkSelected(UltraGrid1, 2, "held") Then EmailMarkUnmarkLoadGrid()
    End Sub

    Private Sub btnMarkNever_Click(sender As Object, e As EventArgs) Handles btnMarkNever.Click
        If MarkSelected(UltraGrid1, 5, "never sent") Then EmailMarkUnmarkLoadGrid()
    End Sub

    Private Sub btnNeverSendSelectAll_Click(sender As Object, e As EventArgs) Handles btnNeverSendSelectAll.Click
        ugNeverSend.Selected.Rows.AddRange(CType(ugNeverSend.Rows.All, Infragistics.Win.UltraWinGrid.UltraGridRow()))
    End Sub

    Private Sub btnNeverSendClearAll_Click(sender As Object, e As EventArgs) Handles btnNeverSendClearAll.Click
        ugNeverSend.Selected.Rows.Clear()
    End Sub

    Private Sub btnNeverSendMarkSend_Click(sender As Object, e As EventArgs) Handles btnNeverSendMarkSend.Click
        ' The never-send list is queried again with its dates. Since it keeps only status 5, the
        ' rows just marked leave it.
        If MarkSelected(ugNeverSend, 1, "re-sent") Then cmdShowNever_Click(sender, e)
    End Sub

    Private Sub btnNeverSendMarkHold_Click(sender As Object, e As EventArgs) Handles btnNeverSendMarkHold.Click
        If MarkSelected(ugNeverSend, 2, "held") Then cmdShowNever_Click(sender, e)
    End Sub

    Private Sub btnReSendRefresh_Click(sender As Object, e As EventArgs) Handles btnReSendRefresh.Click
        ' This reruns the re-send query with the dates now in the pickers.
        cmdShowRecords_Click(sender, e)
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        cmdShowNever_Click(sender, e)
    End Sub

    ''' <summary>The emails are created by frmMainNET's SendEmails, which the "SendEmails" action runs.</summary>
    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        RaiseEvent frmEmailMarkUnmarkNet(0, "SendEmails", "")
    End Sub

    Private Sub cmdExcel_Click(sender As Object, e As EventArgs) Handles cmdMarkUnmarkExcel.Click, cmdResendExcel.Click, cmdNeverExcel.Click
        Try
            ' The name carries the time to the second, so two exports in the same second use the
            ' same file. strdefaultdir is joined without a separator, so it must end with one.
            Dim strFile As String = strdefaultdir & "Reports\Email_" & Format(Date.Now, "yyyyMMdd_HHmmss") & ".xlsx"
            ' The sender picks the grid. The re-send and never-send buttons export their own
            ' grids, and any other sender, the mark/unmark button, exports UltraGrid1.
            UltraGridExcelExporter1.Export(If(sender Is cmdResendExcel, ugReSend, If(sender Is cmdNeverExcel, ugNeverSend, UltraGrid1)), strFile)
            MessageBox.Show("File exported to: " & strFile)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.cmdExcel_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' As btnReSendMarkSend_Click: the selected rows' Email_Status is set and the grid's data set
    ''' saved through the adapter. False when nothing was selected or the user cancelled.
    ''' </summary>
    Private Function MarkSelected(grid As Infragistics.Win.UltraWinGrid.UltraGrid, intStatus As Integer, strMarked As String) As Boolean
        Try
            ' With nothing selected the user is told and False is returned, so the caller does not
            ' reload.
            If grid.Selected.Rows.Count < 1 Then
                MessageBox.Show("Please select rows prior to marking")
                Return False
            End If
            Dim intRecordCount As Integer = grid.Selected.Rows.Count
            ' The count shown is taken before any change. Cancel returns False and leaves every
            ' row as it was.
            If MessageBox.Show("You are about to update " & intRecordCount & " record(s) to be " & strMarked & ".  Click OK to continue, Cancel to Cancel", "Confirm Mark", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then Return False
            For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In grid.Selected.Rows
                row.Cells("Email_Status").Value = intStatus
            Next row
            ' UpdateData pushes the new Email_Status values into the bound DataSet before the
            ' adapter saves it.
            grid.UpdateData()
            Select Case intDatabase
                Case 1 'BRD
                    ' The grid's DataSource must be a DataSet, as the loaders bind it. Otherwise
                    ' the cast throws and the error box is shown.
                    daEmailMarkUnmarkBRD.Update(CType(grid.DataSource, DataSet))
                Case 2 'SQL
                    daEmailMarkUnmark.Update(CType(grid.DataSource, DataSet))
            End Select
            MessageBox.Show(intRecordCount & " record(s) marked to be " & strMarked & ".", "Success")
            Return True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.MarkSelected " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            ' An error returns False, so the caller skips its reload.
            Return False
        End Try
    End Function

End Class
