<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCategoryTypes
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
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
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCBankCatList = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.MenuStrip1CatList = New System.Windows.Forms.MenuStrip()
        Me.mnuAddBankRowCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteBankRowCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllBankRowsCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankSaveChangesCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1CatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcelCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCGLCatList = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.mnuGLCatList = New System.Windows.Forms.MenuStrip()
        Me.mnuAddGLRowCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteGLRowCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllGLRowsCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGLSaveChangesCatList = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblMainCatList = New System.Windows.Forms.Label()
        Me.UltraTabControl1CatList = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.chkClassifyFeatureCatList = New System.Windows.Forms.CheckBox()
        Me.cmdSaveCatList = New System.Windows.Forms.Button()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.chkCopyToDescriptionCatList = New System.Windows.Forms.CheckBox()
        Me.cmdDisplayRecordTypeNumber2CatList = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraLabel1CatList = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox1CatList = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.ugCCBankCatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1CatList.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.ugCCGLCatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuGLCatList.SuspendLayout()
        CType(Me.UltraTabControl1CatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1CatList.SuspendLayout()
        CType(Me.PictureBox1CatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.ugCCBankCatList)
        Me.UltraTabPageControl1.Controls.Add(Me.MenuStrip1CatList)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(342, 254)
        '
        'ugCCBankCatList
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCBankCatList.DisplayLayout.Appearance = Appearance1
        Me.ugCCBankCatList.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBankCatList.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.ugCCBankCatList.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCBankCatList.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCBankCatList.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCBankCatList.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.ugCCBankCatList.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCBankCatList.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCBankCatList.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCBankCatList.DisplayLayout.Override.CellAppearance = Appearance8
        Me.ugCCBankCatList.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCBankCatList.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBankCatList.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.ugCCBankCatList.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.ugCCBankCatList.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCBankCatList.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.ugCCBankCatList.DisplayLayout.Override.RowAppearance = Appearance11
        Me.ugCCBankCatList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCBankCatList.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.ugCCBankCatList.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCBankCatList.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCBankCatList.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCBankCatList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCBankCatList.Location = New System.Drawing.Point(0, 24)
        Me.ugCCBankCatList.Name = "ugCCBankCatList"
        Me.ugCCBankCatList.Size = New System.Drawing.Size(342, 230)
        Me.ugCCBankCatList.TabIndex = 1
        Me.ugCCBankCatList.Text = "UltraGrid1"
        '
        'MenuStrip1CatList
        '
        Me.MenuStrip1CatList.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1CatList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddBankRowCatList, Me.mnuDeleteBankRowCatList, Me.mnuDeleteAllBankRowsCatList, Me.mnuBankSaveChangesCatList, Me.ToolStripMenuItem1CatList, Me.cmdExportToExcelCatList})
        Me.MenuStrip1CatList.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1CatList.Name = "MenuStrip1CatList"
        Me.MenuStrip1CatList.Size = New System.Drawing.Size(342, 24)
        Me.MenuStrip1CatList.TabIndex = 0
        Me.MenuStrip1CatList.Text = "MenuStrip1"
        '
        'mnuAddBankRowCatList
        '
        Me.mnuAddBankRowCatList.Name = "mnuAddBankRowCatList"
        Me.mnuAddBankRowCatList.Size = New System.Drawing.Size(41, 20)
        Me.mnuAddBankRowCatList.Text = "Add"
        '
        'mnuDeleteBankRowCatList
        '
        Me.mnuDeleteBankRowCatList.Name = "mnuDeleteBankRowCatList"
        Me.mnuDeleteBankRowCatList.Size = New System.Drawing.Size(52, 20)
        Me.mnuDeleteBankRowCatList.Text = "Delete"
        '
        'mnuDeleteAllBankRowsCatList
        '
        Me.mnuDeleteAllBankRowsCatList.Enabled = False
        Me.mnuDeleteAllBankRowsCatList.Name = "mnuDeleteAllBankRowsCatList"
        Me.mnuDeleteAllBankRowsCatList.Size = New System.Drawing.Size(129, 20)
        Me.mnuDeleteAllBankRowsCatList.Text = "Delete All Bank Rows"
        Me.mnuDeleteAllBankRowsCatList.Visible = False
        '
        'mnuBankSaveChangesCatList
        '
        Me.mnuBankSaveChangesCatList.Name = "mnuBankSaveChangesCatList"
        Me.mnuBankSaveChangesCatList.Size = New System.Drawing.Size(92, 20)
        Me.mnuBankSaveChangesCatList.Text = "Save Changes"
        Me.mnuBankSaveChangesCatList.Visible = False
        '
        'ToolStripMenuItem1CatList
        '
        Me.ToolStripMenuItem1CatList.Name = "ToolStripMenuItem1CatList"
        Me.ToolStripMenuItem1CatList.Size = New System.Drawing.Size(12, 20)
        '
        'cmdExportToExcelCatList
        '
        Me.cmdExportToExcelCatList.Name = "cmdExportToExcelCatList"
        Me.cmdExportToExcelCatList.Size = New System.Drawing.Size(97, 20)
        Me.cmdExportToExcelCatList.Text = "Export to Excel"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.ugCCGLCatList)
        Me.UltraTabPageControl2.Controls.Add(Me.mnuGLCatList)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(342, 254)
        '
        'ugCCGLCatList
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCGLCatList.DisplayLayout.Appearance = Appearance13
        Me.ugCCGLCatList.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCGLCatList.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGLCatList.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGLCatList.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.ugCCGLCatList.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGLCatList.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.ugCCGLCatList.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCGLCatList.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCGLCatList.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCGLCatList.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.ugCCGLCatList.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCGLCatList.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCGLCatList.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCGLCatList.DisplayLayout.Override.CellAppearance = Appearance20
        Me.ugCCGLCatList.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCGLCatList.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGLCatList.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.ugCCGLCatList.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.ugCCGLCatList.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCGLCatList.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.ugCCGLCatList.DisplayLayout.Override.RowAppearance = Appearance23
        Me.ugCCGLCatList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCGLCatList.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.ugCCGLCatList.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCGLCatList.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCGLCatList.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCGLCatList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCGLCatList.Location = New System.Drawing.Point(0, 24)
        Me.ugCCGLCatList.Name = "ugCCGLCatList"
        Me.ugCCGLCatList.Size = New System.Drawing.Size(342, 230)
        Me.ugCCGLCatList.TabIndex = 1
        Me.ugCCGLCatList.Text = "UltraGrid1"
        '
        'mnuGLCatList
        '
        Me.mnuGLCatList.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuGLCatList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddGLRowCatList, Me.mnuDeleteGLRowCatList, Me.mnuDeleteAllGLRowsCatList, Me.mnuGLSaveChangesCatList})
        Me.mnuGLCatList.Location = New System.Drawing.Point(0, 0)
        Me.mnuGLCatList.Name = "mnuGLCatList"
        Me.mnuGLCatList.Size = New System.Drawing.Size(342, 24)
        Me.mnuGLCatList.TabIndex = 0
        Me.mnuGLCatList.Text = "MenuStrip2"
        '
        'mnuAddGLRowCatList
        '
        Me.mnuAddGLRowCatList.Name = "mnuAddGLRowCatList"
        Me.mnuAddGLRowCatList.Size = New System.Drawing.Size(93, 20)
        Me.mnuAddGLRowCatList.Text = "Add a GL Row"
        '
        'mnuDeleteGLRowCatList
        '
        Me.mnuDeleteGLRowCatList.Name = "mnuDeleteGLRowCatList"
        Me.mnuDeleteGLRowCatList.Size = New System.Drawing.Size(104, 20)
        Me.mnuDeleteGLRowCatList.Text = "Delete a GL Row"
        '
        'mnuDeleteAllGLRowsCatList
        '
        Me.mnuDeleteAllGLRowsCatList.Name = "mnuDeleteAllGLRowsCatList"
        Me.mnuDeleteAllGLRowsCatList.Size = New System.Drawing.Size(117, 20)
        Me.mnuDeleteAllGLRowsCatList.Text = "Delete All GL Rows"
        '
        'mnuGLSaveChangesCatList
        '
        Me.mnuGLSaveChangesCatList.Name = "mnuGLSaveChangesCatList"
        Me.mnuGLSaveChangesCatList.Size = New System.Drawing.Size(92, 20)
        Me.mnuGLSaveChangesCatList.Text = "Save Changes"
        '
        'lblMainCatList
        '
        Me.lblMainCatList.Location = New System.Drawing.Point(123, 23)
        Me.lblMainCatList.Name = "lblMainCatList"
        Me.lblMainCatList.Size = New System.Drawing.Size(227, 28)
        Me.lblMainCatList.TabIndex = 0
        Me.lblMainCatList.Text = "Use this form to maintain your list of Transaction Types."
        '
        'UltraTabControl1CatList
        '
        Me.UltraTabControl1CatList.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1CatList.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1CatList.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1CatList.Location = New System.Drawing.Point(19, 129)
        Me.UltraTabControl1CatList.Name = "UltraTabControl1CatList"
        Me.UltraTabControl1CatList.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1CatList.Size = New System.Drawing.Size(346, 280)
        Me.UltraTabControl1CatList.TabIndex = 2
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Transaction Types"
        UltraTab2.Key = "CatList"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "G/LCatList"
        UltraTab2.Visible = False
        Me.UltraTabControl1CatList.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(342, 254)
        '
        'chkClassifyFeatureCatList
        '
        Me.chkClassifyFeatureCatList.Location = New System.Drawing.Point(126, 64)
        Me.chkClassifyFeatureCatList.Name = "chkClassifyFeatureCatList"
        Me.chkClassifyFeatureCatList.Size = New System.Drawing.Size(206, 20)
        Me.chkClassifyFeatureCatList.TabIndex = 5
        Me.chkClassifyFeatureCatList.Text = "Turn on/off Classify feature"
        Me.chkClassifyFeatureCatList.UseVisualStyleBackColor = True
        '
        'cmdSaveCatList
        '
        Me.cmdSaveCatList.Location = New System.Drawing.Point(255, 489)
        Me.cmdSaveCatList.Name = "cmdSaveCatList"
        Me.cmdSaveCatList.Size = New System.Drawing.Size(77, 38)
        Me.cmdSaveCatList.TabIndex = 6
        Me.cmdSaveCatList.Text = "Save"
        Me.cmdSaveCatList.UseVisualStyleBackColor = True
        '
        'chkCopyToDescriptionCatList
        '
        Me.chkCopyToDescriptionCatList.Location = New System.Drawing.Point(20, 420)
        Me.chkCopyToDescriptionCatList.Name = "chkCopyToDescriptionCatList"
        Me.chkCopyToDescriptionCatList.Size = New System.Drawing.Size(361, 56)
        Me.chkCopyToDescriptionCatList.TabIndex = 10
        Me.chkCopyToDescriptionCatList.Text = "Copy the name to the Description field when using the drop down selector during im" &
    "port (rare). Suppressed for Bank imports."
        Me.chkCopyToDescriptionCatList.UseVisualStyleBackColor = True
        '
        'cmdDisplayRecordTypeNumber2CatList
        '
        Me.cmdDisplayRecordTypeNumber2CatList.Location = New System.Drawing.Point(19, 497)
        Me.cmdDisplayRecordTypeNumber2CatList.Name = "cmdDisplayRecordTypeNumber2CatList"
        Me.cmdDisplayRecordTypeNumber2CatList.Size = New System.Drawing.Size(162, 17)
        Me.cmdDisplayRecordTypeNumber2CatList.TabIndex = 12
        Me.cmdDisplayRecordTypeNumber2CatList.TabStop = True
        Me.cmdDisplayRecordTypeNumber2CatList.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.cmdDisplayRecordTypeNumber2CatList.Value = "Display Numerical Equivalent"
        '
        'UltraLabel1CatList
        '
        Me.UltraLabel1CatList.Location = New System.Drawing.Point(19, 101)
        Me.UltraLabel1CatList.Name = "UltraLabel1CatList"
        Me.UltraLabel1CatList.Size = New System.Drawing.Size(174, 22)
        Me.UltraLabel1CatList.TabIndex = 13
        Me.UltraLabel1CatList.Text = "Edit any name and click 'Save'."
        '
        'PictureBox1CatList
        '
        Me.PictureBox1CatList.Image = My.Resources.Resources.list_bullets64
        Me.PictureBox1CatList.Location = New System.Drawing.Point(19, 12)
        Me.PictureBox1CatList.Name = "PictureBox1CatList"
        Me.PictureBox1CatList.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox1CatList.TabIndex = 9
        Me.PictureBox1CatList.TabStop = False
        '
        'frmCategoryTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(388, 539)
        Me.Controls.Add(Me.UltraLabel1CatList)
        Me.Controls.Add(Me.cmdDisplayRecordTypeNumber2CatList)
        Me.Controls.Add(Me.chkCopyToDescriptionCatList)
        Me.Controls.Add(Me.PictureBox1CatList)
        Me.Controls.Add(Me.cmdSaveCatList)
        Me.Controls.Add(Me.chkClassifyFeatureCatList)
        Me.Controls.Add(Me.UltraTabControl1CatList)
        Me.Controls.Add(Me.lblMainCatList)
        Me.MainMenuStrip = Me.MenuStrip1CatList
        Me.Name = "frmCategoryTypes"
        Me.Text = "Transaction Types"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.ugCCBankCatList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1CatList.ResumeLayout(False)
        Me.MenuStrip1CatList.PerformLayout()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.ugCCGLCatList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuGLCatList.ResumeLayout(False)
        Me.mnuGLCatList.PerformLayout()
        CType(Me.UltraTabControl1CatList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1CatList.ResumeLayout(False)
        CType(Me.PictureBox1CatList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMainCatList As Label
    Friend WithEvents UltraTabControl1CatList As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents MenuStrip1CatList As MenuStrip
    Friend WithEvents mnuAddBankRowCatList As ToolStripMenuItem
    Friend WithEvents mnuDeleteBankRowCatList As ToolStripMenuItem
    Friend WithEvents mnuDeleteAllBankRowsCatList As ToolStripMenuItem
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ugCCBankCatList As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents mnuGLCatList As MenuStrip
    Friend WithEvents mnuAddGLRowCatList As ToolStripMenuItem
    Friend WithEvents mnuDeleteGLRowCatList As ToolStripMenuItem
    Friend WithEvents mnuDeleteAllGLRowsCatList As ToolStripMenuItem
    Friend WithEvents ugCCGLCatList As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents mnuBankSaveChangesCatList As ToolStripMenuItem
    Friend WithEvents mnuGLSaveChangesCatList As ToolStripMenuItem
    Friend WithEvents chkClassifyFeatureCatList As CheckBox
    Friend WithEvents cmdSaveCatList As Button
    Friend WithEvents ToolStripMenuItem1CatList As ToolStripMenuItem
    Friend WithEvents cmdExportToExcelCatList As ToolStripMenuItem
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents PictureBox1CatList As PictureBox
    Friend WithEvents chkCopyToDescriptionCatList As CheckBox
    Friend WithEvents cmdDisplayRecordTypeNumber2CatList As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents UltraLabel1CatList As Infragistics.Win.Misc.UltraLabel
End Class
