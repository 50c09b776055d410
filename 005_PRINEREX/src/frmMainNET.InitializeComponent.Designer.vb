Partial Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarItem1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem8 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem9 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainNET))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSelectAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileACHSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneralToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmitToBankToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnimportableNotificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaintenanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PeriodsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecurityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EncryptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EncryptDecryptTransmissionFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecurityAdministrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeUserPasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditCardSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProgramsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WelcomeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BAIFileConversionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ACHFileConversionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ACHMergeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EDIFileConversionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ArchiveRestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackupRestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixDatabasetryFirstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EncryptDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServicePackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileUpdatesSPReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualUpdateToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrivateLabelServiceOnlyBankCodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ABANumbersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadAndUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnterLicenseCodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MigrateToSQLSQLExpressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MigrateToRemoteDesktopServicesCitrixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageUserAccountsAndSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopySettingsDataFromAnotherAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddAnInternationalTransactionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditUntransmittedRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepEditCreate = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditQuickPay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateRecurringTransactionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreatePrenotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateReversalsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProfilesCustomerEmployeesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditListingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomersonlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeesonlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorsonlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfilesTXPGovtAgenciesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditListingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.OriginationAccountsMultipleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditListingToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.TransfersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MakeATransferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CorporateTransferAccountsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditListingToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAnEntireImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransactionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransactionsCTXEDIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportBank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportGLData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ACHFilesforMergingACHFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.CustomersEmpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaxingAuthoritiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportOriginationAccounts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ACHFileIncludingReturnFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReturnFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ACHFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PeriodListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColumnMappingTemplateImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.CustomImportMenuSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomImportMenusSoftwareIntegrationKitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GlobalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection11ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection12ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection13ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection14ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection15ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection16ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection17ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection18ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection19ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Selection20ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MatchingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualMatchingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SystemMatchingAutomaticTransactionMatchingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.UnmatchRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.MatchHistoricalRecordsToTheReserveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MatchingOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SiteMatchingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CategorizeRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SitesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddEditSitesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.SiteSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClassicReportingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FenvivikToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FenvivikCOVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuABANumbersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReconciliationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReconciliationReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StPeriodOutOfBalanceWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmitToBankToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReTransmitAFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkUnmarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetupEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.TransmitOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsolidateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkUnmarkToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ACHMergeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BasicControlPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdvancedSoftwareIntegrationKitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickBooksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickBooksIntegrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReturnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportACHReturnFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewReturnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpTopicsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoToMeeting = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrimaryChannelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecondaryChannelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cahnnel3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClassicHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnterLicenseCodesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderingInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseAgreementEULAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportingGridVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDaldaLixWebsite = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewRibbonBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SELDEVELToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DORDEVANToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UGALERTOPENToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UGALERTCLOSEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AUTOREPORTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SSHGENToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SSHTRANSMITToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JKSecurityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestshowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportUnimportableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CP2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CP2TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UltraButton1 = New Infragistics.Win.Misc.UltraButton()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.UltraDesktopAlertMAIN = New Infragistics.Win.Misc.UltraDesktopAlert(Me.components)
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.UGAlert = New Infragistics.Win.Misc.UltraDesktopAlert(Me.components)
        Me._frmMainNET_Toolbars_Dock_Area_1_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.UltraRibbonCustomizationProvider1 = New Infragistics.Win.SupportDialogs.RibbonCustomizationProvider.UltraRibbonCustomizationProvider(Me.components)
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmMainNET_Toolbars_Dock_Area_1_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmMainNET_Toolbars_Dock_Area_1_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ilistAlphaLarge32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ilistAlphaSmall16 = New System.Windows.Forms.ImageList(Me.components)
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.Http1 = New nsoftware.IPWorks.HTTP(Me.components)
        Me.Zip1 = New nsoftware.IPWorksZip.Zip(Me.components)
        Me.ImageList48 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList24 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.UltraDesktopAlertMAIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.UGAlert, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraExplorerBar1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraStatusBar1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Size = New System.Drawing.Size(1032, 436)
        Me.SplitContainer1.SplitterDistance = 166
        Me.SplitContainer1.TabIndex = 0
        '
        'UltraExplorerBar1
        '
        Appearance1.FontData.Name = "Segoe UI"
        Me.UltraExplorerBar1.Appearance = Appearance1
        Me.UltraExplorerBar1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExplorerBar1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        UltraExplorerBarItem1.Key = "ACHHOME"
        Appearance24.Image = Global.PRINEREX.My.Resources.Resources.house_16
        UltraExplorerBarItem1.Settings.AppearancesSmall.Appearance = Appearance24
        UltraExplorerBarItem1.Text = "Home"
        UltraExplorerBarItem2.Key = "ADDRECORD"
        UltraExplorerBarItem2.Text = "Add a Record"
        UltraExplorerBarItem3.Key = "ACHIMPORT"
        UltraExplorerBarItem3.Text = "Import Transactions"
        UltraExplorerBarItem4.Key = "UNTRANS"
        UltraExplorerBarItem4.Text = "Untransmitted Records"
        UltraExplorerBarItem5.Key = "DEBITS"
        UltraExplorerBarItem5.Settings.Indent = 25
        UltraExplorerBarItem5.Text = "Debits"
        UltraExplorerBarItem6.Key = "CREDITS"
        UltraExplorerBarItem6.Settings.Indent = 25
        UltraExplorerBarItem6.Text = "Credits"
        UltraExplorerBarItem7.Key = "ACHTRANS"
        UltraExplorerBarItem7.Text = "Create ACH File"
        UltraExplorerBarItem8.Key = "ACHREPORTS"
        UltraExplorerBarItem8.Text = "Reports"
        UltraExplorerBarItem9.Key = "ACHGettingStarted"
        UltraExplorerBarItem9.Text = "Getting Started"
        UltraExplorerBarGroup1.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem1, UltraExplorerBarItem2, UltraExplorerBarItem3, UltraExplorerBarItem4, UltraExplorerBarItem5, UltraExplorerBarItem6, UltraExplorerBarItem7, UltraExplorerBarItem8, UltraExplorerBarItem9})
        UltraExplorerBarGroup1.Key = "ACHMenu"
        UltraExplorerBarGroup1.Text = "ACH Universal Menu"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1})
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Appearance3.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.UltraExplorerBar1.GroupSettings.AppearancesLarge.ActiveHeaderAppearance = Appearance3
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(255, Byte), Integer))
        Appearance2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(255, Byte), Integer))
        Appearance2.FontData.BoldAsString = "False"
        Appearance2.ForeColor = System.Drawing.Color.Black
        Me.UltraExplorerBar1.GroupSettings.AppearancesLarge.NavigationPaneHeaderAppearance = Appearance2
        Appearance4.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Appearance4.BorderColor = System.Drawing.SystemColors.GradientActiveCaption
        Appearance4.ForeColor = System.Drawing.Color.White
        Me.UltraExplorerBar1.GroupSettings.AppearancesSmall.HeaderAppearance = Appearance4
        Me.UltraExplorerBar1.GroupSettings.Style = CType(4, Infragistics.Win.UltraWinExplorerBar.GroupStyle)
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Appearance5.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.UltraExplorerBar1.ItemSettings.AppearancesSmall.HotTrackAppearance = Appearance5
        Me.UltraExplorerBar1.ItemSettings.HotTrackStyle = CType(3, Infragistics.Win.UltraWinExplorerBar.ItemHotTrackStyle)
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 15)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.ShowDefaultContextMenu = False
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(166, 436)
        Me.UltraExplorerBar1.TabIndex = 0
        Me.UltraExplorerBar1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 436)
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        Me.UltraStatusBar1.Size = New System.Drawing.Size(166, 0)
        Me.UltraStatusBar1.TabIndex = 1
        Me.UltraStatusBar1.Text = "UltraStatusBar1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ImportToolStripMenuItem, Me.MatchingToolStripMenuItem, Me.SitesToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.ReconciliationToolStripMenuItem, Me.TransmitToolStripMenuItem, Me.mnuEmail, Me.ACHMergeToolStripMenuItem, Me.ControlPanelToolStripMenuItem, Me.QuickBooksToolStripMenuItem, Me.ReturnsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.CP2})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 3)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(813, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewAccountToolStripMenuItem, Me.OpenSelectAccountToolStripMenuItem, Me.DeleteAccountToolStripMenuItem, Me.ToolStripSeparator1, Me.mnuFileACHSetup, Me.OptionsToolStripMenuItem, Me.MaintenanceToolStripMenuItem, Me.PeriodsToolStripMenuItem, Me.SecurityToolStripMenuItem, Me.CreditCardSetupToolStripMenuItem, Me.ToolStripSeparator2, Me.ProgramsToolStripMenuItem, Me.WelcomeToolStripMenuItem, Me.ToolStripSeparator3, Me.BAIFileConversionToolStripMenuItem, Me.ACHFileConversionToolStripMenuItem, Me.ACHMergeToolStripMenuItem1, Me.EDIFileConversionToolStripMenuItem, Me.ToolStripSeparator6, Me.ArchiveRestoreToolStripMenuItem, Me.BackupRestoreToolStripMenuItem, Me.RestoreToolStripMenuItem, Me.EncryptDatabaseToolStripMenuItem, Me.ToolStripSeparator5, Me.UpdatesToolStripMenuItem, Me.EnterLicenseCodesToolStripMenuItem, Me.MigrateToSQLSQLExpressToolStripMenuItem, Me.MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem, Me.CopySettingsDataFromAnotherAccountToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewAccountToolStripMenuItem
        '
        Me.NewAccountToolStripMenuItem.Name = "NewAccountToolStripMenuItem"
        Me.NewAccountToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.NewAccountToolStripMenuItem.Text = "New Account"
        '
        'OpenSelectAccountToolStripMenuItem
        '
        Me.OpenSelectAccountToolStripMenuItem.Name = "OpenSelectAccountToolStripMenuItem"
        Me.OpenSelectAccountToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.OpenSelectAccountToolStripMenuItem.Text = "Open/Select Account"
        '
        'DeleteAccountToolStripMenuItem
        '
        Me.DeleteAccountToolStripMenuItem.Enabled = False
        Me.DeleteAccountToolStripMenuItem.Name = "DeleteAccountToolStripMenuItem"
        Me.DeleteAccountToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.DeleteAccountToolStripMenuItem.Text = "Delete Account"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(342, 6)
        '
        'mnuFileACHSetup
        '
        Me.mnuFileACHSetup.Name = "mnuFileACHSetup"
        Me.mnuFileACHSetup.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileACHSetup.Text = "ACH Setup"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneralToolStripMenuItem, Me.TransmitToBankToolStripMenuItem, Me.UnimportableNotificationToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'GeneralToolStripMenuItem
        '
        Me.GeneralToolStripMenuItem.Name = "GeneralToolStripMenuItem"
        Me.GeneralToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.GeneralToolStripMenuItem.Text = "General"
        '
        'TransmitToBankToolStripMenuItem
        '
        Me.TransmitToBankToolStripMenuItem.Name = "TransmitToBankToolStripMenuItem"
        Me.TransmitToBankToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.TransmitToBankToolStripMenuItem.Text = "Transmit to Bank"
        '
        'UnimportableNotificationToolStripMenuItem
        '
        Me.UnimportableNotificationToolStripMenuItem.Name = "UnimportableNotificationToolStripMenuItem"
        Me.UnimportableNotificationToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.UnimportableNotificationToolStripMenuItem.Text = "Unimportable Notification"
        Me.UnimportableNotificationToolStripMenuItem.Visible = False
        '
        'MaintenanceToolStripMenuItem
        '
        Me.MaintenanceToolStripMenuItem.Name = "MaintenanceToolStripMenuItem"
        Me.MaintenanceToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.MaintenanceToolStripMenuItem.Text = "Maintenance"
        '
        'PeriodsToolStripMenuItem
        '
        Me.PeriodsToolStripMenuItem.Name = "PeriodsToolStripMenuItem"
        Me.PeriodsToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.PeriodsToolStripMenuItem.Text = "Periods"
        '
        'SecurityToolStripMenuItem
        '
        Me.SecurityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EncryptionToolStripMenuItem, Me.EncryptDecryptTransmissionFileToolStripMenuItem, Me.SecurityAdministrationToolStripMenuItem, Me.ChangeUserPasswordToolStripMenuItem})
        Me.SecurityToolStripMenuItem.Name = "SecurityToolStripMenuItem"
        Me.SecurityToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.SecurityToolStripMenuItem.Text = "Security and Encryption"
        '
        'EncryptionToolStripMenuItem
        '
        Me.EncryptionToolStripMenuItem.Name = "EncryptionToolStripMenuItem"
        Me.EncryptionToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.EncryptionToolStripMenuItem.Text = "Encrypt Database"
        '
        'EncryptDecryptTransmissionFileToolStripMenuItem
        '
        Me.EncryptDecryptTransmissionFileToolStripMenuItem.Name = "EncryptDecryptTransmissionFileToolStripMenuItem"
        Me.EncryptDecryptTransmissionFileToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.EncryptDecryptTransmissionFileToolStripMenuItem.Text = "Encrypt/Decrypt Transmission File"
        '
        'SecurityAdministrationToolStripMenuItem
        '
        Me.SecurityAdministrationToolStripMenuItem.Name = "SecurityAdministrationToolStripMenuItem"
        Me.SecurityAdministrationToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.SecurityAdministrationToolStripMenuItem.Text = "Security Administration"
        '
        'ChangeUserPasswordToolStripMenuItem
        '
        Me.ChangeUserPasswordToolStripMenuItem.Name = "ChangeUserPasswordToolStripMenuItem"
        Me.ChangeUserPasswordToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ChangeUserPasswordToolStripMenuItem.Text = "Change User Password"
        '
        'CreditCardSetupToolStripMenuItem
        '
        Me.CreditCardSetupToolStripMenuItem.Name = "CreditCardSetupToolStripMenuItem"
        Me.CreditCardSetupToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.CreditCardSetupToolStripMenuItem.Text = "Credit Card Setup"
        Me.CreditCardSetupToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(342, 6)
        '
        'ProgramsToolStripMenuItem
        '
        Me.ProgramsToolStripMenuItem.Name = "ProgramsToolStripMenuItem"
        Me.ProgramsToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.ProgramsToolStripMenuItem.Text = "Programs"
        Me.ProgramsToolStripMenuItem.Visible = False
        '
        'WelcomeToolStripMenuItem
        '
        Me.WelcomeToolStripMenuItem.Name = "WelcomeToolStripMenuItem"
        Me.WelcomeToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.WelcomeToolStripMenuItem.Text = "Welcome"
        Me.WelcomeToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(342, 6)
        Me.ToolStripSeparator3.Visible = False
        '
        'BAIFileConversionToolStripMenuItem
        '
        Me.BAIFileConversionToolStripMenuItem.Name = "BAIFileConversionToolStripMenuItem"
        Me.BAIFileConversionToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.BAIFileConversionToolStripMenuItem.Text = "BAI Utilities"
        '
        'ACHFileConversionToolStripMenuItem
        '
        Me.ACHFileConversionToolStripMenuItem.Name = "ACHFileConversionToolStripMenuItem"
        Me.ACHFileConversionToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.ACHFileConversionToolStripMenuItem.Text = "ACH-2-Excel"
        '
        'ACHMergeToolStripMenuItem1
        '
        Me.ACHMergeToolStripMenuItem1.Name = "ACHMergeToolStripMenuItem1"
        Me.ACHMergeToolStripMenuItem1.Size = New System.Drawing.Size(345, 22)
        Me.ACHMergeToolStripMenuItem1.Text = "ACH-Merge"
        '
        'EDIFileConversionToolStripMenuItem
        '
        Me.EDIFileConversionToolStripMenuItem.Name = "EDIFileConversionToolStripMenuItem"
        Me.EDIFileConversionToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.EDIFileConversionToolStripMenuItem.Text = "EDI File Conversion"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(342, 6)
        '
        'ArchiveRestoreToolStripMenuItem
        '
        Me.ArchiveRestoreToolStripMenuItem.Name = "ArchiveRestoreToolStripMenuItem"
        Me.ArchiveRestoreToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.ArchiveRestoreToolStripMenuItem.Text = "Archive Records"
        '
        'BackupRestoreToolStripMenuItem
        '
        Me.BackupRestoreToolStripMenuItem.Enabled = False
        Me.BackupRestoreToolStripMenuItem.Name = "BackupRestoreToolStripMenuItem"
        Me.BackupRestoreToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.BackupRestoreToolStripMenuItem.Text = "Backup Database"
        '
        'RestoreToolStripMenuItem
        '
        Me.RestoreToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FixDatabasetryFirstToolStripMenuItem, Me.RestoreDatabaseToolStripMenuItem})
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.RestoreToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.RestoreToolStripMenuItem.Text = "Restore and Fix Database"
        '
        'FixDatabasetryFirstToolStripMenuItem
        '
        Me.FixDatabasetryFirstToolStripMenuItem.Name = "FixDatabasetryFirstToolStripMenuItem"
        Me.FixDatabasetryFirstToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.FixDatabasetryFirstToolStripMenuItem.Text = "Fix database (try first)"
        '
        'RestoreDatabaseToolStripMenuItem
        '
        Me.RestoreDatabaseToolStripMenuItem.Name = "RestoreDatabaseToolStripMenuItem"
        Me.RestoreDatabaseToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.RestoreDatabaseToolStripMenuItem.Text = "Restore database"
        '
        'EncryptDatabaseToolStripMenuItem
        '
        Me.EncryptDatabaseToolStripMenuItem.Name = "EncryptDatabaseToolStripMenuItem"
        Me.EncryptDatabaseToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.EncryptDatabaseToolStripMenuItem.Text = "Encrypt Database"
        Me.EncryptDatabaseToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(342, 6)
        '
        'UpdatesToolStripMenuItem
        '
        Me.UpdatesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ServicePackToolStripMenuItem, Me.PrivateLabelServiceOnlyBankCodesToolStripMenuItem, Me.ABANumbersToolStripMenuItem})
        Me.UpdatesToolStripMenuItem.Name = "UpdatesToolStripMenuItem"
        Me.UpdatesToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.UpdatesToolStripMenuItem.Text = "Updates"
        '
        'ServicePackToolStripMenuItem
        '
        Me.ServicePackToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileUpdatesSPReports, Me.AutoUpdateToolStripMenuItem, Me.ManualUpdateToolStripMenuItem1})
        Me.ServicePackToolStripMenuItem.Name = "ServicePackToolStripMenuItem"
        Me.ServicePackToolStripMenuItem.Size = New System.Drawing.Size(286, 22)
        Me.ServicePackToolStripMenuItem.Text = "Service Pack"
        '
        'mnuFileUpdatesSPReports
        '
        Me.mnuFileUpdatesSPReports.Name = "mnuFileUpdatesSPReports"
        Me.mnuFileUpdatesSPReports.Size = New System.Drawing.Size(126, 22)
        Me.mnuFileUpdatesSPReports.Text = "Reports"
        Me.mnuFileUpdatesSPReports.Visible = False
        '
        'AutoUpdateToolStripMenuItem
        '
        Me.AutoUpdateToolStripMenuItem.Name = "AutoUpdateToolStripMenuItem"
        Me.AutoUpdateToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.AutoUpdateToolStripMenuItem.Text = "Automatic"
        '
        'ManualUpdateToolStripMenuItem1
        '
        Me.ManualUpdateToolStripMenuItem1.Name = "ManualUpdateToolStripMenuItem1"
        Me.ManualUpdateToolStripMenuItem1.Size = New System.Drawing.Size(126, 22)
        Me.ManualUpdateToolStripMenuItem1.Text = "Manual"
        '
        'PrivateLabelServiceOnlyBankCodesToolStripMenuItem
        '
        Me.PrivateLabelServiceOnlyBankCodesToolStripMenuItem.Name = "PrivateLabelServiceOnlyBankCodesToolStripMenuItem"
        Me.PrivateLabelServiceOnlyBankCodesToolStripMenuItem.Size = New System.Drawing.Size(286, 22)
        Me.PrivateLabelServiceOnlyBankCodesToolStripMenuItem.Text = "Bank Express Codes - Positive Pay formats"
        '
        'ABANumbersToolStripMenuItem
        '
        Me.ABANumbersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DownloadAndUpdateToolStripMenuItem, Me.ManualUpdateToolStripMenuItem})
        Me.ABANumbersToolStripMenuItem.Name = "ABANumbersToolStripMenuItem"
        Me.ABANumbersToolStripMenuItem.Size = New System.Drawing.Size(286, 22)
        Me.ABANumbersToolStripMenuItem.Text = "ABA Numbers"
        '
        'DownloadAndUpdateToolStripMenuItem
        '
        Me.DownloadAndUpdateToolStripMenuItem.Name = "DownloadAndUpdateToolStripMenuItem"
        Me.DownloadAndUpdateToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.DownloadAndUpdateToolStripMenuItem.Text = "Download and Update"
        '
        'ManualUpdateToolStripMenuItem
        '
        Me.ManualUpdateToolStripMenuItem.Name = "ManualUpdateToolStripMenuItem"
        Me.ManualUpdateToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ManualUpdateToolStripMenuItem.Text = "Manual Update"
        '
        'EnterLicenseCodesToolStripMenuItem
        '
        Me.EnterLicenseCodesToolStripMenuItem.Name = "EnterLicenseCodesToolStripMenuItem"
        Me.EnterLicenseCodesToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.EnterLicenseCodesToolStripMenuItem.Text = "Enter License Codes"
        '
        'MigrateToSQLSQLExpressToolStripMenuItem
        '
        Me.MigrateToSQLSQLExpressToolStripMenuItem.Name = "MigrateToSQLSQLExpressToolStripMenuItem"
        Me.MigrateToSQLSQLExpressToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.MigrateToSQLSQLExpressToolStripMenuItem.Text = "Migrate to SQL, SQL Express"
        '
        'MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem
        '
        Me.MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MigrateToRemoteDesktopServicesCitrixToolStripMenuItem, Me.ManageUserAccountsAndSettingsToolStripMenuItem})
        Me.MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Name = "MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem"
        Me.MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Text = "Migrate and Manage Remote Desktop Services, Citrix"
        '
        'MigrateToRemoteDesktopServicesCitrixToolStripMenuItem
        '
        Me.MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Name = "MigrateToRemoteDesktopServicesCitrixToolStripMenuItem"
        Me.MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Size = New System.Drawing.Size(292, 22)
        Me.MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Text = "Migrate To Remote Desktop Services, Citrix"
        '
        'ManageUserAccountsAndSettingsToolStripMenuItem
        '
        Me.ManageUserAccountsAndSettingsToolStripMenuItem.Name = "ManageUserAccountsAndSettingsToolStripMenuItem"
        Me.ManageUserAccountsAndSettingsToolStripMenuItem.Size = New System.Drawing.Size(292, 22)
        Me.ManageUserAccountsAndSettingsToolStripMenuItem.Text = "Manage User Accounts and Settings"
        '
        'CopySettingsDataFromAnotherAccountToolStripMenuItem
        '
        Me.CopySettingsDataFromAnotherAccountToolStripMenuItem.Enabled = False
        Me.CopySettingsDataFromAnotherAccountToolStripMenuItem.Name = "CopySettingsDataFromAnotherAccountToolStripMenuItem"
        Me.CopySettingsDataFromAnotherAccountToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.CopySettingsDataFromAnotherAccountToolStripMenuItem.Text = "Copy Settings, Data from another account"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(342, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddRecordsToolStripMenuItem, Me.AddAnInternationalTransactionToolStripMenuItem, Me.EditUntransmittedRecordsToolStripMenuItem, Me.sepEditCreate, Me.mnuEditQuickPay, Me.mnuCreateRecurringTransactionsToolStripMenuItem, Me.mnuCreatePrenotesToolStripMenuItem, Me.mnuCreateReversalsToolStripMenuItem, Me.ToolStripSeparator10, Me.ProfilesCustomerEmployeesToolStripMenuItem, Me.ProfilesTXPGovtAgenciesToolStripMenuItem, Me.ToolStripSeparator8, Me.OriginationAccountsMultipleToolStripMenuItem, Me.ToolStripSeparator9, Me.TransfersToolStripMenuItem, Me.ToolStripSeparator7, Me.DeleteRecordsToolStripMenuItem, Me.DeleteAnEntireImportToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(64, 20)
        Me.EditToolStripMenuItem.Text = "Edit/Add"
        '
        'AddRecordsToolStripMenuItem
        '
        Me.AddRecordsToolStripMenuItem.Name = "AddRecordsToolStripMenuItem"
        Me.AddRecordsToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.AddRecordsToolStripMenuItem.Text = "Add a Record"
        '
        'AddAnInternationalTransactionToolStripMenuItem
        '
        Me.AddAnInternationalTransactionToolStripMenuItem.Name = "AddAnInternationalTransactionToolStripMenuItem"
        Me.AddAnInternationalTransactionToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.AddAnInternationalTransactionToolStripMenuItem.Text = "Add an International Transaction (IAT)"
        '
        'EditUntransmittedRecordsToolStripMenuItem
        '
        Me.EditUntransmittedRecordsToolStripMenuItem.Name = "EditUntransmittedRecordsToolStripMenuItem"
        Me.EditUntransmittedRecordsToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.EditUntransmittedRecordsToolStripMenuItem.Text = "Edit Untransmitted Record(s)"
        '
        'sepEditCreate
        '
        Me.sepEditCreate.Name = "sepEditCreate"
        Me.sepEditCreate.Size = New System.Drawing.Size(276, 6)
        '
        'mnuEditQuickPay
        '
        Me.mnuEditQuickPay.Name = "mnuEditQuickPay"
        Me.mnuEditQuickPay.Size = New System.Drawing.Size(279, 22)
        Me.mnuEditQuickPay.Text = "Create Quick Pay Transactions"
        '
        'mnuCreateRecurringTransactionsToolStripMenuItem
        '
        Me.mnuCreateRecurringTransactionsToolStripMenuItem.Name = "mnuCreateRecurringTransactionsToolStripMenuItem"
        Me.mnuCreateRecurringTransactionsToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.mnuCreateRecurringTransactionsToolStripMenuItem.Text = "Create Recurring Transactions"
        '
        'mnuCreatePrenotesToolStripMenuItem
        '
        Me.mnuCreatePrenotesToolStripMenuItem.Name = "mnuCreatePrenotesToolStripMenuItem"
        Me.mnuCreatePrenotesToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.mnuCreatePrenotesToolStripMenuItem.Text = "Create Pre-notes"
        '
        'mnuCreateReversalsToolStripMenuItem
        '
        Me.mnuCreateReversalsToolStripMenuItem.Name = "mnuCreateReversalsToolStripMenuItem"
        Me.mnuCreateReversalsToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.mnuCreateReversalsToolStripMenuItem.Text = "Create Reversals"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(276, 6)
        '
        'ProfilesCustomerEmployeesToolStripMenuItem
        '
        Me.ProfilesCustomerEmployeesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewToolStripMenuItem, Me.EditListingToolStripMenuItem, Me.CustomersonlyToolStripMenuItem, Me.EmployeesonlyToolStripMenuItem, Me.VendorsonlyToolStripMenuItem})
        Me.ProfilesCustomerEmployeesToolStripMenuItem.Name = "ProfilesCustomerEmployeesToolStripMenuItem"
        Me.ProfilesCustomerEmployeesToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.ProfilesCustomerEmployeesToolStripMenuItem.Text = "Profiles - Customer, Employees, Vendors"
        '
        'AddNewToolStripMenuItem
        '
        Me.AddNewToolStripMenuItem.Name = "AddNewToolStripMenuItem"
        Me.AddNewToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.AddNewToolStripMenuItem.Text = "Add New"
        '
        'EditListingToolStripMenuItem
        '
        Me.EditListingToolStripMenuItem.Name = "EditListingToolStripMenuItem"
        Me.EditListingToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.EditListingToolStripMenuItem.Text = "List All"
        '
        'CustomersonlyToolStripMenuItem
        '
        Me.CustomersonlyToolStripMenuItem.Name = "CustomersonlyToolStripMenuItem"
        Me.CustomersonlyToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.CustomersonlyToolStripMenuItem.Text = "Customers (if classified)"
        '
        'EmployeesonlyToolStripMenuItem
        '
        Me.EmployeesonlyToolStripMenuItem.Name = "EmployeesonlyToolStripMenuItem"
        Me.EmployeesonlyToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.EmployeesonlyToolStripMenuItem.Text = "Employees (if classified)"
        '
        'VendorsonlyToolStripMenuItem
        '
        Me.VendorsonlyToolStripMenuItem.Name = "VendorsonlyToolStripMenuItem"
        Me.VendorsonlyToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.VendorsonlyToolStripMenuItem.Text = "Vendors (if classified)"
        '
        'ProfilesTXPGovtAgenciesToolStripMenuItem
        '
        Me.ProfilesTXPGovtAgenciesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewToolStripMenuItem1, Me.EditListingToolStripMenuItem1})
        Me.ProfilesTXPGovtAgenciesToolStripMenuItem.Name = "ProfilesTXPGovtAgenciesToolStripMenuItem"
        Me.ProfilesTXPGovtAgenciesToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.ProfilesTXPGovtAgenciesToolStripMenuItem.Text = "Profiles - TXP Gov't Agencies"
        '
        'AddNewToolStripMenuItem1
        '
        Me.AddNewToolStripMenuItem1.Name = "AddNewToolStripMenuItem1"
        Me.AddNewToolStripMenuItem1.Size = New System.Drawing.Size(132, 22)
        Me.AddNewToolStripMenuItem1.Text = "Add New"
        '
        'EditListingToolStripMenuItem1
        '
        Me.EditListingToolStripMenuItem1.Name = "EditListingToolStripMenuItem1"
        Me.EditListingToolStripMenuItem1.Size = New System.Drawing.Size(132, 22)
        Me.EditListingToolStripMenuItem1.Text = "Edit/Listing"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(276, 6)
        '
        'OriginationAccountsMultipleToolStripMenuItem
        '
        Me.OriginationAccountsMultipleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewToolStripMenuItem2, Me.EditListingToolStripMenuItem2})
        Me.OriginationAccountsMultipleToolStripMenuItem.Name = "OriginationAccountsMultipleToolStripMenuItem"
        Me.OriginationAccountsMultipleToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.OriginationAccountsMultipleToolStripMenuItem.Text = "Origination Accounts (Multiple)"
        '
        'AddNewToolStripMenuItem2
        '
        Me.AddNewToolStripMenuItem2.Name = "AddNewToolStripMenuItem2"
        Me.AddNewToolStripMenuItem2.Size = New System.Drawing.Size(131, 22)
        Me.AddNewToolStripMenuItem2.Text = "Add New"
        '
        'EditListingToolStripMenuItem2
        '
        Me.EditListingToolStripMenuItem2.Name = "EditListingToolStripMenuItem2"
        Me.EditListingToolStripMenuItem2.Size = New System.Drawing.Size(131, 22)
        Me.EditListingToolStripMenuItem2.Text = "Edit Listing"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(276, 6)
        '
        'TransfersToolStripMenuItem
        '
        Me.TransfersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MakeATransferToolStripMenuItem, Me.CorporateTransferAccountsToolStripMenuItem})
        Me.TransfersToolStripMenuItem.Name = "TransfersToolStripMenuItem"
        Me.TransfersToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.TransfersToolStripMenuItem.Text = "Transfers"
        '
        'MakeATransferToolStripMenuItem
        '
        Me.MakeATransferToolStripMenuItem.Name = "MakeATransferToolStripMenuItem"
        Me.MakeATransferToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MakeATransferToolStripMenuItem.Text = "Make a Transfer"
        '
        'CorporateTransferAccountsToolStripMenuItem
        '
        Me.CorporateTransferAccountsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewToolStripMenuItem3, Me.EditListingToolStripMenuItem3})
        Me.CorporateTransferAccountsToolStripMenuItem.Name = "CorporateTransferAccountsToolStripMenuItem"
        Me.CorporateTransferAccountsToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.CorporateTransferAccountsToolStripMenuItem.Text = "Corporate Transfer Accounts"
        '
        'AddNewToolStripMenuItem3
        '
        Me.AddNewToolStripMenuItem3.Name = "AddNewToolStripMenuItem3"
        Me.AddNewToolStripMenuItem3.Size = New System.Drawing.Size(132, 22)
        Me.AddNewToolStripMenuItem3.Text = "Add New"
        '
        'EditListingToolStripMenuItem3
        '
        Me.EditListingToolStripMenuItem3.Name = "EditListingToolStripMenuItem3"
        Me.EditListingToolStripMenuItem3.Size = New System.Drawing.Size(132, 22)
        Me.EditListingToolStripMenuItem3.Text = "Edit/Listing"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(276, 6)
        '
        'DeleteRecordsToolStripMenuItem
        '
        Me.DeleteRecordsToolStripMenuItem.Name = "DeleteRecordsToolStripMenuItem"
        Me.DeleteRecordsToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.DeleteRecordsToolStripMenuItem.Text = "Delete Record(s)"
        '
        'DeleteAnEntireImportToolStripMenuItem
        '
        Me.DeleteAnEntireImportToolStripMenuItem.Name = "DeleteAnEntireImportToolStripMenuItem"
        Me.DeleteAnEntireImportToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.DeleteAnEntireImportToolStripMenuItem.Text = "Delete an entire Import"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransactionsToolStripMenuItem, Me.TransactionsCTXEDIToolStripMenuItem, Me.mnuImportBank, Me.mnuImportGLData, Me.ACHFilesforMergingACHFilesToolStripMenuItem, Me.ToolStripSeparator13, Me.CustomersEmpToolStripMenuItem, Me.mnuImportOriginationAccounts, Me.ToolStripSeparator12, Me.ACHFileIncludingReturnFilesToolStripMenuItem, Me.PeriodListToolStripMenuItem, Me.CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem, Me.ColumnMappingTemplateImportToolStripMenuItem, Me.ToolStripSeparator11, Me.CustomImportMenuSetupToolStripMenuItem, Me.Selection1ToolStripMenuItem, Me.Selection2ToolStripMenuItem, Me.Selection3ToolStripMenuItem, Me.Selection4ToolStripMenuItem, Me.Selection5ToolStripMenuItem, Me.Selection6ToolStripMenuItem, Me.Selection7ToolStripMenuItem, Me.Selection8ToolStripMenuItem, Me.Selection9ToolStripMenuItem, Me.Selection10ToolStripMenuItem, Me.Selection11ToolStripMenuItem, Me.Selection12ToolStripMenuItem, Me.Selection13ToolStripMenuItem, Me.Selection14ToolStripMenuItem, Me.Selection15ToolStripMenuItem, Me.Selection16ToolStripMenuItem, Me.Selection17ToolStripMenuItem, Me.Selection18ToolStripMenuItem, Me.Selection19ToolStripMenuItem, Me.Selection20ToolStripMenuItem})
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'TransactionsToolStripMenuItem
        '
        Me.TransactionsToolStripMenuItem.Name = "TransactionsToolStripMenuItem"
        Me.TransactionsToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.TransactionsToolStripMenuItem.Text = "Transactions"
        '
        'TransactionsCTXEDIToolStripMenuItem
        '
        Me.TransactionsCTXEDIToolStripMenuItem.Name = "TransactionsCTXEDIToolStripMenuItem"
        Me.TransactionsCTXEDIToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.TransactionsCTXEDIToolStripMenuItem.Text = "Transactions (CTX-EDI)"
        '
        'mnuImportBank
        '
        Me.mnuImportBank.Name = "mnuImportBank"
        Me.mnuImportBank.Size = New System.Drawing.Size(306, 22)
        Me.mnuImportBank.Text = "Import Bank Data"
        '
        'mnuImportGLData
        '
        Me.mnuImportGLData.Name = "mnuImportGLData"
        Me.mnuImportGLData.Size = New System.Drawing.Size(306, 22)
        Me.mnuImportGLData.Text = "Import GL Data"
        '
        'ACHFilesforMergingACHFilesToolStripMenuItem
        '
        Me.ACHFilesforMergingACHFilesToolStripMenuItem.Name = "ACHFilesforMergingACHFilesToolStripMenuItem"
        Me.ACHFilesforMergingACHFilesToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.ACHFilesforMergingACHFilesToolStripMenuItem.Text = "ACH Files (for merging ACH files)"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(303, 6)
        '
        'CustomersEmpToolStripMenuItem
        '
        Me.CustomersEmpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomersToolStripMenuItem, Me.EmployeesToolStripMenuItem, Me.VendorsToolStripMenuItem, Me.TaxingAuthoritiesToolStripMenuItem})
        Me.CustomersEmpToolStripMenuItem.Name = "CustomersEmpToolStripMenuItem"
        Me.CustomersEmpToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.CustomersEmpToolStripMenuItem.Text = "Profiles - Customers, Employees, Vendors, Tax"
        '
        'CustomersToolStripMenuItem
        '
        Me.CustomersToolStripMenuItem.Name = "CustomersToolStripMenuItem"
        Me.CustomersToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.CustomersToolStripMenuItem.Text = "Customers"
        '
        'EmployeesToolStripMenuItem
        '
        Me.EmployeesToolStripMenuItem.Name = "EmployeesToolStripMenuItem"
        Me.EmployeesToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.EmployeesToolStripMenuItem.Text = "Employees"
        '
        'VendorsToolStripMenuItem
        '
        Me.VendorsToolStripMenuItem.Name = "VendorsToolStripMenuItem"
        Me.VendorsToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.VendorsToolStripMenuItem.Text = "Vendors"
        '
        'TaxingAuthoritiesToolStripMenuItem
        '
        Me.TaxingAuthoritiesToolStripMenuItem.Name = "TaxingAuthoritiesToolStripMenuItem"
        Me.TaxingAuthoritiesToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.TaxingAuthoritiesToolStripMenuItem.Text = "Taxing Authorities (TXP)"
        '
        'mnuImportOriginationAccounts
        '
        Me.mnuImportOriginationAccounts.Name = "mnuImportOriginationAccounts"
        Me.mnuImportOriginationAccounts.Size = New System.Drawing.Size(306, 22)
        Me.mnuImportOriginationAccounts.Text = "Origination Accounts"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(303, 6)
        '
        'ACHFileIncludingReturnFilesToolStripMenuItem
        '
        Me.ACHFileIncludingReturnFilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReturnFileToolStripMenuItem, Me.ACHFileToolStripMenuItem})
        Me.ACHFileIncludingReturnFilesToolStripMenuItem.Name = "ACHFileIncludingReturnFilesToolStripMenuItem"
        Me.ACHFileIncludingReturnFilesToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.ACHFileIncludingReturnFilesToolStripMenuItem.Text = "ACH File (Including Return Files)"
        Me.ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
        '
        'ReturnFileToolStripMenuItem
        '
        Me.ReturnFileToolStripMenuItem.Name = "ReturnFileToolStripMenuItem"
        Me.ReturnFileToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.ReturnFileToolStripMenuItem.Text = "Return File"
        '
        'ACHFileToolStripMenuItem
        '
        Me.ACHFileToolStripMenuItem.Name = "ACHFileToolStripMenuItem"
        Me.ACHFileToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.ACHFileToolStripMenuItem.Text = "ACH File"
        '
        'PeriodListToolStripMenuItem
        '
        Me.PeriodListToolStripMenuItem.Name = "PeriodListToolStripMenuItem"
        Me.PeriodListToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.PeriodListToolStripMenuItem.Text = "Period List"
        '
        'CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem
        '
        Me.CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem.Name = "CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem"
        Me.CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem.Text = "Copy settings. profiles from another account"
        Me.CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem.Visible = False
        '
        'ColumnMappingTemplateImportToolStripMenuItem
        '
        Me.ColumnMappingTemplateImportToolStripMenuItem.Name = "ColumnMappingTemplateImportToolStripMenuItem"
        Me.ColumnMappingTemplateImportToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.ColumnMappingTemplateImportToolStripMenuItem.Text = "Column Mapping Template - Import"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(303, 6)
        '
        'CustomImportMenuSetupToolStripMenuItem
        '
        Me.CustomImportMenuSetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomImportMenusSoftwareIntegrationKitToolStripMenuItem, Me.GlobalToolStripMenuItem})
        Me.CustomImportMenuSetupToolStripMenuItem.Name = "CustomImportMenuSetupToolStripMenuItem"
        Me.CustomImportMenuSetupToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.CustomImportMenuSetupToolStripMenuItem.Text = "Automation and Integration - Setup"
        Me.CustomImportMenuSetupToolStripMenuItem.Visible = False
        '
        'CustomImportMenusSoftwareIntegrationKitToolStripMenuItem
        '
        Me.CustomImportMenusSoftwareIntegrationKitToolStripMenuItem.Name = "CustomImportMenusSoftwareIntegrationKitToolStripMenuItem"
        Me.CustomImportMenusSoftwareIntegrationKitToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.CustomImportMenusSoftwareIntegrationKitToolStripMenuItem.Text = "This account (custom import menus)"
        '
        'GlobalToolStripMenuItem
        '
        Me.GlobalToolStripMenuItem.Name = "GlobalToolStripMenuItem"
        Me.GlobalToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.GlobalToolStripMenuItem.Text = "Global (batch processes) - across many accounts"
        '
        'Selection1ToolStripMenuItem
        '
        Me.Selection1ToolStripMenuItem.Name = "Selection1ToolStripMenuItem"
        Me.Selection1ToolStripMenuItem.ShowShortcutKeys = False
        Me.Selection1ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection1ToolStripMenuItem.Text = "Selection1"
        '
        'Selection2ToolStripMenuItem
        '
        Me.Selection2ToolStripMenuItem.Name = "Selection2ToolStripMenuItem"
        Me.Selection2ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection2ToolStripMenuItem.Text = "Selection2"
        Me.Selection2ToolStripMenuItem.Visible = False
        '
        'Selection3ToolStripMenuItem
        '
        Me.Selection3ToolStripMenuItem.Name = "Selection3ToolStripMenuItem"
        Me.Selection3ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection3ToolStripMenuItem.Text = "Selection3"
        Me.Selection3ToolStripMenuItem.Visible = False
        '
        'Selection4ToolStripMenuItem
        '
        Me.Selection4ToolStripMenuItem.Name = "Selection4ToolStripMenuItem"
        Me.Selection4ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection4ToolStripMenuItem.Text = "Selection4"
        Me.Selection4ToolStripMenuItem.Visible = False
        '
        'Selection5ToolStripMenuItem
        '
        Me.Selection5ToolStripMenuItem.Name = "Selection5ToolStripMenuItem"
        Me.Selection5ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection5ToolStripMenuItem.Text = "Selection5"
        Me.Selection5ToolStripMenuItem.Visible = False
        '
        'Selection6ToolStripMenuItem
        '
        Me.Selection6ToolStripMenuItem.Name = "Selection6ToolStripMenuItem"
        Me.Selection6ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection6ToolStripMenuItem.Text = "Selection6"
        Me.Selection6ToolStripMenuItem.Visible = False
        '
        'Selection7ToolStripMenuItem
        '
        Me.Selection7ToolStripMenuItem.Name = "Selection7ToolStripMenuItem"
        Me.Selection7ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection7ToolStripMenuItem.Text = "Selection7"
        Me.Selection7ToolStripMenuItem.Visible = False
        '
        'Selection8ToolStripMenuItem
        '
        Me.Selection8ToolStripMenuItem.Name = "Selection8ToolStripMenuItem"
        Me.Selection8ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection8ToolStripMenuItem.Text = "Selection8"
        Me.Selection8ToolStripMenuItem.Visible = False
        '
        'Selection9ToolStripMenuItem
        '
        Me.Selection9ToolStripMenuItem.Name = "Selection9ToolStripMenuItem"
        Me.Selection9ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection9ToolStripMenuItem.Text = "Selection9"
        Me.Selection9ToolStripMenuItem.Visible = False
        '
        'Selection10ToolStripMenuItem
        '
        Me.Selection10ToolStripMenuItem.Name = "Selection10ToolStripMenuItem"
        Me.Selection10ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection10ToolStripMenuItem.Text = "Selection10"
        Me.Selection10ToolStripMenuItem.Visible = False
        '
        'Selection11ToolStripMenuItem
        '
        Me.Selection11ToolStripMenuItem.Name = "Selection11ToolStripMenuItem"
        Me.Selection11ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection11ToolStripMenuItem.Text = "Selection11"
        Me.Selection11ToolStripMenuItem.Visible = False
        '
        'Selection12ToolStripMenuItem
        '
        Me.Selection12ToolStripMenuItem.Name = "Selection12ToolStripMenuItem"
        Me.Selection12ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection12ToolStripMenuItem.Text = "Selection12"
        Me.Selection12ToolStripMenuItem.Visible = False
        '
        'Selection13ToolStripMenuItem
        '
        Me.Selection13ToolStripMenuItem.Name = "Selection13ToolStripMenuItem"
        Me.Selection13ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection13ToolStripMenuItem.Text = "Selection13"
        Me.Selection13ToolStripMenuItem.Visible = False
        '
        'Selection14ToolStripMenuItem
        '
        Me.Selection14ToolStripMenuItem.Name = "Selection14ToolStripMenuItem"
        Me.Selection14ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection14ToolStripMenuItem.Text = "Selection14"
        Me.Selection14ToolStripMenuItem.Visible = False
        '
        'Selection15ToolStripMenuItem
        '
        Me.Selection15ToolStripMenuItem.Name = "Selection15ToolStripMenuItem"
        Me.Selection15ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection15ToolStripMenuItem.Text = "Selection15"
        Me.Selection15ToolStripMenuItem.Visible = False
        '
        'Selection16ToolStripMenuItem
        '
        Me.Selection16ToolStripMenuItem.Name = "Selection16ToolStripMenuItem"
        Me.Selection16ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection16ToolStripMenuItem.Text = "Selection16"
        Me.Selection16ToolStripMenuItem.Visible = False
        '
        'Selection17ToolStripMenuItem
        '
        Me.Selection17ToolStripMenuItem.Name = "Selection17ToolStripMenuItem"
        Me.Selection17ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection17ToolStripMenuItem.Text = "Selection17ToolStripMenuItem"
        Me.Selection17ToolStripMenuItem.Visible = False
        '
        'Selection18ToolStripMenuItem
        '
        Me.Selection18ToolStripMenuItem.Name = "Selection18ToolStripMenuItem"
        Me.Selection18ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection18ToolStripMenuItem.Text = "Selection18ToolStripMenuItem"
        Me.Selection18ToolStripMenuItem.Visible = False
        '
        'Selection19ToolStripMenuItem
        '
        Me.Selection19ToolStripMenuItem.Name = "Selection19ToolStripMenuItem"
        Me.Selection19ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection19ToolStripMenuItem.Text = "Selection19"
        Me.Selection19ToolStripMenuItem.Visible = False
        '
        'Selection20ToolStripMenuItem
        '
        Me.Selection20ToolStripMenuItem.Name = "Selection20ToolStripMenuItem"
        Me.Selection20ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.Selection20ToolStripMenuItem.Text = "Selection20"
        Me.Selection20ToolStripMenuItem.Visible = False
        '
        'MatchingToolStripMenuItem
        '
        Me.MatchingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualMatchingToolStripMenuItem, Me.SystemMatchingAutomaticTransactionMatchingToolStripMenuItem, Me.ToolStripSeparator17, Me.UnmatchRecordsToolStripMenuItem, Me.ToolStripSeparator18, Me.MatchHistoricalRecordsToTheReserveToolStripMenuItem, Me.MatchingOptionsToolStripMenuItem, Me.SiteMatchingToolStripMenuItem, Me.CategorizeRecordsToolStripMenuItem})
        Me.MatchingToolStripMenuItem.Name = "MatchingToolStripMenuItem"
        Me.MatchingToolStripMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.MatchingToolStripMenuItem.Text = "Matching"
        '
        'ManualMatchingToolStripMenuItem
        '
        Me.ManualMatchingToolStripMenuItem.Name = "ManualMatchingToolStripMenuItem"
        Me.ManualMatchingToolStripMenuItem.Size = New System.Drawing.Size(336, 22)
        Me.ManualMatchingToolStripMenuItem.Text = "Manual Matching"
        '
        'SystemMatchingAutomaticTransactionMatchingToolStripMenuItem
        '
        Me.SystemMatchingAutomaticTransactionMatchingToolStripMenuItem.Name = "SystemMatchingAutomaticTransactionMatchingToolStripMenuItem"
        Me.SystemMatchingAutomaticTransactionMatchingToolStripMenuItem.Size = New System.Drawing.Size(336, 22)
        Me.SystemMatchingAutomaticTransactionMatchingToolStripMenuItem.Text = "System Matching (Automatic Transaction Matching)"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(333, 6)
        '
        'UnmatchRecordsToolStripMenuItem
        '
        Me.UnmatchRecordsToolStripMenuItem.Name = "UnmatchRecordsToolStripMenuItem"
        Me.UnmatchRecordsToolStripMenuItem.Size = New System.Drawing.Size(336, 22)
        Me.UnmatchRecordsToolStripMenuItem.Text = "Unmatch Records"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(333, 6)
        '
        'MatchHistoricalRecordsToTheReserveToolStripMenuItem
        '
        Me.MatchHistoricalRecordsToTheReserveToolStripMenuItem.Name = "MatchHistoricalRecordsToTheReserveToolStripMenuItem"
        Me.MatchHistoricalRecordsToTheReserveToolStripMenuItem.Size = New System.Drawing.Size(336, 22)
        Me.MatchHistoricalRecordsToTheReserveToolStripMenuItem.Text = "Match Historical Records to the Reserve"
        '
        'MatchingOptionsToolStripMenuItem
        '
        Me.MatchingOptionsToolStripMenuItem.Name = "MatchingOptionsToolStripMenuItem"
        Me.MatchingOptionsToolStripMenuItem.Size = New System.Drawing.Size(336, 22)
        Me.MatchingOptionsToolStripMenuItem.Text = "Matching Rules"
        Me.MatchingOptionsToolStripMenuItem.Visible = False
        '
        'SiteMatchingToolStripMenuItem
        '
        Me.SiteMatchingToolStripMenuItem.Name = "SiteMatchingToolStripMenuItem"
        Me.SiteMatchingToolStripMenuItem.Size = New System.Drawing.Size(336, 22)
        Me.SiteMatchingToolStripMenuItem.Text = "Site Matching"
        Me.SiteMatchingToolStripMenuItem.Visible = False
        '
        'CategorizeRecordsToolStripMenuItem
        '
        Me.CategorizeRecordsToolStripMenuItem.Name = "CategorizeRecordsToolStripMenuItem"
        Me.CategorizeRecordsToolStripMenuItem.Size = New System.Drawing.Size(336, 22)
        Me.CategorizeRecordsToolStripMenuItem.Text = "Categorize Records"
        Me.CategorizeRecordsToolStripMenuItem.Visible = False
        '
        'SitesToolStripMenuItem
        '
        Me.SitesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddEditSitesToolStripMenuItem, Me.ToolStripSeparator19, Me.SiteSetupToolStripMenuItem})
        Me.SitesToolStripMenuItem.Name = "SitesToolStripMenuItem"
        Me.SitesToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.SitesToolStripMenuItem.Text = "Sites"
        '
        'AddEditSitesToolStripMenuItem
        '
        Me.AddEditSitesToolStripMenuItem.Name = "AddEditSitesToolStripMenuItem"
        Me.AddEditSitesToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.AddEditSitesToolStripMenuItem.Text = "Add/Edit Sites"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(143, 6)
        '
        'SiteSetupToolStripMenuItem
        '
        Me.SiteSetupToolStripMenuItem.Name = "SiteSetupToolStripMenuItem"
        Me.SiteSetupToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SiteSetupToolStripMenuItem.Text = "Site Setup"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportsToolStripMenuItem1, Me.ClassicReportingToolStripMenuItem, Me.FenvivikToolStripMenuItem, Me.FenvivikCOVToolStripMenuItem, Me.mnuABANumbersToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'ReportsToolStripMenuItem1
        '
        Me.ReportsToolStripMenuItem1.Name = "ReportsToolStripMenuItem1"
        Me.ReportsToolStripMenuItem1.Size = New System.Drawing.Size(165, 22)
        Me.ReportsToolStripMenuItem1.Text = "Reports"
        '
        'ClassicReportingToolStripMenuItem
        '
        Me.ClassicReportingToolStripMenuItem.Name = "ClassicReportingToolStripMenuItem"
        Me.ClassicReportingToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ClassicReportingToolStripMenuItem.Text = "Classic Reporting"
        '
        'FenvivikToolStripMenuItem
        '
        Me.FenvivikToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem, Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem1})
        Me.FenvivikToolStripMenuItem.Name = "FenvivikToolStripMenuItem"
        Me.FenvivikToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.FenvivikToolStripMenuItem.Text = "Fenvivik Master"
        Me.FenvivikToolStripMenuItem.Visible = False
        '
        'BalanceByAccountGenerateAndDisplayToolStripMenuItem
        '
        Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem.Name = "BalanceByAccountGenerateAndDisplayToolStripMenuItem"
        Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem.Size = New System.Drawing.Size(293, 22)
        Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem.Text = "Balance by Account - Display"
        '
        'BalanceByAccountGenerateAndDisplayToolStripMenuItem1
        '
        Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem1.Name = "BalanceByAccountGenerateAndDisplayToolStripMenuItem1"
        Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem1.Size = New System.Drawing.Size(293, 22)
        Me.BalanceByAccountGenerateAndDisplayToolStripMenuItem1.Text = "Balance by Account - Generate and Display"
        '
        'FenvivikCOVToolStripMenuItem
        '
        Me.FenvivikCOVToolStripMenuItem.Name = "FenvivikCOVToolStripMenuItem"
        Me.FenvivikCOVToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.FenvivikCOVToolStripMenuItem.Text = "Fenvivik COV-Style"
        Me.FenvivikCOVToolStripMenuItem.Visible = False
        '
        'mnuABANumbersToolStripMenuItem
        '
        Me.mnuABANumbersToolStripMenuItem.Name = "mnuABANumbersToolStripMenuItem"
        Me.mnuABANumbersToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.mnuABANumbersToolStripMenuItem.Text = "ABA Numbers"
        '
        'ReconciliationToolStripMenuItem
        '
        Me.ReconciliationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReconciliationReportToolStripMenuItem, Me.StPeriodOutOfBalanceWizardToolStripMenuItem})
        Me.ReconciliationToolStripMenuItem.Name = "ReconciliationToolStripMenuItem"
        Me.ReconciliationToolStripMenuItem.Size = New System.Drawing.Size(92, 20)
        Me.ReconciliationToolStripMenuItem.Text = "Reconciliation"
        '
        'ReconciliationReportToolStripMenuItem
        '
        Me.ReconciliationReportToolStripMenuItem.Name = "ReconciliationReportToolStripMenuItem"
        Me.ReconciliationReportToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.ReconciliationReportToolStripMenuItem.Text = "Reconciliation Report"
        '
        'StPeriodOutOfBalanceWizardToolStripMenuItem
        '
        Me.StPeriodOutOfBalanceWizardToolStripMenuItem.Name = "StPeriodOutOfBalanceWizardToolStripMenuItem"
        Me.StPeriodOutOfBalanceWizardToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.StPeriodOutOfBalanceWizardToolStripMenuItem.Text = "1st Period Out of Balance Wizard"
        '
        'TransmitToolStripMenuItem
        '
        Me.TransmitToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransmitToBankToolStripMenuItem1, Me.ReTransmitAFileToolStripMenuItem, Me.ToolStripSeparator15, Me.EmailToolStripMenuItem, Me.ToolStripSeparator16, Me.TransmitOptionsToolStripMenuItem, Me.ConsolidateToolStripMenuItem})
        Me.TransmitToolStripMenuItem.Name = "TransmitToolStripMenuItem"
        Me.TransmitToolStripMenuItem.Size = New System.Drawing.Size(82, 20)
        Me.TransmitToolStripMenuItem.Text = "Create a File"
        '
        'TransmitToBankToolStripMenuItem1
        '
        Me.TransmitToBankToolStripMenuItem1.Name = "TransmitToBankToolStripMenuItem1"
        Me.TransmitToBankToolStripMenuItem1.Size = New System.Drawing.Size(164, 22)
        Me.TransmitToBankToolStripMenuItem1.Text = "Create a File"
        '
        'ReTransmitAFileToolStripMenuItem
        '
        Me.ReTransmitAFileToolStripMenuItem.Name = "ReTransmitAFileToolStripMenuItem"
        Me.ReTransmitAFileToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ReTransmitAFileToolStripMenuItem.Text = "Re-Transmit a File"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(161, 6)
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkUnmarkToolStripMenuItem, Me.SendToolStripMenuItem, Me.ToolStripSeparator14, Me.SetupEmailToolStripMenuItem})
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        Me.EmailToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.EmailToolStripMenuItem.Text = "Email"
        '
        'MarkUnmarkToolStripMenuItem
        '
        Me.MarkUnmarkToolStripMenuItem.Name = "MarkUnmarkToolStripMenuItem"
        Me.MarkUnmarkToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.MarkUnmarkToolStripMenuItem.Text = "Mark/Unmark"
        '
        'SendToolStripMenuItem
        '
        Me.SendToolStripMenuItem.Name = "SendToolStripMenuItem"
        Me.SendToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.SendToolStripMenuItem.Text = "Send"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(141, 6)
        '
        'SetupEmailToolStripMenuItem
        '
        Me.SetupEmailToolStripMenuItem.Name = "SetupEmailToolStripMenuItem"
        Me.SetupEmailToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.SetupEmailToolStripMenuItem.Text = "Setup Email"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(161, 6)
        Me.ToolStripSeparator16.Visible = False
        '
        'TransmitOptionsToolStripMenuItem
        '
        Me.TransmitOptionsToolStripMenuItem.Name = "TransmitOptionsToolStripMenuItem"
        Me.TransmitOptionsToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.TransmitOptionsToolStripMenuItem.Text = "Transmit Options"
        '
        'ConsolidateToolStripMenuItem
        '
        Me.ConsolidateToolStripMenuItem.Name = "ConsolidateToolStripMenuItem"
        Me.ConsolidateToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ConsolidateToolStripMenuItem.Text = "Consolidate"
        '
        'mnuEmail
        '
        Me.mnuEmail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmailSetupToolStripMenuItem, Me.SendToolStripMenuItem1, Me.MarkUnmarkToolStripMenuItem1})
        Me.mnuEmail.Name = "mnuEmail"
        Me.mnuEmail.Size = New System.Drawing.Size(46, 20)
        Me.mnuEmail.Text = "Email"
        '
        'EmailSetupToolStripMenuItem
        '
        Me.EmailSetupToolStripMenuItem.Name = "EmailSetupToolStripMenuItem"
        Me.EmailSetupToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.EmailSetupToolStripMenuItem.Text = "Email Setup"
        '
        'SendToolStripMenuItem1
        '
        Me.SendToolStripMenuItem1.Name = "SendToolStripMenuItem1"
        Me.SendToolStripMenuItem1.Size = New System.Drawing.Size(144, 22)
        Me.SendToolStripMenuItem1.Text = "Send"
        '
        'MarkUnmarkToolStripMenuItem1
        '
        Me.MarkUnmarkToolStripMenuItem1.Name = "MarkUnmarkToolStripMenuItem1"
        Me.MarkUnmarkToolStripMenuItem1.Size = New System.Drawing.Size(144, 22)
        Me.MarkUnmarkToolStripMenuItem1.Text = "Mark/Unmark"
        '
        'ACHMergeToolStripMenuItem
        '
        Me.ACHMergeToolStripMenuItem.Name = "ACHMergeToolStripMenuItem"
        Me.ACHMergeToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.ACHMergeToolStripMenuItem.Text = "ACH-Merge"
        Me.ACHMergeToolStripMenuItem.Visible = False
        '
        'ControlPanelToolStripMenuItem
        '
        Me.ControlPanelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BasicControlPanelToolStripMenuItem, Me.AdvancedSoftwareIntegrationKitToolStripMenuItem, Me.GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem})
        Me.ControlPanelToolStripMenuItem.Name = "ControlPanelToolStripMenuItem"
        Me.ControlPanelToolStripMenuItem.Size = New System.Drawing.Size(80, 20)
        Me.ControlPanelToolStripMenuItem.Text = "Automation"
        '
        'BasicControlPanelToolStripMenuItem
        '
        Me.BasicControlPanelToolStripMenuItem.Name = "BasicControlPanelToolStripMenuItem"
        Me.BasicControlPanelToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.BasicControlPanelToolStripMenuItem.Text = "Basic - Control Panel"
        '
        'AdvancedSoftwareIntegrationKitToolStripMenuItem
        '
        Me.AdvancedSoftwareIntegrationKitToolStripMenuItem.Name = "AdvancedSoftwareIntegrationKitToolStripMenuItem"
        Me.AdvancedSoftwareIntegrationKitToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.AdvancedSoftwareIntegrationKitToolStripMenuItem.Text = "Advanced - Software Integration Kit"
        '
        'GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem
        '
        Me.GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Name = "GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem"
        Me.GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Text = "Global (batch processes) – across many accounts"
        Me.GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
        '
        'QuickBooksToolStripMenuItem
        '
        Me.QuickBooksToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickBooksIntegrationToolStripMenuItem})
        Me.QuickBooksToolStripMenuItem.Name = "QuickBooksToolStripMenuItem"
        Me.QuickBooksToolStripMenuItem.Size = New System.Drawing.Size(79, 20)
        Me.QuickBooksToolStripMenuItem.Text = "QuickBooks"
        '
        'QuickBooksIntegrationToolStripMenuItem
        '
        Me.QuickBooksIntegrationToolStripMenuItem.Name = "QuickBooksIntegrationToolStripMenuItem"
        Me.QuickBooksIntegrationToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.QuickBooksIntegrationToolStripMenuItem.Text = "QuickBooks Integration"
        '
        'ReturnsToolStripMenuItem
        '
        Me.ReturnsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportACHReturnFileToolStripMenuItem, Me.ViewReturnsToolStripMenuItem})
        Me.ReturnsToolStripMenuItem.Name = "ReturnsToolStripMenuItem"
        Me.ReturnsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ReturnsToolStripMenuItem.Text = "Returns"
        '
        'ImportACHReturnFileToolStripMenuItem
        '
        Me.ImportACHReturnFileToolStripMenuItem.Name = "ImportACHReturnFileToolStripMenuItem"
        Me.ImportACHReturnFileToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ImportACHReturnFileToolStripMenuItem.Text = "Import ACH Return File"
        '
        'ViewReturnsToolStripMenuItem
        '
        Me.ViewReturnsToolStripMenuItem.Name = "ViewReturnsToolStripMenuItem"
        Me.ViewReturnsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ViewReturnsToolStripMenuItem.Text = "View Returns"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpTopicsToolStripMenuItem, Me.mnuGoToMeeting, Me.UserManualToolStripMenuItem, Me.ClassicHelpToolStripMenuItem, Me.EnterLicenseCodesToolStripMenuItem1, Me.OrderingInformationToolStripMenuItem, Me.LicenseAgreementEULAToolStripMenuItem, Me.ReportingGridVersionToolStripMenuItem, Me.mnuDaldaLixWebsite, Me.ViewRibbonBarToolStripMenuItem, Me.AboutToolStripMenuItem, Me.SELDEVELToolStripMenuItem, Me.DORDEVANToolStripMenuItem, Me.UGALERTOPENToolStripMenuItem, Me.UGALERTCLOSEToolStripMenuItem, Me.AUTOREPORTToolStripMenuItem, Me.SSHGENToolStripMenuItem, Me.SSHTRANSMITToolStripMenuItem, Me.JKSecurityToolStripMenuItem, Me.TestshowToolStripMenuItem, Me.ExportUnimportableToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HelpTopicsToolStripMenuItem
        '
        Me.HelpTopicsToolStripMenuItem.Name = "HelpTopicsToolStripMenuItem"
        Me.HelpTopicsToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.HelpTopicsToolStripMenuItem.Text = "Help Topics"
        '
        'mnuGoToMeeting
        '
        Me.mnuGoToMeeting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrimaryChannelToolStripMenuItem, Me.SecondaryChannelToolStripMenuItem, Me.Cahnnel3ToolStripMenuItem})
        Me.mnuGoToMeeting.Name = "mnuGoToMeeting"
        Me.mnuGoToMeeting.Size = New System.Drawing.Size(223, 22)
        Me.mnuGoToMeeting.Text = "Start online support meeting"
        '
        'PrimaryChannelToolStripMenuItem
        '
        Me.PrimaryChannelToolStripMenuItem.Name = "PrimaryChannelToolStripMenuItem"
        Me.PrimaryChannelToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.PrimaryChannelToolStripMenuItem.Text = "Primary channel"
        '
        'SecondaryChannelToolStripMenuItem
        '
        Me.SecondaryChannelToolStripMenuItem.Name = "SecondaryChannelToolStripMenuItem"
        Me.SecondaryChannelToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.SecondaryChannelToolStripMenuItem.Text = "Channel 2"
        '
        'Cahnnel3ToolStripMenuItem
        '
        Me.Cahnnel3ToolStripMenuItem.Name = "Cahnnel3ToolStripMenuItem"
        Me.Cahnnel3ToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.Cahnnel3ToolStripMenuItem.Text = "Channel 3"
        '
        'UserManualToolStripMenuItem
        '
        Me.UserManualToolStripMenuItem.Name = "UserManualToolStripMenuItem"
        Me.UserManualToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.UserManualToolStripMenuItem.Text = "User Manual"
        Me.UserManualToolStripMenuItem.Visible = False
        '
        'ClassicHelpToolStripMenuItem
        '
        Me.ClassicHelpToolStripMenuItem.Name = "ClassicHelpToolStripMenuItem"
        Me.ClassicHelpToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ClassicHelpToolStripMenuItem.Text = "Classic Help"
        Me.ClassicHelpToolStripMenuItem.Visible = False
        '
        'EnterLicenseCodesToolStripMenuItem1
        '
        Me.EnterLicenseCodesToolStripMenuItem1.Name = "EnterLicenseCodesToolStripMenuItem1"
        Me.EnterLicenseCodesToolStripMenuItem1.Size = New System.Drawing.Size(223, 22)
        Me.EnterLicenseCodesToolStripMenuItem1.Text = "Enter License Codes"
        '
        'OrderingInformationToolStripMenuItem
        '
        Me.OrderingInformationToolStripMenuItem.Name = "OrderingInformationToolStripMenuItem"
        Me.OrderingInformationToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.OrderingInformationToolStripMenuItem.Text = "Ordering Information"
        '
        'LicenseAgreementEULAToolStripMenuItem
        '
        Me.LicenseAgreementEULAToolStripMenuItem.Name = "LicenseAgreementEULAToolStripMenuItem"
        Me.LicenseAgreementEULAToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.LicenseAgreementEULAToolStripMenuItem.Text = "License Agreement (EULA)"
        '
        'ReportingGridVersionToolStripMenuItem
        '
        Me.ReportingGridVersionToolStripMenuItem.Name = "ReportingGridVersionToolStripMenuItem"
        Me.ReportingGridVersionToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ReportingGridVersionToolStripMenuItem.Text = "Reporting Grid Version"
        Me.ReportingGridVersionToolStripMenuItem.Visible = False
        '
        'mnuDaldaLixWebsite
        '
        Me.mnuDaldaLixWebsite.Name = "mnuDaldaLixWebsite"
        Me.mnuDaldaLixWebsite.Size = New System.Drawing.Size(223, 22)
        Me.mnuDaldaLixWebsite.Text = "Examplesoft Website"
        Me.mnuDaldaLixWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ViewRibbonBarToolStripMenuItem
        '
        Me.ViewRibbonBarToolStripMenuItem.Name = "ViewRibbonBarToolStripMenuItem"
        Me.ViewRibbonBarToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ViewRibbonBarToolStripMenuItem.Text = "View Ribbon Bar"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'SELDEVELToolStripMenuItem
        '
        Me.SELDEVELToolStripMenuItem.Name = "SELDEVELToolStripMenuItem"
        Me.SELDEVELToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.SELDEVELToolStripMenuItem.Text = "RESET"
        Me.SELDEVELToolStripMenuItem.Visible = False
        '
        'DORDEVANToolStripMenuItem
        '
        Me.DORDEVANToolStripMenuItem.Name = "DORDEVANToolStripMenuItem"
        Me.DORDEVANToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.DORDEVANToolStripMenuItem.Text = "DORDEVAN"
        Me.DORDEVANToolStripMenuItem.Visible = False
        '
        'UGALERTOPENToolStripMenuItem
        '
        Me.UGALERTOPENToolStripMenuItem.Name = "UGALERTOPENToolStripMenuItem"
        Me.UGALERTOPENToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.UGALERTOPENToolStripMenuItem.Text = "UGALERTOPEN"
        Me.UGALERTOPENToolStripMenuItem.Visible = False
        '
        'UGALERTCLOSEToolStripMenuItem
        '
        Me.UGALERTCLOSEToolStripMenuItem.Name = "UGALERTCLOSEToolStripMenuItem"
        Me.UGALERTCLOSEToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.UGALERTCLOSEToolStripMenuItem.Text = "UGALERTCLOSE"
        Me.UGALERTCLOSEToolStripMenuItem.Visible = False
        '
        'AUTOREPORTToolStripMenuItem
        '
        Me.AUTOREPORTToolStripMenuItem.Name = "AUTOREPORTToolStripMenuItem"
        Me.AUTOREPORTToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.AUTOREPORTToolStripMenuItem.Text = "AUTOREPORT"
        Me.AUTOREPORTToolStripMenuItem.Visible = False
        '
        'SSHGENToolStripMenuItem
        '
        Me.SSHGENToolStripMenuItem.Name = "SSHGENToolStripMenuItem"
        Me.SSHGENToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.SSHGENToolStripMenuItem.Text = "SSHGEN"
        Me.SSHGENToolStripMenuItem.Visible = False
        '
        'SSHTRANSMITToolStripMenuItem
        '
        Me.SSHTRANSMITToolStripMenuItem.Name = "SSHTRANSMITToolStripMenuItem"
        Me.SSHTRANSMITToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.SSHTRANSMITToolStripMenuItem.Text = "SSHTRANSMIT"
        Me.SSHTRANSMITToolStripMenuItem.Visible = False
        '
        'JKSecurityToolStripMenuItem
        '
        Me.JKSecurityToolStripMenuItem.Name = "JKSecurityToolStripMenuItem"
        Me.JKSecurityToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.JKSecurityToolStripMenuItem.Text = "JKSecurity"
        Me.JKSecurityToolStripMenuItem.Visible = False
        '
        'TestshowToolStripMenuItem
        '
        Me.TestshowToolStripMenuItem.Name = "TestshowToolStripMenuItem"
        Me.TestshowToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.TestshowToolStripMenuItem.Text = "testshow"
        Me.TestshowToolStripMenuItem.Visible = False
        '
        'ExportUnimportableToolStripMenuItem
        '
        Me.ExportUnimportableToolStripMenuItem.Name = "ExportUnimportableToolStripMenuItem"
        Me.ExportUnimportableToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ExportUnimportableToolStripMenuItem.Text = "ExportUnimportable"
        Me.ExportUnimportableToolStripMenuItem.Visible = False
        '
        'CP2
        '
        Me.CP2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CP2TestToolStripMenuItem})
        Me.CP2.Name = "CP2"
        Me.CP2.Size = New System.Drawing.Size(38, 20)
        Me.CP2.Text = "CP2"
        Me.CP2.Visible = False
        '
        'CP2TestToolStripMenuItem
        '
        Me.CP2TestToolStripMenuItem.Name = "CP2TestToolStripMenuItem"
        Me.CP2TestToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.CP2TestToolStripMenuItem.Text = "CP2-Test"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(487, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraButton1
        '
        Me.UltraButton1.ButtonStyle = CType(17, Infragistics.Win.UIElementButtonStyle)
        Me.UltraButton1.Location = New System.Drawing.Point(702, 3)
        Me.UltraButton1.Name = "UltraButton1"
        Me.UltraButton1.ShowFocusRect = False
        Me.UltraButton1.ShowOutline = False
        Me.UltraButton1.Size = New System.Drawing.Size(159, 23)
        Me.UltraButton1.TabIndex = 1
        Me.UltraButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButton1.Visible = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.MenuStrip1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.UltraButton1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer2.Size = New System.Drawing.Size(1032, 470)
        Me.SplitContainer2.SplitterDistance = 30
        Me.SplitContainer2.TabIndex = 0
        '
        'UGAlert
        '
        Appearance7.FontData.UnderlineAsString = "False"
        Me.UGAlert.CaptionHotTrackAppearance = Appearance7
        Appearance32.TextHAlignAsString = "Left"
        Me.UGAlert.FooterTextAppearance = Appearance32
        Appearance21.FontData.UnderlineAsString = "False"
        Me.UGAlert.FooterTextHotTrackAppearance = Appearance21
        Appearance37.FontData.UnderlineAsString = "False"
        Me.UGAlert.TextHotTrackAppearance = Appearance37
        '
        '_frmMainNET_Toolbars_Dock_Area_1_Top
        '
        Me._frmMainNET_Toolbars_Dock_Area_1_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMainNET_Toolbars_Dock_Area_1_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmMainNET_Toolbars_Dock_Area_1_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmMainNET_Toolbars_Dock_Area_1_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMainNET_Toolbars_Dock_Area_1_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmMainNET_Toolbars_Dock_Area_1_Top.Name = "_frmMainNET_Toolbars_Dock_Area_1_Top"
        Me._frmMainNET_Toolbars_Dock_Area_1_Top.Size = New System.Drawing.Size(1032, 0)
        Me._frmMainNET_Toolbars_Dock_Area_1_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.Office2007UICompatibility = False
        Me.UltraToolbarsManager1.Ribbon.FileMenuButtonCaption = "FILE"
        Me.UltraToolbarsManager1.Ribbon.FileMenuStyle = CType(2, Infragistics.Win.UltraWinToolbars.FileMenuStyle)
        Me.UltraToolbarsManager1.Ribbon.RibbonCustomizationProvider = Me.UltraRibbonCustomizationProvider1
        Me.UltraToolbarsManager1.Style = CType(9, Infragistics.Win.UltraWinToolbars.ToolbarStyle)
        '
        '_frmMainNET_Toolbars_Dock_Area_1_Bottom
        '
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom.Location = New System.Drawing.Point(0, 470)
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom.Name = "_frmMainNET_Toolbars_Dock_Area_1_Bottom"
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom.Size = New System.Drawing.Size(1032, 0)
        Me._frmMainNET_Toolbars_Dock_Area_1_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmMainNET_Toolbars_Dock_Area_1_Left
        '
        Me._frmMainNET_Toolbars_Dock_Area_1_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMainNET_Toolbars_Dock_Area_1_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmMainNET_Toolbars_Dock_Area_1_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmMainNET_Toolbars_Dock_Area_1_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMainNET_Toolbars_Dock_Area_1_Left.Location = New System.Drawing.Point(0, 0)
        Me._frmMainNET_Toolbars_Dock_Area_1_Left.Name = "_frmMainNET_Toolbars_Dock_Area_1_Left"
        Me._frmMainNET_Toolbars_Dock_Area_1_Left.Size = New System.Drawing.Size(0, 470)
        Me._frmMainNET_Toolbars_Dock_Area_1_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmMainNET_Toolbars_Dock_Area_1_Right
        '
        Me._frmMainNET_Toolbars_Dock_Area_1_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMainNET_Toolbars_Dock_Area_1_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmMainNET_Toolbars_Dock_Area_1_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmMainNET_Toolbars_Dock_Area_1_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMainNET_Toolbars_Dock_Area_1_Right.Location = New System.Drawing.Point(1032, 0)
        Me._frmMainNET_Toolbars_Dock_Area_1_Right.Name = "_frmMainNET_Toolbars_Dock_Area_1_Right"
        Me._frmMainNET_Toolbars_Dock_Area_1_Right.Size = New System.Drawing.Size(0, 470)
        Me._frmMainNET_Toolbars_Dock_Area_1_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ilistAlphaLarge32
        '
        Me.ilistAlphaLarge32.ImageStream = CType(resources.GetObject("ilistAlphaLarge32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilistAlphaLarge32.TransparentColor = System.Drawing.Color.Transparent
        Me.ilistAlphaLarge32.Images.SetKeyName(0, "folder_down_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(1, "folder_open_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(2, "atom_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(3, "atom_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(4, "atom_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(5, "pencil_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(6, "home_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(7, "report_info_32a.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(8, "animation_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(9, "paypal_help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(10, "tools_conf_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(11, "flood_mail_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(12, "bounce_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(13, "robot_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(14, "magic_ward_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(15, "our_customers_2_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(16, "privilege_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(17, "organigram_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(18, "banker_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(19, "report_32a.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(20, "report_info_32a.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(21, "report_clock_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(22, "report_down_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(23, "report_up_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(24, "log_file_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(25, "folder_open_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(26, "bank_32Alpha.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(27, "bank_32Numbers.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(28, "bank_next_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(29, "white_list_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(30, "encrypt_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(31, "bit_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(32, "watchman_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(33, "password_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(34, "form_down_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(35, "niche_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(36, "RemoteDesktop32b.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(37, "export_db_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(38, "backup_down_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(39, "backup_up_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(40, "conf_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(41, "record_2_next_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(42, "web_download_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(43, "backup_down_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(44, "help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(45, "aa_spacer.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(46, "internet_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(47, "mail_header_help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(48, "list_help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(49, "scene_help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(50, "group_data_help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(51, "conference_screen_help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(52, "middleware_help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(53, "win_info_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(54, "insert_column_config_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(55, "byte_add_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(56, "middleware_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(57, "ftp_help_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(58, "backup_config_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(59, "our_process_config_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(60, "report_32a.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(61, "encrypt_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(62, "bit_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(63, "win_back_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(64, "insert_row_config_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(65, "bank_down_32a.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(66, "accounting_book_down_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(67, "merge_cells_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(68, "comparison_chart_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(69, "salary_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(70, "byte_add_32b.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(71, "insert_column_config_32b.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(72, "bank_search_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(73, "paypal_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(74, "dss_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(75, "win_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(76, "dss_32png.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(77, "paypal_32png.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(78, "shopping_cart_32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(79, "insert_row_32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(80, "software_down_48.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(81, "insert_table_close_32.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(82, "home.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(83, "application-arrow_left.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(84, "footsteps.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(85, "properties.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(86, "tools.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(87, "cells-import.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(88, "document_text-add2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(89, "document_text-ok2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(90, "document_text-info.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(91, "document_text-delay.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(92, "document_text-import.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(93, "document_text-arrow_up.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(94, "source_code-arrow_right.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(95, "source_code-event.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(96, "burn.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(97, "processes.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(98, "form-add2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(99, "documents.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(100, "mail_open_doc.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(101, "shopping_cart.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(102, "bank-arrow_right.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(103, "magic_wand.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(104, "employees32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(105, "folder-vendor32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(106, "organization32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(107, "bank-search.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(108, "source_code-ok2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(109, "folder_action_open.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(110, "archive.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(111, "protection-employee.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(112, "cloud-upload32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(113, "bank-option.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(114, "user_group.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(115, "computers-import.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(116, "screen-import.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(117, "folder-open.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(118, "close32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(119, "server-share.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(120, "applicationD.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(121, "application-infoC.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(122, "barcode.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(123, "button_rounded_blue_next.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(124, "computers-internet.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(125, "install.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(126, "internet.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(127, "mail_open_doc-help.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(128, "software_box.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(129, "info.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(130, "barcode-search.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(131, "layers-add32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(132, "table_merge_columns32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(133, "bank-import.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(134, "book_open-import.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(135, "relations-ok.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(136, "table_stack-ok.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(137, "table_stack.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(138, "document_spreadsheet.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(139, "project-gear.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(140, "check-add2_32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(141, "inventory-table.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(142, "CanadaRibbonBar32T2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(143, "calendar-import.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(144, "cloud-download1.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(145, "cloud_download2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(146, "cloud-export.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(147, "Canada_32R.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(148, "computers@32pxTPNG.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(149, "cloud-computer@32pxTPNG.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(150, "import-from-excel@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(151, "bank-arrow-right@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(152, "tools@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(153, "home@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(154, "application-arrow-left@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(155, "footsteps@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(156, "flag-canada@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(157, "application-arrow-left@32pxW.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(158, "application@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(159, "import-from-excel.ico")
        Me.ilistAlphaLarge32.Images.SetKeyName(160, "bank-arrow-right.ico")
        Me.ilistAlphaLarge32.Images.SetKeyName(161, "bank-arrow-right@32px.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(162, "flag-canada@32px.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(163, "application@32px.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(164, "import-from-excel@32pxUSE.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(165, "import-from-excel@32pxFromjpg.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(166, "import-from-excel@32pxFrompng.jpg")
        Me.ilistAlphaLarge32.Images.SetKeyName(167, "check-add-2@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(168, "work@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(169, "computers@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(170, "cloud-computer@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(171, "mail-open-letter@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(172, "shopping-cart@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(173, "home@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(174, "application-arrow-left@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(175, "delivery-list@32px2.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(176, "delivery-list@32px4.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(177, "cloud-computer@32px6.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(178, "cloud-computer@32px6.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(179, "computers@32px6a.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(180, "bank-arrow-right@32px6d.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(181, "work@32px6.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(182, "mail-open-letter@32px6.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(183, "shopping-cart-blue@32px6.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(184, "material-boards-add@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(185, "view-details-document-text@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(186, "bank-arrow-right.ico")
        Me.ilistAlphaLarge32.Images.SetKeyName(187, "bank-arrow-right@32px7.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(188, "bank-arrow-right@32px7a.gif")
        Me.ilistAlphaLarge32.Images.SetKeyName(189, "mail-open-letter6.ico")
        Me.ilistAlphaLarge32.Images.SetKeyName(190, "cloud-computer6.ico")
        Me.ilistAlphaLarge32.Images.SetKeyName(191, "view-details-doc-text.ico")
        Me.ilistAlphaLarge32.Images.SetKeyName(192, "processes@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(193, "magic-wand@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(194, "contact-card@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(195, "building-5@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(196, "organization@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(197, "form-items-add-2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(198, "table-arrow-right@32pxPNG.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(199, "contact-card@32pxTRANS.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(200, "organization@32pxTRANS.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(201, "documents2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(202, "document-spreadsheet-time2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(203, "document-spreadsheet-arrow-right2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(204, "document-spreadsheet-arrow-up2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(205, "document-text-browse@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(206, "cabinet-browse@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(207, "folder-open@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(208, "document-spreadsheet-info2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(209, "document-spreadsheet-query2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(210, "secure-vendor@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(211, "bank-gearoldTRANS@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(212, "document-header-gear@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(213, "sql-badge@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(214, "document-header-gearTRANS@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(215, "user-group-men-greyed-sql@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(216, "server-computer@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(217, "server-gear@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(218, "server-gear2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(219, "mail-open-letterTRANS8@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(220, "cloud-computerTRANS8nochange@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(221, "bank-arrow-rightTRANS8@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(222, "table-arrow-rightTRANS@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(223, "form-items-add-2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(224, "table-arrow-right8a@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(225, "cloud-computerTRANS8MATCH@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(226, "protection-userTRANS@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(227, "bank-gearGreenTrans@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(228, "document-header-gear8@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(229, "delivery-list8@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(230, "bank-arrow-rightTRANS8WHITE@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(231, "bank-gearGreenTransWHITE@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(232, "user-group-men-sqlGreenSQL@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(233, "connections-user@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(234, "user-settingsTRAN@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(235, "bank-ok-2T@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(236, "calendar-selection-dayT@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(237, "information-resource-add-2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(238, "table-arrow-right@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(239, "text-to-columnsT@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(240, "table-mergeT@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(241, "document-spreadsheet-error-2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(242, "bank-tableT@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(243, "book-open-tableT@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(244, "table-mergeTRANS@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(245, "control-numbered-listT@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(246, "list-multilevel@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(247, "bank-arrow-rightTB@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(248, "mail-open-letterT@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(249, "home@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(250, "application-arrow-leftT@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(251, "delivery-list-arrow-leftT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(252, "tools@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(253, "import-from-excelT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(254, "check-add-2T9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(255, "work@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(256, "computerst9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(257, "cloud-computerT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(258, "shopping-cart-blue@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(259, "processes@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(260, "contact-cardT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(261, "information-resource-add-2T9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(262, "table-arrow-rightT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(263, "building-5T9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(264, "organogramT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(265, "documentsBL@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(266, "")
        Me.ilistAlphaLarge32.Images.SetKeyName(267, "")
        Me.ilistAlphaLarge32.Images.SetKeyName(268, "")
        Me.ilistAlphaLarge32.Images.SetKeyName(269, "")
        Me.ilistAlphaLarge32.Images.SetKeyName(270, "")
        Me.ilistAlphaLarge32.Images.SetKeyName(271, "protection-user-groupT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(272, "bank-gearT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(273, "user-group-men-sqlT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(274, "connections-user@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(275, "user-settingsT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(276, "delivery-listT9b@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(277, "text-to-columnsT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(278, "table-mergeT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(279, "bank-tableT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(280, "book-open-tableT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(281, "table-mergeT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(282, "control-numbered-listT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(283, "document-spreadsheet-infoT9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(284, "document-spreadsheet-queryT9c@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(285, "bank-arrow-rightTB10@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(286, "bank-gear10T9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(287, "bank-table10T9@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(288, "currency-euro-eu@32pxblue.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(289, "home@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(290, "home@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(291, "clipboard@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(292, "import-from-excel@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(293, "check-add@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(294, "document-spreadsheet@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(295, "application-window-arrow-left@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(296, "bank-arrow-right@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(297, "documents@32pxT2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(298, "application@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(299, "application-cloud@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(300, "import-from-text@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(301, "sheets@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(302, "shopping-cart@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(303, "document-spreadsheet-time@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(304, "document-spreadsheet-arrow-right@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(305, "document-spreadsheet-arrow-up@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(306, "document-text-browse@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(307, "archive-browse@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(308, "protection-user-filled@32pxTR.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(309, "gear@32pxT2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(310, "bank-gear@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(311, "sql@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(312, "connections-user@32pxT2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(313, "connections-user-gear@32pxT2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(314, "gears@32pxTGreen.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(315, "disc-download@128pxTas32.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(316, "barcode-download@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(317, "button-help-find@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(318, "playlist@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(319, "support@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(320, "computers-connection@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(321, "button-info@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(322, "gears@32pxT2.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(323, "mail-open-letter@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(324, "mail-open-letter@32pxTNotFilled.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(325, "datasheet-import@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(326, "form-list-add@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(327, "contact-card@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(328, "stock-exchange@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(329, "organogram@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(330, "currency-euro@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(331, "type-binary@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(332, "court@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(333, "folder-open-save@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(334, "tab-sql@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(335, "credentials@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(336, "mail-open-letter-filled@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(337, "disc-download@32pxT.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(338, "bank-table@32pxTrans92019.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(339, "book-open-table@32pxTrans92019.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(340, "tables@32pxTrans92019.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(341, "control-multiple-selection@32pxTrans92019.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(342, "control-numbered-list@32pxTrans92019.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(343, "document-spreadsheet@32px92019.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(344, "protection-user@32px92019.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(345, "application@32px92019b.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(346, "application-cloud@32px92019b.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(347, "347_quick-parts-arrow-left@32px_347_20211207.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(348, "348_application@32px_348_20211207.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(349, "349_application-cloud@32px_349_20211207.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(350, "people-policeman@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(351, "people-policeman@32pxtrans.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(352, "police-star@trans32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(353, "document-spreadsheet-undo-2@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(354, "document-spreadsheet-number-3@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(355, "document-spreadsheet-time@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(356, "document-spreadsheet-number-3@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(357, "document-spreadsheet@32pxNov.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(358, "document-spreadsheet-arrow-right@32pxNov.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(359, "document-spreadsheet-table@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(360, "document-spreadsheet-undo-2@32pxNov.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(361, "document-spreadsheet-time@32pxNov21.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(362, "tables-execute@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(363, "document-spreadsheet-format-xml@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(364, "document-spreadsheet-bookmark@32px.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(365, "find@32px127.png")
        Me.ilistAlphaLarge32.Images.SetKeyName(366, "tables@32px127.png")
        '
        'ilistAlphaSmall16
        '
        Me.ilistAlphaSmall16.ImageStream = CType(resources.GetObject("ilistAlphaSmall16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilistAlphaSmall16.TransparentColor = System.Drawing.Color.Transparent
        Me.ilistAlphaSmall16.Images.SetKeyName(0, "aa_Spacer.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(1, "aa_Spacer.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(2, "aa_Spacer.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(3, "atom_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(4, "smtp_format_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(5, "report_write_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(6, "loop_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(7, "magic_ward_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(8, "record_1_remove_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(9, "filed_remove_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(10, "refresh_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(11, "form_down_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(12, "white_list_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(13, "Customer_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(14, "employee_16T.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(15, "Vendor_16bT.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(16, "foreing_key_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(17, "shoppingcart_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(18, "doc_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(19, "our_customers_2_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(20, "banker_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(21, "autostart_program_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(22, "terminal_process_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(23, "time_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(24, "invoice_close_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(25, "folder_close_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(26, "Lightning bolt04_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(27, "folder_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(28, "tools_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(29, "check_ok_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(30, "atribute_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(31, "table_header_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(32, "remove_column_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(33, "insert_column_config_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(34, "byte_add_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(35, "Exit03_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(36, "Options_04_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(37, "robot_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(38, "record_2_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(39, "weight_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(40, "insert_table_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(41, "folder_conf_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(42, "organigram_config_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(43, "middleware_config_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(44, "flag_brasil_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(45, "flag_germany_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(46, "pencil_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(47, "Unmatch.ico")
        Me.ilistAlphaSmall16.Images.SetKeyName(48, "merge_cells_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(49, "merge_cells_cancel_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(50, "merge_cells_remove_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(51, "flood_mail_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(52, "bounce_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(53, "encrypt_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(54, "bit_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(55, "password_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(56, "ButtonBack.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(57, "ButtonForward.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(58, "Home.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(59, "home_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(60, "Home - Edit.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(61, "byte_add_16png.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(62, "insert_column_config_16png.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(63, "Redo_Dev.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(64, "DeleteRecord_Dev.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(65, "DeleteRows_Dev.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(66, "Undo_Dev.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(67, "Sync_dev.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(68, "FundsApprove_dev.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(69, "Connect_dev.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(70, "Categories.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(71, "AccountBalance.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(72, "OpenFolder.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(73, "Table.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(74, "LayoutPageWithTitle_16_Rotated.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(75, "insert_table_close_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(76, "ContactEdit.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(77, "ContactNew.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(78, "Atom.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(79, "Categories.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(80, "OrgChart.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(81, "report_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(82, "paypal_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(83, "folder_down_16.gif")
        Me.ilistAlphaSmall16.Images.SetKeyName(84, "Database.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(85, "OpenFolder.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(86, "TableExport.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(87, "table_row-delete2.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(88, "document_color_red-delete2.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(89, "arrow_left16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(90, "cells-import16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(91, "document_flat-arrow_left16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(92, "source_code-import16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(93, "document-import16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(94, "currency_dollar16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(95, "currency_euro16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(96, "debug_restart16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(97, "layers-add2_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(98, "export_to_excel_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(99, "properties_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(100, "mail_send_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(101, "email-ok2_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(102, "processes_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(103, "charge16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(104, "refresh16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(105, "ok16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(106, "employee16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(107, "employees16Default.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(108, "vendor_man16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(109, "vendor16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(110, "button_circle_blue_left16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(111, "button_circle_blue_right16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(112, "security_lock16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(113, "dashes16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(114, "control_password16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(115, "close16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(116, "document_header16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(117, "table_row_insert16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(118, "folder-open16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(119, "home16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(120, "close_window.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(121, "key.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(122, "document_color_green.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(123, "window-key.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(124, "shopping_cart16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(125, "format_currency_dollarBlack.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(126, "format_currency_euroBlack.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(127, "computer-ok.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(128, "document_color_green-ok.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(129, "table-arrow_leftright.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(130, "computer-option.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(131, "document_flat-option.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(132, "application-arrow_updown.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(133, "control_menu.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(134, "control_tree16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(135, "window_panel_left.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(136, "window_panel_top.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(137, "document_text-add2_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(138, "document_text-ok_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(139, "document_color_blue-ok.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(140, "views.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(141, "list_numbers16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(142, "logo_thunderbolt16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(143, "organization16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(144, "table_merge_columns16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(145, "relations16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(146, "sql.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(147, "list_bullets16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(148, "table_stack16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(149, "table_stack-arrow_down16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(150, "table_stack-remove2_16.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(151, "table-row-delete@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(152, "document-color-red-cancel-2@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(153, "command-undo@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(154, "export-to-excel@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(155, "material-boards-add@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(156, "symbol-delivery-returned@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(157, "processes@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(158, "execute@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(159, "symbol-update@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(160, "symbol-ok@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(161, "calendar-selection-day@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(162, "table-row-deleteTRANS@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(163, "document-cancel-2NotRed@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(164, "export-to-excelTRAN@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(165, "material-boards-add-2Blue@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(166, "material-boards-add-2Gray@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(167, "padlock@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(168, "file-binaryTRANS@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(169, "type-binary@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(170, "control-passwordTrans2@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(171, "control-passwordTrans1@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(172, "table-row-insertTRAN@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(173, "folder-open-openTRAN@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(174, "calendar-selection-day@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(175, "document-header@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(176, "type-binary@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(177, "control-check-boxT@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(178, "manufacturing-process-1-gear-empty_small@1x.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(179, "symbol-delivery-departure@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(180, "organizationT@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(181, "command-undo-green@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(182, "site-mapT@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(183, "site-map-arrow-rightT@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(184, "list-bullets@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(185, "column-leftT@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(186, "table-row-deleteT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(187, "document-color-red-cancel-2@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(188, "command-undo-green@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(189, "export-to-excelT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(190, "material-boards-add-2@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(191, "symbol-delivery-returned@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(192, "processes@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(193, "execute@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(194, "symbol-update@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(195, "symbol-ok@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(196, "type-binary@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(197, "file-binaryT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(198, "passwordT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(199, "document-headerT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(200, "table-row-insertT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(201, "folder-open-open@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(202, "control-check-boxT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(203, "manufacturing-process-1-gear-empty_small@1x.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(204, "symbol-delivery-departure@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(205, "organizationt9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(206, "text-to-columnsT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(207, "site-mapT9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(208, "site-map-arrow-rightt9@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(209, "categories@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(210, "document-cancel-2T9b@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(211, "table-row-delete@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(212, "document-cancel@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(213, "command-undo-1@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(214, "type-binary@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(215, "password-user@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(216, "list-bullets@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(217, "tool-wrench@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(218, "organization@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(219, "database-export@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(220, "key@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(221, "shopping-cart@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(222, "document@16pxBLACKT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(223, "export-to-excel@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(224, "layers-filled@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(225, "command-redo-1@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(226, "gears@16pxGreen02T.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(227, "symbol-thunderbolt@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(228, "action-repeat-filled@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(229, "symbol-ok@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(230, "dashes@16px.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(231, "document@16pxEULA.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(232, "people-customer-woman@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(233, "people-employee@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(234, "people-vendor@16pxT.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(235, "organization@16pxTr92019.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(236, "organization-arrow-right-2@16px92019.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(237, "component@16px2019.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(238, "table-row@16px92019b.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(239, "symbol-cancel@16pxcancel.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(240, "layers@16pxBLUE92019.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(241, "layers@16pxBlack92019.png")
        Me.ilistAlphaSmall16.Images.SetKeyName(242, "credit-card-back-filled@16px.png")
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = CType(0, DevComponents.DotNetBar.eStyle)
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer)))
        '
        'Http1
        '
        Me.Http1.About = "IPWorks 2020 [Build 7525]"
        '
        'Zip1
        '
        Me.Zip1.About = "IPWorks ZIP 2020 [Build 7525]"
        '
        'ImageList48
        '
        Me.ImageList48.ImageStream = CType(resources.GetObject("ImageList48.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList48.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList48.Images.SetKeyName(0, "mail-open-letter@48px.png")
        '
        'ImageList24
        '
        Me.ImageList24.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList24.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList24.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMainNET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me._frmMainNET_Toolbars_Dock_Area_1_Left)
        Me.Controls.Add(Me._frmMainNET_Toolbars_Dock_Area_1_Right)
        Me.Controls.Add(Me._frmMainNET_Toolbars_Dock_Area_1_Bottom)
        Me.Controls.Add(Me._frmMainNET_Toolbars_Dock_Area_1_Top)
        Me.Margin = New System.Windows.Forms.Padding(3, 3, 75, 75)
        Me.Name = "frmMainNET"
        Me.Size = New System.Drawing.Size(1032, 470)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.UltraDesktopAlertMAIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.UGAlert, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
