Partial Class frmSecurity
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkProfileImport As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkArchiveRestore As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkSwitchPrograms As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkMaintenance As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkTransmitOptions As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkGeneralOptions As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkACHSetup As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkCreateAccount As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdPrintRoles As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents UltraGridPrintDocument1 As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    Friend WithEvents cmdPrintUsers As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdEditUser As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraTabPageControl16 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl17 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkOriginationAccounts As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkControlPanel As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdEnableSecurity As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkForceOutofBalance As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkManMatching As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkUnmarkReconciled As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkRunReconWizard As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraGroupBox4 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents rdUACWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents rdUACPrompt As System.Windows.Forms.RadioButton
    Friend WithEvents rdWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents rdAccountPrompt As System.Windows.Forms.RadioButton
    Friend WithEvents rdNoSecurity As System.Windows.Forms.RadioButton
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkAlterRounding As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkStrongPasswords As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdHelp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents picSegregationIntegrated As PictureBox
    Friend WithEvents picSegregationPrompt As PictureBox
    Friend WithEvents picAuthenticationIntegrated As PictureBox
    Friend WithEvents picAuthenticationPrompt As PictureBox
    Friend WithEvents HelpProvider1 As HelpProvider
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
End Class
