<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLConfigurationNET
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
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cmdSQLExpressFuture = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.chkAutoSearch = New System.Windows.Forms.CheckBox()
        Me.lblWelcome2 = New System.Windows.Forms.Label()
        Me.lblWelcome1 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblSQLNativeClient = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblWindows10UpdateFramework = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblTypeInSQLName = New System.Windows.Forms.Label()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkIsSQLExpress = New System.Windows.Forms.CheckBox()
        Me.cmbSelectServer = New System.Windows.Forms.ComboBox()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmdTestLogin = New Infragistics.Win.Misc.UltraButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSQLPWD = New System.Windows.Forms.TextBox()
        Me.txtSQLID = New System.Windows.Forms.TextBox()
        Me.rdSQLSecurity = New System.Windows.Forms.RadioButton()
        Me.rdIntegrated = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdHelp = New Infragistics.Win.Misc.UltraButton()
        Me.cmdFinish = New Infragistics.Win.Misc.UltraButton()
        Me.cmdBack = New Infragistics.Win.Misc.UltraButton()
        Me.cmdNext = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UltraFormattedLinkLabel1 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.UltraGroupBox3)
        Me.UltraTabPageControl2.Controls.Add(Me.PictureBox1)
        Me.UltraTabPageControl2.Controls.Add(Me.chkAutoSearch)
        Me.UltraTabPageControl2.Controls.Add(Me.lblWelcome2)
        Me.UltraTabPageControl2.Controls.Add(Me.lblWelcome1)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(545, 387)
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.cmdSQLExpressFuture)
        Me.UltraGroupBox3.Controls.Add(Me.Label1)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(135, 169)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(380, 108)
        Me.UltraGroupBox3.TabIndex = 17
        Me.UltraGroupBox3.Text = "Don't have either SQL Express or SQL Server?"
        '
        'cmdSQLExpressFuture
        '
        Me.cmdSQLExpressFuture.Location = New System.Drawing.Point(65, 76)
        Me.cmdSQLExpressFuture.Name = "cmdSQLExpressFuture"
        Me.cmdSQLExpressFuture.Size = New System.Drawing.Size(273, 17)
        Me.cmdSQLExpressFuture.TabIndex = 17
        Me.cmdSQLExpressFuture.TabStop = True
        Me.cmdSQLExpressFuture.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Html
        Me.cmdSQLExpressFuture.Value = "Click Here to Download and Install SQL Express - Free"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(367, 44)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "We can auto-install SQL Express for you - and take care of all settings.  Use our" &
    "s (free):"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.user_groupPNG96
        Me.PictureBox1.Location = New System.Drawing.Point(24, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(101, 104)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'chkAutoSearch
        '
        Me.chkAutoSearch.AutoSize = True
        Me.chkAutoSearch.Checked = True
        Me.chkAutoSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoSearch.Location = New System.Drawing.Point(297, 363)
        Me.chkAutoSearch.Name = "chkAutoSearch"
        Me.chkAutoSearch.Size = New System.Drawing.Size(185, 17)
        Me.chkAutoSearch.TabIndex = 2
        Me.chkAutoSearch.Text = "Auto Search for Available Servers"
        Me.chkAutoSearch.UseVisualStyleBackColor = True
        '
        'lblWelcome2
        '
        Me.lblWelcome2.Location = New System.Drawing.Point(149, 86)
        Me.lblWelcome2.Name = "lblWelcome2"
        Me.lblWelcome2.Size = New System.Drawing.Size(366, 19)
        Me.lblWelcome2.TabIndex = 1
        Me.lblWelcome2.Text = "This Wizard will help you migrate to SQL Express or SQL Server."
        '
        'lblWelcome1
        '
        Me.lblWelcome1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcome1.Location = New System.Drawing.Point(149, 50)
        Me.lblWelcome1.Name = "lblWelcome1"
        Me.lblWelcome1.Size = New System.Drawing.Size(359, 33)
        Me.lblWelcome1.TabIndex = 0
        Me.lblWelcome1.Text = "Welcome to the SQL Migration Wizard"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGroupBox2)
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGroupBox1)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdHelp)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdFinish)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdBack)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdNext)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdCancel)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(545, 387)
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.UltraFormattedLinkLabel1)
        Me.UltraGroupBox2.Controls.Add(Me.Label8)
        Me.UltraGroupBox2.Controls.Add(Me.lblSQLNativeClient)
        Me.UltraGroupBox2.Controls.Add(Me.Label6)
        Me.UltraGroupBox2.Controls.Add(Me.lblWindows10UpdateFramework)
        Me.UltraGroupBox2.Controls.Add(Me.Label9)
        Me.UltraGroupBox2.Controls.Add(Me.lblTypeInSQLName)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(30, 147)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(486, 160)
        Me.UltraGroupBox2.TabIndex = 18
        Me.UltraGroupBox2.Text = "Don't see your server?"
        '
        'lblSQLNativeClient
        '
        Me.lblSQLNativeClient.Location = New System.Drawing.Point(353, 72)
        Me.lblSQLNativeClient.Name = "lblSQLNativeClient"
        Me.lblSQLNativeClient.Size = New System.Drawing.Size(97, 17)
        Me.lblSQLNativeClient.TabIndex = 18
        Me.lblSQLNativeClient.TabStop = True
        Me.lblSQLNativeClient.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Html
        Me.lblSQLNativeClient.Value = "SQL Native Client"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 130)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(286, 19)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "4. Open Windows Firewall ports on the server."
        '
        'lblWindows10UpdateFramework
        '
        Me.lblWindows10UpdateFramework.Location = New System.Drawing.Point(353, 132)
        Me.lblWindows10UpdateFramework.Name = "lblWindows10UpdateFramework"
        Me.lblWindows10UpdateFramework.Size = New System.Drawing.Size(112, 17)
        Me.lblWindows10UpdateFramework.TabIndex = 17
        Me.lblWindows10UpdateFramework.TabStop = True
        Me.lblWindows10UpdateFramework.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Html
        Me.lblWindows10UpdateFramework.Value = "Check list - Firewall"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(11, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(336, 19)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "2. Upgrade SQL Native Client on this computer - Most Common!!"
        '
        'lblTypeInSQLName
        '
        Me.lblTypeInSQLName.Location = New System.Drawing.Point(11, 25)
        Me.lblTypeInSQLName.Name = "lblTypeInSQLName"
        Me.lblTypeInSQLName.Size = New System.Drawing.Size(402, 31)
        Me.lblTypeInSQLName.TabIndex = 3
        Me.lblTypeInSQLName.Text = "1. Try typing it in, ie. AccountingServer\DALREREX  Remember: No leading \\         " &
    "Note: May still need #2 SQL Native Client."
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.chkIsSQLExpress)
        Me.UltraGroupBox1.Controls.Add(Me.cmbSelectServer)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(30, 31)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(486, 97)
        Me.UltraGroupBox1.TabIndex = 3
        Me.UltraGroupBox1.Text = "Select a Server - or type one in"
        '
        'chkIsSQLExpress
        '
        Me.chkIsSQLExpress.AutoSize = True
        Me.chkIsSQLExpress.Location = New System.Drawing.Point(27, 65)
        Me.chkIsSQLExpress.Name = "chkIsSQLExpress"
        Me.chkIsSQLExpress.Size = New System.Drawing.Size(303, 17)
        Me.chkIsSQLExpress.TabIndex = 1
        Me.chkIsSQLExpress.Text = "Check if SQL Express (leave unchecked if full SQL Server)"
        Me.chkIsSQLExpress.UseVisualStyleBackColor = True
        '
        'cmbSelectServer
        '
        Me.cmbSelectServer.FormattingEnabled = True
        Me.cmbSelectServer.Location = New System.Drawing.Point(27, 38)
        Me.cmbSelectServer.Name = "cmbSelectServer"
        Me.cmbSelectServer.Size = New System.Drawing.Size(298, 21)
        Me.cmbSelectServer.TabIndex = 0
        Me.cmbSelectServer.Text = "Select Server"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.cmdTestLogin)
        Me.UltraTabPageControl3.Controls.Add(Me.Panel1)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(545, 387)
        '
        'cmdTestLogin
        '
        Me.cmdTestLogin.Location = New System.Drawing.Point(212, 262)
        Me.cmdTestLogin.Name = "cmdTestLogin"
        Me.cmdTestLogin.Size = New System.Drawing.Size(89, 23)
        Me.cmdTestLogin.TabIndex = 10
        Me.cmdTestLogin.Text = "Test Login ID"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtSQLPWD)
        Me.Panel1.Controls.Add(Me.txtSQLID)
        Me.Panel1.Controls.Add(Me.rdSQLSecurity)
        Me.Panel1.Controls.Add(Me.rdIntegrated)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(74, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(393, 219)
        Me.Panel1.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(74, 179)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Password"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(74, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "SQL Server ID"
        '
        'txtSQLPWD
        '
        Me.txtSQLPWD.Enabled = False
        Me.txtSQLPWD.Location = New System.Drawing.Point(161, 179)
        Me.txtSQLPWD.Name = "txtSQLPWD"
        Me.txtSQLPWD.Size = New System.Drawing.Size(157, 20)
        Me.txtSQLPWD.TabIndex = 7
        Me.txtSQLPWD.UseSystemPasswordChar = True
        '
        'txtSQLID
        '
        Me.txtSQLID.Enabled = False
        Me.txtSQLID.Location = New System.Drawing.Point(161, 153)
        Me.txtSQLID.Name = "txtSQLID"
        Me.txtSQLID.Size = New System.Drawing.Size(157, 20)
        Me.txtSQLID.TabIndex = 6
        '
        'rdSQLSecurity
        '
        Me.rdSQLSecurity.Location = New System.Drawing.Point(18, 92)
        Me.rdSQLSecurity.Name = "rdSQLSecurity"
        Me.rdSQLSecurity.Size = New System.Drawing.Size(352, 47)
        Me.rdSQLSecurity.TabIndex = 5
        Me.rdSQLSecurity.Text = "SQL Server Authentication - Enter login information below. Stored/encrypted in Led" &
    "gerline. "
        Me.rdSQLSecurity.UseVisualStyleBackColor = True
        '
        'rdIntegrated
        '
        Me.rdIntegrated.Checked = True
        Me.rdIntegrated.Location = New System.Drawing.Point(18, 39)
        Me.rdIntegrated.Name = "rdIntegrated"
        Me.rdIntegrated.Size = New System.Drawing.Size(352, 47)
        Me.rdIntegrated.TabIndex = 4
        Me.rdIntegrated.TabStop = True
        Me.rdIntegrated.Text = "Integrated Windows Authentication (recommended, default)"
        Me.rdIntegrated.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "How will users login on a daily basis?"
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(30, 334)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(75, 23)
        Me.cmdHelp.TabIndex = 6
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.Visible = False
        '
        'cmdFinish
        '
        Me.cmdFinish.Location = New System.Drawing.Point(394, 334)
        Me.cmdFinish.Name = "cmdFinish"
        Me.cmdFinish.Size = New System.Drawing.Size(75, 23)
        Me.cmdFinish.TabIndex = 5
        Me.cmdFinish.Text = "Finish"
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(212, 334)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(75, 23)
        Me.cmdBack.TabIndex = 2
        Me.cmdBack.Text = "< Back"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(287, 334)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(75, 23)
        Me.cmdNext.TabIndex = 1
        Me.cmdNext.Text = "Next >"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(121, 334)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.PictureBox2)
        Me.UltraTabPageControl4.Controls.Add(Me.Label7)
        Me.UltraTabPageControl4.Controls.Add(Me.Label3)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(545, 387)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.autostart_program_96
        Me.PictureBox2.Location = New System.Drawing.Point(394, 34)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(119, 113)
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(51, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(322, 64)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Click 'Finish', then exit and re-enter the program initialize your changes"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(51, 181)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(417, 82)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = vbCrLf & vbCrLf & "Afterwards, you will be prompted to exit and re-enter the program to fully initalize y" &
    "our changes."
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.cmdHelp, Me.cmdFinish, Me.cmdBack, Me.cmdNext, Me.cmdCancel})
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(545, 387)
        Me.UltraTabControl1.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005
        Me.UltraTabControl1.TabIndex = 0
        UltraTab1.Key = "Start"
        UltraTab1.TabPage = Me.UltraTabPageControl2
        UltraTab1.Text = "Start"
        UltraTab2.Key = "SelectServer"
        UltraTab2.TabPage = Me.UltraTabPageControl1
        UltraTab2.Text = "SelectServer"
        UltraTab3.Key = "Credentials"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Credentials"
        UltraTab4.Key = "Finish"
        UltraTab4.TabPage = Me.UltraTabPageControl4
        UltraTab4.Text = "Finish"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdHelp)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdFinish)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdBack)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdNext)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdCancel)
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(545, 387)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(11, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(336, 19)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "3. Upgrade SQL Server Management Objects (SMO) - common"
        '
        'UltraFormattedLinkLabel1
        '
        Me.UltraFormattedLinkLabel1.Location = New System.Drawing.Point(353, 102)
        Me.UltraFormattedLinkLabel1.Name = "UltraFormattedLinkLabel1"
        Me.UltraFormattedLinkLabel1.Size = New System.Drawing.Size(97, 17)
        Me.UltraFormattedLinkLabel1.TabIndex = 20
        Me.UltraFormattedLinkLabel1.TabStop = True
        Me.UltraFormattedLinkLabel1.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Html
        Me.UltraFormattedLinkLabel1.Value = "SQL SMO"
        '
        'frmSQLConfigurationNET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 387)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSQLConfigurationNET"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Configuration Wizard"
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.UltraTabPageControl4.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents lblWelcome2 As System.Windows.Forms.Label
    Friend WithEvents lblWelcome1 As System.Windows.Forms.Label
    Friend WithEvents chkAutoSearch As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBack As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdNext As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cmbSelectServer As System.Windows.Forms.ComboBox
    Friend WithEvents chkIsSQLExpress As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdSQLSecurity As System.Windows.Forms.RadioButton
    Friend WithEvents rdIntegrated As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSQLPWD As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLID As System.Windows.Forms.TextBox
    Friend WithEvents cmdTestLogin As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdFinish As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdHelp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblWindows10UpdateFramework As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblTypeInSQLName As System.Windows.Forms.Label
    Friend WithEvents lblSQLNativeClient As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSQLExpressFuture As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents UltraFormattedLinkLabel1 As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents Label8 As Label
End Class
