Partial Class frmMatchingOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmdHelpMantoMany5ofx = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraGroupBox10 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.numMMLatest2 = New DevComponents.Editors.IntegerInput()
        Me.numMMEarliest2 = New DevComponents.Editors.IntegerInput()
        Me.curMMTolerance = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl10 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraGroupBox11 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl11 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraGroupBox12 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkMMLegacyText_MM_1 = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl14 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCBank = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuAddBankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteBankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplayBankMerchant = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcelBank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankRerun = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllBankRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabPageControl15 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCGL = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.mnuGL = New System.Windows.Forms.MenuStrip()
        Me.mnuAddGLRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteGLRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllGLRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplayMerchantGL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGLSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcelGL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGLRerun = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabPageControl16 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCBankCatList = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.MenuStrip1CatList = New System.Windows.Forms.MenuStrip()
        Me.mnuAddBankRowCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenameCatListMay22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteBankRowCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllBankRowsCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankSaveChangesCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1CatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcelCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabPageControl17 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCGLCatList = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.mnuGLCatList = New System.Windows.Forms.MenuStrip()
        Me.mnuAddGLRowCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteGLRowCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllGLRowsCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGLSaveChangesCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabPageControl29 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel20 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox21 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cmdClearCategoriesUnmatchedRecords = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblResetTransactionCategories = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl27 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel15 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox22 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkSuppressCatRulesPrompt = New System.Windows.Forms.CheckBox()
        Me.cmdSaveCategorySettingsRare_v2 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGroupBox18 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkCopyToDescriptionCatList = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl20 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel13 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox20 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel18 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkTrackConditional = New System.Windows.Forms.CheckBox()
        Me.UltraGroupBox16 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel15 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkExcludeSelectUnmatchedFromRematching = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl21 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel14 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox15 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel16 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkExcludeCategorizedFromAmountOnly = New System.Windows.Forms.CheckBox()
        Me.UltraGroupBox13 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkCreditCard = New System.Windows.Forms.CheckBox()
        Me.ChkManytoMany = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel18 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdHelpMantoMany1ofx = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblManyToManyBody = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel17 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.UltraPictureBox8 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel4 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdHelpMantoMany2ofx = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraFormattedLinkLabelSetOptions_From_MatchTab = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraFormattedLinkLabel1 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraGroupBox6 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblMatchingTextDoesNotMatch = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox3 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.chkMMRule_MM_GroupOnly_7 = New System.Windows.Forms.CheckBox()
        Me.chkMMRule_1M_GroupOnly_4 = New System.Windows.Forms.CheckBox()
        Me.UltraGroupBox5 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblMatchingTextMustMatch = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox2 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.chkMMRule_MM_UseText1_8 = New System.Windows.Forms.CheckBox()
        Me.chkMMRule_1M_UseText1_6 = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel5 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdHelpMantoMany3ofx = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraFormattedLinkLabelSetOptions_From_DateTab = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraFormattedLinkLabelDate = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraGroupBox7 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblMatchingDateOnly = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox4 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.chkMMRule_MM_Date_3 = New System.Windows.Forms.CheckBox()
        Me.chkMMRule_1M_Date_10 = New System.Windows.Forms.CheckBox()
        Me.UltraGroupBox8 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblMatchingDatewithCat = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox5 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.chkMMRule_MM_DateCat_5 = New System.Windows.Forms.CheckBox()
        Me.chkMMRule_1M_DateCat_9 = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel6 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdHelpMantoMany4ofx = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraFormattedLinkLabel2 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraGroupBox9 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblMatchingChecknumber = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox6 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.chkMMRule_MM_Check_2 = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel7 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraTabControlMMSettings = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl23 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel17 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdHelpMantoMany8ofx = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraPictureBox7 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblCategoryOverviewHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.lblCategoriesOverviewBody = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl24 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel3 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdHelpMantoMany6ofx = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdHelpCategoryRules = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdSaveandRerunCatRules_v4 = New Infragistics.Win.Misc.UltraButton()
        Me.SaveCategoryRules = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGroupBoxCategories = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkViewConditional = New System.Windows.Forms.CheckBox()
        Me.chkViewTestCopy = New System.Windows.Forms.CheckBox()
        Me.chkViewTest3rd = New System.Windows.Forms.CheckBox()
        Me.chkViewTest2nd = New System.Windows.Forms.CheckBox()
        Me.cmdSaveandRerun = New System.Windows.Forms.Button()
        Me.lblDisabled = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.chkRulesOnOff = New System.Windows.Forms.CheckBox()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage5 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.PictureBox1Categories = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl25 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel8 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdUpdateCategoriesinRules = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdHelpMantoMany7ofx = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdHelpCategoryListing = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdSaveCatList_v4 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDisplayRecordTypeNumber2CatList = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.PictureBox1CatList = New System.Windows.Forms.PictureBox()
        Me.cmdSaveCatList = New System.Windows.Forms.Button()
        Me.UltraTabControl1CatList = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage6 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraLabel1CatList = New Infragistics.Win.Misc.UltraLabel()
        Me.lblMainCatList = New System.Windows.Forms.Label()
        Me.UltraTabPageControl26 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage9 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl28 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel16 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox17 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel19 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox19 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkDisplay1PeriodOptionGL = New System.Windows.Forms.CheckBox()
        Me.chkSuppressMoreThan1PeriodWarning = New System.Windows.Forms.CheckBox()
        Me.chkDisplay1PeriodOptionBank = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl19 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage7 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl18 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel12 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox14 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.CurEditorToleranceGL_GL = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.CurEditorToleranceBank_Bank = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.CurEditorToleranceBank_GL = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.UltraTabPageControl13 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel10 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraPanel11 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel1 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdHelp1stPage = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.chkExcludeCategorizedFromAmountOnlyNew = New System.Windows.Forms.CheckBox()
        Me.lblAnchor = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.chkAlphaMatch = New System.Windows.Forms.CheckBox()
        Me.cmdMaxDaysv3_Amount = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.txtMaxNumofDaysAmount = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.numMinDays2 = New DevComponents.Editors.IntegerInput()
        Me.numMaxDays2 = New DevComponents.Editors.IntegerInput()
        Me.numMinDays = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.optAlpha = New System.Windows.Forms.RadioButton()
        Me.optNumeric = New System.Windows.Forms.RadioButton()
        Me.chkSiteNumber = New System.Windows.Forms.CheckBox()
        Me.chkAmountDateInclude = New System.Windows.Forms.CheckBox()
        Me.cmd108013Fields = New Infragistics.Win.Misc.UltraButton()
        Me.chkLegacyAmountMatching = New System.Windows.Forms.CheckBox()
        Me.chkMaxDays = New System.Windows.Forms.CheckBox()
        Me.chkMinDays = New System.Windows.Forms.CheckBox()
        Me.lblRequiredAdvanced = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraGroupBox4 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cmdMaxDaysv3_UserDefined = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtMaxNumofDaysIncremental = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkDate = New System.Windows.Forms.CheckBox()
        Me.numMaxDays = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.chkfuture2 = New System.Windows.Forms.CheckBox()
        Me.chkfuture1 = New System.Windows.Forms.CheckBox()
        Me.cmdFuture2 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCreditCard = New Infragistics.Win.Misc.UltraButton()
        Me.chkNonCheck = New System.Windows.Forms.CheckBox()
        Me.chkVoidtoIssue = New System.Windows.Forms.CheckBox()
        Me.chkChecktoCheck = New System.Windows.Forms.CheckBox()
        Me.cmdNonCheck = New Infragistics.Win.Misc.UltraButton()
        Me.cmdManytoMany = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAlphaMatch = New Infragistics.Win.Misc.UltraButton()
        Me.cmdVoidtoIssue = New Infragistics.Win.Misc.UltraButton()
        Me.cmdChecktoCheck = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkAmount2 = New System.Windows.Forms.CheckBox()
        Me.comboManytoMany = New System.Windows.Forms.ComboBox()
        Me.lblMatchRuleDesc = New System.Windows.Forms.Label()
        Me.cmdCloseNoSave = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSaveandClose = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkTransactionType = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel2 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdHelpMantoMany = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdSaveManyToMany = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabControlMR2 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl22 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage8 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl12 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel9 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdSaveTopLineTabSettings = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabControlMR3 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage4 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabControlMR1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraPopupControlContainer1 = New Infragistics.Win.Misc.UltraPopupControlContainer(Me.components)
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraGridExcelExporter2 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraTabPageControl9.SuspendLayout()
        CType(Me.UltraGroupBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox10.SuspendLayout()
        CType(Me.numMMLatest2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMMEarliest2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.curMMTolerance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl10.SuspendLayout()
        CType(Me.UltraGroupBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox11.SuspendLayout()
        Me.UltraTabPageControl11.SuspendLayout()
        CType(Me.UltraGroupBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox12.SuspendLayout()
        Me.UltraTabPageControl14.SuspendLayout()
        CType(Me.ugCCBank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.UltraTabPageControl15.SuspendLayout()
        CType(Me.ugCCGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuGL.SuspendLayout()
        Me.UltraTabPageControl16.SuspendLayout()
        CType(Me.ugCCBankCatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1CatList.SuspendLayout()
        Me.UltraTabPageControl17.SuspendLayout()
        CType(Me.ugCCGLCatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuGLCatList.SuspendLayout()
        Me.UltraTabPageControl29.SuspendLayout()
        Me.UltraPanel20.ClientArea.SuspendLayout()
        Me.UltraPanel20.SuspendLayout()
        CType(Me.UltraGroupBox21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox21.SuspendLayout()
        Me.UltraTabPageControl27.SuspendLayout()
        Me.UltraPanel15.ClientArea.SuspendLayout()
        Me.UltraPanel15.SuspendLayout()
        CType(Me.UltraGroupBox22, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox22.SuspendLayout()
        CType(Me.UltraGroupBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox18.SuspendLayout()
        Me.UltraTabPageControl20.SuspendLayout()
        Me.UltraPanel13.ClientArea.SuspendLayout()
        Me.UltraPanel13.SuspendLayout()
        CType(Me.UltraGroupBox20, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox20.SuspendLayout()
        CType(Me.UltraGroupBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox16.SuspendLayout()
        Me.UltraTabPageControl21.SuspendLayout()
        Me.UltraPanel14.ClientArea.SuspendLayout()
        Me.UltraPanel14.SuspendLayout()
        CType(Me.UltraGroupBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox15.SuspendLayout()
        CType(Me.UltraGroupBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox13.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.UltraPanel18.ClientArea.SuspendLayout()
        Me.UltraPanel18.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl4.SuspendLayout()
        Me.UltraPanel4.ClientArea.SuspendLayout()
        Me.UltraPanel4.SuspendLayout()
        CType(Me.UltraGroupBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox6.SuspendLayout()
        CType(Me.UltraGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox5.SuspendLayout()
        Me.UltraTabPageControl5.SuspendLayout()
        Me.UltraPanel5.ClientArea.SuspendLayout()
        Me.UltraPanel5.SuspendLayout()
        CType(Me.UltraGroupBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox7.SuspendLayout()
        CType(Me.UltraGroupBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox8.SuspendLayout()
        Me.UltraTabPageControl6.SuspendLayout()
        Me.UltraPanel6.ClientArea.SuspendLayout()
        Me.UltraPanel6.SuspendLayout()
        CType(Me.UltraGroupBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox9.SuspendLayout()
        Me.UltraTabPageControl7.SuspendLayout()
        Me.UltraPanel7.ClientArea.SuspendLayout()
        Me.UltraPanel7.SuspendLayout()
        CType(Me.UltraTabControlMMSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControlMMSettings.SuspendLayout()
        Me.UltraTabPageControl23.SuspendLayout()
        Me.UltraPanel17.ClientArea.SuspendLayout()
        Me.UltraPanel17.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl24.SuspendLayout()
        Me.UltraPanel3.ClientArea.SuspendLayout()
        Me.UltraPanel3.SuspendLayout()
        CType(Me.UltraGroupBoxCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBoxCategories.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        CType(Me.PictureBox1Categories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl25.SuspendLayout()
        Me.UltraPanel8.ClientArea.SuspendLayout()
        Me.UltraPanel8.SuspendLayout()
        CType(Me.PictureBox1CatList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1CatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1CatList.SuspendLayout()
        Me.UltraTabPageControl26.SuspendLayout()
        CType(Me.UltraTabControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl4.SuspendLayout()
        Me.UltraTabPageControl28.SuspendLayout()
        Me.UltraPanel16.ClientArea.SuspendLayout()
        Me.UltraPanel16.SuspendLayout()
        CType(Me.UltraGroupBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl8.SuspendLayout()
        Me.UltraPanel19.ClientArea.SuspendLayout()
        Me.UltraPanel19.SuspendLayout()
        CType(Me.UltraGroupBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox19.SuspendLayout()
        Me.UltraTabPageControl19.SuspendLayout()
        CType(Me.UltraTabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl2.SuspendLayout()
        Me.UltraTabPageControl18.SuspendLayout()
        Me.UltraPanel12.ClientArea.SuspendLayout()
        Me.UltraPanel12.SuspendLayout()
        CType(Me.UltraGroupBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox14.SuspendLayout()
        CType(Me.CurEditorToleranceGL_GL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CurEditorToleranceBank_Bank, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CurEditorToleranceBank_GL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl13.SuspendLayout()
        Me.UltraPanel10.ClientArea.SuspendLayout()
        Me.UltraPanel10.SuspendLayout()
        Me.UltraPanel11.SuspendLayout()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.UltraPanel1.ClientArea.SuspendLayout()
        Me.UltraPanel1.SuspendLayout()
        CType(Me.txtMaxNumofDaysAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinDays2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxDays2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox4.SuspendLayout()
        CType(Me.txtMaxNumofDaysIncremental, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.UltraPanel2.ClientArea.SuspendLayout()
        Me.UltraPanel2.SuspendLayout()
        CType(Me.UltraTabControlMR2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControlMR2.SuspendLayout()
        Me.UltraTabPageControl22.SuspendLayout()
        CType(Me.UltraTabControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl3.SuspendLayout()
        Me.UltraTabPageControl12.SuspendLayout()
        Me.UltraPanel9.ClientArea.SuspendLayout()
        Me.UltraPanel9.SuspendLayout()
        CType(Me.UltraTabControlMR3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControlMR3.SuspendLayout()
        CType(Me.UltraTabControlMR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControlMR1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl9
        '
        Me.UltraTabPageControl9.Controls.Add(Me.cmdHelpMantoMany5ofx)
        Me.UltraTabPageControl9.Controls.Add(Me.UltraGroupBox10)
        Me.UltraTabPageControl9.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        Me.UltraTabPageControl9.Size = New System.Drawing.Size(932, 473)
        '
        'cmdHelpMantoMany5ofx
        '
        Me.cmdHelpMantoMany5ofx.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelpMantoMany5ofx.Name = "cmdHelpMantoMany5ofx"
        Me.cmdHelpMantoMany5ofx.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany5ofx.TabIndex = 88
        Me.cmdHelpMantoMany5ofx.TabStop = True
        Me.cmdHelpMantoMany5ofx.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.cmdHelpMantoMany5ofx.Value = "Help on this page"
        '
        'UltraGroupBox10
        '
        Me.UltraGroupBox10.Controls.Add(Me.numMMLatest2)
        Me.UltraGroupBox10.Controls.Add(Me.numMMEarliest2)
        Me.UltraGroupBox10.Controls.Add(Me.curMMTolerance)
        Me.UltraGroupBox10.Controls.Add(Me.UltraLabel10)
        Me.UltraGroupBox10.Controls.Add(Me.UltraLabel9)
        Me.UltraGroupBox10.Controls.Add(Me.UltraLabel7)
        Me.UltraGroupBox10.Controls.Add(Me.UltraLabel6)
        Me.UltraGroupBox10.Controls.Add(Me.UltraLabel5)
        Me.UltraGroupBox10.Location = New System.Drawing.Point(75, 52)
        Me.UltraGroupBox10.Name = "UltraGroupBox10"
        Me.UltraGroupBox10.Size = New System.Drawing.Size(746, 275)
        Me.UltraGroupBox10.TabIndex = 80
        Me.UltraGroupBox10.Text = "Allowances (Tolerances) for Many-to-Many Rules"
        '
        'numMMLatest2
        '
        Me.numMMLatest2.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.numMMLatest2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.numMMLatest2.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.numMMLatest2.Location = New System.Drawing.Point(437, 61)
        Me.numMMLatest2.MinValue = -5000
        Me.numMMLatest2.Name = "numMMLatest2"
        Me.numMMLatest2.ShowUpDown = True
        Me.numMMLatest2.Size = New System.Drawing.Size(58, 20)
        Me.numMMLatest2.TabIndex = 93
        '
        'numMMEarliest2
        '
        Me.numMMEarliest2.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.numMMEarliest2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.numMMEarliest2.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.numMMEarliest2.Location = New System.Drawing.Point(437, 118)
        Me.numMMEarliest2.MinValue = -5000
        Me.numMMEarliest2.Name = "numMMEarliest2"
        Me.numMMEarliest2.ShowUpDown = True
        Me.numMMEarliest2.Size = New System.Drawing.Size(58, 20)
        Me.numMMEarliest2.TabIndex = 92
        '
        'curMMTolerance
        '
        Me.curMMTolerance.Location = New System.Drawing.Point(395, 198)
        Me.curMMTolerance.Name = "curMMTolerance"
        Me.curMMTolerance.Size = New System.Drawing.Size(100, 21)
        Me.curMMTolerance.TabIndex = 91
        '
        'UltraLabel10
        '
        Appearance1.FontData.BoldAsString = "True"
        Me.UltraLabel10.Appearance = Appearance1
        Me.UltraLabel10.Location = New System.Drawing.Point(19, 175)
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Size = New System.Drawing.Size(192, 17)
        Me.UltraLabel10.TabIndex = 87
        Me.UltraLabel10.Text = "Amount Tolerance.  For Date rules:"
        '
        'UltraLabel9
        '
        Appearance2.FontData.BoldAsString = "True"
        Me.UltraLabel9.Appearance = Appearance2
        Me.UltraLabel9.Location = New System.Drawing.Point(19, 41)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(387, 17)
        Me.UltraLabel9.TabIndex = 86
        Me.UltraLabel9.Text = "Date Range.  For Matching (Text1) and Date rules:"
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Location = New System.Drawing.Point(51, 202)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(315, 17)
        Me.UltraLabel7.TabIndex = 84
        Me.UltraLabel7.Text = "Amount +/- (above and below)"
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(51, 64)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(342, 17)
        Me.UltraLabel6.TabIndex = 83
        Me.UltraLabel6.Text = "The latest number of days the Bank Date can be after the G/L Date. "
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(51, 106)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(342, 32)
        Me.UltraLabel5.TabIndex = 82
        Me.UltraLabel5.Text = "The earliest number of days the Bank Date can be before the G/L Date. Expressed a" &
    "s a negative (or 0)."
        '
        'UltraTabPageControl10
        '
        Me.UltraTabPageControl10.Controls.Add(Me.UltraGroupBox11)
        Me.UltraTabPageControl10.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl10.Name = "UltraTabPageControl10"
        Me.UltraTabPageControl10.Size = New System.Drawing.Size(932, 473)
        '
        'UltraGroupBox11
        '
        Me.UltraGroupBox11.Controls.Add(Me.UltraLabel13)
        Me.UltraGroupBox11.Location = New System.Drawing.Point(35, 44)
        Me.UltraGroupBox11.Name = "UltraGroupBox11"
        Me.UltraGroupBox11.Size = New System.Drawing.Size(765, 131)
        Me.UltraGroupBox11.TabIndex = 81
        Me.UltraGroupBox11.Text = "Sites"
        '
        'UltraLabel13
        '
        Me.UltraLabel13.Location = New System.Drawing.Point(60, 52)
        Me.UltraLabel13.Name = "UltraLabel13"
        Me.UltraLabel13.Size = New System.Drawing.Size(640, 80)
        Me.UltraLabel13.TabIndex = 85
        Me.UltraLabel13.Text = "If you are using Site Numbers (numeric only), the Matching Field (Text1) and Date" &
    " matching rules will take this into account.  No further action is required on y" &
    "our part."
        '
        'UltraTabPageControl11
        '
        Me.UltraTabPageControl11.Controls.Add(Me.UltraGroupBox12)
        Me.UltraTabPageControl11.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl11.Name = "UltraTabPageControl11"
        Me.UltraTabPageControl11.Size = New System.Drawing.Size(932, 473)
        '
        'UltraGroupBox12
        '
        Me.UltraGroupBox12.Controls.Add(Me.UltraLabel8)
        Me.UltraGroupBox12.Controls.Add(Me.chkMMLegacyText_MM_1)
        Me.UltraGroupBox12.Location = New System.Drawing.Point(60, 70)
        Me.UltraGroupBox12.Name = "UltraGroupBox12"
        Me.UltraGroupBox12.Size = New System.Drawing.Size(765, 131)
        Me.UltraGroupBox12.TabIndex = 82
        Me.UltraGroupBox12.Text = "Legacy Settings"
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Location = New System.Drawing.Point(50, 84)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(640, 30)
        Me.UltraLabel8.TabIndex = 86
        Me.UltraLabel8.Text = "This legacy rule has been replaced by the rules on the Matching Field tab on this" &
    " window."
        '
        'chkMMLegacyText_MM_1
        '
        Me.chkMMLegacyText_MM_1.AutoSize = True
        Me.chkMMLegacyText_MM_1.Location = New System.Drawing.Point(36, 51)
        Me.chkMMLegacyText_MM_1.Name = "chkMMLegacyText_MM_1"
        Me.chkMMLegacyText_MM_1.Size = New System.Drawing.Size(358, 17)
        Me.chkMMLegacyText_MM_1.TabIndex = 28
        Me.chkMMLegacyText_MM_1.Text = "M:M Legacy Matching Field Many Bank Records to Many GL Records"
        Me.chkMMLegacyText_MM_1.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl14
        '
        Me.UltraTabPageControl14.Controls.Add(Me.ugCCBank)
        Me.UltraTabPageControl14.Controls.Add(Me.MenuStrip1)
        Me.UltraTabPageControl14.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl14.Name = "UltraTabPageControl14"
        Me.UltraTabPageControl14.Size = New System.Drawing.Size(774, 274)
        '
        'ugCCBank
        '
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCBank.DisplayLayout.Appearance = Appearance3
        Me.ugCCBank.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBank.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance4.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.GroupByBox.Appearance = Appearance4
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBank.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance5
        Me.ugCCBank.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBank.DisplayLayout.GroupByBox.Hidden = True
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance6.BackColor2 = System.Drawing.SystemColors.Control
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBank.DisplayLayout.GroupByBox.PromptAppearance = Appearance6
        Me.ugCCBank.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCBank.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCBank.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance8.BackColor = System.Drawing.SystemColors.Highlight
        Appearance8.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCBank.DisplayLayout.Override.ActiveRowAppearance = Appearance8
        Me.ugCCBank.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCBank.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.Override.CardAreaAppearance = Appearance9
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCBank.DisplayLayout.Override.CellAppearance = Appearance10
        Me.ugCCBank.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCBank.DisplayLayout.Override.CellPadding = 0
        Appearance11.BackColor = System.Drawing.SystemColors.Control
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.Override.GroupByRowAppearance = Appearance11
        Appearance12.TextHAlignAsString = "Left"
        Me.ugCCBank.DisplayLayout.Override.HeaderAppearance = Appearance12
        Me.ugCCBank.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCBank.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.Color.Silver
        Me.ugCCBank.DisplayLayout.Override.RowAppearance = Appearance13
        Me.ugCCBank.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCBank.DisplayLayout.Override.TemplateAddRowAppearance = Appearance14
        Me.ugCCBank.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCBank.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCBank.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCBank.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCBank.Location = New System.Drawing.Point(0, 24)
        Me.ugCCBank.Name = "ugCCBank"
        Me.ugCCBank.Size = New System.Drawing.Size(774, 250)
        Me.ugCCBank.TabIndex = 1
        Me.ugCCBank.Text = "UltraGrid1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddBankRow, Me.mnuDeleteBankRow, Me.mnuDisplayBankMerchant, Me.cmdExportToExcelBank, Me.mnuBankRerun, Me.mnuDeleteAllBankRows, Me.mnuBankSaveChanges})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(774, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuAddBankRow
        '
        Me.mnuAddBankRow.ForeColor = System.Drawing.Color.Purple
        Me.mnuAddBankRow.Name = "mnuAddBankRow"
        Me.mnuAddBankRow.Size = New System.Drawing.Size(105, 20)
        Me.mnuAddBankRow.Text = "Add a Bank Row"
        '
        'mnuDeleteBankRow
        '
        Me.mnuDeleteBankRow.ForeColor = System.Drawing.Color.Purple
        Me.mnuDeleteBankRow.Name = "mnuDeleteBankRow"
        Me.mnuDeleteBankRow.Size = New System.Drawing.Size(116, 20)
        Me.mnuDeleteBankRow.Text = "Delete a Bank Row"
        '
        'mnuDisplayBankMerchant
        '
        Me.mnuDisplayBankMerchant.Name = "mnuDisplayBankMerchant"
        Me.mnuDisplayBankMerchant.Size = New System.Drawing.Size(146, 28)
        Me.mnuDisplayBankMerchant.Text = "Display Advanced Fields"
        Me.mnuDisplayBankMerchant.Visible = False
        '
        'cmdExportToExcelBank
        '
        Me.cmdExportToExcelBank.ForeColor = System.Drawing.Color.Purple
        Me.cmdExportToExcelBank.Name = "cmdExportToExcelBank"
        Me.cmdExportToExcelBank.Size = New System.Drawing.Size(97, 20)
        Me.cmdExportToExcelBank.Text = "Export to Excel"
        '
        'mnuBankRerun
        '
        Me.mnuBankRerun.Image = My.Resources.Resources.Lightning
        Me.mnuBankRerun.Name = "mnuBankRerun"
        Me.mnuBankRerun.Size = New System.Drawing.Size(134, 28)
        Me.mnuBankRerun.Text = "Rerun Bank Rules"
        Me.mnuBankRerun.Visible = False
        '
        'mnuDeleteAllBankRows
        '
        Me.mnuDeleteAllBankRows.Name = "mnuDeleteAllBankRows"
        Me.mnuDeleteAllBankRows.Size = New System.Drawing.Size(129, 20)
        Me.mnuDeleteAllBankRows.Text = "Delete All Bank Rows"
        Me.mnuDeleteAllBankRows.Visible = False
        '
        'mnuBankSaveChanges
        '
        Me.mnuBankSaveChanges.Name = "mnuBankSaveChanges"
        Me.mnuBankSaveChanges.Size = New System.Drawing.Size(92, 20)
        Me.mnuBankSaveChanges.Text = "Save Changes"
        Me.mnuBankSaveChanges.Visible = False
        '
        'UltraTabPageControl15
        '
        Me.UltraTabPageControl15.Controls.Add(Me.ugCCGL)
        Me.UltraTabPageControl15.Controls.Add(Me.mnuGL)
        Me.UltraTabPageControl15.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl15.Name = "UltraTabPageControl15"
        Me.UltraTabPageControl15.Size = New System.Drawing.Size(774, 274)
        '
        'ugCCGL
        '
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCGL.DisplayLayout.Appearance = Appearance15
        Me.ugCCGL.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCGL.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance16.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance16.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.GroupByBox.Appearance = Appearance16
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGL.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance17
        Me.ugCCGL.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCGL.DisplayLayout.GroupByBox.Hidden = True
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance18.BackColor2 = System.Drawing.SystemColors.Control
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance18.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGL.DisplayLayout.GroupByBox.PromptAppearance = Appearance18
        Me.ugCCGL.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCGL.DisplayLayout.MaxRowScrollRegions = 1
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCGL.DisplayLayout.Override.ActiveCellAppearance = Appearance19
        Appearance20.BackColor = System.Drawing.SystemColors.Highlight
        Appearance20.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCGL.DisplayLayout.Override.ActiveRowAppearance = Appearance20
        Me.ugCCGL.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

End Class
