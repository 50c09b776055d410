''' <summary>
''' Sends a file (by default the file the account creates, tblPersistent.PosPayDefIssueFileName)
''' to an FTP server folder.
''' </summary>
Public Class frmFTP
    Inherits System.Windows.Forms.Form

    Friend txtServer As New TextBox
    Friend txtUser As New TextBox
    ''' <summary>
    ''' The password box masks typed characters with the system password character.
    ''' </summary>
    Friend txtPassword As New TextBox With {.UseSystemPasswordChar = True}
    Friend txtRemoteFolder As New TextBox
    Friend txtLocalFile As New TextBox
    Friend WithEvents cmdBrowse As New Button
    Friend WithEvents cmdSend As New Button
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        SetUpDialog(Me, "frmFTP", "FTP", New Size(500, 230))
        AddLabelledRows(Me, 150, 250, {"Server (host[:port])", txtServer}, {"User", txtUser}, {"Password", txtPassword},
            {"Remote folder", txtRemoteFolder}, {"Local file", txtLocalFile})
        cmdBrowse.SetBounds(410, 141, 80, 28) : cmdBrowse.Text = "Browse..."
        cmdSend.SetBounds(310, 190, 85, 30) : cmdSend.Text = "Send"
        cmdClose.SetBounds(405, 190, 85, 30) : cmdClose.Text = "Close"
        ' Escape raises cmdClose's click, which closes the form.
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {cmdBrowse, cmdSend, cmdClose})
    End Sub

    Private Sub frmFTP_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Fills the local file only when the form becomes visible and the box is still empty, so a
        ' path the user typed or browsed is kept when the form is shown again.
        If Not Me.Visible Or txtLocalFile.Text <> "" Then Exit Sub
        ' The default comes from the open persistent recordset; appending an empty string turns a
        ' null field into an empty path.
        If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then txtLocalFile.Text = rsttblPersistent.Fields("PosPayDefIssueFileName").Value & ""
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim dlg As New OpenFileDialog With {.FileName = txtLocalFile.Text}
        If dlg.ShowDialog() = DialogResult.OK Then txtLocalFile.Text = dlg.FileName
    End Sub

    Private Sub cmdSend_Click(sender As Object, e As EventArgs) Handles cmdSend.Click
        Try
            If Trim(txtServer.Text) = "" Or Not System.IO.File.Exists(txtLocalFile.Text) Then
                MessageBox.Show("Please enter the server and an existing local file.", "FTP")
                Exit Sub
            End If
            Dim strFolder As String = Trim(txtRemoteFolder.Text).Trim("/"c)
            ' The server text goes straight into the URL authority, which is why host:port works.
            Dim strURL As String = "ftp://" & Trim(txtServer.Text) & "/" & If(strFolder = "", "", strFolder & "/") & System.IO.Path.GetFileName(txtLocalFile.Text)
            Dim req As Net.FtpWebRequest = CType(Net.WebRequest.Create(strURL), Net.FtpWebRequest)
            req.Method = Net.WebRequestMethods.Ftp.UploadFile
            req.Credentials = New Net.NetworkCredential(txtUser.Text, txtPassword.Text)
            ' Binary mode sends the bytes unchanged, with no line-ending conversion.
            req.UseBinary = True
            Dim bytFile() As Byte = System.IO.File.ReadAllBytes(txtLocalFile.Text)
            ' The whole file is written and the stream closed before GetResponse, which completes
            ' the upload and returns the server's status line.
            Using st As System.IO.Stream = req.GetRequestStream()
                st.Write(bytFile, 0, bytFile.Length)
            End Using
            Using resp As Net.FtpWebResponse = CType(req.GetResponse(), Net.FtpWebResponse)
                MessageBox.Show("Sent: " & resp.StatusDescription, "FTP")
            End Using
        Catch ex As Exception
            ' Every exception in the send, such as a bad login, a network failure or a failed file
            ' read, ends here.
            ShowFormError("frmFTP.cmdSend_Click")
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
