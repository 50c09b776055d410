''' <summary>
''' Edits one tblmasterboth record (lngEditSourceseq). A record in a reconciled period
''' (bolUnmatchedfromRecPeriod) keeps its date and amount, and a transmitted positive pay record
''' (bolBPPTransmittedRecord) keeps its check number and amount.
''' </summary>
Public Class frmEditRecord
    Inherits System.Windows.Forms.Form

    Friend dtpDate As New DateTimePicker
    Friend txtCheckNumber As New TextBox
    Friend txtAmount As New TextBox
    Friend txtDescription As New TextBox
    Friend txtText1 As New TextBox
    Friend txtText2 As New TextBox
    Friend txtText3 As New TextBox
    Friend lblNote As New Label
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        SetUpDialog(Me, "frmEditRecord", "Edit Record", New Size(420, 330))
        dtpDate.Format = DateTimePickerFormat.Short
        ' The Integer returned is used as the top of the red note label, which places it under the
        ' labelled rows.
        Dim y As Integer = AddLabelledRows(Me, 130, 270, {"Date", dtpDate}, {"Check Number", txtCheckNumber}, {"Amount", txtAmount},
            {"Description", txtDescription}, {"Text1", txtText1}, {"Text2", txtText2}, {"Text3", txtText3})
        lblNote.SetBounds(15, y, 390, 36) : lblNote.ForeColor = Color.Red
        cmdSave.SetBounds(220, 290, 85, 28) : cmdSave.Text = "Save"
        cmdCancel.SetBounds(315, 290, 85, 28) : cmdCancel.Text = "Cancel"
        Me.AcceptButton = cmdSave : Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblNote, cmdSave, cmdCancel})
    End Sub

    Private Sub frmEditRecord_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' lngEditSourceseq must be set before the form loads. A missing record shows a message
            ' and closes the form without saving.
            Dim dt As DataTable = RunSQL("SELECT [Date], CheckNumber, Amount, Description, Text1, Text2, Text3 FROM tblmasterboth WHERE sourceseq = @sourceseq", True, lngEditSourceseq)
            If dt.Rows.Count = 0 Then
                MessageBox.Show("The record was not found.", "Record Not Found")
                Me.Close()
                Exit Sub
            End If
            Dim dr As DataRow = dt.Rows(0)
            ' A null date leaves the picker at its default, the current date, and Save then writes
            ' that day.
            If Not IsDBNull(dr("Date")) Then dtpDate.Value = CDate(dr("Date"))
            ' Concatenating with an empty string turns a null column into an empty box.
            txtCheckNumber.Text = "" & dr("CheckNumber")
            txtAmount.Text = "" & dr("Amount")
            txtDescription.Text = "" & dr("Description")
            txtText1.Text = "" & dr("Text1") : txtText2.Text = "" & dr("Text2") : txtText3.Text = "" & dr("Text3")
            ' Only one lock can apply. Setting 1 checks the reconciled-period flag and setting 2
            ' checks the transmitted flag. Any other setting leaves every field editable.
            If intSystemBRBAFSetting = 1 And bolUnmatchedfromRecPeriod Then
                ' The locked fields still hold the loaded values, so Save writes them back
                ' unchanged.
                dtpDate.Enabled = False : txtAmount.ReadOnly = True
                lblNote.Text = "The record is in a reconciled period: its date and amount cannot be changed."
            ElseIf intSystemBRBAFSetting = 2 And bolBPPTransmittedRecord Then
                txtCheckNumber.ReadOnly = True : txtAmount.ReadOnly = True
                lblNote.Text = "The record has been transmitted: its check number and amount cannot be changed."
            End If
        Catch ex As Exception
            ShowFormError("frmEditRecord.frmEditRecord_Load")
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            ' The amount is required, because an empty box fails IsNumeric and nothing is saved.
            If Not IsNumeric(txtAmount.Text) Then
                MessageBox.Show("Please enter a numeric amount.", "Amount")
                Exit Sub
            End If
            ' The check number is optional. An empty box is saved as a database null, and any
            ' other text must be numeric.
            If txtCheckNumber.Text <> "" And Not IsNumeric(txtCheckNumber.Text) Then
                MessageBox.Show("Please enter a numeric check number.", "Check Number")
                Exit Sub
            End If
            ' Values are passed in placeholder order. The date loses its time part, the check
            ' number is stored as a Double and the amount as a Decimal. The last-modified fields
            ' take the current time, the Windows user name and the machine name.
            RunSQL("UPDATE tblmasterboth SET [Date] = @Date, CheckNumber = @CheckNumber, Amount = @Amount, Description = @Description, Text1 = @Text1, Text2 = @Text2, Text3 = @Text3, " &
                   "fldLastModify_Date = @ModDate, fldLastModify_UserName = @ModUser, fldLastModify_Computername = @ModPC WHERE sourceseq = @sourceseq", False,
                   dtpDate.Value.Date, If(txtCheckNumber.Text = "", CObj(DBNull.Value), CDbl(txtCheckNumber.Text)), CDec(txtAmount.Text), txtDescription.Text, txtText1.Text, txtText2.Text, txtText3.Text,
                   Now, Environment.UserName, Environment.MachineName, lngEditSourceseq)
            ' The form closes only after the update returns, so an error keeps it open with the
            ' user's edits.
            Me.Close()
        Catch ex As Exception
            ShowFormError("frmEditRecord.cmdSave_Click")
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
