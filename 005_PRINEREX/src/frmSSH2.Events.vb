' Declares, on the frmSSH2 Windows Forms form, the public event p typed by frmSSH2eventhandler,
' plus a Button1_Click method with an empty body.
Imports Microsoft.SqlServer.Management.Smo
Imports nsoftware.IPWorks
Imports nsoftware.IPWorksSSH
Partial Public Class frmSSH2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handlers attached to p must match the frmSSH2eventhandler delegate's signature.
    ''' </summary>
    Public Event p As frmSSH2eventhandler

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
