Partial Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents mnuActionsRecurGroup2FiveDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepActionsPRenotes As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepActionsRecurring As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPrenotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDebitPreNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurringToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreditPreNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurringPaymentGroup1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup1NextDayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup1TwoDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup1ThreeDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mngRecurGroup1FourDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup1FiveDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurringPaymentGroup2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2NextDayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2TwoDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2ThreeDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2FourDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2FiveDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReversalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuickPayTransactions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNextDayQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTwoDaysQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThreeDaysQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFourDaysQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFiveDaysQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeDates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkToHold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarktoReleaseHold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPlaceOnHold As System.Windows.Forms.ToolStripButton
    Private WithEvents UltraGridDocumentExporter1 As Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter
    Friend WithEvents btnReleaseHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnChangeDates As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReversal As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuProfileAuditTrail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExportPDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBankSummary As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBankDetail As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGLSummary As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGLDetail As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBankGLDetail_Toggle_Group_On As ToolStripButton
End Class
