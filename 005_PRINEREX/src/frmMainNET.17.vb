' Routes menu clicks and child-form events for the main user control and swaps pages into the
' right-hand panel of SplitContainer1. A handler does one of three things: it opens a modal
' dialog, it forwards a command string to the host through frmMainEvent2, or it sets shared state
' and then calls ShowHOME or SHOWRPTS. Every RaiseEvent here passes 0 and an empty third argument.
' Pages are swapped by clearing Panel2 and adding one non-top-level form, so the panel holds one
' page at a time. The getting-started forms raise frmGettingStartedEvent, and
' GettingStartedEventHandler either routes that item locally or forwards it to the host. Most
' procedures trap their own errors and show them in a message box, so failures do not reach the
' caller.
Imports System.Drawing.Printing
Imports IxraRa.ZenviRio
Imports System.Runtime.InteropServices
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Documents.Excel

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "frmMainNET Events"

    ''' <summary>
    ''' Opens the unimportable-items options dialog modally. SHOWUNIMPORTABLEFORM opens the same
    ''' dialog for callers that do not come through the menu.
    ''' </summary>
    Private Sub UnimportableNotificationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnimportableNotificationToolStripMenuItem.Click
        On Error GoTo UnimportableNotificationToolStripMenuItem_Click_Error

70:     frmUnimportableOptions2.ShowDialog()

        ' Exit Sub keeps the normal path from running into the error label below. The other On
        ' Error procedures in this class use the same layout.
        Exit Sub

UnimportableNotificationToolStripMenuItem_Click_Error:

        ' Builds the message from the global header and footer strings, the procedure name,
        ' Err.Description, Err.Number and Err.Erl. Once the box is dismissed the error is dropped
        ' and the click simply ends.
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.UnimportableNotificationToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' The whole export is handed to AutoExportUnimportable with the two fixed arguments shown, and
    ''' nothing else happens here.
    ''' </summary>
    Private Sub ExportUnimportableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportUnimportableToolStripMenuItem.Click
        On Error GoTo ExportUnimportableToolStripMenuItem_Click_Error

70:     AutoExportUnimportable(100, 100)

        Exit Sub

ExportUnimportableToolStripMenuItem_Click_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ExportUnimportableToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Public entry point to the same modal dialog the menu item opens. It blocks until the user
    ''' closes the dialog.
    ''' </summary>
    Public Sub SHOWUNIMPORTABLEFORM()
        On Error GoTo SHOWUNIMPORTABLEFORM_Error

70:     frmUnimportableOptions2.ShowDialog()

        Exit Sub

SHOWUNIMPORTABLEFORM_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SHOWUNIMPORTABLEFORM " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Runs whenever frmUnimportableOptions2 raises frmUnimportableEventtoMain. The action string
    ''' that comes with the event is not read, so every such event becomes the same
    ''' EMAILUNIMPORTABLETESTING command for the host.
    ''' </summary>
    Public Sub TestUnimportableEmail(ByVal strUnimportableAction As String) Handles frmUnimportableOptions2.frmUnimportableEventtoMain
        On Error GoTo TestUnimportableEmail_Error

70:     RaiseEvent frmMainEvent2(0, "EMAILUNIMPORTABLETESTING", "")

        Exit Sub

TestUnimportableEmail_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TestUnimportableEmail " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' The host gets MNUACHADDINTERNATIONAL first. Because RaiseEvent runs its handlers
    ''' synchronously, ShowHOME runs only after the host has finished with that command.
    ''' </summary>
    Private Sub AddAnInternationalTransactionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddAnInternationalTransactionToolStripMenuItem.Click
        On Error GoTo AddAnInternationalTransactionToolStripMenuItem_Click_Error

70:     RaiseEvent frmMainEvent2(0, "MNUACHADDINTERNATIONAL", "")
73:     ShowHOME()

        Exit Sub

AddAnInternationalTransactionToolStripMenuItem_Click_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AddAnInternationalTransactionToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub ImportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImportToolStripMenuItem.Click

    End Sub

    Private Sub ToolStripSeparator13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSeparator13.Click

    End Sub


    ''' <summary>
    ''' Only shows the report. The sibling handler below first asks the host to produce the
    ''' balance-by-account data. strrptnamefrmmainNET is a shared field, so it keeps this value
    ''' after the call until other code assigns it again.
    ''' </summary>
    Private Sub BalanceByAccountGenerateAndDisplayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BalanceByAccountGenerateAndDisplayToolStripMenuItem.Click
        On Error GoTo BalanceByAccountGenerateAndDisplayToolStripMenuItem_Click_Error

70:     strrptnamefrmmainNET = "FENVIVIKNET"
73:     SHOWRPTS()

        Exit Sub

BalanceByAccountGenerateAndDisplayToolStripMenuItem_Click_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BalanceByAccountGenerateAndDisplayToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Raises FENVIVIKBALANCEBYACCOUNT under a wait cursor while the host's handlers run
    ''' synchronously, then restores the default cursor. After that it shows the report the same way
    ''' as the handler above.
    ''' </summary>
    Private Sub BalanceByAccountGenerateAndDisplayToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BalanceByAccountGenerateAndDisplayToolStripMenuItem1.Click
        On Error GoTo BalanceByAccountGenerateAndDisplayToolStripMenuItem1_Click_Error

70:     Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
73:     RaiseEvent frmMainEvent2(0, "FENVIVIKBALANCEBYACCOUNT", "")
76:     Cursor.Current = System.Windows.Forms.Cursors.Default

79:     strrptnamefrmmainNET = "FENVIVIKNET"
82:     SHOWRPTS()

        Exit Sub

BalanceByAccountGenerateAndDisplayToolStripMenuItem1_Click_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BalanceByAccountDisplayToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' This handler and the Global one below each forward a fixed command string to the host and do
    ''' no work locally.
    ''' </summary>
    Private Sub CustomImportMenusSoftwareIntegrationKitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomImportMenusSoftwareIntegrationKitToolStripMenuItem.Click
        On Error GoTo CustomImportMenusSoftwareIntegrationKitToolStripMenuItem_Click_Error

70:     RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONCIM", "")

        Exit Sub

CustomImportMenusSoftwareIntegrationKitToolStripMenuItem_Click_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.CustomImportMenusSoftwareIntegrationKitToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub GlobalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GlobalToolStripMenuItem.Click
        On Error GoTo GlobalToolStripMenuItem_Click_Error

70:     RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONGLOBAL", "")

        Exit Sub

GlobalToolStripMenuItem_Click_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GlobalToolStripMenuItem_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub


#End Region

#Region "frmMainNET Subs"

    ''' <summary>
    ''' Builds the trial suffix for the account label, then swaps the chosen product's
    ''' getting-started form into Panel2. A registered install gets an empty suffix. Otherwise, 0 or
    ''' fewer days gives the expired text, 5 days gives " (5 days left in trial period) ", and
    ''' exactly 1 day overwrites the plural text with " (1 day left in trial period) ".
    ''' </summary>
    Private Sub ShowGettingStarted(ByVal strWhatProduct As String)
        On Error GoTo ShowGettingStarted_Error

70:     Dim strTrial As String = ""
73:     If bolisregistered = True Then

        Else
76:         If inttrialdaysleft < 1 Then
79:             strTrial = " (The trial license has expired) "
            Else
82:             strTrial = " (" & inttrialdaysleft & " days left in trial period) "
85:             If inttrialdaysleft = 1 Then
88:                 strTrial = " (" & inttrialdaysleft & " day left in trial period) "
                End If
            End If
        End If

91:     Select Case strWhatProduct
            ' TopLevel must be False before Controls.Add, because WinForms will not add a
            ' top-level form as a child control. Clear removes the current page, and Dock Fill
            ' after Show sizes the form to the panel. The checkbox is the inverse of
            ' bolShowGettingStarted: when the flag is True the box starts unchecked, and when it
            ' is False the box starts checked.
            Case "ACH"
94:             frmhomenet2.TopLevel = False
97:             frmGettingStartedACH2.TopLevel = False

100:            SplitContainer1.Panel2.Controls.Clear()
103:            SplitContainer1.Panel2.Controls.Add(frmGettingStartedACH2)
106:            frmGettingStartedACH2.Show()
109:            frmGettingStartedACH2.Dock = DockStyle.Fill

112:            frmGettingStartedACH2.FillACHGettingStartedExplorerBar()
115:            frmGettingStartedACH2.lblAccountName.Text = "Account: " & straccountname & strTrial

118:            If bolShowGettingStarted = True Then
121:                frmGettingStartedACH2.chkDisplayHomePageACH.Checked = False
                Else
124:                frmGettingStartedACH2.chkDisplayHomePageACH.Checked = True
                End If
            ' Same sequence as the ACH case, using the BR form, its explorer-bar fill and its
            ' chkDisplayHomePage box.
            Case "BR"
127:            frmhomenet2.TopLevel = False
130:            frmGettingStartedBR2.TopLevel = False

133:            SplitContainer1.Panel2.Controls.Clear()
136:            SplitContainer1.Panel2.Controls.Add(frmGettingStartedBR2)
139:            frmGettingStartedBR2.Show()
142:            frmGettingStartedBR2.Dock = DockStyle.Fill

145:            frmGettingStartedBR2.FillBRGettingStartedExplorerBar()
148:            frmGettingStartedBR2.lblAccountName.Text = "Account: " & straccountname & strTrial

151:            If bolShowGettingStarted = True Then
154:                frmGettingStartedBR2.chkDisplayHomePage.Checked = False
                Else
157:                frmGettingStartedBR2.chkDisplayHomePage.Checked = True
                End If
            ' Same sequence again for the BPP form, whose checkbox is chkDisplayHomePagePosPay.
            Case "BPP"
160:            frmhomenet2.TopLevel = False
163:            frmGettingStartedBPP2.TopLevel = False

166:            SplitContainer1.Panel2.Controls.Clear()
169:            SplitContainer1.Panel2.Controls.Add(frmGettingStartedBPP2)
172:            frmGettingStartedBPP2.Show()
175:            frmGettingStartedBPP2.Dock = DockStyle.Fill

178:            frmGettingStartedBPP2.FillBPPGettingStartedExplorerBar()
181:            frmGettingStartedBPP2.lblAccountName.Text = "Account: " & straccountname & strTrial

184:            If bolShowGettingStarted = True Then
187:                frmGettingStartedBPP2.chkDisplayHomePagePosPay.Checked = False
                Else
190:                frmGettingStartedBPP2.chkDisplayHomePagePosPay.Checked = True
                End If
            ' Any other product string returns before anything is cleared, because Panel2 is
            ' cleared only inside a matched case. The current page therefore stays visible.
            Case Else
193:            Exit Sub
        End Select

        Exit Sub

ShowGettingStarted_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowGettingStarted " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' One handler serves the frmGettingStartedEvent of all three getting-started forms, so an item
    ''' string means the same thing whichever page raised it.
    ''' </summary>
    Public Sub GettingStartedEventHandler(ByVal strGettingStartedItem As String) Handles frmGettingStartedACH2.frmGettingStartedEvent, frmGettingStartedBR2.frmGettingStartedEvent, frmGettingStartedBPP2.frmGettingStartedEvent
        On Error GoTo GettingStartedEventHandler_Error

70:     Select Case strGettingStartedItem
            Case "SQLWIZARD"
73:             frmSQLConfigurationNET2.ShowDialog()
            Case "ImportSitesMerchantAccounts"
76:             RaiseEvent frmMainEvent2(0, "ImportMerchantNumbers", "")
            Case "SHOW_TRANSMIT"
79:             ShowTransmit()
            Case "ShowHome"
82:             ShowHOME()
            ' The plain "ShowGettingStarted" item falls back to the ACH page, exactly like
            ' "ShowGettingStarted_ACH".
            Case "ShowGettingStarted"
85:             ShowGettingStarted("ACH")
            Case "ShowGettingStarted_ACH"
88:             ShowGettingStarted("ACH")
            Case "ShowGettingStarted_BPP"
91:             ShowGettingStarted("BPP")
            Case "ShowGettingStarted_BR"
94:             ShowGettingStarted("BR")
            ' strVideoRequestedFrom is set before ShowfrmVideo runs. strURLVideo is read only
            ' after that call returns, so the URL loaded is whatever the field holds at that
            ' point. The three video cases below follow the same order and differ only in the
            ' source name.
            Case "SHOWACHVIDEO"
97:             strVideoRequestedFrom = "GettingStarted_ACH"
100:            ShowfrmVideo()
103:            frmVideo2.LoadURL(strURLVideo)
            Case "SHOWBPPVIDEO"
106:            strVideoRequestedFrom = "GettingStarted_BPP"
109:            ShowfrmVideo()
112:            frmVideo2.LoadURL(strURLVideo)
            Case "SHOWBRVIDEO"
115:            strVideoRequestedFrom = "GettingStarted_BR"
118:            ShowfrmVideo()
121:            frmVideo2.LoadURL(strURLVideo)
            Case "SHOWHOMEVIDEO"
124:            strVideoRequestedFrom = "HomePage"
127:            ShowfrmVideo()
130:            frmVideo2.LoadURL(strURLVideo)
            ' Items not listed here are passed to the host unchanged as the command string, so the
            ' host still receives any other item a getting-started form raises.
            Case Else
133:            RaiseEvent frmMainEvent2(0, strGettingStartedItem, "")
        End Select

        Exit Sub

GettingStartedEventHandler_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GettingStartedEventHandler " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Puts the reconciliation form in Panel2 using the same non-top-level, clear, add, show and
    ''' dock sequence, with no further setup of the form.
    ''' </summary>
    Public Sub ShowBankRecReconciliation()
        On Error GoTo ShowBankRecReconciliation_Error

70:     frmhomenet2.TopLevel = False
73:     frmReconciliationNET2.TopLevel = False
76:     SplitContainer1.Panel2.Controls.Clear()
79:     SplitContainer1.Panel2.Controls.Add(frmReconciliationNET2)
82:     frmReconciliationNET2.Show()
85:     frmReconciliationNET2.Dock = DockStyle.Fill

        Exit Sub

ShowBankRecReconciliation_Error:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowBankRecReconciliation " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Sends MNUMATCHING2009_NET to the host before the page is shown. After docking it clears the
    ''' layouts, refreshes the grids and resets the totals on frmManualMatchingNET2, in that order.
    ''' Only then does it raise MNUMATCHINGREVIEWS, so the host's handlers for that event run after
    ''' the form has been refreshed.
    ''' </summary>
    Public Sub ShowBankRecManualMatching()
        Try

70:         Try
73:             RaiseEvent frmMainEvent2(0, "MNUMATCHING2009_NET", "")
76:             frmhomenet2.TopLevel = False
79:             frmManualMatchingNET2.TopLevel = False
82:             SplitContainer1.Panel2.Controls.Clear()
85:             SplitContainer1.Panel2.Controls.Add(frmManualMatchingNET2)
86:             frmManualMatchingNET2.Show()
87:             frmManualMatchingNET2.Dock = DockStyle.Fill

88:             frmManualMatchingNET2.ClearLayouts()
91:             frmManualMatchingNET2.RefreshGrids()
94:             frmManualMatchingNET2.ResetTotals()

97:             RaiseEvent frmMainEvent2(0, "MNUMATCHINGREVIEWS", "")

            Catch ex As Exception

100:            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowBankRecManualMatching " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            End Try

        Catch ex As Exception

            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowBankRecManualMatching " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & (Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the matching options dialog modally. Unlike the procedures above it traps no errors,
    ''' so an exception here reaches the caller.
    ''' </summary>
    Public Sub ShowBankRecOptions()
70:     frmmatchingoptions2.ShowDialog()

    End Sub

#End Region

End Class
