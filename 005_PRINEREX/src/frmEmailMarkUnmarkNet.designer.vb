<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnMarkAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnmarkAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMarkSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMarkHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMarkNever As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowNever As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGrid1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents dtpRSEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dtpRSStart As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdShowRecords As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnReSendSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendClearAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkNever As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ugReSend As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdShowNever As Infragistics.Win.Misc.UltraButton
    Friend WithEvents dtpShowNeverEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dtpShowNeverStart As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNeverSendSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNeverSendClearAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNeverSendMarkSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNeverSendMarkHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ugNeverSend As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmdMarkUnmarkExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents cmdResendExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdNeverExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGridFilterUIProvider1 As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents cmdCreate As Infragistics.Win.Misc.UltraButton
End Class
