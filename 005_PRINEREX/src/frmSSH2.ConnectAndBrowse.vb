' Holds the SFTP setup wizard's connection and remote-browsing logic, plus a few helper links and
' buttons. Load fills the controls from the first row of tblPersistent3. cmdConnect_Click turns
' the chosen authentication type into an IPWorks SSH auth mode, key store and optional pinned host
' key, then logs on, opens the saved folder and calls Remote_Dir_Refresh. The root, up,
' double-click and path-combo handlers each change sftp's remote path and then call
' Remote_Dir_Refresh. bolActiveConnection is the shared session flag: it is set after a successful
' logon, checked before each logoff, and gates the path combo, while the status events build
' strSSHStatusHolding for failure messages.
Option Explicit On

Imports System.Security.Cryptography
Imports System.IO
Imports Infragistics.Win
Imports nsoftware.IPWorksSSH
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Threading

Partial Public Class frmSSH2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Launches puttygen.exe from the application's startup folder; if the file is missing or
    ''' cannot start, Process.Start throws and the catch shows the shared error box with this
    ''' procedure's name.
    ''' </summary>
    Private Sub UltraFormattedLinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles UltraFormattedLinkLabel2.LinkClicked

1402:   Try
1404:       Process.Start(Application.StartupPath & "\" & "puttygen.exe")

        Catch excError As Exception

            ' A Try/Catch fills the Err object, so Err.Description and Err.Number describe the
            ' caught exception, and Err.Erl reports the nearest numeric line label before the
            ' failing statement, such as 1404.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.UltraFormattedLinkLabel2_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same save as cmdSave_Click; "Done" appears only if cmdSave_Click returns without
    ''' throwing.
    ''' </summary>
    Private Sub cmdSaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveButton.Click

1412:   Try
1414:       cmdSave_Click(sender, e)
1416:       MessageBox.Show("Done")
        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdSaveButton_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Tab changes have no side effect; this handler is empty.
    ''' </summary>
    Private Sub UltraTabControl1_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControl1.SelectedTabChanged

    End Sub

    ''' <summary>
    ''' Routes a link click into cmdConnect_Click, which catches and reports its own exceptions, so
    ''' connection failures reach the user through its message rather than this catch.
    ''' </summary>
    Private Sub cmdConnectToDisplay_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs)

1424:   Try
1426:       cmdConnect_Click(sender, e)

        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdConnectToDisplay_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' cmdConnect_Click disables this button after a successful logon, and cmdDisconnect_Click
    ''' enables it again.
    ''' </summary>
    Private Sub cmdConnect2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnect2.Click

1434:   Try
1436:       cmdConnect_Click(sender, e)
        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdConnect2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Jumps straight to the third tab (index 2) and puts the wizard on its last step, with Finish
    ''' enabled and Next disabled.
    ''' </summary>
    Private Sub cmdadvancednavigation_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdadvancednavigation.LinkClicked

1444:   Try

1446:       UltraTabControl1.Tabs(2).Selected = True
1448:       cmdFinish.Enabled = True
1450:       cmdNext.Enabled = False

        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdadvancednavigation_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Moves the session to the server root "/" and relists it.
    ''' </summary>
    Private Sub cmdRoot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRoot.Click

1458:   Try
1460:       sftp.ChangeRemotePath("/")
1462:       Call Remote_Dir_Refresh()
        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdRoot_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' The root check stops ".." at "/", and any other path goes one level up, e.g. "/home/user" to
    ''' "/home", before the list is rebuilt.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click

1470:   Try

1472:       If sftp.RemotePath = "/" Then
1474:           MessageBox.Show("You are in the root, can't go any higher.")
1476:           Exit Sub
            End If


1480:       sftp.ChangeRemotePath("..")
1482:       Call Remote_Dir_Refresh()

        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdUp_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub
    ''' <summary>
    ''' Renames the stored issue file but keeps its folder. The stored path is read with the command
    ''' that matches intDatabase, and a new name is asked for. Directory and new name are written
    ''' back through the ADODB recordset, whose reopen errors are swallowed so a not-yet-open
    ''' recordset cannot stop the update. Example: a stored C:\PosPay\issue.txt and the entry
    ''' out.txt store C:\PosPay\out.txt and show out.txt in txtfilename.
    ''' </summary>
    Private Sub cmdBrowseforLocalFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseforLocalFile.Click

1492:   Try

1494:       Dim strfilepath As String = "" 'format of C:\file.txt
1496:       Dim strdirectory As String
1498:       Dim strfilename As String
            ' InputBox returns "" when the user cancels or enters nothing, so the length test
            ' treats both as a cancel.
            Dim strfilenamenew As String


1500:       Select Case intDatabase
                ' A value of 1 reads through cmdGetTransmitFile on cnnhomebrd, and 2 through
                ' cmdGetTransmitFileSQL on cnnhome. Any other value leaves strfilepath empty, and
                ' Convert.ToString turns a Nothing or DBNull scalar into "".
                Case 1

1502:               cmdGetTransmitFile.Connection = cnnhomebrd
1504:               cmdGetTransmitFile.CommandText = "Select PosPayDefIssueFileName from tblPersistent"

1506:               strfilepath = Convert.ToString(cmdGetTransmitFile.ExecuteScalar)


                Case 2

1510:               cmdGetTransmitFileSQL.Connection = cnnhome
1512:               cmdGetTransmitFileSQL.CommandText = "Select PosPayDefIssueFileName from tblPersistent"

1514:               strfilepath = Convert.ToString(cmdGetTransmitFileSQL.ExecuteScalar)


            End Select

            ' An empty stored path, from no row, a null value or another intDatabase value, ends
            ' the method without a prompt or message.
            If strfilepath = "" Then
1518:           strdirectory = ""
1520:           Exit Sub
            End If


1524:       strdirectory = System.IO.Directory.GetParent(strfilepath).ToString
1526:       strfilename = System.IO.Path.GetFileName(strfilepath)

1530:       strfilenamenew = InputBox("Enter the file name.  Note: This will be the local and remote file name.")
1532:       If strfilenamenew Is DBNull.Value Or Len(strfilenamenew) < 1 Then
1534:           MessageBox.Show("Update cancelled")
1536:           Exit Sub
            End If


1542:       Try
1544:           rsttblPersistent.Close()
1546:           rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Catch exOpen As Exception
            End Try

1552:       rsttblPersistent.Fields("PosPayDefIssueFileName").Value = System.IO.Path.Combine(strdirectory, strfilenamenew)

1554:       rsttblPersistent.Update()
1556:       txtfilename.Text = strfilenamenew

1558:       Me.Cursor = Cursors.WaitCursor
1560:       System.Threading.Thread.Sleep(2500)
1562:       Me.Cursor = Cursors.Default
1564:       MessageBox.Show("Please exit and re-enter into this account to initialize your changes.")
        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdBrowseforLocalFile_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Ends the SSH session and re-enables cmdConnect2 so the user can log on again.
    ''' </summary>
    Private Sub cmdDisconnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDisconnect.Click

1572:   Try
1574:       sftp.SSHLogoff()
1576:       cmdConnect2.Enabled = True
1578:       MessageBox.Show("You are now logged off - the navigational controls and remote browse functionality will return once you log back on.")
        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdDisconnect " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Fills the wizard with a fixed set of test values, selects the common key option and port 22;
    ''' nothing is written to the database here.
    ''' </summary>
    Private Sub cmdPopulateTestSettings_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdPopulateTestSettings.LinkClicked

1586:   Try
1588:       txtServer.Text = "sftp.testserver.example"
1590:       txtUser.Text = "testuser"
1592:       txtfolder.Text = "public_html/testfolder/suboftest"
1594:       txtFilePathCompany.Text = "c:\sftp\id_rsa.pem"
1596:       txtPublicKeyFromBank.Text = "c:\sftp\id_rsa.pub"

1598:       optAuthTypeCommonKey.Checked = True
1600:       NumUpDwnPortNumber.Value = 22
1602:       txtPassword.Text = "YOUR_TEST_PASSWORD"


1604:       MessageBox.Show("Done")

        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdPopulateTestSettings " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the SFTP help article in the default browser through the shell.
    ''' </summary>
    Private Sub cmdHelpSTFP_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpSTFP.LinkClicked

1612:   Try
1614:       Process.Start("https://help.example/hc/en-us/articles/360019920934")

        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdHelpSTFP_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the saved SFTP settings of tblPersistent3 into the wizard (the fields cmdSave_Click writes).
    ''' </summary>
    Private Sub frmSSH2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to ErrorHandler, which reports it and ends the method with the
        ' controls filled only up to the failing field.
        On Error GoTo ErrorHandler
        Dim rstPersistent3 As New ADODB.Recordset
        rstPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' BOF and EOF are both true only on an empty table, which leaves the designer defaults;
        ' otherwise the first record supplies every value.
        If Not (rstPersistent3.BOF And rstPersistent3.EOF) Then
            ' Appending "" turns a Null field into an empty string, so the text boxes never
            ' receive DBNull.
            txtServer.Text = rstPersistent3.Fields("fldPers3Text01").Value & ""
            txtUser.Text = rstPersistent3.Fields("fldPers3Text02").Value & ""
            txtFilePathCompany.Text = rstPersistent3.Fields("fldPers3Text03").Value & ""
            txtPassword.Text = rstPersistent3.Fields("fldPers3Text04").Value & ""
            txtpassword2nd.Text = rstPersistent3.Fields("fldPers3Text52").Value & ""
            txtPublicKeyFromBank.Text = rstPersistent3.Fields("fldPers3Text05").Value & ""
            txtfolder.Text = rstPersistent3.Fields("fldPers3Text06").Value & ""
            ' The remote folder on the browse page starts as the saved folder.
            txtRemoteDirectory.Text = txtfolder.Text
            txtfilename.Text = rstPersistent3.Fields("fldPers3Text07").Value & ""
            chkSSHLogFileCreate.Checked = rstPersistent3.Fields("fldPers3bool11").Value = True
            chkSSHLogFileOpen.Checked = rstPersistent3.Fields("fldPers3bool12").Value = True
            chkSSHBinary_ASCII.Checked = rstPersistent3.Fields("fldPers3bool18").Value = True
            chkSSHSuppressTransmissionWindow.Checked = rstPersistent3.Fields("fldPers3bool34").Value = True
            chkVerboseLogging.Checked = rstPersistent3.Fields("fldPers3bool17").Value = True
            optRemoteFolderExact.Checked = rstPersistent3.Fields("fldPers3bool60").Value = True
            ' The two remote-folder options stay mutually exclusive: legacy is on whenever exact
            ' is off.
            optRemoteFolderLegacy.Checked = Not optRemoteFolderExact.Checked
            ' Stored values 1, 2 and 3 pick the password-only, common key and advanced options.
            ' Val of an empty or Null field gives 0, which selects none of them and leaves
            ' cbAuthType to decide the type in cmdConnect_Click.
            Select Case Val(rstPersistent3.Fields("fldPers3Curr06").Value & "")
                Case 1 : optAuthTypeCommonPasswordOnly.Checked = True
                Case 2 : optAuthTypeCommonKey.Checked = True
                Case 3 : optAuthTypeAdvanced.Checked = True
            End Select
            ' cbAuthType's index is the stored authentication type itself; an empty field gives
            ' index 0.
            cbAuthType.SelectedIndex = Val(rstPersistent3.Fields("fldPers3Long01").Value & "")
            ' A stored port of 0, or an empty field, keeps the control's current value instead of
            ' setting 0.
            If Val(rstPersistent3.Fields("fldPers3Long02").Value & "") > 0 Then NumUpDwnPortNumber.Value = rstPersistent3.Fields("fldPers3Long02").Value
        End If
        rstPersistent3.Close()
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.frmSSH2_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Logs on with the settings on the form, the way frmSSHTransmit2 logs on with the saved ones:
    ''' cbAuthType's index is the authentication type (the common choices 1 and 2 stand for types
    ''' 0 and 10), txtFilePathCompany the key file, txtPassword password 'A', txtpassword2nd key file
    ''' password 'B', txtPublicKeyFromBank the server's host key. Then the remote folder is listed.
    ''' </summary>
    Private Sub cmdConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
        Try
            ' SelectedIndex is -1 when nothing is selected, and Math.Max turns that into type 0.
            Dim intAuthMethod As Integer = Math.Max(cbAuthType.SelectedIndex, 0)
            ' The common options override the combo box: password only forces type 0, common key
            ' forces type 10, and only the advanced option uses the combo's index.
            If optAuthTypeCommonPasswordOnly.Checked Then intAuthMethod = 0
            If optAuthTypeCommonKey.Checked Then intAuthMethod = 10
            ' Per type: P password, K public key, M password and key, N none; the key store: E PEM, F PFX, A detected, P PPK.
            Dim strMode As String = Mid("PKKMMMMNMMKMKMKMKM", intAuthMethod + 1, 1)
            Dim strStore As String = Mid("-EFEEFF-EFAAPPAAPP", intAuthMethod + 1, 1)
            ' Types 8, 9 and 14 upward open the key file with password 'B'; every other type uses
            ' password 'A', so type 10 opens its key with txtPassword.
            Dim strKeyPassword As String = If(intAuthMethod = 8 Or intAuthMethod = 9 Or intAuthMethod >= 14, txtpassword2nd.Text, txtPassword.Text)
            ' Any open session is ended first, so each click logs on afresh with the current
            ' settings.
            If bolActiveConnection Then sftp.SSHLogoff()
            bolActiveConnection = False
            ' Only the visible log is cleared; strSSHStatusHolding keeps growing, so a failure
            ' message can include status lines from earlier attempts.
            txtSSHStatus.Text = ""
            sftp.SSHUser = txtUser.Text
            Select Case strMode
                Case "P" : sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPassword
                Case "K" : sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPublicKey
                Case "M" : sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
                ' Letter 'N', and the empty string from an out-of-range type, both log on with no
                ' authentication.
                Case Else : sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amNone
            End Select
            ' Every mode but pure public key sends txtPassword, so multifactor and none modes
            ' carry it too.
            If strMode <> "K" Then sftp.SSHPassword = txtPassword.Text
            ' '-' means no key file; an empty store letter is not '-', so it still builds a PEM
            ' certificate.
            If strStore <> "-" Then
                Dim ctStore As nsoftware.IPWorksSSH.CertStoreTypes = nsoftware.IPWorksSSH.CertStoreTypes.cstPEMKeyFile
                If strStore = "F" Then ctStore = nsoftware.IPWorksSSH.CertStoreTypes.cstPFXFile
                If strStore = "A" Then ctStore = nsoftware.IPWorksSSH.CertStoreTypes.cstAuto
                If strStore = "P" Then ctStore = nsoftware.IPWorksSSH.CertStoreTypes.cstPPKFile
                ' The "*" subject takes the first certificate in the key file, unlocked with the
                ' key password chosen above.
                sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(ctStore, txtFilePathCompany.Text, strKeyPassword, "*")
            End If
            ' The server's host key is pinned only for types other than 0 and 7, and only when a
            ' path is given; otherwise sftp_OnSSHServerAuthentication decides acceptance.
            If intAuthMethod <> 0 And intAuthMethod <> 7 And Len(Trim(txtPublicKeyFromBank.Text)) > 0 Then
                sftp.SSHAcceptServerHostKey = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstSSHPublicKeyFile, txtPublicKeyFromBank.Text, strKeyPassword, "*")
            End If
            ' With the box checked, "TransferMode=1" is passed to the component's Config;
            ' unchecked, the mode is left as it is.
            If chkSSHBinary_ASCII.Checked Then sftp.Config("TransferMode=1")
            Me.Cursor = Cursors.WaitCursor
            ' The logon blocks until done; on failure the exception skips the remaining steps,
            ' bolActiveConnection stays false and the catch restores the cursor.
            sftp.SSHLogon(txtServer.Text, CInt(NumUpDwnPortNumber.Value))
            bolActiveConnection = True
            ' A blank folder leaves the session in whatever remote path the server starts it in.
            If Len(Trim(txtfolder.Text)) > 0 Then sftp.ChangeRemotePath(txtfolder.Text)
            Remote_Dir_Refresh()
            Me.Cursor = Cursors.Default
            cmdConnect2.Enabled = False
            ' bolSuppressTestConnectionText lets a connection succeed without the confirmation
            ' box.
            If Not bolSuppressTestConnectionText Then MessageBox.Show("Connected to " & txtServer.Text & ".", "Connection Succeeded")
        Catch excError As Exception
            Me.Cursor = Cursors.Default
            ' The exception text is joined with the collected status log, so the user sees how far
            ' the handshake got.
            MsgBox("The connection failed:" & vbNewLine & excError.Message & vbNewLine & vbNewLine & strSSHStatusHolding, MsgBoxStyle.Exclamation, "SFTP Connection")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the current remote folder in lvwRemoteDir (folders first) and keeps the folders met in
    ''' cboRemotePath.
    ''' </summary>
    Private Sub Remote_Dir_Refresh()
        ' The path combo doubles as a history: each listed folder is added once. Setting its Text
        ' to the current path lets cboRemotePath_SelectedIndexChanged recognise the change as its
        ' own and do nothing.
        lblRemoteFolder.Text = sftp.RemotePath
        If Not cboRemotePath.Items.Contains(sftp.RemotePath) Then cboRemotePath.Items.Add(sftp.RemotePath)
        cboRemotePath.Text = sftp.RemotePath
        ' DirList is filled from the server before the old rows are cleared, so a failing listing
        ' throws to the caller with the previous rows still shown.
        sftp.ListDirectory()
        lvwRemoteDir.Items.Clear()
        ' Two passes run over the same DirList, the first adding only folders and the second only
        ' files, so folders come first, each group in server order.
        For Each bolDirs As Boolean In New Boolean() {True, False}
            For Each entry As nsoftware.IPWorksSSH.SFTPDirEntry In sftp.DirList
                ' "." and ".." are skipped because cmdUp_Click handles moving up.
                If entry.IsDir <> bolDirs Or entry.FileName = "." Or entry.FileName = ".." Then Continue For
                Dim itm As ListViewItem = lvwRemoteDir.Items.Add(entry.FileName)
                ' Folders show "<DIR>" in the size column; files show their byte size.
                itm.SubItems.Add(If(entry.IsDir, "<DIR>", CStr(entry.FileSize)))
                itm.SubItems.Add(entry.FileTime)
                ' The Tag records whether the row is a folder, which lvwRemoteDir_DoubleClick
                ' reads to ignore files.
                itm.Tag = entry.IsDir
            Next
        Next
    End Sub

    ''' <summary>Opens a remote folder double-clicked in the list.</summary>
    Private Sub lvwRemoteDir_DoubleClick(sender As Object, e As EventArgs) Handles lvwRemoteDir.DoubleClick
        Try
            ' An empty selection or a file row ends the handler; only rows tagged True are opened.
            If lvwRemoteDir.SelectedItems.Count = 0 OrElse Not CBool(lvwRemoteDir.SelectedItems(0).Tag) Then Exit Sub
            ' The item text is a bare name, so the change is relative to the current remote path.
            sftp.ChangeRemotePath(lvwRemoteDir.SelectedItems(0).Text)
            Remote_Dir_Refresh()
        Catch excError As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.lvwRemoteDir_DoubleClick " & vbNewLine & Err.Description & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cboRemotePath_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRemotePath.SelectedIndexChanged
        Try
            ' Changes are ignored while disconnected and when the text already equals the current
            ' path, as it does after Remote_Dir_Refresh sets it, so a refresh does not trigger a
            ' second one.
            If Not bolActiveConnection Or cboRemotePath.Text = sftp.RemotePath Then Exit Sub
            sftp.ChangeRemotePath(cboRemotePath.Text)
            Remote_Dir_Refresh()
        Catch excError As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cboRemotePath_SelectedIndexChanged " & vbNewLine & Err.Description & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        ' Picks the private key file; the filter covers the PEM, PFX and PPK stores
        ' cmdConnect_Click can open, plus .key, and a cancel leaves the text box unchanged.
        Dim dlg As New OpenFileDialog With {.Title = "Your private key file", .Filter = "Key files (*.pem;*.pfx;*.ppk;*.key)|*.pem;*.pfx;*.ppk;*.key|All files (*.*)|*.*"}
        If dlg.ShowDialog() = DialogResult.OK Then txtFilePathCompany.Text = dlg.FileName
    End Sub

    Private Sub cmdBrowseforPUB_Click(sender As Object, e As EventArgs) Handles cmdBrowseforPUB.Click
        ' The chosen file is what cmdConnect_Click loads into SSHAcceptServerHostKey to pin the
        ' server's key.
        Dim dlg As New OpenFileDialog With {.Title = "The server's public (host) key", .Filter = "Public keys (*.pub)|*.pub|All files (*.*)|*.*"}
        If dlg.ShowDialog() = DialogResult.OK Then txtPublicKeyFromBank.Text = dlg.FileName
    End Sub

    ''' <summary>
    ''' Without a stored host key the server's key is shown once and accepted only if the user agrees.
    ''' </summary>
    Private Sub sftp_OnSSHServerAuthentication(sender As Object, e As nsoftware.IPWorksSSH.SFTPClientSSHServerAuthenticationEventArgs) Handles sftp.OnSSHServerAuthentication
        ' If the component has already accepted the key, the user is not asked.
        If e.Accept Then Exit Sub
        ' With bolSuppressInteractiveMessage set, Accept stays false, so an unknown host key is
        ' not accepted.
        If bolSuppressInteractiveMessage Then Exit Sub
        ' The user's answer is the decision: Yes accepts the key, and No leaves it rejected.
        e.Accept = MessageBox.Show("The server's host key fingerprint is " & e.Fingerprint & "." & vbNewLine & "Do you trust this server?", "Server Host Key", MessageBoxButtons.YesNo) = DialogResult.Yes
    End Sub

    Private Sub sftp_OnSSHStatus(sender As Object, e As nsoftware.IPWorksSSH.SFTPClientSSHStatusEventArgs) Handles sftp.OnSSHStatus
        ' Each status line goes to two places: strSSHStatusHolding, which cmdConnect_Click shows
        ' on failure, and the live txtSSHStatus box.
        strSSHStatusHolding &= e.Message & vbCrLf
        txtSSHStatus.AppendText(e.Message & vbCrLf)
    End Sub

    Private Sub frmSSH2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Logoff errors are swallowed so a broken session cannot stop the form from closing,
            ' and the flag is cleared either way.
            If bolActiveConnection Then sftp.SSHLogoff()
        Catch ex As Exception
        End Try
        bolActiveConnection = False
    End Sub

    ''' <summary>
    ''' Delegate type taking an Integer, an action string and a report name.
    ''' </summary>
    Public Delegate Sub frmSSH2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
End Class
