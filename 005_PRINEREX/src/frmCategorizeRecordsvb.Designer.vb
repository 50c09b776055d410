Partial Class frmCategorizeRecordsvb
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCBank = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuAddBankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteBankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplayBankMerchant = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcelBank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankRerun = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllBankRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCGL = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.mnuGL = New System.Windows.Forms.MenuStrip()
        Me.mnuAddGLRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteGLRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllGLRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplayMerchantGL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGLSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcelGL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGLRerun = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.chkRulesOnOff = New System.Windows.Forms.CheckBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.lblDisabled = New System.Windows.Forms.Label()
        Me.PictureBox1Categories = New System.Windows.Forms.PictureBox()
        Me.cmdSaveandRerun = New System.Windows.Forms.Button()
        Me.UltraGroupBoxCategories = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkViewTestCopy = New System.Windows.Forms.CheckBox()
        Me.chkViewTest3rd = New System.Windows.Forms.CheckBox()
        Me.chkViewTest2nd = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.ugCCBank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.ugCCGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuGL.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        CType(Me.PictureBox1Categories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBoxCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBoxCategories.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.ugCCBank)
        Me.UltraTabPageControl1.Controls.Add(Me.MenuStrip1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(774, 245)
        '
        'ugCCBank
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCBank.DisplayLayout.Appearance = Appearance1
        Me.ugCCBank.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCBank.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.GroupByBox.Appearance = Appearance8
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBank.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance11
        Me.ugCCBank.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCBank.DisplayLayout.GroupByBox.Hidden = True
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance12.BackColor2 = System.Drawing.SystemColors.Control
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBank.DisplayLayout.GroupByBox.PromptAppearance = Appearance12
        Me.ugCCBank.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCBank.DisplayLayout.MaxRowScrollRegions = 1
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCBank.DisplayLayout.Override.ActiveCellAppearance = Appearance13
        Appearance14.BackColor = System.Drawing.SystemColors.Highlight
        Appearance14.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCBank.DisplayLayout.Override.ActiveRowAppearance = Appearance14
        Me.ugCCBank.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBank.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.Override.CardAreaAppearance = Appearance15
        Appearance16.BorderColor = System.Drawing.Color.Silver
        Appearance16.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCBank.DisplayLayout.Override.CellAppearance = Appearance16
        Me.ugCCBank.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCBank.DisplayLayout.Override.CellPadding = 0
        Appearance17.BackColor = System.Drawing.SystemColors.Control
        Appearance17.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.Override.GroupByRowAppearance = Appearance17
        Appearance18.TextHAlignAsString = "Left"
        Me.ugCCBank.DisplayLayout.Override.HeaderAppearance = Appearance18
        Me.ugCCBank.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCBank.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Me.ugCCBank.DisplayLayout.Override.RowAppearance = Appearance19
        Me.ugCCBank.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance20.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCBank.DisplayLayout.Override.TemplateAddRowAppearance = Appearance20
        Me.ugCCBank.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCBank.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCBank.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCBank.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCBank.Location = New System.Drawing.Point(0, 24)
        Me.ugCCBank.Name = "ugCCBank"
        Me.ugCCBank.Size = New System.Drawing.Size(774, 221)
        Me.ugCCBank.TabIndex = 1
        Me.ugCCBank.Text = "UltraGrid1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddBankRow, Me.mnuDeleteBankRow, Me.mnuDisplayBankMerchant, Me.cmdExportToExcelBank, Me.mnuBankRerun, Me.mnuDeleteAllBankRows, Me.mnuBankSaveChanges})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(774, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuAddBankRow
        '
        Me.mnuAddBankRow.Name = "mnuAddBankRow"
        Me.mnuAddBankRow.Size = New System.Drawing.Size(105, 20)
        Me.mnuAddBankRow.Text = "Add a Bank Row"
        '
        'mnuDeleteBankRow
        '
        Me.mnuDeleteBankRow.Name = "mnuDeleteBankRow"
        Me.mnuDeleteBankRow.Size = New System.Drawing.Size(116, 20)
        Me.mnuDeleteBankRow.Text = "Delete a Bank Row"
        '
        'mnuDisplayBankMerchant
        '
        Me.mnuDisplayBankMerchant.Name = "mnuDisplayBankMerchant"
        Me.mnuDisplayBankMerchant.Size = New System.Drawing.Size(146, 28)
        Me.mnuDisplayBankMerchant.Text = "Display Advanced Fields"
        Me.mnuDisplayBankMerchant.Visible = False
        '
        'cmdExportToExcelBank
        '
        Me.cmdExportToExcelBank.Name = "cmdExportToExcelBank"
        Me.cmdExportToExcelBank.Size = New System.Drawing.Size(97, 20)
        Me.cmdExportToExcelBank.Text = "Export to Excel"
        '
        'mnuBankRerun
        '
        Me.mnuBankRerun.Image = My.Resources.Resources.Lightning
        Me.mnuBankRerun.Name = "mnuBankRerun"
        Me.mnuBankRerun.Size = New System.Drawing.Size(134, 28)
        Me.mnuBankRerun.Text = "Rerun Bank Rules"
        Me.mnuBankRerun.Visible = False
        '
        'mnuDeleteAllBankRows
        '
        Me.mnuDeleteAllBankRows.Name = "mnuDeleteAllBankRows"
        Me.mnuDeleteAllBankRows.Size = New System.Drawing.Size(129, 20)
        Me.mnuDeleteAllBankRows.Text = "Delete All Bank Rows"
        Me.mnuDeleteAllBankRows.Visible = False
        '
        'mnuBankSaveChanges
        '
        Me.mnuBankSaveChanges.Name = "mnuBankSaveChanges"
        Me.mnuBankSaveChanges.Size = New System.Drawing.Size(92, 20)
        Me.mnuBankSaveChanges.Text = "Save Changes"
        Me.mnuBankSaveChanges.Visible = False
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.ugCCGL)
        Me.UltraTabPageControl2.Controls.Add(Me.mnuGL)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(774, 245)
        '
        'ugCCGL
        '
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCGL.DisplayLayout.Appearance = Appearance21
        Me.ugCCGL.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCGL.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance22.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.GroupByBox.Appearance = Appearance22
        Appearance23.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGL.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance23
        Me.ugCCGL.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCGL.DisplayLayout.GroupByBox.Hidden = True
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance24.BackColor2 = System.Drawing.SystemColors.Control
        Appearance24.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance24.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGL.DisplayLayout.GroupByBox.PromptAppearance = Appearance24
        Me.ugCCGL.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCGL.DisplayLayout.MaxRowScrollRegions = 1
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCGL.DisplayLayout.Override.ActiveCellAppearance = Appearance25
        Appearance26.BackColor = System.Drawing.SystemColors.Highlight
        Appearance26.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCGL.DisplayLayout.Override.ActiveRowAppearance = Appearance26
        Me.ugCCGL.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCGL.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.Override.CardAreaAppearance = Appearance27
        Appearance2.BorderColor = System.Drawing.Color.Silver
        Appearance2.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCGL.DisplayLayout.Override.CellAppearance = Appearance2
        Me.ugCCGL.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCGL.DisplayLayout.Override.CellPadding = 0
        Appearance3.BackColor = System.Drawing.SystemColors.Control
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.Override.GroupByRowAppearance = Appearance3
        Appearance4.TextHAlignAsString = "Left"
        Me.ugCCGL.DisplayLayout.Override.HeaderAppearance = Appearance4
        Me.ugCCGL.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCGL.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Me.ugCCGL.DisplayLayout.Override.RowAppearance = Appearance6
        Me.ugCCGL.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCGL.DisplayLayout.Override.TemplateAddRowAppearance = Appearance7
        Me.ugCCGL.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCGL.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCGL.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCGL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCGL.Location = New System.Drawing.Point(0, 24)
        Me.ugCCGL.Name = "ugCCGL"
        Me.ugCCGL.Size = New System.Drawing.Size(774, 221)
        Me.ugCCGL.TabIndex = 1
        Me.ugCCGL.Text = "UltraGrid1"
        '
        'mnuGL
        '
        Me.mnuGL.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuGL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddGLRow, Me.mnuDeleteGLRow, Me.mnuDeleteAllGLRows, Me.mnuDisplayMerchantGL, Me.mnuGLSaveChanges, Me.cmdExportToExcelGL, Me.mnuGLRerun})
        Me.mnuGL.Location = New System.Drawing.Point(0, 0)
        Me.mnuGL.Name = "mnuGL"
        Me.mnuGL.Size = New System.Drawing.Size(774, 24)
        Me.mnuGL.TabIndex = 0
        Me.mnuGL.Text = "MenuStrip2"
        '
        'mnuAddGLRow
        '
        Me.mnuAddGLRow.Name = "mnuAddGLRow"
        Me.mnuAddGLRow.Size = New System.Drawing.Size(93, 20)
        Me.mnuAddGLRow.Text = "Add a GL Row"
        '
        'mnuDeleteGLRow
        '
        Me.mnuDeleteGLRow.Name = "mnuDeleteGLRow"
        Me.mnuDeleteGLRow.Size = New System.Drawing.Size(104, 20)
        Me.mnuDeleteGLRow.Text = "Delete a GL Row"
        '
        'mnuDeleteAllGLRows
        '
        Me.mnuDeleteAllGLRows.Name = "mnuDeleteAllGLRows"
        Me.mnuDeleteAllGLRows.Size = New System.Drawing.Size(117, 28)
        Me.mnuDeleteAllGLRows.Text = "Delete All GL Rows"
        Me.mnuDeleteAllGLRows.Visible = False
        '
        'mnuDisplayMerchantGL
        '
        Me.mnuDisplayMerchantGL.Name = "mnuDisplayMerchantGL"
        Me.mnuDisplayMerchantGL.Size = New System.Drawing.Size(146, 28)
        Me.mnuDisplayMerchantGL.Text = "Display Advanced Fields"
        Me.mnuDisplayMerchantGL.Visible = False
        '
        'mnuGLSaveChanges
        '
        Me.mnuGLSaveChanges.Name = "mnuGLSaveChanges"
        Me.mnuGLSaveChanges.Size = New System.Drawing.Size(92, 28)
        Me.mnuGLSaveChanges.Text = "Save Changes"
        Me.mnuGLSaveChanges.Visible = False
        '
        'cmdExportToExcelGL
        '
        Me.cmdExportToExcelGL.Name = "cmdExportToExcelGL"
        Me.cmdExportToExcelGL.Size = New System.Drawing.Size(98, 20)
        Me.cmdExportToExcelGL.Text = "Export To Excel"
        '
        'mnuGLRerun
        '
        Me.mnuGLRerun.Image = My.Resources.Resources.Lightning
        Me.mnuGLRerun.Name = "mnuGLRerun"
        Me.mnuGLRerun.Size = New System.Drawing.Size(122, 28)
        Me.mnuGLRerun.Text = "Rerun GL Rules"
        Me.mnuGLRerun.Visible = False
        '
        'lblInstructions
        '
        Me.lblInstructions.AutoSize = True
        Me.lblInstructions.Location = New System.Drawing.Point(219, 21)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(470, 13)
        Me.lblInstructions.TabIndex = 1
        Me.lblInstructions.Text = "This form enables you to set up rules which will classify records into groups for" &
    " matching purposes. "
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Location = New System.Drawing.Point(19, 90)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(778, 271)
        Me.UltraTabControl1.TabIndex = 2
        UltraTab1.Key = "Bank"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Bank"
        UltraTab2.Key = "GL"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "G/L"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(774, 245)
        '
        'chkRulesOnOff
        '
        Me.chkRulesOnOff.Location = New System.Drawing.Point(267, 73)
        Me.chkRulesOnOff.Name = "chkRulesOnOff"
        Me.chkRulesOnOff.Size = New System.Drawing.Size(117, 20)
        Me.chkRulesOnOff.TabIndex = 6
        Me.chkRulesOnOff.Text = "Turn on/off Rules"
        Me.chkRulesOnOff.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(668, 376)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(113, 33)
        Me.cmdSave.TabIndex = 7
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lblDisabled
        '
        Me.lblDisabled.AutoSize = True
        Me.lblDisabled.Location = New System.Drawing.Point(519, 386)
        Me.lblDisabled.Name = "lblDisabled"
        Me.lblDisabled.Size = New System.Drawing.Size(126, 13)
        Me.lblDisabled.TabIndex = 9
        Me.lblDisabled.Text = "Save disabled in desktop"
        Me.lblDisabled.Visible = False
        '
        'PictureBox1Categories
        '
        Me.PictureBox1Categories.Image = My.Resources.Resources.inventory_table64
        Me.PictureBox1Categories.Location = New System.Drawing.Point(120, 12)
        Me.PictureBox1Categories.Name = "PictureBox1Categories"
        Me.PictureBox1Categories.Size = New System.Drawing.Size(77, 81)
        Me.PictureBox1Categories.TabIndex = 8
        Me.PictureBox1Categories.TabStop = False
        '
        'cmdSaveandRerun
        '
        Me.cmdSaveandRerun.Location = New System.Drawing.Point(244, 376)
        Me.cmdSaveandRerun.Name = "cmdSaveandRerun"
        Me.cmdSaveandRerun.Size = New System.Drawing.Size(249, 33)
        Me.cmdSaveandRerun.TabIndex = 10
        Me.cmdSaveandRerun.Text = "Save and rerun against unmatched records"
        Me.cmdSaveandRerun.UseVisualStyleBackColor = True
        '
        'UltraGroupBoxCategories
        '
        Me.UltraGroupBoxCategories.Controls.Add(Me.chkViewTestCopy)
        Me.UltraGroupBoxCategories.Controls.Add(Me.chkViewTest3rd)
        Me.UltraGroupBoxCategories.Controls.Add(Me.chkViewTest2nd)
        Me.UltraGroupBoxCategories.Location = New System.Drawing.Point(471, 66)
        Me.UltraGroupBoxCategories.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraGroupBoxCategories.Name = "UltraGroupBoxCategories"
        Me.UltraGroupBoxCategories.Size = New System.Drawing.Size(324, 37)
        Me.UltraGroupBoxCategories.TabIndex = 11
        Me.UltraGroupBoxCategories.Text = "View (advanced)"
        '
        'chkViewTestCopy
        '
        Me.chkViewTestCopy.Location = New System.Drawing.Point(227, 16)
        Me.chkViewTestCopy.Name = "chkViewTestCopy"
        Me.chkViewTestCopy.Size = New System.Drawing.Size(93, 20)
        Me.chkViewTestCopy.TabIndex = 9
        Me.chkViewTestCopy.Text = "Copy/Extract"
        Me.chkViewTestCopy.UseVisualStyleBackColor = True
        '
        'chkViewTest3rd
        '
        Me.chkViewTest3rd.Location = New System.Drawing.Point(123, 16)
        Me.chkViewTest3rd.Name = "chkViewTest3rd"
        Me.chkViewTest3rd.Size = New System.Drawing.Size(99, 20)
        Me.chkViewTest3rd.TabIndex = 8
        Me.chkViewTest3rd.Text = "3rd Condition"
        Me.chkViewTest3rd.UseVisualStyleBackColor = True
        '
        'chkViewTest2nd
        '
        Me.chkViewTest2nd.Location = New System.Drawing.Point(10, 17)
        Me.chkViewTest2nd.Name = "chkViewTest2nd"
        Me.chkViewTest2nd.Size = New System.Drawing.Size(101, 20)
        Me.chkViewTest2nd.TabIndex = 7
        Me.chkViewTest2nd.Text = "2nd Condition"
        Me.chkViewTest2nd.UseVisualStyleBackColor = True
        '
        'frmCategorizeRecordsvb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(828, 422)
        Me.Controls.Add(Me.UltraGroupBoxCategories)
        Me.Controls.Add(Me.cmdSaveandRerun)
        Me.Controls.Add(Me.lblDisabled)
        Me.Controls.Add(Me.PictureBox1Categories)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.chkRulesOnOff)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me.lblInstructions)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmCategorizeRecordsvb"
        Me.Text = "Rules"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.ugCCBank, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.ugCCGL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuGL.ResumeLayout(False)
        Me.mnuGL.PerformLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        CType(Me.PictureBox1Categories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBoxCategories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBoxCategories.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
