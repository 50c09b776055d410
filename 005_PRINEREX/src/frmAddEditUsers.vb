''' <summary>
''' Adds or edits one user row of ztblppsampledata. Opened from frmSecurity
''' (bolUserfromNETSecurity) it edits the row frmSecurity loaded into dsSecurityUsers, or adds a
''' row to it, and frmSecurity saves the DataSet; opened from the Security - Users report it
''' writes the row itself (bolAdd_or_Edit True adds, False edits the strenterprise... values).
''' </summary>
Public Class frmAddEditUsers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls are created with the form, and the constructor lays them out once; the same
    ''' instance is then reused each time the dialog is shown.
    ''' </summary>
    Friend txtUser As New TextBox
    Friend txtPassword As New TextBox
    Friend txtPasswordConfirm As New TextBox
    Friend cboRole As New ComboBox
    Friend chkAdministrator As New CheckBox
    Friend txtEmail As New TextBox
    Friend txtFirst As New TextBox
    Friend txtLast As New TextBox
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdCancel As New Button
    ''' <summary>
    ''' Its rows are added to cboRole in the same order, so a combo index is also a row index here;
    ''' Save relies on this to turn the chosen role into fldgroupnumber.
    ''' </summary>
    Private dtRoles As DataTable
    ''' <summary>
    ''' This is the dsSecurityUsers row being edited, or a new row while saving an add; it stays
    ''' Nothing on the report path.
    ''' </summary>
    Private drUser As DataRow
    Private bolAdding As Boolean

    Public Sub New()
        ' Enter triggers Save and Esc triggers Cancel through the AcceptButton and CancelButton
        ' set below.
        SetUpDialog(Me, "frmAddEditUsers", "Add / Edit User", New Size(380, 330))
        txtPassword.UseSystemPasswordChar = True : txtPasswordConfirm.UseSystemPasswordChar = True
        cboRole.DropDownStyle = ComboBoxStyle.DropDownList
        AddLabelledRows(Me, 140, 220, {"User Name", txtUser}, {"Password", txtPassword}, {"Confirm Password", txtPasswordConfirm},
            {"Role", cboRole}, {"First Name", txtFirst}, {"Last Name", txtLast}, {"Email Address", txtEmail}, {"", chkAdministrator})
        chkAdministrator.Text = "Administrator"
        cmdSave.SetBounds(180, 290, 85, 28) : cmdSave.Text = "Save"
        cmdCancel.SetBounds(275, 290, 85, 28) : cmdCancel.Text = "Cancel"
        Me.AcceptButton = cmdSave : Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {cmdSave, cmdCancel})
    End Sub

    ' The frmSecurity instance is shown again and again, so the values are loaded each time it opens.
    Private Sub frmAddEditUsers_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires when the dialog hides, and this exit keeps a close from
        ' reloading and clearing the fields.
        If Not Me.Visible Then Exit Sub
        Try
            dtRoles = RunSQL("SELECT fldgroupnumber, fldgroupname FROM tbldisablefeature ORDER BY fldgroupname", True)
            ' The roles are reloaded on every show, so the list and dtRoles always match one
            ' another.
            cboRole.Items.Clear()
            For Each dr As DataRow In dtRoles.Rows
                cboRole.Items.Add(dr("fldgroupname"))
            Next
            drUser = Nothing
            For Each t As TextBox In New TextBox() {txtUser, txtPassword, txtPasswordConfirm, txtEmail, txtFirst, txtLast}
                t.Text = ""
            Next
            chkAdministrator.Checked = False
            If bolUserfromNETSecurity Then
                ' This is an edit only when bolNetUserEdit is set and the first table has a row.
                ' For example, if the edit flag is True but the table is empty, the dialog adds a
                ' user.
                bolAdding = Not (bolNetUserEdit And dsSecurityUsers.Tables.Count > 0 AndAlso dsSecurityUsers.Tables(0).Rows.Count > 0)
                If Not bolAdding Then
                    ' Only the first row of the table is treated as the user being edited.
                    drUser = dsSecurityUsers.Tables(0).Rows(0)
                    txtUser.Text = "" & drUser("fldUser")
                    txtPassword.Text = "" & drUser("fldPassword")
                    ' cboRole is a DropDownList, so a stored role name that is not in the list
                    ' selects nothing, and Save then asks for a role.
                    cboRole.Text = "" & drUser("fldRole")
                    chkAdministrator.Checked = Not IsDBNull(drUser("fldAdministrator")) AndAlso CBool(drUser("fldAdministrator"))
                    txtEmail.Text = "" & drUser("fldEmailAddress")
                    txtFirst.Text = "" & drUser("fldFirst")
                    txtLast.Text = "" & drUser("fldLast")
                End If
            Else
                bolAdding = bolAdd_or_Edit
                If Not bolAdding Then
                    txtUser.Text = strenterpriseuser
                    txtPassword.Text = strenterprisepwd
                    cboRole.Text = strenterpriserole
                    chkAdministrator.Checked = bolenterpriseadmin
                End If
            End If
            ' The confirm box is pre-filled with the stored password, so an edit that leaves the
            ' password unchanged passes the match check.
            txtPasswordConfirm.Text = txtPassword.Text
            Me.Text = If(bolAdding, "Add User", "Edit User")
        Catch ex As Exception
            ShowFormError("frmAddEditUsers.frmAddEditUsers_VisibleChanged")
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            If Trim(txtUser.Text) = "" Then
                MessageBox.Show("Please enter a User Name", "Enter User Name")
                Exit Sub
            End If
            If cboRole.SelectedIndex < 0 Then
                MessageBox.Show("Please select a Role", "Select Role")
                Exit Sub
            End If
            If bolForceUserToEnterPassword And txtPassword.Text = "" Then
                MessageBox.Show("Please enter a password", "Enter Password")
                Exit Sub
            End If
            If txtPassword.Text <> txtPasswordConfirm.Text Then
                MessageBox.Show("The passwords do not match.  Please re-enter", "Confirm Password Failed")
                Exit Sub
            End If
            ' The current user's own number is excluded from the duplicate check. For example,
            ' when editing user 7 and keeping the name, row 7 is skipped and Save goes ahead. A
            ' new user uses -1.
            Dim lngUser As Long = If(bolAdding, -1, If(drUser IsNot Nothing, CLng(drUser("UserNumber")), intenterprisesourceseq))
            ' The name is compared trimmed, which is the same form in which it is stored.
            If RunSQL("SELECT UserNumber FROM ztblppsampledata WHERE fldUser = @fldUser AND UserNumber <> @UserNumber", True, Trim(txtUser.Text), lngUser).Rows.Count > 0 Then
                MessageBox.Show("A user with this name already exists.", "Duplicate User Name")
                Exit Sub
            End If
            Dim lngGroup As Long = CLng(dtRoles.Rows(cboRole.SelectedIndex)("fldgroupnumber"))
            ' If frmSecurity opened the dialog but the DataSet has no table, bolAdding was set
            ' True, so the user is inserted directly with SQL.
            If bolUserfromNETSecurity And dsSecurityUsers.Tables.Count > 0 Then
                ' frmSecurity writes the DataSet once this dialog closes.
                If bolAdding Then drUser = dsSecurityUsers.Tables(0).NewRow()
                drUser("fldUser") = Trim(txtUser.Text) : drUser("fldPassword") = txtPassword.Text
                drUser("fldRole") = cboRole.Text : drUser("fldGroup") = lngGroup
                drUser("fldAdministrator") = chkAdministrator.Checked : drUser("fldEmailAddress") = txtEmail.Text
                drUser("fldFirst") = txtFirst.Text : drUser("fldLast") = txtLast.Text
                If bolAdding Then dsSecurityUsers.Tables(0).Rows.Add(drUser)
            ElseIf bolAdding Then
                RunSQL("INSERT INTO ztblppsampledata (fldUser, fldPassword, fldRole, fldGroup, fldAdministrator, fldEmailAddress, fldFirst, fldLast) VALUES (@fldUser, @fldPassword, @fldRole, @fldGroup, @fldAdministrator, @fldEmailAddress, @fldFirst, @fldLast)",
                       False, Trim(txtUser.Text), txtPassword.Text, cboRole.Text, lngGroup, chkAdministrator.Checked, txtEmail.Text, txtFirst.Text, txtLast.Text)
            Else
                ' The update sets user, password, role, group and administrator only. This matches
                ' the report path's load, and email, first and last name keep their stored values.
                RunSQL("UPDATE ztblppsampledata SET fldUser = @fldUser, fldPassword = @fldPassword, fldRole = @fldRole, fldGroup = @fldGroup, fldAdministrator = @fldAdministrator WHERE UserNumber = @UserNumber",
                       False, Trim(txtUser.Text), txtPassword.Text, cboRole.Text, lngGroup, chkAdministrator.Checked, lngUser)
            End If
            ' The dialog closes only after every check passes and the write succeeds. If any step
            ' throws, the dialog stays open with its entries.
            Me.Close()
        Catch ex As Exception
            ShowFormError("frmAddEditUsers.cmdSave_Click")
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
