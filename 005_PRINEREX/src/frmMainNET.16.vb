' Menu handlers, database upkeep and period-date setup for the main user control. Most routines
' use an On Error GoTo handler that shows the shared global error strings, the procedure name and
' Err details in a message box. Many routines read or set module-level globals such as
' intdatabase, the bol security flags and the period date variables, so their results are seen by
' other code through that shared state. Some actions run inside this control by opening modal
' forms; others go to the host by raising Frmmainevent2 with a command string such as
' "MNUFILEEXIT" or "TRANSMITCONSOLIDATE".
Imports System.Data.CData.QuickBooksOnline
Imports Microsoft.SqlServer.Management.Smo
Imports System.Security.Cryptography
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Shared
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.DrawFilters
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.CalcEngine
Imports System.Net.Mail
Imports System.ComponentModel
Imports EK.Controls ' Ease of Use Class
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl


#Region "Declarations"


#End Region

#Region "Menu Functions - DO NOT DELETE UNLESS MOVING TO 2010WS"


    Private Sub AUTOREPORTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AUTOREPORTToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER

        ' Runs AutoReportCIM with argument 1; any error it raises that it does not handle itself
        ' reaches this handler's message box.
        AutoReportCIM(1)

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AUTOREPORTToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub

    Private Sub SSHGENToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SSHGENToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER
        ' Each click builds a new key-generation form, shows it modally, and disposes it once
        ' ShowDialog returns.
        Dim frm As New frmSSHKeyGen
        frm.ShowDialog()
        frm.Dispose()

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SSHGENToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub

    Private Sub SSHTRANSMITToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SSHTRANSMITToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER
        ' Same pattern as the key generator: a fresh modal form per click, disposed when it
        ' closes.
        Dim frm As New frmSSHTransmit
        frm.ShowDialog()
        frm.Dispose()

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SSHTRANSMITToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub

    Public Sub UpdatetblHoldingGLUnimported()

        On Error GoTo ERRORHANDLER
        Dim cmdHolding As New SqlClient.SqlCommand
        ' Only database type 2 is altered, through cnnhome; type 1 and any other value leave the
        ' table as it is.
        Select Case intdatabase
            Case 1
                'DO NOTHING
            Case 2
                cmdHolding.Connection = cnnhome
                cmdHolding.CommandType = CommandType.Text
                ' The IF NOT EXISTS guard checks only for Text6, so running this again is a no-op.
                ' When Text6 is missing, the batch adds all fifteen columns Text6 through Text20
                ' at once. NOT NULL with a default of an empty string gives existing rows a value,
                ' so the ALTER succeeds on a table that already holds data.
                cmdHolding.CommandText = "IF NOT EXISTS (Select * from [information_schema].[columns] Where table_name = 'tblholdingglunimported' AND column_name = 'Text6') Begin Alter table tblholdingglunimported Add Text6 nvarchar(255) NOT NULL DEFAULT (''),Text7 nvarchar(255) NOT NULL DEFAULT (''),Text8 nvarchar(255) NOT NULL DEFAULT (''),Text9 nvarchar(255) NOT NULL DEFAULT (''),Text10 nvarchar(255) NOT NULL DEFAULT (''),Text11 nvarchar(255) NOT NULL DEFAULT (''),Text12 nvarchar(255) NOT NULL DEFAULT (''),Text13 nvarchar(255) NOT NULL DEFAULT (''),Text14 nvarchar(255) NOT NULL DEFAULT (''),Text15 nvarchar(255) NOT NULL DEFAULT (''),Text16 nvarchar(255) NOT NULL DEFAULT (''),Text17 nvarchar(255) NOT NULL DEFAULT (''),Text18 nvarchar(255) NOT NULL DEFAULT (''),Text19 nvarchar(255) NOT NULL DEFAULT (''),Text20 nvarchar(255) NOT NULL DEFAULT ('') End"
                cmdHolding.ExecuteNonQuery()
                ' The command is disposed only on the type 2 path, which is the only path that
                ' configures it.
                cmdHolding.Dispose()

        End Select
        Exit Sub
ERRORHANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.UpdatetblHoldingGLUnimported " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0

    End Sub


    Private Sub DownloadAndUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DownloadAndUpdateToolStripMenuItem.Click
        On Error GoTo ERROR_HANDLER

        ' Process.Start launches the updater from the application's own folder and returns at
        ' once; this handler does not wait for it to finish.
        System.Diagnostics.Process.Start(Application.StartupPath & "\ABAupdate.exe")

        UGAlertgeneric.Caption = "ABA Update in progress"
        UGAlertgeneric.ScreenPosition = ScreenPosition.AbsoluteBottomRight
        UGAlertgeneric.Text = "The ABA Update has been started.  This typically takes 2-4 minutes depending on your internet connection speed"
        ' AutoCloseDelay is in milliseconds, so the alert closes by itself after 10 seconds.
        UGAlert.AutoCloseDelay = 10000
        ' A zero-sized image keeps the alert to its caption and text.
        UGAlert.ImageSize = New Size(0, 0)
        UGAlert.Show(UGAlertgeneric)
        Exit Sub
ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.DownloadandupdateToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub
    Private Sub ManualUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualUpdateToolStripMenuItem.Click
        On Error GoTo ERROR_HANDLER
        ' The flag is cleared before the dialog opens, so the dialog always runs with
        ' bolABAAutomated set to False from this menu.
        bolABAAutomated = False
        frmabaupdate2.ShowDialog()
        Exit Sub
ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ManualUpdateToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub


    Private Sub ClassicHelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClassicHelpToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ClassicHelpToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub

    Private Sub JKSecurityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JKSecurityToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER

        ' The login form is disposed before bolPassedLogin and bolfailedloginattempts are read,
        ' which works because both are globals and not members of the form.
        Dim frm As New frmSecurityLogin
        frm.ShowDialog()
        frm.Dispose()

        ' The security form opens only after a successful login; when the login does not succeed,
        ' no form is opened.
        If bolPassedLogin Then

            frmSecurity2.ShowDialog()

        Else

        End If

        ' This check runs after the login result and any security form have been handled. Too many
        ' failed attempts makes the host run its exit command through the event.
        If bolfailedloginattempts Then

            RaiseEvent Frmmainevent2(0, "MNUFILEEXIT", "")

        End If

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.JKSecurityToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub

    Public Sub LoginName(strloginas As String)

        On Error GoTo ERROR_HANDLER

        ' Public setter that stores the given name in the shared login-name global for other code
        ' to read.
        strTSSecurityLoginName = strloginas

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.LoginName " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0

    End Sub


    Private Sub SecurityAdministrationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SecurityAdministrationToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER

        ' Same sequence as JKSecurityToolStripMenuItem_Click: login, security form only on
        ' success, host exit on the failed-attempts flag.
        Dim frm As New frmSecurityLogin
        frm.ShowDialog()
        frm.Dispose()

        If bolPassedLogin Then

            frmSecurity2.ShowDialog()

        Else

        End If

        If bolfailedloginattempts Then

            RaiseEvent Frmmainevent2(0, "MNUFILEEXIT", "")

        End If

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SecurityAdministrationToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub

    Private Sub ChangeUserPasswordToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeUserPasswordToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER

        ' Database types 1 and 2 apply the same checks. Any other value skips the dialog and goes
        ' straight to the failure-flag check below.
        Select Case intdatabase

            Case 1
                ' With Windows authentication the password belongs to Windows, so the dialog is
                ' never shown.
                If bolUsingWindowsAuth Then
                    MessageBox.Show("The current security settings are to use Windows credentials.  Your windows password cannot be changed via Ledgerhaus", "Windows Security Enabled")
                    Exit Sub
                End If
                ' If neither account security nor UAC security is on, there is no password to
                ' change, so the handler exits early.
                If bolUsingAccountSecurity = False And bolUsingUACSecurity = False Then
                    MessageBox.Show("You do not have security enabled for this account.", "No Security enabled")
                    Exit Sub
                End If
                frmChangePassword2.ShowDialog()
            Case 2

                If bolUsingWindowsAuth Then
                    MessageBox.Show("The current security settings are to use Windows credentials.  Your windows password cannot be changed via Ledgerhaus", "Windows Security Enabled")
                    Exit Sub
                End If
                If bolUsingAccountSecurity = False And bolUsingUACSecurity = False Then
                    MessageBox.Show("You do not have security enabled for this account.", "No Security enabled")
                    Exit Sub
                End If
                frmChangePassword2.ShowDialog()
        End Select

        If bolTSChangePWDFailed Then

            ' The flag is reset before the exit event is raised, so a later call does not act on
            ' the same failure again.
            bolTSChangePWDFailed = vbFalse

            RaiseEvent Frmmainevent2(0, "MNUFILEEXIT", "")
        Else

        End If

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ChangeUserPasswordToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Has no As clause, so it returns Object. It passes the input to CryptKeeper.Encrypt and
    ''' returns that result unchanged, with no error handler of its own.
    ''' </summary>
    Public Function VB2NETUnencrypted(strunhashedpwd As String)

        Dim enc As New CryptKeeper

        Dim stringunencryted = enc.Encrypt(strunhashedpwd)
        VB2NETUnencrypted = stringunencryted
    End Function
    Public Function NET2VBUnencrypted(strhashedpassword As String)

        ' The timing trace records the call time in arrTimer and shows it in a message box only in
        ' timer mode.
        tmStartupTimer11 = DateTime.Now.TimeOfDay.ToString
        strTimerString = "Start of frmMainNet.NET2VBUnencrypted" & " - counter = " & intTimerCounter & " time: " & tmStartupTimer11
        arrTimer(intTimerCounter) = strTimerString
        If bolTimerMode Then
            MsgBox(strTimerString)
        End If
        ' The counter stops rising once it reaches 31, so from then on every call writes its trace
        ' to that same arrTimer slot.
        If intTimerCounter <= 30 Then
            intTimerCounter = intTimerCounter + 1
        End If
        strTimerString = ""

        Dim enc As New CryptKeeper
        ' Returns whatever CryptKeeper.Decrypt gives back. As with the encrypt counterpart, the
        ' return type is Object and there is no error handler.
        Dim stringencryted = enc.Decrypt(strhashedpassword)
        NET2VBUnencrypted = stringencryted
    End Function


    Private Sub TestshowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TestshowToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER

        ' Clears the manual-matching grids before the status bar is shown.
        frmManualMatchingNET2.ClearGrids()
        ShowIGStatusBar()

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.TestshowToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0
    End Sub


    Private Sub ConsolidateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsolidateToolStripMenuItem.Click

        On Error GoTo ERROR_HANDLER

        ' This control does no consolidation itself; it only raises the command string to the host
        ' through the event.
        RaiseEvent Frmmainevent2(0, "TRANSMITCONSOLIDATE", "")

        Exit Sub

ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ConsolidateToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        On Error GoTo 0

    End Sub


    ''' <summary>
    ''' Looks up the chosen period in tblPeriods and sets the reporting range plus three prior
    ''' periods. The row before a period supplies the start date: that row's Month value plus one
    ''' day. Each step walks one row back in the recordset's order. When no earlier row exists, a
    ''' prior period reuses the nearest dates already set. lngperiod is set even when the period is
    ''' not found.
    ''' </summary>
    Public Sub VB6UpdatePeriod(lngvb6period As Integer)
        On Error GoTo ERROR_HANDLER


        Dim dtTmp As Date

        lngperiod = lngvb6period
        Dim rstTmp As New ADODB.Recordset

        ' A newly created Recordset starts closed, so this Close only runs if the object was
        ' somehow already open.
        If rstTmp.State Then rstTmp.Close()
        rstTmp.Open("SELECT * FROM tblPeriods", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' Find leaves the cursor on the matching row or at EOF; the MovePrevious steps below all
        ' start from this row.
        rstTmp.Find("period=" & lngperiod, , ADODB.SearchDirectionEnum.adSearchForward)
        ' On a miss, dtTmp takes the current ending date, so the final assignment leaves
        ' dtPeriodEnding unchanged.
        If rstTmp.EOF Then
            ' On this path none of the period dates are changed.
            dtTmp = dtPeriodEnding
            MsgBox("Reselect an ending period. Ledgerhaus #4001")
        Else
            dtTmp = rstTmp.Fields("Month").Value
            'REPORTING PERIOD ENDING DATE
            dtMonth = rstTmp.Fields("Month").Value
            frmrpts.DtpToolStripMenuItem.Text = "Change Current Period - " & dtMonth.ToString("MM/dd/yyyy")
            'POR COMPATABILITY 'REPORTING PERIOD ENDING DATE
            dateto = rstTmp.Fields("Month").Value
            ' One row back is the previous period, whose Month value is the ending date just
            ' before this period begins.
            rstTmp.MovePrevious()
            If rstTmp.BOF Then
                'REPORTING PERIOD BEGINNING DATE
                dtPeriodBeginning = dtTmp
                'POR COMPATABILITY REPORTING PERIOD BEGINNING DATE
                datefrom = dtPeriodBeginning
            Else
                'REPORTING PERIOD BEGINNING DATE
                dtPeriodBeginning = rstTmp.Fields("Month").Value
                ' Example: if the previous row's Month is the 30th of a month, the current period
                ' begins on the 1st of the next month.
                dtPeriodBeginning = DateAdd(DateInterval.Day, 1, dtPeriodBeginning)
                'POR COMPATABILITY REPORTING PERIOD BEGINNING DATE
                datefrom = dtPeriodBeginning
            End If
            'BALANCE SHEETS DATES
            If rstTmp.BOF Then
                'BALANCE SHEETS DATES
                dtPeriodMinus1Ending = dtPeriodBeginning
                'BALANCE SHEETS DATES
                dtPeriodMinus1Beginning = dtPeriodBeginning
            Else
                'BALANCE SHEETS DATES
                dtPeriodMinus1Ending = rstTmp.Fields("Month").Value
                ' After this step the cursor sits two periods back. That row's Month, plus one
                ' day, becomes the start of the period that ends at dtPeriodMinus1Ending.
                rstTmp.MovePrevious()
                ' If no such row exists, the prior ending just read is overwritten too, and both
                ' prior dates collapse to the current beginning date.
                If rstTmp.BOF Then
                    'BALANCE SHEETS DATES
                    dtPeriodMinus1Ending = dtPeriodBeginning
                    'BALANCE SHEETS DATES
                    dtPeriodMinus1Beginning = dtPeriodBeginning
                Else
                    'BALANCE SHEETS DATES
                    dtPeriodMinus1Beginning = rstTmp.Fields("Month").Value
                    dtPeriodMinus1Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus1Beginning)
                End If
            End If
            'BALANCE SHEETS DATES
            If rstTmp.BOF Then
                'BALANCE SHEETS DATES
                dtPeriodMinus2Ending = dtPeriodMinus1Ending
                'BALANCE SHEETS DATES
                dtPeriodMinus2Beginning = dtPeriodMinus1Beginning
            Else
                'BALANCE SHEETS DATES
                dtPeriodMinus2Ending = rstTmp.Fields("Month").Value
                ' Each block below starts where the previous one left the cursor. The row that
                ' gave one period's start also gives the next older period's ending.
                rstTmp.MovePrevious()
                ' With only three rows from the found period back to the first, period minus 2 has
                ' no start row, so it reuses the minus 1 dates.
                If rstTmp.BOF Then
                    'BALANCE SHEETS DATES
                    dtPeriodMinus2Ending = dtPeriodMinus1Ending
                    'BALANCE SHEETS DATES
                    dtPeriodMinus2Beginning = dtPeriodMinus1Beginning
                Else
                    'BALANCE SHEETS DATES
                    dtPeriodMinus2Beginning = rstTmp.Fields("Month").Value
                    dtPeriodMinus2Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus2Beginning)
                End If
            End If
            'BALANCE SHEETS DATES
            If rstTmp.BOF Then
                'BALANCE SHEETS DATES
                dtPeriodMinus3Ending = dtPeriodMinus2Ending
                'BALANCE SHEETS DATES
                dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
            Else
                'BALANCE SHEETS DATES
                dtPeriodMinus3Ending = rstTmp.Fields("Month").Value
                ' Period minus 3 follows the same pattern, falling back to the minus 2 dates at
                ' BOF.
                rstTmp.MovePrevious()
                If rstTmp.BOF Then
                    'BALANCE SHEETS DATES
                    dtPeriodMinus3Ending = dtPeriodMinus2Ending
                    'BALANCE SHEETS DATES
                    dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
                Else
                    'BALANCE SHEETS DATES
                    dtPeriodMinus3Beginning = rstTmp.Fields("Month").Value
                    dtPeriodMinus3Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus3Beginning)
                End If

            End If
        End If
        rstTmp.Close()
        ' dtPeriodEnding is assigned last. On the found path it becomes the selected period's
        ' Month value.
        dtPeriodEnding = dtTmp

        Exit Sub
ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.VB6UpdatePeriod " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        ' On error the recordset is closed only if it exists and is open, so the handler does not
        ' fail on a recordset that never opened.
        If rstTmp IsNot Nothing AndAlso rstTmp.State <> ADODB.ObjectStateEnum.adStateClosed Then rstTmp.Close()
        On Error GoTo 0
    End Sub


#End Region
End Class
