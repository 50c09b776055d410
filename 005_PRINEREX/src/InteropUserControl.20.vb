' Menu handlers on the reconciliation user control. They change the current period, show splitter
' diagnostics, unmatch records, unmark a reconciled period, delete CEV profiles, run a quick find
' and edit a record's notes. The shared value intDatabase picks the path: case 1 runs OleDb
' commands on cnnhomebrd with "?" placeholders, and case 2 runs SqlClient commands on cnnhome with
' named parameters. Several handlers end by calling cmdRun_Click so the grid reloads after a
' change. Each handler uses On Error GoTo, so any failure shows one message box that names the
' procedure and does not propagate.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Reflection.Emit
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Infragistics
Imports Infragistics.Documents.Excel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports nsoftware.IPWorks
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shows the period dialog modally and reads lngperiod and dtMonth only after it closes, so the
    ''' event and the menu caption carry whatever values the dialog left in them.
    ''' </summary>
    Private Sub ChangeCurrentPeriodToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ChangeCurrentPeriodToolStripMenuItem2.Click
errorlabel:
        On Error GoTo errorhandler
        Dim NewPeriod As New frmChangePeriod
        NewPeriod.ShowDialog()
        Me.Focus()
        ' The date goes out to the host as MM/dd/yyyy text, while the menu caption on the next
        ' line joins dtMonth with &, which uses the current culture's default date format.
        RaiseEvent CEVEvent(lngperiod, "CHANGECURRENTPERIODTOVB6", dtMonth.ToString("MM/dd/yyyy"))
        DtpToolStripMenuItem.Text = "Change Current Period - " & dtMonth
        ' Selecting the placeholder first makes the next assignment a real change of selection,
        ' even when the combo already showed Current Period Ending.
        Combo2.SelectedItem = "<Select date below>"
        'change the combo box item back to current period ending
        Combo2.SelectedItem = "Current Period Ending"
        Exit Sub
errorhandler:
        MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: " & "PRINEREX.InteropUserControl.ChangeCurrentPeriodToolStripMenuItem2_Click" & " " & Chr(13) & Chr(10) & _
        Err.Description & Chr(13) & Chr(10) & "Error Number: " & Err.Number & Chr(13) & Chr(10) & "Line #: " & Err.Erl & Chr(13) & Chr(10) & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Diagnostic handler that reports the second split container's splitter distance and the
    ''' height of its first panel in two separate message boxes.
    ''' </summary>
    Private Sub SPLITDISTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SPLITDISTToolStripMenuItem.Click
errorlabel:
        On Error GoTo errorhandler

        MessageBox.Show("SPLITTER2DIST " & SplitContainer2.SplitterDistance.ToString)

        MessageBox.Show(SplitContainer2.Panel1.Height.ToString)

        Exit Sub
errorhandler:
        MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: " & "PRINEREX.InteropUserControl.SPLITDISTToolStripMenuItem_Click" & " " & Chr(13) & Chr(10) & _
        Err.Description & Chr(13) & Chr(10) & "Error Number: " & Err.Number & Chr(13) & Chr(10) & "Line #: " & Err.Erl & Chr(13) & Chr(10) & strGlobalErrorStringEnd)
    End Sub
    Public Sub setsplit()
    End Sub
    ''' <summary>
    ''' Forwards the menu click to the unmatch button handler with the same sender and arguments, so
    ''' both entry points share one behaviour.
    ''' </summary>
    Private Sub UnmatchRecordToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnmatchRecordToolStripMenuItem.Click
errorlabel:
        On Error GoTo errorhandler
        btnUnMatchRecords_Click(sender, e)
        Exit Sub
errorhandler:
        MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: " & "PRINEREX.InteropUserControl.UnmatchRecordToolStripMenuItem_Click" & " " & Chr(13) & Chr(10) & _
        Err.Description & Chr(13) & Chr(10) & "Error Number: " & Err.Number & Chr(13) & Chr(10) & "Line #: " & Err.Erl & Chr(13) & Chr(10) & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Clears the Reconciled flag on the selected period after a permission check and a warning
    ''' about later reconciled periods, then reruns the report.
    ''' </summary>
    Sub UnmarkPeriodAsReconciledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnmarkPeriodAsReconciledToolStripMenuItem.Click
errorlabel:
        On Error GoTo errorhandler
        Dim lngSelectedPeriod As Long
        Dim bolReconciled As Boolean
        Dim oleadoconnection As OleDbCommand
        Dim oleadapter As OleDbDataAdapter
        Dim datasetwork As DataSet
        Dim sqlcmd As SqlCommand
        Dim sqladapter As SqlDataAdapter
        Dim AdoCommand As SqlCommand
        Dim OleadoCommand As OleDbCommand
        Dim strrole As String
        Dim Boldisable As Boolean

        datasetwork = New DataSet
        oleadapter = New OleDbDataAdapter
        sqlcmd = New SqlCommand
        sqladapter = New SqlDataAdapter
        datasetwork = New DataSet
        oleadoconnection = New OleDbCommand
        OleadoCommand = New OleDbCommand
        AdoCommand = New SqlCommand

        ' The permission check runs only when UAC security is on and intDatabase is 1 or 2. The
        ' user's role comes from ztblppsampledata, and that role's disablefeature92 value must be
        ' true to continue. A missing role or row gives Nothing, which CType turns into False, so
        ' the user is refused.
        If bolUsingUACSecurity = True Then
            Select Case intDatabase
                Case 1
                    OleadoCommand.Connection = cnnhomebrd
                    OleadoCommand.CommandText = "Select fldRole from ztblppsampledata where fldUser = ?"
                    OleadoCommand.Parameters.AddWithValue("@fldUser", If(strTSSecurityLoginName, ""))
                    strrole = CType(OleadoCommand.ExecuteScalar, String)

                    OleadoCommand.CommandText = "select disablefeature92 from tbldisablefeature where fldGroupName = ?"
                    ' The command object is reused, so the old user parameter is cleared first;
                    ' otherwise the positional "?" would still bind to the login name.
                    OleadoCommand.Parameters.Clear()
                    OleadoCommand.Parameters.AddWithValue("@fldGroupName", If(strrole, ""))
                    Boldisable = CType(OleadoCommand.ExecuteScalar, Boolean)
                    If Boldisable Then
                    Else
                        MessageBox.Show("You do not have permission to Unmark a Period as Reconcilied.  Please contact your administrator if you feel this message is in error", "Permission Denied (Contoso Segregation of Duties)")
                        Exit Sub
                    End If
                Case 2
                    AdoCommand.Connection = cnnhome
                    AdoCommand.CommandText = "Select fldRole from ztblppsampledata where fldUser = @fldUser"
                    AdoCommand.Parameters.AddWithValue("@fldUser", If(strTSSecurityLoginName, ""))
                    strrole = CType(AdoCommand.ExecuteScalar, String)

                    AdoCommand.CommandText = "select disablefeature92 from tbldisablefeature where fldGroupName = @fldGroupName"
                    ' Same reuse as the OleDb branch: clearing keeps @fldUser from staying on the
                    ' command next to @fldGroupName.
                    AdoCommand.Parameters.Clear()
                    AdoCommand.Parameters.AddWithValue("@fldGroupName", If(strrole, ""))
                    Boldisable = CType(AdoCommand.ExecuteScalar, Boolean)
                    If Boldisable Then
                    Else
                        MessageBox.Show("You do not have permission to Unmark a Period as Reconcilied.  Please contact your administrator if you feel this message is in error", "Permission Denied (Contoso Segregation of Duties)")
                        Exit Sub
                    End If
            End Select
        End If

        ' At least one highlighted row is needed, but only the first selected row is read below.
        If UltraGrid1.Selected.Rows.Count < 1 Then
            MessageBox.Show("Please select a period by clicking on the left-side margin of the row to highlight it", "Please select a period")
            Exit Sub
        End If

        ' The period and flag come from the highlighted row counted above.
        lngSelectedPeriod = UltraGrid1.Selected.Rows(0).Cells("Period").Value
        bolReconciled = UltraGrid1.Selected.Rows(0).Cells("Reconciled").Value

        ' Only a period whose Reconciled cell is True can be unmarked; anything else stops here
        ' without touching the database.
        If bolReconciled = False Then
            MessageBox.Show("You have selected a period that has not been reconcilied.  Please select a period marked as Reconciled.")
            Exit Sub
        End If

        'Need to get all the periods that greater than the selected period then check if there are any periods past the current that have been reconciled.  If so, need to let them know that there are subsequent reconcilied periods.  Do you wish to unmark the selected period as reconciled?

        Select Case intDatabase
            Case 1
                oleadoconnection.Connection = cnnhomebrd
                ' Loads every period numbered after the selected one so the loop below can look
                ' for later periods that are already reconciled.
                oleadoconnection.CommandText = "Select * from tblperiods Where period > " & lngSelectedPeriod & ""
                oleadapter.SelectCommand = oleadoconnection
                oleadapter.FillSchema(datasetwork, SchemaType.Source)
                oleadapter.Fill(datasetwork)
            Case 2
                sqlcmd.Connection = cnnhome
                sqlcmd.CommandText = "Select * from tblperiods where period > " & lngSelectedPeriod & ""
                sqladapter.SelectCommand = sqlcmd
                sqladapter.FillSchema(datasetwork, SchemaType.Source)
                sqladapter.Fill(datasetwork)
        End Select

        ' The first later reconciled period triggers a single OK/Cancel prompt, and Exit For
        ' prevents repeats. For example, selecting period 5 when 6 and 7 are reconciled gives one
        ' prompt. Cancel ends the handler, OK goes on to the update.
        For Each datarowtemp As DataRow In datasetwork.Tables(0).Rows
            If datarowtemp.Item("Reconciled") = True Then
                Dim dgresults As DialogResult
                dgresults = MessageBox.Show("There are subsequent periods to the selected period that have been reconciled.  Unmarking the selected period as reconciled may result in subsequent periods being out of balance.  Do you wish to continue to mark this period as unreconciled?", "Confirm Unmark as Reconciled", MessageBoxButtons.OKCancel)
                If dgresults = Windows.Forms.DialogResult.OK Then
                Else
                    Exit Sub
                End If
                Exit For
            End If
        Next
        ' Reuses the command that loaded the later periods, so its connection is already set. The
        ' provider decides the literal: False for OleDb and 0 for SQL Server. Rerunning the report
        ' then shows the changed flag.
        Select Case intDatabase
            Case 1
                oleadoconnection.CommandText = "Update tblperiods SET Reconciled = False where Period = " & lngSelectedPeriod & ""
                oleadoconnection.ExecuteNonQuery()
                cmdRun_Click(sender, e)
            Case 2
                sqlcmd.CommandText = "Update tblperiods set Reconciled = 0 Where Period = " & lngSelectedPeriod & ""
                sqlcmd.ExecuteNonQuery()
                cmdRun_Click(sender, e)
        End Select
        Exit Sub
errorhandler:
        MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: " & "PRINEREX.InteropUserControl.UnmarkPeriodAsReconciledToolStripMenuItem_Click" & " " & Chr(13) & Chr(10) & _
        Err.Description & Chr(13) & Chr(10) & "Error Number: " & Err.Number & Chr(13) & Chr(10) & "Line #: " & Err.Erl & Chr(13) & Chr(10) & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Deletes CEV profiles only after the All Profiles report has been run and is still the chosen
    ''' report. The delete covers only active rows whose internal status and tax format are both 0.
    ''' </summary>
    Private Sub DeleteAllCEVProfilesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteAllCEVProfilesToolStripMenuItem.Click
errorlabel:
        On Error GoTo errorhandler
        'question the run all to see if they have run the all profiles and confirm that they would like to delete all the profiles
        If bolRanReport = False Then
            MessageBox.Show("Please run the 'All Profiles' Report prior to deleting all profiles.", "CEV Profile Deletion")
            Exit Sub
        End If

        If Combo1.Text = "All Profiles" Then
        Else
            MessageBox.Show("Please run the 'All Profiles' Report prior to deleting all profiles.", "CEV Profile Deletion")
            Exit Sub
        End If
        Dim typetoconfirm As String
        'Prompt the user to confirm the deletion
        typetoconfirm = InputBox("Type in yes to confirm all CEV Profiles should be deleted.  If you do not wish to proceed with the deletion, type in no or hit cancel", "Confirm Delete all CEV Profiles", "")
        ' InputBox returns an empty string both for Cancel and for no input, so both count as a
        ' cancelled delete.
        If typetoconfirm = "" Then
            MessageBox.Show("Delete Cancelled")
            Exit Sub
        Else
            ' The match is exact, so only "YES" or "yes" proceeds. Other forms such as "Yes" or
            ' "y" cancel.
            If typetoconfirm = "YES" Or typetoconfirm = "yes" Then
            Else
                MessageBox.Show("Delete Cancelled")
                Exit Sub
            End If
        End If
        Select Case intDatabase
            Case 1
                ' commandbrd and command2 here are not declared in this handler, so the delete
                ' runs on those shared command objects and overwrites their text and type.
                commandbrd.CommandType = CommandType.Text
                commandbrd.CommandText = "Delete from tblACHCEV where (fldactive = True AND fldInternalStatus = 0 AND fldtaxformat = 0)"
                commandbrd.ExecuteNonQuery()
            Case 2
                command2.CommandType = CommandType.Text
                command2.CommandText = "Delete from tblACHCEV where (fldactive = 1 AND fldInternalStatus = 0 AND fldtaxformat = 0)"
                command2.ExecuteNonQuery()


        End Select
        MessageBox.Show("All CEV Profiles Successfully Deleted.", "CEV Profiles Deleted")
        UltraGrid1.Refresh()

        Exit Sub
errorhandler:
        MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: " & "PRINEREX.InteropUserControl.DeleteAllCEVProfilesToolStripMenuItem_Click" & " " & Chr(13) & Chr(10) & _
        Err.Description & Chr(13) & Chr(10) & "Error Number: " & Err.Number & Chr(13) & Chr(10) & "Line #: " & Err.Erl & Chr(13) & Chr(10) & strGlobalErrorStringEnd)
    End Sub

    Public Sub QuickFind()
errorlabel:
        On Error GoTo errorhandler

        ' The four quick-find values are joined as text with no separator; for example 1, 0, 1 and
        ' 0 give "1010", which cmdRun_Click then reads through strquickfindsptocall.
        strquickfindsptocall = intcheckqf & intamountqf & intdescriptionqf & inttext1qf

        ' A new sender and empty event arguments are passed because the report handler is called
        ' here outside of any click.
        cmdRun_Click(New Object(), New EventArgs())

        Exit Sub
errorhandler:
        MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: " & "PRINEREX.InteropUserControl.QuickFind" & " " & Chr(13) & Chr(10) & _
        Err.Description & Chr(13) & Chr(10) & "Error Number: " & Err.Number & Chr(13) & Chr(10) & "Line #: " & Err.Erl & Chr(13) & Chr(10) & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Lets the user edit the notes (userdesc) of exactly one grid record and saves them to
    ''' tblmasterboth, keyed by the record's sourceseq.
    ''' </summary>
    Private Sub AddNotesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNotesToolStripMenuItem.Click
errorlabel:
        On Error GoTo errorhandler

        ' Notes are allowed only when intSystemBRBAFSetting equals 1; any other value stops with a
        ' message.
        If Not intSystemBRBAFSetting = 1 Then
            MessageBox.Show("Bank Rec only")
            Exit Sub
        End If

        Dim detailrow As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim userdesc As String
        Dim strSourceseq As Long
        ' Exactly one selected row is required, so selecting none or several rows ends here before
        ' any input is asked for.
        If UltraGrid1.Selected.Rows.Count <> 1 Then
            MessageBox.Show("Please select a record to add notes to.")
            Exit Sub
        End If

        ' A selected group-by row has no record cells, so the handler stops before reading
        ' sourceseq from it.
        For Each detailrow In UltraGrid1.Selected.Rows
            If TypeOf detailrow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow Then
                MessageBox.Show("It appears you have selected a Group By or Summary Row.  Please select a record to edit the follow up field", "Group By or Summary row detected")
                Exit Sub
            End If
        Next
        strSourceseq = UltraGrid1.Selected.Rows(0).Cells("sourceseq").Value
        userdesc = UltraGrid1.Selected.Rows(0).Cells("userdesc").Value.ToString
        Dim usernotes As String
        ' The prompt starts with the record's current notes, so pressing OK without editing writes
        ' the same text back.
        usernotes = InputBox("Enter the notes for the record", "Follow up Notes", userdesc)
        ' Notes longer than 256 characters are dropped without any message. An empty result, which
        ' is also what Cancel returns, leaves the existing notes as they are.
        If Len(usernotes) > 256 Or usernotes = "" Then
        Else
            'Change any single quotes to nothing because they cause sql problems
            If InStr(usernotes, "'") Then
                ' Quotes are removed rather than escaped, so an entry like "its ok" typed with an
                ' apostrophe is saved as "its ok" without it.
                usernotes = Replace(usernotes, "'", "")
            End If

            Select Case intDatabase
                Case 1
                    ' These local commands share names with the ones the delete handler uses, so
                    ' they shadow them and leave that shared command untouched.
                    Dim commandbrd As OleDbCommand
                    commandbrd = New OleDbCommand
                    commandbrd.Connection = cnnhomebrd
                    ' The note text goes in as a parameter, while sourceseq is a Long taken from
                    ' the grid and joined into the WHERE clause as a number.
                    commandbrd.CommandText = "Update tblmasterboth set Userdesc = ?" & " Where sourceseq = " & strSourceseq & ""
                    commandbrd.Parameters.AddWithValue("@Userdesc", If(usernotes, ""))
                    commandbrd.ExecuteNonQuery()
                Case 2
                    Dim command2 As SqlCommand
                    command2 = New SqlCommand
                    command2.Connection = cnnhome
                    command2.CommandText = "Update tblmasterboth set Userdesc = @Userdesc" & " Where sourceseq = " & strSourceseq & ""
                    command2.Parameters.AddWithValue("@Userdesc", If(usernotes, ""))
                    command2.ExecuteNonQuery()
            End Select

        End If


        Exit Sub


errorhandler:
        MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: " & "PRINEREX.InteropUserControl.AddNotesToolStripMenuItem_Click" & " " & Chr(13) & Chr(10) & _
        Err.Description & Chr(13) & Chr(10) & "Error Number: " & Err.Number & Chr(13) & Chr(10) & "Line #: " & Err.Erl & Chr(13) & Chr(10) & strGlobalErrorStringEnd)
    End Sub

End Class
