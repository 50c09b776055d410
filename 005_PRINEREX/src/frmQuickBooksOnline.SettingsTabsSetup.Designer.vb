Partial Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuickBooksOnline))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cmdRefreshBankAccounts.Value = "Refresh list orig"
        Me.cmdRefreshBankAccounts.Visible = False
        Me.txtBankAccount.Location = New System.Drawing.Point(329, 89)
        Me.txtBankAccount.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBankAccount.Name = "txtBankAccount"
        Me.txtBankAccount.Size = New System.Drawing.Size(124, 20)
        Me.txtBankAccount.TabIndex = 71
        Me.cmdSelectBankAccount.Location = New System.Drawing.Point(282, 91)
        Me.cmdSelectBankAccount.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSelectBankAccount.Name = "cmdSelectBankAccount"
        Me.cmdSelectBankAccount.Size = New System.Drawing.Size(29, 18)
        Me.cmdSelectBankAccount.TabIndex = 69
        Me.cmdSelectBankAccount.Text = ">>"
        Me.ListViewBankAccounts.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListViewBankAccounts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListViewBankAccounts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListViewBankAccounts.FullRowSelect = True
        Me.ListViewBankAccounts.HideSelection = False
        Me.ListViewBankAccounts.Location = New System.Drawing.Point(27, 25)
        Me.ListViewBankAccounts.Margin = New System.Windows.Forms.Padding(2)
        Me.ListViewBankAccounts.MultiSelect = False
        Me.ListViewBankAccounts.Name = "ListViewBankAccounts"
        Me.ListViewBankAccounts.Scrollable = False
        Me.ListViewBankAccounts.Size = New System.Drawing.Size(239, 142)
        Me.ListViewBankAccounts.TabIndex = 0
        Me.ListViewBankAccounts.UseCompatibleStateImageBehavior = False
        Me.ListViewBankAccounts.View = System.Windows.Forms.View.Details
        Me.ColumnHeader1.Text = "Account Name"
        Me.ColumnHeader1.Width = 400
        Me.ColumnHeader2.Text = "Id"
        Me.ColumnHeader2.Width = 90
        Me.GroupBox2.Controls.Add(Me.cmdAuthorizeButton)
        Me.GroupBox2.Controls.Add(Me.lblTestCdataSupport)
        Me.GroupBox2.Controls.Add(Me.lblDisconnect)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.optCompanyIDDuringAuthorization)
        Me.GroupBox2.Controls.Add(Me.optCompanyIDEntered)
        Me.GroupBox2.Controls.Add(Me.txtCompanyID)
        Me.GroupBox2.Controls.Add(Me.cmdEnterTestCompID)
        Me.GroupBox2.Controls.Add(Me.cmdAuthenticate2)
        Me.GroupBox2.Controls.Add(Me.cmdWhereisCompanyID)
        Me.GroupBox2.Location = New System.Drawing.Point(37, 97)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(634, 100)
        Me.GroupBox2.TabIndex = 66
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Step 1. Authorize"
        Appearance1.Image = My.Resources.Resources.QBOEConnectedB
        Me.cmdAuthorizeButton.Appearance = Appearance1
        Me.cmdAuthorizeButton.ImageSize = New System.Drawing.Size(298, 52)
        Me.cmdAuthorizeButton.Location = New System.Drawing.Point(13, 36)
        Me.cmdAuthorizeButton.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAuthorizeButton.Name = "cmdAuthorizeButton"
        Me.cmdAuthorizeButton.Size = New System.Drawing.Size(298, 52)
        Me.cmdAuthorizeButton.TabIndex = 81
        Me.cmdAuthorizeButton.Text = "Currently connected"
        Me.lblTestCdataSupport.Location = New System.Drawing.Point(329, 48)
        Me.lblTestCdataSupport.Name = "lblTestCdataSupport"
        Me.lblTestCdataSupport.Size = New System.Drawing.Size(288, 17)
        Me.lblTestCdataSupport.TabIndex = 80
        Me.lblTestCdataSupport.TabStop = True
        Me.lblTestCdataSupport.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.lblTestCdataSupport.Value = "lblTestCdataSupport"
        Me.lblTestCdataSupport.Visible = False
        Me.lblDisconnect.Location = New System.Drawing.Point(330, 71)
        Me.lblDisconnect.Name = "lblDisconnect"
        Me.lblDisconnect.Size = New System.Drawing.Size(288, 17)
        Me.lblDisconnect.TabIndex = 79
        Me.lblDisconnect.TabStop = True
        Me.lblDisconnect.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.lblDisconnect.Value = "Disconnect (click to redisplay 'Connect to QuickBooks')"
        Me.Label2.Location = New System.Drawing.Point(565, 18)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 38)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Note: Your QuickBooks Company ID does not need to be entered (the system obtains " &
    "this during authorization)."
        Me.Label2.Visible = False
        Me.optCompanyIDDuringAuthorization.Location = New System.Drawing.Point(382, 13)
        Me.optCompanyIDDuringAuthorization.Name = "optCompanyIDDuringAuthorization"
        Me.optCompanyIDDuringAuthorization.Size = New System.Drawing.Size(38, 17)
        Me.optCompanyIDDuringAuthorization.TabIndex = 73
        Me.optCompanyIDDuringAuthorization.Text = "I have multiple QuickBooks companies and will select it during authorization."
        Me.optCompanyIDDuringAuthorization.Visible = False
        Me.optCompanyIDEntered.Location = New System.Drawing.Point(340, 20)
        Me.optCompanyIDEntered.Name = "optCompanyIDEntered"
        Me.optCompanyIDEntered.Size = New System.Drawing.Size(44, 12)
        Me.optCompanyIDEntered.TabIndex = 71
        Me.optCompanyIDEntered.Text = "I have one QuickBooks Company (most common). Enter Company ID."
        Me.optCompanyIDEntered.Visible = False
        Me.txtCompanyID.Location = New System.Drawing.Point(425, 15)
        Me.txtCompanyID.Margin = New System.Windows.Forms.Padding(2)
        Me.txtCompanyID.Name = "txtCompanyID"
        Me.txtCompanyID.Size = New System.Drawing.Size(22, 20)
        Me.txtCompanyID.TabIndex = 70
        Me.txtCompanyID.Visible = False
        Me.cmdEnterTestCompID.Location = New System.Drawing.Point(477, 15)
        Me.cmdEnterTestCompID.Name = "cmdEnterTestCompID"
        Me.cmdEnterTestCompID.Size = New System.Drawing.Size(43, 17)
        Me.cmdEnterTestCompID.TabIndex = 69
        Me.cmdEnterTestCompID.TabStop = True
        Me.cmdEnterTestCompID.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdEnterTestCompID.Value = "Sample Company ID"
        Me.cmdEnterTestCompID.Visible = False
        Appearance2.Image = My.Resources.Resources.QBOEConnectedB
        Me.cmdAuthenticate2.Appearance = Appearance2
        Me.cmdAuthenticate2.ImageSize = New System.Drawing.Size(298, 52)
        Me.cmdAuthenticate2.Location = New System.Drawing.Point(525, 17)
        Me.cmdAuthenticate2.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAuthenticate2.Name = "cmdAuthenticate2"
        Me.cmdAuthenticate2.Size = New System.Drawing.Size(36, 27)
        Me.cmdAuthenticate2.TabIndex = 68
        Me.cmdAuthenticate2.Text = "Currently connected"
        Me.cmdAuthenticate2.Visible = False
        Me.cmdWhereisCompanyID.Location = New System.Drawing.Point(452, 17)
        Me.cmdWhereisCompanyID.Name = "cmdWhereisCompanyID"
        Me.cmdWhereisCompanyID.Size = New System.Drawing.Size(19, 17)
        Me.cmdWhereisCompanyID.TabIndex = 67
        Me.cmdWhereisCompanyID.TabStop = True
        Me.cmdWhereisCompanyID.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdWhereisCompanyID.Value = "(Where do I find this?)"
        Me.cmdWhereisCompanyID.Visible = False
        Me.PictureBox2.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox2.Location = New System.Drawing.Point(21, 10)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox2.TabIndex = 58
        Me.PictureBox2.TabStop = False
        Me.UltraLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel1.Location = New System.Drawing.Point(137, 30)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "QuickBooks Online integration setup"
        Me.UltraTabPageControl10.Controls.Add(Me.UltraPanel3)
        Me.UltraTabPageControl10.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl10.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabPageControl10.Name = "UltraTabPageControl10"
        Me.UltraTabPageControl10.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.lblDoNotUseSampleAccount_Setup)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.UltraGroupBox2)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.lblACHFileSetup)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.PictureBox6)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.UltraLabel5)
        Me.UltraPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel3.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel3.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraPanel3.Name = "UltraPanel3"
        Me.UltraPanel3.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel3.TabIndex = 0
        Appearance4.ForeColor = System.Drawing.Color.Red
        Appearance4.ForeColorDisabled = System.Drawing.Color.Red
        Me.lblDoNotUseSampleAccount_Setup.LinkAppearance = Appearance4
        Me.lblDoNotUseSampleAccount_Setup.Location = New System.Drawing.Point(161, 99)
        Me.lblDoNotUseSampleAccount_Setup.Name = "lblDoNotUseSampleAccount_Setup"
        Me.lblDoNotUseSampleAccount_Setup.Size = New System.Drawing.Size(453, 17)
        Me.lblDoNotUseSampleAccount_Setup.TabIndex = 79
        Me.lblDoNotUseSampleAccount_Setup.TabStop = True
        Me.lblDoNotUseSampleAccount_Setup.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.lblDoNotUseSampleAccount_Setup.Value = "Do not use this Sample account for live data.  Create an account at File > New Ac" &
    "count. "
        Me.lblDoNotUseSampleAccount_Setup.Visible = False
        Me.UltraGroupBox2.Controls.Add(Me.Label22)
        Me.UltraGroupBox2.Controls.Add(Me.Label21)
        Me.UltraGroupBox2.Controls.Add(Me.lblHeaderMoreInfoOriginID)
        Me.UltraGroupBox2.Controls.Add(Me.Label19)
        Me.UltraGroupBox2.Controls.Add(Me.lblHeaderMoreInfoABA)
        Me.UltraGroupBox2.Controls.Add(Me.Label17)
        Me.UltraGroupBox2.Controls.Add(Me.Label16)
        Me.UltraGroupBox2.Controls.Add(Me.Label7)
        Me.UltraGroupBox2.Controls.Add(Me.Label6)
        Me.UltraGroupBox2.Controls.Add(Me.txtImmediateOriginName)
        Me.UltraGroupBox2.Controls.Add(Me.txtImmediateOriginNumber)
        Me.UltraGroupBox2.Controls.Add(Me.txtDestination)
        Me.UltraGroupBox2.Controls.Add(Me.txtImmediateDestination)
        Me.UltraGroupBox2.Controls.Add(Me.Label5)
        Me.UltraGroupBox2.Controls.Add(Me.lblOriginID)
        Me.UltraGroupBox2.Controls.Add(Me.Label1)
        Me.UltraGroupBox2.Controls.Add(Me.lblACHFileSetupInside)
        Me.UltraGroupBox2.Controls.Add(Me.cmdACHFileSetup)
        Me.UltraGroupBox2.Controls.Add(Me.lblImmediateDestination)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(80, 124)
        Me.UltraGroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(684, 323)
        Me.UltraGroupBox2.TabIndex = 78
        Me.UltraGroupBox2.Text = "Enter your ACH File Header Information (positions refer to '1' record)"
        Me.UltraGroupBox2.WrapText = False
        Me.Label22.Location = New System.Drawing.Point(23, 252)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(652, 25)
        Me.Label22.TabIndex = 97
        Me.Label22.Text = "Need to enter offset information - or other ACH settings?  Access these options at" &
    " ACH File Setup on the Home tab."
        Me.Label21.Location = New System.Drawing.Point(404, 200)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(253, 17)
        Me.Label21.TabIndex = 96
        Me.Label21.Text = "Immediate Origin Name, positions 64-86"
        Me.lblHeaderMoreInfoOriginID.Location = New System.Drawing.Point(404, 138)
        Me.lblHeaderMoreInfoOriginID.Name = "lblHeaderMoreInfoOriginID"
        Me.lblHeaderMoreInfoOriginID.Size = New System.Drawing.Size(235, 25)
        Me.lblHeaderMoreInfoOriginID.TabIndex = 95
        Me.lblHeaderMoreInfoOriginID.Text = "Immediate Origin ID, positions 14-23 (10 digits total, no dashes)"
        Me.Label19.Location = New System.Drawing.Point(404, 84)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(247, 17)
        Me.Label19.TabIndex = 94
        Me.Label19.Text = "Immediate Destination Name, positions 41-63"
        Me.lblHeaderMoreInfoABA.Location = New System.Drawing.Point(404, 32)
        Me.lblHeaderMoreInfoABA.Name = "lblHeaderMoreInfoABA"
        Me.lblHeaderMoreInfoABA.Size = New System.Drawing.Size(239, 36)
        Me.lblHeaderMoreInfoABA.TabIndex = 93
        Me.lblHeaderMoreInfoABA.Text = "Immediate Destination ID, positions 4-13, (9 digits, see the bottom of your check" &
    "s)"
        Me.Label17.Location = New System.Drawing.Point(224, 217)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(167, 17)
        Me.Label17.TabIndex = 92
        Me.Label17.Text = "Example: ABC Company"
        Me.Label16.Location = New System.Drawing.Point(224, 157)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(167, 17)
        Me.Label16.TabIndex = 91
        Me.Label16.Text = "Example: 1227777777"
        Me.Label7.Location = New System.Drawing.Point(224, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(167, 17)
        Me.Label7.TabIndex = 90
        Me.Label7.Text = "Example: Bank of Any Town"
        Me.Label6.Location = New System.Drawing.Point(224, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 17)
        Me.Label6.TabIndex = 89
        Me.Label6.Text = "Example: 063000047"
        Me.txtImmediateOriginName.Location = New System.Drawing.Point(227, 198)
        Me.txtImmediateOriginName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtImmediateOriginName.Name = "txtImmediateOriginName"
        Me.txtImmediateOriginName.Size = New System.Drawing.Size(143, 20)
        Me.txtImmediateOriginName.TabIndex = 88
        Me.txtImmediateOriginNumber.Location = New System.Drawing.Point(227, 138)
        Me.txtImmediateOriginNumber.Margin = New System.Windows.Forms.Padding(2)
        Me.txtImmediateOriginNumber.Name = "txtImmediateOriginNumber"
        Me.txtImmediateOriginNumber.Size = New System.Drawing.Size(143, 20)
        Me.txtImmediateOriginNumber.TabIndex = 87
        Me.txtDestination.Location = New System.Drawing.Point(227, 83)
        Me.txtDestination.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDestination.Name = "txtDestination"
        Me.txtDestination.Size = New System.Drawing.Size(143, 20)
        Me.txtDestination.TabIndex = 86
        Me.txtImmediateDestination.Location = New System.Drawing.Point(227, 32)
        Me.txtImmediateDestination.Margin = New System.Windows.Forms.Padding(2)
        Me.txtImmediateDestination.Name = "txtImmediateDestination"
        Me.txtImmediateDestination.Size = New System.Drawing.Size(143, 20)
        Me.txtImmediateDestination.TabIndex = 85
        Me.Label5.Location = New System.Drawing.Point(23, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(162, 18)
        Me.Label5.TabIndex = 84
        Me.Label5.Text = "Your Company Name"
        Me.lblOriginID.Location = New System.Drawing.Point(23, 138)
        Me.lblOriginID.Name = "lblOriginID"
        Me.lblOriginID.Size = New System.Drawing.Size(183, 44)
        Me.lblOriginID.TabIndex = 83
        Me.lblOriginID.Text = "Your Origin ID - typically '1' followed by your Fed ID#"
        Me.Label1.Location = New System.Drawing.Point(23, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(175, 17)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "Your Bank's name"
        Me.lblACHFileSetupInside.Location = New System.Drawing.Point(615, 291)
        Me.lblACHFileSetupInside.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblACHFileSetupInside.Name = "lblACHFileSetupInside"
        Me.lblACHFileSetupInside.Size = New System.Drawing.Size(42, 16)
        Me.lblACHFileSetupInside.TabIndex = 81
        Me.lblACHFileSetupInside.Text = resources.GetString("lblACHFileSetupInside.Text")
        Me.lblACHFileSetupInside.Visible = False
        Me.cmdACHFileSetup.Location = New System.Drawing.Point(227, 281)
        Me.cmdACHFileSetup.Name = "cmdACHFileSetup"
        Me.cmdACHFileSetup.Size = New System.Drawing.Size(142, 25)
        Me.cmdACHFileSetup.TabIndex = 80
        Me.cmdACHFileSetup.Text = "Save settings"
        Me.lblImmediateDestination.Location = New System.Drawing.Point(23, 32)
        Me.lblImmediateDestination.Name = "lblImmediateDestination"
        Me.lblImmediateDestination.Size = New System.Drawing.Size(175, 17)
        Me.lblImmediateDestination.TabIndex = 62
        Me.lblImmediateDestination.Text = "Your ABA/Routing number"
        Me.lblACHFileSetup.Location = New System.Drawing.Point(158, 58)
        Me.lblACHFileSetup.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblACHFileSetup.Name = "lblACHFileSetup"
        Me.lblACHFileSetup.Size = New System.Drawing.Size(533, 38)
        Me.lblACHFileSetup.TabIndex = 77
        Me.lblACHFileSetup.Text = "Enter your ACH header information here.  (You can skip for in-house testing. Requi" &
    "red when transmitting to your bank)."
        Me.PictureBox6.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox6.Location = New System.Drawing.Point(37, 24)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox6.TabIndex = 60
        Me.PictureBox6.TabStop = False
        Me.UltraLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel5.Location = New System.Drawing.Point(161, 29)
        Me.UltraLabel5.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel5.TabIndex = 59
        Me.UltraLabel5.Text = "ACH File Setup"
        Me.UltraTabPageControl7.Controls.Add(Me.UltraPanel2)
        Me.UltraTabPageControl7.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl7.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabPageControl7.Name = "UltraTabPageControl7"
        Me.UltraTabPageControl7.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.UltraGroupBox6)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.cmdSaveQBOECommonSettings)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.UltraGroupBox5)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.cmdEncryptTest)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.UltraLabel6)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.PictureBox7)
        Me.UltraPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel2.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraPanel2.Name = "UltraPanel2"
        Me.UltraPanel2.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel2.TabIndex = 0
        Me.UltraGroupBox6.Controls.Add(Me.optQBOECreateManual)
        Me.UltraGroupBox6.Controls.Add(Me.optQBOECreateAuto)
        Me.UltraGroupBox6.Location = New System.Drawing.Point(156, 229)
        Me.UltraGroupBox6.Name = "UltraGroupBox6"
        Me.UltraGroupBox6.Size = New System.Drawing.Size(563, 87)
        Me.UltraGroupBox6.TabIndex = 86
        Me.UltraGroupBox6.Text = "When clicking on 'Send transactions to ACH Universal'"
        Me.optQBOECreateManual.Location = New System.Drawing.Point(47, 45)
        Me.optQBOECreateManual.Name = "optQBOECreateManual"
        Me.optQBOECreateManual.Size = New System.Drawing.Size(509, 31)
        Me.optQBOECreateManual.TabIndex = 2
        Me.optQBOECreateManual.Text = "Do not create a file.  Records will be stored in 'Untransmitted records', where y" &
    "ou can add, edit or delete records.  Create a transmission file from Northwind La" &
    "bs' 'Create' page."
        Me.optQBOECreateAuto.Location = New System.Drawing.Point(47, 19)
        Me.optQBOECreateAuto.Name = "optQBOECreateAuto"
        Me.optQBOECreateAuto.Size = New System.Drawing.Size(474, 20)
        Me.optQBOECreateAuto.TabIndex = 1
        Me.optQBOECreateAuto.Text = "Automatically create a transmission file (default)"
        Me.cmdSaveQBOECommonSettings.Location = New System.Drawing.Point(655, 389)
        Me.cmdSaveQBOECommonSettings.Name = "cmdSaveQBOECommonSettings"
        Me.cmdSaveQBOECommonSettings.Size = New System.Drawing.Size(144, 39)
        Me.cmdSaveQBOECommonSettings.TabIndex = 97
        Me.cmdSaveQBOECommonSettings.Text = "Save"
        Me.UltraGroupBox5.Controls.Add(Me.lblViewACHDateQBOE)
        Me.UltraGroupBox5.Controls.Add(Me.optDateQBOE_QB)
        Me.UltraGroupBox5.Controls.Add(Me.optDateQBOE_TS)
        Me.UltraGroupBox5.Controls.Add(Me.optDateQBOELatest)
        Me.UltraGroupBox5.Location = New System.Drawing.Point(156, 110)
        Me.UltraGroupBox5.Name = "UltraGroupBox5"
        Me.UltraGroupBox5.Size = New System.Drawing.Size(563, 89)
        Me.UltraGroupBox5.TabIndex = 85
        Me.UltraGroupBox5.Text = "What effective date do you want to use when importing records?"
        Me.lblViewACHDateQBOE.Location = New System.Drawing.Point(251, 62)
        Me.lblViewACHDateQBOE.Name = "lblViewACHDateQBOE"
        Me.lblViewACHDateQBOE.Size = New System.Drawing.Size(59, 17)
        Me.lblViewACHDateQBOE.TabIndex = 98
        Me.lblViewACHDateQBOE.TabStop = True
        Me.lblViewACHDateQBOE.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.lblViewACHDateQBOE.Value = "View date"
        Me.optDateQBOE_QB.Checked = True
        Me.optDateQBOE_QB.Location = New System.Drawing.Point(47, 59)
        Me.optDateQBOE_QB.Name = "optDateQBOE_QB"
        Me.optDateQBOE_QB.Size = New System.Drawing.Size(422, 20)
        Me.optDateQBOE_QB.TabIndex = 3
        Me.optDateQBOE_QB.Text = "Use the transaction date from QuickBooks Online (default)"
        Me.optDateQBOE_TS.Location = New System.Drawing.Point(47, 39)
        Me.optDateQBOE_TS.Name = "optDateQBOE_TS"
        Me.optDateQBOE_TS.Size = New System.Drawing.Size(203, 20)
        Me.optDateQBOE_TS.TabIndex = 2
        Me.optDateQBOE_TS.TabStop = False
        Me.optDateQBOE_TS.Text = "ACH Universal date (ACH Setup)"
        Me.optDateQBOELatest.Location = New System.Drawing.Point(47, 19)
        Me.optDateQBOELatest.Name = "optDateQBOELatest"
        Me.optDateQBOELatest.Size = New System.Drawing.Size(237, 20)
        Me.optDateQBOELatest.TabIndex = 1
        Me.optDateQBOELatest.TabStop = False
        Me.optDateQBOELatest.Text = "Whichever date is latest"
        Me.cmdEncryptTest.Location = New System.Drawing.Point(505, 393)
        Me.cmdEncryptTest.Name = "cmdEncryptTest"
        Me.cmdEncryptTest.Size = New System.Drawing.Size(90, 32)
        Me.cmdEncryptTest.TabIndex = 84
        Me.cmdEncryptTest.Text = "Encrypt test"
        Me.cmdEncryptTest.Visible = False
        Me.UltraLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel6.Location = New System.Drawing.Point(156, 39)
        Me.UltraLabel6.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel6.TabIndex = 82
        Me.UltraLabel6.Text = "Common Settings"
        Me.PictureBox7.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox7.Location = New System.Drawing.Point(50, 25)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox7.TabIndex = 81
        Me.PictureBox7.TabStop = False
        Me.UltraTabPageControl15.Controls.Add(Me.UltraPanel7)
        Me.UltraTabPageControl15.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl15.Name = "UltraTabPageControl15"
        Me.UltraTabPageControl15.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel7.ClientArea.Controls.Add(Me.cmdSaveQBOEProfileNames)
        Me.UltraPanel7.ClientArea.Controls.Add(Me.UltraGroupBox8)
        Me.UltraPanel7.ClientArea.Controls.Add(Me.UltraGroupBox7)
        Me.UltraPanel7.ClientArea.Controls.Add(Me.UltraLabel2)
        Me.UltraPanel7.ClientArea.Controls.Add(Me.PictureBox12)
        Me.UltraPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel7.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel7.Name = "UltraPanel7"
        Me.UltraPanel7.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel7.TabIndex = 0
        Me.cmdSaveQBOEProfileNames.Location = New System.Drawing.Point(636, 384)
        Me.cmdSaveQBOEProfileNames.Name = "cmdSaveQBOEProfileNames"
        Me.cmdSaveQBOEProfileNames.Size = New System.Drawing.Size(144, 39)
        Me.cmdSaveQBOEProfileNames.TabIndex = 101
        Me.cmdSaveQBOEProfileNames.Text = "Save"
        Me.UltraGroupBox8.Controls.Add(Me.optNameCompanyC)
        Me.UltraGroupBox8.Controls.Add(Me.optNameonChecksC)
        Me.UltraGroupBox8.Controls.Add(Me.optNameDisplayC)
        Me.UltraGroupBox8.Location = New System.Drawing.Point(162, 257)
        Me.UltraGroupBox8.Name = "UltraGroupBox8"
        Me.UltraGroupBox8.Size = New System.Drawing.Size(563, 99)
        Me.UltraGroupBox8.TabIndex = 100
        Me.UltraGroupBox8.Text = "Customer Name from QuickBooks Online to include in transmission files"
        Me.optNameCompanyC.Location = New System.Drawing.Point(47, 70)
        Me.optNameCompanyC.Name = "optNameCompanyC"
        Me.optNameCompanyC.Size = New System.Drawing.Size(123, 20)
        Me.optNameCompanyC.TabIndex = 4
        Me.optNameCompanyC.TabStop = False
        Me.optNameCompanyC.Text = "Company Name"
        Me.optNameonChecksC.Location = New System.Drawing.Point(47, 46)
        Me.optNameonChecksC.Name = "optNameonChecksC"
        Me.optNameonChecksC.Size = New System.Drawing.Size(161, 20)
        Me.optNameonChecksC.TabIndex = 3
        Me.optNameonChecksC.TabStop = False
        Me.optNameonChecksC.Text = "Name to Print on Checks"
        Me.optNameDisplayC.Location = New System.Drawing.Point(47, 22)
        Me.optNameDisplayC.Name = "optNameDisplayC"
        Me.optNameDisplayC.Size = New System.Drawing.Size(159, 20)
        Me.optNameDisplayC.TabIndex = 2
        Me.optNameDisplayC.TabStop = False
        Me.optNameDisplayC.Text = "Customer Display Name"
        Me.UltraGroupBox7.Controls.Add(Me.optNameCompany)
        Me.UltraGroupBox7.Controls.Add(Me.optNameonChecks)
        Me.UltraGroupBox7.Controls.Add(Me.optNameDisplay)
        Me.UltraGroupBox7.Location = New System.Drawing.Point(162, 122)
        Me.UltraGroupBox7.Name = "UltraGroupBox7"
        Me.UltraGroupBox7.Size = New System.Drawing.Size(563, 99)
        Me.UltraGroupBox7.TabIndex = 99
        Me.UltraGroupBox7.Text = "Vendor Name from QuickBooks Online to include in transmission files"
        Me.optNameCompany.Location = New System.Drawing.Point(47, 70)
        Me.optNameCompany.Name = "optNameCompany"
        Me.optNameCompany.Size = New System.Drawing.Size(123, 20)
        Me.optNameCompany.TabIndex = 4
        Me.optNameCompany.TabStop = False
        Me.optNameCompany.Text = "Company Name"
        Me.optNameonChecks.Location = New System.Drawing.Point(47, 46)
        Me.optNameonChecks.Name = "optNameonChecks"
        Me.optNameonChecks.Size = New System.Drawing.Size(161, 20)
        Me.optNameonChecks.TabIndex = 3
        Me.optNameonChecks.TabStop = False
        Me.optNameonChecks.Text = "Name to Print on Checks"
        Me.optNameDisplay.Location = New System.Drawing.Point(47, 22)
        Me.optNameDisplay.Name = "optNameDisplay"
        Me.optNameDisplay.Size = New System.Drawing.Size(159, 20)
        Me.optNameDisplay.TabIndex = 2
        Me.optNameDisplay.TabStop = False
        Me.optNameDisplay.Text = "Vendor Display Name"
        Me.UltraLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel2.Location = New System.Drawing.Point(143, 50)
        Me.UltraLabel2.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel2.TabIndex = 84
        Me.UltraLabel2.Text = "Profile Names from QuickBooks into Transmission Files"
        Me.PictureBox12.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox12.Location = New System.Drawing.Point(37, 36)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox12.TabIndex = 83
        Me.PictureBox12.TabStop = False
        Me.UltraTabPageControl11.Controls.Add(Me.UltraPanel4)
        Me.UltraTabPageControl11.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl11.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabPageControl11.Name = "UltraTabPageControl11"
        Me.UltraTabPageControl11.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel4.ClientArea.Controls.Add(Me.UltraTabControl)
        Me.UltraPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel4.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel4.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraPanel4.Name = "UltraPanel4"
        Me.UltraPanel4.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel4.TabIndex = 0
        Me.UltraTabControl.Controls.Add(Me.UltraTabSharedControlsPage3)
        Me.UltraTabControl.Controls.Add(Me.UltraTabPageControl12)
        Me.UltraTabControl.Controls.Add(Me.UltraTabPageControl13)
        Me.UltraTabControl.Controls.Add(Me.UltraTabPageControl14)
        Me.UltraTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl.Name = "UltraTabControl"
        Me.UltraTabControl.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.UltraTabControl.Size = New System.Drawing.Size(852, 445)
        Me.UltraTabControl.TabIndex = 0
        UltraTab1.Key = "Overview"
        UltraTab1.TabPage = Me.UltraTabPageControl12
        UltraTab1.Text = "Overview"
        UltraTab4.Key = "SingleMultiple"
        UltraTab4.TabPage = Me.UltraTabPageControl13
        UltraTab4.Text = "Settings"
        UltraTab5.Key = "Advanced"
        UltraTab5.TabPage = Me.UltraTabPageControl14
        UltraTab5.Text = "Advanced"
        UltraTab5.Visible = False
        Me.UltraTabControl.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab4, UltraTab5})
        Me.UltraTabSharedControlsPage3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
        Me.UltraTabSharedControlsPage3.Size = New System.Drawing.Size(848, 419)
        Me.UltraTabPageControl1.Controls.Add(Me.SplitContainer1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraGroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Panel1MinSize = 100
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer1.SplitterDistance = 100
        Me.SplitContainer1.TabIndex = 2
        Me.UltraGroupBox1.Controls.Add(Me.chkHideWithoutProfiles)
        Me.UltraGroupBox1.Controls.Add(Me.chkHideProcessedTransactions)
        Me.UltraGroupBox1.Controls.Add(Me.cmdViewTransactions)
        Me.UltraGroupBox1.Controls.Add(Me.dtQBOEEnd)
        Me.UltraGroupBox1.Controls.Add(Me.dtQBOEStart)
        Me.UltraGroupBox1.Controls.Add(Me.Label4)
        Me.UltraGroupBox1.Controls.Add(Me.Label3)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(127, 23)
        Me.UltraGroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(706, 60)
        Me.UltraGroupBox1.TabIndex = 62
        Me.UltraGroupBox1.Text = "This window displays transactions in QuickBooks Online that need to be sent to Ba" &
    "nk Positive Pay"
        Me.UltraGroupBox1.WrapText = False
        Me.chkHideWithoutProfiles.Checked = True
        Me.chkHideWithoutProfiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHideWithoutProfiles.Location = New System.Drawing.Point(469, 17)
        Me.chkHideWithoutProfiles.Margin = New System.Windows.Forms.Padding(2)
        Me.chkHideWithoutProfiles.Name = "chkHideWithoutProfiles"
        Me.chkHideWithoutProfiles.Size = New System.Drawing.Size(233, 17)
        Me.chkHideWithoutProfiles.TabIndex = 68
        Me.chkHideWithoutProfiles.Text = "Hide transactions without profiles"
        Me.chkHideWithoutProfiles.Visible = False
        Me.chkHideProcessedTransactions.Checked = True
        Me.chkHideProcessedTransactions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHideProcessedTransactions.Location = New System.Drawing.Point(469, 38)
        Me.chkHideProcessedTransactions.Margin = New System.Windows.Forms.Padding(2)
        Me.chkHideProcessedTransactions.Name = "chkHideProcessedTransactions"
        Me.chkHideProcessedTransactions.Size = New System.Drawing.Size(205, 17)
        Me.chkHideProcessedTransactions.TabIndex = 67
        Me.chkHideProcessedTransactions.Text = "Hide transactions already processed"
        Me.chkHideProcessedTransactions.Visible = False
        Me.cmdViewTransactions.Location = New System.Drawing.Point(335, 25)
        Me.cmdViewTransactions.Name = "cmdViewTransactions"
        Me.cmdViewTransactions.Size = New System.Drawing.Size(111, 25)
        Me.cmdViewTransactions.TabIndex = 66
        Me.cmdViewTransactions.Text = "View Transactions"
        Me.dtQBOEEnd.Location = New System.Drawing.Point(199, 27)
        Me.dtQBOEEnd.Name = "dtQBOEEnd"
        Me.dtQBOEEnd.Size = New System.Drawing.Size(98, 21)
        Me.dtQBOEEnd.TabIndex = 65
        Me.dtQBOEStart.Location = New System.Drawing.Point(53, 27)
        Me.dtQBOEStart.Name = "dtQBOEStart"
        Me.dtQBOEStart.Size = New System.Drawing.Size(98, 21)
        Me.dtQBOEStart.TabIndex = 64
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(173, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "To:"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "From:"
        Me.PictureBox1.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox1.Location = New System.Drawing.Point(25, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox1.TabIndex = 57
        Me.PictureBox1.TabStop = False
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer2.Panel1MinSize = 20
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer7)
        Me.SplitContainer2.Size = New System.Drawing.Size(856, 367)
        Me.SplitContainer2.SplitterDistance = 25
        Me.SplitContainer2.TabIndex = 2
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMarkAll, Me.btnUnmarkAll, Me.btnHoldTemp, Me.btnHoldPerm, Me.btnSendoverride, Me.cmdExportExcel, Me.btnShowNever, Me.btnProfilesTransactionsTab})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(856, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.btnMarkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMarkAll.Image = My.Resources.Resources.select_all_24px
        Me.btnMarkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkAll.Name = "btnMarkAll"
        Me.btnMarkAll.Size = New System.Drawing.Size(28, 28)
        Me.btnMarkAll.Text = "Select All"
        Me.btnUnmarkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnmarkAll.Image = My.Resources.Resources.select_none_24px
        Me.btnUnmarkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnmarkAll.Name = "btnUnmarkAll"
        Me.btnUnmarkAll.Size = New System.Drawing.Size(28, 28)
        Me.btnUnmarkAll.Text = "Unselect All"
        Me.btnHoldTemp.Image = My.Resources.Resources.action_play_pause_24px
        Me.btnHoldTemp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHoldTemp.Name = "btnHoldTemp"
        Me.btnHoldTemp.Size = New System.Drawing.Size(160, 28)
        Me.btnHoldTemp.Text = "Do not send (temporary)"
        Me.btnHoldPerm.Image = My.Resources.Resources.action_play_stop_24px
        Me.btnHoldPerm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHoldPerm.Name = "btnHoldPerm"
        Me.btnHoldPerm.Size = New System.Drawing.Size(164, 28)
        Me.btnHoldPerm.Text = "Do not send (permanent)"
        Me.btnSendoverride.Image = My.Resources.Resources.paragraph_indent_left_24px
        Me.btnSendoverride.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSendoverride.Name = "btnSendoverride"
        Me.btnSendoverride.Size = New System.Drawing.Size(112, 28)
        Me.btnSendoverride.Text = "Send Over-ride"
        Me.cmdExportExcel.Image = My.Resources.Resources.export_to_excel_24px
        Me.cmdExportExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExportExcel.Name = "cmdExportExcel"
        Me.cmdExportExcel.Size = New System.Drawing.Size(110, 28)
        Me.cmdExportExcel.Text = "Export to Excel"
        Me.btnShowNever.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnShowNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowNever.Name = "btnShowNever"
        Me.btnShowNever.Size = New System.Drawing.Size(101, 28)
        Me.btnShowNever.Text = "Show Never Send"
        Me.btnShowNever.Visible = False
        Me.btnProfilesTransactionsTab.Image = My.Resources.Resources.tool_pencil_24px
        Me.btnProfilesTransactionsTab.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesTransactionsTab.Name = "btnProfilesTransactionsTab"
        Me.btnProfilesTransactionsTab.Size = New System.Drawing.Size(116, 28)
        Me.btnProfilesTransactionsTab.Text = "Add/Edit Profile"
        Me.btnProfilesTransactionsTab.Visible = False
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer7.Panel1.Controls.Add(Me.ugQBOEMain)
        Me.SplitContainer7.Panel2.Controls.Add(Me.pnlBottom)
        Me.SplitContainer7.Panel2MinSize = 70
        Me.SplitContainer7.Size = New System.Drawing.Size(856, 338)
        Me.SplitContainer7.SplitterDistance = 226
        Me.SplitContainer7.SplitterWidth = 3
        Me.SplitContainer7.TabIndex = 0
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugQBOEMain.DisplayLayout.Appearance = Appearance8
        Me.ugQBOEMain.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugQBOEMain.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance9.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBOEMain.DisplayLayout.GroupByBox.Appearance = Appearance9
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBOEMain.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance10
        Me.ugQBOEMain.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    End Sub

End Class
