''' <summary>
''' Asks whether bank and GL rows that do not net to zero are matched anyway, with an offset
''' record for the difference described in txtDescription. Continue sets bolContinueForceMatch,
''' which the match then reads.
''' </summary>
Public Class frmForceMatch
    Inherits System.Windows.Forms.Form

    Friend lblDifference As New Label
    Friend txtDescription As New TextBox
    Friend WithEvents cmdContinue As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        SetUpDialog(Me, "frmForceMatch", "Force Match", New Size(420, 130))
        lblDifference.SetBounds(15, 10, 390, 40)
        lblDifference.Text = "The selected Bank and GL amounts do not net to zero." & vbNewLine & "Continue to match them and add an offset record for the difference?"
        txtDescription.SetBounds(15, 55, 390, 24)
        cmdContinue.SetBounds(220, 88, 90, 30) : cmdContinue.Text = "Continue"
        cmdCancel.SetBounds(320, 88, 85, 30) : cmdCancel.Text = "Cancel"
        Me.AcceptButton = cmdContinue : Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblDifference, txtDescription, cmdContinue, cmdCancel})
    End Sub

    Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click
        bolContinueForceMatch = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        bolContinueForceMatch = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
