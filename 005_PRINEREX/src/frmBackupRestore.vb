''' <summary>
''' Backs up the account's SQL Server database (strSQLInitialCatalog) to a .bak file with BACKUP DATABASE.
''' </summary>
Public Class frmBackupRestore
    Inherits System.Windows.Forms.Form

    Friend txtCatalog As New TextBox
    Friend txtFile As New TextBox
    Friend WithEvents cmdBrowse As New Button
    Friend WithEvents cmdRun As New Button
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        Me.Name = "frmBackupRestore"
        Me.Text = "Backup Database"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(520, 130)
        Me.Controls.Add(New Label With {.Text = "Database", .Location = New Point(15, 18), .AutoSize = True})
        Me.Controls.Add(New Label With {.Text = "Backup file", .Location = New Point(15, 53), .AutoSize = True})
        txtCatalog.SetBounds(110, 15, 300, 24) : txtCatalog.Text = strSQLInitialCatalog
        txtFile.SetBounds(110, 50, 300, 24)
        cmdBrowse.SetBounds(420, 48, 85, 28) : cmdBrowse.Text = "Browse..."
        cmdRun.SetBounds(320, 90, 90, 30) : cmdRun.Text = "Backup"
        cmdClose.SetBounds(420, 90, 85, 30) : cmdClose.Text = "Close"
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {txtCatalog, txtFile, cmdBrowse, cmdRun, cmdClose})
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim dlg As New SaveFileDialog With {.Filter = "SQL Server backup (*.bak)|*.bak|All files (*.*)|*.*", .FileName = txtFile.Text}
        If dlg.ShowDialog() = DialogResult.OK Then txtFile.Text = dlg.FileName
    End Sub

    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
        Try
            If Trim(txtCatalog.Text) = "" Or Trim(txtFile.Text) = "" Then
                MessageBox.Show("Please enter the database and the backup file.", "Backup Database")
                Exit Sub
            End If
            Dim csb As New SqlClient.SqlConnectionStringBuilder(connstr)
            csb.InitialCatalog = "master"
            Using cnn As New SqlClient.SqlConnection(csb.ConnectionString)
                cnn.Open()
                Dim cmd As New SqlClient.SqlCommand("BACKUP DATABASE [" & Replace(Trim(txtCatalog.Text), "]", "]]") & "] TO DISK = @file WITH INIT", cnn)
                cmd.Parameters.AddWithValue("@file", txtFile.Text)
                cmd.CommandTimeout = 0
                Me.Cursor = Cursors.WaitCursor
                cmd.ExecuteNonQuery()
            End Using
            Me.Cursor = Cursors.Default
            MessageBox.Show("The backup is complete.", "Backup Database")
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmBackupRestore.cmdRun_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
