Partial Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents BankToolStrip As ToolStrip
    Friend WithEvents GLToolStrip As ToolStrip
    Friend WithEvents ugBankGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ugGLGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnToolStripUGColumnsBank As ToolStripButton
    Friend WithEvents btnToolStripExcelBank As ToolStripButton
    Friend WithEvents btnToolStripUGColumnsGL As ToolStripButton
    Friend WithEvents btnToolStripExcelGL As ToolStripButton
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents cmdMatchGL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMatchBanktoGL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMatchBank As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtSelectedCountGL As TextBox
    Friend WithEvents txtSelectedCountBank As TextBox
    Friend WithEvents btnToolStripBankPrint As ToolStripButton
    Friend WithEvents btnToolStripGLPrint As ToolStripButton
    Friend WithEvents UltraGridPrintDocument1 As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    Friend WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnRefreshBankGrid As ToolStripButton
    Friend WithEvents btnRefreshGLGrid As ToolStripButton
    Friend WithEvents btnClearGrid As ToolStripButton
    Friend WithEvents btnSelectAllBank As ToolStripButton
    Friend WithEvents btnUnselectAllBank As ToolStripButton
    Friend WithEvents btnSelectAllGL As ToolStripButton
    Friend WithEvents btnUnselectAllGL As ToolStripButton
    Friend WithEvents btnBankSaveLayout As ToolStripButton
    Friend WithEvents btnGLSaveLayout As ToolStripButton
    Friend WithEvents btnClearBankLayout As ToolStripButton
    Friend WithEvents btnClearGLLayout As ToolStripButton
    Friend WithEvents lblMatchInstructions As Label
    Friend WithEvents PVCurrencyBank As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents PVCurrencyDiff As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents PVCurrencyGL As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents cmdForceMatch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGridDocumentExporter1 As Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter
    Friend WithEvents UltraGridFilterUIProvider1 As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents UltraGridFilterUIProvider2 As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents btnEditFollowUpBank As ToolStripButton
    Friend WithEvents btnEditFollowUpGL As ToolStripButton
    Friend WithEvents cmbSite As ComboBox
    Friend WithEvents cmdFilterSites As Button
    Friend WithEvents cmdFilterSitesClear As Button

    Public Event frmManualMatchingNET As frmManualMatchingeventhandler
End Class
