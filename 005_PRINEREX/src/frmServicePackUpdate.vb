''' <summary>
''' Manual service pack update: shows the installed version and runs a service pack installer the
''' user has downloaded.
''' </summary>
Public Class frmServicePackUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled in by the VisibleChanged handler every time the form is shown, so it reflects the
    ''' globals at that moment.
    ''' </summary>
    Friend lblVersion As New Label
    Friend txtServicePackFile As New TextBox
    Friend WithEvents cmdBrowse As New Button
    Friend WithEvents cmdInstall As New Button
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        SetUpDialog(Me, "frmServicePackUpdate", "Manual Update", New Size(500, 130))
        lblVersion.SetBounds(15, 15, 470, 20)
        txtServicePackFile.SetBounds(15, 50, 370, 24)
        cmdBrowse.SetBounds(395, 48, 90, 28) : cmdBrowse.Text = "Browse..."
        cmdInstall.SetBounds(300, 90, 90, 30) : cmdInstall.Text = "Install"
        cmdClose.SetBounds(400, 90, 85, 30) : cmdClose.Text = "Close"
        ' Esc presses Close, whose handler closes the form without starting anything.
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {lblVersion, txtServicePackFile, cmdBrowse, cmdInstall, cmdClose})
    End Sub

    Private Sub frmServicePackUpdate_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Runs only when the form becomes visible; hiding it also raises VisibleChanged, but then
        ' the label is left alone.
        If Me.Visible Then lblVersion.Text = "Installed version: " & strVersionCodedEXE & "   Service pack: " & intServicePackNumberGlobal
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim dlg As New OpenFileDialog With {.Title = "Service pack installer", .Filter = "Installers (*.exe;*.msi)|*.exe;*.msi|All files (*.*)|*.*"}
        If dlg.ShowDialog() = DialogResult.OK Then txtServicePackFile.Text = dlg.FileName
    End Sub

    Private Sub cmdInstall_Click(sender As Object, e As EventArgs) Handles cmdInstall.Click
        Try
            ' File.Exists returns False for an empty or invalid path, so an empty box gets this
            ' message too, not an exception.
            If Not System.IO.File.Exists(txtServicePackFile.Text) Then
                MessageBox.Show("Please select the service pack file.", "File not found")
                Exit Sub
            End If
            ' Any answer other than Yes leaves the form open and starts nothing.
            If MessageBox.Show("The program must be closed while the update is installed. Start the update now?", "Install Update", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
            ' The installer runs as a separate process and the form closes without waiting for it
            ' to finish.
            Process.Start(txtServicePackFile.Text)
            Me.Close()
        Catch ex As Exception
            ' Any exception, including a failing Process.Start, is reported under this procedure
            ' name and the form stays open.
            ShowFormError("frmServicePackUpdate.cmdInstall_Click")
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
