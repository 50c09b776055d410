''' <summary>
''' Small progress window; the caller sets UltraProgressBar1.Maximum and Value as it works.
''' </summary>
Public Class frmProgressBarB
    Inherits System.Windows.Forms.Form

    Friend UltraProgressBar1 As New ProgressBar

    Public Sub New()
        Me.Name = "frmProgressBarB"
        Me.Text = "Working..."
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(400, 40)
        UltraProgressBar1.SetBounds(10, 10, 380, 20)
        Me.Controls.Add(UltraProgressBar1)
    End Sub
End Class
