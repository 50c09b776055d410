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


    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.BankToolStrip = New System.Windows.Forms.ToolStrip()
        Me.GLToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ugBankGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ugGLGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnToolStripUGColumnsBank = New System.Windows.Forms.ToolStripButton("Columns")
        Me.btnToolStripExcelBank = New System.Windows.Forms.ToolStripButton("Excel")
        Me.btnToolStripBankPrint = New System.Windows.Forms.ToolStripButton("Print")
        Me.btnRefreshBankGrid = New System.Windows.Forms.ToolStripButton("Refresh")
        Me.btnSelectAllBank = New System.Windows.Forms.ToolStripButton("Select All")
        Me.btnUnselectAllBank = New System.Windows.Forms.ToolStripButton("Unselect All")
        Me.btnBankSaveLayout = New System.Windows.Forms.ToolStripButton("Save Layout")
        Me.btnClearBankLayout = New System.Windows.Forms.ToolStripButton("Clear Layout")
        Me.btnEditFollowUpBank = New System.Windows.Forms.ToolStripButton("Follow-up")
        Me.btnClearGrid = New System.Windows.Forms.ToolStripButton("Clear Grids")
        Me.btnToolStripUGColumnsGL = New System.Windows.Forms.ToolStripButton("Columns")
        Me.btnToolStripExcelGL = New System.Windows.Forms.ToolStripButton("Excel")
        Me.btnToolStripGLPrint = New System.Windows.Forms.ToolStripButton("Print")
        Me.btnRefreshGLGrid = New System.Windows.Forms.ToolStripButton("Refresh")
        Me.btnSelectAllGL = New System.Windows.Forms.ToolStripButton("Select All")
        Me.btnUnselectAllGL = New System.Windows.Forms.ToolStripButton("Unselect All")
        Me.btnGLSaveLayout = New System.Windows.Forms.ToolStripButton("Save Layout")
        Me.btnClearGLLayout = New System.Windows.Forms.ToolStripButton("Clear Layout")
        Me.btnEditFollowUpGL = New System.Windows.Forms.ToolStripButton("Follow-up")
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblMatchInstructions = New System.Windows.Forms.Label()
        Me.cmdForceMatch = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMatchBank = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMatchBanktoGL = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMatchGL = New Infragistics.Win.Misc.UltraButton()
        Me.PVCurrencyBank = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.PVCurrencyDiff = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.PVCurrencyGL = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.txtSelectedCountBank = New System.Windows.Forms.TextBox()
        Me.txtSelectedCountGL = New System.Windows.Forms.TextBox()
        Me.cmbSite = New System.Windows.Forms.ComboBox()
        Me.cmdFilterSites = New System.Windows.Forms.Button()
        Me.cmdFilterSitesClear = New System.Windows.Forms.Button()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraGridPrintDocument1 = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.UltraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.UltraGridDocumentExporter1 = New Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter(Me.components)
        Me.UltraGridFilterUIProvider1 = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider(Me.components)
        Me.UltraGridFilterUIProvider2 = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider(Me.components)
        Me.SuspendLayout()
        '
        'Bank side (left) and GL side (right) of SplitContainer2, each a tool strip over its grid
        '
        Me.BankToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefreshBankGrid, Me.btnSelectAllBank, Me.btnUnselectAllBank, Me.btnToolStripUGColumnsBank, Me.btnToolStripExcelBank, Me.btnToolStripBankPrint, Me.btnBankSaveLayout, Me.btnClearBankLayout, Me.btnEditFollowUpBank, Me.btnClearGrid})
        Me.GLToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefreshGLGrid, Me.btnSelectAllGL, Me.btnUnselectAllGL, Me.btnToolStripUGColumnsGL, Me.btnToolStripExcelGL, Me.btnToolStripGLPrint, Me.btnGLSaveLayout, Me.btnClearGLLayout, Me.btnEditFollowUpGL})
        Me.ugBankGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugBankGrid.Name = "ugBankGrid"
        Me.ugGLGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugGLGrid.Name = "ugGLGrid"
        Me.SplitContainer2.Size = New System.Drawing.Size(1000, 600)
        Me.SplitContainer2.SplitterDistance = 500
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Panel1.Controls.Add(Me.ugBankGrid)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BankToolStrip)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ugGLGrid)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GLToolStrip)
        '
        'Match bar below the grids: instructions, the match buttons over their totals, and the site filter
        '
        Me.lblMatchInstructions.SetBounds(10, 5, 200, 30)
        Me.cmdForceMatch.Text = "Force Match"
        Me.cmdForceMatch.Size = New System.Drawing.Size(100, 25)
        Me.cmdMatchBank.Text = "Match Bank"
        Me.cmdMatchBanktoGL.Text = "Match Bank to GL"
        Me.cmdMatchGL.Text = "Match GL"
        For Each ctl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.cmdMatchBank, Me.cmdMatchBanktoGL, Me.cmdMatchGL}
            ctl.SetBounds(0, 5, 140, 28)
            ctl.Enabled = False
        Next
        For Each ctl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.PVCurrencyBank, Me.PVCurrencyDiff, Me.PVCurrencyGL}
            ctl.SetBounds(0, 40, 140, 24)
        Next
        Me.txtSelectedCountBank.SetBounds(10, 45, 50, 20)
        Me.txtSelectedCountBank.ReadOnly = True
        Me.txtSelectedCountGL.SetBounds(70, 45, 50, 20)
        Me.txtSelectedCountGL.ReadOnly = True
        Me.cmbSite.Size = New System.Drawing.Size(100, 21)
        Me.cmdFilterSites.Size = New System.Drawing.Size(30, 23)
        Me.cmdFilterSites.Text = "Go"
        Me.cmdFilterSitesClear.Size = New System.Drawing.Size(30, 23)
        Me.cmdFilterSitesClear.Text = "X"
        Me.Label1.Visible = False
        Me.Button1.Text = "Close"
        Me.Button1.Visible = False
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Size = New System.Drawing.Size(1000, 700)
        Me.SplitContainer1.SplitterDistance = 620
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMatchInstructions, Me.cmdForceMatch, Me.cmdMatchBank, Me.cmdMatchBanktoGL, Me.cmdMatchGL, Me.PVCurrencyBank, Me.PVCurrencyDiff, Me.PVCurrencyGL, Me.txtSelectedCountBank, Me.txtSelectedCountGL, Me.cmbSite, Me.cmdFilterSites, Me.cmdFilterSitesClear, Me.Label1, Me.Button1, Me.Panel1})
        '
        'frmManualMatchingNET
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmManualMatchingNET"
        Me.Text = "Manual Matching"
        Me.ResumeLayout(False)
    End Sub
    Public Event frmManualMatchingNET As frmManualMatchingeventhandler
End Class
