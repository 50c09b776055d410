' Declares the designer half of a Windows Forms dialog built on Infragistics tab, grid, group-box
' and Excel-export controls. It holds two grids, ugCCBank and ugCCGL, each with its own menu of
' add, delete, delete-all, save, rerun, display and export items. The data fields pair each
' SqlClient command, adapter and command builder with an OleDb counterpart suffixed BRD, while
' each DataSet is declared once. The constructor runs InitializeComponent, which must happen
' before any control field below is used.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmCategorizeRecordsvb
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    ''' <summary>
    ''' Listeners subscribe through the delegate type frmcategorizerecordsvbeventhandler, whose
    ''' signature fixes the arguments any RaiseEvent must supply.
    ''' </summary>
    Public Event frmcategorizerecordsvb As frmcategorizerecordsvbeventhandler

    ''' <summary>
    ''' Starts as False, as every Boolean field here does, until code sets it.
    ''' </summary>
    Private bolSaveCancelled_Ran As Boolean
    ''' <summary>
    ''' Created with the form but empty and closed until it is opened against a connection.
    ''' </summary>
    Private rsttblPersistent3CategoryType As New ADODB.Recordset

    Private bolSuppressRulesSavedMsg As Boolean ' used to suppress the rules saved message
    ''' <summary>
    ''' Each max-order lookup is declared twice, once for SqlClient and once for OleDb with the BRD
    ''' suffix, so either provider can be queried.
    ''' </summary>
    Private cmdBankMaxOrder As New SqlClient.SqlCommand
    Private cmdBankMaxOrderBRD As New OleDb.OleDbCommand
    Private cmdGLMaxOrder As New SqlClient.SqlCommand
    Private cmdGLMaxOrderBRD As New OleDb.OleDbCommand
    Private strListofFields As String ' will hold a list of the fields up to the ctype
    ''' <summary>
    ''' These groups are created unattached and change a grid's layout only after being added to a
    ''' band's groups.
    ''' </summary>
    Private OrderActive As New UltraGridGroup
    Private Test As New UltraGridGroup
    Private IfCopying As New UltraGridGroup
    Private IfCategory As New UltraGridGroup
    Private rsttblPersistent2CategoryType As New ADODB.Recordset


    ''' <summary>
    ''' The command, adapter and builder triples for bank, GL and type data exist once per provider,
    ''' but each of the three DataSets is shared by both.
    ''' </summary>
    Private cmdBankCatBRD As New OleDb.OleDbCommand
    Private daBankCatBRD As New OleDb.OleDbDataAdapter
    Private dsBankCat As New DataSet
    Private cmdGLCatBRD As New OleDb.OleDbCommand
    Private daGLCatBRD As New OleDb.OleDbDataAdapter
    Private dsGLCat As New DataSet
    Private cmdCCCatTypesBRD As New OleDb.OleDbCommand
    Private daCCCatTypesBRD As New OleDb.OleDbDataAdapter
    Private dsCCCatTypes As New DataSet
    ''' <summary>
    ''' A command builder derives insert, update and delete commands only after it is linked to an
    ''' adapter that has a select command; until then it produces nothing.
    ''' </summary>
    Private cmdBuilderBankBRD As New OleDb.OleDbCommandBuilder
    Private cmdBankCat As New SqlClient.SqlCommand
    Private cmdGLCat As New SqlClient.SqlCommand
    Private cmdCCCatTypes As New SqlClient.SqlCommand
    Private daBankCat As New SqlClient.SqlDataAdapter
    Private daGLCat As New SqlClient.SqlDataAdapter
    Private daCCCatTypes As New SqlClient.SqlDataAdapter
    Private cmdBuilderBank As New SqlClient.SqlCommandBuilder
    Private cmdBuilderGLBRD As New OleDb.OleDbCommandBuilder
    Private cmdBuilderGL As New SqlClient.SqlCommandBuilder
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the component list
        ' throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, which stay Nothing until
    ''' InitializeComponent creates them.
    ''' </summary>
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAddBankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteBankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllBankRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ugCCBank As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents mnuGL As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAddGLRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteGLRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllGLRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ugCCGL As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents mnuBankSaveChanges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGLSaveChanges As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Together with cmdSave and cmdSaveandRerun, this checkbox sits outside the per-grid menus.
    ''' </summary>
    Friend WithEvents chkRulesOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExportToExcelBank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents cmdExportToExcelGL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1Categories As System.Windows.Forms.PictureBox
    Friend WithEvents lblDisabled As System.Windows.Forms.Label
    Friend WithEvents mnuDisplayBankMerchant As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplayMerchantGL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdSaveandRerun As System.Windows.Forms.Button
    Friend WithEvents mnuBankRerun As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGLRerun As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This group box holds the three view checkboxes declared after it.
    ''' </summary>
    Friend WithEvents UltraGroupBoxCategories As UltraGroupBox
    Friend WithEvents chkViewTestCopy As CheckBox
    Friend WithEvents chkViewTest3rd As CheckBox
    Friend WithEvents chkViewTest2nd As CheckBox

End Class
