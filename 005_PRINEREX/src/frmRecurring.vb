<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRecurring
    Inherits System.Windows.Forms.Form

#Region " MEMBER VARIABLES "
    ' The intRecurDays variable indicates the amount of days to offset the date (based on selection in the "Select an Effective Date" combo on the UI)
    Dim intRecurDays As Integer
    ' The intRecurGroup variable will hold the value from the radio button selected on the UI to determine which group to update the recurring date amount
    Dim intRecurGroup As Integer
    ' The dsRecurRecords variable is the view into the recurring payments database table
    Dim dsRecurRecords As DataSet
    ' The dsRecurOriginal holds the original results (to prevent having to go to the SQL database) to reduce the number of trips to the DB
    Dim dsRecurOriginal As DataSet
    ''' <summary>
    ''' Field initializers run as part of New before InitializeComponent, so every new form instance
    ''' starts with this flag False.
    ''' </summary>
    Dim bolRecurIsCTXIAT As Boolean = False

    ''' <summary>
    ''' Starts True for each new form instance, so the prompt stays on unless some code clears the
    ''' flag.
    ''' </summary>
    Dim bolShowSavePrompt As Boolean = True 'we don't want to prompt if it is not necessary.
#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because every control field stays Nothing until it has
    ''' been assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, as on the finalizer path, the component container is left alone
        ' and only the base cleanup runs.
        Try
            ' The exporter, print preview, print document and filter provider were created with
            ' Me.components, so they are freed only here, and only on an explicit Dispose.
            If disposing AndAlso components IsNot Nothing Then
                ' components is assigned first in InitializeComponent, so it is Nothing only if
                ' that method never ran.
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is still disposed even if disposing the
            ' component container throws.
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnRecurExportExcel = New System.Windows.Forms.ToolStripButton()
        Me.btnRecurPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnRecurSave = New System.Windows.Forms.ToolStripButton()
        Me.btnRecurReset = New System.Windows.Forms.ToolStripButton()
        Me.ugRecurring = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdCreateRecurringEntries = New Infragistics.Win.Misc.UltraButton()
        Me.grpGroupRecur = New System.Windows.Forms.GroupBox()
        Me.rdGroup2 = New System.Windows.Forms.RadioButton()
        Me.rdGroup1 = New System.Windows.Forms.RadioButton()
        Me.cmbEffectiveDate = New System.Windows.Forms.ComboBox()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.UltraGridPrintDocument1 = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.ugRecurringUIProvider = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.ugRecurring, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.grpGroupRecur.SuspendLayout()
        Me.SuspendLayout()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(682, 560)
        Me.SplitContainer1.SplitterDistance = 89
        Me.SplitContainer1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(658, 69)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Instructions go here"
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer2.Size = New System.Drawing.Size(682, 467)
        Me.SplitContainer2.SplitterDistance = 357
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.ugRecurring)
        Me.SplitContainer3.Size = New System.Drawing.Size(682, 357)
        Me.SplitContainer3.SplitterDistance = 27
        Me.SplitContainer3.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRecurExportExcel, Me.btnRecurPrint, Me.btnRecurSave, Me.btnRecurReset})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(682, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnRecurExportExcel
        '
        Me.btnRecurExportExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRecurExportExcel.Image = My.Resources.Resources.Excel
        Me.btnRecurExportExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRecurExportExcel.Name = "btnRecurExportExcel"
        Me.btnRecurExportExcel.Size = New System.Drawing.Size(23, 22)
        Me.btnRecurExportExcel.Text = "Export to Excel"
        '
        'btnRecurPrint
        '
        Me.btnRecurPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRecurPrint.Image = My.Resources.Resources.Print
        Me.btnRecurPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRecurPrint.Name = "btnRecurPrint"
        Me.btnRecurPrint.Size = New System.Drawing.Size(23, 22)
        Me.btnRecurPrint.Text = "Print"
        '
        'btnRecurSave
        '
        Me.btnRecurSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRecurSave.Image = My.Resources.Resources.ExportSave
        Me.btnRecurSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRecurSave.Name = "btnRecurSave"
        Me.btnRecurSave.Size = New System.Drawing.Size(23, 22)
        Me.btnRecurSave.Text = "Save Changes"
        Me.btnRecurSave.Visible = False
        '
        'btnRecurReset
        '
        Me.btnRecurReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRecurReset.Image = My.Resources.Resources.unmatchselectall
        Me.btnRecurReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRecurReset.Name = "btnRecurReset"
        Me.btnRecurReset.Size = New System.Drawing.Size(23, 22)
        Me.btnRecurReset.Text = "Reset Grid"
        '
        'ugRecurring
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugRecurring.DisplayLayout.Appearance = Appearance1
        Me.ugRecurring.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugRecurring.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.ugRecurring.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugRecurring.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.ugRecurring.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugRecurring.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.ugRecurring.DisplayLayout.MaxColScrollRegions = 1
        Me.ugRecurring.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugRecurring.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugRecurring.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.ugRecurring.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugRecurring.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.ugRecurring.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugRecurring.DisplayLayout.Override.CellAppearance = Appearance8
        Me.ugRecurring.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugRecurring.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.ugRecurring.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.ugRecurring.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.ugRecurring.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugRecurring.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.ugRecurring.DisplayLayout.Override.RowAppearance = Appearance11
        Me.ugRecurring.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugRecurring.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.ugRecurring.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugRecurring.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugRecurring.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugRecurring.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugRecurring.Location = New System.Drawing.Point(0, 0)
        Me.ugRecurring.Name = "ugRecurring"
        Me.ugRecurring.Size = New System.Drawing.Size(682, 326)
        Me.ugRecurring.TabIndex = 0
        Me.ugRecurring.Text = "UltraGrid1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdCreateRecurringEntries)
        Me.GroupBox1.Controls.Add(Me.grpGroupRecur)
        Me.GroupBox1.Controls.Add(Me.cmbEffectiveDate)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(628, 79)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Create Recurring Entries"
        '
        'cmdCreateRecurringEntries
        '
        Me.cmdCreateRecurringEntries.Location = New System.Drawing.Point(361, 16)
        Me.cmdCreateRecurringEntries.Name = "cmdCreateRecurringEntries"
        Me.cmdCreateRecurringEntries.Size = New System.Drawing.Size(254, 57)
        Me.cmdCreateRecurringEntries.TabIndex = 3
        Me.cmdCreateRecurringEntries.Text = "Review Date and Summary totals + Create Recurring Entries for Selected Rows"
        '
        'grpGroupRecur
        '
        Me.grpGroupRecur.Controls.Add(Me.rdGroup2)
        Me.grpGroupRecur.Controls.Add(Me.rdGroup1)
        Me.grpGroupRecur.Location = New System.Drawing.Point(182, 16)
        Me.grpGroupRecur.Name = "grpGroupRecur"
        Me.grpGroupRecur.Size = New System.Drawing.Size(157, 48)
        Me.grpGroupRecur.TabIndex = 2
        Me.grpGroupRecur.TabStop = False
        Me.grpGroupRecur.Text = "Group Options"
        '
        'rdGroup2
        '
        Me.rdGroup2.AutoSize = True
        Me.rdGroup2.Location = New System.Drawing.Point(84, 19)
        Me.rdGroup2.Name = "rdGroup2"
        Me.rdGroup2.Size = New System.Drawing.Size(63, 17)
        Me.rdGroup2.TabIndex = 1
        Me.rdGroup2.TabStop = True
        Me.rdGroup2.Text = "Group 2"
        Me.rdGroup2.UseVisualStyleBackColor = True
        '
        'rdGroup1
        '
        Me.rdGroup1.AutoSize = True
        Me.rdGroup1.Location = New System.Drawing.Point(15, 19)
        Me.rdGroup1.Name = "rdGroup1"
        Me.rdGroup1.Size = New System.Drawing.Size(63, 17)
        Me.rdGroup1.TabIndex = 0
        Me.rdGroup1.TabStop = True
        Me.rdGroup1.Text = "Group 1"
        Me.rdGroup1.UseVisualStyleBackColor = True
        '
        'cmbEffectiveDate
        '
        Me.cmbEffectiveDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEffectiveDate.FormattingEnabled = True
        Me.cmbEffectiveDate.Items.AddRange(New Object() {"Select an Effective Date", "Same Day", "Next Day", "2 Days", "3 Days", "4 Days", "5 Days", "6 Days", "7 Days", "8 Days", "9 Days", "10 Days", "11 Days", "12 Days", "13 Days", "14 Days", "15 Days", "16 Days", "17 Days", "18 Days", "19 Days", "20 Days", "21 Days", "22 Days", "23 Days", "24 Days", "25 Days", "26 Days", "27 Days", "28 Days", "29 Days", "30 Days", "31 Days", "32 Days", "33 Days", "34 Days", "35 Days", "36 Days", "37 Days", "38 Days", "39 Days", "40 Days", "41 Days", "42 Days", "43 Days", "44 Days", "45 Days", "46 Days", "47 Days", "48 Days", "49 Days", "50 Days", "51 Days", "52 Days", "53 Days", "54 Days", "55 Days", "56 Days", "57 Days", "58 Days", "59 Days", "60 Days"})
        Me.cmbEffectiveDate.Location = New System.Drawing.Point(15, 31)
        Me.cmbEffectiveDate.Name = "cmbEffectiveDate"
        Me.cmbEffectiveDate.Size = New System.Drawing.Size(161, 21)
        Me.cmbEffectiveDate.TabIndex = 1
        '
        'UltraPrintPreviewDialog1
        '
        Me.UltraPrintPreviewDialog1.Name = "UltraPrintPreviewDialog1"
        '
        'frmRecurring
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 560)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecurring"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modify Recurring Payments"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.ugRecurring, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.grpGroupRecur.ResumeLayout(False)
        Me.grpGroupRecur.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Panel1 holds Label1 above a splitter fixed at 89 pixels, and Panel2 holds SplitContainer2,
    ''' so the instructions keep a constant height.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Its splitter is fixed at 357 pixels, keeping the toolbar and grid above GroupBox1.
    ''' </summary>
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Clicking a cell enters edit mode with the text selected, header clicks can sort by several
    ''' columns, and OutlookGroupBy shows the group-by box.
    ''' </summary>
    Friend WithEvents ugRecurring As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Label1 As Label
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    ''' <summary>
    ''' InitializeComponent sets only Name on the preview dialog and links it to neither
    ''' UltraGridPrintDocument1 nor the grid.
    ''' </summary>
    Friend WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents UltraGridPrintDocument1 As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    ''' <summary>
    ''' Unlike SplitContainer1 and SplitContainer2, this splitter is not fixed; it starts at 27
    ''' pixels, just over the toolbar's 25.
    ''' </summary>
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnRecurExportExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRecurPrint As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Starts hidden because Visible is False, so saving is not offered when the form first opens.
    ''' </summary>
    Friend WithEvents btnRecurSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRecurReset As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Tab order inside runs cmbEffectiveDate (1), grpGroupRecur (2), then
    ''' cmdCreateRecurringEntries (3).
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Index 0 is the "Select an Effective Date" prompt, and index k (k &gt;= 1) is labelled k - 1
    ''' days: index 1 is "Same Day" and index 61 is "60 Days".
    ''' </summary>
    Friend WithEvents cmbEffectiveDate As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCreateRecurringEntries As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grpGroupRecur As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Both group buttons sit in grpGroupRecur, so they are mutually exclusive, and neither starts
    ''' checked.
    ''' </summary>
    Friend WithEvents rdGroup2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdGroup1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Created in components, but InitializeComponent does not assign it to ugRecurring.
    ''' </summary>
    Friend WithEvents ugRecurringUIProvider As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
End Class
