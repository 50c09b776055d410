Partial Public Class frmSSH2
    Inherits System.Windows.Forms.Form

    Private bolSaveSucceeded As Boolean

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        On Error GoTo ErrorHandler
        bolSaveSucceeded = False
        If bolUsingUACSecurity = True Then
            Select Case intDatabase
                Case 1
                    dsCheckSecurityPermissions.Clear()
                    cmdCheckSecurityBRD.Connection = cnnhomebrd
                    cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                    daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                    daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)

                    If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature42") = False Then
                        MessageBox.Show("You do not have appropriate permission to alter transmission options.", "Permission Denied (DaldaLix Segregation of Duties)")
                        Exit Sub
                    End If

                    'Can do action

                Case 2
                    dsCheckSecurityPermissions.Clear()
                    cmdCheckSecurityPermissions.Connection = cnnhome
                    cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                    daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                    daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)

                    If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature42") = False Then
                        MessageBox.Show("You do not have appropriate permission to alter transmission options.", "Permission Denied (DaldaLix Segregation of Duties)")
                        Exit Sub
                    End If

                    'Can do action
            End Select
        End If

        Dim rstPersistent3 As New ADODB.Recordset
        If rstPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then rstPersistent3.Close()
        rstPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If rstPersistent3.BOF = True And rstPersistent3.EOF = True Then
            rstPersistent3.AddNew()
            rstPersistent3.Update()
        Else
            'do nothing still on add new record
        End If
        If rstPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rstPersistent3.Fields("fldPers3Text01").Value = txtServer.Text
            rstPersistent3.Fields("fldPers3Text02").Value = txtUser.Text
            rstPersistent3.Fields("fldPers3Text03").Value = txtFilePathCompany.Text
            rstPersistent3.Fields("fldPers3Text04").Value = txtPassword.Text
            rstPersistent3.Fields("fldPers3Text52").Value = txtpassword2nd.Text
            rstPersistent3.Fields("fldPers3Text05").Value = txtPublicKeyFromBank.Text

            rstPersistent3.Fields("fldPers3Text06").Value = txtfolder.Text
            rstPersistent3.Fields("fldPers3Text07").Value = txtfilename.Text
            rstPersistent3.Fields("fldPers3bool11").Value = chkSSHLogFileCreate.Checked
            rstPersistent3.Fields("fldPers3bool12").Value = chkSSHLogFileOpen.Checked
            rstPersistent3.Fields("fldPers3bool18").Value = chkSSHBinary_ASCII.Checked
            rstPersistent3.Fields("fldPers3bool34").Value = chkSSHSuppressTransmissionWindow.Checked
            rstPersistent3.Fields("fldPers3bool17").Value = chkVerboseLogging.Checked
            'fldPers3bool60 = optRemoteFolderNew
            If optRemoteFolderLegacy.Checked = True Then
                rstPersistent3.Fields("fldPers3bool60").Value = False
            Else
                rstPersistent3.Fields("fldPers3bool60").Value = True
            End If

            If optAuthTypeCommonPasswordOnly.Checked = True Then
                rstPersistent3.Fields("fldPers3Curr06").Value = 1
            End If
            If optAuthTypeCommonKey.Checked = True Then
                rstPersistent3.Fields("fldPers3Curr06").Value = 2
            End If
            If optAuthTypeAdvanced.Checked = True Then
                rstPersistent3.Fields("fldPers3Curr06").Value = 3
            End If

            Select Case cbAuthType.SelectedIndex
                Case 0
                    rstPersistent3.Fields("fldPers3Long01").Value = 0
                Case 1
                    rstPersistent3.Fields("fldPers3Long01").Value = 1
                Case 2
                    rstPersistent3.Fields("fldPers3Long01").Value = 2
                Case 3
                    rstPersistent3.Fields("fldPers3Long01").Value = 3
                Case 4
                    rstPersistent3.Fields("fldPers3Long01").Value = 4
                Case 5
                    rstPersistent3.Fields("fldPers3Long01").Value = 5
                Case 6
                    rstPersistent3.Fields("fldPers3Long01").Value = 6
                Case 7
                    rstPersistent3.Fields("fldPers3Long01").Value = 7
                Case 8
                    rstPersistent3.Fields("fldPers3Long01").Value = 8
                Case 9
                    rstPersistent3.Fields("fldPers3Long01").Value = 9
                Case 10
                    rstPersistent3.Fields("fldPers3Long01").Value = 10
                Case 11
                    rstPersistent3.Fields("fldPers3Long01").Value = 11
                Case 12
                    rstPersistent3.Fields("fldPers3Long01").Value = 12
                Case 13
                    rstPersistent3.Fields("fldPers3Long01").Value = 13
                Case 14
                    rstPersistent3.Fields("fldPers3Long01").Value = 14
                Case 15
                    rstPersistent3.Fields("fldPers3Long01").Value = 15
                Case 16
                    rstPersistent3.Fields("fldPers3Long01").Value = 16
                Case 17
                    rstPersistent3.Fields("fldPers3Long01").Value = 17
            End Select
            rstPersistent3.Fields("fldPers3Long02").Value = NumUpDwnPortNumber.Value
        End If
        rstPersistent3.Update()
        rstPersistent3.Close()
        RaiseEvent frmSSH2(0, "REFRESHP3", "")
        bolSaveSucceeded = True
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdSave_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub cmdSaveRemoteDirectory_Click(sender As Object, e As EventArgs) Handles cmdSaveRemoteDirectory.Click
        On Error GoTo ErrorHandler
        Dim rstPersistent3 As New ADODB.Recordset
        If rstPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then rstPersistent3.Close()
        rstPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If rstPersistent3.BOF = True And rstPersistent3.EOF = True Then
            rstPersistent3.AddNew()
            rstPersistent3.Update()
        Else
            'do nothing still on add new record
        End If
        If rstPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rstPersistent3.Fields("fldPers3Text06").Value = txtRemoteDirectory.Text
        End If
        rstPersistent3.Update()
        rstPersistent3.Close()
        MessageBox.Show("Done")
        RaiseEvent frmSSH2(0, "REFRESHP3", "")
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdSaveRemoteDirectory_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub cmdLogoff_Click(sender As Object, e As EventArgs)
        Try
            Try
                If bolActiveConnection = True Then
                    sftp.SSHLogoff()
                End If
            Catch ex As Exception
            End Try

            bolActiveConnection = False

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdLogoff_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdCopyRemoteDirectory_Click(sender As Object, e As EventArgs) Handles cmdCopyRemoteDirectory.Click
        On Error GoTo ErrorHandler
        If Len(cboRemotePath.Text) < 1 Then Exit Sub

        txtRemoteDirectory.Text = cboRemotePath.Text
        txtfolder.Text = cboRemotePath.Text


        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdCopyRemoteDirectory_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub


    Private Sub cmdFinish_Click(sender As Object, e As EventArgs) Handles cmdFinish.Click
        Dim strSwitch As String
        On Error GoTo ErrorHandler
        strSwitch = UltraTabControl1.SelectedTab.Key
        Select Case strSwitch
            Case "Welcome"

            Case "Settings"
                Call cmdSave_Click(sender, e)
                If bolSaveSucceeded = True Then Me.Close()

            Case "RemoteDirectory"
                Call cmdSave_Click(sender, e)
                If bolSaveSucceeded = True Then Me.Close()

            Case Else

        End Select
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdFinish_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
        Dim strSwitch As String
        On Error GoTo ErrorHandler
        cmdPopulateTestSettings.Visible = False

        strSwitch = UltraTabControl1.SelectedTab.Key
        Select Case strSwitch
            Case "Welcome"
                UltraTabControl1.Tabs.Item(1).Selected = True
                cmdBack.Enabled = True
                cmdFinish.Enabled = True
                cmdNext.Enabled = False

                If IO.File.Exists("c:\sftp\id_rsa.pem") = True Then
                    cmdPopulateTestSettings.Visible = True
                Else
                    cmdPopulateTestSettings.Visible = False
                End If


            Case Else

        End Select
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdNext_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
        Dim strSwitch As String
        On Error GoTo ErrorHandler
        strSwitch = UltraTabControl1.SelectedTab.Key

        Select Case strSwitch
            Case "Settings"
                UltraTabControl1.Tabs.Item(0).Selected = True
                cmdBack.Enabled = False
                cmdNext.Enabled = True
                cmdFinish.Enabled = False

            Case "RemoteDirectory"
                UltraTabControl1.Tabs.Item(1).Selected = True
                cmdBack.Enabled = True
                cmdNext.Enabled = False
                cmdFinish.Enabled = True

            Case "Generate"
                UltraTabControl1.Tabs.Item(0).Selected = True
                cmdBack.Enabled = False
                cmdNext.Enabled = True
                cmdFinish.Enabled = False

            Case Else

        End Select
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdBack_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrorHandler

        Me.Close()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdCancel_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub cmdPuttyPanel_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdPuttyPanel.LinkClicked
        On Error GoTo ErrorHandler

        UltraTabControl1.Tabs.Item(3).Selected = True
        cmdFinish.Enabled = False
        cmdNext.Enabled = False
        cmdBack.Enabled = True

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdPuttyPanel_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    Private Sub UltraFormattedLinkLabel1_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles UltraFormattedLinkLabel1.LinkClicked
        On Error GoTo ErrorHandler

        Process.Start("https://help.docs.example/hc/en-us/articles/360020115833-Creating-SSH-Keys")

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.UltraFormattedLinkLabel1_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub
End Class
