<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSSHTransmit2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSSHStatus = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblSuccess = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.sftp = New nsoftware.IPWorksSSH.SFTPClient(Me.components)
        Me.lblTestMode = New Infragistics.Win.Misc.UltraLabel()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblPathEntered = New System.Windows.Forms.Label()
        Me.lblPathUsed = New System.Windows.Forms.Label()
        Me.lblPathsDiffer = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel1.Location = New System.Drawing.Point(130, 22)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(375, 32)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "We appreciate your patience during the transmittal process"
        '
        'txtSSHStatus
        '
        Me.txtSSHStatus.Location = New System.Drawing.Point(178, 60)
        Me.txtSSHStatus.Multiline = True
        Me.txtSSHStatus.Name = "txtSSHStatus"
        Me.txtSSHStatus.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSSHStatus.Size = New System.Drawing.Size(446, 176)
        Me.txtSSHStatus.TabIndex = 10
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(551, 372)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(92, 27)
        Me.cmdClose.TabIndex = 11
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lblSuccess
        '
        Me.lblSuccess.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuccess.Location = New System.Drawing.Point(178, 257)
        Me.lblSuccess.Name = "lblSuccess"
        Me.lblSuccess.Size = New System.Drawing.Size(246, 32)
        Me.lblSuccess.TabIndex = 12
        Me.lblSuccess.Text = "Issue file transmitted successfully"
        Me.lblSuccess.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.cloud_upload_128px
        Me.PictureBox1.Location = New System.Drawing.Point(22, 75)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(137, 148)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'sftp
        '
        Me.sftp.About = "IPWorks SSH 2022 [Build 8318]"
        Me.sftp.Firewall.Port = 80
        '
        'lblTestMode
        '
        Me.lblTestMode.Location = New System.Drawing.Point(22, 342)
        Me.lblTestMode.Name = "lblTestMode"
        Me.lblTestMode.Size = New System.Drawing.Size(112, 29)
        Me.lblTestMode.TabIndex = 13
        Me.lblTestMode.Text = "Test mode"
        Me.lblTestMode.Visible = False
        '
        'lblFileName
        '
        Me.lblFileName.Location = New System.Drawing.Point(183, 309)
        Me.lblFileName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(460, 14)
        Me.lblFileName.TabIndex = 14
        Me.lblFileName.Text = "lblFileName"
        Me.lblFileName.Visible = False
        '
        'lblPathEntered
        '
        Me.lblPathEntered.Location = New System.Drawing.Point(183, 323)
        Me.lblPathEntered.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPathEntered.Name = "lblPathEntered"
        Me.lblPathEntered.Size = New System.Drawing.Size(460, 13)
        Me.lblPathEntered.TabIndex = 15
        Me.lblPathEntered.Text = "lblPathEntered"
        Me.lblPathEntered.Visible = False
        '
        'lblPathUsed
        '
        Me.lblPathUsed.Location = New System.Drawing.Point(183, 336)
        Me.lblPathUsed.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPathUsed.Name = "lblPathUsed"
        Me.lblPathUsed.Size = New System.Drawing.Size(460, 13)
        Me.lblPathUsed.TabIndex = 16
        Me.lblPathUsed.Text = "lblPathUsed"
        Me.lblPathUsed.Visible = False
        '
        'lblPathsDiffer
        '
        Me.lblPathsDiffer.Location = New System.Drawing.Point(183, 349)
        Me.lblPathsDiffer.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPathsDiffer.Name = "lblPathsDiffer"
        Me.lblPathsDiffer.Size = New System.Drawing.Size(292, 13)
        Me.lblPathsDiffer.TabIndex = 17
        Me.lblPathsDiffer.Text = "Note: It is normal for the two paths above to differ."
        Me.lblPathsDiffer.Visible = False
        '
        'frmSSHTransmit2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 411)
        Me.Controls.Add(Me.lblPathsDiffer)
        Me.Controls.Add(Me.lblPathUsed)
        Me.Controls.Add(Me.lblPathEntered)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblTestMode)
        Me.Controls.Add(Me.lblSuccess)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtSSHStatus)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Name = "frmSSHTransmit2"
        Me.Text = "SSH Transmission"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents sftp As nsoftware.IPWorksSSH.SFTPClient
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents txtSSHStatus As TextBox
    Friend WithEvents cmdClose As Button
    Friend WithEvents lblSuccess As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTestMode As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblFileName As Label
    Friend WithEvents lblPathEntered As Label
    Friend WithEvents lblPathUsed As Label
    Friend WithEvents lblPathsDiffer As Label
End Class
