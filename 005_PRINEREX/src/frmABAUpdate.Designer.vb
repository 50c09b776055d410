<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmABAUpdate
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
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.UltraProgressBar1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdABAUpdate = New Infragistics.Win.Misc.UltraButton
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.Ftp1 = New nsoftware.IPWorks.FTP(Me.components)
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Zip1 = New nsoftware.IPWorksZip.Zip(Me.components)
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(18, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(843, 100)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(626, 508)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(168, 72)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Update"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(438, 525)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(146, 37)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(98, 48)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(198, 27)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Downloading Update"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(98, 94)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(161, 27)
        Me.CheckBox2.TabIndex = 5
        Me.CheckBox2.Text = "Formatting Data"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(98, 140)
        Me.CheckBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(183, 27)
        Me.CheckBox3.TabIndex = 6
        Me.CheckBox3.Text = "Updating Database"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.UltraProgressBar1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.GroupBox1.Location = New System.Drawing.Point(262, 306)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(420, 274)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Update Status"
        '
        'UltraProgressBar1
        '
        Appearance1.ForeColor = System.Drawing.Color.Black
        Me.UltraProgressBar1.FillAppearance = Appearance1
        Me.UltraProgressBar1.Location = New System.Drawing.Point(96, 226)
        Me.UltraProgressBar1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraProgressBar1.Name = "UltraProgressBar1"
        Me.UltraProgressBar1.Size = New System.Drawing.Size(255, 35)
        Me.UltraProgressBar1.Style = Infragistics.Win.UltraWinProgressBar.ProgressBarStyle.Continuous
        Me.UltraProgressBar1.TabIndex = 8
        Me.UltraProgressBar1.Text = "[Formatted]"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(93, 186)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 23)
        Me.Label2.TabIndex = 7
        '
        'cmdABAUpdate
        '
        Me.cmdABAUpdate.AcceptsFocus = False
        Appearance2.Image = Global.PRINEREX.My.Resources.Resources.folder_down_128
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance2.TextHAlignAsString = "Center"
        Appearance2.TextVAlignAsString = "Bottom"
        Me.cmdABAUpdate.Appearance = Appearance2
        Me.cmdABAUpdate.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdABAUpdate.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.cmdABAUpdate.ImageSize = New System.Drawing.Size(64, 64)
        Me.cmdABAUpdate.Location = New System.Drawing.Point(360, 134)
        Me.cmdABAUpdate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdABAUpdate.Name = "cmdABAUpdate"
        Me.cmdABAUpdate.Size = New System.Drawing.Size(150, 143)
        Me.cmdABAUpdate.TabIndex = 8
        Me.cmdABAUpdate.Text = "Update"
        Me.cmdABAUpdate.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraPictureBox1.Location = New System.Drawing.Point(18, 306)
        Me.UltraPictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(195, 200)
        Me.UltraPictureBox1.TabIndex = 9
        '
        'Ftp1
        '
        Me.Ftp1.About = "IP*Works! 2016 [Build 6160]"
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(626, 2)
        Me.MonthCalendar1.Margin = New System.Windows.Forms.Padding(14)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 10
        Me.MonthCalendar1.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "TSABA.txt"
        Me.OpenFileDialog1.Filter = "Text Files|*.txt"
        Me.OpenFileDialog1.Title = "Select the ABA Subscription Update File"
        '
        'Zip1
        '
        Me.Zip1.About = "IP*Works! ZIP V9 [Build 6160]"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(733, 326)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel1.TabIndex = 11
        Me.UltraLabel1.Text = "UltraLabel1"
        Me.UltraLabel1.Visible = False
        '
        'frmABAUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(890, 642)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.UltraPictureBox1)
        Me.Controls.Add(Me.cmdABAUpdate)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmABAUpdate"
        Me.ShowIcon = False
        Me.Text = "Update ABA Numbers"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdABAUpdate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents Ftp1 As nsoftware.IPWorks.FTP
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UltraProgressBar1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents Zip1 As nsoftware.IPWorksZip.Zip
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
End Class
