' Bridges this user control's menu items and a few file operations to its host, mostly by raising
' frmMainEvent2 with an exit code and a command keyword that the listener acts on. Report items
' first store a report keyword in strrptnamefrmmainNET and then call SHOWRPTS. The import of
' origination accounts is gated by a per-role feature flag. The shared Zip1 component handles both
' packing and unpacking, so each use begins with Reset. Each method that has a body wraps its work
' in Try and reports failures in a message box built from the global prefix and suffix strings,
' the procedure name, and Err's description, number and Erl, so exceptions never reach the caller.
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raises the import command only when the role passes the feature check, or when
    ''' bolUsingUACSecurity is off. Any intDatabase value other than 1 or 2 skips the check
    ''' entirely. If tbldisablefeature has no row for the role, Rows(0) throws, the Catch shows the
    ''' error box, and the event is never raised.
    ''' </summary>
    Private Sub mnuImportOriginationAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportOriginationAccounts.Click
19662:  Try
19664:      If bolUsingUACSecurity = True Then
19666:          Select Case intDatabase
                    ' Database 1 queries through cnnhomebrd with the BRD command and adapter. Case
                    ' 2 repeats the same query and test on cnnhome. Clearing the dataset first
                    ' keeps rows from an earlier check from being read as Rows(0). Doubling single
                    ' quotes lets a role name such as O'Neil sit inside the quoted SQL literal. A
                    ' disablefeature73 value of False means the feature is denied, and the method
                    ' exits before raising the event.
                    Case 1
19668:                  dsCheckSecurityPermissions.Clear()
19670:                  cmdCheckSecurityBRD.Connection = cnnhomebrd
19672:                  cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
19674:                  daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
19676:                  daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
19678:                  If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature73") = False Then
19680:                      MessageBox.Show("You do not have appropriate permission import Origination Accounts.", "Permission Denied (Vendor Segregation of Duties)")
19682:                      Exit Sub
                        End If
19686:
19688:
                    ' Same check as case 1, but it uses the cnnhome connection and the general
                    ' permissions command and adapter.
                    Case 2
19690:                  dsCheckSecurityPermissions.Clear()
19692:                  cmdCheckSecurityPermissions.Connection = cnnhome
19694:                  cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
19696:                  daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
19698:                  daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
19700:                  If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature73") = False Then
19702:                      MessageBox.Show("You do not have appropriate permission import Origination Accounts.", "Permission Denied (Vendor Segregation of Duties)")
19704:                      Exit Sub
                        End If
19708:
19710:
                End Select
            End If
19712:      RaiseEvent frmMainEvent2(0, "MNUIMPORTORIGINATIONACCOUNTS", "")
19714:
        Catch ex As Exception
19716:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuImportOriginationAccounts_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19718:
        End Try
    End Sub
    ''' <summary>
    ''' Runs straction1 with straction2 as its argument string and blocks until that process ends.
    ''' It then hands the exit code back to the host through frmMainEvent2 under "WS_FTP_Results".
    ''' Because the wait blocks the calling thread, the caller does not continue until the external
    ''' program exits.
    ''' </summary>
    Public Sub actionfromvb6Pass_WS_FTP(ByVal straction1 As String, ByVal straction2 As String)

19720:  Try
19722:      Dim myprocessStartInfo As New ProcessStartInfo

            ' Holds the started process only long enough to read its exit code.
            Dim myprocess As Process

19724:      myprocessStartInfo.FileName = straction1
            ' The argument string is passed to the program unchanged, so any quoting it needs must
            ' already be present in straction2.
            Dim strargument As String
19726:      strargument = straction2
19728:      myprocessStartInfo.Arguments = strargument
19730:      myprocess = Process.Start(myprocessStartInfo)
19732:      myprocess.WaitForExit()
19734:
19736:      Dim intExitCode As Integer = myprocess.ExitCode
            ' ExitCode is copied into a local before Dispose, because the handle is released after
            ' this point and the code could not be read from it.
            myprocess.Dispose()
19738:      RaiseEvent frmMainEvent2(intExitCode, "WS_FTP_Results", "")

19740:
        Catch ex As Exception
19742:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.actionfromvb6Pass_WS_FTP " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19744:
        End Try
    End Sub
    ''' <summary>
    ''' Packs strSource into straArchiveFile using the shared Zip1. Reset clears settings left by a
    ''' previous compress or extract. PKZip encryption is the default. With a non-empty password,
    ''' the level text picks the algorithm: "Weak" gives AES128, "Strong" gives AES192 and "Maximum"
    ''' gives AES256. Any other text, including a different case such as "weak", keeps PKZip. With
    ''' an empty password, no Password is assigned at all.
    ''' </summary>
    Sub actionfromvb6EncyptFile(ByVal strSource As String, ByVal straArchiveFile As String, ByVal strZipPassword As String, ByVal strZipEncryptionLevel As String)
19746:  Try
19748:      Zip1.Reset()
19750:      Zip1.IncludeFiles(strSource)
19752:      Zip1.ArchiveFile = straArchiveFile
19754:      Zip1.EncryptionAlgorithm = nsoftware.IPWorksZip.ZipEncryptionAlgorithms.eaPkzip
19756:      If Len(strZipPassword) > 0 Then
19758:          If strZipEncryptionLevel = "Weak" Then
19760:              Zip1.EncryptionAlgorithm = nsoftware.IPWorksZip.ZipEncryptionAlgorithms.eaAES128
19762:
                End If
19764:          If strZipEncryptionLevel = "Strong" Then
19766:              Zip1.EncryptionAlgorithm = nsoftware.IPWorksZip.ZipEncryptionAlgorithms.eaAES192
19768:
                End If
19770:          If strZipEncryptionLevel = "Maximum" Then
19772:              Zip1.EncryptionAlgorithm = nsoftware.IPWorksZip.ZipEncryptionAlgorithms.eaAES256
19774:
                End If
19776:          Zip1.Password = strZipPassword
19778:
            End If
19780:      Zip1.Compress()
19782:
        Catch ex As Exception
19784:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.actionfromvb6EncryptFile " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19786:
        End Try
    End Sub
    ''' <summary>
    ''' Extracts every entry of strSourceZipFile into strExtractPath, using strZipPassword for
    ''' encrypted entries. Reset runs first because Zip1 still carries IncludeFiles and the
    ''' algorithm from any earlier compress.
    ''' </summary>
    Sub actionfromvb6DecryptFile(ByVal strSourceZipFile As String, ByVal strExtractPath As String, ByVal strZipPassword As String)

19788:  Try
19790:      Zip1.Reset()
19792:      Zip1.ArchiveFile = strSourceZipFile
19794:      Zip1.ExtractToPath = strExtractPath
19796:      Zip1.Password = strZipPassword
19798:      Zip1.ExtractAll()
19800:
        Catch ex As Exception
19802:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.actionfromvb6DecryptFile " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19804:
        End Try
    End Sub

    ''' <summary>
    ''' Each plain menu item raises frmMainEvent2 with code 0 and its own keyword, and the host
    ''' decides what happens. Here the keyword is "MNUCONTROLPANEL".
    ''' </summary>
    Private Sub BasicControlPanelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BasicControlPanelToolStripMenuItem.Click
19806:  Try
19808:      RaiseEvent frmMainEvent2(0, "MNUCONTROLPANEL", "")
19810:
        Catch ex As Exception
19812:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BasicControlPanelToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19814:
        End Try
    End Sub

    ''' <summary>
    ''' Raises "FORMAUTOMATIONCIM" for the host to act on.
    ''' </summary>
    Private Sub AdvancedSoftwareIntegrationKitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvancedSoftwareIntegrationKitToolStripMenuItem.Click
19816:  Try
19818:      RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONCIM", "")
19820:
        Catch ex As Exception
19822:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AdvancedSoftwareIntegrationKitToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19824:
        End Try
    End Sub

    ''' <summary>
    ''' Raises "MNUIMPORTACHFILERETURN" for the host to act on.
    ''' </summary>
    Private Sub ImportACHReturnFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportACHReturnFileToolStripMenuItem.Click
19826:  Try
19828:      RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILERETURN", "")
19830:
        Catch ex As Exception
19832:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ImportACHReturnFileToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19834:
        End Try
    End Sub

    ''' <summary>
    ''' The report name must be set before SHOWRPTS runs, because that method reads
    ''' strrptnamefrmmainNET to decide which report to show.
    ''' </summary>
    Private Sub ViewReturnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewReturnsToolStripMenuItem.Click
19836:  Try
19838:      strrptnamefrmmainNET = "VIEWRETURNS"
19840:      SHOWRPTS()
19842:
        Catch ex As Exception
19844:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ViewReturnsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19846:
        End Try
    End Sub

    ''' <summary>
    ''' Raises "MNUIMPORTACHFILEACHFILE" for the host to act on.
    ''' </summary>
    Private Sub ACHFilesforMergingACHFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACHFilesforMergingACHFilesToolStripMenuItem.Click
19848:  Try
19850:      RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")

19852:
        Catch ex As Exception
19854:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHFilesforMergingACHFilesToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19856:
        End Try
    End Sub

    ''' <summary>
    ''' Sets the "ABANUMS" report keyword before SHOWRPTS reads it, in the same order as the returns
    ''' report.
    ''' </summary>
    Private Sub ABANumbersToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuABANumbersToolStripMenuItem.Click
19858:  Try
19860:      strrptnamefrmmainNET = "ABANUMS"
19862:      SHOWRPTS()
19864:
        Catch ex As Exception
19866:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ABANumbersToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19868:
        End Try
    End Sub

    ''' <summary>
    ''' Raises "FORMAUTOMATIONGLOBAL" for the host to act on.
    ''' </summary>
    Private Sub GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Click
19870:  Try
19872:      RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONGLOBAL", "")
19874:
        Catch ex As Exception
19876:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19878:
        End Try
    End Sub

    Private Sub ControlPanelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlPanelToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Raises "ACHMERGE" for the host to act on.
    ''' </summary>
    Private Sub ACHMergeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACHMergeToolStripMenuItem.Click

19880:  Try
19882:      RaiseEvent frmMainEvent2(0, "ACHMERGE", "")
19884:
        Catch ex As Exception
19886:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHMergeToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19888:
        End Try
    End Sub

    ''' <summary>
    ''' Process.Start hands the URL to the shell, which opens it in the default browser. If no
    ''' handler is registered, the exception is caught and shown in the error box.
    ''' </summary>
    Private Sub mnuDaldaLixWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDaldaLixWebsite.Click
19890:  Try
19892:      Process.Start("http://www.vendor.example/")
19894:
        Catch ex As Exception
19896:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuDaldaLixWebsite_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
19898:
        End Try
    End Sub
End Class
