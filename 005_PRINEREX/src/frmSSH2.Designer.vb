Partial Class frmSSH2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSSH2))
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab10 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.lblRequiresLicense = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmdPuttyPanel = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblWelcome = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmdHelpSTFP = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdadvancednavigation = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.chkVerboseLogging = New System.Windows.Forms.CheckBox()
        Me.chkSSHSuppressTransmissionWindow = New System.Windows.Forms.CheckBox()
        Me.chkSSHBinary_ASCII = New System.Windows.Forms.CheckBox()
        Me.chkSSHLogFileOpen = New System.Windows.Forms.CheckBox()
        Me.chkSSHLogFileCreate = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtSSHStatus = New System.Windows.Forms.TextBox()
        Me.cmdConnect = New Infragistics.Win.Misc.UltraButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optRemoteFolderLegacy = New System.Windows.Forms.RadioButton()
        Me.optRemoteFolderExact = New System.Windows.Forms.RadioButton()
        Me.cmdBrowseforLocalFile = New System.Windows.Forms.Button()
        Me.txtfolder = New System.Windows.Forms.TextBox()
        Me.txtfilename = New System.Windows.Forms.TextBox()
        Me.lblRemoteFolder = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NumUpDwnPortNumber = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optAuthTypeAdvanced = New System.Windows.Forms.RadioButton()
        Me.optAuthTypeCommonKey = New System.Windows.Forms.RadioButton()
        Me.optAuthTypeCommonPasswordOnly = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtpassword2nd = New System.Windows.Forms.TextBox()
        Me.lblAuthType = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtPublicKeyFromBank = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdBrowseforPUB = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbPassword = New System.Windows.Forms.Label()
        Me.txtFilePathCompany = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.cbAuthType = New System.Windows.Forms.ComboBox()
        Me.cmdPopulateTestSettings = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraPanel1 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdBack = New Infragistics.Win.Misc.UltraButton()
        Me.cmdNext = New Infragistics.Win.Misc.UltraButton()
        Me.cmdFinish = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmdDisconnect = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdRoot = New System.Windows.Forms.Button()
        Me.cmdConnect2 = New Infragistics.Win.Misc.UltraButton()
        Me.lblRemoteDirectory = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.lvwRemoteDir = New System.Windows.Forms.ListView()
        Me.strFileRemote = New System.Windows.Forms.ColumnHeader()
        Me.strSizeRemote = New System.Windows.Forms.ColumnHeader()
        Me.strDateRemote = New System.Windows.Forms.ColumnHeader()
        Me.cboRemotePath = New System.Windows.Forms.ComboBox()
        Me.txtRemoteDirectory = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdCopyRemoteDirectory = New System.Windows.Forms.Button()
        Me.cmdSaveButton = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSaveRemoteDirectory = New System.Windows.Forms.Button()
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraFormattedLinkLabel2 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraFormattedLinkLabel1 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblgeneratekeys = New System.Windows.Forms.Label()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.sftp = New nsoftware.IPWorksSSH.SFTPClient(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumUpDwnPortNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.UltraPanel1.ClientArea.SuspendLayout()
        Me.UltraPanel1.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.lblRequiresLicense)
        Me.UltraTabPageControl3.Controls.Add(Me.PictureBox1)
        Me.UltraTabPageControl3.Controls.Add(Me.cmdPuttyPanel)
        Me.UltraTabPageControl3.Controls.Add(Me.lblWelcome)
        Me.UltraTabPageControl3.Controls.Add(Me.Label5)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(892, 683)
        '
        'lblRequiresLicense
        '
        Me.lblRequiresLicense.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRequiresLicense.Location = New System.Drawing.Point(218, 234)
        Me.lblRequiresLicense.Name = "lblRequiresLicense"
        Me.lblRequiresLicense.Size = New System.Drawing.Size(489, 162)
        Me.lblRequiresLicense.TabIndex = 49
        Me.lblRequiresLicense.Text = "This feature requires Enterprise (SQL Server) and either Corporate/Automation or " &
    "Processor level editions"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.PRINEREX.My.Resources.Resources.log_96
        Me.PictureBox1.Location = New System.Drawing.Point(17, 29)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(117, 106)
        Me.PictureBox1.TabIndex = 48
        Me.PictureBox1.TabStop = False
        '
        'cmdPuttyPanel
        '
        Me.cmdPuttyPanel.Location = New System.Drawing.Point(273, 437)
        Me.cmdPuttyPanel.Name = "cmdPuttyPanel"
        Me.cmdPuttyPanel.Size = New System.Drawing.Size(236, 17)
        Me.cmdPuttyPanel.TabIndex = 45
        Me.cmdPuttyPanel.TabStop = True
        Me.cmdPuttyPanel.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdPuttyPanel.Value = "I need to generate a Private and Public Key"
        '
        'lblWelcome
        '
        Me.lblWelcome.Location = New System.Drawing.Point(218, 83)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(394, 114)
        Me.lblWelcome.TabIndex = 44
        Me.lblWelcome.Text = "Label8"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(217, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(342, 36)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "Welcome to the SSH (SFTP) Wizard"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.AutoScroll = True
        Me.UltraTabPageControl1.Controls.Add(Me.cmdHelpSTFP)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdadvancednavigation)
        Me.UltraTabPageControl1.Controls.Add(Me.chkVerboseLogging)
        Me.UltraTabPageControl1.Controls.Add(Me.chkSSHSuppressTransmissionWindow)
        Me.UltraTabPageControl1.Controls.Add(Me.chkSSHBinary_ASCII)
        Me.UltraTabPageControl1.Controls.Add(Me.chkSSHLogFileOpen)
        Me.UltraTabPageControl1.Controls.Add(Me.chkSSHLogFileCreate)
        Me.UltraTabPageControl1.Controls.Add(Me.GroupBox4)
        Me.UltraTabPageControl1.Controls.Add(Me.GroupBox1)
        Me.UltraTabPageControl1.Controls.Add(Me.GroupBox2)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(892, 683)
        '
        'cmdHelpSTFP
        '
        Me.cmdHelpSTFP.Location = New System.Drawing.Point(690, 622)
        Me.cmdHelpSTFP.Name = "cmdHelpSTFP"
        Me.cmdHelpSTFP.Size = New System.Drawing.Size(132, 17)
        Me.cmdHelpSTFP.TabIndex = 56
        Me.cmdHelpSTFP.TabStop = True
        Me.cmdHelpSTFP.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdHelpSTFP.Value = "Help (Page Specific)"
        '
        'cmdadvancednavigation
        '
        Me.cmdadvancednavigation.Location = New System.Drawing.Point(690, 649)
        Me.cmdadvancednavigation.Name = "cmdadvancednavigation"
        Me.cmdadvancednavigation.Size = New System.Drawing.Size(135, 17)
        Me.cmdadvancednavigation.TabIndex = 55
        Me.cmdadvancednavigation.TabStop = True
        Me.cmdadvancednavigation.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdadvancednavigation.Value = "Remote folder navigation"
        '
        'chkVerboseLogging
        '
        Me.chkVerboseLogging.AutoSize = True
        Me.chkVerboseLogging.Location = New System.Drawing.Point(39, 564)
        Me.chkVerboseLogging.Name = "chkVerboseLogging"
        Me.chkVerboseLogging.Size = New System.Drawing.Size(307, 17)
        Me.chkVerboseLogging.TabIndex = 54
        Me.chkVerboseLogging.Text = "Verbose reporting (To view, run 'Automation Log' in reports) "
        Me.chkVerboseLogging.UseVisualStyleBackColor = True
        '
        'chkSSHSuppressTransmissionWindow
        '
        Me.chkSSHSuppressTransmissionWindow.AutoSize = True
        Me.chkSSHSuppressTransmissionWindow.Location = New System.Drawing.Point(39, 541)
        Me.chkSSHSuppressTransmissionWindow.Name = "chkSSHSuppressTransmissionWindow"
        Me.chkSSHSuppressTransmissionWindow.Size = New System.Drawing.Size(403, 17)
        Me.chkSSHSuppressTransmissionWindow.TabIndex = 53
        Me.chkSSHSuppressTransmissionWindow.Text = "Suppress transmission window popup for Task Scheduler and other automations"
        Me.chkSSHSuppressTransmissionWindow.UseVisualStyleBackColor = True
        '
        'chkSSHBinary_ASCII
        '
        Me.chkSSHBinary_ASCII.AutoSize = True
        Me.chkSSHBinary_ASCII.Location = New System.Drawing.Point(39, 587)
        Me.chkSSHBinary_ASCII.Name = "chkSSHBinary_ASCII"
        Me.chkSSHBinary_ASCII.Size = New System.Drawing.Size(294, 17)
        Me.chkSSHBinary_ASCII.TabIndex = 52
        Me.chkSSHBinary_ASCII.Text = "Transmit Binary - rare. Default is unchecked (ASCII/auto)"
        Me.chkSSHBinary_ASCII.UseVisualStyleBackColor = True
        '
        'chkSSHLogFileOpen
        '
        Me.chkSSHLogFileOpen.AutoSize = True
        Me.chkSSHLogFileOpen.Location = New System.Drawing.Point(482, 587)
        Me.chkSSHLogFileOpen.Name = "chkSSHLogFileOpen"
        Me.chkSSHLogFileOpen.Size = New System.Drawing.Size(258, 17)
        Me.chkSSHLogFileOpen.TabIndex = 51
        Me.chkSSHLogFileOpen.Text = "Open SSH connectivity log (above) after creation"
        Me.chkSSHLogFileOpen.UseVisualStyleBackColor = True
        '
        'chkSSHLogFileCreate
        '
        Me.chkSSHLogFileCreate.AutoSize = True
        Me.chkSSHLogFileCreate.Location = New System.Drawing.Point(481, 564)
        Me.chkSSHLogFileCreate.Name = "chkSSHLogFileCreate"
        Me.chkSSHLogFileCreate.Size = New System.Drawing.Size(338, 17)
        Me.chkSSHLogFileCreate.TabIndex = 50
        Me.chkSSHLogFileCreate.Text = "Create an SSH connectivity log file (..\DaldaLix\Reports)"
        Me.chkSSHLogFileCreate.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtSSHStatus)
        Me.GroupBox4.Controls.Add(Me.cmdConnect)
        Me.GroupBox4.Location = New System.Drawing.Point(39, 456)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(827, 67)
        Me.GroupBox4.TabIndex = 49
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Test your connection"
        '
        'txtSSHStatus
        '
        Me.txtSSHStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSSHStatus.Location = New System.Drawing.Point(304, 15)
        Me.txtSSHStatus.Multiline = True
        Me.txtSSHStatus.Name = "txtSSHStatus"
        Me.txtSSHStatus.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSSHStatus.Size = New System.Drawing.Size(496, 46)
        Me.txtSSHStatus.TabIndex = 30
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(16, 25)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(99, 24)
        Me.cmdConnect.TabIndex = 1
        Me.cmdConnect.Text = "Test Connection"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optRemoteFolderLegacy)
        Me.GroupBox1.Controls.Add(Me.optRemoteFolderExact)
        Me.GroupBox1.Controls.Add(Me.cmdBrowseforLocalFile)
        Me.GroupBox1.Controls.Add(Me.txtfolder)
        Me.GroupBox1.Controls.Add(Me.txtfilename)
        Me.GroupBox1.Controls.Add(Me.lblRemoteFolder)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.NumUpDwnPortNumber)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtUser)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtServer)
        Me.GroupBox1.Location = New System.Drawing.Point(35, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(831, 183)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Enter the settings as provided by your bank"
        '
        'optRemoteFolderLegacy
        '
        Me.optRemoteFolderLegacy.Location = New System.Drawing.Point(607, 157)
        Me.optRemoteFolderLegacy.Name = "optRemoteFolderLegacy"
        Me.optRemoteFolderLegacy.Size = New System.Drawing.Size(134, 19)
        Me.optRemoteFolderLegacy.TabIndex = 29
        Me.optRemoteFolderLegacy.Text = "Legacy (deprecated)"
        Me.optRemoteFolderLegacy.UseVisualStyleBackColor = True
        '
        'optRemoteFolderExact
        '
        Me.optRemoteFolderExact.Location = New System.Drawing.Point(308, 156)
        Me.optRemoteFolderExact.Name = "optRemoteFolderExact"
        Me.optRemoteFolderExact.Size = New System.Drawing.Size(220, 19)
        Me.optRemoteFolderExact.TabIndex = 28
        Me.optRemoteFolderExact.Text = "Default (uses folder exactly as above)"
        Me.optRemoteFolderExact.UseVisualStyleBackColor = True
        '
        'cmdBrowseforLocalFile
        '
        Me.cmdBrowseforLocalFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseforLocalFile.Location = New System.Drawing.Point(800, 95)
        Me.cmdBrowseforLocalFile.Name = "cmdBrowseforLocalFile"
        Me.cmdBrowseforLocalFile.Size = New System.Drawing.Size(20, 20)
        Me.cmdBrowseforLocalFile.TabIndex = 24
        Me.cmdBrowseforLocalFile.Text = "..."
        '
        'txtfolder
        '
        Me.txtfolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtfolder.Location = New System.Drawing.Point(308, 131)
        Me.txtfolder.Name = "txtfolder"
        Me.txtfolder.Size = New System.Drawing.Size(479, 20)
        Me.txtfolder.TabIndex = 23
        '
        'txtfilename
        '
        Me.txtfilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtfilename.Enabled = False
        Me.txtfilename.Location = New System.Drawing.Point(308, 98)
        Me.txtfilename.Name = "txtfilename"
        Me.txtfilename.Size = New System.Drawing.Size(479, 20)
        Me.txtfilename.TabIndex = 22
        '
        'lblRemoteFolder
        '
        Me.lblRemoteFolder.Location = New System.Drawing.Point(13, 137)
        Me.lblRemoteFolder.Name = "lblRemoteFolder"
        Me.lblRemoteFolder.Size = New System.Drawing.Size(296, 38)
        Me.lblRemoteFolder.TabIndex = 21
        Me.lblRemoteFolder.Text = "Remote folder - typically leave blank."
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(13, 97)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(289, 32)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Remote filename (only update if bank specified). Note: If dynamic naming is on, i" &
    "t will use dynamic naming."
        '
        'NumUpDwnPortNumber
        '
        Me.NumUpDwnPortNumber.Location = New System.Drawing.Point(308, 74)
        Me.NumUpDwnPortNumber.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumUpDwnPortNumber.Name = "NumUpDwnPortNumber"
        Me.NumUpDwnPortNumber.Size = New System.Drawing.Size(65, 20)
        Me.NumUpDwnPortNumber.TabIndex = 19
        Me.NumUpDwnPortNumber.Value = New Decimal(New Integer() {22, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(13, 73)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 16)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Port Number (default 22)"
        '
        'txtUser
        '
        Me.txtUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUser.Location = New System.Drawing.Point(308, 48)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(479, 20)
        Me.txtUser.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 17)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Host Name or IP Address"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "User ID"
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.Location = New System.Drawing.Point(308, 24)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(479, 20)
        Me.txtServer.TabIndex = 12
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optAuthTypeAdvanced)
        Me.GroupBox2.Controls.Add(Me.optAuthTypeCommonKey)
        Me.GroupBox2.Controls.Add(Me.optAuthTypeCommonPasswordOnly)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.txtpassword2nd)
        Me.GroupBox2.Controls.Add(Me.lblAuthType)
        Me.GroupBox2.Controls.Add(Me.txtPassword)
        Me.GroupBox2.Controls.Add(Me.txtPublicKeyFromBank)
        Me.GroupBox2.Controls.Add(Me.cmdBrowse)
        Me.GroupBox2.Controls.Add(Me.cmdBrowseforPUB)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.lbPassword)
        Me.GroupBox2.Controls.Add(Me.txtFilePathCompany)
        Me.GroupBox2.Controls.Add(Me.label4)
        Me.GroupBox2.Controls.Add(Me.cbAuthType)
        Me.GroupBox2.Location = New System.Drawing.Point(35, 226)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(831, 224)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Key file information"
        '
        'optAuthTypeAdvanced
        '
        Me.optAuthTypeAdvanced.Location = New System.Drawing.Point(308, 67)
        Me.optAuthTypeAdvanced.Name = "optAuthTypeAdvanced"
        Me.optAuthTypeAdvanced.Size = New System.Drawing.Size(77, 19)
        Me.optAuthTypeAdvanced.TabIndex = 33
        Me.optAuthTypeAdvanced.Text = "Advanced:"
        Me.optAuthTypeAdvanced.UseVisualStyleBackColor = True
        '
        'optAuthTypeCommonKey
        '
        Me.optAuthTypeCommonKey.Location = New System.Drawing.Point(308, 17)
        Me.optAuthTypeCommonKey.Name = "optAuthTypeCommonKey"
        Me.optAuthTypeCommonKey.Size = New System.Drawing.Size(496, 19)
        Me.optAuthTypeCommonKey.TabIndex = 32
        Me.optAuthTypeCommonKey.Text = "Common: Enter keys (any private format). With or without password (same as #11 ad" &
    "vanced)"
        Me.optAuthTypeCommonKey.UseVisualStyleBackColor = True
        '
        'optAuthTypeCommonPasswordOnly
        '
        Me.optAuthTypeCommonPasswordOnly.Location = New System.Drawing.Point(308, 42)
        Me.optAuthTypeCommonPasswordOnly.Name = "optAuthTypeCommonPasswordOnly"
        Me.optAuthTypeCommonPasswordOnly.Size = New System.Drawing.Size(405, 19)
        Me.optAuthTypeCommonPasswordOnly.TabIndex = 31
        Me.optAuthTypeCommonPasswordOnly.Text = "Common: Enter Password in 'A'. No key files (same as #1 advanced)"
        Me.optAuthTypeCommonPasswordOnly.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(19, 189)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(237, 18)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "'B' Password (for key files #9, #10) (rare)"
        '
        'txtpassword2nd
        '
        Me.txtpassword2nd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtpassword2nd.Location = New System.Drawing.Point(308, 187)
        Me.txtpassword2nd.Name = "txtpassword2nd"
        Me.txtpassword2nd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpassword2nd.Size = New System.Drawing.Size(479, 20)
        Me.txtpassword2nd.TabIndex = 29
        '
        'lblAuthType
        '
        Me.lblAuthType.Location = New System.Drawing.Point(19, 17)
        Me.lblAuthType.Name = "lblAuthType"
        Me.lblAuthType.Size = New System.Drawing.Size(224, 45)
        Me.lblAuthType.TabIndex = 20
        Me.lblAuthType.Text = "Authentication Type (select a common or advanced):"
        Me.lblAuthType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(308, 136)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(479, 20)
        Me.txtPassword.TabIndex = 19
        '
        'txtPublicKeyFromBank
        '
        Me.txtPublicKeyFromBank.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPublicKeyFromBank.Location = New System.Drawing.Point(308, 162)
        Me.txtPublicKeyFromBank.Name = "txtPublicKeyFromBank"
        Me.txtPublicKeyFromBank.Size = New System.Drawing.Size(479, 20)
        Me.txtPublicKeyFromBank.TabIndex = 27
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(800, 111)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(20, 20)
        Me.cmdBrowse.TabIndex = 18
        Me.cmdBrowse.Text = "..."
        '
        'cmdBrowseforPUB
        '
        Me.cmdBrowseforPUB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseforPUB.Location = New System.Drawing.Point(800, 162)
        Me.cmdBrowseforPUB.Name = "cmdBrowseforPUB"
        Me.cmdBrowseforPUB.Size = New System.Drawing.Size(20, 20)
        Me.cmdBrowseforPUB.TabIndex = 28
        Me.cmdBrowseforPUB.Text = "..."
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(19, 164)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(163, 14)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Bank's Public key (PUB)"
        '
        'lbPassword
        '
        Me.lbPassword.Location = New System.Drawing.Point(19, 139)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(253, 14)
        Me.lbPassword.TabIndex = 22
        Me.lbPassword.Text = "Password (leave blank if not used) - 'A' password:"
        '
        'txtFilePathCompany
        '
        Me.txtFilePathCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePathCompany.Location = New System.Drawing.Point(308, 111)
        Me.txtFilePathCompany.Name = "txtFilePathCompany"
        Me.txtFilePathCompany.Size = New System.Drawing.Size(479, 20)
        Me.txtFilePathCompany.TabIndex = 17
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(19, 114)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(237, 14)
        Me.label4.TabIndex = 21
        Me.label4.Text = "Your Private key file (PEM, PFX or PPK):"
        '
        'cbAuthType
        '
        Me.cbAuthType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAuthType.Items.AddRange(New Object() {"1.  Password 'A' only (with User ID). No key files.", "2.  Public key PEM (with or without key file pwd 'A')", "3.  Public key PFX (with or without key file pwd 'A')", "4.  Rare: Password + Public key (PEM) ", "5.  Rare: Retired Public key (PEM) + Password", "6.  Rare: Password + Public key (PFX)", "7.  Rare: Retired Public key (PFX) + Password", "8.  Rare: None (for testing only)", "9.  Password 'A' w/User ID, Public key PEM w/key file pwd 'B'", "10. Password 'A' w/User ID, Public key PFX w/key file pwd 'B'", "11. Public key (Any), with Or without key file pwd 'A'", "12. Rare: Password + Public key (Any) (Multifactor)", "13. Public key (PPK), with Or without key file pwd 'A'", "14. Rare: Password + PPK Public key (Multifactor)", "15. Password 'A' w/User ID, Public key (Any) w/key file pwd 'B'", "16. Rare: Password 'A' w/User ID, Public key (Any) w/key file pwd 'B' (Multifactor)", "17. Password 'A' w/User ID, Public key PPK w/key file pwd 'B'", "18. Rare Password 'A' w/User ID, Public key PPK w/key file pwd 'B'(Multifactor)"})
        Me.cbAuthType.Location = New System.Drawing.Point(389, 68)
        Me.cbAuthType.Name = "cbAuthType"
        Me.cbAuthType.Size = New System.Drawing.Size(393, 21)
        Me.cbAuthType.TabIndex = 16
        Me.cbAuthType.Text = "1.  Password 'A' only (with User ID). No key files."
        '
        'cmdPopulateTestSettings
        '
        Me.cmdPopulateTestSettings.Location = New System.Drawing.Point(51, 649)
        Me.cmdPopulateTestSettings.Name = "cmdPopulateTestSettings"
        Me.cmdPopulateTestSettings.Size = New System.Drawing.Size(120, 17)
        Me.cmdPopulateTestSettings.TabIndex = 53
        Me.cmdPopulateTestSettings.TabStop = True
        Me.cmdPopulateTestSettings.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdPopulateTestSettings.Value = "Populate Test Settings"
        Me.cmdPopulateTestSettings.Visible = False
        '
        'UltraPanel1
        '
        '
        'UltraPanel1.ClientArea
        '
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdCancel)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdBack)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdNext)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdFinish)
        Me.UltraPanel1.Location = New System.Drawing.Point(187, 622)
        Me.UltraPanel1.Name = "UltraPanel1"
        Me.UltraPanel1.Size = New System.Drawing.Size(480, 57)
        Me.UltraPanel1.TabIndex = 41
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(50, 17)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(87, 29)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdBack
        '
        Me.cmdBack.Enabled = False
        Me.cmdBack.Location = New System.Drawing.Point(156, 17)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(87, 29)
        Me.cmdBack.TabIndex = 2
        Me.cmdBack.Text = "< Back"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(249, 17)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(87, 29)
        Me.cmdNext.TabIndex = 1
        Me.cmdNext.Text = "Next >"
        '
        'cmdFinish
        '
        Me.cmdFinish.Enabled = False
        Me.cmdFinish.Location = New System.Drawing.Point(353, 17)
        Me.cmdFinish.Name = "cmdFinish"
        Me.cmdFinish.Size = New System.Drawing.Size(87, 29)
        Me.cmdFinish.TabIndex = 0
        Me.cmdFinish.Text = "Finish"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.GroupBox5)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdSaveButton)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdSaveRemoteDirectory)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdSave)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdPopulateTestSettings)
        Me.UltraTabPageControl2.Controls.Add(Me.UltraPanel1)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(892, 683)
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmdDisconnect)
        Me.GroupBox5.Controls.Add(Me.cmdUp)
        Me.GroupBox5.Controls.Add(Me.cmdRoot)
        Me.GroupBox5.Controls.Add(Me.cmdConnect2)
        Me.GroupBox5.Controls.Add(Me.lblRemoteDirectory)
        Me.GroupBox5.Controls.Add(Me.GroupBox3)
        Me.GroupBox5.Controls.Add(Me.txtRemoteDirectory)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.cmdCopyRemoteDirectory)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 23)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(794, 374)
        Me.GroupBox5.TabIndex = 49
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Advanced navigation"
        '
        'cmdDisconnect
        '
        Me.cmdDisconnect.Location = New System.Drawing.Point(103, 333)
        Me.cmdDisconnect.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdDisconnect.Name = "cmdDisconnect"
        Me.cmdDisconnect.Size = New System.Drawing.Size(69, 18)
        Me.cmdDisconnect.TabIndex = 51
        Me.cmdDisconnect.Text = "Disconnect"
        Me.cmdDisconnect.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Location = New System.Drawing.Point(103, 302)
        Me.cmdUp.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(69, 18)
        Me.cmdUp.TabIndex = 50
        Me.cmdUp.Text = "Up (..)"
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdRoot
        '
        Me.cmdRoot.Location = New System.Drawing.Point(103, 270)
        Me.cmdRoot.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRoot.Name = "cmdRoot"
        Me.cmdRoot.Size = New System.Drawing.Size(69, 18)
        Me.cmdRoot.TabIndex = 49
        Me.cmdRoot.Text = "Root (/)"
        Me.cmdRoot.UseVisualStyleBackColor = True
        '
        'cmdConnect2
        '
        Appearance7.ForeColor = System.Drawing.Color.Blue
        Me.cmdConnect2.Appearance = Appearance7
        Me.cmdConnect2.ButtonStyle = CType(9, Infragistics.Win.UIElementButtonStyle)
        Me.cmdConnect2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnect2.Location = New System.Drawing.Point(196, 124)
        Me.cmdConnect2.Name = "cmdConnect2"
        Me.cmdConnect2.Size = New System.Drawing.Size(285, 22)
        Me.cmdConnect2.TabIndex = 48
        Me.cmdConnect2.Text = "Connect and enableRemote Host (requires settings)"
        '
        'lblRemoteDirectory
        '
        Me.lblRemoteDirectory.Location = New System.Drawing.Point(38, 31)
        Me.lblRemoteDirectory.Name = "lblRemoteDirectory"
        Me.lblRemoteDirectory.Size = New System.Drawing.Size(476, 90)
        Me.lblRemoteDirectory.TabIndex = 47
        Me.lblRemoteDirectory.Text = "Label8"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.UltraLabel1)
        Me.GroupBox3.Controls.Add(Me.lvwRemoteDir)
        Me.GroupBox3.Controls.Add(Me.cboRemotePath)
        Me.GroupBox3.Location = New System.Drawing.Point(446, 153)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(333, 198)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Remote Host"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(6, 21)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(254, 20)
        Me.UltraLabel1.TabIndex = 2
        Me.UltraLabel1.Text = "Use the '<<' button to copy the Remote Directory:"
        '
        'lvwRemoteDir
        '
        Me.lvwRemoteDir.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwRemoteDir.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.strFileRemote, Me.strSizeRemote, Me.strDateRemote})
        Me.lvwRemoteDir.FullRowSelect = True
        Me.lvwRemoteDir.HideSelection = False
        Me.lvwRemoteDir.Location = New System.Drawing.Point(6, 73)
        Me.lvwRemoteDir.Name = "lvwRemoteDir"
        Me.lvwRemoteDir.Size = New System.Drawing.Size(321, 119)
        Me.lvwRemoteDir.TabIndex = 1
        Me.lvwRemoteDir.UseCompatibleStateImageBehavior = False
        Me.lvwRemoteDir.View = System.Windows.Forms.View.Details
        '
        'strFileRemote
        '
        Me.strFileRemote.Text = "File"
        Me.strFileRemote.Width = 108
        '
        'strSizeRemote
        '
        Me.strSizeRemote.Text = "Size"
        '
        'strDateRemote
        '
        Me.strDateRemote.Text = "Date"
        '
        'cboRemotePath
        '
        Me.cboRemotePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRemotePath.DropDownWidth = 224
        Me.cboRemotePath.Location = New System.Drawing.Point(6, 47)
        Me.cboRemotePath.Name = "cboRemotePath"
        Me.cboRemotePath.Size = New System.Drawing.Size(321, 21)
        Me.cboRemotePath.TabIndex = 0
        '
        'txtRemoteDirectory
        '
        Me.txtRemoteDirectory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemoteDirectory.Enabled = False
        Me.txtRemoteDirectory.Location = New System.Drawing.Point(41, 208)
        Me.txtRemoteDirectory.Name = "txtRemoteDirectory"
        Me.txtRemoteDirectory.Size = New System.Drawing.Size(365, 20)
        Me.txtRemoteDirectory.TabIndex = 32
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(38, 185)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 17)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Remote Directory:"
        '
        'cmdCopyRemoteDirectory
        '
        Me.cmdCopyRemoteDirectory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCopyRemoteDirectory.Location = New System.Drawing.Point(412, 207)
        Me.cmdCopyRemoteDirectory.Name = "cmdCopyRemoteDirectory"
        Me.cmdCopyRemoteDirectory.Size = New System.Drawing.Size(28, 20)
        Me.cmdCopyRemoteDirectory.TabIndex = 40
        Me.cmdCopyRemoteDirectory.Text = "<<"
        '
        'cmdSaveButton
        '
        Me.cmdSaveButton.Location = New System.Drawing.Point(3, 442)
        Me.cmdSaveButton.Name = "cmdSaveButton"
        Me.cmdSaveButton.Size = New System.Drawing.Size(80, 21)
        Me.cmdSaveButton.TabIndex = 48
        Me.cmdSaveButton.Text = "Save"
        Me.cmdSaveButton.Visible = False
        '
        'cmdSaveRemoteDirectory
        '
        Me.cmdSaveRemoteDirectory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveRemoteDirectory.Location = New System.Drawing.Point(136, 403)
        Me.cmdSaveRemoteDirectory.Name = "cmdSaveRemoteDirectory"
        Me.cmdSaveRemoteDirectory.Size = New System.Drawing.Size(24, 20)
        Me.cmdSaveRemoteDirectory.TabIndex = 34
        Me.cmdSaveRemoteDirectory.Text = "Save Remote Directory"
        Me.cmdSaveRemoteDirectory.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(3, 403)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(98, 20)
        Me.cmdSave.TabIndex = 31
        Me.cmdSave.Text = "Old Save - Holds code"
        Me.cmdSave.Visible = False
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.UltraFormattedLinkLabel2)
        Me.UltraTabPageControl4.Controls.Add(Me.UltraFormattedLinkLabel1)
        Me.UltraTabPageControl4.Controls.Add(Me.Label9)
        Me.UltraTabPageControl4.Controls.Add(Me.lblgeneratekeys)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(892, 683)
        '
        'UltraFormattedLinkLabel2
        '
        Me.UltraFormattedLinkLabel2.Location = New System.Drawing.Point(209, 266)
        Me.UltraFormattedLinkLabel2.Name = "UltraFormattedLinkLabel2"
        Me.UltraFormattedLinkLabel2.Size = New System.Drawing.Size(72, 17)
        Me.UltraFormattedLinkLabel2.TabIndex = 51
        Me.UltraFormattedLinkLabel2.TabStop = True
        Me.UltraFormattedLinkLabel2.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.UltraFormattedLinkLabel2.Value = "Start PuTTY"
        '
        'UltraFormattedLinkLabel1
        '
        Me.UltraFormattedLinkLabel1.Location = New System.Drawing.Point(209, 222)
        Me.UltraFormattedLinkLabel1.Name = "UltraFormattedLinkLabel1"
        Me.UltraFormattedLinkLabel1.Size = New System.Drawing.Size(236, 17)
        Me.UltraFormattedLinkLabel1.TabIndex = 50
        Me.UltraFormattedLinkLabel1.TabStop = True
        Me.UltraFormattedLinkLabel1.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.UltraFormattedLinkLabel1.Value = "Checklist/Instructions - Please print!!"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(50, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(342, 36)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "Generating Public and Private Keys"
        '
        'lblgeneratekeys
        '
        Me.lblgeneratekeys.Location = New System.Drawing.Point(51, 107)
        Me.lblgeneratekeys.Name = "lblgeneratekeys"
        Me.lblgeneratekeys.Size = New System.Drawing.Size(591, 90)
        Me.lblgeneratekeys.TabIndex = 48
        Me.lblgeneratekeys.Text = resources.GetString("lblgeneratekeys.Text")
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControl1.Location = New System.Drawing.Point(3, 3)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.cmdPopulateTestSettings, Me.UltraPanel1})
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(892, 683)
        Me.UltraTabControl1.Style = CType(8, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
        Me.UltraTabControl1.TabIndex = 42
        UltraTab7.Key = "Welcome"
        UltraTab7.TabPage = Me.UltraTabPageControl3
        UltraTab7.Text = "Welcome"
        UltraTab8.Key = "Settings"
        UltraTab8.TabPage = Me.UltraTabPageControl1
        UltraTab8.Text = "Settings"
        UltraTab9.Key = "RemoteDirectory"
        UltraTab9.TabPage = Me.UltraTabPageControl2
        UltraTab9.Text = "RemoteDirectory"
        UltraTab10.Key = "Generate"
        UltraTab10.TabPage = Me.UltraTabPageControl4
        UltraTab10.Text = "Generate"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab7, UltraTab8, UltraTab9, UltraTab10})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdPopulateTestSettings)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.UltraPanel1)
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(892, 683)
        '
        'sftp
        '
        Me.sftp.About = "IPWorks SSH 2024 [Build 9045]"
        Me.sftp.Firewall.Port = 80
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "txt"
        '
        'frmSSH2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 689)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.MinimumSize = New System.Drawing.Size(608, 554)
        Me.Name = "frmSSH2"
        Me.Text = "SSH (SFTP) Setup"
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumUpDwnPortNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.UltraPanel1.ClientArea.ResumeLayout(False)
        Me.UltraPanel1.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.UltraTabPageControl4.ResumeLayout(False)
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
