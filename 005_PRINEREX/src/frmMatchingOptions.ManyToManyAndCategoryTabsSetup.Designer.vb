Partial Class frmMatchingOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMatchingOptions))
        Dim UltraTab186 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab187 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab189 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab44 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab45 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab46 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab47 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab48 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraFormattedLinkLabelSetOptions_From_DateTab.TabIndex = 81
        Me.UltraFormattedLinkLabelSetOptions_From_DateTab.TabStop = True
        Me.UltraFormattedLinkLabelSetOptions_From_DateTab.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.UltraFormattedLinkLabelSetOptions_From_DateTab.Value = "Set date range and amount tolerance"
        '
        'UltraFormattedLinkLabelDate
        '
        Me.UltraFormattedLinkLabelDate.Location = New System.Drawing.Point(47, 470)
        Me.UltraFormattedLinkLabelDate.Name = "UltraFormattedLinkLabelDate"
        Me.UltraFormattedLinkLabelDate.Size = New System.Drawing.Size(267, 17)
        Me.UltraFormattedLinkLabelDate.TabIndex = 80
        Me.UltraFormattedLinkLabelDate.TabStop = True
        Me.UltraFormattedLinkLabelDate.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.UltraFormattedLinkLabelDate.Value = "Help documentation on Date matching"
        '
        'UltraGroupBox7
        '
        Me.UltraGroupBox7.Controls.Add(Me.lblMatchingDateOnly)
        Me.UltraGroupBox7.Controls.Add(Me.UltraPictureBox4)
        Me.UltraGroupBox7.Controls.Add(Me.chkMMRule_MM_Date_3)
        Me.UltraGroupBox7.Controls.Add(Me.chkMMRule_1M_Date_10)
        Me.UltraGroupBox7.Location = New System.Drawing.Point(26, 255)
        Me.UltraGroupBox7.Name = "UltraGroupBox7"
        Me.UltraGroupBox7.Size = New System.Drawing.Size(892, 188)
        Me.UltraGroupBox7.TabIndex = 3
        Me.UltraGroupBox7.Text = "Groups on the Date Fields"
        '
        'lblMatchingDateOnly
        '
        Me.lblMatchingDateOnly.Location = New System.Drawing.Point(19, 104)
        Me.lblMatchingDateOnly.Name = "lblMatchingDateOnly"
        Me.lblMatchingDateOnly.Size = New System.Drawing.Size(276, 78)
        Me.lblMatchingDateOnly.TabIndex = 76
        Me.lblMatchingDateOnly.Text = "The summarized records are matched on Amount and the Matching field.  (screen shot" &
    " is a 1:M example)"
        '
        'UltraPictureBox4
        '
        Me.UltraPictureBox4.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox4.Image = CType(resources.GetObject("UltraPictureBox4.Image"), Object)
        Me.UltraPictureBox4.Location = New System.Drawing.Point(506, 23)
        Me.UltraPictureBox4.Name = "UltraPictureBox4"
        Me.UltraPictureBox4.Size = New System.Drawing.Size(378, 150)
        Me.UltraPictureBox4.TabIndex = 29
        '
        'chkMMRule_MM_Date_3
        '
        Me.chkMMRule_MM_Date_3.AutoSize = True
        Me.chkMMRule_MM_Date_3.Location = New System.Drawing.Point(19, 60)
        Me.chkMMRule_MM_Date_3.Name = "chkMMRule_MM_Date_3"
        Me.chkMMRule_MM_Date_3.Size = New System.Drawing.Size(248, 17)
        Me.chkMMRule_MM_Date_3.TabIndex = 28
        Me.chkMMRule_MM_Date_3.Text = "M:M Many Bank Records to Many GL Records"
        Me.chkMMRule_MM_Date_3.UseVisualStyleBackColor = True
        '
        'chkMMRule_1M_Date_10
        '
        Me.chkMMRule_1M_Date_10.AutoSize = True
        Me.chkMMRule_1M_Date_10.Location = New System.Drawing.Point(19, 39)
        Me.chkMMRule_1M_Date_10.Name = "chkMMRule_1M_Date_10"
        Me.chkMMRule_1M_Date_10.Size = New System.Drawing.Size(234, 17)
        Me.chkMMRule_1M_Date_10.TabIndex = 27
        Me.chkMMRule_1M_Date_10.Text = "1:M One Bank Record to Many GL Records"
        Me.chkMMRule_1M_Date_10.UseVisualStyleBackColor = True
        '
        'UltraGroupBox8
        '
        Me.UltraGroupBox8.Controls.Add(Me.lblMatchingDatewithCat)
        Me.UltraGroupBox8.Controls.Add(Me.UltraPictureBox5)
        Me.UltraGroupBox8.Controls.Add(Me.chkMMRule_MM_DateCat_5)
        Me.UltraGroupBox8.Controls.Add(Me.chkMMRule_1M_DateCat_9)
        Me.UltraGroupBox8.Location = New System.Drawing.Point(23, 34)
        Me.UltraGroupBox8.Name = "UltraGroupBox8"
        Me.UltraGroupBox8.Size = New System.Drawing.Size(895, 183)
        Me.UltraGroupBox8.TabIndex = 2
        Me.UltraGroupBox8.Text = "Groups on the Date and Category Fields. Categories must match."
        '
        'lblMatchingDatewithCat
        '
        Me.lblMatchingDatewithCat.Location = New System.Drawing.Point(30, 99)
        Me.lblMatchingDatewithCat.Name = "lblMatchingDatewithCat"
        Me.lblMatchingDatewithCat.Size = New System.Drawing.Size(276, 78)
        Me.lblMatchingDatewithCat.TabIndex = 74
        Me.lblMatchingDatewithCat.Text = "The summarized records are matched on Amount and the Matching field.  (screen shot" &
    " is a 1:M example)"
        '
        'UltraPictureBox5
        '
        Me.UltraPictureBox5.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox5.Image = CType(resources.GetObject("UltraPictureBox5.Image"), Object)
        Me.UltraPictureBox5.Location = New System.Drawing.Point(509, 27)
        Me.UltraPictureBox5.Name = "UltraPictureBox5"
        Me.UltraPictureBox5.Size = New System.Drawing.Size(378, 150)
        Me.UltraPictureBox5.TabIndex = 28
        '
        'chkMMRule_MM_DateCat_5
        '
        Me.chkMMRule_MM_DateCat_5.AutoSize = True
        Me.chkMMRule_MM_DateCat_5.Location = New System.Drawing.Point(31, 60)
        Me.chkMMRule_MM_DateCat_5.Name = "chkMMRule_MM_DateCat_5"
        Me.chkMMRule_MM_DateCat_5.Size = New System.Drawing.Size(248, 17)
        Me.chkMMRule_MM_DateCat_5.TabIndex = 27
        Me.chkMMRule_MM_DateCat_5.Text = "M:M Many Bank Records to Many GL Records"
        Me.chkMMRule_MM_DateCat_5.UseVisualStyleBackColor = True
        '
        'chkMMRule_1M_DateCat_9
        '
        Me.chkMMRule_1M_DateCat_9.AutoSize = True
        Me.chkMMRule_1M_DateCat_9.Location = New System.Drawing.Point(31, 37)
        Me.chkMMRule_1M_DateCat_9.Name = "chkMMRule_1M_DateCat_9"
        Me.chkMMRule_1M_DateCat_9.Size = New System.Drawing.Size(234, 17)
        Me.chkMMRule_1M_DateCat_9.TabIndex = 26
        Me.chkMMRule_1M_DateCat_9.Text = "1:M One Bank Record to Many GL Records"
        Me.chkMMRule_1M_DateCat_9.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl6
        '
        Me.UltraTabPageControl6.Controls.Add(Me.UltraPanel6)
        Me.UltraTabPageControl6.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Size = New System.Drawing.Size(936, 499)
        '
        'UltraPanel6.ClientArea
        '
        Me.UltraPanel6.ClientArea.Controls.Add(Me.cmdHelpMantoMany4ofx)
        Me.UltraPanel6.ClientArea.Controls.Add(Me.UltraFormattedLinkLabel2)
        Me.UltraPanel6.ClientArea.Controls.Add(Me.UltraGroupBox9)
        Me.UltraPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel6.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel6.Name = "UltraPanel6"
        Me.UltraPanel6.Size = New System.Drawing.Size(936, 499)
        Me.UltraPanel6.TabIndex = 0
        '
        'cmdHelpMantoMany4ofx
        '
        Me.cmdHelpMantoMany4ofx.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelpMantoMany4ofx.Name = "cmdHelpMantoMany4ofx"
        Me.cmdHelpMantoMany4ofx.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany4ofx.TabIndex = 87
        Me.cmdHelpMantoMany4ofx.TabStop = True
        Me.cmdHelpMantoMany4ofx.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.cmdHelpMantoMany4ofx.Value = "Help on this page"
        '
        'UltraFormattedLinkLabel2
        '
        Me.UltraFormattedLinkLabel2.Location = New System.Drawing.Point(43, 250)
        Me.UltraFormattedLinkLabel2.Name = "UltraFormattedLinkLabel2"
        Me.UltraFormattedLinkLabel2.Size = New System.Drawing.Size(267, 17)
        Me.UltraFormattedLinkLabel2.TabIndex = 81
        Me.UltraFormattedLinkLabel2.TabStop = True
        Me.UltraFormattedLinkLabel2.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.UltraFormattedLinkLabel2.Value = "Help documentation on Check matching"
        '
        'UltraGroupBox9
        '
        Me.UltraGroupBox9.Controls.Add(Me.lblMatchingChecknumber)
        Me.UltraGroupBox9.Controls.Add(Me.UltraPictureBox6)
        Me.UltraGroupBox9.Controls.Add(Me.chkMMRule_MM_Check_2)
        Me.UltraGroupBox9.Location = New System.Drawing.Point(31, 44)
        Me.UltraGroupBox9.Name = "UltraGroupBox9"
        Me.UltraGroupBox9.Size = New System.Drawing.Size(889, 183)
        Me.UltraGroupBox9.TabIndex = 3
        Me.UltraGroupBox9.Text = "Groups on the Check Number Fields"
        '
        'lblMatchingChecknumber
        '
        Me.lblMatchingChecknumber.Location = New System.Drawing.Point(30, 99)
        Me.lblMatchingChecknumber.Name = "lblMatchingChecknumber"
        Me.lblMatchingChecknumber.Size = New System.Drawing.Size(276, 78)
        Me.lblMatchingChecknumber.TabIndex = 74
        Me.lblMatchingChecknumber.Text = "The summarized records are matched on Amount and the Matching field.  (screen shot" &
    " is a 1:M example)"
        '
        'UltraPictureBox6
        '
        Me.UltraPictureBox6.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox6.Image = CType(resources.GetObject("UltraPictureBox6.Image"), Object)
        Me.UltraPictureBox6.Location = New System.Drawing.Point(499, 27)
        Me.UltraPictureBox6.Name = "UltraPictureBox6"
        Me.UltraPictureBox6.Size = New System.Drawing.Size(378, 150)
        Me.UltraPictureBox6.TabIndex = 28
        '
        'chkMMRule_MM_Check_2
        '
        Me.chkMMRule_MM_Check_2.AutoSize = True
        Me.chkMMRule_MM_Check_2.Location = New System.Drawing.Point(31, 60)
        Me.chkMMRule_MM_Check_2.Name = "chkMMRule_MM_Check_2"
        Me.chkMMRule_MM_Check_2.Size = New System.Drawing.Size(248, 17)
        Me.chkMMRule_MM_Check_2.TabIndex = 27
        Me.chkMMRule_MM_Check_2.Text = "M:M Many Bank Records to Many GL Records"
        Me.chkMMRule_MM_Check_2.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl7
        '
        Me.UltraTabPageControl7.Controls.Add(Me.UltraPanel7)
        Me.UltraTabPageControl7.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl7.Name = "UltraTabPageControl7"
        Me.UltraTabPageControl7.Size = New System.Drawing.Size(936, 499)
        '
        'UltraPanel7.ClientArea
        '
        Me.UltraPanel7.ClientArea.Controls.Add(Me.UltraTabControlMMSettings)
        Me.UltraPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel7.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel7.Name = "UltraPanel7"
        Me.UltraPanel7.Size = New System.Drawing.Size(936, 499)
        Me.UltraPanel7.TabIndex = 0
        '
        'UltraTabControlMMSettings
        '
        Me.UltraTabControlMMSettings.Controls.Add(Me.UltraTabSharedControlsPage3)
        Me.UltraTabControlMMSettings.Controls.Add(Me.UltraTabPageControl9)
        Me.UltraTabControlMMSettings.Controls.Add(Me.UltraTabPageControl10)
        Me.UltraTabControlMMSettings.Controls.Add(Me.UltraTabPageControl11)
        Me.UltraTabControlMMSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControlMMSettings.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControlMMSettings.Name = "UltraTabControlMMSettings"
        Me.UltraTabControlMMSettings.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.UltraTabControlMMSettings.Size = New System.Drawing.Size(936, 499)
        Me.UltraTabControlMMSettings.TabIndex = 1
        UltraTab186.Key = "Tolerances"
        UltraTab186.TabPage = Me.UltraTabPageControl9
        UltraTab186.Text = "Tolerances"
        UltraTab187.Key = "Sites"
        UltraTab187.TabPage = Me.UltraTabPageControl10
        UltraTab187.Text = "Sites"
        UltraTab189.Key = "General"
        UltraTab189.TabPage = Me.UltraTabPageControl11
        UltraTab189.Text = "General"
        Me.UltraTabControlMMSettings.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab186, UltraTab187, UltraTab189})
        '
        'UltraTabSharedControlsPage3
        '
        Me.UltraTabSharedControlsPage3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
        Me.UltraTabSharedControlsPage3.Size = New System.Drawing.Size(932, 473)
        '
        'UltraTabPageControl23
        '
        Me.UltraTabPageControl23.Controls.Add(Me.UltraPanel17)
        Me.UltraTabPageControl23.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl23.Name = "UltraTabPageControl23"
        Me.UltraTabPageControl23.Size = New System.Drawing.Size(940, 581)
        '
        'UltraPanel17.ClientArea
        '
        Me.UltraPanel17.ClientArea.Controls.Add(Me.cmdHelpMantoMany8ofx)
        Me.UltraPanel17.ClientArea.Controls.Add(Me.UltraPictureBox7)
        Me.UltraPanel17.ClientArea.Controls.Add(Me.PictureBox1)
        Me.UltraPanel17.ClientArea.Controls.Add(Me.lblCategoryOverviewHeader)
        Me.UltraPanel17.ClientArea.Controls.Add(Me.lblCategoriesOverviewBody)
        Me.UltraPanel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel17.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel17.Name = "UltraPanel17"
        Me.UltraPanel17.Size = New System.Drawing.Size(940, 581)
        Me.UltraPanel17.TabIndex = 0
        '
        'cmdHelpMantoMany8ofx
        '
        Me.cmdHelpMantoMany8ofx.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelpMantoMany8ofx.Name = "cmdHelpMantoMany8ofx"
        Me.cmdHelpMantoMany8ofx.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany8ofx.TabIndex = 90
        Me.cmdHelpMantoMany8ofx.TabStop = True
        Me.cmdHelpMantoMany8ofx.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.cmdHelpMantoMany8ofx.Value = "Help on this page"
        '
        'UltraPictureBox7
        '
        Me.UltraPictureBox7.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox7.Image = CType(resources.GetObject("UltraPictureBox7.Image"), Object)
        Me.UltraPictureBox7.Location = New System.Drawing.Point(509, 127)
        Me.UltraPictureBox7.Name = "UltraPictureBox7"
        Me.UltraPictureBox7.Size = New System.Drawing.Size(378, 150)
        Me.UltraPictureBox7.TabIndex = 77
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.list_bullets_40px
        Me.PictureBox1.Location = New System.Drawing.Point(36, 28)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(61, 57)
        Me.PictureBox1.TabIndex = 76
        Me.PictureBox1.TabStop = False
        '
        'lblCategoryOverviewHeader
        '
        Me.lblCategoryOverviewHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoryOverviewHeader.Location = New System.Drawing.Point(119, 40)
        Me.lblCategoryOverviewHeader.Name = "lblCategoryOverviewHeader"
        Me.lblCategoryOverviewHeader.Size = New System.Drawing.Size(753, 37)
        Me.lblCategoryOverviewHeader.TabIndex = 75
        Me.lblCategoryOverviewHeader.Text = "Categories (advanced) - Overview"
        '
        'lblCategoriesOverviewBody
        '
        Me.lblCategoriesOverviewBody.Location = New System.Drawing.Point(48, 144)
        Me.lblCategoriesOverviewBody.Name = "lblCategoriesOverviewBody"
        Me.lblCategoriesOverviewBody.Size = New System.Drawing.Size(426, 348)
        Me.lblCategoriesOverviewBody.TabIndex = 74
        Me.lblCategoriesOverviewBody.Text = "Assign records into categories to provide greater confidence in matching.   For e" &
    "xample, if a com"
        '
        'UltraTabPageControl24
        '
        Me.UltraTabPageControl24.Controls.Add(Me.UltraPanel3)
        Me.UltraTabPageControl24.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl24.Name = "UltraTabPageControl24"
        Me.UltraTabPageControl24.Size = New System.Drawing.Size(940, 581)
        '
        'UltraPanel3.ClientArea
        '
        Me.UltraPanel3.ClientArea.Controls.Add(Me.cmdHelpMantoMany6ofx)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.cmdHelpCategoryRules)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.cmdSaveandRerunCatRules_v4)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.SaveCategoryRules)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.UltraGroupBoxCategories)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.cmdSaveandRerun)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.lblDisabled)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.cmdSave)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.chkRulesOnOff)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.UltraTabControl1)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.lblInstructions)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.PictureBox1Categories)
        Me.UltraPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel3.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel3.Name = "UltraPanel3"
        Me.UltraPanel3.Size = New System.Drawing.Size(940, 581)
        Me.UltraPanel3.TabIndex = 1
        '
        'cmdHelpMantoMany6ofx
        '
        Me.cmdHelpMantoMany6ofx.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelpMantoMany6ofx.Name = "cmdHelpMantoMany6ofx"
        Me.cmdHelpMantoMany6ofx.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany6ofx.TabIndex = 89
        Me.cmdHelpMantoMany6ofx.TabStop = True
        Me.cmdHelpMantoMany6ofx.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.cmdHelpMantoMany6ofx.Value = "Help on this page"
        '
        'cmdHelpCategoryRules
        '
        Me.cmdHelpCategoryRules.Location = New System.Drawing.Point(692, 538)
        Me.cmdHelpCategoryRules.Name = "cmdHelpCategoryRules"
        Me.cmdHelpCategoryRules.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpCategoryRules.TabIndex = 83
        Me.cmdHelpCategoryRules.TabStop = True
        Me.cmdHelpCategoryRules.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.cmdHelpCategoryRules.Value = "Help on this page"
        '
        'cmdSaveandRerunCatRules_v4
        '
        Me.cmdSaveandRerunCatRules_v4.Location = New System.Drawing.Point(227, 486)
        Me.cmdSaveandRerunCatRules_v4.Name = "cmdSaveandRerunCatRules_v4"
        Me.cmdSaveandRerunCatRules_v4.Size = New System.Drawing.Size(248, 39)
        Me.cmdSaveandRerunCatRules_v4.TabIndex = 61
        Me.cmdSaveandRerunCatRules_v4.Text = "Save and rerun against unmatched records"
        '
        'SaveCategoryRules
        '
        Me.SaveCategoryRules.Location = New System.Drawing.Point(670, 484)
        Me.SaveCategoryRules.Name = "SaveCategoryRules"
        Me.SaveCategoryRules.Size = New System.Drawing.Size(147, 39)
        Me.SaveCategoryRules.TabIndex = 60
        Me.SaveCategoryRules.Text = "Save Category Rules"
        '
        'UltraGroupBoxCategories
        '
        Me.UltraGroupBoxCategories.Controls.Add(Me.chkViewConditional)
        Me.UltraGroupBoxCategories.Controls.Add(Me.chkViewTestCopy)
        Me.UltraGroupBoxCategories.Controls.Add(Me.chkViewTest3rd)
        Me.UltraGroupBoxCategories.Controls.Add(Me.chkViewTest2nd)
        Me.UltraGroupBoxCategories.Location = New System.Drawing.Point(417, 94)
        Me.UltraGroupBoxCategories.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraGroupBoxCategories.Name = "UltraGroupBoxCategories"
        Me.UltraGroupBoxCategories.Size = New System.Drawing.Size(468, 45)
        Me.UltraGroupBoxCategories.TabIndex = 19
        Me.UltraGroupBoxCategories.Text = "View (advanced)"
        '
        'chkViewConditional
        '
        Me.chkViewConditional.Location = New System.Drawing.Point(322, 21)
        Me.chkViewConditional.Name = "chkViewConditional"
        Me.chkViewConditional.Size = New System.Drawing.Size(132, 20)
        Me.chkViewConditional.TabIndex = 10
        Me.chkViewConditional.Text = "Conditional/System"
        Me.chkViewConditional.UseVisualStyleBackColor = True
        '
        'chkViewTestCopy
        '
        Me.chkViewTestCopy.Location = New System.Drawing.Point(221, 21)
        Me.chkViewTestCopy.Name = "chkViewTestCopy"
        Me.chkViewTestCopy.Size = New System.Drawing.Size(90, 20)
        Me.chkViewTestCopy.TabIndex = 9
        Me.chkViewTestCopy.Text = "Copy/Extract"
        Me.chkViewTestCopy.UseVisualStyleBackColor = True
        '
        'chkViewTest3rd
        '
        Me.chkViewTest3rd.Location = New System.Drawing.Point(121, 21)
        Me.chkViewTest3rd.Name = "chkViewTest3rd"
        Me.chkViewTest3rd.Size = New System.Drawing.Size(89, 20)
        Me.chkViewTest3rd.TabIndex = 8
        Me.chkViewTest3rd.Text = "3rd Clause"
        Me.chkViewTest3rd.UseVisualStyleBackColor = True
        '
        'chkViewTest2nd
        '
        Me.chkViewTest2nd.Location = New System.Drawing.Point(18, 21)
        Me.chkViewTest2nd.Name = "chkViewTest2nd"
        Me.chkViewTest2nd.Size = New System.Drawing.Size(90, 20)
        Me.chkViewTest2nd.TabIndex = 7
        Me.chkViewTest2nd.Text = "2nd Clause"
        Me.chkViewTest2nd.UseVisualStyleBackColor = True
        '
        'cmdSaveandRerun
        '
        Me.cmdSaveandRerun.Location = New System.Drawing.Point(158, 477)
        Me.cmdSaveandRerun.Name = "cmdSaveandRerun"
        Me.cmdSaveandRerun.Size = New System.Drawing.Size(50, 33)
        Me.cmdSaveandRerun.TabIndex = 18
        Me.cmdSaveandRerun.Text = "Save and rerun against unmatched records"
        Me.cmdSaveandRerun.UseVisualStyleBackColor = False
        Me.cmdSaveandRerun.Visible = False
        '
        'lblDisabled
        '
        Me.lblDisabled.AutoSize = True
        Me.lblDisabled.Location = New System.Drawing.Point(520, 498)
        Me.lblDisabled.Name = "lblDisabled"
        Me.lblDisabled.Size = New System.Drawing.Size(126, 13)
        Me.lblDisabled.TabIndex = 17
        Me.lblDisabled.Text = "Save disabled in desktop"
        Me.lblDisabled.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(84, 479)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(47, 33)
        Me.cmdSave.TabIndex = 15
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.Visible = False
        '
        'chkRulesOnOff
        '
        Me.chkRulesOnOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRulesOnOff.Location = New System.Drawing.Point(222, 92)
        Me.chkRulesOnOff.Name = "chkRulesOnOff"
        Me.chkRulesOnOff.Size = New System.Drawing.Size(164, 20)
        Me.chkRulesOnOff.TabIndex = 14
        Me.chkRulesOnOff.Text = "Turn on Categorization"
        Me.chkRulesOnOff.UseVisualStyleBackColor = True
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage5)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl14)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl15)
        Me.UltraTabControl1.Location = New System.Drawing.Point(55, 147)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage5
        Me.UltraTabControl1.Size = New System.Drawing.Size(778, 300)
        Me.UltraTabControl1.TabIndex = 13
        Appearance29.ForeColor = System.Drawing.Color.Purple
        UltraTab7.Appearance = Appearance29
        UltraTab7.Key = "Bank"
        UltraTab7.TabPage = Me.UltraTabPageControl14
        UltraTab7.Text = "Bank"
        Appearance30.ForeColor = System.Drawing.Color.Blue
        UltraTab8.Appearance = Appearance30
        UltraTab8.Key = "GL"
        UltraTab8.TabPage = Me.UltraTabPageControl15
        UltraTab8.Text = "G/L"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab7, UltraTab8})
        '
        'UltraTabSharedControlsPage5
        '
        Me.UltraTabSharedControlsPage5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage5.Name = "UltraTabSharedControlsPage5"
        Me.UltraTabSharedControlsPage5.Size = New System.Drawing.Size(774, 274)
        '
        'lblInstructions
        '
        Me.lblInstructions.AutoSize = True
        Me.lblInstructions.Location = New System.Drawing.Point(176, 37)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(470, 13)
        Me.lblInstructions.TabIndex = 12
        Me.lblInstructions.Text = "This form enables you to set up rules which will classify records into groups for" &
    " matching purposes. "
        '
        'PictureBox1Categories
        '
        Me.PictureBox1Categories.Image = My.Resources.Resources.inventory_table64
        Me.PictureBox1Categories.Location = New System.Drawing.Point(84, 26)
        Me.PictureBox1Categories.Name = "PictureBox1Categories"
        Me.PictureBox1Categories.Size = New System.Drawing.Size(77, 81)
        Me.PictureBox1Categories.TabIndex = 16
        Me.PictureBox1Categories.TabStop = False
        '
        'UltraTabPageControl25
        '
        Me.UltraTabPageControl25.Controls.Add(Me.UltraPanel8)
        Me.UltraTabPageControl25.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl25.Name = "UltraTabPageControl25"
        Me.UltraTabPageControl25.Size = New System.Drawing.Size(940, 581)
        '
        'UltraPanel8.ClientArea
        '
        Me.UltraPanel8.ClientArea.Controls.Add(Me.cmdUpdateCategoriesinRules)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.cmdHelpMantoMany7ofx)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.cmdHelpCategoryListing)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.cmdSaveCatList_v4)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.cmdDisplayRecordTypeNumber2CatList)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.PictureBox1CatList)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.cmdSaveCatList)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.UltraTabControl1CatList)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.UltraLabel1CatList)
        Me.UltraPanel8.ClientArea.Controls.Add(Me.lblMainCatList)
        Me.UltraPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel8.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel8.Name = "UltraPanel8"
        Me.UltraPanel8.Size = New System.Drawing.Size(940, 581)
        Me.UltraPanel8.TabIndex = 1
        '
        'cmdUpdateCategoriesinRules
        '
        Me.cmdUpdateCategoriesinRules.Location = New System.Drawing.Point(86, 494)
        Me.cmdUpdateCategoriesinRules.Name = "cmdUpdateCategoriesinRules"
        Me.cmdUpdateCategoriesinRules.Size = New System.Drawing.Size(160, 17)
        Me.cmdUpdateCategoriesinRules.TabIndex = 91
        Me.cmdUpdateCategoriesinRules.TabStop = True
        Me.cmdUpdateCategoriesinRules.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.cmdUpdateCategoriesinRules.Value = "Update Categories in Rules"
        Me.cmdUpdateCategoriesinRules.Visible = False
        '
        'cmdHelpMantoMany7ofx
        '
        Me.cmdHelpMantoMany7ofx.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelpMantoMany7ofx.Name = "cmdHelpMantoMany7ofx"
        Me.cmdHelpMantoMany7ofx.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany7ofx.TabIndex = 90
        Me.cmdHelpMantoMany7ofx.TabStop = True
        Me.cmdHelpMantoMany7ofx.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.cmdHelpMantoMany7ofx.Value = "Help on this page"
        '
        'cmdHelpCategoryListing
        '
        Me.cmdHelpCategoryListing.Location = New System.Drawing.Point(573, 534)
        Me.cmdHelpCategoryListing.Name = "cmdHelpCategoryListing"
        Me.cmdHelpCategoryListing.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpCategoryListing.TabIndex = 84
        Me.cmdHelpCategoryListing.TabStop = True
        Me.cmdHelpCategoryListing.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.cmdHelpCategoryListing.Value = "Help on this page"
        Me.cmdHelpCategoryListing.Visible = False
        '
        'cmdSaveCatList_v4
        '
        Me.cmdSaveCatList_v4.Location = New System.Drawing.Point(577, 482)
        Me.cmdSaveCatList_v4.Name = "cmdSaveCatList_v4"
        Me.cmdSaveCatList_v4.Size = New System.Drawing.Size(76, 35)
        Me.cmdSaveCatList_v4.TabIndex = 22
        Me.cmdSaveCatList_v4.Text = "Save List"
        '
        'cmdDisplayRecordTypeNumber2CatList
        '
        Me.cmdDisplayRecordTypeNumber2CatList.Location = New System.Drawing.Point(291, 494)
        Me.cmdDisplayRecordTypeNumber2CatList.Name = "cmdDisplayRecordTypeNumber2CatList"
        Me.cmdDisplayRecordTypeNumber2CatList.Size = New System.Drawing.Size(162, 17)
        Me.cmdDisplayRecordTypeNumber2CatList.TabIndex = 20
        Me.cmdDisplayRecordTypeNumber2CatList.TabStop = True
        Me.cmdDisplayRecordTypeNumber2CatList.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.ClickableText
        Me.cmdDisplayRecordTypeNumber2CatList.Value = "Display Numerical Equivalent"
        '
        'PictureBox1CatList
        '
        Me.PictureBox1CatList.Image = My.Resources.Resources.list_bullets64
        Me.PictureBox1CatList.Location = New System.Drawing.Point(198, 34)
        Me.PictureBox1CatList.Name = "PictureBox1CatList"
        Me.PictureBox1CatList.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox1CatList.TabIndex = 18
        Me.PictureBox1CatList.TabStop = False
        '
        'cmdSaveCatList
        '
        Me.cmdSaveCatList.Location = New System.Drawing.Point(471, 479)
        Me.cmdSaveCatList.Name = "cmdSaveCatList"
        Me.cmdSaveCatList.Size = New System.Drawing.Size(77, 38)
        Me.cmdSaveCatList.TabIndex = 17
        Me.cmdSaveCatList.Text = "Save"
        Me.cmdSaveCatList.UseVisualStyleBackColor = True
        Me.cmdSaveCatList.Visible = False
        '
        'UltraTabControl1CatList
        '
        Me.UltraTabControl1CatList.Controls.Add(Me.UltraTabSharedControlsPage6)
        Me.UltraTabControl1CatList.Controls.Add(Me.UltraTabPageControl16)
        Me.UltraTabControl1CatList.Controls.Add(Me.UltraTabPageControl17)
        Me.UltraTabControl1CatList.Location = New System.Drawing.Point(291, 128)
        Me.UltraTabControl1CatList.Name = "UltraTabControl1CatList"
        Me.UltraTabControl1CatList.SharedControlsPage = Me.UltraTabSharedControlsPage6
        Me.UltraTabControl1CatList.Size = New System.Drawing.Size(346, 280)
        Me.UltraTabControl1CatList.TabIndex = 15
        UltraTab44.TabPage = Me.UltraTabPageControl16
        UltraTab44.Text = "Transaction Types"
        UltraTab45.Key = "CatList"
        UltraTab45.TabPage = Me.UltraTabPageControl17
        UltraTab45.Text = "G/LCatList"
        UltraTab45.Visible = False
        Me.UltraTabControl1CatList.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab44, UltraTab45})
        '
        'UltraTabSharedControlsPage6
        '
        Me.UltraTabSharedControlsPage6.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage6.Name = "UltraTabSharedControlsPage6"
        Me.UltraTabSharedControlsPage6.Size = New System.Drawing.Size(342, 254)
        '
        'UltraLabel1CatList
        '
        Me.UltraLabel1CatList.Location = New System.Drawing.Point(291, 103)
        Me.UltraLabel1CatList.Name = "UltraLabel1CatList"
        Me.UltraLabel1CatList.Size = New System.Drawing.Size(174, 22)
        Me.UltraLabel1CatList.TabIndex = 21
        Me.UltraLabel1CatList.Text = "Edit any name and click 'Save'."
        '
        'lblMainCatList
        '
        Me.lblMainCatList.Location = New System.Drawing.Point(326, 41)
        Me.lblMainCatList.Name = "lblMainCatList"
        Me.lblMainCatList.Size = New System.Drawing.Size(296, 28)
        Me.lblMainCatList.TabIndex = 14
        Me.lblMainCatList.Text = "Use this form to maintain your list of Transaction Types."
        '
        'UltraTabPageControl26
        '
        Me.UltraTabPageControl26.Controls.Add(Me.UltraTabControl4)
        Me.UltraTabPageControl26.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl26.Name = "UltraTabPageControl26"
        Me.UltraTabPageControl26.Size = New System.Drawing.Size(940, 581)
        '
        'UltraTabControl4
        '
        Me.UltraTabControl4.Controls.Add(Me.UltraTabSharedControlsPage9)
        Me.UltraTabControl4.Controls.Add(Me.UltraTabPageControl27)
        Me.UltraTabControl4.Controls.Add(Me.UltraTabPageControl29)
        Me.UltraTabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl4.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl4.Name = "UltraTabControl4"
        Me.UltraTabControl4.SharedControlsPage = Me.UltraTabSharedControlsPage9
        Me.UltraTabControl4.Size = New System.Drawing.Size(940, 581)
        Me.UltraTabControl4.TabIndex = 0
        UltraTab46.TabPage = Me.UltraTabPageControl29
        UltraTab46.Text = "Common"
        UltraTab1.TabPage = Me.UltraTabPageControl27
        UltraTab1.Text = "Advanced (rare)"
        Me.UltraTabControl4.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab46, UltraTab1})
        '
        'UltraTabSharedControlsPage9
        '
        Me.UltraTabSharedControlsPage9.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage9.Name = "UltraTabSharedControlsPage9"
        Me.UltraTabSharedControlsPage9.Size = New System.Drawing.Size(936, 555)
        '
        'UltraTabPageControl28
        '
        Me.UltraTabPageControl28.Controls.Add(Me.UltraPanel16)
        Me.UltraTabPageControl28.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl28.Name = "UltraTabPageControl28"
        Me.UltraTabPageControl28.Size = New System.Drawing.Size(940, 581)
        '
        'UltraPanel16.ClientArea
        '
        Me.UltraPanel16.ClientArea.Controls.Add(Me.UltraGroupBox17)
        Me.UltraPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel16.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel16.Name = "UltraPanel16"
        Me.UltraPanel16.Size = New System.Drawing.Size(940, 581)
        Me.UltraPanel16.TabIndex = 0
        '
        'UltraGroupBox17
        '
        Me.UltraGroupBox17.Location = New System.Drawing.Point(218, 162)
        Me.UltraGroupBox17.Name = "UltraGroupBox17"
        Me.UltraGroupBox17.Size = New System.Drawing.Size(332, 109)
        Me.UltraGroupBox17.TabIndex = 0
        Me.UltraGroupBox17.Text = "UltraGroupBox17"
        '
        'UltraTabPageControl8
        '
        Me.UltraTabPageControl8.Controls.Add(Me.UltraPanel19)
        Me.UltraTabPageControl8.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        Me.UltraTabPageControl8.Size = New System.Drawing.Size(931, 471)
        '
        'UltraPanel19.ClientArea
        '
        Me.UltraPanel19.ClientArea.Controls.Add(Me.UltraGroupBox19)
        Me.UltraPanel19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel19.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel19.Name = "UltraPanel19"
        Me.UltraPanel19.Size = New System.Drawing.Size(931, 471)
        Me.UltraPanel19.TabIndex = 2
        '
        'UltraGroupBox19
        '
        Me.UltraGroupBox19.Controls.Add(Me.chkDisplay1PeriodOptionGL)
        Me.UltraGroupBox19.Controls.Add(Me.chkSuppressMoreThan1PeriodWarning)
        Me.UltraGroupBox19.Controls.Add(Me.chkDisplay1PeriodOptionBank)
        Me.UltraGroupBox19.Location = New System.Drawing.Point(25, 62)
        Me.UltraGroupBox19.Name = "UltraGroupBox19"
        Me.UltraGroupBox19.Size = New System.Drawing.Size(853, 112)
        Me.UltraGroupBox19.TabIndex = 86
        Me.UltraGroupBox19.Text = "Import Options"
        '
        'chkDisplay1PeriodOptionGL
        '
        Me.chkDisplay1PeriodOptionGL.Location = New System.Drawing.Point(35, 78)
        Me.chkDisplay1PeriodOptionGL.Name = "chkDisplay1PeriodOptionGL"
        Me.chkDisplay1PeriodOptionGL.Size = New System.Drawing.Size(543, 20)
        Me.chkDisplay1PeriodOptionGL.TabIndex = 32
        Me.chkDisplay1PeriodOptionGL.Text = "Display the option to assign transactions to a single period during G/L import. (" &
    "Default unchecked)."
        Me.chkDisplay1PeriodOptionGL.UseVisualStyleBackColor = True
        '
        'chkSuppressMoreThan1PeriodWarning
        '
        Me.chkSuppressMoreThan1PeriodWarning.Location = New System.Drawing.Point(35, 27)
        Me.chkSuppressMoreThan1PeriodWarning.Name = "chkSuppressMoreThan1PeriodWarning"
        Me.chkSuppressMoreThan1PeriodWarning.Size = New System.Drawing.Size(409, 18)
        Me.chkSuppressMoreThan1PeriodWarning.TabIndex = 30
        Me.chkSuppressMoreThan1PeriodWarning.Text = "Suppress warning if importing into more than one period. (Default unchecked)."
        Me.chkSuppressMoreThan1PeriodWarning.UseVisualStyleBackColor = True
        '
        'chkDisplay1PeriodOptionBank
        '
        Me.chkDisplay1PeriodOptionBank.Location = New System.Drawing.Point(35, 52)
        Me.chkDisplay1PeriodOptionBank.Name = "chkDisplay1PeriodOptionBank"
        Me.chkDisplay1PeriodOptionBank.Size = New System.Drawing.Size(543, 20)
        Me.chkDisplay1PeriodOptionBank.TabIndex = 31
        Me.chkDisplay1PeriodOptionBank.Text = "Display the option to assign transactions to a single period during Bank import. " &
    "(Default unchecked)."
        Me.chkDisplay1PeriodOptionBank.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl19
        '
        Me.UltraTabPageControl19.Controls.Add(Me.UltraTabControl2)
        Me.UltraTabPageControl19.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl19.Name = "UltraTabPageControl19"
        Me.UltraTabPageControl19.Size = New System.Drawing.Size(931, 471)
        '
        'UltraTabControl2
        '
        Me.UltraTabControl2.Controls.Add(Me.UltraTabSharedControlsPage7)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl20)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl21)
        Me.UltraTabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl2.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl2.Name = "UltraTabControl2"
        Me.UltraTabControl2.SharedControlsPage = Me.UltraTabSharedControlsPage7
        Me.UltraTabControl2.Size = New System.Drawing.Size(931, 471)
        Me.UltraTabControl2.TabIndex = 0
        UltraTab47.TabPage = Me.UltraTabPageControl20
        UltraTab47.Text = "Common"
        UltraTab48.TabPage = Me.UltraTabPageControl21
        UltraTab48.Text = "Advanced (not common)"
        Me.UltraTabControl2.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab47, UltraTab48})
        '
        'UltraTabSharedControlsPage7
        '
        Me.UltraTabSharedControlsPage7.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage7.Name = "UltraTabSharedControlsPage7"
        Me.UltraTabSharedControlsPage7.Size = New System.Drawing.Size(927, 445)
        '
        'UltraTabPageControl18
        '
        Me.UltraTabPageControl18.Controls.Add(Me.UltraPanel12)
        Me.UltraTabPageControl18.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl18.Name = "UltraTabPageControl18"
        Me.UltraTabPageControl18.Size = New System.Drawing.Size(931, 471)
        '
        'UltraPanel12.ClientArea
        '
        Me.UltraPanel12.ClientArea.Controls.Add(Me.UltraGroupBox14)
        Me.UltraPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel12.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel12.Name = "UltraPanel12"
        Me.UltraPanel12.Size = New System.Drawing.Size(931, 471)
        Me.UltraPanel12.TabIndex = 2
        '
        'UltraGroupBox14
        '
        Me.UltraGroupBox14.Controls.Add(Me.UltraLabel14)
        Me.UltraGroupBox14.Controls.Add(Me.UltraLabel12)
        Me.UltraGroupBox14.Controls.Add(Me.UltraLabel11)
        Me.UltraGroupBox14.Controls.Add(Me.CurEditorToleranceGL_GL)
        Me.UltraGroupBox14.Controls.Add(Me.CurEditorToleranceBank_Bank)
        Me.UltraGroupBox14.Controls.Add(Me.CurEditorToleranceBank_GL)
        Me.UltraGroupBox14.Location = New System.Drawing.Point(47, 50)
        Me.UltraGroupBox14.Name = "UltraGroupBox14"
        Me.UltraGroupBox14.Size = New System.Drawing.Size(765, 149)
        Me.UltraGroupBox14.TabIndex = 83
        Me.UltraGroupBox14.Text = "Tolerance Allowances for Manual Matching"
        '
        'UltraLabel14
        '
        Me.UltraLabel14.Location = New System.Drawing.Point(178, 117)
        Me.UltraLabel14.Name = "UltraLabel14"
        Me.UltraLabel14.Size = New System.Drawing.Size(263, 22)
        Me.UltraLabel14.TabIndex = 24
        Me.UltraLabel14.Text = "General Ledger to General Ledger Matching"
        '
        'UltraLabel12
        '
        Me.UltraLabel12.Location = New System.Drawing.Point(178, 90)
        Me.UltraLabel12.Name = "UltraLabel12"
        Me.UltraLabel12.Size = New System.Drawing.Size(263, 22)
        Me.UltraLabel12.TabIndex = 23
        Me.UltraLabel12.Text = "Bank to Bank Matching"
        '
        'UltraLabel11
        '
        Me.UltraLabel11.Location = New System.Drawing.Point(178, 37)
        Me.UltraLabel11.Name = "UltraLabel11"
        Me.UltraLabel11.Size = New System.Drawing.Size(263, 22)
        Me.UltraLabel11.TabIndex = 22
        Me.UltraLabel11.Text = "Bank to General Ledger Matching (most common)"
        '
        'CurEditorToleranceGL_GL
        '
        Me.CurEditorToleranceGL_GL.Location = New System.Drawing.Point(23, 113)
        Me.CurEditorToleranceGL_GL.MaskInput = "{currency:-9.2:c}"
        Me.CurEditorToleranceGL_GL.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CurEditorToleranceGL_GL.Name = "CurEditorToleranceGL_GL"
        Me.CurEditorToleranceGL_GL.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.CurEditorToleranceGL_GL.Size = New System.Drawing.Size(131, 21)
        Me.CurEditorToleranceGL_GL.TabIndex = 4
        '
        'CurEditorToleranceBank_Bank
        '
        Me.CurEditorToleranceBank_Bank.Location = New System.Drawing.Point(23, 86)
        Me.CurEditorToleranceBank_Bank.MaskInput = "{currency:-9.2:c}"
        Me.CurEditorToleranceBank_Bank.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CurEditorToleranceBank_Bank.Name = "CurEditorToleranceBank_Bank"
        Me.CurEditorToleranceBank_Bank.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.CurEditorToleranceBank_Bank.Size = New System.Drawing.Size(131, 21)
        Me.CurEditorToleranceBank_Bank.TabIndex = 3
        '
        'CurEditorToleranceBank_GL
        '
        Me.CurEditorToleranceBank_GL.Location = New System.Drawing.Point(23, 33)
        Me.CurEditorToleranceBank_GL.MaskInput = "{currency:-9.2:c}"
        Me.CurEditorToleranceBank_GL.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CurEditorToleranceBank_GL.Name = "CurEditorToleranceBank_GL"
        Me.CurEditorToleranceBank_GL.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.CurEditorToleranceBank_GL.Size = New System.Drawing.Size(131, 21)
        Me.CurEditorToleranceBank_GL.TabIndex = 2
        '
        'UltraTabPageControl13
        '
        Me.UltraTabPageControl13.Controls.Add(Me.UltraPanel10)
        Me.UltraTabPageControl13.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl13.Name = "UltraTabPageControl13"
        Me.UltraTabPageControl13.Size = New System.Drawing.Size(931, 471)
        '
        'UltraPanel10.ClientArea
        '
        Me.UltraPanel10.ClientArea.Controls.Add(Me.UltraPanel11)
        Me.UltraPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel10.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel10.Name = "UltraPanel10"
        Me.UltraPanel10.Size = New System.Drawing.Size(931, 471)
        Me.UltraPanel10.TabIndex = 1
        '
        'UltraPanel11
        '
        Me.UltraPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel11.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel11.Name = "UltraPanel11"
        Me.UltraPanel11.Size = New System.Drawing.Size(931, 471)
        Me.UltraPanel11.TabIndex = 1
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.UltraPanel1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
    End Sub
End Class
