''' <summary>
''' Email settings of the unimportable-records notice, kept in tblPersistent2: fldPers2Text19 the
''' recipients, fldPers2Text20 the subject, fldPers2Memo2 the message. Send Test raises
''' frmUnimportableEmailtoMain, which frmUnimportableNotification passes to the main form.
''' </summary>
Public Class frmUnimportableEmailSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The only action this class raises is "TEST".
    ''' </summary>
    Public Event frmUnimportableEmailtoMain(ByVal strEmailUnimportableAction As String)

    Friend txtRecipients As New TextBox
    Friend txtSubject As New TextBox
    Friend txtMessage As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdTest As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        SetUpDialog(Me, "frmUnimportableEmailSettings", "Unimportable Records - Email Settings", New Size(460, 300))
        Me.Controls.Add(New Label With {.Text = "Send to (separate with ;)", .Location = New Point(15, 18), .AutoSize = True})
        Me.Controls.Add(New Label With {.Text = "Subject", .Location = New Point(15, 50), .AutoSize = True})
        Me.Controls.Add(New Label With {.Text = "Message", .Location = New Point(15, 82), .AutoSize = True})
        txtRecipients.SetBounds(170, 15, 275, 24) : txtSubject.SetBounds(170, 47, 275, 24) : txtMessage.SetBounds(170, 79, 275, 170)
        cmdTest.SetBounds(170, 260, 85, 28) : cmdTest.Text = "Send Test"
        cmdSave.SetBounds(265, 260, 85, 28) : cmdSave.Text = "Save"
        cmdCancel.SetBounds(360, 260, 85, 28) : cmdCancel.Text = "Cancel"
        ' Esc presses Cancel, which closes the form without saving.
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {txtRecipients, txtSubject, txtMessage, cmdTest, cmdSave, cmdCancel})
    End Sub

    ' The same instance is shown again and again, so the settings are read each time it opens.
    Private Sub frmUnimportableEmailSettings_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires on hiding; the settings are read only when the form becomes
        ' visible.
        If Not Me.Visible Then Exit Sub
        Try
            ' Only the first row is used, so tblPersistent2 is treated as holding one settings
            ' row.
            Dim dt As DataTable = RunSQL("SELECT fldPers2Text19, fldPers2Text20, fldPers2Memo2 FROM tblPersistent2", True)
            ' With no row, the boxes keep whatever text they held from an earlier showing.
            If dt.Rows.Count = 0 Then Exit Sub
            ' Concatenating with "" turns a DBNull field into an empty string instead of throwing.
            txtRecipients.Text = dt.Rows(0)("fldPers2Text19") & ""
            txtSubject.Text = dt.Rows(0)("fldPers2Text20") & ""
            txtMessage.Text = dt.Rows(0)("fldPers2Memo2") & ""
        Catch ex As Exception
            ShowFormError("frmUnimportableEmailSettings_VisibleChanged")
        End Try
    End Sub

    Private Function SaveSettings() As Boolean
        ' A blank or spaces-only recipient list is refused; the subject and message may be empty.
        If Trim(txtRecipients.Text) = "" Then
            MessageBox.Show("Please enter at least one recipient.", "Recipients")
            Return False
        End If
        ' The statement has no WHERE clause, so every row of tblPersistent2 gets these values.
        ' Recipients are stored trimmed; the subject and message are stored exactly as typed.
        RunSQL("UPDATE tblPersistent2 SET fldPers2Text19 = @to, fldPers2Text20 = @subject, fldPers2Memo2 = @message", False, Trim(txtRecipients.Text), txtSubject.Text, txtMessage.Text)
        Return True
    End Function

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            ' The form closes only after a successful save; a refused recipient list keeps it open
            ' for correction.
            If SaveSettings() Then Me.Close()
        Catch ex As Exception
            ShowFormError("frmUnimportableEmailSettings.cmdSave_Click")
        End Try
    End Sub

    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
        Try
            ' The current entries are saved before the test is raised, so the stored settings
            ' match what is on screen. A refused save raises nothing.
            If SaveSettings() Then RaiseEvent frmUnimportableEmailtoMain("TEST")
        Catch ex As Exception
            ShowFormError("frmUnimportableEmailSettings.cmdTest_Click")
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Nothing is saved; the next showing reloads the stored values.
        Me.Close()
    End Sub
End Class
