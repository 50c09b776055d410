Imports System.ComponentModel
Imports Infragistics.Win.FormattedLinkLabel
Imports Infragistics.Win.Misc

Partial Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        '
        'ugQBOEMain
        '
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance15.BackColor2 = System.Drawing.SystemColors.Control
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBOEMain.DisplayLayout.GroupByBox.PromptAppearance = Appearance15
        Me.ugQBOEMain.DisplayLayout.MaxColScrollRegions = 1
        Me.ugQBOEMain.DisplayLayout.MaxRowScrollRegions = 1
        Appearance16.BackColor = System.Drawing.SystemColors.Window
        Appearance16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugQBOEMain.DisplayLayout.Override.ActiveCellAppearance = Appearance16
        Appearance17.BackColor = System.Drawing.SystemColors.Highlight
        Appearance17.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugQBOEMain.DisplayLayout.Override.ActiveRowAppearance = Appearance17
        Me.ugQBOEMain.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugQBOEMain.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Me.ugQBOEMain.DisplayLayout.Override.CardAreaAppearance = Appearance18
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Appearance19.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugQBOEMain.DisplayLayout.Override.CellAppearance = Appearance19
        Me.ugQBOEMain.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugQBOEMain.DisplayLayout.Override.CellPadding = 0
        Appearance20.BackColor = System.Drawing.SystemColors.Control
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBOEMain.DisplayLayout.Override.GroupByRowAppearance = Appearance20
        Appearance21.TextHAlignAsString = "Left"
        Me.ugQBOEMain.DisplayLayout.Override.HeaderAppearance = Appearance21
        Me.ugQBOEMain.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugQBOEMain.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance22.BackColor = System.Drawing.SystemColors.Window
        Appearance22.BorderColor = System.Drawing.Color.Silver
        Me.ugQBOEMain.DisplayLayout.Override.RowAppearance = Appearance22
        Me.ugQBOEMain.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance38.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugQBOEMain.DisplayLayout.Override.TemplateAddRowAppearance = Appearance38
        Me.ugQBOEMain.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugQBOEMain.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugQBOEMain.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugQBOEMain.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugQBOEMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugQBOEMain.Location = New System.Drawing.Point(0, 0)
        Me.ugQBOEMain.Name = "ugQBOEMain"
        Me.ugQBOEMain.Size = New System.Drawing.Size(856, 226)
        Me.ugQBOEMain.TabIndex = 3
        Me.ugQBOEMain.Text = "ugQBOEMain"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblDoNOTusethisaccount)
        Me.pnlBottom.Controls.Add(Me.lblMissingHeaderInfo)
        Me.pnlBottom.Controls.Add(Me.GroupBoxTotals)
        Me.pnlBottom.Controls.Add(Me.GroupBox1)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 0)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(856, 109)
        Me.pnlBottom.TabIndex = 0
        '
        'lblDoNOTusethisaccount
        '
        Appearance40.TextHAlignAsString = "Center"
        Me.lblDoNOTusethisaccount.Appearance = Appearance40
        Appearance39.ForeColor = System.Drawing.Color.Red
        Appearance39.ForeColorDisabled = System.Drawing.Color.Red
        Me.lblDoNOTusethisaccount.LinkAppearance = Appearance39
        Me.lblDoNOTusethisaccount.Location = New System.Drawing.Point(462, 16)
        Me.lblDoNOTusethisaccount.Name = "lblDoNOTusethisaccount"
        Me.lblDoNOTusethisaccount.Size = New System.Drawing.Size(142, 48)
        Me.lblDoNOTusethisaccount.TabIndex = 74
        Me.lblDoNOTusethisaccount.TabStop = True
        Me.lblDoNOTusethisaccount.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
        Me.lblDoNOTusethisaccount.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
        Me.lblDoNOTusethisaccount.Value = "Do NOT use this sample account for live data.     Click File > New Account"
        Me.lblDoNOTusethisaccount.Visible = False
        '
        'lblMissingHeaderInfo
        '
        Appearance5.TextHAlignAsString = "Center"
        Me.lblMissingHeaderInfo.Appearance = Appearance5
        Appearance6.ForeColor = System.Drawing.Color.Red
        Appearance6.ForeColorDisabled = System.Drawing.Color.Red
        Me.lblMissingHeaderInfo.LinkAppearance = Appearance6
        Me.lblMissingHeaderInfo.Location = New System.Drawing.Point(444, 69)
        Me.lblMissingHeaderInfo.Name = "lblMissingHeaderInfo"
        Me.lblMissingHeaderInfo.Size = New System.Drawing.Size(340, 21)
        Me.lblMissingHeaderInfo.TabIndex = 73
        Me.lblMissingHeaderInfo.TabStop = True
        Me.lblMissingHeaderInfo.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
        Me.lblMissingHeaderInfo.Value = "Enter ACH header info - ok to skip for internal testing"
        Me.lblMissingHeaderInfo.Visible = False
        '
        'GroupBoxTotals
        '
        Me.GroupBoxTotals.Controls.Add(Me.txtAmountTotal)
        Me.GroupBoxTotals.Controls.Add(Me.txtAmountCredit)
        Me.GroupBoxTotals.Controls.Add(Me.txtAmountDebit)
        Me.GroupBoxTotals.Controls.Add(Me.Label15)
        Me.GroupBoxTotals.Controls.Add(Me.lblSummaryCredit)
        Me.GroupBoxTotals.Controls.Add(Me.lblSummaryDebit)
        Me.GroupBoxTotals.Controls.Add(Me.txtCountTotal)
        Me.GroupBoxTotals.Controls.Add(Me.txtCountCredit)
        Me.GroupBoxTotals.Controls.Add(Me.txtCountDebit)
        Me.GroupBoxTotals.Controls.Add(Me.Label12)
        Me.GroupBoxTotals.Controls.Add(Me.Label11)
        Me.GroupBoxTotals.Location = New System.Drawing.Point(79, 6)
        Me.GroupBoxTotals.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBoxTotals.Name = "GroupBoxTotals"
        Me.GroupBoxTotals.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBoxTotals.Size = New System.Drawing.Size(373, 70)
        Me.GroupBoxTotals.TabIndex = 70
        Me.GroupBoxTotals.TabStop = False
        Me.GroupBoxTotals.Visible = False
        '
        'txtAmountTotal
        '
        Me.txtAmountTotal.Location = New System.Drawing.Point(269, 23)
        Me.txtAmountTotal.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAmountTotal.Name = "txtAmountTotal"
        Me.txtAmountTotal.Size = New System.Drawing.Size(91, 20)
        Me.txtAmountTotal.TabIndex = 15
        Me.txtAmountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmountCredit
        '
        Me.txtAmountCredit.Location = New System.Drawing.Point(164, 23)
        Me.txtAmountCredit.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAmountCredit.Name = "txtAmountCredit"
        Me.txtAmountCredit.Size = New System.Drawing.Size(91, 20)
        Me.txtAmountCredit.TabIndex = 14
        Me.txtAmountCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmountDebit
        '
        Me.txtAmountDebit.Location = New System.Drawing.Point(59, 23)
        Me.txtAmountDebit.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAmountDebit.Name = "txtAmountDebit"
        Me.txtAmountDebit.Size = New System.Drawing.Size(91, 20)
        Me.txtAmountDebit.TabIndex = 13
        Me.txtAmountDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(289, 8)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(31, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Total"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSummaryCredit
        '
        Me.lblSummaryCredit.AutoSize = True
        Me.lblSummaryCredit.Location = New System.Drawing.Point(172, 6)
        Me.lblSummaryCredit.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSummaryCredit.Name = "lblSummaryCredit"
        Me.lblSummaryCredit.Size = New System.Drawing.Size(69, 13)
        Me.lblSummaryCredit.TabIndex = 11
        Me.lblSummaryCredit.Text = "Credit/Issues"
        Me.lblSummaryCredit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSummaryDebit
        '
        Me.lblSummaryDebit.AutoSize = True
        Me.lblSummaryDebit.Location = New System.Drawing.Point(65, 6)
        Me.lblSummaryDebit.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSummaryDebit.Name = "lblSummaryDebit"
        Me.lblSummaryDebit.Size = New System.Drawing.Size(63, 13)
        Me.lblSummaryDebit.TabIndex = 10
        Me.lblSummaryDebit.Text = "Debit/Voids"
        Me.lblSummaryDebit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCountTotal
        '
        Me.txtCountTotal.Location = New System.Drawing.Point(269, 46)
        Me.txtCountTotal.Margin = New System.Windows.Forms.Padding(2)
        Me.txtCountTotal.Name = "txtCountTotal"
        Me.txtCountTotal.Size = New System.Drawing.Size(91, 20)
        Me.txtCountTotal.TabIndex = 9
        Me.txtCountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCountCredit
        '
        Me.txtCountCredit.Location = New System.Drawing.Point(164, 46)
        Me.txtCountCredit.Margin = New System.Windows.Forms.Padding(2)
        Me.txtCountCredit.Name = "txtCountCredit"
        Me.txtCountCredit.Size = New System.Drawing.Size(91, 20)
        Me.txtCountCredit.TabIndex = 7
        Me.txtCountCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCountDebit
        '
        Me.txtCountDebit.Location = New System.Drawing.Point(58, 46)
        Me.txtCountDebit.Margin = New System.Windows.Forms.Padding(2)
        Me.txtCountDebit.Name = "txtCountDebit"
        Me.txtCountDebit.Size = New System.Drawing.Size(92, 20)
        Me.txtCountDebit.TabIndex = 5
        Me.txtCountDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(19, 49)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Count"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 25)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Amount"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdProcess)
        Me.GroupBox1.Location = New System.Drawing.Point(629, 9)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(173, 55)
        Me.GroupBox1.TabIndex = 69
        Me.GroupBox1.TabStop = False
        '
        'cmdProcess
        '
        Me.cmdProcess.Location = New System.Drawing.Point(20, 12)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.Size = New System.Drawing.Size(133, 36)
        Me.cmdProcess.TabIndex = 69
        Me.cmdProcess.Text = "Create Positive Pay file"
        '
        'UltraTabPageControl9
        '
        Me.UltraTabPageControl9.Controls.Add(Me.SplitContainer8)
        Me.UltraTabPageControl9.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl9.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        Me.UltraTabPageControl9.Size = New System.Drawing.Size(856, 471)
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        Me.SplitContainer8.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.lblDoNotUseSampleAccount_ProfilesTab)
        Me.SplitContainer8.Panel1.Controls.Add(Me.lblProfilesSubText)
        Me.SplitContainer8.Panel1.Controls.Add(Me.UltraLabel3)
        Me.SplitContainer8.Panel1.Controls.Add(Me.PictureBox5)
        Me.SplitContainer8.Panel1MinSize = 100
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.SplitContainer9)
        Me.SplitContainer8.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer8.SplitterDistance = 100
        Me.SplitContainer8.TabIndex = 3
        '
        'lblDoNotUseSampleAccount_ProfilesTab
        '
        Appearance24.ForeColor = System.Drawing.Color.Red
        Appearance24.ForeColorDisabled = System.Drawing.Color.Red
        Me.lblDoNotUseSampleAccount_ProfilesTab.LinkAppearance = Appearance24
        Me.lblDoNotUseSampleAccount_ProfilesTab.Location = New System.Drawing.Point(316, 25)
        Me.lblDoNotUseSampleAccount_ProfilesTab.Name = "lblDoNotUseSampleAccount_ProfilesTab"
        Me.lblDoNotUseSampleAccount_ProfilesTab.Size = New System.Drawing.Size(453, 17)
        Me.lblDoNotUseSampleAccount_ProfilesTab.TabIndex = 77
        Me.lblDoNotUseSampleAccount_ProfilesTab.TabStop = True
        Me.lblDoNotUseSampleAccount_ProfilesTab.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
        Me.lblDoNotUseSampleAccount_ProfilesTab.Value = "Do not use this Sample account for live data.  Create an account at File > New Ac" &
    "count. "
        Me.lblDoNotUseSampleAccount_ProfilesTab.Visible = False
        '
        'lblProfilesSubText
        '
        Me.lblProfilesSubText.AutoSize = True
        Me.lblProfilesSubText.Location = New System.Drawing.Point(140, 52)
        Me.lblProfilesSubText.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProfilesSubText.Name = "lblProfilesSubText"
        Me.lblProfilesSubText.Size = New System.Drawing.Size(577, 13)
        Me.lblProfilesSubText.TabIndex = 76
        Me.lblProfilesSubText.Text = "The profiles below will hold the account numbers and ABA Routing numbers for your" &
    " Customers, Employees and Vendors."
        Me.lblProfilesSubText.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel3.Location = New System.Drawing.Point(142, 19)
        Me.UltraLabel3.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(141, 27)
        Me.UltraLabel3.TabIndex = 75
        Me.UltraLabel3.Text = "Manage Profiles"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.application_cloud_64px
        Me.PictureBox5.Location = New System.Drawing.Point(25, 11)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox5.TabIndex = 57
        Me.PictureBox5.TabStop = False
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.IsSplitterFixed = True
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        Me.SplitContainer9.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.ToolStrip4)
        Me.SplitContainer9.Panel1MinSize = 20
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.SplitContainer10)
        Me.SplitContainer9.Size = New System.Drawing.Size(856, 367)
        Me.SplitContainer9.SplitterDistance = 25
        Me.SplitContainer9.TabIndex = 2
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnProfilesPrint, Me.ToolStripButton10, Me.btnProfilesAdd, Me.btnProfilesEdit, Me.btnProfilesRefresh2, Me.btnProfilesRefreshUnused, Me.btnProfilesExcel})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(856, 31)
        Me.ToolStrip4.TabIndex = 1
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'btnProfilesPrint
        '
        Me.btnProfilesPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnProfilesPrint.Image = My.Resources.Resources.Printer
        Me.btnProfilesPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesPrint.Name = "btnProfilesPrint"
        Me.btnProfilesPrint.Size = New System.Drawing.Size(28, 28)
        Me.btnProfilesPrint.Text = "Print"
        Me.btnProfilesPrint.Visible = False
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = My.Resources.Resources.Table
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButton10.Text = "Unselect All"
        Me.ToolStripButton10.Visible = False
        '
        'btnProfilesAdd
        '
        Me.btnProfilesAdd.Image = My.Resources.Resources.Add_Dec
        Me.btnProfilesAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesAdd.Name = "btnProfilesAdd"
        Me.btnProfilesAdd.Size = New System.Drawing.Size(56, 28)
        Me.btnProfilesAdd.Text = "Add"
        Me.btnProfilesAdd.Visible = False
        '
        'btnProfilesEdit
        '
        Me.btnProfilesEdit.Image = My.Resources.Resources.tool_pencil_24px
        Me.btnProfilesEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesEdit.Name = "btnProfilesEdit"
        Me.btnProfilesEdit.Size = New System.Drawing.Size(55, 28)
        Me.btnProfilesEdit.Text = "Edit"
        '
        'btnProfilesRefresh2
        '
        Me.btnProfilesRefresh2.Image = My.Resources.Resources.symbol_update_24px
        Me.btnProfilesRefresh2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesRefresh2.Name = "btnProfilesRefresh2"
        Me.btnProfilesRefresh2.Size = New System.Drawing.Size(74, 28)
        Me.btnProfilesRefresh2.Text = "Refresh"
        '
        'btnProfilesRefreshUnused
        '
        Me.btnProfilesRefreshUnused.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnProfilesRefreshUnused.Image = My.Resources.Resources.Connect
        Me.btnProfilesRefreshUnused.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesRefreshUnused.Name = "btnProfilesRefreshUnused"
        Me.btnProfilesRefreshUnused.Size = New System.Drawing.Size(58, 28)
        Me.btnProfilesRefreshUnused.Text = "Not used"
        Me.btnProfilesRefreshUnused.Visible = False
        '
        'btnProfilesExcel
        '
        Me.btnProfilesExcel.Image = My.Resources.Resources.export_to_excel_24px
        Me.btnProfilesExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesExcel.Name = "btnProfilesExcel"
        Me.btnProfilesExcel.Size = New System.Drawing.Size(110, 28)
        Me.btnProfilesExcel.Text = "Export to Excel"
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer10.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer10.Name = "SplitContainer10"
        Me.SplitContainer10.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.ugProfiles4)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer10.Panel2MinSize = 70
        Me.SplitContainer10.Size = New System.Drawing.Size(856, 338)
        Me.SplitContainer10.SplitterDistance = 225
        Me.SplitContainer10.SplitterWidth = 3
        Me.SplitContainer10.TabIndex = 0
        '
        'ugProfiles4
        '
        Appearance26.BackColor = System.Drawing.SystemColors.Window
        Appearance26.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugProfiles4.DisplayLayout.Appearance = Appearance26
        Me.ugProfiles4.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugProfiles4.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance28.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance28.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance28.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles4.DisplayLayout.GroupByBox.Appearance = Appearance28
        Appearance29.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles4.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance29
        Me.ugProfiles4.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance30.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance30.BackColor2 = System.Drawing.SystemColors.Control
        Appearance30.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance30.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles4.DisplayLayout.GroupByBox.PromptAppearance = Appearance30
        Me.ugProfiles4.DisplayLayout.MaxColScrollRegions = 1
        Me.ugProfiles4.DisplayLayout.MaxRowScrollRegions = 1
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugProfiles4.DisplayLayout.Override.ActiveCellAppearance = Appearance31
        Appearance32.BackColor = System.Drawing.SystemColors.Highlight
        Appearance32.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugProfiles4.DisplayLayout.Override.ActiveRowAppearance = Appearance32
        Me.ugProfiles4.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugProfiles4.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Me.ugProfiles4.DisplayLayout.Override.CardAreaAppearance = Appearance33
        Appearance34.BorderColor = System.Drawing.Color.Silver
        Appearance34.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugProfiles4.DisplayLayout.Override.CellAppearance = Appearance34
        Me.ugProfiles4.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugProfiles4.DisplayLayout.Override.CellPadding = 0
        Appearance23.BackColor = System.Drawing.SystemColors.Control
        Appearance23.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance23.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles4.DisplayLayout.Override.GroupByRowAppearance = Appearance23
        Appearance35.TextHAlignAsString = "Left"
        Me.ugProfiles4.DisplayLayout.Override.HeaderAppearance = Appearance35
        Me.ugProfiles4.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugProfiles4.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Appearance36.BorderColor = System.Drawing.Color.Silver
        Me.ugProfiles4.DisplayLayout.Override.RowAppearance = Appearance36
        Me.ugProfiles4.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance37.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugProfiles4.DisplayLayout.Override.TemplateAddRowAppearance = Appearance37
        Me.ugProfiles4.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugProfiles4.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugProfiles4.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugProfiles4.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugProfiles4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugProfiles4.Location = New System.Drawing.Point(0, 0)
        Me.ugProfiles4.Name = "ugProfiles4"
        Me.ugProfiles4.Size = New System.Drawing.Size(856, 225)
        Me.ugProfiles4.TabIndex = 3
        Me.ugProfiles4.Text = "UltraGrid1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.UltraFormattedLinkLabel1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(856, 110)
        Me.Panel2.TabIndex = 0
        '
        'UltraFormattedLinkLabel1
        '
        Me.UltraFormattedLinkLabel1.Location = New System.Drawing.Point(643, 70)
        Me.UltraFormattedLinkLabel1.Name = "UltraFormattedLinkLabel1"
        Me.UltraFormattedLinkLabel1.Size = New System.Drawing.Size(145, 17)
        Me.UltraFormattedLinkLabel1.TabIndex = 72
        Me.UltraFormattedLinkLabel1.TabStop = True
        Me.UltraFormattedLinkLabel1.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
        Me.UltraFormattedLinkLabel1.Value = "Manage/add missing profiles"
        Me.UltraFormattedLinkLabel1.Visible = False
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.UltraTabControl2)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(856, 471)
        '
        'UltraTabControl2
        '
        Me.UltraTabControl2.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl6)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl7)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl10)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl11)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl15)
        Me.UltraTabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl2.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl2.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabControl2.Name = "UltraTabControl2"
        Me.UltraTabControl2.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.UltraTabControl2.Size = New System.Drawing.Size(856, 471)
        Me.UltraTabControl2.TabIndex = 0
        UltraTab1.Key = "Account Settings"
        UltraTab1.TabPage = Me.UltraTabPageControl6
        UltraTab1.Text = "Account Settings"
        UltraTab2.Key = "ACH File Setup"
        UltraTab2.TabPage = Me.UltraTabPageControl10
        UltraTab2.Text = "ACH File Setup"
        UltraTab3.Key = "Common Settings"
        UltraTab3.TabPage = Me.UltraTabPageControl7
        UltraTab3.Text = "Common Settings"
        UltraTab4.TabPage = Me.UltraTabPageControl15
        UltraTab4.Text = "Profile Names QuickBooks"
        UltraTab5.Key = "MultipleAccounts"
        UltraTab5.TabPage = Me.UltraTabPageControl11
        UltraTab5.Text = "Multiple Accounts / Advanced"
        Me.UltraTabControl2.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5})
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(852, 445)
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.UltraButton3)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdTabTest)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdCdataSampleMon)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdReport)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdChangewidth)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdShowWidth)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdChangePanelHeightto100)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdHeightofPanel)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdDownloadandProcess)
        Me.UltraTabPageControl4.Controls.Add(Me.ugQBOE)
        Me.UltraTabPageControl4.Controls.Add(Me.txtQuery)
        Me.UltraTabPageControl4.Controls.Add(Me.Label8)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdRun)
        Me.UltraTabPageControl4.Controls.Add(Me.Label9)
        Me.UltraTabPageControl4.Controls.Add(Me.txtauthAccessTokenSecret)
        Me.UltraTabPageControl4.Controls.Add(Me.Label10)
        Me.UltraTabPageControl4.Controls.Add(Me.txtOAuthAccessToken)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(856, 471)
        '
        'UltraButton3
        '
        Me.UltraButton3.Location = New System.Drawing.Point(405, 335)
        Me.UltraButton3.Name = "UltraButton3"
        Me.UltraButton3.Size = New System.Drawing.Size(159, 36)
        Me.UltraButton3.TabIndex = 72
        Me.UltraButton3.Text = "Manage/add missing profiles"
        Me.UltraButton3.Visible = False
        '
        'cmdTabTest
        '
        Me.cmdTabTest.Location = New System.Drawing.Point(721, 255)
        Me.cmdTabTest.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdTabTest.Name = "cmdTabTest"
        Me.cmdTabTest.Size = New System.Drawing.Size(81, 18)
        Me.cmdTabTest.TabIndex = 63
        Me.cmdTabTest.Text = "Tab Test"
        '
        'cmdCdataSampleMon
        '
        Me.cmdCdataSampleMon.Location = New System.Drawing.Point(561, 98)
        Me.cmdCdataSampleMon.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCdataSampleMon.Name = "cmdCdataSampleMon"
        Me.cmdCdataSampleMon.Size = New System.Drawing.Size(108, 18)
        Me.cmdCdataSampleMon.TabIndex = 62
        Me.cmdCdataSampleMon.Text = "cmdCdataSampleMon"
        '
        'cmdReport
        '
        Me.cmdReport.Location = New System.Drawing.Point(561, 63)
        Me.cmdReport.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Size = New System.Drawing.Size(81, 18)
        Me.cmdReport.TabIndex = 61
        Me.cmdReport.Text = "Run Report"
        '
        'cmdChangewidth
        '
        Me.cmdChangewidth.Location = New System.Drawing.Point(787, 193)
        Me.cmdChangewidth.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdChangewidth.Name = "cmdChangewidth"
        Me.cmdChangewidth.Size = New System.Drawing.Size(86, 21)
        Me.cmdChangewidth.TabIndex = 60
        Me.cmdChangewidth.Text = "Chnage width"
        '
        'cmdShowWidth
        '
        Me.cmdShowWidth.Location = New System.Drawing.Point(795, 159)
        Me.cmdShowWidth.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdShowWidth.Name = "cmdShowWidth"
        Me.cmdShowWidth.Size = New System.Drawing.Size(86, 21)
        Me.cmdShowWidth.TabIndex = 59
        Me.cmdShowWidth.Text = "Show width"
        '
        'cmdChangePanelHeightto100
        '
        Me.cmdChangePanelHeightto100.Location = New System.Drawing.Point(693, 193)
        Me.cmdChangePanelHeightto100.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdChangePanelHeightto100.Name = "cmdChangePanelHeightto100"
        Me.cmdChangePanelHeightto100.Size = New System.Drawing.Size(86, 21)
        Me.cmdChangePanelHeightto100.TabIndex = 58
        Me.cmdChangePanelHeightto100.Text = "Change height"
        '
        'cmdHeightofPanel
        '
        Me.cmdHeightofPanel.Location = New System.Drawing.Point(693, 159)
        Me.cmdHeightofPanel.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdHeightofPanel.Name = "cmdHeightofPanel"
        Me.cmdHeightofPanel.Size = New System.Drawing.Size(86, 21)
        Me.cmdHeightofPanel.TabIndex = 57
        Me.cmdHeightofPanel.Text = "Show height"
        '
        'cmdDownloadandProcess
        '
        Me.cmdDownloadandProcess.Location = New System.Drawing.Point(734, 118)
        Me.cmdDownloadandProcess.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdDownloadandProcess.Name = "cmdDownloadandProcess"
        Me.cmdDownloadandProcess.Size = New System.Drawing.Size(133, 23)
        Me.cmdDownloadandProcess.TabIndex = 51
        Me.cmdDownloadandProcess.Text = "Download Process"
        '
        'ugQBOE
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugQBOE.DisplayLayout.Appearance = Appearance1
        Me.ugQBOE.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugQBOE.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBOE.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBOE.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.ugQBOE.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBOE.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.ugQBOE.DisplayLayout.MaxColScrollRegions = 1
        Me.ugQBOE.DisplayLayout.MaxRowScrollRegions = 1
        Appearance49.BackColor = System.Drawing.SystemColors.Window
        Appearance49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugQBOE.DisplayLayout.Override.ActiveCellAppearance = Appearance49
        Appearance50.BackColor = System.Drawing.SystemColors.Highlight
        Appearance50.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugQBOE.DisplayLayout.Override.ActiveRowAppearance = Appearance50
        Me.ugQBOE.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugQBOE.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance51.BackColor = System.Drawing.SystemColors.Window
        Me.ugQBOE.DisplayLayout.Override.CardAreaAppearance = Appearance51
        Appearance52.BorderColor = System.Drawing.Color.Silver
        Appearance52.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugQBOE.DisplayLayout.Override.CellAppearance = Appearance52
        Me.ugQBOE.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugQBOE.DisplayLayout.Override.CellPadding = 0
        Appearance53.BackColor = System.Drawing.SystemColors.Control
        Appearance53.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance53.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance53.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance53.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBOE.DisplayLayout.Override.GroupByRowAppearance = Appearance53
        Appearance54.TextHAlignAsString = "Left"
        Me.ugQBOE.DisplayLayout.Override.HeaderAppearance = Appearance54
        Me.ugQBOE.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugQBOE.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance55.BackColor = System.Drawing.SystemColors.Window
        Appearance55.BorderColor = System.Drawing.Color.Silver
        Me.ugQBOE.DisplayLayout.Override.RowAppearance = Appearance55
        Me.ugQBOE.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance56.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugQBOE.DisplayLayout.Override.TemplateAddRowAppearance = Appearance56
        Me.ugQBOE.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugQBOE.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugQBOE.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugQBOE.Location = New System.Drawing.Point(15, 141)
        Me.ugQBOE.Margin = New System.Windows.Forms.Padding(2)
        Me.ugQBOE.Name = "ugQBOE"
        Me.ugQBOE.Size = New System.Drawing.Size(674, 162)
        Me.ugQBOE.TabIndex = 48
        Me.ugQBOE.Text = "UltraGrid1"
        '
        'txtQuery
        '
        Me.txtQuery.Location = New System.Drawing.Point(65, 111)
        Me.txtQuery.Margin = New System.Windows.Forms.Padding(2)
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(312, 20)
        Me.txtQuery.TabIndex = 47
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(299, 82)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(147, 13)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "Company ID (user input once)"
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(398, 111)
        Me.cmdRun.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(81, 18)
        Me.cmdRun.TabIndex = 44
        Me.cmdRun.Text = "Run"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(383, 63)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(136, 13)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "txtauthAccessTokenSecret"
        '
        'txtauthAccessTokenSecret
        '
        Me.txtauthAccessTokenSecret.Location = New System.Drawing.Point(65, 59)
        Me.txtauthAccessTokenSecret.Margin = New System.Windows.Forms.Padding(2)
        Me.txtauthAccessTokenSecret.Name = "txtauthAccessTokenSecret"
        Me.txtauthAccessTokenSecret.Size = New System.Drawing.Size(309, 20)
        Me.txtauthAccessTokenSecret.TabIndex = 42
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(383, 40)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 13)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "txtOAuthAccessToken"
        '
        'txtOAuthAccessToken
        '
        Me.txtOAuthAccessToken.Location = New System.Drawing.Point(63, 36)
        Me.txtOAuthAccessToken.Margin = New System.Windows.Forms.Padding(2)
        Me.txtOAuthAccessToken.Name = "txtOAuthAccessToken"
        Me.txtOAuthAccessToken.Size = New System.Drawing.Size(312, 20)
        Me.txtOAuthAccessToken.TabIndex = 40
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.Panel1)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl5.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(856, 471)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtTestDecryptTo)
        Me.Panel1.Controls.Add(Me.txtTestDecryptFrom)
        Me.Panel1.Controls.Add(Me.cmdTestDecrypt)
        Me.Panel1.Controls.Add(Me.cmdTestEncrypt)
        Me.Panel1.Controls.Add(Me.txtTestEncryptTo)
        Me.Panel1.Controls.Add(Me.txtTestEncryptFrom)
        Me.Panel1.Controls.Add(Me.cmdAddProfiles)
        Me.Panel1.Controls.Add(Me.ugProfiles)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(856, 471)
        Me.Panel1.TabIndex = 0
        '
        'txtTestDecryptTo
        '
        Me.txtTestDecryptTo.Location = New System.Drawing.Point(184, 159)
        Me.txtTestDecryptTo.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTestDecryptTo.Name = "txtTestDecryptTo"
        Me.txtTestDecryptTo.Size = New System.Drawing.Size(477, 20)
        Me.txtTestDecryptTo.TabIndex = 77
        '
        'txtTestDecryptFrom
        '
        Me.txtTestDecryptFrom.Location = New System.Drawing.Point(184, 123)
        Me.txtTestDecryptFrom.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTestDecryptFrom.Name = "txtTestDecryptFrom"
        Me.txtTestDecryptFrom.Size = New System.Drawing.Size(477, 20)
        Me.txtTestDecryptFrom.TabIndex = 76
        '
        'cmdTestDecrypt
        '
        Me.cmdTestDecrypt.Location = New System.Drawing.Point(79, 121)
        Me.cmdTestDecrypt.Name = "cmdTestDecrypt"
        Me.cmdTestDecrypt.Size = New System.Drawing.Size(100, 33)
        Me.cmdTestDecrypt.TabIndex = 75
        Me.cmdTestDecrypt.Text = "cmdTestDecrypt"
        '
        'cmdTestEncrypt
        '
        Me.cmdTestEncrypt.Location = New System.Drawing.Point(79, 24)
        Me.cmdTestEncrypt.Name = "cmdTestEncrypt"
        Me.cmdTestEncrypt.Size = New System.Drawing.Size(100, 33)
        Me.cmdTestEncrypt.TabIndex = 74
        Me.cmdTestEncrypt.Text = "cmdTestEncrypt"
        '
        'txtTestEncryptTo
        '
        Me.txtTestEncryptTo.Location = New System.Drawing.Point(193, 56)
        Me.txtTestEncryptTo.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTestEncryptTo.Name = "txtTestEncryptTo"
        Me.txtTestEncryptTo.Size = New System.Drawing.Size(477, 20)
        Me.txtTestEncryptTo.TabIndex = 73
        '
        'txtTestEncryptFrom
        '
        Me.txtTestEncryptFrom.Location = New System.Drawing.Point(193, 24)
        Me.txtTestEncryptFrom.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTestEncryptFrom.Name = "txtTestEncryptFrom"
        Me.txtTestEncryptFrom.Size = New System.Drawing.Size(477, 20)
        Me.txtTestEncryptFrom.TabIndex = 72
        '
        'cmdAddProfiles
        '
        Me.cmdAddProfiles.Location = New System.Drawing.Point(808, 121)
        Me.cmdAddProfiles.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAddProfiles.Name = "cmdAddProfiles"
        Me.cmdAddProfiles.Size = New System.Drawing.Size(36, 31)
        Me.cmdAddProfiles.TabIndex = 71
        Me.cmdAddProfiles.Text = "Add Profiles"
        Me.cmdAddProfiles.Visible = False
    End Sub

End Class
