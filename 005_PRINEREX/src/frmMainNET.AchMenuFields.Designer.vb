Partial Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents _frmMainNET_Toolbars_Dock_Area_1_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMainNET_Toolbars_Dock_Area_1_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents mnuImportOriginationAccounts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BasicControlPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedSoftwareIntegrationKitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportACHReturnFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewReturnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACHFilesforMergingACHFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuABANumbersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACHMergeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDaldaLixWebsite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickBooksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickBooksIntegrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateRecurringTransactionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreatePrenotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateReversalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepEditCreate As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ACHMergeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CategorizeRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopySettingsDataFromAnotherAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManualUpdateToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmployeesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaxingAuthoritiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomersonlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmployeesonlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorsonlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrimaryChannelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondaryChannelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
