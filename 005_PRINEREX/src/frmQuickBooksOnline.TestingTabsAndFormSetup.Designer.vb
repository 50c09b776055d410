Partial Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuickBooksOnline))
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugProfiles.DisplayLayout.Appearance = Appearance21
        Me.ugProfiles.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugProfiles.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance11.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles.DisplayLayout.GroupByBox.Appearance = Appearance11
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.ugProfiles.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.ugProfiles.DisplayLayout.MaxColScrollRegions = 1
        Me.ugProfiles.DisplayLayout.MaxRowScrollRegions = 1
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugProfiles.DisplayLayout.Override.ActiveCellAppearance = Appearance9
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugProfiles.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.ugProfiles.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugProfiles.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Me.ugProfiles.DisplayLayout.Override.CardAreaAppearance = Appearance33
        Appearance18.BorderColor = System.Drawing.Color.Silver
        Appearance18.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugProfiles.DisplayLayout.Override.CellAppearance = Appearance18
        Me.ugProfiles.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugProfiles.DisplayLayout.Override.CellPadding = 0
        Appearance19.BackColor = System.Drawing.SystemColors.Control
        Appearance19.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance19.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance19.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles.DisplayLayout.Override.GroupByRowAppearance = Appearance19
        Appearance23.TextHAlignAsString = "Left"
        Me.ugProfiles.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.ugProfiles.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugProfiles.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Me.ugProfiles.DisplayLayout.Override.RowAppearance = Appearance20
        Me.ugProfiles.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugProfiles.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
        Me.ugProfiles.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugProfiles.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugProfiles.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugProfiles.Location = New System.Drawing.Point(32, 252)
        Me.ugProfiles.Margin = New System.Windows.Forms.Padding(2)
        Me.ugProfiles.Name = "ugProfiles"
        Me.ugProfiles.Size = New System.Drawing.Size(701, 191)
        Me.ugProfiles.TabIndex = 70
        Me.ugProfiles.Text = "UltraGrid1"
        Me.PictureBox3.Image = My.Resources.Resources.QBOE_ACHProfiles_03
        Me.PictureBox3.Location = New System.Drawing.Point(716, 24)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(83, 52)
        Me.PictureBox3.TabIndex = 69
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.SplitContainer3)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(856, 471)
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.PictureBox11)
        Me.SplitContainer3.Panel1.Controls.Add(Me.UltraButton2)
        Me.SplitContainer3.Panel1.Controls.Add(Me.UltraLabel4)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblAddProfiles)
        Me.SplitContainer3.Panel1.Controls.Add(Me.cmdShowRecords)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer3.SplitterDistance = 123
        Me.SplitContainer3.TabIndex = 0
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = My.Resources.Resources.QBO_Connect_274_48
        Me.PictureBox11.Location = New System.Drawing.Point(390, 25)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(291, 72)
        Me.PictureBox11.TabIndex = 72
        Me.PictureBox11.TabStop = False
        '
        'UltraButton2
        '
        Me.UltraButton2.Location = New System.Drawing.Point(708, 28)
        Me.UltraButton2.Name = "UltraButton2"
        Me.UltraButton2.Size = New System.Drawing.Size(77, 33)
        Me.UltraButton2.TabIndex = 71
        Me.UltraButton2.Text = "UltraButton2"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel4.Location = New System.Drawing.Point(35, 18)
        Me.UltraLabel4.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(469, 32)
        Me.UltraLabel4.TabIndex = 70
        Me.UltraLabel4.Text = "Add profiles in ACH Universal"
        '
        'lblAddProfiles
        '
        Me.lblAddProfiles.Location = New System.Drawing.Point(25, 64)
        Me.lblAddProfiles.Margin = New System.Windows.Forms.Padding(2)
        Me.lblAddProfiles.Name = "lblAddProfiles"
        Me.lblAddProfiles.Size = New System.Drawing.Size(270, 32)
        Me.lblAddProfiles.TabIndex = 69
        Me.lblAddProfiles.Text = "This page enables you to easily add profiles into ACH Universal"
        Me.lblAddProfiles.Visible = False
        '
        'cmdShowRecords
        '
        Me.cmdShowRecords.Location = New System.Drawing.Point(619, 94)
        Me.cmdShowRecords.Name = "cmdShowRecords"
        Me.cmdShowRecords.Size = New System.Drawing.Size(130, 23)
        Me.cmdShowRecords.TabIndex = 6
        Me.cmdShowRecords.Text = "Show Records"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.ugProfilesNew)
        Me.SplitContainer4.Size = New System.Drawing.Size(856, 344)
        Me.SplitContainer4.SplitterDistance = 25
        Me.SplitContainer4.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnReSendSelectAll, Me.btnReSendClearAll, Me.btnReSendMarkSend, Me.btnReSendMarkHold, Me.btnReSendMarkNever, Me.ToolStripButton6, Me.btnReSendRefresh, Me.cmdResendExcel})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(856, 31)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnReSendSelectAll
        '
        Me.btnReSendSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReSendSelectAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnReSendSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendSelectAll.Name = "btnReSendSelectAll"
        Me.btnReSendSelectAll.Size = New System.Drawing.Size(28, 28)
        Me.btnReSendSelectAll.Text = "Select All"
        '
        'btnReSendClearAll
        '
        Me.btnReSendClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReSendClearAll.Image = My.Resources.Resources.Table
        Me.btnReSendClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendClearAll.Name = "btnReSendClearAll"
        Me.btnReSendClearAll.Size = New System.Drawing.Size(28, 28)
        Me.btnReSendClearAll.Text = "Unselect All"
        '
        'btnReSendMarkSend
        '
        Me.btnReSendMarkSend.Image = My.Resources.Resources._1GreenLight
        Me.btnReSendMarkSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkSend.Name = "btnReSendMarkSend"
        Me.btnReSendMarkSend.Size = New System.Drawing.Size(125, 28)
        Me.btnReSendMarkSend.Text = "Mark To Re-Send"
        '
        'btnReSendMarkHold
        '
        Me.btnReSendMarkHold.Image = My.Resources.Resources._1RedLight
        Me.btnReSendMarkHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkHold.Name = "btnReSendMarkHold"
        Me.btnReSendMarkHold.Size = New System.Drawing.Size(91, 28)
        Me.btnReSendMarkHold.Text = "Mark Hold"
        Me.btnReSendMarkHold.Visible = False
        '
        'btnReSendMarkNever
        '
        Me.btnReSendMarkNever.Image = My.Resources.Resources.Delete_Dec
        Me.btnReSendMarkNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkNever.Name = "btnReSendMarkNever"
        Me.btnReSendMarkNever.Size = New System.Drawing.Size(96, 28)
        Me.btnReSendMarkNever.Text = "Mark Never"
        Me.btnReSendMarkNever.Visible = False
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(103, 28)
        Me.ToolStripButton6.Text = "Show Never Send"
        Me.ToolStripButton6.Visible = False
        '
        'btnReSendRefresh
        '
        Me.btnReSendRefresh.Image = My.Resources.Resources.Connect
        Me.btnReSendRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendRefresh.Name = "btnReSendRefresh"
        Me.btnReSendRefresh.Size = New System.Drawing.Size(119, 28)
        Me.btnReSendRefresh.Text = "Refresh Records"
        '
        'cmdResendExcel
        '
        Me.cmdResendExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdResendExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdResendExcel.Name = "cmdResendExcel"
        Me.cmdResendExcel.Size = New System.Drawing.Size(111, 28)
        Me.cmdResendExcel.Text = "Export to Excel"
        '
        'ugProfilesNew
        '
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugProfilesNew.DisplayLayout.Appearance = Appearance24
        Me.ugProfilesNew.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugProfilesNew.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance22.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfilesNew.DisplayLayout.GroupByBox.Appearance = Appearance22
        Appearance26.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfilesNew.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance26
        Me.ugProfilesNew.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance25.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance25.BackColor2 = System.Drawing.SystemColors.Control
        Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance25.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfilesNew.DisplayLayout.GroupByBox.PromptAppearance = Appearance25
        Me.ugProfilesNew.DisplayLayout.MaxColScrollRegions = 1
        Me.ugProfilesNew.DisplayLayout.MaxRowScrollRegions = 1
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugProfilesNew.DisplayLayout.Override.ActiveCellAppearance = Appearance10
        Appearance16.BackColor = System.Drawing.SystemColors.Highlight
        Appearance16.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugProfilesNew.DisplayLayout.Override.ActiveRowAppearance = Appearance16
        Me.ugProfilesNew.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugProfilesNew.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Me.ugProfilesNew.DisplayLayout.Override.CardAreaAppearance = Appearance14
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugProfilesNew.DisplayLayout.Override.CellAppearance = Appearance8
        Me.ugProfilesNew.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugProfilesNew.DisplayLayout.Override.CellPadding = 0
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfilesNew.DisplayLayout.Override.GroupByRowAppearance = Appearance4
        Appearance1.TextHAlignAsString = "Left"
        Me.ugProfilesNew.DisplayLayout.Override.HeaderAppearance = Appearance1
        Me.ugProfilesNew.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugProfilesNew.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance32.BackColor = System.Drawing.SystemColors.Window
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Me.ugProfilesNew.DisplayLayout.Override.RowAppearance = Appearance32
        Me.ugProfilesNew.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugProfilesNew.DisplayLayout.Override.TemplateAddRowAppearance = Appearance2
        Me.ugProfilesNew.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugProfilesNew.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugProfilesNew.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugProfilesNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugProfilesNew.Location = New System.Drawing.Point(0, 0)
        Me.ugProfilesNew.Name = "ugProfilesNew"
        Me.ugProfilesNew.Size = New System.Drawing.Size(856, 315)
        Me.ugProfilesNew.TabIndex = 0
        Me.ugProfilesNew.Text = "UltraGrid2"
        '
        'UltraTabPageControl8
        '
        Me.UltraTabPageControl8.Controls.Add(Me.SplitContainer5)
        Me.UltraTabPageControl8.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl8.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        Me.UltraTabPageControl8.Size = New System.Drawing.Size(856, 471)
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.UltraButton4)
        Me.SplitContainer5.Panel1.Controls.Add(Me.cmdTestMay2019A)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtTestMar2019)
        Me.SplitContainer5.Panel1.Controls.Add(Me.PictureBox4)
        Me.SplitContainer5.Panel1MinSize = 100
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer5.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer5.SplitterDistance = 100
        Me.SplitContainer5.TabIndex = 3
        '
        'UltraButton4
        '
        Me.UltraButton4.Location = New System.Drawing.Point(709, 47)
        Me.UltraButton4.Name = "UltraButton4"
        Me.UltraButton4.Size = New System.Drawing.Size(125, 22)
        Me.UltraButton4.TabIndex = 72
        Me.UltraButton4.Text = "Transaction Report"
        '
        'cmdTestMay2019A
        '
        Me.cmdTestMay2019A.Location = New System.Drawing.Point(447, 44)
        Me.cmdTestMay2019A.Name = "cmdTestMay2019A"
        Me.cmdTestMay2019A.Size = New System.Drawing.Size(102, 25)
        Me.cmdTestMay2019A.TabIndex = 70
        Me.cmdTestMay2019A.Text = "Display table"
        '
        'txtTestMar2019
        '
        Me.txtTestMar2019.Location = New System.Drawing.Point(233, 46)
        Me.txtTestMar2019.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTestMar2019.Name = "txtTestMar2019"
        Me.txtTestMar2019.Size = New System.Drawing.Size(209, 20)
        Me.txtTestMar2019.TabIndex = 68
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox4.Location = New System.Drawing.Point(25, 11)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(77, 72)
        Me.PictureBox4.TabIndex = 57
        Me.PictureBox4.TabStop = False
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer6.Panel1MinSize = 20
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.ugProfiles3)
        Me.SplitContainer6.Size = New System.Drawing.Size(856, 367)
        Me.SplitContainer6.SplitterDistance = 25
        Me.SplitContainer6.TabIndex = 2
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripButton7, Me.cmdExportToExcelTestTab})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(856, 31)
        Me.ToolStrip3.TabIndex = 1
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.TableSelectAll
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButton1.Text = "Select All"
        Me.ToolStripButton1.Visible = False
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = My.Resources.Resources.Table
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButton2.Text = "Unselect All"
        Me.ToolStripButton2.Visible = False
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = My.Resources.Resources.debug_break_all
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(160, 28)
        Me.ToolStripButton3.Text = "Do not send (temporary)"
        Me.ToolStripButton3.Visible = False
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = My.Resources.Resources.debug_stop
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(164, 28)
        Me.ToolStripButton4.Text = "Do not send (permanent)"
        Me.ToolStripButton4.Visible = False
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = My.Resources.Resources.debug_step_out
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(112, 28)
        Me.ToolStripButton5.Text = "Send Over-ride"
        Me.ToolStripButton5.Visible = False
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(101, 28)
        Me.ToolStripButton7.Text = "Show Never Send"
        Me.ToolStripButton7.Visible = False
        '
        'cmdExportToExcelTestTab
        '
        Me.cmdExportToExcelTestTab.Image = My.Resources.Resources.ExcelExport
        Me.cmdExportToExcelTestTab.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExportToExcelTestTab.Name = "cmdExportToExcelTestTab"
        Me.cmdExportToExcelTestTab.Size = New System.Drawing.Size(110, 28)
        Me.cmdExportToExcelTestTab.Text = "Export to Excel"
        '
        'ugProfiles3
        '
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugProfiles3.DisplayLayout.Appearance = Appearance6
        Me.ugProfiles3.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugProfiles3.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles3.DisplayLayout.GroupByBox.Appearance = Appearance15
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles3.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.ugProfiles3.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles3.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.ugProfiles3.DisplayLayout.MaxColScrollRegions = 1
        Me.ugProfiles3.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugProfiles3.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance31.BackColor = System.Drawing.SystemColors.Highlight
        Appearance31.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugProfiles3.DisplayLayout.Override.ActiveRowAppearance = Appearance31
        Me.ugProfiles3.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugProfiles3.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance28.BackColor = System.Drawing.SystemColors.Window
        Me.ugProfiles3.DisplayLayout.Override.CardAreaAppearance = Appearance28
        Appearance29.BorderColor = System.Drawing.Color.Silver
        Appearance29.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugProfiles3.DisplayLayout.Override.CellAppearance = Appearance29
        Me.ugProfiles3.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugProfiles3.DisplayLayout.Override.CellPadding = 0
        Appearance30.BackColor = System.Drawing.SystemColors.Control
        Appearance30.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance30.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance30.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance30.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles3.DisplayLayout.Override.GroupByRowAppearance = Appearance30
        Appearance34.TextHAlignAsString = "Left"
        Me.ugProfiles3.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.ugProfiles3.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugProfiles3.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.ugProfiles3.DisplayLayout.Override.RowAppearance = Appearance35
        Me.ugProfiles3.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugProfiles3.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.ugProfiles3.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugProfiles3.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugProfiles3.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugProfiles3.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugProfiles3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugProfiles3.Location = New System.Drawing.Point(0, 0)
        Me.ugProfiles3.Name = "ugProfiles3"
        Me.ugProfiles3.Size = New System.Drawing.Size(856, 338)
        Me.ugProfiles3.TabIndex = 4
        Me.ugProfiles3.Text = "UltraGrid1"
        '
        'Copyright
        '
        Me.Copyright.Location = New System.Drawing.Point(327, 465)
        Me.Copyright.Margin = New System.Windows.Forms.Padding(2)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(141, 21)
        Me.Copyright.TabIndex = 23
        Me.Copyright.Text = "UltraLabel1"
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl5)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl8)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl9)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(860, 497)
        Me.UltraTabControl1.TabIndex = 24
        UltraTab1.Key = "Transactions"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Transactions"
        UltraTab4.Key = "Profiles"
        UltraTab4.TabPage = Me.UltraTabPageControl9
        UltraTab4.Text = "Profiles"
        UltraTab2.Key = "Settings"
        UltraTab2.TabPage = Me.UltraTabPageControl3
        UltraTab2.Text = "Settings"
        UltraTab7.TabPage = Me.UltraTabPageControl4
        UltraTab7.Text = "tab1"
        UltraTab7.Visible = False
        UltraTab3.Key = "OLDProfilesOLD"
        UltraTab3.TabPage = Me.UltraTabPageControl5
        UltraTab3.Text = "OLD"
        UltraTab3.Visible = False
        UltraTab5.Key = "old2"
        UltraTab5.TabPage = Me.UltraTabPageControl2
        UltraTab5.Text = "Old2"
        UltraTab5.Visible = False
        UltraTab6.Key = "Testing"
        UltraTab6.TabPage = Me.UltraTabPageControl8
        UltraTab6.Text = "Testing"
        UltraTab6.Visible = False
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab4, UltraTab2, UltraTab7, UltraTab3, UltraTab5, UltraTab6})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(856, 471)
        '
        'frmQuickBooksOnline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 497)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me.Copyright)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(20, 444)
        Me.Name = "frmQuickBooksOnline"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuickBooks Online"
        Me.UltraTabPageControl12.ResumeLayout(False)
        Me.UltraPanel.ClientArea.ResumeLayout(False)
        Me.UltraPanel.ResumeLayout(False)
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl13.ResumeLayout(False)
        Me.UltraPanel5.ClientArea.ResumeLayout(False)
        Me.UltraPanel5.ResumeLayout(False)
        CType(Me.UltraGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox.ResumeLayout(False)
        CType(Me.optDisablleMultCompanies, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optEnableMultCompanies, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl14.ResumeLayout(False)
        Me.UltraPanel6.ClientArea.ResumeLayout(False)
        Me.UltraPanel6.ResumeLayout(False)
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        CType(Me.chkDisconnectFromQBOWhenExiting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkQBOEUseSystemSecurityDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCheckforAnotherUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl6.ResumeLayout(False)
        Me.UltraPanel1.ClientArea.ResumeLayout(False)
        Me.UltraPanel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.optCompanyIDDuringAuthorization, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optCompanyIDEntered, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl10.ResumeLayout(False)
        Me.UltraPanel3.ClientArea.ResumeLayout(False)
        Me.UltraPanel3.ResumeLayout(False)
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.UltraGroupBox2.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl7.ResumeLayout(False)
        Me.UltraPanel2.ClientArea.ResumeLayout(False)
        Me.UltraPanel2.ResumeLayout(False)
        CType(Me.UltraGroupBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox6.ResumeLayout(False)
        CType(Me.optQBOECreateManual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optQBOECreateAuto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox5.ResumeLayout(False)
        CType(Me.optDateQBOE_QB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optDateQBOE_TS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optDateQBOELatest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl15.ResumeLayout(False)
        Me.UltraPanel7.ClientArea.ResumeLayout(False)
        Me.UltraPanel7.ResumeLayout(False)
        CType(Me.UltraGroupBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox8.ResumeLayout(False)
        CType(Me.optNameCompanyC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optNameonChecksC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optNameDisplayC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox7.ResumeLayout(False)
        CType(Me.optNameCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optNameonChecks, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optNameDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl11.ResumeLayout(False)
        Me.UltraPanel4.ClientArea.ResumeLayout(False)
        Me.UltraPanel4.ResumeLayout(False)
        CType(Me.UltraTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl.ResumeLayout(False)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        CType(Me.chkHideWithoutProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHideProcessedTransactions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtQBOEEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtQBOEStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        CType(Me.ugQBOEMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.GroupBoxTotals.ResumeLayout(False)
        Me.GroupBoxTotals.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.UltraTabPageControl9.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel1.PerformLayout()
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        CType(Me.ugProfiles4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.UltraTabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl2.ResumeLayout(False)
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.UltraTabPageControl4.PerformLayout()
        CType(Me.ugQBOE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ugProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.ugProfilesNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl8.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        CType(Me.ugProfiles3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        CType(Me.UltraDesktopAlert1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
