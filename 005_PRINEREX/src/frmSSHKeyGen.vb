''' <summary>
''' Makes an RSA key pair for SFTP: the private key as a PEM file (PKCS#1) for the SFTP wizard's
''' key file, and the public key in OpenSSH form (.pub) to send to the bank.
''' </summary>
Public Class frmSSHKeyGen
    Inherits System.Windows.Forms.Form

    Friend txtFolder As New TextBox With {.Text = "c:\sftp"}
    Friend cboKeySize As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend txtComment As New TextBox
    Friend WithEvents cmdGenerate As New Button
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        SetUpDialog(Me, "frmSSHKeyGen", "Generate SSH Keys", New Size(460, 160))
        AddLabelledRows(Me, 110, 335, {"Folder", txtFolder}, {"Key size", cboKeySize}, {"Comment", txtComment})
        cboKeySize.Items.AddRange(New Object() {"2048", "3072", "4096"}) : cboKeySize.SelectedIndex = 0
        txtComment.Text = Environment.UserName & "@" & Environment.MachineName
        cmdGenerate.SetBounds(265, 120, 90, 30) : cmdGenerate.Text = "Generate"
        cmdClose.SetBounds(360, 120, 85, 30) : cmdClose.Text = "Close"
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {cmdGenerate, cmdClose})
    End Sub

    Private Sub cmdGenerate_Click(sender As Object, e As EventArgs) Handles cmdGenerate.Click
        Try
            Dim strPrivate As String = System.IO.Path.Combine(txtFolder.Text, "id_rsa.pem")
            Dim strPublic As String = System.IO.Path.Combine(txtFolder.Text, "id_rsa.pub")
            If System.IO.File.Exists(strPrivate) AndAlso MessageBox.Show(strPrivate & " exists. Replace it?", "Replace Keys", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
            System.IO.Directory.CreateDirectory(txtFolder.Text)
            Me.Cursor = Cursors.WaitCursor
            Dim p As System.Security.Cryptography.RSAParameters
            Using rsa As New System.Security.Cryptography.RSACryptoServiceProvider(CInt(cboKeySize.Text))
                rsa.PersistKeyInCsp = False
                p = rsa.ExportParameters(True)
            End Using
            Dim der As New List(Of Byte)
            For Each b As Byte() In New Byte()() {New Byte() {0}, p.Modulus, p.Exponent, p.D, p.P, p.Q, p.DP, p.DQ, p.InverseQ}
                der.AddRange(DerItem(2, Unsigned(b)))
            Next
            System.IO.File.WriteAllText(strPrivate, "-----BEGIN RSA PRIVATE KEY-----" & vbLf & _
                System.Text.RegularExpressions.Regex.Replace(Convert.ToBase64String(DerItem(&H30, der.ToArray())), "(.{64})", "$1" & vbLf).TrimEnd(vbLf) & vbLf & "-----END RSA PRIVATE KEY-----" & vbLf)
            Dim blob As New List(Of Byte)
            For Each b As Byte() In New Byte()() {System.Text.Encoding.ASCII.GetBytes("ssh-rsa"), Unsigned(p.Exponent), Unsigned(p.Modulus)}
                blob.AddRange(New Byte() {CByte(b.Length >> 24 And 255), CByte(b.Length >> 16 And 255), CByte(b.Length >> 8 And 255), CByte(b.Length And 255)})
                blob.AddRange(b)
            Next
            System.IO.File.WriteAllText(strPublic, "ssh-rsa " & Convert.ToBase64String(blob.ToArray()) & " " & txtComment.Text & vbLf)
            Me.Cursor = Cursors.Default
            MessageBox.Show("Private key: " & strPrivate & vbNewLine & "Public key: " & strPublic & vbNewLine & vbNewLine & "Send only the public key to your bank.", "Keys Created")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ShowFormError("frmSSHKeyGen.cmdGenerate_Click")
        End Try
    End Sub

    ' A big-endian number as a positive integer: a leading zero byte when its top bit is set.
    Private Function Unsigned(b As Byte()) As Byte()
        If b(0) < 128 Then Return b
        Dim r(b.Length) As Byte
        Array.Copy(b, 0, r, 1, b.Length)
        Return r
    End Function

    ' One DER item: tag, length, content.
    Private Function DerItem(bytTag As Byte, bytContent As Byte()) As Byte()
        Dim r As New List(Of Byte) From {bytTag}
        Dim n As Integer = bytContent.Length
        If n < 128 Then
            r.Add(CByte(n))
        ElseIf n < 256 Then
            r.AddRange(New Byte() {&H81, CByte(n)})
        Else
            r.AddRange(New Byte() {&H82, CByte(n >> 8), CByte(n And 255)})
        End If
        r.AddRange(bytContent)
        Return r.ToArray()
    End Function

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
