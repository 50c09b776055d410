Partial Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuickBooksOnline))
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl12 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel = New Infragistics.Win.Misc.UltraPanel()
        Me.lblMultAccts = New System.Windows.Forms.Label()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl13 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel5 = New Infragistics.Win.Misc.UltraPanel()
        Me.lblDateFormatTest = New System.Windows.Forms.Label()
        Me.cmdDateTest = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdAdvancedOptionsDisplay = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdTestSecurity = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdSaveMultipleCompanyOptions = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDisplayTestingTab = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblClearConnectionInfo = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblViewMaxErrorInfo = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblViewCompanyID = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraGroupBox = New Infragistics.Win.Misc.UltraGroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.optDisablleMultCompanies = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optEnableMultCompanies = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl14 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel6 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cmdSaveSecurity = New Infragistics.Win.Misc.UltraButton()
        Me.chkDisconnectFromQBOWhenExiting = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkQBOEUseSystemSecurityDefaults = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkCheckforAnotherUser = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel1 = New Infragistics.Win.Misc.UltraPanel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtAccountNumPrefix = New System.Windows.Forms.TextBox()
        Me.lblDisplayScrollBarsinAcctListing = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdRefreshList4 = New Infragistics.Win.Misc.UltraButton()
        Me.lblRefreshList3 = New Infragistics.Win.Misc.UltraButton()
        Me.lblRefreshList2 = New System.Windows.Forms.Label()
        Me.cmdSaveBankAccountID = New Infragistics.Win.Misc.UltraButton()
        Me.txtBankID = New System.Windows.Forms.TextBox()
        Me.cmdRefreshBankAccounts = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.txtBankAccount = New System.Windows.Forms.TextBox()
        Me.cmdSelectBankAccount = New Infragistics.Win.Misc.UltraButton()
        Me.ListViewBankAccounts = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdAuthorizeButton = New Infragistics.Win.Misc.UltraButton()
        Me.lblTestCdataSupport = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblDisconnect = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optCompanyIDDuringAuthorization = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optCompanyIDEntered = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.txtCompanyID = New System.Windows.Forms.TextBox()
        Me.cmdEnterTestCompID = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.cmdAuthenticate2 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdWhereisCompanyID = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl10 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel3 = New Infragistics.Win.Misc.UltraPanel()
        Me.lblDoNotUseSampleAccount_Setup = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblHeaderMoreInfoOriginID = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblHeaderMoreInfoABA = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtImmediateOriginName = New System.Windows.Forms.TextBox()
        Me.txtImmediateOriginNumber = New System.Windows.Forms.TextBox()
        Me.txtDestination = New System.Windows.Forms.TextBox()
        Me.txtImmediateDestination = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblOriginID = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblACHFileSetupInside = New System.Windows.Forms.Label()
        Me.cmdACHFileSetup = New Infragistics.Win.Misc.UltraButton()
        Me.lblImmediateDestination = New System.Windows.Forms.Label()
        Me.lblACHFileSetup = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel2 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraGroupBox6 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.optQBOECreateManual = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optQBOECreateAuto = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.cmdSaveQBOECommonSettings = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGroupBox5 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblViewACHDateQBOE = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.optDateQBOE_QB = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optDateQBOE_TS = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optDateQBOELatest = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.cmdEncryptTest = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl15 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel7 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdSaveQBOEProfileNames = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGroupBox8 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.optNameCompanyC = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optNameonChecksC = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optNameDisplayC = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.UltraGroupBox7 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.optNameCompany = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optNameonChecks = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.optNameDisplay = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl11 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel4 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraTabControl = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkHideWithoutProfiles = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkHideProcessedTransactions = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmdViewTransactions = New Infragistics.Win.Misc.UltraButton()
        Me.dtQBOEEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dtQBOEStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnMarkAll = New System.Windows.Forms.ToolStripButton()
        Me.btnUnmarkAll = New System.Windows.Forms.ToolStripButton()
        Me.btnHoldTemp = New System.Windows.Forms.ToolStripButton()
        Me.btnHoldPerm = New System.Windows.Forms.ToolStripButton()
        Me.btnSendoverride = New System.Windows.Forms.ToolStripButton()
        Me.cmdExportExcel = New System.Windows.Forms.ToolStripButton()
        Me.btnShowNever = New System.Windows.Forms.ToolStripButton()
        Me.btnProfilesTransactionsTab = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.ugQBOEMain = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblDoNOTusethisaccount = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblMissingHeaderInfo = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.GroupBoxTotals = New System.Windows.Forms.GroupBox()
        Me.txtAmountTotal = New System.Windows.Forms.TextBox()
        Me.txtAmountCredit = New System.Windows.Forms.TextBox()
        Me.txtAmountDebit = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblSummaryCredit = New System.Windows.Forms.Label()
        Me.lblSummaryDebit = New System.Windows.Forms.Label()
        Me.txtCountTotal = New System.Windows.Forms.TextBox()
        Me.txtCountCredit = New System.Windows.Forms.TextBox()
        Me.txtCountDebit = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdProcess = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.lblDoNotUseSampleAccount_ProfilesTab = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.lblProfilesSubText = New System.Windows.Forms.Label()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.btnProfilesPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.btnProfilesAdd = New System.Windows.Forms.ToolStripButton()
        Me.btnProfilesEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnProfilesRefresh2 = New System.Windows.Forms.ToolStripButton()
        Me.btnProfilesRefreshUnused = New System.Windows.Forms.ToolStripButton()
        Me.btnProfilesExcel = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer()
        Me.ugProfiles4 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.UltraFormattedLinkLabel1 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraButton3 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdTabTest = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCdataSampleMon = New Infragistics.Win.Misc.UltraButton()
        Me.cmdReport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdChangewidth = New Infragistics.Win.Misc.UltraButton()
        Me.cmdShowWidth = New Infragistics.Win.Misc.UltraButton()
        Me.cmdChangePanelHeightto100 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdHeightofPanel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDownloadandProcess = New Infragistics.Win.Misc.UltraButton()
        Me.ugQBOE = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.txtQuery = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdRun = New Infragistics.Win.Misc.UltraButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtauthAccessTokenSecret = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtOAuthAccessToken = New System.Windows.Forms.TextBox()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtTestDecryptTo = New System.Windows.Forms.TextBox()
        Me.txtTestDecryptFrom = New System.Windows.Forms.TextBox()
        Me.cmdTestDecrypt = New Infragistics.Win.Misc.UltraButton()
        Me.cmdTestEncrypt = New Infragistics.Win.Misc.UltraButton()
        Me.txtTestEncryptTo = New System.Windows.Forms.TextBox()
        Me.txtTestEncryptFrom = New System.Windows.Forms.TextBox()
        Me.cmdAddProfiles = New Infragistics.Win.Misc.UltraButton()
        Me.ugProfiles = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.UltraButton2 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAddProfiles = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdShowRecords = New Infragistics.Win.Misc.UltraButton()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnReSendSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendClearAll = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkSend = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkHold = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkNever = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendRefresh = New System.Windows.Forms.ToolStripButton()
        Me.cmdResendExcel = New System.Windows.Forms.ToolStripButton()
        Me.ugProfilesNew = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.UltraButton4 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdTestMay2019A = New Infragistics.Win.Misc.UltraButton()
        Me.txtTestMar2019 = New System.Windows.Forms.TextBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.cmdExportToExcelTestTab = New System.Windows.Forms.ToolStripButton()
        Me.ugProfiles3 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.Copyright = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraDesktopAlert1 = New Infragistics.Win.Misc.UltraDesktopAlert(Me.components)
        Me.UltraTabPageControl12.SuspendLayout()
        Me.UltraPanel.ClientArea.SuspendLayout()
        Me.UltraPanel.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl13.SuspendLayout()
        Me.UltraPanel5.ClientArea.SuspendLayout()
        Me.UltraPanel5.SuspendLayout()
        CType(Me.UltraGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox.SuspendLayout()
        CType(Me.optDisablleMultCompanies, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optEnableMultCompanies, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl14.SuspendLayout()
        Me.UltraPanel6.ClientArea.SuspendLayout()
        Me.UltraPanel6.SuspendLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.chkDisconnectFromQBOWhenExiting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkQBOEUseSystemSecurityDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCheckforAnotherUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl6.SuspendLayout()
        Me.UltraPanel1.ClientArea.SuspendLayout()
        Me.UltraPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.optCompanyIDDuringAuthorization, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optCompanyIDEntered, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl10.SuspendLayout()
        Me.UltraPanel3.ClientArea.SuspendLayout()
        Me.UltraPanel3.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl7.SuspendLayout()
        Me.UltraPanel2.ClientArea.SuspendLayout()
        Me.UltraPanel2.SuspendLayout()
        CType(Me.UltraGroupBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox6.SuspendLayout()
        CType(Me.optQBOECreateManual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optQBOECreateAuto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox5.SuspendLayout()
        CType(Me.optDateQBOE_QB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optDateQBOE_TS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optDateQBOELatest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl15.SuspendLayout()
        Me.UltraPanel7.ClientArea.SuspendLayout()
        Me.UltraPanel7.SuspendLayout()
        CType(Me.UltraGroupBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox8.SuspendLayout()
        CType(Me.optNameCompanyC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optNameonChecksC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optNameDisplayC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox7.SuspendLayout()
        CType(Me.optNameCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optNameonChecks, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optNameDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl11.SuspendLayout()
        Me.UltraPanel4.ClientArea.SuspendLayout()
        Me.UltraPanel4.SuspendLayout()
        CType(Me.UltraTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl.SuspendLayout()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.chkHideWithoutProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHideProcessedTransactions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtQBOEEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtQBOEStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.ugQBOEMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.GroupBoxTotals.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.UltraTabPageControl9.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        CType(Me.ugProfiles4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.UltraTabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl2.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.ugQBOE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ugProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.ugProfilesNew, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl8.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.ugProfiles3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        CType(Me.UltraDesktopAlert1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl12
        '
        Me.UltraTabPageControl12.Controls.Add(Me.UltraPanel)
        Me.UltraTabPageControl12.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl12.Name = "UltraTabPageControl12"
        Me.UltraTabPageControl12.Size = New System.Drawing.Size(848, 419)
        '
        'UltraPanel
        '
        '
        'UltraPanel.ClientArea
        '
        Me.UltraPanel.ClientArea.Controls.Add(Me.lblMultAccts)
        Me.UltraPanel.ClientArea.Controls.Add(Me.UltraLabel9)
        Me.UltraPanel.ClientArea.Controls.Add(Me.PictureBox8)
        Me.UltraPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel.Name = "UltraPanel"
        Me.UltraPanel.Size = New System.Drawing.Size(848, 419)
        Me.UltraPanel.TabIndex = 0
        '
        'lblMultAccts
        '
        Me.lblMultAccts.Location = New System.Drawing.Point(134, 122)
        Me.lblMultAccts.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMultAccts.Name = "lblMultAccts"
        Me.lblMultAccts.Size = New System.Drawing.Size(621, 175)
        Me.lblMultAccts.TabIndex = 84
        Me.lblMultAccts.Text = resources.GetString("lblMultAccts.Text")
        '
        'UltraLabel9
        '
        Me.UltraLabel9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel9.Location = New System.Drawing.Point(134, 51)
        Me.UltraLabel9.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel9.TabIndex = 83
        Me.UltraLabel9.Text = "Multiple QuickBooks Online Accounts Overview"
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox8.Location = New System.Drawing.Point(36, 31)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox8.TabIndex = 82
        Me.PictureBox8.TabStop = False
        '
        'UltraTabPageControl13
        '
        Me.UltraTabPageControl13.Controls.Add(Me.UltraPanel5)
        Me.UltraTabPageControl13.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl13.Name = "UltraTabPageControl13"
        Me.UltraTabPageControl13.Size = New System.Drawing.Size(848, 419)
        '
        'UltraPanel5
        '
        '
        'UltraPanel5.ClientArea
        '
        Me.UltraPanel5.ClientArea.Controls.Add(Me.lblDateFormatTest)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.cmdDateTest)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.cmdAdvancedOptionsDisplay)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.cmdTestSecurity)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.cmdSaveMultipleCompanyOptions)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.cmdDisplayTestingTab)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.lblClearConnectionInfo)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.lblViewMaxErrorInfo)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.lblViewCompanyID)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraGroupBox)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel8)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.PictureBox9)
        Me.UltraPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel5.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel5.Name = "UltraPanel5"
        Me.UltraPanel5.Size = New System.Drawing.Size(848, 419)
        Me.UltraPanel5.TabIndex = 0
        '
        'lblDateFormatTest
        '
        Me.lblDateFormatTest.Location = New System.Drawing.Point(703, 336)
        Me.lblDateFormatTest.Name = "lblDateFormatTest"
        Me.lblDateFormatTest.Size = New System.Drawing.Size(108, 17)
        Me.lblDateFormatTest.TabIndex = 95
        Me.lblDateFormatTest.Text = "Date Format"
        '
        'cmdDateTest
        '
        Me.cmdDateTest.Location = New System.Drawing.Point(739, 367)
        Me.cmdDateTest.Name = "cmdDateTest"
        Me.cmdDateTest.Size = New System.Drawing.Size(81, 17)
        Me.cmdDateTest.TabIndex = 94
        Me.cmdDateTest.TabStop = True
        Me.cmdDateTest.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Me.cmdDateTest.Value = "cmdDateTest"
        Me.cmdDateTest.Visible = False
        '
        'cmdAdvancedOptionsDisplay
        '
        Me.cmdAdvancedOptionsDisplay.Location = New System.Drawing.Point(639, 390)
        Me.cmdAdvancedOptionsDisplay.Name = "cmdAdvancedOptionsDisplay"
        Me.cmdAdvancedOptionsDisplay.Size = New System.Drawing.Size(111, 17)
        Me.cmdAdvancedOptionsDisplay.TabIndex = 93
        Me.cmdAdvancedOptionsDisplay.TabStop = True
        Me.cmdAdvancedOptionsDisplay.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Me.cmdAdvancedOptionsDisplay.Value = "Advanced options"
        Me.cmdAdvancedOptionsDisplay.Visible = False
        '
        'cmdTestSecurity
        '
        Me.cmdTestSecurity.Location = New System.Drawing.Point(557, 390)
        Me.cmdTestSecurity.Name = "cmdTestSecurity"
        Me.cmdTestSecurity.Size = New System.Drawing.Size(85, 17)
        Me.cmdTestSecurity.TabIndex = 92
        Me.cmdTestSecurity.TabStop = True
        Me.cmdTestSecurity.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Me.cmdTestSecurity.Value = "Test Security"
        Me.cmdTestSecurity.Visible = False
        '
        'cmdSaveMultipleCompanyOptions
        '
        Me.cmdSaveMultipleCompanyOptions.Location = New System.Drawing.Point(524, 305)
        Me.cmdSaveMultipleCompanyOptions.Name = "cmdSaveMultipleCompanyOptions"
        Me.cmdSaveMultipleCompanyOptions.Size = New System.Drawing.Size(129, 31)
        Me.cmdSaveMultipleCompanyOptions.TabIndex = 87
        Me.cmdSaveMultipleCompanyOptions.Text = "Save"
        '
        'cmdDisplayTestingTab
        '
        Me.cmdDisplayTestingTab.Location = New System.Drawing.Point(83, 367)
        Me.cmdDisplayTestingTab.Name = "cmdDisplayTestingTab"
        Me.cmdDisplayTestingTab.Size = New System.Drawing.Size(109, 17)
        Me.cmdDisplayTestingTab.TabIndex = 90
        Me.cmdDisplayTestingTab.TabStop = True
        Me.cmdDisplayTestingTab.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Me.cmdDisplayTestingTab.Value = "Display Testing tab"
        '
        'lblClearConnectionInfo
        '
        Me.lblClearConnectionInfo.Location = New System.Drawing.Point(83, 390)
        Me.lblClearConnectionInfo.Name = "lblClearConnectionInfo"
        Me.lblClearConnectionInfo.Size = New System.Drawing.Size(494, 17)
        Me.lblClearConnectionInfo.TabIndex = 89
        Me.lblClearConnectionInfo.TabStop = True
        Me.lblClearConnectionInfo.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Me.lblClearConnectionInfo.Value = "Clear prior connection information (applies only to token/authorization of QuickB" &
    "ooks Online)"
        '
        'lblViewMaxErrorInfo
        '
        Me.lblViewMaxErrorInfo.Location = New System.Drawing.Point(427, 367)
        Me.lblViewMaxErrorInfo.Name = "lblViewMaxErrorInfo"
        Me.lblViewMaxErrorInfo.Size = New System.Drawing.Size(323, 17)
        Me.lblViewMaxErrorInfo.TabIndex = 88
        Me.lblViewMaxErrorInfo.TabStop = True
        Me.lblViewMaxErrorInfo.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Me.lblViewMaxErrorInfo.Value = "View detailed debugging information for the current session"
        '
        'lblViewCompanyID
        '
        Me.lblViewCompanyID.Location = New System.Drawing.Point(198, 367)
        Me.lblViewCompanyID.Name = "lblViewCompanyID"
        Me.lblViewCompanyID.Size = New System.Drawing.Size(208, 17)
        Me.lblViewCompanyID.TabIndex = 87
        Me.lblViewCompanyID.TabStop = True
        Me.lblViewCompanyID.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Me.lblViewCompanyID.Value = "View current QuickBooks Company ID"
        '
        'UltraGroupBox
        '
        Me.UltraGroupBox.Controls.Add(Me.Label14)
        Me.UltraGroupBox.Controls.Add(Me.optDisablleMultCompanies)
        Me.UltraGroupBox.Controls.Add(Me.optEnableMultCompanies)
        Me.UltraGroupBox.Location = New System.Drawing.Point(143, 85)
        Me.UltraGroupBox.Name = "UltraGroupBox"
        Me.UltraGroupBox.Size = New System.Drawing.Size(510, 168)
        Me.UltraGroupBox.TabIndex = 86
        Me.UltraGroupBox.Text = "Multiple Accounts - Leave On, unless otherwise noted."
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(33, 131)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(448, 21)
        Me.Label14.TabIndex = 86
        Me.Label14.Text = "Note: If opting 'OFF', make this selection in each account within Fintrack Suite."
        '
        'optDisablleMultCompanies
        '
        Me.optDisablleMultCompanies.Location = New System.Drawing.Point(25, 75)
        Me.optDisablleMultCompanies.Name = "optDisablleMultCompanies"
        Me.optDisablleMultCompanies.Size = New System.Drawing.Size(474, 53)
        Me.optDisablleMultCompanies.TabIndex = 1
        Me.optDisablleMultCompanies.Text = "OFF - I am using two or more bank accounts AND they are all in the same QuickBooks" &
    " Online Company.   (All other scenarios should select the above option). "
        '
        'optEnableMultCompanies
        '
        Me.optEnableMultCompanies.Location = New System.Drawing.Point(25, 22)
        Me.optEnableMultCompanies.Name = "optEnableMultCompanies"
        Me.optEnableMultCompanies.Size = New System.Drawing.Size(474, 47)
        Me.optEnableMultCompanies.TabIndex = 0
        Me.optEnableMultCompanies.Text = "(default) ON - I am only using one bank account or I am using multiple bank accou" &
    "nts in different QuickBooks Online Companies.   (Recommended)."
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel8.Location = New System.Drawing.Point(143, 44)
        Me.UltraLabel8.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(634, 32)
        Me.UltraLabel8.TabIndex = 83
        Me.UltraLabel8.Text = "Managing Tokens from QuickBooks Online"
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox9.Location = New System.Drawing.Point(37, 26)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox9.TabIndex = 82
        Me.PictureBox9.TabStop = False
        '
        'UltraTabPageControl14
        '
        Me.UltraTabPageControl14.Controls.Add(Me.UltraPanel6)
        Me.UltraTabPageControl14.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl14.Name = "UltraTabPageControl14"
        Me.UltraTabPageControl14.Size = New System.Drawing.Size(848, 419)
        '
        'UltraPanel6
        '
        '
        'UltraPanel6.ClientArea
        '
        Me.UltraPanel6.ClientArea.Controls.Add(Me.UltraGroupBox3)
        Me.UltraPanel6.ClientArea.Controls.Add(Me.Label13)
        Me.UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel7)
        Me.UltraPanel6.ClientArea.Controls.Add(Me.PictureBox10)
        Me.UltraPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel6.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel6.Name = "UltraPanel6"
        Me.UltraPanel6.Size = New System.Drawing.Size(848, 419)
        Me.UltraPanel6.TabIndex = 0
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.cmdSaveSecurity)
        Me.UltraGroupBox3.Controls.Add(Me.chkDisconnectFromQBOWhenExiting)
        Me.UltraGroupBox3.Controls.Add(Me.chkQBOEUseSystemSecurityDefaults)
        Me.UltraGroupBox3.Controls.Add(Me.chkCheckforAnotherUser)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(136, 165)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(639, 214)
        Me.UltraGroupBox3.TabIndex = 87
        '
        'cmdSaveSecurity
        '
        Me.cmdSaveSecurity.Location = New System.Drawing.Point(465, 165)
        Me.cmdSaveSecurity.Name = "cmdSaveSecurity"
        Me.cmdSaveSecurity.Size = New System.Drawing.Size(129, 31)
        Me.cmdSaveSecurity.TabIndex = 96
        Me.cmdSaveSecurity.Text = "Save"
        '
        'chkDisconnectFromQBOWhenExiting
        '
        Me.chkDisconnectFromQBOWhenExiting.Checked = True
        Me.chkDisconnectFromQBOWhenExiting.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDisconnectFromQBOWhenExiting.Location = New System.Drawing.Point(16, 18)
        Me.chkDisconnectFromQBOWhenExiting.Margin = New System.Windows.Forms.Padding(2)
        Me.chkDisconnectFromQBOWhenExiting.Name = "chkDisconnectFromQBOWhenExiting"
        Me.chkDisconnectFromQBOWhenExiting.Size = New System.Drawing.Size(529, 17)
        Me.chkDisconnectFromQBOWhenExiting.TabIndex = 95
        Me.chkDisconnectFromQBOWhenExiting.Text = "Disconnect from QuickBooks Online when exiting Fintrack Suite account (Recommende" &
    "d)"
        '
        'chkQBOEUseSystemSecurityDefaults
        '
        Me.chkQBOEUseSystemSecurityDefaults.Checked = True
        Me.chkQBOEUseSystemSecurityDefaults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQBOEUseSystemSecurityDefaults.Location = New System.Drawing.Point(16, 58)
        Me.chkQBOEUseSystemSecurityDefaults.Margin = New System.Windows.Forms.Padding(2)
        Me.chkQBOEUseSystemSecurityDefaults.Name = "chkQBOEUseSystemSecurityDefaults"
        Me.chkQBOEUseSystemSecurityDefaults.Size = New System.Drawing.Size(386, 17)
        Me.chkQBOEUseSystemSecurityDefaults.TabIndex = 94
        Me.chkQBOEUseSystemSecurityDefaults.Text = "Multi-User - Use system defaults (Recommended)"
        '
        'chkCheckforAnotherUser
        '
        Me.chkCheckforAnotherUser.Checked = True
        Me.chkCheckforAnotherUser.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCheckforAnotherUser.Location = New System.Drawing.Point(39, 88)
        Me.chkCheckforAnotherUser.Margin = New System.Windows.Forms.Padding(2)
        Me.chkCheckforAnotherUser.Name = "chkCheckforAnotherUser"
        Me.chkCheckforAnotherUser.Size = New System.Drawing.Size(481, 17)
        Me.chkCheckforAnotherUser.TabIndex = 93
        Me.chkCheckforAnotherUser.Text = "Multi-User - check for new users in Fintrack Suite during session (Recommended)"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(45, 125)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 19)
        Me.Label13.TabIndex = 86
        Me.Label13.Text = "Single vs. Mult"
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel7.Location = New System.Drawing.Point(136, 48)
        Me.UltraLabel7.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel7.TabIndex = 83
        Me.UltraLabel7.Text = "Advanced Settings -  Do not change unless coordinated with your IT staff"
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox10.Location = New System.Drawing.Point(39, 33)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox10.TabIndex = 82
        Me.PictureBox10.TabStop = False
        '
        'UltraTabPageControl6
        '
        Me.UltraTabPageControl6.Controls.Add(Me.UltraPanel1)
        Me.UltraTabPageControl6.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl6.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Size = New System.Drawing.Size(852, 445)
        '
        'UltraPanel1
        '
        '
        'UltraPanel1.ClientArea
        '
        Me.UltraPanel1.ClientArea.Controls.Add(Me.GroupBox3)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.GroupBox2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.PictureBox2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraLabel1)
        Me.UltraPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraPanel1.Name = "UltraPanel1"
        Me.UltraPanel1.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel1.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtAccountNumPrefix)
        Me.GroupBox3.Controls.Add(Me.lblDisplayScrollBarsinAcctListing)
        Me.GroupBox3.Controls.Add(Me.cmdRefreshList4)
        Me.GroupBox3.Controls.Add(Me.lblRefreshList3)
        Me.GroupBox3.Controls.Add(Me.lblRefreshList2)
        Me.GroupBox3.Controls.Add(Me.cmdSaveBankAccountID)
        Me.GroupBox3.Controls.Add(Me.txtBankID)
        Me.GroupBox3.Controls.Add(Me.cmdRefreshBankAccounts)
        Me.GroupBox3.Controls.Add(Me.txtBankAccount)
        Me.GroupBox3.Controls.Add(Me.cmdSelectBankAccount)
        Me.GroupBox3.Controls.Add(Me.ListViewBankAccounts)
        Me.GroupBox3.Location = New System.Drawing.Point(37, 222)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Size = New System.Drawing.Size(634, 208)
        Me.GroupBox3.TabIndex = 67
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Step 2. Select your bank account"
        '
        'txtAccountNumPrefix
        '
        Me.txtAccountNumPrefix.Location = New System.Drawing.Point(551, 158)
        Me.txtAccountNumPrefix.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAccountNumPrefix.Name = "txtAccountNumPrefix"
        Me.txtAccountNumPrefix.Size = New System.Drawing.Size(38, 20)
        Me.txtAccountNumPrefix.TabIndex = 79
        Me.txtAccountNumPrefix.Visible = False
        '
        'lblDisplayScrollBarsinAcctListing
        '
        Me.lblDisplayScrollBarsinAcctListing.Location = New System.Drawing.Point(172, 178)
        Me.lblDisplayScrollBarsinAcctListing.Name = "lblDisplayScrollBarsinAcctListing"
        Me.lblDisplayScrollBarsinAcctListing.Size = New System.Drawing.Size(113, 17)
        Me.lblDisplayScrollBarsinAcctListing.TabIndex = 78
        Me.lblDisplayScrollBarsinAcctListing.TabStop = True
        Me.lblDisplayScrollBarsinAcctListing.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Me.lblDisplayScrollBarsinAcctListing.Value = "Display scroll bars"
        Me.lblDisplayScrollBarsinAcctListing.Visible = False
        '
        'cmdRefreshList4
        '
        Me.cmdRefreshList4.Location = New System.Drawing.Point(27, 173)
        Me.cmdRefreshList4.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRefreshList4.Name = "cmdRefreshList4"
        Me.cmdRefreshList4.Size = New System.Drawing.Size(129, 23)
        Me.cmdRefreshList4.TabIndex = 77
        Me.cmdRefreshList4.Text = "Refresh / Display List"
        '
        'lblRefreshList3
        '
        Appearance27.BackColor = System.Drawing.Color.Transparent
        Appearance27.BackColor2 = System.Drawing.Color.Transparent
        Appearance27.BackColorAlpha = Infragistics.Win.Alpha.Transparent
        Appearance27.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance27.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance27.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Appearance27.BorderColor = System.Drawing.Color.Transparent
        Appearance27.BorderColor2 = System.Drawing.Color.Transparent
        Appearance27.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance27.FontData.UnderlineAsString = "True"
        Appearance27.ForeColor = System.Drawing.Color.MediumBlue
        Appearance27.ForeColorDisabled = System.Drawing.Color.Transparent
        Appearance27.ImageAlpha = Infragistics.Win.Alpha.Transparent
        Appearance27.ImageBackgroundAlpha = Infragistics.Win.Alpha.Transparent
        Me.lblRefreshList3.Appearance = Appearance27
        Me.lblRefreshList3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.lblRefreshList3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefreshList3.Location = New System.Drawing.Point(425, 134)
        Me.lblRefreshList3.Margin = New System.Windows.Forms.Padding(2)
        Me.lblRefreshList3.Name = "lblRefreshList3"
        Me.lblRefreshList3.Size = New System.Drawing.Size(93, 18)
        Me.lblRefreshList3.TabIndex = 76
        Me.lblRefreshList3.Text = "Refresh List"
        Me.lblRefreshList3.Visible = False
        '
        'lblRefreshList2
        '
        Me.lblRefreshList2.AutoSize = True
        Me.lblRefreshList2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefreshList2.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblRefreshList2.Location = New System.Drawing.Point(455, 154)
        Me.lblRefreshList2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblRefreshList2.Name = "lblRefreshList2"
        Me.lblRefreshList2.Size = New System.Drawing.Size(63, 13)
        Me.lblRefreshList2.TabIndex = 75
        Me.lblRefreshList2.Text = "Refresh List"
        Me.lblRefreshList2.Visible = False
        '
        'cmdSaveBankAccountID
        '
        Me.cmdSaveBankAccountID.Location = New System.Drawing.Point(475, 83)
        Me.cmdSaveBankAccountID.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSaveBankAccountID.Name = "cmdSaveBankAccountID"
        Me.cmdSaveBankAccountID.Size = New System.Drawing.Size(135, 33)
        Me.cmdSaveBankAccountID.TabIndex = 74
        Me.cmdSaveBankAccountID.Text = "Save Bank Account"
        '
        'txtBankID
        '
        Me.txtBankID.Location = New System.Drawing.Point(551, 134)
        Me.txtBankID.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBankID.Name = "txtBankID"
        Me.txtBankID.Size = New System.Drawing.Size(38, 20)
        Me.txtBankID.TabIndex = 73
        Me.txtBankID.Visible = False
        '
        'cmdRefreshBankAccounts
        '
        Me.cmdRefreshBankAccounts.Location = New System.Drawing.Point(340, 131)
        Me.cmdRefreshBankAccounts.Name = "cmdRefreshBankAccounts"
        Me.cmdRefreshBankAccounts.Size = New System.Drawing.Size(80, 17)
        Me.cmdRefreshBankAccounts.TabIndex = 72
        Me.cmdRefreshBankAccounts.TabStop = True
        Me.cmdRefreshBankAccounts.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.LiteralText
        Call InitializeComponentPart2()
        Call InitializeComponentPart3()
        Call InitializeComponentPart4()
    End Sub

End Class
