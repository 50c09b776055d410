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
    ''' puttygen.exe must sit in the application's startup folder. If it is not there, Process.Start
    ''' throws and the error box below is shown.
    ''' </summary>
    Private Sub UltraFormattedLinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles UltraFormattedLinkLabel2.LinkClicked

1402:   Try
1404:       Process.Start(Application.StartupPath & "\" & "puttygen.exe")

        Catch excError As Exception

            ' Err.Erl gives the numeric label of the last labelled statement reached, which is why
            ' each statement carries a number; renumbering changes what "Line #" shows.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.UltraFormattedLinkLabel2_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' "Done" is shown only if cmdSave_Click returns without an exception escaping it.
    ''' </summary>
    Private Sub cmdSaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveButton.Click

1412:   Try
1414:       cmdSave_Click(sender, e)
1416:       MessageBox.Show("Done")
        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdSaveButton_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    Private Sub UltraTabControl1_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControl1.SelectedTabChanged

    End Sub

    ''' <summary>
    ''' This has no Handles clause, so it runs only if attached with AddHandler. Like
    ''' cmdConnect2_Click, it passes its own sender and e on to cmdConnect_Click.
    ''' </summary>
    Private Sub cmdConnectToDisplay_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs)

1424:   Try
1426:       cmdConnect_Click(sender, e)

        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdConnectToDisplay_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    Private Sub cmdConnect2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnect2.Click

1434:   Try
1436:       cmdConnect_Click(sender, e)
        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdConnect2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Tabs(2) is the third tab. Finish is enabled and Next is disabled because this jumps straight
    ''' to the last step.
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

    Private Sub cmdRoot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRoot.Click

1458:   Try
1460:       sftp.ChangeRemotePath("/")
1462:       Call Remote_Dir_Refresh()
        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdRoot_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Goes up one level with "..", but only after an exact string match against "/" stops the move
    ''' at the root.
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
    ''' Renames the stored issue file while keeping its folder, e.g. "C:\pay\issue.txt" with
    ''' "out.csv" entered becomes "C:\pay\out.csv". The name is read from tblPersistent, then
    ''' written to the first record of a recordset reopened over tblPersistent. Errors from closing
    ''' or reopening that recordset are ignored. The 2.5 second pause blocks the UI thread, and the
    ''' new name takes effect only after the account is reopened.
    ''' </summary>
    Private Sub cmdBrowseforLocalFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseforLocalFile.Click

1492:   Try

1494:       Dim strfilepath As String = "" 'format of C:\file.txt
1496:       Dim strdirectory As String
1498:       Dim strfilename As String
            ' InputBox returns an empty string when cancelled, so the length check below treats
            ' Cancel and a blank entry alike.
            Dim strfilenamenew As String


1500:       Select Case intDatabase
                ' intDatabase 1 reads through OleDb on cnnhomebrd, and 2 reads through SqlClient
                ' on cnnhome. Any other value leaves strfilepath empty, so the exit below is
                ' taken.
                Case 1

1502:               cmdGetTransmitFile.Connection = cnnhomebrd
1504:               cmdGetTransmitFile.CommandText = "Select PosPayDefIssueFileName from tblPersistent"

1506:               strfilepath = cmdGetTransmitFile.ExecuteScalar


                Case 2

1510:               cmdGetTransmitFileSQL.Connection = cnnhome
1512:               cmdGetTransmitFileSQL.CommandText = "Select PosPayDefIssueFileName from tblPersistent"

1514:               strfilepath = cmdGetTransmitFileSQL.ExecuteScalar


            End Select

            ' An empty stored path ends here without a prompt or a message, because there is no
            ' folder to join the new name to.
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
    ''' Only the connect button is re-enabled here. The navigation controls stay as they are until
    ''' the next logon.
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
    ''' This overwrites every connection field, including the password, without saving. Port 22 is
    ''' the standard SSH port, and the common-key option is selected.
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

    Private Sub cmdHelpSTFP_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpSTFP.LinkClicked

1612:   Try
1614:       Process.Start("https://help.example/hc/en-us/articles/360019920934")

        Catch excError As Exception

            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSSH2.cmdHelpSTFP_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        End Try

    End Sub

    Public Delegate Sub frmSSH2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
End Class
