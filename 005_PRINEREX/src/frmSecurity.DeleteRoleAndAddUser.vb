' Handles the role-deletion, user-addition and permission-option controls of the security form,
' and keeps the tabs and amount fields enabled in step with their checkboxes. Each save goes down
' one of two paths chosen by intDatabase. With 1 it uses the OleDb connection cnnhomebrd and the
' adapter daSecurityBRD. With 2 it uses the SqlClient connection cnnhome and daSecurity. Any other
' value skips the save. The option checkboxes all set the shared flag bolSecurityOptionChanged.
' Errors are caught and shown in a message box framed by strGlobalErrorString and
' strGlobalErrorStringEnd, and are not rethrown.
Imports Infragistics.Win.UltraWinTabControl
Imports System.Data.SqlClient

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes a role only after three checks pass: exactly one grid row is selected, its
    ''' fldGroupName is not "Admin", and ztblppsampledata has no row whose fldgroup equals the
    ''' role's fldGroupNumber. Each failed check shows a message and leaves without touching the
    ''' grid or the database.
    ''' </summary>
    Private Sub UltraButton3_Click(sender As Object, e As EventArgs) Handles cmdDeleteRole.Click

        ' A runtime error anywhere below, such as a failed Fill or Update, jumps to ERROR_HANDLER,
        ' which shows the message and ends the handler.
        On Error GoTo ERROR_HANDLER
        Dim lngGroupID As Long
        Dim lngSourceSeq As Long
        Dim cmdGetRoleMember As SqlCommand
        Dim dsGetRoleMember As New DataSet
        Dim daGetRoleMember As SqlDataAdapter
        Dim cmdGetRoleMemberBRD As OleDb.OleDbCommand
        Dim daGetRoleMemberBRD As New OleDb.OleDbDataAdapter
        cmdGetRoleMember = New SqlCommand
        cmdGetRoleMemberBRD = New OleDb.OleDbCommand
        daGetRoleMember = New SqlDataAdapter

        ' The count is tested before Rows(0) is read, so an empty selection never reaches the
        ' indexer.
        If UltraGrid1.Selected.Rows.Count = 0 Then
            MessageBox.Show("Please select a role to delete", "No Role Selected")
            Exit Sub
        ElseIf UltraGrid1.Selected.Rows.Count > 1 Then
            MessageBox.Show("Please select one role to delete", "Multiple Roles Selected")
            Exit Sub
        End If

        ' The Admin check runs before any query, so the protected role costs no round trip to the
        ' database.
        If UltraGrid1.Selected.Rows(0).Cells("fldGroupName").Value = "Admin" Then
            MessageBox.Show("The Admin role cannot be deleted", "Admin cannot be deleted")
            Exit Sub
        End If

        ' The cell values are converted to Long here; a DBNull cell raises a cast error, which
        ' goes to ERROR_HANDLER.
        lngGroupID = UltraGrid1.Selected.Rows(0).Cells("fldGroupNumber").Value
        lngSourceSeq = UltraGrid1.Selected.Rows(0).Cells("sourceseq").Value

        Select Case intDatabase

            Case 1

                ' The OleDb path, taken when intDatabase is 1.
                cmdGetRoleMemberBRD.Connection = cnnhomebrd
                ' The group number is joined into the SQL as a bare number; for a group of 7 the
                ' text ends "where fldgroup = 7".
                cmdGetRoleMemberBRD.CommandText = "Select * from ztblppsampledata where fldgroup = " & lngGroupID & ""
                daGetRoleMemberBRD.SelectCommand = cmdGetRoleMemberBRD
                ' dsGetRoleMember is new on each click, so Tables(0) is always this query's result
                ' and never an earlier one.
                daGetRoleMemberBRD.Fill(dsGetRoleMember)

                ' A single matching row is enough to block the deletion.
                If dsGetRoleMember.Tables(0).Rows.Count <> 0 Then
                    MessageBox.Show("You have selected a role to delete that has an existing user as a member.  Please either assign the user to another role or delete the user prior to deleting the role", "User found in selected role")
                    Exit Sub
                Else
                End If

                ' The row must be marked deleted in the bound dsSecurityRoles before Update runs,
                ' because Update only sends changes already recorded in the DataSet.
                UltraGrid1.DeleteSelectedRows()
                daSecurityBRD.Update(dsSecurityRoles)

            Case 2

                ' The SqlClient path, taken when intDatabase is 2, repeats the same membership
                ' check and delete.
                cmdGetRoleMember.Connection = cnnhome
                cmdGetRoleMember.CommandText = "Select * from ztblppsampledata where fldgroup = " & lngGroupID & ""
                daGetRoleMember.SelectCommand = cmdGetRoleMember
                daGetRoleMember.Fill(dsGetRoleMember)

                If dsGetRoleMember.Tables(0).Rows.Count <> 0 Then
                    MessageBox.Show("You have selected a role to delete that has an existing user as a member.  Please either assign the user to another role or delete the user prior to deleting the role", "User found in selected role")
                    Exit Sub
                Else
                End If

                UltraGrid1.DeleteSelectedRows()
                daSecurity.Update(dsSecurityRoles)

        End Select

        Exit Sub
ERROR_HANDLER:
        ' The code has no numbered lines, so Err.Erl here reports 0.
        MsgBox(strGlobalErrorString & vbNewLine & _
           "Procedure: PRINEREX.frmSecurity.UltraButton3_Click " & vbNewLine & _
           Err.Description & vbNewLine & "Error Number: " & Err.Number & _
           vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub

    ''' <summary>
    ''' Opens frmUser2 as a modal dialog with bolUserfromNETSecurity set to True, saves
    ''' dsSecurityUsers through the adapter for the active database, reloads the user list and then
    ''' clears the flag.
    ''' </summary>
    Private Sub UltraButton5_Click(sender As Object, e As EventArgs) Handles cmdAddUser.Click

        On Error GoTo ERROR_HANDLER

        bolUserfromNETSecurity = True

        ' ShowDialog blocks until frmUser2 closes, and its DialogResult is not checked, so the
        ' save below runs however the dialog was closed.
        frmUser2.ShowDialog()

        Select Case intDatabase

            Case 1
                daSecurityBRD.Update(dsSecurityUsers)
            Case 2
                daSecurity.Update(dsSecurityUsers)
        End Select

        ' The list is reloaded after the save, so the grid shows the rows as they now stand.
        PopulateUsers()
        bolUserfromNETSecurity = False

        Exit Sub
ERROR_HANDLER:
        MsgBox(strGlobalErrorString & vbNewLine &
               "Procedure: PRINEREX.frmSecurity.UltraButton5_Click " & vbNewLine &
               Err.Description & vbNewLine & "Error Number: " & Err.Number &
               vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub

    ''' <summary>
    ''' One checkbox switches all five permission tabs of UltraTabControl2 on or off together, and
    ''' the change is recorded in bolSecurityOptionChanged.
    ''' </summary>
    Private Sub chkAccountAccess_CheckedChanged(sender As Object, e As EventArgs) Handles chkAccountAccess.CheckedChanged

        Try

            bolSecurityOptionChanged = True

            If chkAccountAccess.Checked Then
                ' Tabs are looked up by their Key strings, so these keys must match the keys set
                ' on the tab control.
                UltraTabControl2.Tabs("AddEdit").Enabled = True
                UltraTabControl2.Tabs("DollarLimits").Enabled = True
                UltraTabControl2.Tabs("FileCreation").Enabled = True
                UltraTabControl2.Tabs("Profiles").Enabled = True
                UltraTabControl2.Tabs("Advanced").Enabled = True
            Else
                UltraTabControl2.Tabs("AddEdit").Enabled = False
                UltraTabControl2.Tabs("DollarLimits").Enabled = False
                UltraTabControl2.Tabs("FileCreation").Enabled = False
                UltraTabControl2.Tabs("Profiles").Enabled = False
                UltraTabControl2.Tabs("Advanced").Enabled = False
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmSecurity.chkAccountAccess_CheckedChanged " & vbNewLine & _
                   Err.Description & vbNewLine & "Error Number: " & Err.Number & _
                   vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' When the DollarLimits tab is shown, each of the four amount fields is enabled only if its
    ''' checkbox is ticked. This is the same rule the four CheckedChanged handlers apply, and it
    ''' brings the fields into line even if no checkbox event has fired. Other tabs change nothing,
    ''' and this handler does not set bolSecurityOptionChanged.
    ''' </summary>
    Private Sub UltraTabControl2_SelectedTabChanged(sender As Object, e As SelectedTabChangedEventArgs) Handles UltraTabControl2.SelectedTabChanged

        Try

            Select Case UltraTabControl2.SelectedTab.Key

                Case "DollarLimits"
                    'when checked, enabled so that a default amount can be entered

                    If chkManAddCredit.Checked Then
                        curManAddCredits.Enabled = True
                    Else
                        curManAddCredits.Enabled = False
                    End If

                    If chkManAddDebit.Checked Then
                        curManAddDebit.Enabled = True
                    Else
                        curManAddDebit.Enabled = False
                    End If

                    If chkImportCredit.Checked Then
                        curImportCredit.Enabled = True
                    Else
                        curImportCredit.Enabled = False
                    End If

                    If chkImportDebit.Checked Then
                        curImportDebit.Enabled = True
                    Else
                        curImportDebit.Enabled = False
                    End If

            End Select

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmSecurity.UltraTabControl2_SelectedTabChanged " & vbNewLine & _
                   Err.Description & vbNewLine & "Error Number: " & Err.Number & _
                   vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' The Roles and Users tabs load their grids when shown; the Permissions tab fills ddroles with the
    ''' roles of tblDisableFeature, whose choice PopulateFeaturesDS loads.
    ''' </summary>
    Private Sub UltraTabControl1_SelectedTabChanged(sender As Object, e As SelectedTabChangedEventArgs) Handles UltraTabControl1.SelectedTabChanged

        Try

            ' Roles and Users reload from their Populate methods each time they are shown, so the
            ' grids pick up changes saved elsewhere.
            Select Case UltraTabControl1.SelectedTab.Key

                Case "Roles"
                    PopulateRoles()

                Case "Users"
                    PopulateUsers()

                Case "Permissions"
                    ' The list is cleared first, so moving to the tab again does not add the roles
                    ' a second time.
                    ddroles.Items.Clear()
                    ' ORDER BY gives the drop-down its roles in alphabetical order by
                    ' fldgroupname.
                    For Each dr As DataRow In RunSQL("SELECT fldgroupname FROM tbldisablefeature ORDER BY fldgroupname", True).Rows
                        ddroles.Items.Add(dr("fldgroupname"))
                    Next

            End Select

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmSecurity.UltraTabControl1_SelectedTabChanged " & vbNewLine & _
                   Err.Description & vbNewLine & "Error Number: " & Err.Number & _
                   vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Sets bolSecurityOptionChanged and enables the manual-add debit amount only while its
    ''' checkbox is ticked.
    ''' </summary>
    Private Sub chkManAddDebit_CheckedChanged(sender As Object, e As EventArgs) Handles chkManAddDebit.CheckedChanged

        Try

            bolSecurityOptionChanged = True

            'when checked, enabled so that a default amount can be entered
            If chkManAddDebit.Checked Then
                curManAddDebit.Enabled = True
            Else
                curManAddDebit.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmSecurity.chkManAddDebit_CheckedChanged " & vbNewLine & _
                   Err.Description & vbNewLine & "Error Number: " & Err.Number & _
                   vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the debit handler, but for the manual-add credit checkbox and curManAddCredits.
    ''' </summary>
    Private Sub chkManAddCredit_CheckedChanged(sender As Object, e As EventArgs) Handles chkManAddCredit.CheckedChanged

        Try

            bolSecurityOptionChanged = True

            'when checked, enabled so that a default amount can be entered
            If chkManAddCredit.Checked Then
                curManAddCredits.Enabled = True
            Else
                curManAddCredits.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmSecurity.chkManAddCredit_CheckedChanged " & vbNewLine & _
                   Err.Description & vbNewLine & "Error Number: " & Err.Number & _
                   vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Same rule for the import debit checkbox and its amount field.
    ''' </summary>
    Private Sub chkImportDebit_CheckedChanged(sender As Object, e As EventArgs) Handles chkImportDebit.CheckedChanged

        Try

            bolSecurityOptionChanged = True

            'when checked, enabled so that a default amount can be entered
            If chkImportDebit.Checked Then
                curImportDebit.Enabled = True
            Else
                curImportDebit.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmSecurity.chkImportDebit_CheckedChanged " & vbNewLine & _
                   Err.Description & vbNewLine & "Error Number: " & Err.Number & _
                   vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Same rule for the import credit checkbox and its amount field.
    ''' </summary>
    Private Sub chkImportCredit_CheckedChanged(sender As Object, e As EventArgs) Handles chkImportCredit.CheckedChanged

        Try

            bolSecurityOptionChanged = True

            'when checked, enabled so that a default amount can be entered
            If chkImportCredit.Checked Then
                curImportCredit.Enabled = True
            Else
                curImportCredit.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmSecurity.chkImportCredit_CheckedChanged " & vbNewLine & _
                   Err.Description & vbNewLine & "Error Number: " & Err.Number & _
                   vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
