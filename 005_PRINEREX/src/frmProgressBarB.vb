''' <summary>
''' Small progress window; the caller sets UltraProgressBar1.Maximum and Value as it works.
''' </summary>
Public Class frmProgressBarB
    Inherits frmProgressBar

    Public Sub New()
        Me.Name = "frmProgressBarB"
    End Sub
End Class
