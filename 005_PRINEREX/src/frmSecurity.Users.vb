' Handles the user list and the permission checkboxes on the security form, plus switching the
' application to integrated Windows security. Each permission CheckedChanged handler only sets the
' shared flag bolSecurityOptionChanged and never reads the box's value. The edit and delete
' buttons act on exactly one selected row of UltraGrid2, using the OleDb objects when intDatabase
' is 1 and the SqlClient objects when it is 2, and write dsSecurityUsers back through that
' adapter. CmdAddCurrentUserAsAdminIntegratedQBO updates tblPersistent2, makes sure a "Users"
' group exists, adds the Windows user as an Admin if missing, then reopens the ADODB recordset and
' raises the frmSecurity event.
Imports System.Security.Principal
Imports System.Management
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinTabControl
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports DevComponents.DotNetBar

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised with 0, "REFRESHP2" and an empty string only after tblPersistent2 has been rewritten
    ''' and its recordset reopened, so a handler can reload those settings.
    ''' </summary>
    Public Event frmSecurity As frmSecurityeventhandler


    ''' <summary>
    ''' Like every checkbox handler in this file, it records only that some option changed, so a new
    ''' permission box needs the same one-line handler to set the flag.
    ''' </summary>
    Private Sub chkCreateAccount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateAccount.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            ' Err.Erl is 0 unless the failing statement has a line label, and after the message
            ' the Sub returns without rethrowing, so callers never see the error.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkCreateAccount_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try
    End Sub

    Private Sub chkACHSetup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkACHSetup.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkACHSetup_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try
    End Sub
    Private Sub chkGeneralOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralOptions.CheckedChanged

        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkGeneralOptions_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try

    End Sub
    Private Sub chkTransmitOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTransmitOptions.CheckedChanged

        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkTransmitOptions_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try

    End Sub

    Private Sub chkMaintenance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaintenance.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkMaintenance_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try
    End Sub
    Private Sub chkSwitchPrograms_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSwitchPrograms.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkSwitchPrograms_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try
    End Sub

    Private Sub chkArchiveRestore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkArchiveRestore.CheckedChanged

        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkArchiveRestore_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try
    End Sub



    ''' <summary>
    ''' Edits the one user selected in UltraGrid2 through the frmUser2 dialog and saves its changes
    ''' afterwards.
    ''' </summary>
    Private Sub UltraButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditUser.Click
        ':Edit the highlighted user

        Try


            ':Check to see if a row has been selected
            If UltraGrid2.Selected.Rows.Count = 0 Then
                MessageBox.Show("Please select a User to edit", "No User Selected")
                Exit Sub
            ElseIf UltraGrid2.Selected.Rows.Count > 1 Then
                MessageBox.Show("Please only select one User to edit", "Multiple Users selected")
                Exit Sub
            End If
            ' Both flags stay True for as long as frmUser2 is open and are cleared only after the
            ' save.
            bolUserfromNETSecurity = True
            bolNetUserEdit = True

            ' The usernumber is put into the query text as a number, so only that user's row is
            ' loaded into a fresh dsSecurityUsers.
            lngUserSourceSeq = CType(UltraGrid2.Selected.Rows(0).Cells("usernumber").Value, Long)
            ' 1 selects the OleDb adapter and 2 the SqlClient one; any other value loads nothing
            ' and leaves dsSecurityUsers as it was.
            Select Case intDatabase
                Case 1
                    cmdSecurityBRD.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq
                    dsSecurityUsers = New DataSet
                    daSecurityBRD.Fill(dsSecurityUsers)
                    ' The builder derives its update, insert and delete commands from the select
                    ' just set, and the Update after the dialog uses them to save rows changed in
                    ' dsSecurityUsers.
                    cmdbuildersecuritybrd = New OleDbCommandBuilder(daSecurityBRD)
                Case 2
                    cmdSecurity.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq
                    dsSecurityUsers = New DataSet
                    daSecurity.Fill(dsSecurityUsers)
                    cmdbuildersecurity = New SqlCommandBuilder(daSecurity)
            End Select

            ' ShowDialog blocks until frmUser2 closes, so the Update below sends whatever was
            ' changed in dsSecurityUsers while it was open.
            frmUser2.ShowDialog()

            Select Case intDatabase
                Case 1
                    daSecurityBRD.Update(dsSecurityUsers)
                Case 2
                    daSecurity.Update(dsSecurityUsers)
            End Select

            bolNetUserEdit = False
            bolUserfromNETSecurity = False
            ' Reloads the grid so it shows the saved values.
            PopulateUsers()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.UltraButton9_Click " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try

    End Sub

    Private Sub UltraButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteUser.Click
        ':Remove the highlighted user

        Try
            ':Check to see if a row has been selected
            If UltraGrid2.Selected.Rows.Count = 0 Then
                MessageBox.Show("Please select a User to delete", "No User Selected")
                Exit Sub
            ElseIf UltraGrid2.Selected.Rows.Count > 1 Then
                MessageBox.Show("Please only select one User to delete", "Multiple Users selected")
                Exit Sub
            End If

            ' Only a row whose flduser is exactly "Admin" is protected; any other row, including
            ' other administrators, can be deleted.
            If UltraGrid2.Selected.Rows(0).Cells("flduser").Value = "Admin" Then
                MessageBox.Show("The Default Administrator User cannot be deleted", "Cannot delete default Administrator")
                Exit Sub
            End If


            lngUserSourceSeq = CType(UltraGrid2.Selected.Rows(0).Cells("usernumber").Value, Long)

            UltraGrid2.DeleteSelectedRows()

            ' UpdateData commits the grid's pending changes to its data source before the adapter
            ' writes; the Update then depends on dsSecurityUsers and the adapter and builder from
            ' the most recent load.
            UltraGrid2.UpdateData()

            Select Case intDatabase
                Case 1
                    daSecurityBRD.Update(dsSecurityUsers)
                Case 2
                    daSecurity.Update(dsSecurityUsers)
            End Select


        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.UltraButton6_Click " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try

    End Sub

    Private Sub chkOriginationAccounts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOriginationAccounts.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkOriginationAccounts_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try

    End Sub

    Private Sub chkControlPanel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkControlPanel.CheckedChanged

        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkControlPanel_CheckedChanged " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Switches the application to integrated mode and makes the current Windows user an
    ''' administrator, creating the "Users" group first if it is absent.
    ''' </summary>
    Public Sub CmdAddCurrentUserAsAdminIntegratedQBO()

        ':This subroutine adds the current user as an Admin User for the application if Integrated 
        ': Mode has been selected
        Try
            cmdturnonsecurity.Connection = cnnhome
            ' The statement has no WHERE clause, so every row of tblpersistent2 gets these
            ' settings.
            cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 1, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 1, fldPers2bool26=1, fldPers2Text49='new'"
            ' These globals are set before the update runs, so they are already True if
            ' ExecuteNonQuery throws.
            bolUsingWindowsAuth = True
            bolUsingUACSecurity = True
            cmdturnonsecurity.ExecuteNonQuery()



            bolUpdateSecurityonAccount = False


            ' The same command object is reused for each statement here, with its text and
            ' parameters replaced before each run.
            cmdturnonsecurity.CommandText = "SELECT fldgroupname, fldgroupnumber FROM tblDisableFeature"
            daCheckForUsersRole.SelectCommand = cmdturnonsecurity
            ' Fill adds rows to whatever dsCheckForUsersRole already holds, so repeated calls can
            ' duplicate rows; the loop only needs one "Users" row, so duplicates do not change the
            ' result.
            daCheckForUsersRole.Fill(dsCheckForUsersRole)

            ':Check for Users Role
            Dim rowUserRole As DataRow
            Dim strGroupName As String
            Dim bolUsersFound As Boolean = False
            For Each rowUserRole In dsCheckForUsersRole.Tables(0).Rows

                strGroupName = rowUserRole("fldGroupName")

                ' The match is exact, so a group stored under another spelling is not counted and
                ' a second "Users" group would be inserted.
                If strGroupName = "Users" Then
                    bolUsersFound = True

                End If
            Next

            If bolUsersFound = True Then

            Else
                ':Need to add the Users Role
                cmdGetGroupNumber.CommandText = "Select Max(fldgroupnumber) from tbldisablefeature"
                cmdGetGroupNumber.Connection = cnnhome

                Dim lngGroupNumber As Long

                ' The new group number is one past the highest, e.g. a maximum of 4 gives 5. On an
                ' empty table Max returns NULL, which is taken as 0 so the first group gets 1.
                Dim objMaxGroup As Object = cmdGetGroupNumber.ExecuteScalar
                lngGroupNumber = If(IsDBNull(objMaxGroup), 0, CLng(objMaxGroup))

                ' The new group number is placed directly into the SQL text.
                cmdturnonsecurity.CommandText = "Insert into tbldisablefeature (fldgroupname, fldgroupnumber) VALUES ('Users'," & lngGroupNumber + 1 & ")"
                cmdturnonsecurity.ExecuteNonQuery()

            End If

            cmdturnonsecurity.CommandText = "Select * from ztblppSampleData where fldUser = @fldUser"
            ' Parameters are cleared here but not before the insert, so @fldUser added now is
            ' reused by the insert below.
            cmdturnonsecurity.Parameters.Clear()
            cmdturnonsecurity.Parameters.AddWithValue("@fldUser", Environment.UserName)

            ' ExecuteScalar gives Nothing only when no row matches, so an existing row for this
            ' Windows name is left as it is, whatever its role.
            If cmdturnonsecurity.ExecuteScalar() Is Nothing Then
                ' The parameters are added in the same order they appear in VALUES, which matters
                ' for OleDb because it binds them by position, not by name.
                cmdturnonsecurity.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup, fldAdministrator) VALUES (@fldUser, @fldPassword, 'Admin', '1', 1)"
                ' Integrated mode signs this user in by the Windows name, so the password is a
                ' random one that nobody knows until an administrator sets it.
                cmdturnonsecurity.Parameters.AddWithValue("@fldPassword", Guid.NewGuid().ToString("N"))
                cmdturnonsecurity.ExecuteNonQuery()

            End If

            ' ADO raises an error when a recordset is closed with an edit in progress, so any
            ' pending edit is cancelled first and its unsaved change is discarded.
            If rsttblPersistent2.State <> ADODB.ObjectStateEnum.adStateClosed Then
                If rsttblPersistent2.EditMode = ADODB.EditModeEnum.adEditInProgress Then
                    rsttblPersistent2.CancelUpdate()
                End If
                rsttblPersistent2.Close()
            End If

            ' Reopening with a keyset cursor and optimistic locking makes the recordset show the
            ' values written above before listeners are told to refresh.
            rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            RaiseEvent frmSecurity(0, "REFRESHP2", "")

            bolUpdateSecurityonAccount = False
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.CmdAddCurrentUserAsAdminIntegratedQBO " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
             "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
            Exit Sub
        End Try
    End Sub

End Class
