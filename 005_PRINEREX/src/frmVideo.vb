''' <summary>
''' Plays a help video page inside frmMainNET's right panel. The browser is made on the first
''' LoadURL, so building frmMainNET does not need a browser engine.
''' </summary>
Public Class frmVideo
    Inherits System.Windows.Forms.Form

    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend WithEvents cmdReturn As New Button
    Friend WebBrowser1 As WebBrowser

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmVideo"
        Me.Text = "Video"
        cmdReturn.Text = "Return to Quick Start"
        cmdReturn.Dock = DockStyle.Top
        Me.Controls.Add(cmdReturn)
    End Sub

    Public Sub LoadURL(ByVal strURL As String)
        Try
            If WebBrowser1 Is Nothing Then
                WebBrowser1 = New WebBrowser With {.Dock = DockStyle.Fill}
                Me.Controls.Add(WebBrowser1)
                WebBrowser1.BringToFront()
            End If
            WebBrowser1.Navigate(strURL)
            RaiseEvent frmTransmitNET2(0, "VIDEOFOCUS", "")
        Catch ex As Exception
            ShowFormError("frmVideo.LoadURL")
        End Try
    End Sub

    ''' <summary>Stops the video by leaving the page.</summary>
    Public Sub StopVideo()
        If WebBrowser1 IsNot Nothing Then WebBrowser1.Navigate("about:blank")
    End Sub

    Private Sub cmdReturn_Click(sender As Object, e As EventArgs) Handles cmdReturn.Click
        StopVideo()
        RaiseEvent frmTransmitNET2(0, "RETURN_2_QUICK_START", "")
    End Sub
End Class
