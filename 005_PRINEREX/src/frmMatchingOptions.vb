Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid.ExcelExport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMatchingOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents UltraPanel11 As Infragistics.Win.Misc.UltraPanel
    ''' <summary>
    ''' Friend WithEvents lets code anywhere in the assembly reach this control and lets Handles
    ''' clauses bind to its events; assigning a new object to the field moves those handlers from
    ''' the old control to the new one, and setting it to Nothing leaves them bound to no control.
    ''' </summary>
    Friend WithEvents cmdSaveTopLineTabSettings As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' Both exporter fields are separate instances of one type, so settings applied to one are not
    ''' seen by the other; which grid gets exported is chosen by the argument passed to Export, not
    ''' by this declaration.
    ''' </summary>
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents UltraGridExcelExporter2 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    ''' <summary>
    ''' A tab page control only hosts the controls for one tab; the tab itself is a separate object
    ''' in its tab control's Tabs collection, so moving a control onto another tab means changing
    ''' the page control that parents it.
    ''' </summary>
    Friend WithEvents UltraTabPageControl18 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel12 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraGroupBox14 As Infragistics.Win.Misc.UltraGroupBox
    ''' <summary>
    ''' These three currency editors are independent fields with no shared value or limit in their
    ''' declarations, so any tolerance range has to be enforced by the editors' own settings or by
    ''' the code that reads them.
    ''' </summary>
    Friend WithEvents CurEditorToleranceGL_GL As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents CurEditorToleranceBank_Bank As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents CurEditorToleranceBank_GL As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents UltraLabel14 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraTabPageControl19 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabControl2 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    ''' <summary>
    ''' A shared controls page holds controls that appear on every tab of its tab control, unlike
    ''' the numbered page controls, whose children show only while their own tab is selected.
    ''' </summary>
    Friend WithEvents UltraTabSharedControlsPage7 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl20 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel13 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraTabPageControl21 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel14 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraGroupBox15 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraLabel16 As Infragistics.Win.Misc.UltraLabel
    ''' <summary>
    ''' This checkbox and chkExcludeCategorizedFromAmountOnlyNew are distinct controls with no link
    ''' between them in their declarations, so checking one leaves the other's Checked value
    ''' unchanged.
    ''' </summary>
    Friend WithEvents chkExcludeCategorizedFromAmountOnly As System.Windows.Forms.CheckBox
    Friend WithEvents UltraGroupBox13 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkCreditCard As System.Windows.Forms.CheckBox
    Friend WithEvents ChkManytoMany As System.Windows.Forms.CheckBox
    Friend WithEvents UltraTabPageControl22 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabControl3 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage8 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl23 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl24 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl25 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel3 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents cmdSaveandRerunCatRules_v4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SaveCategoryRules As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGroupBoxCategories As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkViewTestCopy As System.Windows.Forms.CheckBox
    Friend WithEvents chkViewTest3rd As System.Windows.Forms.CheckBox
    Friend WithEvents chkViewTest2nd As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' These are standard Windows Forms buttons, while the other save buttons are UltraButton
    ''' controls; both kinds raise a Click event, but styling set for one kind does not apply to the
    ''' other.
    ''' </summary>
    Friend WithEvents cmdSaveandRerun As System.Windows.Forms.Button
    Friend WithEvents lblDisabled As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents chkRulesOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage5 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl14 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' This grid and ugCCGL are separate UltraGrid instances, so layouts, data sources and row
    ''' edits on one never affect the other.
    ''' </summary>
    Friend WithEvents ugCCBank As Infragistics.Win.UltraWinGrid.UltraGrid
    ''' <summary>
    ''' Declaring the menu items below as fields does not place them in this strip; each item
    ''' appears only once it is added to the strip's Items collection or a parent item's
    ''' DropDownItems.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAddBankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteBankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplayBankMerchant As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdExportToExcelBank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBankRerun As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllBankRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBankSaveChanges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraTabPageControl15 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ugCCGL As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents mnuGL As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAddGLRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteGLRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllGLRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraGroupBox20 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraLabel18 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkTrackConditional As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeCategorizedFromAmountOnlyNew As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' UltraFormattedLinkLabel controls render formatted text with links, so the click behaviour of
    ''' these help labels depends on the link markup and handlers attached to them rather than on
    ''' the field type.
    ''' </summary>
    Friend WithEvents cmdHelp1stPage As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpCategoryRules As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpCategoryListing As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany1ofx As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany2ofx As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany3ofx As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany4ofx As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany5ofx As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany6ofx As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany7ofx As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdHelpMantoMany8ofx As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdUpdateCategoriesinRules As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents UltraTabPageControl29 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel20 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraGroupBox21 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cmdClearCategoriesUnmatchedRecords As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblResetTransactionCategories As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox22 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkSuppressCatRulesPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents mnuRenameCatListMay22 As System.Windows.Forms.ToolStripMenuItem

#Region "Variables Declarations"

    ''' <summary>
    ''' A class-level Dim is Private and a Boolean field starts as False, so the message box is not
    ''' suppressed until code sets this to True; code that sets it should set it back to False, or
    ''' later saves stay silent.
    ''' </summary>
    Dim bolSuppress1stPanelSaveMessagebox As Boolean  'For the SaveAll button (1st save all)

    ''' <summary>
    ''' Starts as False on each new form instance and is not reset by this declaration, so a True
    ''' value persists for the rest of the form's life unless code clears it.
    ''' </summary>
    Dim bolSaveCancelled_Ran As Boolean

    ''' <summary>
    ''' Like the other flags, this starts as False and is only visible inside this class, so another
    ''' form cannot suppress the message through this field.
    ''' </summary>
    Dim bolSuppressRulesSavedMsg As Boolean ' bln variable performs the same but with a little different meaning.


    'mm And manyto 1 settings

    ''' <summary>
    ''' A String field starts as Nothing, not as an empty string. Concatenating it with &amp; treats
    ''' Nothing as empty, but calling a member such as Length or Split on it before it is assigned
    ''' throws a NullReferenceException.
    ''' </summary>
    Dim strListofFields As String




#End Region

End Class
