Partial Class frmMatchingOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim Appearance187 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance188 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance189 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance190 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance191 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance192 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance193 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance194 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Tab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab12 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab13 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab14 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab15 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance195 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Tab16 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab17 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab18 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab19 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab20 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab21 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab22 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(944, 607)
        '
        'UltraPanel1
        '
        '
        'UltraPanel1.ClientArea
        '
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdHelp1stPage)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkExcludeCategorizedFromAmountOnlyNew)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.lblAnchor)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkAlphaMatch)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdMaxDaysv3_Amount)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.txtMaxNumofDaysAmount)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.numMinDays2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.numMaxDays2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.numMinDays)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraGroupBox3)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkAmountDateInclude)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmd108013Fields)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkLegacyAmountMatching)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkMaxDays)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkMinDays)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.lblRequiredAdvanced)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraGroupBox4)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.numMaxDays)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkfuture2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkfuture1)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdFuture2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdCreditCard)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkNonCheck)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkVoidtoIssue)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkChecktoCheck)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdNonCheck)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdManytoMany)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdAlphaMatch)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdVoidtoIssue)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdChecktoCheck)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraLabel1)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraPictureBox1)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraGroupBox1)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.comboManytoMany)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.lblMatchRuleDesc)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdCloseNoSave)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdSaveandClose)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraLabel2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraGroupBox2)
        Me.UltraPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel1.Name = "UltraPanel1"
        Me.UltraPanel1.Size = New System.Drawing.Size(944, 607)
        Me.UltraPanel1.TabIndex = 0
        '
        'cmdHelp1stPage
        '
        Me.cmdHelp1stPage.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelp1stPage.Name = "cmdHelp1stPage"
        Me.cmdHelp1stPage.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelp1stPage.TabIndex = 82
        Me.cmdHelp1stPage.TabStop = True
        Me.cmdHelp1stPage.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdHelp1stPage.Value = "Help on this page"
        '
        'chkExcludeCategorizedFromAmountOnlyNew
        '
        Me.chkExcludeCategorizedFromAmountOnlyNew.AutoSize = True
        Me.chkExcludeCategorizedFromAmountOnlyNew.Location = New System.Drawing.Point(140, 542)
        Me.chkExcludeCategorizedFromAmountOnlyNew.Name = "chkExcludeCategorizedFromAmountOnlyNew"
        Me.chkExcludeCategorizedFromAmountOnlyNew.Size = New System.Drawing.Size(474, 17)
        Me.chkExcludeCategorizedFromAmountOnlyNew.TabIndex = 80
        Me.chkExcludeCategorizedFromAmountOnlyNew.Text = "Only match records that have not been categorized (default on/checked, highly rec" &
    "ommended)"
        Me.chkExcludeCategorizedFromAmountOnlyNew.UseVisualStyleBackColor = True
        '
        'lblAnchor
        '
        Me.lblAnchor.Location = New System.Drawing.Point(543, 584)
        Me.lblAnchor.Name = "lblAnchor"
        Me.lblAnchor.Size = New System.Drawing.Size(126, 17)
        Me.lblAnchor.TabIndex = 79
        Me.lblAnchor.TabStop = True
        Me.lblAnchor.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.lblAnchor.Value = "Anchor"
        Me.lblAnchor.Visible = False
        '
        'chkAlphaMatch
        '
        Me.chkAlphaMatch.AutoSize = True
        Me.chkAlphaMatch.Location = New System.Drawing.Point(75, 224)
        Me.chkAlphaMatch.Name = "chkAlphaMatch"
        Me.chkAlphaMatch.Size = New System.Drawing.Size(15, 14)
        Me.chkAlphaMatch.TabIndex = 22
        Me.chkAlphaMatch.UseVisualStyleBackColor = True
        '
        'cmdMaxDaysv3_Amount
        '
        Me.cmdMaxDaysv3_Amount.Location = New System.Drawing.Point(300, 514)
        Me.cmdMaxDaysv3_Amount.Name = "cmdMaxDaysv3_Amount"
        Me.cmdMaxDaysv3_Amount.Size = New System.Drawing.Size(126, 17)
        Me.cmdMaxDaysv3_Amount.TabIndex = 78
        Me.cmdMaxDaysv3_Amount.TabStop = True
        Me.cmdMaxDaysv3_Amount.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdMaxDaysv3_Amount.Value = "Help on Max # of days"
        '
        'txtMaxNumofDaysAmount
        '
        Me.txtMaxNumofDaysAmount.Location = New System.Drawing.Point(158, 509)
        Me.txtMaxNumofDaysAmount.Name = "txtMaxNumofDaysAmount"
        Me.txtMaxNumofDaysAmount.Size = New System.Drawing.Size(129, 21)
        Me.txtMaxNumofDaysAmount.TabIndex = 77
        '
        'numMinDays2
        '
        '
        '
        '
        Me.numMinDays2.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.numMinDays2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.numMinDays2.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.numMinDays2.Location = New System.Drawing.Point(577, 449)
        Me.numMinDays2.MinValue = -5000
        Me.numMinDays2.Name = "numMinDays2"
        Me.numMinDays2.ShowUpDown = True
        Me.numMinDays2.Size = New System.Drawing.Size(27, 20)
        Me.numMinDays2.TabIndex = 70
        Me.numMinDays2.Visible = False
        '
        'numMaxDays2
        '
        '
        '
        '
        Me.numMaxDays2.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.numMaxDays2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.numMaxDays2.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.numMaxDays2.Location = New System.Drawing.Point(543, 449)
        Me.numMaxDays2.MinValue = 0
        Me.numMaxDays2.Name = "numMaxDays2"
        Me.numMaxDays2.ShowUpDown = True
        Me.numMaxDays2.Size = New System.Drawing.Size(27, 20)
        Me.numMaxDays2.TabIndex = 68
        Me.numMaxDays2.Visible = False
        '
        'numMinDays
        '
        Me.numMinDays.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.numMinDays.Location = New System.Drawing.Point(752, 476)
        Me.numMinDays.MaskInput = "nnnnnnnnn"
        Me.numMinDays.MinValue = 0
        Me.numMinDays.Name = "numMinDays"
        Me.numMinDays.Size = New System.Drawing.Size(43, 21)
        Me.numMinDays.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.numMinDays.TabIndex = 69
        Me.numMinDays.Visible = False
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.optAlpha)
        Me.UltraGroupBox3.Controls.Add(Me.optNumeric)
        Me.UltraGroupBox3.Controls.Add(Me.chkSiteNumber)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(386, 312)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(132, 94)
        Me.UltraGroupBox3.TabIndex = 66
        Me.UltraGroupBox3.Text = "Site Number"
        '
        'optAlpha
        '
        Me.optAlpha.AutoSize = True
        Me.optAlpha.Location = New System.Drawing.Point(35, 65)
        Me.optAlpha.Name = "optAlpha"
        Me.optAlpha.Size = New System.Drawing.Size(89, 17)
        Me.optAlpha.TabIndex = 27
        Me.optAlpha.Text = "Alphanumeric"
        Me.optAlpha.UseVisualStyleBackColor = True
        '
        'optNumeric
        '
        Me.optNumeric.AutoSize = True
        Me.optNumeric.Checked = True
        Me.optNumeric.Location = New System.Drawing.Point(35, 42)
        Me.optNumeric.Name = "optNumeric"
        Me.optNumeric.Size = New System.Drawing.Size(64, 17)
        Me.optNumeric.TabIndex = 26
        Me.optNumeric.TabStop = True
        Me.optNumeric.Text = "Numeric"
        Me.optNumeric.UseVisualStyleBackColor = True
        '
        'chkSiteNumber
        '
        Me.chkSiteNumber.AutoSize = True
        Me.chkSiteNumber.Location = New System.Drawing.Point(17, 19)
        Me.chkSiteNumber.Name = "chkSiteNumber"
        Me.chkSiteNumber.Size = New System.Drawing.Size(61, 17)
        Me.chkSiteNumber.TabIndex = 25
        Me.chkSiteNumber.Text = "Include"
        Me.chkSiteNumber.UseVisualStyleBackColor = True
        '
        'chkAmountDateInclude
        '
        Me.chkAmountDateInclude.AutoSize = True
        Me.chkAmountDateInclude.Location = New System.Drawing.Point(138, 486)
        Me.chkAmountDateInclude.Name = "chkAmountDateInclude"
        Me.chkAmountDateInclude.Size = New System.Drawing.Size(311, 17)
        Me.chkAmountDateInclude.TabIndex = 76
        Me.chkAmountDateInclude.Text = "Include Date (Max # of days between Bank and GL records)"
        Me.chkAmountDateInclude.UseVisualStyleBackColor = True
        '
        'cmd108013Fields
        '
        Me.cmd108013Fields.Location = New System.Drawing.Point(464, 496)
        Me.cmd108013Fields.Name = "cmd108013Fields"
        Me.cmd108013Fields.Size = New System.Drawing.Size(26, 27)
        Me.cmd108013Fields.TabIndex = 75
        Me.cmd108013Fields.Text = "10801"
        Me.cmd108013Fields.Visible = False
        '
        'chkLegacyAmountMatching
        '
        Me.chkLegacyAmountMatching.Location = New System.Drawing.Point(610, 452)
        Me.chkLegacyAmountMatching.Name = "chkLegacyAmountMatching"
        Me.chkLegacyAmountMatching.Size = New System.Drawing.Size(17, 20)
        Me.chkLegacyAmountMatching.TabIndex = 74
        Me.chkLegacyAmountMatching.Text = "Legacy Amount Rule (rare)"
        Me.chkLegacyAmountMatching.UseVisualStyleBackColor = True
        Me.chkLegacyAmountMatching.Visible = False
        '
        'chkMaxDays
        '
        Me.chkMaxDays.Location = New System.Drawing.Point(517, 449)
        Me.chkMaxDays.Name = "chkMaxDays"
        Me.chkMaxDays.Size = New System.Drawing.Size(18, 21)
        Me.chkMaxDays.TabIndex = 64
        Me.chkMaxDays.Text = "Max # of days in match"
        Me.chkMaxDays.UseVisualStyleBackColor = True
        Me.chkMaxDays.Visible = False
        '
        'chkMinDays
        '
        Me.chkMinDays.Location = New System.Drawing.Point(488, 450)
        Me.chkMinDays.Name = "chkMinDays"
        Me.chkMinDays.Size = New System.Drawing.Size(23, 20)
        Me.chkMinDays.TabIndex = 65
        Me.chkMinDays.Text = "Min # of days in match"
        Me.chkMinDays.UseVisualStyleBackColor = True
        Me.chkMinDays.Visible = False
        '
        'lblRequiredAdvanced
        '
        Me.lblRequiredAdvanced.Location = New System.Drawing.Point(121, 413)
        Me.lblRequiredAdvanced.Name = "lblRequiredAdvanced"
        Me.lblRequiredAdvanced.Size = New System.Drawing.Size(315, 23)
        Me.lblRequiredAdvanced.TabIndex = 73
        Me.lblRequiredAdvanced.Text = "User Defined - requires SQL Express or SQL Server platform."
        '
        'UltraGroupBox4
        '
        Me.UltraGroupBox4.Controls.Add(Me.cmdMaxDaysv3_UserDefined)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel3)
        Me.UltraGroupBox4.Controls.Add(Me.txtMaxNumofDaysIncremental)
        Me.UltraGroupBox4.Controls.Add(Me.chkDate)
        Me.UltraGroupBox4.Location = New System.Drawing.Point(537, 312)
        Me.UltraGroupBox4.Name = "UltraGroupBox4"
        Me.UltraGroupBox4.Size = New System.Drawing.Size(266, 94)
        Me.UltraGroupBox4.TabIndex = 67
        Me.UltraGroupBox4.Text = "Date"
        '
        'cmdMaxDaysv3_UserDefined
        '
        Me.cmdMaxDaysv3_UserDefined.Location = New System.Drawing.Point(91, 19)
        Me.cmdMaxDaysv3_UserDefined.Name = "cmdMaxDaysv3_UserDefined"
        Me.cmdMaxDaysv3_UserDefined.Size = New System.Drawing.Size(126, 17)
        Me.cmdMaxDaysv3_UserDefined.TabIndex = 28
        Me.cmdMaxDaysv3_UserDefined.TabStop = True
        Me.cmdMaxDaysv3_UserDefined.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdMaxDaysv3_UserDefined.Value = "Help on Max # of days"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(22, 39)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(238, 15)
        Me.UltraLabel3.TabIndex = 27
        Me.UltraLabel3.Text = "Max # of days between Bank and GL records"
        '
        'txtMaxNumofDaysIncremental
        '
        Me.txtMaxNumofDaysIncremental.Location = New System.Drawing.Point(17, 60)
        Me.txtMaxNumofDaysIncremental.Name = "txtMaxNumofDaysIncremental"
        Me.txtMaxNumofDaysIncremental.Size = New System.Drawing.Size(129, 21)
        Me.txtMaxNumofDaysIncremental.TabIndex = 26
        '
        'chkDate
        '
        Me.chkDate.AutoSize = True
        Me.chkDate.Location = New System.Drawing.Point(17, 19)
        Me.chkDate.Name = "chkDate"
        Me.chkDate.Size = New System.Drawing.Size(61, 17)
        Me.chkDate.TabIndex = 25
        Me.chkDate.Text = "Include"
        Me.chkDate.UseVisualStyleBackColor = True
        '
        'numMaxDays
        '
        Me.numMaxDays.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.numMaxDays.Location = New System.Drawing.Point(694, 476)
        Me.numMaxDays.MaskInput = "nnnnnnnnn"
        Me.numMaxDays.MinValue = 0
        Me.numMaxDays.Name = "numMaxDays"
        Me.numMaxDays.Size = New System.Drawing.Size(43, 21)
        Me.numMaxDays.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.numMaxDays.TabIndex = 71
        Me.numMaxDays.Visible = False
        '
        'chkfuture2
        '
        Me.chkfuture2.AutoSize = True
        Me.chkfuture2.Location = New System.Drawing.Point(75, 289)
        Me.chkfuture2.Name = "chkfuture2"
        Me.chkfuture2.Size = New System.Drawing.Size(15, 14)
        Me.chkfuture2.TabIndex = 59
        Me.chkfuture2.UseVisualStyleBackColor = True
        '
        'chkfuture1
        '
        Me.chkfuture1.AutoSize = True
        Me.chkfuture1.Location = New System.Drawing.Point(27, 358)
        Me.chkfuture1.Name = "chkfuture1"
        Me.chkfuture1.Size = New System.Drawing.Size(15, 14)
        Me.chkfuture1.TabIndex = 56
        Me.chkfuture1.UseVisualStyleBackColor = True
        Me.chkfuture1.Visible = False
        '
        'cmdFuture2
        '
        Me.cmdFuture2.AcceptsFocus = False
        Appearance187.Image = My.Resources.Resources.table_stack
        Appearance187.TextHAlignAsString = "Left"
        Me.cmdFuture2.Appearance = Appearance187
        Me.cmdFuture2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdFuture2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuture2.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdFuture2.Location = New System.Drawing.Point(100, 266)
        Me.cmdFuture2.Name = "cmdFuture2"
        Me.cmdFuture2.Size = New System.Drawing.Size(645, 38)
        Me.cmdFuture2.TabIndex = 60
        Me.cmdFuture2.Text = "User Defined - Amount, Site, Category and Date"
        Me.cmdFuture2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdCreditCard
        '
        Me.cmdCreditCard.AcceptsFocus = False
        Appearance188.Image = My.Resources.Resources.merge_cells_32
        Me.cmdCreditCard.Appearance = Appearance188
        Me.cmdCreditCard.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdCreditCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCreditCard.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdCreditCard.Location = New System.Drawing.Point(496, 472)
        Me.cmdCreditCard.Name = "cmdCreditCard"
        Me.cmdCreditCard.Size = New System.Drawing.Size(65, 38)
        Me.cmdCreditCard.TabIndex = 53
        Me.cmdCreditCard.Text = "Alphanumeric - 3 Matching fields"
        Me.cmdCreditCard.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdCreditCard.Visible = False
        '
        'chkNonCheck
        '
        Me.chkNonCheck.AutoSize = True
        Me.chkNonCheck.Location = New System.Drawing.Point(75, 459)
        Me.chkNonCheck.Name = "chkNonCheck"
        Me.chkNonCheck.Size = New System.Drawing.Size(15, 14)
        Me.chkNonCheck.TabIndex = 51
        Me.chkNonCheck.UseVisualStyleBackColor = True
        '
        'chkVoidtoIssue
        '
        Me.chkVoidtoIssue.AutoSize = True
        Me.chkVoidtoIssue.Location = New System.Drawing.Point(75, 176)
        Me.chkVoidtoIssue.Name = "chkVoidtoIssue"
        Me.chkVoidtoIssue.Size = New System.Drawing.Size(15, 14)
        Me.chkVoidtoIssue.TabIndex = 45
        Me.chkVoidtoIssue.UseVisualStyleBackColor = True
        '
        'chkChecktoCheck
        '
        Me.chkChecktoCheck.AutoSize = True
        Me.chkChecktoCheck.Location = New System.Drawing.Point(75, 124)
        Me.chkChecktoCheck.Name = "chkChecktoCheck"
        Me.chkChecktoCheck.Size = New System.Drawing.Size(15, 14)
        Me.chkChecktoCheck.TabIndex = 43
        Me.chkChecktoCheck.UseVisualStyleBackColor = True
        '
        'cmdNonCheck
        '
        Me.cmdNonCheck.AcceptsFocus = False
        Appearance189.Image = My.Resources.Resources.table_stack
        Appearance189.TextHAlignAsString = "Left"
        Me.cmdNonCheck.Appearance = Appearance189
        Me.cmdNonCheck.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdNonCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNonCheck.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdNonCheck.Location = New System.Drawing.Point(100, 442)
        Me.cmdNonCheck.Name = "cmdNonCheck"
        Me.cmdNonCheck.Size = New System.Drawing.Size(272, 38)
        Me.cmdNonCheck.TabIndex = 52
        Me.cmdNonCheck.Text = "Amount"
        Me.cmdNonCheck.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdManytoMany
        '
        Me.cmdManytoMany.AcceptsFocus = False
        Appearance190.Image = My.Resources.Resources.merge_cells_32
        Me.cmdManytoMany.Appearance = Appearance190
        Me.cmdManytoMany.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdManytoMany.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdManytoMany.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdManytoMany.Location = New System.Drawing.Point(27, 522)
        Me.cmdManytoMany.Name = "cmdManytoMany"
        Me.cmdManytoMany.Size = New System.Drawing.Size(65, 38)
        Me.cmdManytoMany.TabIndex = 49
        Me.cmdManytoMany.Text = "Alphanumeric - 2 Matching fields"
        Me.cmdManytoMany.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdManytoMany.Visible = False
        '
        'cmdAlphaMatch
        '
        Me.cmdAlphaMatch.AcceptsFocus = False
        Appearance191.Image = My.Resources.Resources.table_stack
        Appearance191.TextHAlignAsString = "Left"
        Me.cmdAlphaMatch.Appearance = Appearance191
        Me.cmdAlphaMatch.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdAlphaMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAlphaMatch.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdAlphaMatch.Location = New System.Drawing.Point(100, 211)
        Me.cmdAlphaMatch.Name = "cmdAlphaMatch"
        Me.cmdAlphaMatch.Size = New System.Drawing.Size(301, 38)
        Me.cmdAlphaMatch.TabIndex = 47
        Me.cmdAlphaMatch.Text = "Alphanumeric Matching (Text1) Field"
        Me.cmdAlphaMatch.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdVoidtoIssue
        '
        Me.cmdVoidtoIssue.AcceptsFocus = False
        Appearance192.Image = My.Resources.Resources.table_stack
        Appearance192.TextHAlignAsString = "Left"
        Me.cmdVoidtoIssue.Appearance = Appearance192
        Me.cmdVoidtoIssue.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdVoidtoIssue.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoidtoIssue.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdVoidtoIssue.Location = New System.Drawing.Point(100, 158)
        Me.cmdVoidtoIssue.Name = "cmdVoidtoIssue"
        Me.cmdVoidtoIssue.Size = New System.Drawing.Size(272, 38)
        Me.cmdVoidtoIssue.TabIndex = 46
        Me.cmdVoidtoIssue.Text = "Void to Issue"
        Me.cmdVoidtoIssue.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdChecktoCheck
        '
        Me.cmdChecktoCheck.AcceptsFocus = False
        Appearance193.Image = My.Resources.Resources.table_stack
        Appearance193.TextHAlignAsString = "Left"
        Me.cmdChecktoCheck.Appearance = Appearance193
        Me.cmdChecktoCheck.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdChecktoCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChecktoCheck.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdChecktoCheck.Location = New System.Drawing.Point(100, 110)
        Me.cmdChecktoCheck.Name = "cmdChecktoCheck"
        Me.cmdChecktoCheck.Size = New System.Drawing.Size(272, 38)
        Me.cmdChecktoCheck.TabIndex = 44
        Me.cmdChecktoCheck.Text = "Check to Check"
        Me.cmdChecktoCheck.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(57, 59)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(454, 25)
        Me.UltraLabel1.TabIndex = 42
        Me.UltraLabel1.Text = "Click the desired Matching option button to turn on or off the associated Matchin" &
    "g Rule.  Listed in order of execution."
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.Location = New System.Drawing.Point(477, 16)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(320, 179)
        Me.UltraPictureBox1.TabIndex = 50
        Me.UltraPictureBox1.Visible = False
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.chkAmount2)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(120, 312)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(109, 94)
        Me.UltraGroupBox1.TabIndex = 62
        Me.UltraGroupBox1.Text = "Amount"
        '
        'chkAmount2
        '
        Me.chkAmount2.AutoSize = True
        Me.chkAmount2.Checked = True
        Me.chkAmount2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAmount2.Location = New System.Drawing.Point(20, 19)
        Me.chkAmount2.Name = "chkAmount2"
        Me.chkAmount2.Size = New System.Drawing.Size(61, 17)
        Me.chkAmount2.TabIndex = 26
        Me.chkAmount2.Text = "Include"
        Me.chkAmount2.UseVisualStyleBackColor = True
        '
        'comboManytoMany
        '
        Me.comboManytoMany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboManytoMany.FormattingEnabled = True
        Me.comboManytoMany.Items.AddRange(New Object() {"Off", "On Matching Field", "On Check Number"})
        Me.comboManytoMany.Location = New System.Drawing.Point(567, 476)
        Me.comboManytoMany.Name = "comboManytoMany"
        Me.comboManytoMany.Size = New System.Drawing.Size(98, 21)
        Me.comboManytoMany.TabIndex = 48
        Me.comboManytoMany.Visible = False
        '
        'lblMatchRuleDesc
        '
        Me.lblMatchRuleDesc.Location = New System.Drawing.Point(499, 198)
        Me.lblMatchRuleDesc.Name = "lblMatchRuleDesc"
        Me.lblMatchRuleDesc.Size = New System.Drawing.Size(282, 83)
        Me.lblMatchRuleDesc.TabIndex = 54
        '
        'cmdCloseNoSave
        '
        Me.cmdCloseNoSave.Location = New System.Drawing.Point(684, 435)
        Me.cmdCloseNoSave.Name = "cmdCloseNoSave"
        Me.cmdCloseNoSave.Size = New System.Drawing.Size(32, 32)
        Me.cmdCloseNoSave.TabIndex = 58
        Me.cmdCloseNoSave.Text = "Close without Saving"
        Me.cmdCloseNoSave.Visible = False
        '
        'cmdSaveandClose
        '
        Me.cmdSaveandClose.Location = New System.Drawing.Point(684, 540)
        Me.cmdSaveandClose.Name = "cmdSaveandClose"
        Me.cmdSaveandClose.Size = New System.Drawing.Size(159, 39)
        Me.cmdSaveandClose.TabIndex = 57
        Me.cmdSaveandClose.Text = "Save One-to-One Rules"
        '
        'UltraLabel2
        '
        Appearance194.FontData.Name = "Arial"
        Appearance194.FontData.SizeInPoints = 14.0!
        Appearance194.TextHAlignAsString = "Center"
        Me.UltraLabel2.Appearance = Appearance194
        Me.UltraLabel2.Location = New System.Drawing.Point(14, 19)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(387, 28)
        Me.UltraLabel2.TabIndex = 40
        Me.UltraLabel2.Text = "One-to-One Matching Rules"
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.chkTransactionType)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(253, 312)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(110, 94)
        Me.UltraGroupBox2.TabIndex = 63
        Me.UltraGroupBox2.Text = "Category"
        '
        'chkTransactionType
        '
        Me.chkTransactionType.AutoSize = True
        Me.chkTransactionType.Location = New System.Drawing.Point(17, 19)
        Me.chkTransactionType.Name = "chkTransactionType"
        Me.chkTransactionType.Size = New System.Drawing.Size(61, 17)
        Me.chkTransactionType.TabIndex = 25
        Me.chkTransactionType.Text = "Include"
        Me.chkTransactionType.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.UltraPanel2)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(944, 607)
        '
        'UltraPanel2
        '
        '
        'UltraPanel2.ClientArea
        '
        Me.UltraPanel2.ClientArea.Controls.Add(Me.cmdHelpMantoMany)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.cmdSaveManyToMany)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.UltraTabControlMR2)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.UltraLabel4)
        Me.UltraPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel2.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel2.Name = "UltraPanel2"
        Me.UltraPanel2.Size = New System.Drawing.Size(944, 607)
        Me.UltraPanel2.TabIndex = 0
        '
        'cmdHelpMantoMany
        '
        Me.cmdHelpMantoMany.Location = New System.Drawing.Point(675, 581)
        Me.cmdHelpMantoMany.Name = "cmdHelpMantoMany"
        Me.cmdHelpMantoMany.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany.TabIndex = 83
        Me.cmdHelpMantoMany.TabStop = True
        Me.cmdHelpMantoMany.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdHelpMantoMany.Value = "Help on this page"
        Me.cmdHelpMantoMany.Visible = False
        '
        'cmdSaveManyToMany
        '
        Me.cmdSaveManyToMany.Location = New System.Drawing.Point(647, 534)
        Me.cmdSaveManyToMany.Name = "cmdSaveManyToMany"
        Me.cmdSaveManyToMany.Size = New System.Drawing.Size(159, 39)
        Me.cmdSaveManyToMany.TabIndex = 58
        Me.cmdSaveManyToMany.Text = "Save Many-to-Many Rules"
        '
        'UltraTabControlMR2
        '
        Me.UltraTabControlMR2.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.UltraTabControlMR2.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControlMR2.Controls.Add(Me.UltraTabPageControl5)
        Me.UltraTabControlMR2.Controls.Add(Me.UltraTabPageControl6)
        Me.UltraTabControlMR2.Controls.Add(Me.UltraTabPageControl7)
        Me.UltraTabControlMR2.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControlMR2.Location = New System.Drawing.Point(4, 3)
        Me.UltraTabControlMR2.Name = "UltraTabControlMR2"
        Me.UltraTabControlMR2.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.UltraTabControlMR2.Size = New System.Drawing.Size(940, 525)
        Me.UltraTabControlMR2.TabIndex = 42
        Tab11.TabPage = Me.UltraTabPageControl3
        Tab11.Text = "Overview"
        Tab12.TabPage = Me.UltraTabPageControl4
        Tab12.Text = "Matching Field (Text1)"
        Tab13.TabPage = Me.UltraTabPageControl5
        Tab13.Text = "Date and Category"
        Tab14.TabPage = Me.UltraTabPageControl6
        Tab14.Text = "Check Number"
        Tab15.Key = "Settings"
        Tab15.TabPage = Me.UltraTabPageControl7
        Tab15.Text = "Settings/Tolerances"
        Me.UltraTabControlMR2.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {Tab11, Tab12, Tab13, Tab14, Tab15})
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(936, 499)
        '
        'UltraLabel4
        '
        Appearance195.FontData.Name = "Arial"
        Appearance195.FontData.SizeInPoints = 14.0!
        Appearance195.TextHAlignAsString = "Center"
        Me.UltraLabel4.Appearance = Appearance195
        Me.UltraLabel4.Location = New System.Drawing.Point(170, 545)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(387, 28)
        Me.UltraLabel4.TabIndex = 41
        Me.UltraLabel4.Text = "Many-to-Many Matching Rules"
        Me.UltraLabel4.Visible = False
        '
        'UltraTabPageControl22
        '
        Me.UltraTabPageControl22.Controls.Add(Me.UltraTabControl3)
        Me.UltraTabPageControl22.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl22.Name = "UltraTabPageControl22"
        Me.UltraTabPageControl22.Size = New System.Drawing.Size(944, 607)
        '
        'UltraTabControl3
        '
        Me.UltraTabControl3.Controls.Add(Me.UltraTabSharedControlsPage8)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl23)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl24)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl25)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl26)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl28)
        Me.UltraTabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl3.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl3.Name = "UltraTabControl3"
        Me.UltraTabControl3.SharedControlsPage = Me.UltraTabSharedControlsPage8
        Me.UltraTabControl3.Size = New System.Drawing.Size(944, 607)
        Me.UltraTabControl3.TabIndex = 0
        Tab16.TabPage = Me.UltraTabPageControl23
        Tab16.Text = "Overview"
        Tab17.TabPage = Me.UltraTabPageControl24
        Tab17.Text = "Category Rules"
        Tab18.TabPage = Me.UltraTabPageControl25
        Tab18.Text = "Category Listing"
        Tab19.TabPage = Me.UltraTabPageControl26
        Tab19.Text = "Settings/Utilities"
        Tab20.TabPage = Me.UltraTabPageControl28
        Tab20.Text = "tab1"
        Tab20.Visible = False
        Me.UltraTabControl3.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {Tab16, Tab17, Tab18, Tab19, Tab20})
        '
        'UltraTabSharedControlsPage8
        '
        Me.UltraTabSharedControlsPage8.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage8.Name = "UltraTabSharedControlsPage8"
        Me.UltraTabSharedControlsPage8.Size = New System.Drawing.Size(940, 581)
        '
        'UltraTabPageControl12
        '
        Me.UltraTabPageControl12.Controls.Add(Me.UltraPanel9)
        Me.UltraTabPageControl12.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl12.Name = "UltraTabPageControl12"
        Me.UltraTabPageControl12.Size = New System.Drawing.Size(944, 607)
        '
        'UltraPanel9
        '
        '
        'UltraPanel9.ClientArea
        '
        Me.UltraPanel9.ClientArea.Controls.Add(Me.cmdSaveTopLineTabSettings)
        Me.UltraPanel9.ClientArea.Controls.Add(Me.UltraTabControlMR3)
        Me.UltraPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel9.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel9.Name = "UltraPanel9"
        Me.UltraPanel9.Size = New System.Drawing.Size(944, 607)
        Me.UltraPanel9.TabIndex = 1
        '
        'cmdSaveTopLineTabSettings
        '
        Me.cmdSaveTopLineTabSettings.Location = New System.Drawing.Point(712, 521)
        Me.cmdSaveTopLineTabSettings.Name = "cmdSaveTopLineTabSettings"
        Me.cmdSaveTopLineTabSettings.Size = New System.Drawing.Size(159, 39)
        Me.cmdSaveTopLineTabSettings.TabIndex = 59
        Me.cmdSaveTopLineTabSettings.Text = "Save Settings"
        '
        'UltraTabControlMR3
        '
        Me.UltraTabControlMR3.Controls.Add(Me.UltraTabSharedControlsPage4)
        Me.UltraTabControlMR3.Controls.Add(Me.UltraTabPageControl13)
        Me.UltraTabControlMR3.Controls.Add(Me.UltraTabPageControl18)
        Me.UltraTabControlMR3.Controls.Add(Me.UltraTabPageControl19)
        Me.UltraTabControlMR3.Controls.Add(Me.UltraTabPageControl8)
        Me.UltraTabControlMR3.Location = New System.Drawing.Point(6, 7)
        Me.UltraTabControlMR3.Name = "UltraTabControlMR3"
        Me.UltraTabControlMR3.SharedControlsPage = Me.UltraTabSharedControlsPage4
        Me.UltraTabControlMR3.Size = New System.Drawing.Size(935, 497)
        Me.UltraTabControlMR3.TabIndex = 0
        Tab21.TabPage = Me.UltraTabPageControl8
        Tab21.Text = "Importing"
        Tab22.TabPage = Me.UltraTabPageControl19
        Tab22.Text = "One-to-One"
        UltraTab8.TabPage = Me.UltraTabPageControl18
        UltraTab8.Text = "Manual Matching"
        UltraTab9.TabPage = Me.UltraTabPageControl13
        UltraTab9.Text = "One-to-One OLD"
        UltraTab9.Visible = False
        Me.UltraTabControlMR3.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {Tab21, Tab22, UltraTab8, UltraTab9})
        '
        'UltraTabSharedControlsPage4
        '
        Me.UltraTabSharedControlsPage4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage4.Name = "UltraTabSharedControlsPage4"
        Me.UltraTabSharedControlsPage4.Size = New System.Drawing.Size(931, 471)
        '
        'UltraTabControlMR1
        '
        Me.UltraTabControlMR1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControlMR1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControlMR1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControlMR1.Controls.Add(Me.UltraTabPageControl12)
        Me.UltraTabControlMR1.Controls.Add(Me.UltraTabPageControl22)
        Me.UltraTabControlMR1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControlMR1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControlMR1.MinimumSize = New System.Drawing.Size(884, 617)
        Me.UltraTabControlMR1.Name = "UltraTabControlMR1"
        Me.UltraTabControlMR1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControlMR1.Size = New System.Drawing.Size(948, 633)
        Me.UltraTabControlMR1.TabIndex = 0
        Tab1.Key = "One-to-One Matching Rules"
        Tab1.TabPage = Me.UltraTabPageControl1
        Tab1.Text = "One-to-One Matching Rules"
        Tab2.TabPage = Me.UltraTabPageControl2
        Tab2.Text = "Many-to-Many Matching Rules"
        Tab3.TabPage = Me.UltraTabPageControl22
        Tab3.Text = "Categories (advanced)"
        Tab4.TabPage = Me.UltraTabPageControl12
        Tab4.Text = "Settings"
        Me.UltraTabControlMR1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {Tab1, Tab2, Tab3, Tab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(944, 607)
        '
        'UltraPopupControlContainer1
        '
        Me.UltraPopupControlContainer1.PopupControl = Me.UltraPictureBox1
        '
        'frmMatchingOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    End Sub

End Class
