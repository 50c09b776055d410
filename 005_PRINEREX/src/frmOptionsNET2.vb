''' <summary>
''' Options window; its tabs and labels are built in the designer partial.
''' </summary>
Public Class frmOptionsNET2

    Private Sub UltraTabSharedControlsPage1_Paint(sender As Object, e As PaintEventArgs) Handles UltraTabSharedControlsPage1.Paint

    End Sub
End Class
