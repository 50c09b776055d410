Partial Class frmMainNET
    Inherits System.Windows.Forms.UserControl
#Region " Windows Form Designer generated code "
    Friend WithEvents Selection14ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection15ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection16ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection17ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection18ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection19ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection20ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraButton1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ReportsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitToBankToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReTransmitAFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkUnmarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SendToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpTopicsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnterLicenseCodesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderingInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenseAgreementEULAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManualMatchingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SystemMatchingAutomaticTransactionMatchingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UnmatchRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MatchHistoricalRecordsToTheReserveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddEditSitesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SiteSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuFileACHSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportBank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportGLData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClassicReportingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReconciliationReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StPeriodOutOfBalanceWizardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraDesktopAlertMAIN As Infragistics.Win.Misc.UltraDesktopAlert
    Friend WithEvents CP2 As System.Windows.Forms.ToolStripMenuItem
#End Region
End Class
