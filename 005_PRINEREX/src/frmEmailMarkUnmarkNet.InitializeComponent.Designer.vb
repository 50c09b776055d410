Partial Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailMarkUnmarkNet))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cmdCreate = New Infragistics.Win.Misc.UltraButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnMarkAll = New System.Windows.Forms.ToolStripButton()
        Me.btnUnmarkAll = New System.Windows.Forms.ToolStripButton()
        Me.btnMarkSend = New System.Windows.Forms.ToolStripButton()
        Me.btnMarkHold = New System.Windows.Forms.ToolStripButton()
        Me.btnMarkNever = New System.Windows.Forms.ToolStripButton()
        Me.btnShowNever = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.cmdMarkUnmarkExcel = New System.Windows.Forms.ToolStripButton()
        Me.UltraGrid1 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.cmdShowRecords = New Infragistics.Win.Misc.UltraButton()
        Me.dtpRSEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dtpRSStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnReSendSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendClearAll = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkSend = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkHold = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkNever = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendRefresh = New System.Windows.Forms.ToolStripButton()
        Me.cmdResendExcel = New System.Windows.Forms.ToolStripButton()
        Me.ugReSend = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.cmdShowNever = New Infragistics.Win.Misc.UltraButton()
        Me.dtpShowNeverEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dtpShowNeverStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.btnNeverSendSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.btnNeverSendClearAll = New System.Windows.Forms.ToolStripButton()
        Me.btnNeverSendMarkSend = New System.Windows.Forms.ToolStripButton()
        Me.btnNeverSendMarkHold = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.cmdNeverExcel = New System.Windows.Forms.ToolStripButton()
        Me.ugNeverSend = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraGridFilterUIProvider1 = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider(Me.components)
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.dtpRSEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpRSStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.ugReSend, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.dtpShowNeverEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpShowNeverStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.ugNeverSend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.SplitContainer1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(836, 498)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdCreate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(836, 498)
        Me.SplitContainer1.SplitterDistance = 73
        Me.SplitContainer1.TabIndex = 2
        '
        'cmdCreate
        '
        Me.cmdCreate.Location = New System.Drawing.Point(640, 17)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(155, 37)
        Me.cmdCreate.TabIndex = 1
        Me.cmdCreate.Text = "Create emails into Outlook"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(795, 53)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.UltraGrid1)
        Me.SplitContainer2.Size = New System.Drawing.Size(836, 421)
        Me.SplitContainer2.SplitterDistance = 25
        Me.SplitContainer2.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMarkAll, Me.btnUnmarkAll, Me.btnMarkSend, Me.btnMarkHold, Me.btnMarkNever, Me.btnShowNever, Me.btnRefresh, Me.cmdMarkUnmarkExcel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(836, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnMarkAll
        '
        Me.btnMarkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMarkAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnMarkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkAll.Name = "btnMarkAll"
        Me.btnMarkAll.Size = New System.Drawing.Size(23, 22)
        Me.btnMarkAll.Text = "Select All"
        '
        'btnUnmarkAll
        '
        Me.btnUnmarkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnmarkAll.Image = My.Resources.Resources.Table
        Me.btnUnmarkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnmarkAll.Name = "btnUnmarkAll"
        Me.btnUnmarkAll.Size = New System.Drawing.Size(23, 22)
        Me.btnUnmarkAll.Text = "Unselect All"
        '
        'btnMarkSend
        '
        Me.btnMarkSend.Image = My.Resources.Resources._1GreenLight
        Me.btnMarkSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkSend.Name = "btnMarkSend"
        Me.btnMarkSend.Size = New System.Drawing.Size(83, 22)
        Me.btnMarkSend.Text = "Mark Send"
        '
        'btnMarkHold
        '
        Me.btnMarkHold.Image = My.Resources.Resources._1RedLight
        Me.btnMarkHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkHold.Name = "btnMarkHold"
        Me.btnMarkHold.Size = New System.Drawing.Size(83, 22)
        Me.btnMarkHold.Text = "Mark Hold"
        '
        'btnMarkNever
        '
        Me.btnMarkNever.Image = My.Resources.Resources.Delete_Dec
        Me.btnMarkNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkNever.Name = "btnMarkNever"
        Me.btnMarkNever.Size = New System.Drawing.Size(88, 22)
        Me.btnMarkNever.Text = "Mark Never"
        '
        'btnShowNever
        '
        Me.btnShowNever.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnShowNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowNever.Name = "btnShowNever"
        Me.btnShowNever.Size = New System.Drawing.Size(103, 22)
        Me.btnShowNever.Text = "Show Never Send"
        Me.btnShowNever.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Image = My.Resources.Resources.Connect
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(111, 22)
        Me.btnRefresh.Text = "Refresh Records"
        '
        'cmdMarkUnmarkExcel
        '
        Me.cmdMarkUnmarkExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdMarkUnmarkExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMarkUnmarkExcel.Name = "cmdMarkUnmarkExcel"
        Me.cmdMarkUnmarkExcel.Size = New System.Drawing.Size(105, 22)
        Me.cmdMarkUnmarkExcel.Text = "Export to Excel"
        '
        'UltraGrid1
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGrid1.DisplayLayout.Appearance = Appearance1
        Me.UltraGrid1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.UltraGrid1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.UltraGrid1.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid1.DisplayLayout.Override.ActiveCellAppearance = Appearance9
        Appearance10.BackColor = System.Drawing.SystemColors.Highlight
        Appearance10.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance = Appearance10
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.[Dotted]
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.[Dotted]
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid1.DisplayLayout.Override.CellAppearance = Appearance7
        Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGrid1.DisplayLayout.Override.CellPadding = 0
        Appearance6.BackColor = System.Drawing.SystemColors.Control
        Appearance6.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance6.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.GroupByRowAppearance = Appearance6
        Appearance8.TextHAlignAsString = "Left"
        Me.UltraGrid1.DisplayLayout.Override.HeaderAppearance = Appearance8
        Me.UltraGrid1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGrid1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid1.DisplayLayout.Override.RowAppearance = Appearance18
        Me.UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance19
        Me.UltraGrid1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGrid1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGrid1.Name = "UltraGrid1"
        Me.UltraGrid1.Size = New System.Drawing.Size(836, 392)
        Me.UltraGrid1.TabIndex = 1
        Me.UltraGrid1.Text = "UltraGrid1"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.SplitContainer3)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(836, 498)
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
        Me.SplitContainer3.Panel1.Controls.Add(Me.cmdShowRecords)
        Me.SplitContainer3.Panel1.Controls.Add(Me.dtpRSEnd)
        Me.SplitContainer3.Panel1.Controls.Add(Me.dtpRSStart)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(836, 498)
        Me.SplitContainer3.SplitterDistance = 138
        Me.SplitContainer3.TabIndex = 0
        '
        'cmdShowRecords
        '
        Me.cmdShowRecords.Location = New System.Drawing.Point(499, 74)
        Me.cmdShowRecords.Name = "cmdShowRecords"
        Me.cmdShowRecords.Size = New System.Drawing.Size(130, 23)
        Me.cmdShowRecords.TabIndex = 6
        Me.cmdShowRecords.Text = "Show Records"
        '
        'dtpRSEnd
        '
        Me.dtpRSEnd.Location = New System.Drawing.Point(331, 76)
        Me.dtpRSEnd.Name = "dtpRSEnd"
        Me.dtpRSEnd.Size = New System.Drawing.Size(98, 21)
        Me.dtpRSEnd.TabIndex = 5
        '
        'dtpRSStart
        '
        Me.dtpRSStart.Location = New System.Drawing.Point(100, 76)
        Me.dtpRSStart.Name = "dtpRSStart"
        Me.dtpRSStart.Size = New System.Drawing.Size(98, 21)
        Me.dtpRSStart.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(258, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "End Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Start Date"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(11, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(795, 53)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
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
        Me.SplitContainer4.Panel2.Controls.Add(Me.ugReSend)
        Me.SplitContainer4.Size = New System.Drawing.Size(836, 356)
        Me.SplitContainer4.SplitterDistance = 27
        Me.SplitContainer4.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnReSendSelectAll, Me.btnReSendClearAll, Me.btnReSendMarkSend, Me.btnReSendMarkHold, Me.btnReSendMarkNever, Me.ToolStripButton6, Me.btnReSendRefresh, Me.cmdResendExcel})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(836, 25)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnReSendSelectAll
        '
        Me.btnReSendSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReSendSelectAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnReSendSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendSelectAll.Name = "btnReSendSelectAll"
        Me.btnReSendSelectAll.Size = New System.Drawing.Size(23, 22)
        Me.btnReSendSelectAll.Text = "Select All"
        '
        'btnReSendClearAll
        '
        Me.btnReSendClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReSendClearAll.Image = My.Resources.Resources.Table
        Me.btnReSendClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendClearAll.Name = "btnReSendClearAll"
        Me.btnReSendClearAll.Size = New System.Drawing.Size(23, 22)
        Me.btnReSendClearAll.Text = "Unselect All"
        '
        'btnReSendMarkSend
        '
        Me.btnReSendMarkSend.Image = My.Resources.Resources._1GreenLight
        Me.btnReSendMarkSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkSend.Name = "btnReSendMarkSend"
        Me.btnReSendMarkSend.Size = New System.Drawing.Size(116, 22)
        Me.btnReSendMarkSend.Text = "Mark To Re-Send"
        '
        'btnReSendMarkHold
        '
        Me.btnReSendMarkHold.Image = My.Resources.Resources._1RedLight
        Me.btnReSendMarkHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkHold.Name = "btnReSendMarkHold"
        Me.btnReSendMarkHold.Size = New System.Drawing.Size(83, 22)
        Me.btnReSendMarkHold.Text = "Mark Hold"
        Me.btnReSendMarkHold.Visible = False
        '
        'btnReSendMarkNever
        '
        Me.btnReSendMarkNever.Image = My.Resources.Resources.Delete_Dec
        Me.btnReSendMarkNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkNever.Name = "btnReSendMarkNever"
        Me.btnReSendMarkNever.Size = New System.Drawing.Size(88, 22)
        Me.btnReSendMarkNever.Text = "Mark Never"
        Me.btnReSendMarkNever.Visible = False
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripButton6.Text = "Show Never Send"
        Me.ToolStripButton6.Visible = False
        '
        'btnReSendRefresh
        '
        Me.btnReSendRefresh.Image = My.Resources.Resources.Connect
        Me.btnReSendRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendRefresh.Name = "btnReSendRefresh"
        Me.btnReSendRefresh.Size = New System.Drawing.Size(111, 22)
        Me.btnReSendRefresh.Text = "Refresh Records"
        '
        'cmdResendExcel
        '
        Me.cmdResendExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdResendExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdResendExcel.Name = "cmdResendExcel"
        Me.cmdResendExcel.Size = New System.Drawing.Size(105, 22)
        Me.cmdResendExcel.Text = "Export to Excel"
        '
        'ugReSend
        '
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugReSend.DisplayLayout.Appearance = Appearance11
        Me.ugReSend.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugReSend.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.ugReSend.DisplayLayout.GroupByBox.Appearance = Appearance12
        Appearance13.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugReSend.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance13
        Me.ugReSend.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance14.BackColor2 = System.Drawing.SystemColors.Control
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugReSend.DisplayLayout.GroupByBox.PromptAppearance = Appearance14
        Me.ugReSend.DisplayLayout.MaxColScrollRegions = 1
        Me.ugReSend.DisplayLayout.MaxRowScrollRegions = 1
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugReSend.DisplayLayout.Override.ActiveCellAppearance = Appearance15
        Appearance16.BackColor = System.Drawing.SystemColors.Highlight
        Appearance16.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugReSend.DisplayLayout.Override.ActiveRowAppearance = Appearance16
        Me.ugReSend.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.[Dotted]
        Me.ugReSend.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.[Dotted]
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Me.ugReSend.DisplayLayout.Override.CardAreaAppearance = Appearance17
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Appearance24.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugReSend.DisplayLayout.Override.CellAppearance = Appearance24
        Me.ugReSend.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugReSend.DisplayLayout.Override.CellPadding = 0
        Appearance25.BackColor = System.Drawing.SystemColors.Control
        Appearance25.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance25.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance25.BorderColor = System.Drawing.SystemColors.Window
        Me.ugReSend.DisplayLayout.Override.GroupByRowAppearance = Appearance25
        Appearance26.TextHAlignAsString = "Left"
        Me.ugReSend.DisplayLayout.Override.HeaderAppearance = Appearance26
        Me.ugReSend.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugReSend.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance22.BackColor = System.Drawing.SystemColors.Window
        Appearance22.BorderColor = System.Drawing.Color.Silver
        Me.ugReSend.DisplayLayout.Override.RowAppearance = Appearance22
        Me.ugReSend.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance23.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugReSend.DisplayLayout.Override.TemplateAddRowAppearance = Appearance23
        Me.ugReSend.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugReSend.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugReSend.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugReSend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugReSend.Location = New System.Drawing.Point(0, 0)
        Me.ugReSend.Name = "ugReSend"
        Me.ugReSend.Size = New System.Drawing.Size(836, 325)
        Me.ugReSend.TabIndex = 0
        Me.ugReSend.Text = "UltraGrid2"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.SplitContainer5)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(836, 498)
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.cmdShowNever)
        Me.SplitContainer5.Panel1.Controls.Add(Me.dtpShowNeverEnd)
        Me.SplitContainer5.Panel1.Controls.Add(Me.dtpShowNeverStart)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label7)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer5.Size = New System.Drawing.Size(836, 498)
        Me.SplitContainer5.SplitterDistance = 138
        Me.SplitContainer5.TabIndex = 0
        '
        'cmdShowNever
        '
        Me.cmdShowNever.Location = New System.Drawing.Point(499, 74)
        Me.cmdShowNever.Name = "cmdShowNever"
        Me.cmdShowNever.Size = New System.Drawing.Size(130, 23)
        Me.cmdShowNever.TabIndex = 12
        Me.cmdShowNever.Text = "Show Records"
        '
        'dtpShowNeverEnd
        '
        Me.dtpShowNeverEnd.Location = New System.Drawing.Point(331, 76)
        Me.dtpShowNeverEnd.Name = "dtpShowNeverEnd"
        Me.dtpShowNeverEnd.Size = New System.Drawing.Size(98, 21)
        Me.dtpShowNeverEnd.TabIndex = 11
        '
        'dtpShowNeverStart
        '
        Me.dtpShowNeverStart.Location = New System.Drawing.Point(100, 76)
        Me.dtpShowNeverStart.Name = "dtpShowNeverStart"
        Me.dtpShowNeverStart.Size = New System.Drawing.Size(98, 21)
        Me.dtpShowNeverStart.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(250, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "End Date"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(21, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Start Date"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(11, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(795, 53)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = resources.GetString("Label7.Text")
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
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.ugNeverSend)
        Me.SplitContainer6.Size = New System.Drawing.Size(836, 356)
        Me.SplitContainer6.SplitterDistance = 27
        Me.SplitContainer6.TabIndex = 0
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNeverSendSelectAll, Me.btnNeverSendClearAll, Me.btnNeverSendMarkSend, Me.btnNeverSendMarkHold, Me.ToolStripButton5, Me.ToolStripButton7, Me.ToolStripButton8, Me.cmdNeverExcel})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(836, 25)
        Me.ToolStrip3.TabIndex = 3
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'btnNeverSendSelectAll
        '
        Me.btnNeverSendSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNeverSendSelectAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnNeverSendSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNeverSendSelectAll.Name = "btnNeverSendSelectAll"
        Me.btnNeverSendSelectAll.Size = New System.Drawing.Size(23, 22)
        Me.btnNeverSendSelectAll.Text = "Select All"
        '
        'btnNeverSendClearAll
        '
        Me.btnNeverSendClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNeverSendClearAll.Image = My.Resources.Resources.Table
        Me.btnNeverSendClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNeverSendClearAll.Name = "btnNeverSendClearAll"
        Me.btnNeverSendClearAll.Size = New System.Drawing.Size(23, 22)
        Me.btnNeverSendClearAll.Text = "Unselect All"
        '
        'btnNeverSendMarkSend
        '
        Me.btnNeverSendMarkSend.Image = My.Resources.Resources._1GreenLight
        Me.btnNeverSendMarkSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNeverSendMarkSend.Name = "btnNeverSendMarkSend"
        Me.btnNeverSendMarkSend.Size = New System.Drawing.Size(116, 22)
        Me.btnNeverSendMarkSend.Text = "Mark To Re-Send"
        '
        'btnNeverSendMarkHold
        '
        Me.btnNeverSendMarkHold.Image = My.Resources.Resources._1RedLight
        Me.btnNeverSendMarkHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNeverSendMarkHold.Name = "btnNeverSendMarkHold"
        Me.btnNeverSendMarkHold.Size = New System.Drawing.Size(83, 22)
        Me.btnNeverSendMarkHold.Text = "Mark Hold"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = My.Resources.Resources.Delete_Dec
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(88, 22)
        Me.ToolStripButton5.Text = "Mark Never"
        Me.ToolStripButton5.Visible = False
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripButton7.Text = "Show Never Send"
        Me.ToolStripButton7.Visible = False
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Image = My.Resources.Resources.Connect
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(111, 22)
        Me.ToolStripButton8.Text = "Refresh Records"
        '
        'cmdNeverExcel
        '
        Me.cmdNeverExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdNeverExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNeverExcel.Name = "cmdNeverExcel"
        Me.cmdNeverExcel.Size = New System.Drawing.Size(105, 22)
        Me.cmdNeverExcel.Text = "Export to Excel"
        '
        'ugNeverSend
        '
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Appearance27.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugNeverSend.DisplayLayout.Appearance = Appearance27
        Me.ugNeverSend.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugNeverSend.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance28.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance28.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance28.BorderColor = System.Drawing.SystemColors.Window
        Me.ugNeverSend.DisplayLayout.GroupByBox.Appearance = Appearance28
        Appearance29.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugNeverSend.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance29
        Me.ugNeverSend.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance30.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance30.BackColor2 = System.Drawing.SystemColors.Control
        Appearance30.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance30.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugNeverSend.DisplayLayout.GroupByBox.PromptAppearance = Appearance30
        Me.ugNeverSend.DisplayLayout.MaxColScrollRegions = 1
        Me.ugNeverSend.DisplayLayout.MaxRowScrollRegions = 1
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugNeverSend.DisplayLayout.Override.ActiveCellAppearance = Appearance31
        Appearance32.BackColor = System.Drawing.SystemColors.Highlight
        Appearance32.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugNeverSend.DisplayLayout.Override.ActiveRowAppearance = Appearance32
        Me.ugNeverSend.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.[Dotted]
        Me.ugNeverSend.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.[Dotted]
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Me.ugNeverSend.DisplayLayout.Override.CardAreaAppearance = Appearance33
        Appearance34.BorderColor = System.Drawing.Color.Silver
        Appearance34.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugNeverSend.DisplayLayout.Override.CellAppearance = Appearance34
        Me.ugNeverSend.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugNeverSend.DisplayLayout.Override.CellPadding = 0
        Appearance35.BackColor = System.Drawing.SystemColors.Control
        Appearance35.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance35.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance35.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance35.BorderColor = System.Drawing.SystemColors.Window
        Me.ugNeverSend.DisplayLayout.Override.GroupByRowAppearance = Appearance35
        Appearance21.TextHAlignAsString = "Left"
        Me.ugNeverSend.DisplayLayout.Override.HeaderAppearance = Appearance21
        Me.ugNeverSend.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugNeverSend.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Me.ugNeverSend.DisplayLayout.Override.RowAppearance = Appearance20
        Me.ugNeverSend.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugNeverSend.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.ugNeverSend.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugNeverSend.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugNeverSend.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugNeverSend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugNeverSend.Location = New System.Drawing.Point(0, 0)
        Me.ugNeverSend.Name = "ugNeverSend"
        Me.ugNeverSend.Size = New System.Drawing.Size(836, 325)
        Me.ugNeverSend.TabIndex = 0
        Me.ugNeverSend.Text = "UltraGrid2"
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(836, 498)
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(840, 524)
        Me.UltraTabControl1.TabIndex = 0
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Mark/Unmark"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Re-Send"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Show Never Send"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'frmEmailMarkUnmarkNet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(840, 524)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailMarkUnmarkNet"
        Me.ShowIcon = False
        Me.Text = "Mark/Unmark Records for Email Notification"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.dtpRSEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpRSStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.ugReSend, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.dtpShowNeverEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpShowNeverStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        CType(Me.ugNeverSend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
