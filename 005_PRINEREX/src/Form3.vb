''' <summary>
''' Blank form frmMainNET keeps as form22; nothing shows it.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Name = "Form3"
        Me.Text = "Form3"
    End Sub
End Class
