' Runs reports on this control when a caller passes a report key instead of using the UI.
' LoadRPTVB6 maps the key to an entry in Combo1, and for some keys a period scope in Combo2, then
' calls cmdRun_Click as if the run button were clicked. The MyBase.Load handler records a startup
' timing entry, fills the shared error banner strings, and collapses two split-container panels.
' Every ProcError handler here builds its message box from those banner strings. Errors raised
' before the Load handler runs therefore show whatever those globals held earlier.
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports System.Windows.Forms
Imports Microsoft.SqlServer.Management.Smo
Imports System.IO
Imports IxraRa.ZenviRio
Imports Microsoft.InteropFormTools
Imports Microsoft.SqlServer.Management.Common
Imports DevComponents.DotNetBar.SuperGrid
Imports Infragistics.Win.Printing
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
Imports System.ComponentModel
Imports Infragistics.Shared
Imports System.Net.Mail
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinStatusBar

Partial Public Class InteropUserControl

    Inherits System.Windows.Forms.UserControl

    Public Sub LoadRPTVB6(strrpt As String)
        On Error GoTo ProcError
        ' Cancel and e are placeholder sender and event arguments so the click handler can be
        ' called directly; the sender it receives is a bare Object, not a control.
        Dim Cancel As Object = New Object()
        Dim e As System.EventArgs = New System.EventArgs()

        ' The key is kept in the shared field so it outlives this call, and the Select below
        ' switches on that stored value.
        strreporttoload = strrpt
        ' Some keys are short codes mapped to longer display text, e.g. "CEV" selects "Customers,
        ' Employees, and Vendors"; others match the display text exactly. Cases that set Combo2
        ' pin a period scope, and the rest run with whatever Combo2 already holds.
        Select Case strreporttoload
            Case "Unmark a Period as Reconciled"
                Combo1.SelectedItem = "Unmark a Period as Reconciled" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "Periods"
                Combo1.SelectedItem = "Periods" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "CEV"
                Combo1.SelectedItem = "Customers, Employees, and Vendors" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "DeleteRecords"
                ' This pairs the "All Records" entry with "All Periods", while the "All Records"
                ' key further down pairs it with "Current Period Ending".
                Combo1.SelectedItem = "All Records" 'call by selecting from the control directly
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
            Case "DeleteImport"
                ' "DeleteImport" and "Import Logs" select the same entry, so both keys run the
                ' same report.
                Combo1.SelectedItem = "Import Logs" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "FENVIVIKNET"
                Combo1.SelectedItem = "Fenvivik - Balance by account" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "GovtAgency"
                Combo1.SelectedItem = "TXP - Government Agencies" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "CorpTransferAccts"
                Combo1.SelectedItem = "Corp Accts (Transfers Only)" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "TXPFORMS"
                Combo1.SelectedItem = "Tax Forms (TXP)" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "OriginationAccounts"
                Combo1.SelectedItem = "Multiple Origination Accounts" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "Untransmitted ACH Records"
                Combo1.SelectedItem = "Untransmitted ACH Records" 'call by selecting from the control directly
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
            Case "Untransmitted CTX Records"
                Combo1.SelectedItem = "Untransmitted CTX Records" 'call by selecting from the control directly
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
            Case "Transmittal Log"
                Combo1.SelectedItem = "Transmittal Log" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "Untransmitted Records"
                Combo1.SelectedItem = "Untransmitted Records" 'call by selecting from the control directly
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
            Case "Import Logs"
                Combo1.SelectedItem = "Import Logs" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            Case "Re-Transmit"
                Combo1.SelectedItem = "Re-Transmit a File" 'call by selecting from the control directly
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
                ' Only this case changes another control, and it does so after the run has
                ' returned.
                command1.Visible = True
            Case "CustomMenus"
                Combo1.SelectedItem = "Custom Menus" 'call by selecting from the control directly
                cmdRun_Click(Cancel, e)
            ' "rerun" changes no selection, so the run repeats with the current Combo1 and Combo2
            ' values.
            Case "rerun"
                cmdRun_Click(Cancel, e)

            Case "All Records"
                Combo1.SelectedItem = "All Records"
                Combo2.SelectedItem = "Current Period Ending"
                cmdRun_Click(Cancel, e)
            Case "Unmatched Items thru current"
                Combo1.SelectedItem = "Unmatched Items thru current"
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
            Case "Reserve"
                Combo1.SelectedItem = "Reserve"
                Combo2.SelectedItem = "Current Period Ending"
                cmdRun_Click(Cancel, e)
            Case "Matched - Out of Balance"
                Combo1.SelectedItem = "Matched - Out of Balance"
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
            Case "Site Reconciliation"
                Combo1.SelectedItem = "Site Reconciliation"
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
            Case "Suspect Records"
                Combo1.SelectedItem = "Suspect Records"
                Combo2.SelectedItem = "Current Period Ending"
                cmdRun_Click(Cancel, e)
            Case "Bank Statement Summary"

                Combo1.SelectedItem = "Bank Statement Summary"
                cmdRun_Click(Cancel, e)

            Case "GL Statement Summary"

                Combo1.SelectedItem = "GL Statement Summary"
                cmdRun_Click(Cancel, e)
            Case "Bank Statement Detail"

                Combo1.SelectedItem = "Bank Statement Detail"
                cmdRun_Click(Cancel, e)
            Case "GL Statement Detail"

                Combo1.SelectedItem = "GL Statement Detail"
                cmdRun_Click(Cancel, e)
            Case Else
                ' The fallback sets Text rather than SelectedItem, so an unlisted key still
                ' reaches the run as the combo's text, always with "All Periods" scope.
                Combo1.Text = strreporttoload
                Combo2.SelectedItem = "All Periods"
                cmdRun_Click(Cancel, e)
        End Select
        Exit Sub
ProcError:
        ' With On Error GoTo, an error raised anywhere above, including inside cmdRun_Click if
        ' that method does not trap it, ends up here and is only shown, not rethrown.
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.LoadRPTVB6 " & vbNewLine & Err.Description() & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so it runs only when called explicitly.
    ''' </summary>
    Public Sub InteropUserControl_Load()


        On Error GoTo ProcError


        With Combo1
            ' Clearing first keeps repeated calls from adding the three entries again.
            .Items.Clear()
            .Items.Add("ITEM1-LOAD")
            .Items.Add("ITEM2-LOAD")
            .Items.Add("ITEM3-LOAD")

        End With

        Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.InteropUserControl_Load " & vbNewLine & Err.Description() & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub


    Private Sub InteropUserControl_Load1(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo ProcError
        ' The time of day is stored as text and folded into the timing entry below.
        tmStartupTimer21 = DateTime.Now().TimeOfDay.ToString
        strTimerString = "InteropUserControl - Load - counter = " & intTimerCounter & " time: " & tmStartupTimer21
        ' Each load writes to the slot at the current counter. The counter stops rising once it
        ' passes 30: at 30 it becomes 31, and at 31 it stays 31, so every later load overwrites
        ' slot 31.
        arrTimer(intTimerCounter) = strTimerString
        ' When timer mode is on, each timing entry is also shown to the user as it is recorded.
        If bolTimerMode = True Then
            MsgBox(strTimerString)
        End If
        If intTimerCounter > 30 Then
        Else
            intTimerCounter = intTimerCounter + 1
        End If
        ' The string is emptied after it has been stored, so its text is not carried into the next
        ' use.
        strTimerString = ""

        strVersionCodedEXE = "2025.01 Build 2504"

        ' These banner strings are set on each load and shared with every error handler in this
        ' class, which puts the first string before the procedure details and the second after
        ' them.
        strGlobalErrorString = "If you are consistently asked to re-perform this command, please contact Technical Support at" & vbNewLine _
            & "help@vendor.example" & vbNewLine _
            & vbNewLine & "Please include the following in your email:"
        strGlobalErrorStringEnd = vbNewLine & "Version Number: " & strVersionCodedEXE

        ' Both panels start collapsed on every load, whatever state was set at design time.
        SplitContainer1.Panel1Collapsed = True
        SplitContainer3.Panel2Collapsed = True

        Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.InteropUserControl_Load1 " & vbNewLine & Err.Description() & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

End Class
