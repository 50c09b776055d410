' Menu click handlers for the main user control; most do no work themselves and instead raise
' frmMainEvent2 with 0, an upper-case command string and an argument, leaving the attached
' listener to carry out the command. Each On Error handler shows the error in a message box framed
' by strGlobalErrorString and strGlobalErrorStringEnd, then leaves through Resume. A few Public
' functions are called from outside to show a folder picker or run an SSH transmission, and they
' return plain strings. The restore and ribbon-bar handlers also read and write shared globals
' such as intDatabase, bolUsingUACSecurity and the recordset rsttblSystemPersistent.
Imports ADODB
Imports System.Threading
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinToolbars
Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Linq
Imports Microsoft.InteropFormTools
Imports System.ComponentModel
Imports Microsoft.SqlServer.Management.Smo
Imports System.Runtime.Serialization.Formatters.Binary
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports nsoftware.IPWorks
Imports nsoftware.IPWorksSSH
Imports nsoftware.IPWorksZip

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "Other forms interact with this form through events (allows direct control from outside this form)"
#End Region


    ''' <summary>
    ''' Hands a fixed web address to Process.Start, which opens it with the system's default handler
    ''' for that kind of address; the returned Process is not used further.
    ''' </summary>
    Private Sub Cahnnel3ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cahnnel3ToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler
        Dim tmpvar As System.Diagnostics.Process
        tmpvar = System.Diagnostics.Process.Start("https://www.webex.com/login/attend-a-meeting")


UI_ExitFunction:
        Exit Sub
' The message names the procedure and gives the error text, number and Erl(); Resume
' UI_ExitFunction clears the error and leaves the Sub, so a failed click never escapes as an
' exception.
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Cahnnel3ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub EncryptDatabaseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EncryptDatabaseToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler
        ' Raising the event hands the work to the listener; the command string is the only thing
        ' that tells the listener which action to take.
        RaiseEvent frmMainEvent2(0, "MNUFILEENCRYPTION", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EncryptDatabaseToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub SiteMatchingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SiteMatchingToolStripMenuItem.Click

        On Error GoTo UI_ErrorHandler
        ' The command code sent here does not follow the menu item's name, so the listener must
        ' recognise COTTONWOODSITE for this entry.
        RaiseEvent frmMainEvent2(0, "COTTONWOODSITE", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SiteMatchingToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub MatchingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MatchingToolStripMenuItem.Click

    End Sub

    Private Sub MarkUnmarkToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarkUnmarkToolStripMenuItem1.Click
        On Error GoTo UI_ErrorHandler
        ' The mark/unmark, send and setup email items share the MNUTRANSMITEMAIL prefix and differ
        ' only in the suffix the listener switches on.
        RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILMARKUNMARK", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MarkUnmarkToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub SendToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendToolStripMenuItem1.Click
        On Error GoTo UI_ErrorHandler
        RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILSEND", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SendToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub EmailSetupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailSetupToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler
        RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILSETUP", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SetupEmailToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub SplitContainer1_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub

    Private Sub EncryptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncryptionToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler
        ' Sends the same MNUFILEENCRYPTION command as EncryptDatabaseToolStripMenuItem_Click, so
        ' both menu entries lead to one action.
        RaiseEvent frmMainEvent2(0, "MNUFILEENCRYPTION", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EncryptDatabaseToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub FixDatabasetryFirstToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FixDatabasetryFirstToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler
        RaiseEvent frmMainEvent2(0, "COMPRESSFIXBRD", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.FixDatabasetryFirstToolStripMenuItem " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction

    End Sub

    ''' <summary>
    ''' Public so it can be invoked directly as well as from the menu; a security pass under UAC may
    ''' end the call early, and then a second Select on intDatabase does the actual restore.
    ''' </summary>
    Public Sub RestoreDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreDatabaseToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler


        ' The first Select runs only when UAC security is on; without it, processing goes straight
        ' to the second Select.
        If bolUsingUACSecurity = True Then
            Select Case intDatabase
                Case 1 'UAC Enabled Accounting Database
                    ' Restore is followed by an exit request, and Exit Sub keeps the second Select
                    ' from raising RESTOREBRD a second time.
                    RaiseEvent frmMainEvent2(0, "RESTOREBRD", "")
                    RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
                    Exit Sub
                Case 2 'Accounting Database UAC Disabled--Use Segregation of Duties to secure
                    ' Fill appends rows to whatever the dataset already holds, so clearing first
                    ' keeps Rows(0) as this role's row rather than one from an earlier check.
                    dsCheckSecurityPermissions.Clear()
                    cmdCheckSecurityPermissions.Connection = cnnhome
                    ' Doubling each apostrophe keeps a role name such as O'Brien inside the quoted
                    ' SQL literal.
                    cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                    daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                    daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                    ' A False flag denies the restore; if the role has no row at all, Rows(0)
                    ' raises an error and the handler reports it instead.
                    If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature59") = False Then
                        MessageBox.Show("You do not have appropriate permissions to run a backup.  Please contact your administrator for assistance", "Permission Denied (Ledgerline Segregation of Duties)")
                        Exit Sub
                    End If
                ' Nothing is checked for database 3 here; control falls to the second Select,
                ' whose Case 3 exits.
                Case 3 'E-Supervision Database
            End Select
        Else
            'Continue Normal Processing for OIB and Citrix /RDS unsecured operations
        End If

        ' Reached when UAC is off, or under UAC for a permitted database 2 or for database 3; for
        ' example intDatabase = 2 with disablefeature59 True lands in Case 2 below.
        Select Case intDatabase
            Case 1
                RaiseEvent frmMainEvent2(0, "RESTOREBRD", "")
                RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
                Exit Sub
            Case 2
                ' Settings 1 and 2 both raise SWITCHACCOUNTS with "Sample", whatever
                ' bolTransmittingwithACHorPosPay holds; any other value switches nothing before
                ' the restore window opens.
                Select Case intSystemBRBAFSetting
                    Case 1
                        RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")
                    Case 2
                        If bolTransmittingwithACHorPosPay = True Then
                            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")
                        Else
                            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")
                        End If

                End Select


                ' The restore window is shown modally, so Dispose runs only after the user closes
                ' it.
                Dim frmRestoreschemeLoader2 As New frmRestore

                frmRestoreschemeLoader2.ShowDialog()
                frmRestoreschemeLoader2.Dispose()
            Case 3
                Exit Sub

        End Select


UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.RestoreToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub MigrateToRemoteDesktopServicesCitrixToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler
        RaiseEvent frmMainEvent2(0, "MNUFILEMIGRATECITRIX", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MigrateToRemoteDesktopServicesCitrixToolStripMenuItem " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub ManageUserAccountsAndSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ManageUserAccountsAndSettingsToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler
        RaiseEvent frmMainEvent2(0, "MNUFILEMANAGECITRIX", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ManageUserAccountsAndSettingsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub EncryptDecryptTransmissionFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncryptDecryptTransmissionFileToolStripMenuItem.Click
        On Error GoTo UI_ErrorHandler
        RaiseEvent frmMainEvent2(0, "MNUTRANSMISSIONENCRYPTION", "")

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EncryptDatabaseToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub
    ''' <summary>
    ''' Returns the chosen folder path, or the literal "CANCEL" when the dialog is dismissed any
    ''' other way; with no As clause the result is typed Object.
    ''' </summary>
    Public Function ShowFolderDialogFromVB6(ByVal strDefaultDirFromVB As String)

        ' Preselects the caller's directory so the dialog opens there.
        FolderBrowserDialog1.SelectedPath = strDefaultDirFromVB
        Dim folderDialogResult As DialogResult
        folderDialogResult = FolderBrowserDialog1.ShowDialog
        If folderDialogResult = DialogResult.OK Then
            ShowFolderDialogFromVB6 = FolderBrowserDialog1.SelectedPath
        Else
            ShowFolderDialogFromVB6 = "CANCEL"
        End If


    End Function

    Public Function SSHTransmit(ByVal strDefaultDirFromVB As String)

        ' The flag is preset to True, so the result is "True" unless the transmit form clears it
        ' during the run; a returned "True" therefore reports failure, not success.
        bolSSHGLobalFailure = True

        ' Custom code 368 or the suppress flag runs the transmission without showing the window;
        ' otherwise the window is shown modally and the result is read after it closes.
        If intcustomcode = 368 Or bolSSHSuppressTransmissionWindow = True Then
            frmSSHTransmit2a.TransmitNow()
        Else
            frmSSHTransmit2a.ShowDialog()
        End If

        If bolSSHGLobalFailure = True Then
            SSHTransmit = "True"
        Else
            SSHTransmit = "False"
        End If

    End Function
    ''' <summary>
    ''' FileOk fires when the user accepts a file; Process.Start then opens it with whatever
    ''' application is associated with its type.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(sender As Object, e As CancelEventArgs) Handles OpenFileDialog1.FileOk

        On Error GoTo UI_ErrorHandler

        Dim strDocumentName As String
        strDocumentName = OpenFileDialog1.FileName
        Process.Start(strDocumentName)

UI_ExitFunction:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: frmMainNet.OpenFileDialog1_FileOk " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ExitFunction
    End Sub

    Private Sub ViewRibbonBarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewRibbonBarToolStripMenuItem.Click
        Try

            ' Ribbon mode is chosen by turning the ribbon on and both the regular menu and the
            ' left-side shortcut bar off.
            bolShowRibbonBar = True
            bolShowRegularMenu = False
            bolShowLeftsideShortcut = False
            ' When the recordset is not open, the layout is changed
            ' only for this session and nothing is saved.
            If rsttblSystemPersistent.State <> ADODB.ObjectStateEnum.adStateOpen Then
                'Do nothing!
            Else
                ' Writes 1, 2, 2 to the three persistent fields so the same layout is restored
                ' next time.
                Try
                    rsttblSystemPersistent.Fields("fldSysPersLong01").Value = 1
                    rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 2
                    rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 2
                    rsttblSystemPersistent.Update()
                Catch ex As Exception
                    'We think if this fails, it is because the Ribbon Bar was not built.  Let's hope the user reboots and the ribbon bar is initialized during Wakeup
                    Err.Clear()
                    ' The one retry repeats the same three writes after a five-second wait; if it
                    ' fails again, the error reaches the outer Catch and updatemenus is skipped.
                    MsgBox("Please wait while the system builds the Ribbon Bar (about 5 seconds).")
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    Thread.Sleep(5000)
                    rsttblSystemPersistent.Fields("fldSysPersLong01").Value = 1
                    rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 2
                    rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 2
                    rsttblSystemPersistent.Update()
                    System.Windows.Forms.Cursor.Current = Cursors.Default

                End Try
            End If

            ' Runs whether or not anything was saved, so the new flags take effect in this session
            ' either way.
            updatemenus()

        Catch ex2 As Exception
            ' Inside a Catch the Err object also holds the caught exception, so Err.Description
            ' and Err.Number describe ex2.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: frmMainNet.ViewRibbonBarToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


End Class
