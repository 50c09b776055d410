' Adds a Click handler for the UltraGrid1 grid to the InteropUserControl class.
Imports ADODB
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.InteropFormTools

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

#Region " Grid Events "
    ''' <summary>
    ''' Handles binds this to UltraGrid1.Click; a click does nothing here.
    ''' </summary>
    Private Sub UltraGrid1_Click(sender As Object, e As EventArgs) Handles UltraGrid1.Click

    End Sub
#End Region

End Class
