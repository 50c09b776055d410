Partial Class frmMatchingOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMatchingOptions))
        '
        'ugCCGL
        '
        Me.ugCCGL.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.Override.CardAreaAppearance = Appearance23
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Appearance24.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCGL.DisplayLayout.Override.CellAppearance = Appearance24
        Me.ugCCGL.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCGL.DisplayLayout.Override.CellPadding = 0
        Appearance25.BackColor = System.Drawing.SystemColors.Control
        Appearance25.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance25.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance25.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.Override.GroupByRowAppearance = Appearance25
        Appearance26.TextHAlignAsString = "Left"
        Me.ugCCGL.DisplayLayout.Override.HeaderAppearance = Appearance26
        Me.ugCCGL.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCGL.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Appearance27.BorderColor = System.Drawing.Color.Silver
        Me.ugCCGL.DisplayLayout.Override.RowAppearance = Appearance27
        Me.ugCCGL.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCGL.DisplayLayout.Override.TemplateAddRowAppearance = Appearance28
        Me.ugCCGL.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCGL.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCGL.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCGL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCGL.Location = New System.Drawing.Point(0, 24)
        Me.ugCCGL.Name = "ugCCGL"
        Me.ugCCGL.Size = New System.Drawing.Size(774, 250)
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
        Me.mnuAddGLRow.ForeColor = System.Drawing.Color.Blue
        Me.mnuAddGLRow.Name = "mnuAddGLRow"
        Me.mnuAddGLRow.Size = New System.Drawing.Size(93, 20)
        Me.mnuAddGLRow.Text = "Add a GL Row"
        '
        'mnuDeleteGLRow
        '
        Me.mnuDeleteGLRow.ForeColor = System.Drawing.Color.Blue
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
        Me.cmdExportToExcelGL.ForeColor = System.Drawing.Color.Blue
        Me.cmdExportToExcelGL.Name = "cmdExportToExcelGL"
        Me.cmdExportToExcelGL.Size = New System.Drawing.Size(98, 20)
        Me.cmdExportToExcelGL.Text = "Export To Excel"
        '
        'mnuGLRerun
        '
        Me.mnuGLRerun.Image = Global.PRINEREX.My.Resources.Resources.Lightning
        Me.mnuGLRerun.Name = "mnuGLRerun"
        Me.mnuGLRerun.Size = New System.Drawing.Size(122, 28)
        Me.mnuGLRerun.Text = "Rerun GL Rules"
        Me.mnuGLRerun.Visible = False
        '
        'UltraTabPageControl16
        '
        Me.UltraTabPageControl16.Controls.Add(Me.ugCCBankCatList)
        Me.UltraTabPageControl16.Controls.Add(Me.MenuStrip1CatList)
        Me.UltraTabPageControl16.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl16.Name = "UltraTabPageControl16"
        Me.UltraTabPageControl16.Size = New System.Drawing.Size(342, 254)
        '
        'ugCCBankCatList
        '
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCBankCatList.DisplayLayout.Appearance = Appearance29
        Me.ugCCBankCatList.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBankCatList.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance30.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance30.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance30.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance30.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.Appearance = Appearance30
        Appearance31.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance31
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.Hidden = True
        Appearance32.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance32.BackColor2 = System.Drawing.SystemColors.Control
        Appearance32.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance32.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBankCatList.DisplayLayout.GroupByBox.PromptAppearance = Appearance32
        Me.ugCCBankCatList.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCBankCatList.DisplayLayout.MaxRowScrollRegions = 1
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Appearance33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCBankCatList.DisplayLayout.Override.ActiveCellAppearance = Appearance33
        Appearance34.BackColor = System.Drawing.SystemColors.Highlight
        Appearance34.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCBankCatList.DisplayLayout.Override.ActiveRowAppearance = Appearance34
        Me.ugCCBankCatList.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCBankCatList.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCBankCatList.DisplayLayout.Override.CardAreaAppearance = Appearance35
        Appearance36.BorderColor = System.Drawing.Color.Silver
        Appearance36.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCBankCatList.DisplayLayout.Override.CellAppearance = Appearance36
        Me.ugCCBankCatList.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCBankCatList.DisplayLayout.Override.CellPadding = 0
        Appearance37.BackColor = System.Drawing.SystemColors.Control
        Appearance37.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance37.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance37.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance37.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBankCatList.DisplayLayout.Override.GroupByRowAppearance = Appearance37
        Appearance38.TextHAlignAsString = "Left"
        Me.ugCCBankCatList.DisplayLayout.Override.HeaderAppearance = Appearance38
        Me.ugCCBankCatList.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCBankCatList.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance39.BackColor = System.Drawing.SystemColors.Window
        Appearance39.BorderColor = System.Drawing.Color.Silver
        Me.ugCCBankCatList.DisplayLayout.Override.RowAppearance = Appearance39
        Me.ugCCBankCatList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance40.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCBankCatList.DisplayLayout.Override.TemplateAddRowAppearance = Appearance40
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
        Me.MenuStrip1CatList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddBankRowCatList, Me.mnuRenameCatListMay22, Me.mnuDeleteBankRowCatList, Me.mnuDeleteAllBankRowsCatList, Me.mnuBankSaveChangesCatList, Me.ToolStripMenuItem1CatList, Me.cmdExportToExcelCatList})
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
        'mnuRenameCatListMay22
        '
        Me.mnuRenameCatListMay22.Name = "mnuRenameCatListMay22"
        Me.mnuRenameCatListMay22.Size = New System.Drawing.Size(62, 20)
        Me.mnuRenameCatListMay22.Text = "Rename"
        Me.mnuRenameCatListMay22.Visible = False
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
        'UltraTabPageControl17
        '
        Me.UltraTabPageControl17.Controls.Add(Me.ugCCGLCatList)
        Me.UltraTabPageControl17.Controls.Add(Me.mnuGLCatList)
        Me.UltraTabPageControl17.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl17.Name = "UltraTabPageControl17"
        Me.UltraTabPageControl17.Size = New System.Drawing.Size(342, 254)
        '
        'ugCCGLCatList
        '
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCGLCatList.DisplayLayout.Appearance = Appearance41
        Me.ugCCGLCatList.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCGLCatList.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance42.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance42.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance42.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGLCatList.DisplayLayout.GroupByBox.Appearance = Appearance42
        Appearance43.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGLCatList.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance43
        Me.ugCCGLCatList.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance44.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance44.BackColor2 = System.Drawing.SystemColors.Control
        Appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance44.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGLCatList.DisplayLayout.GroupByBox.PromptAppearance = Appearance44
        Me.ugCCGLCatList.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCGLCatList.DisplayLayout.MaxRowScrollRegions = 1
        Appearance45.BackColor = System.Drawing.SystemColors.Window
        Appearance45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCGLCatList.DisplayLayout.Override.ActiveCellAppearance = Appearance45
        Appearance46.BackColor = System.Drawing.SystemColors.Highlight
        Appearance46.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCGLCatList.DisplayLayout.Override.ActiveRowAppearance = Appearance46
        Me.ugCCGLCatList.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCGLCatList.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCGLCatList.DisplayLayout.Override.CardAreaAppearance = Appearance47
        Appearance48.BorderColor = System.Drawing.Color.Silver
        Appearance48.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCGLCatList.DisplayLayout.Override.CellAppearance = Appearance48
        Me.ugCCGLCatList.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCGLCatList.DisplayLayout.Override.CellPadding = 0
        Appearance49.BackColor = System.Drawing.SystemColors.Control
        Appearance49.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance49.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance49.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance49.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGLCatList.DisplayLayout.Override.GroupByRowAppearance = Appearance49
        Appearance50.TextHAlignAsString = "Left"
        Me.ugCCGLCatList.DisplayLayout.Override.HeaderAppearance = Appearance50
        Me.ugCCGLCatList.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCGLCatList.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance51.BackColor = System.Drawing.SystemColors.Window
        Appearance51.BorderColor = System.Drawing.Color.Silver
        Me.ugCCGLCatList.DisplayLayout.Override.RowAppearance = Appearance51
        Me.ugCCGLCatList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance52.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCGLCatList.DisplayLayout.Override.TemplateAddRowAppearance = Appearance52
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
        'UltraTabPageControl29
        '
        Me.UltraTabPageControl29.Controls.Add(Me.UltraPanel20)
        Me.UltraTabPageControl29.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl29.Name = "UltraTabPageControl29"
        Me.UltraTabPageControl29.Size = New System.Drawing.Size(936, 555)
        '
        'UltraPanel20
        '
        '
        'UltraPanel20.ClientArea
        '
        Me.UltraPanel20.ClientArea.Controls.Add(Me.UltraGroupBox21)
        Me.UltraPanel20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel20.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel20.Name = "UltraPanel20"
        Me.UltraPanel20.Size = New System.Drawing.Size(936, 555)
        Me.UltraPanel20.TabIndex = 0
        '
        'UltraGroupBox21
        '
        Me.UltraGroupBox21.Controls.Add(Me.cmdClearCategoriesUnmatchedRecords)
        Me.UltraGroupBox21.Controls.Add(Me.lblResetTransactionCategories)
        Me.UltraGroupBox21.Location = New System.Drawing.Point(47, 75)
        Me.UltraGroupBox21.Name = "UltraGroupBox21"
        Me.UltraGroupBox21.Size = New System.Drawing.Size(826, 142)
        Me.UltraGroupBox21.TabIndex = 0
        Me.UltraGroupBox21.Text = "Clear the Categories for unmatched transactions"
        '
        'cmdClearCategoriesUnmatchedRecords
        '
        Me.cmdClearCategoriesUnmatchedRecords.Location = New System.Drawing.Point(23, 34)
        Me.cmdClearCategoriesUnmatchedRecords.Name = "cmdClearCategoriesUnmatchedRecords"
        Me.cmdClearCategoriesUnmatchedRecords.Size = New System.Drawing.Size(270, 17)
        Me.cmdClearCategoriesUnmatchedRecords.TabIndex = 91
        Me.cmdClearCategoriesUnmatchedRecords.TabStop = True
        Me.cmdClearCategoriesUnmatchedRecords.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdClearCategoriesUnmatchedRecords.Value = "Clear the Categories for unmatched transactions"
        '
        'lblResetTransactionCategories
        '
        Me.lblResetTransactionCategories.Location = New System.Drawing.Point(23, 73)
        Me.lblResetTransactionCategories.Name = "lblResetTransactionCategories"
        Me.lblResetTransactionCategories.Size = New System.Drawing.Size(762, 39)
        Me.lblResetTransactionCategories.TabIndex = 0
        Me.lblResetTransactionCategories.Text = resources.GetString("lblResetTransactionCategories.Text")
        '
        'UltraTabPageControl27
        '
        Me.UltraTabPageControl27.Controls.Add(Me.UltraPanel15)
        Me.UltraTabPageControl27.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl27.Name = "UltraTabPageControl27"
        Me.UltraTabPageControl27.Size = New System.Drawing.Size(936, 555)
        '
        'UltraPanel15
        '
        '
        'UltraPanel15.ClientArea
        '
        Me.UltraPanel15.ClientArea.Controls.Add(Me.UltraGroupBox22)
        Me.UltraPanel15.ClientArea.Controls.Add(Me.cmdSaveCategorySettingsRare_v2)
        Me.UltraPanel15.ClientArea.Controls.Add(Me.UltraGroupBox18)
        Me.UltraPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel15.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel15.Name = "UltraPanel15"
        Me.UltraPanel15.Size = New System.Drawing.Size(936, 555)
        Me.UltraPanel15.TabIndex = 0
        '
        'UltraGroupBox22
        '
        Me.UltraGroupBox22.Controls.Add(Me.chkSuppressCatRulesPrompt)
        Me.UltraGroupBox22.Location = New System.Drawing.Point(52, 82)
        Me.UltraGroupBox22.Name = "UltraGroupBox22"
        Me.UltraGroupBox22.Size = New System.Drawing.Size(806, 93)
        Me.UltraGroupBox22.TabIndex = 24
        Me.UltraGroupBox22.Text = "Suppress prompt when saving Category Rules (rare)"
        '
        'chkSuppressCatRulesPrompt
        '
        Me.chkSuppressCatRulesPrompt.Location = New System.Drawing.Point(33, 28)
        Me.chkSuppressCatRulesPrompt.Name = "chkSuppressCatRulesPrompt"
        Me.chkSuppressCatRulesPrompt.Size = New System.Drawing.Size(751, 50)
        Me.chkSuppressCatRulesPrompt.TabIndex = 20
        Me.chkSuppressCatRulesPrompt.Text = resources.GetString("chkSuppressCatRulesPrompt.Text")
        Me.chkSuppressCatRulesPrompt.UseVisualStyleBackColor = True
        '
        'cmdSaveCategorySettingsRare_v2
        '
        Me.cmdSaveCategorySettingsRare_v2.Location = New System.Drawing.Point(696, 356)
        Me.cmdSaveCategorySettingsRare_v2.Name = "cmdSaveCategorySettingsRare_v2"
        Me.cmdSaveCategorySettingsRare_v2.Size = New System.Drawing.Size(93, 35)
        Me.cmdSaveCategorySettingsRare_v2.TabIndex = 23
        Me.cmdSaveCategorySettingsRare_v2.Text = "Save Settings"
        '
        'UltraGroupBox18
        '
        Me.UltraGroupBox18.Controls.Add(Me.chkCopyToDescriptionCatList)
        Me.UltraGroupBox18.Location = New System.Drawing.Point(52, 234)
        Me.UltraGroupBox18.Name = "UltraGroupBox18"
        Me.UltraGroupBox18.Size = New System.Drawing.Size(806, 93)
        Me.UltraGroupBox18.TabIndex = 1
        Me.UltraGroupBox18.Text = "Advanced (very rare)"
        '
        'chkCopyToDescriptionCatList
        '
        Me.chkCopyToDescriptionCatList.Location = New System.Drawing.Point(33, 24)
        Me.chkCopyToDescriptionCatList.Name = "chkCopyToDescriptionCatList"
        Me.chkCopyToDescriptionCatList.Size = New System.Drawing.Size(657, 50)
        Me.chkCopyToDescriptionCatList.TabIndex = 20
        Me.chkCopyToDescriptionCatList.Text = "Copy the category name to the Description field when using the drop down selector " &
    "during import (rare). Suppressed for Bank imports."
        Me.chkCopyToDescriptionCatList.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl20
        '
        Me.UltraTabPageControl20.Controls.Add(Me.UltraPanel13)
        Me.UltraTabPageControl20.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl20.Name = "UltraTabPageControl20"
        Me.UltraTabPageControl20.Size = New System.Drawing.Size(927, 445)
        '
        'UltraPanel13
        '
        '
        'UltraPanel13.ClientArea
        '
        Me.UltraPanel13.ClientArea.Controls.Add(Me.UltraGroupBox20)
        Me.UltraPanel13.ClientArea.Controls.Add(Me.UltraGroupBox16)
        Me.UltraPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel13.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel13.Name = "UltraPanel13"
        Me.UltraPanel13.Size = New System.Drawing.Size(927, 445)
        Me.UltraPanel13.TabIndex = 0
        '
        'UltraGroupBox20
        '
        Me.UltraGroupBox20.Controls.Add(Me.UltraLabel18)
        Me.UltraGroupBox20.Controls.Add(Me.chkTrackConditional)
        Me.UltraGroupBox20.Location = New System.Drawing.Point(35, 65)
        Me.UltraGroupBox20.Name = "UltraGroupBox20"
        Me.UltraGroupBox20.Size = New System.Drawing.Size(856, 126)
        Me.UltraGroupBox20.TabIndex = 88
        Me.UltraGroupBox20.Text = "Track matches as 'Conditional' and then 'Accept' them - or reject/unmatch (Amount" &
    " Only and User Defined Rules)"
        '
        'UltraLabel18
        '
        Me.UltraLabel18.Location = New System.Drawing.Point(31, 63)
        Me.UltraLabel18.Name = "UltraLabel18"
        Me.UltraLabel18.Size = New System.Drawing.Size(794, 44)
        Me.UltraLabel18.TabIndex = 34
        Me.UltraLabel18.Text = resources.GetString("UltraLabel18.Text")
        '
        'chkTrackConditional
        '
        Me.chkTrackConditional.Location = New System.Drawing.Point(14, 20)
        Me.chkTrackConditional.Name = "chkTrackConditional"
        Me.chkTrackConditional.Size = New System.Drawing.Size(811, 37)
        Me.chkTrackConditional.TabIndex = 32
        Me.chkTrackConditional.Text = resources.GetString("chkTrackConditional.Text")
        Me.chkTrackConditional.UseVisualStyleBackColor = True
        '
        'UltraGroupBox16
        '
        Me.UltraGroupBox16.Controls.Add(Me.UltraLabel15)
        Me.UltraGroupBox16.Controls.Add(Me.chkExcludeSelectUnmatchedFromRematching)
        Me.UltraGroupBox16.Location = New System.Drawing.Point(35, 244)
        Me.UltraGroupBox16.Name = "UltraGroupBox16"
        Me.UltraGroupBox16.Size = New System.Drawing.Size(856, 151)
        Me.UltraGroupBox16.TabIndex = 87
        Me.UltraGroupBox16.Text = "Suppress re-automatching records (Amount Only and User Defined Rules)"
        '
        'UltraLabel15
        '
        Me.UltraLabel15.Location = New System.Drawing.Point(31, 63)
        Me.UltraLabel15.Name = "UltraLabel15"
        Me.UltraLabel15.Size = New System.Drawing.Size(794, 72)
        Me.UltraLabel15.TabIndex = 34
        Me.UltraLabel15.Text = resources.GetString("UltraLabel15.Text")
        '
        'chkExcludeSelectUnmatchedFromRematching
        '
        Me.chkExcludeSelectUnmatchedFromRematching.Location = New System.Drawing.Point(14, 19)
        Me.chkExcludeSelectUnmatchedFromRematching.Name = "chkExcludeSelectUnmatchedFromRematching"
        Me.chkExcludeSelectUnmatchedFromRematching.Size = New System.Drawing.Size(811, 37)
        Me.chkExcludeSelectUnmatchedFromRematching.TabIndex = 32
        Me.chkExcludeSelectUnmatchedFromRematching.Text = resources.GetString("chkExcludeSelectUnmatchedFromRematching.Text")
        Me.chkExcludeSelectUnmatchedFromRematching.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl21
        '
        Me.UltraTabPageControl21.Controls.Add(Me.UltraPanel14)
        Me.UltraTabPageControl21.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl21.Name = "UltraTabPageControl21"
        Me.UltraTabPageControl21.Size = New System.Drawing.Size(927, 445)
        '
        'UltraPanel14
        '
        '
        'UltraPanel14.ClientArea
        '
        Me.UltraPanel14.ClientArea.Controls.Add(Me.UltraGroupBox15)
        Me.UltraPanel14.ClientArea.Controls.Add(Me.UltraGroupBox13)
        Me.UltraPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel14.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel14.Name = "UltraPanel14"
        Me.UltraPanel14.Size = New System.Drawing.Size(927, 445)
        Me.UltraPanel14.TabIndex = 0
        '
        'UltraGroupBox15
        '
        Me.UltraGroupBox15.Controls.Add(Me.UltraLabel16)
        Me.UltraGroupBox15.Controls.Add(Me.chkExcludeCategorizedFromAmountOnly)
        Me.UltraGroupBox15.Location = New System.Drawing.Point(43, 193)
        Me.UltraGroupBox15.Name = "UltraGroupBox15"
        Me.UltraGroupBox15.Size = New System.Drawing.Size(853, 153)
        Me.UltraGroupBox15.TabIndex = 85
        Me.UltraGroupBox15.Text = "Setting for Amount Only 1:1 rule - Do not change unless you are sure (very rare t" &
    "o change)"
        Me.UltraGroupBox15.Visible = False
        '
        'UltraLabel16
        '
        Me.UltraLabel16.Location = New System.Drawing.Point(55, 71)
        Me.UltraLabel16.Name = "UltraLabel16"
        Me.UltraLabel16.Size = New System.Drawing.Size(714, 68)
        Me.UltraLabel16.TabIndex = 33
        Me.UltraLabel16.Text = resources.GetString("UltraLabel16.Text")
        '
        'chkExcludeCategorizedFromAmountOnly
        '
        Me.chkExcludeCategorizedFromAmountOnly.Location = New System.Drawing.Point(35, 36)
        Me.chkExcludeCategorizedFromAmountOnly.Name = "chkExcludeCategorizedFromAmountOnly"
        Me.chkExcludeCategorizedFromAmountOnly.Size = New System.Drawing.Size(782, 29)
        Me.chkExcludeCategorizedFromAmountOnly.TabIndex = 30
        Me.chkExcludeCategorizedFromAmountOnly.Text = "Only include records in the 'Amount Only' that have not been been categorized by u" &
    "ser defined rules.  Highly recommended to keep 'Checked' (default)."
        Me.chkExcludeCategorizedFromAmountOnly.UseVisualStyleBackColor = True
        '
        'UltraGroupBox13
        '
        Me.UltraGroupBox13.Controls.Add(Me.chkCreditCard)
        Me.UltraGroupBox13.Controls.Add(Me.ChkManytoMany)
        Me.UltraGroupBox13.Location = New System.Drawing.Point(43, 55)
        Me.UltraGroupBox13.Name = "UltraGroupBox13"
        Me.UltraGroupBox13.Size = New System.Drawing.Size(853, 80)
        Me.UltraGroupBox13.TabIndex = 84
        Me.UltraGroupBox13.Text = "Additional One-to-One Matching Rules (rarely used)"
        '
        'chkCreditCard
        '
        Me.chkCreditCard.Location = New System.Drawing.Point(35, 27)
        Me.chkCreditCard.Name = "chkCreditCard"
        Me.chkCreditCard.Size = New System.Drawing.Size(202, 18)
        Me.chkCreditCard.TabIndex = 30
        Me.chkCreditCard.Text = "Alphanumeric - 3 Matching Fields"
        Me.chkCreditCard.UseVisualStyleBackColor = True
        '
        'ChkManytoMany
        '
        Me.ChkManytoMany.Location = New System.Drawing.Point(35, 52)
        Me.ChkManytoMany.Name = "ChkManytoMany"
        Me.ChkManytoMany.Size = New System.Drawing.Size(235, 20)
        Me.ChkManytoMany.TabIndex = 31
        Me.ChkManytoMany.Text = "Alphanumeric - 2 Matching Fields"
        Me.ChkManytoMany.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.UltraPanel18)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(936, 499)
        '
        'UltraPanel18
        '
        '
        'UltraPanel18.ClientArea
        '
        Me.UltraPanel18.ClientArea.Controls.Add(Me.cmdHelpMantoMany1ofx)
        Me.UltraPanel18.ClientArea.Controls.Add(Me.lblManyToManyBody)
        Me.UltraPanel18.ClientArea.Controls.Add(Me.UltraLabel17)
        Me.UltraPanel18.ClientArea.Controls.Add(Me.PictureBox2)
        Me.UltraPanel18.ClientArea.Controls.Add(Me.UltraPictureBox8)
        Me.UltraPanel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel18.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel18.Name = "UltraPanel18"
        Me.UltraPanel18.Size = New System.Drawing.Size(936, 499)
        Me.UltraPanel18.TabIndex = 0
        '
        'cmdHelpMantoMany1ofx
        '
        Me.cmdHelpMantoMany1ofx.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelpMantoMany1ofx.Name = "cmdHelpMantoMany1ofx"
        Me.cmdHelpMantoMany1ofx.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany1ofx.TabIndex = 84
        Me.cmdHelpMantoMany1ofx.TabStop = True
        Me.cmdHelpMantoMany1ofx.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdHelpMantoMany1ofx.Value = "Help on this page"
        '
        'lblManyToManyBody
        '
        Me.lblManyToManyBody.Location = New System.Drawing.Point(62, 113)
        Me.lblManyToManyBody.Name = "lblManyToManyBody"
        Me.lblManyToManyBody.Size = New System.Drawing.Size(426, 275)
        Me.lblManyToManyBody.TabIndex = 79
        Me.lblManyToManyBody.Text = "Assign records into categories to provide greater confidence in matching.   For ex" &
    "ample, if a com"
        '
        'UltraLabel17
        '
        Me.UltraLabel17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel17.Location = New System.Drawing.Point(116, 35)
        Me.UltraLabel17.Name = "UltraLabel17"
        Me.UltraLabel17.Size = New System.Drawing.Size(350, 37)
        Me.UltraLabel17.TabIndex = 78
        Me.UltraLabel17.Text = "Many-to-Many (M:M) and One-to-Many (1:M)"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.PRINEREX.My.Resources.Resources.diagram_40pxCropped_02
        Me.PictureBox2.Location = New System.Drawing.Point(27, 22)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(66, 57)
        Me.PictureBox2.TabIndex = 77
        Me.PictureBox2.TabStop = False
        '
        'UltraPictureBox8
        '
        Me.UltraPictureBox8.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox8.Image = CType(resources.GetObject("UltraPictureBox8.Image"), Object)
        Me.UltraPictureBox8.Location = New System.Drawing.Point(529, 70)
        Me.UltraPictureBox8.Name = "UltraPictureBox8"
        Me.UltraPictureBox8.Size = New System.Drawing.Size(378, 357)
        Me.UltraPictureBox8.TabIndex = 29
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.UltraPanel4)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(936, 499)
        '
        'UltraPanel4
        '
        '
        'UltraPanel4.ClientArea
        '
        Me.UltraPanel4.ClientArea.Controls.Add(Me.cmdHelpMantoMany2ofx)
        Me.UltraPanel4.ClientArea.Controls.Add(Me.UltraFormattedLinkLabelSetOptions_From_MatchTab)
        Me.UltraPanel4.ClientArea.Controls.Add(Me.UltraFormattedLinkLabel1)
        Me.UltraPanel4.ClientArea.Controls.Add(Me.UltraGroupBox6)
        Me.UltraPanel4.ClientArea.Controls.Add(Me.UltraGroupBox5)
        Me.UltraPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel4.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel4.Name = "UltraPanel4"
        Me.UltraPanel4.Size = New System.Drawing.Size(936, 499)
        Me.UltraPanel4.TabIndex = 0
        '
        'cmdHelpMantoMany2ofx
        '
        Me.cmdHelpMantoMany2ofx.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelpMantoMany2ofx.Name = "cmdHelpMantoMany2ofx"
        Me.cmdHelpMantoMany2ofx.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany2ofx.TabIndex = 85
        Me.cmdHelpMantoMany2ofx.TabStop = True
        Me.cmdHelpMantoMany2ofx.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdHelpMantoMany2ofx.Value = "Help on this page"
        '
        'UltraFormattedLinkLabelSetOptions_From_MatchTab
        '
        Me.UltraFormattedLinkLabelSetOptions_From_MatchTab.Location = New System.Drawing.Point(327, 469)
        Me.UltraFormattedLinkLabelSetOptions_From_MatchTab.Name = "UltraFormattedLinkLabelSetOptions_From_MatchTab"
        Me.UltraFormattedLinkLabelSetOptions_From_MatchTab.Size = New System.Drawing.Size(144, 17)
        Me.UltraFormattedLinkLabelSetOptions_From_MatchTab.TabIndex = 80
        Me.UltraFormattedLinkLabelSetOptions_From_MatchTab.TabStop = True
        Me.UltraFormattedLinkLabelSetOptions_From_MatchTab.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.UltraFormattedLinkLabelSetOptions_From_MatchTab.Value = "Set date range/tolerance"
        '
        'UltraFormattedLinkLabel1
        '
        Me.UltraFormattedLinkLabel1.Location = New System.Drawing.Point(54, 469)
        Me.UltraFormattedLinkLabel1.Name = "UltraFormattedLinkLabel1"
        Me.UltraFormattedLinkLabel1.Size = New System.Drawing.Size(267, 17)
        Me.UltraFormattedLinkLabel1.TabIndex = 79
        Me.UltraFormattedLinkLabel1.TabStop = True
        Me.UltraFormattedLinkLabel1.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.UltraFormattedLinkLabel1.Value = "Help documentation on Matching Field (Text1)"
        '
        'UltraGroupBox6
        '
        Me.UltraGroupBox6.Controls.Add(Me.lblMatchingTextDoesNotMatch)
        Me.UltraGroupBox6.Controls.Add(Me.UltraPictureBox3)
        Me.UltraGroupBox6.Controls.Add(Me.chkMMRule_MM_GroupOnly_7)
        Me.UltraGroupBox6.Controls.Add(Me.chkMMRule_1M_GroupOnly_4)
        Me.UltraGroupBox6.Location = New System.Drawing.Point(26, 270)
        Me.UltraGroupBox6.Name = "UltraGroupBox6"
        Me.UltraGroupBox6.Size = New System.Drawing.Size(889, 188)
        Me.UltraGroupBox6.TabIndex = 1
        Me.UltraGroupBox6.Text = "Groups on the Matching Fields.  The Matching Fields do not need to match."
        '
        'lblMatchingTextDoesNotMatch
        '
        Me.lblMatchingTextDoesNotMatch.Location = New System.Drawing.Point(19, 104)
        Me.lblMatchingTextDoesNotMatch.Name = "lblMatchingTextDoesNotMatch"
        Me.lblMatchingTextDoesNotMatch.Size = New System.Drawing.Size(276, 78)
        Me.lblMatchingTextDoesNotMatch.TabIndex = 76
        Me.lblMatchingTextDoesNotMatch.Text = "The summarized records are matched on Amount and the Matching field.  (screen shot" &
    " is a 1:M example)"
        '
        'UltraPictureBox3
        '
        Me.UltraPictureBox3.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox3.Image = CType(resources.GetObject("UltraPictureBox3.Image"), Object)
        Me.UltraPictureBox3.Location = New System.Drawing.Point(501, 23)
        Me.UltraPictureBox3.Name = "UltraPictureBox3"
        Me.UltraPictureBox3.Size = New System.Drawing.Size(378, 150)
        Me.UltraPictureBox3.TabIndex = 29
        '
        'chkMMRule_MM_GroupOnly_7
        '
        Me.chkMMRule_MM_GroupOnly_7.AutoSize = True
        Me.chkMMRule_MM_GroupOnly_7.Location = New System.Drawing.Point(19, 60)
        Me.chkMMRule_MM_GroupOnly_7.Name = "chkMMRule_MM_GroupOnly_7"
        Me.chkMMRule_MM_GroupOnly_7.Size = New System.Drawing.Size(248, 17)
        Me.chkMMRule_MM_GroupOnly_7.TabIndex = 28
        Me.chkMMRule_MM_GroupOnly_7.Text = "M:M Many Bank Records to Many GL Records"
        Me.chkMMRule_MM_GroupOnly_7.UseVisualStyleBackColor = True
        '
        'chkMMRule_1M_GroupOnly_4
        '
        Me.chkMMRule_1M_GroupOnly_4.AutoSize = True
        Me.chkMMRule_1M_GroupOnly_4.Location = New System.Drawing.Point(19, 39)
        Me.chkMMRule_1M_GroupOnly_4.Name = "chkMMRule_1M_GroupOnly_4"
        Me.chkMMRule_1M_GroupOnly_4.Size = New System.Drawing.Size(234, 17)
        Me.chkMMRule_1M_GroupOnly_4.TabIndex = 27
        Me.chkMMRule_1M_GroupOnly_4.Text = "1:M One Bank Record to Many GL Records"
        Me.chkMMRule_1M_GroupOnly_4.UseVisualStyleBackColor = True
        '
        'UltraGroupBox5
        '
        Me.UltraGroupBox5.Controls.Add(Me.lblMatchingTextMustMatch)
        Me.UltraGroupBox5.Controls.Add(Me.UltraPictureBox2)
        Me.UltraGroupBox5.Controls.Add(Me.chkMMRule_MM_UseText1_8)
        Me.UltraGroupBox5.Controls.Add(Me.chkMMRule_1M_UseText1_6)
        Me.UltraGroupBox5.Location = New System.Drawing.Point(23, 40)
        Me.UltraGroupBox5.Name = "UltraGroupBox5"
        Me.UltraGroupBox5.Size = New System.Drawing.Size(892, 183)
        Me.UltraGroupBox5.TabIndex = 0
        Me.UltraGroupBox5.Text = "Groups on the Matching Fields. The Matching fields must match."
        '
        'lblMatchingTextMustMatch
        '
        Me.lblMatchingTextMustMatch.Location = New System.Drawing.Point(30, 99)
        Me.lblMatchingTextMustMatch.Name = "lblMatchingTextMustMatch"
        Me.lblMatchingTextMustMatch.Size = New System.Drawing.Size(276, 78)
        Me.lblMatchingTextMustMatch.TabIndex = 74
        Me.lblMatchingTextMustMatch.Text = "The summarized records are matched on Amount and the Matching field.  (screen shot" &
    " is a 1:M example)"
        '
        'UltraPictureBox2
        '
        Me.UltraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox2.Image = CType(resources.GetObject("UltraPictureBox2.Image"), Object)
        Me.UltraPictureBox2.Location = New System.Drawing.Point(505, 27)
        Me.UltraPictureBox2.Name = "UltraPictureBox2"
        Me.UltraPictureBox2.Size = New System.Drawing.Size(378, 150)
        Me.UltraPictureBox2.TabIndex = 28
        '
        'chkMMRule_MM_UseText1_8
        '
        Me.chkMMRule_MM_UseText1_8.AutoSize = True
        Me.chkMMRule_MM_UseText1_8.Location = New System.Drawing.Point(31, 60)
        Me.chkMMRule_MM_UseText1_8.Name = "chkMMRule_MM_UseText1_8"
        Me.chkMMRule_MM_UseText1_8.Size = New System.Drawing.Size(248, 17)
        Me.chkMMRule_MM_UseText1_8.TabIndex = 27
        Me.chkMMRule_MM_UseText1_8.Text = "M:M Many Bank Records to Many GL Records"
        Me.chkMMRule_MM_UseText1_8.UseVisualStyleBackColor = True
        '
        'chkMMRule_1M_UseText1_6
        '
        Me.chkMMRule_1M_UseText1_6.AutoSize = True
        Me.chkMMRule_1M_UseText1_6.Location = New System.Drawing.Point(31, 37)
        Me.chkMMRule_1M_UseText1_6.Name = "chkMMRule_1M_UseText1_6"
        Me.chkMMRule_1M_UseText1_6.Size = New System.Drawing.Size(234, 17)
        Me.chkMMRule_1M_UseText1_6.TabIndex = 26
        Me.chkMMRule_1M_UseText1_6.Text = "1:M One Bank Record to Many GL Records"
        Me.chkMMRule_1M_UseText1_6.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.UltraPanel5)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(936, 499)
        '
        'UltraPanel5
        '
        '
        'UltraPanel5.ClientArea
        '
        Me.UltraPanel5.ClientArea.Controls.Add(Me.cmdHelpMantoMany3ofx)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraFormattedLinkLabelSetOptions_From_DateTab)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraFormattedLinkLabelDate)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraGroupBox7)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraGroupBox8)
        Me.UltraPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel5.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel5.Name = "UltraPanel5"
        Me.UltraPanel5.Size = New System.Drawing.Size(936, 499)
        Me.UltraPanel5.TabIndex = 0
        '
        'cmdHelpMantoMany3ofx
        '
        Me.cmdHelpMantoMany3ofx.Location = New System.Drawing.Point(810, 11)
        Me.cmdHelpMantoMany3ofx.Name = "cmdHelpMantoMany3ofx"
        Me.cmdHelpMantoMany3ofx.Size = New System.Drawing.Size(102, 17)
        Me.cmdHelpMantoMany3ofx.TabIndex = 86
        Me.cmdHelpMantoMany3ofx.TabStop = True
        Me.cmdHelpMantoMany3ofx.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.cmdHelpMantoMany3ofx.Value = "Help on this page"
        '
        'UltraFormattedLinkLabelSetOptions_From_DateTab
        '
        Me.UltraFormattedLinkLabelSetOptions_From_DateTab.Location = New System.Drawing.Point(327, 470)
        Me.UltraFormattedLinkLabelSetOptions_From_DateTab.Name = "UltraFormattedLinkLabelSetOptions_From_DateTab"
        Me.UltraFormattedLinkLabelSetOptions_From_DateTab.Size = New System.Drawing.Size(198, 17)

    End Sub

End Class
