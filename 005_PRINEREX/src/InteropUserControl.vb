' Declares a Windows Forms user control that the ComClass attribute exposes to COM under three
' fixed GUIDs, so COM hosts can create and place it. Its toolbar buttons, menu items, combo boxes,
' Infragistics date editors, grid exporter, print preview and desktop alert are fields declared
' WithEvents, which lets event handlers bind to them with Handles clauses. The class-level
' variables hold shared state that those handlers read and set, such as ACH and QuickBooks flags,
' recurring-payment days and group, the prenote direction, import tracking and command builders.
' Click and DblClick are declared as the control's own events so COM clients can receive them
' through the events interface.
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.EventArgs
Imports DevComponents.DotNetBar
Imports System.Configuration
Imports System.Net.Mail
Imports ADODB
Imports System.Data.OleDb.OleDbException
Imports System.Data.OleDb.OleDbConnection
Imports System.Drawing.Imaging
Imports System.IO.File
Imports System.Security
Imports System.Security.Cryptography
Imports System.Data.CData

<ComClass(InteropUserControl.ClassId, InteropUserControl.InterfaceId, InteropUserControl.EventsId)>
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds IContainer-based components; in the standard Windows Forms pattern Dispose walks this
    ''' container to release them with the control.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field rebinds its Handles-clause handlers whenever it is assigned, so
    ''' replacing one of these controls at run time moves the handlers to the new instance and
    ''' detaches them from the old one.
    ''' </summary>
    Friend WithEvents btnAddNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnMatchRecords As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditold As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExportToExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExportToCSV As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpgradeStoredProcedures As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Uppercase toolbar names such as GRANTSQL and USERLAYOUT follow the same WithEvents binding
    ''' as the other buttons, and any handler refers to them by exactly these names.
    ''' </summary>
    Friend WithEvents GRANTSQL As System.Windows.Forms.ToolStripButton
    Friend WithEvents USERLAYOUT As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdLoadUserRpt As System.Windows.Forms.ToolStripButton
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Infragistics date editor that, like UltraDateTimeEditorTo, is declared WithEvents so its
    ''' value events can be handled alongside cmdRun.
    ''' </summary>
    Friend WithEvents UltraDateTimeEditorFrom As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdRun As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Grid-to-Excel exporter component, held as a field so it can be reused each time an export is
    ''' requested and SaveFileDialog1 supplies the target file.
    ''' </summary>
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnedit As System.Windows.Forms.ToolStripButton
    Friend WithEvents command1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraDateTimeEditorTo As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideDisplayColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurringGroup2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddARecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditARecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteARecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReTransmitAFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ADDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllRowsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnselectAllRowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeCurrentPeriodToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeAndSaveCurrentPeriodToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraDesktopAlert1 As Infragistics.Win.Misc.UltraDesktopAlert
    Friend WithEvents PlaceOnHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelAddInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PERIODCALCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DtpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeCurrentPeriodToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SPLITDISTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnmatchRecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnmarkPeriodAsReconciledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAllCEVProfilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A combo box hosted inside a tool strip rather than a standalone ComboBox, so its items and
    ''' selection are reached through the ToolStripComboBox members.
    ''' </summary>
    Friend WithEvents ddsitelisting As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents BankRecEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReversalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraGridFilterUIProvider1 As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents FidelityUseraccountRelationshipsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FidelityResendByUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdSaveAutoLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearAutoLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuActionsDebitPreNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsCreditPreNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupNextDay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupTwoDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupThreeDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupFourDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupFiveDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2NextDay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2TwoDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2ThreeDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2FourDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnBankGLDetail_Toggle_Group_Off As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolFollowup As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnSplitFollowUpDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSplitFollowUpSuppress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolHeaders As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnHeaderDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnHeaderSuppress As System.Windows.Forms.ToolStripMenuItem

#Region " Class-level Variables "
    ''' <summary>
    ''' Boolean fields start as False until something sets them, so any code that reads them before
    ''' initialisation takes the False branch.
    ''' </summary>
    Private bolACHConsolidated As Boolean 'Boolean used  for settings ACH Consolidation - used with Tracs
    Private bolRunningQBSoftware As Boolean 'set in Sub QB_ONLINE_LINKING_SETTINGS. Needed for GetQB FullNamelookup statememts for 1099 processing
    Private strProfileFields2016 As String  'Profile Fields audit trail
    Private strProfileAudit As String
    Private bolCEVLookup_ID_Name As Boolean

    ''' <summary>
    ''' The ComClass attribute reads this constant as the COM class identifier, and registered COM
    ''' clients locate the control by it, so changing the value breaks those clients until they are
    ''' re-registered.
    ''' </summary>
    Public Const ClassId As String =
    "f1e38f85-bacc-47f5-bb0f-6de010daf186"
    ''' <summary>
    ''' GUID for the class interface that ComClass generates from the public members, and it must
    ''' stay stable for early-bound COM callers.
    ''' </summary>
    Public Const InterfaceId As String =
    "4ac4c220-ae77-459a-adf3-2b86e8489951"
    ''' <summary>
    ''' GUID for the source (events) interface that COM clients connect to in order to receive Click
    ''' and DblClick.
    ''' </summary>
    Public Const EventsId As String =
    "1fd6e423-8341-44af-a0fa-69d46142e38f"

    Private strSite242 As String
    ''' <summary>
    ''' Dim at class level is Private, and the Integer starts at 0, so the recurring day count is
    ''' zero until the prompt supplies a value.
    ''' </summary>
    Dim intRecurringDays As Integer 'used for Recurring payments to store the number of days specified by the user in the Prompt form
    Dim intRecurringGroup As Integer 'Used for Recurring group to specify which group recurring is being created for
    ''' <summary>
    ''' Because the default is False, processing is treated as a debit prenote unless something sets
    ''' this to True.
    ''' </summary>
    Dim bolPrenoteDebit_or_Credit As Boolean 'False if debit, true if credit. Uses prep_debit_prenote to determine if this is processing a debit prenote or a credit prenote

    ''' <summary>
    ''' A SqlCommandBuilder generates INSERT, UPDATE and DELETE commands for its SqlDataAdapter from
    ''' the adapter's SELECT, and it needs that SELECT to return a primary key or unique column
    ''' before updates can be generated.
    ''' </summary>
    Private cmdbuilder As SqlCommandBuilder
    Private cmdbuilder2 As SqlCommandBuilder
    ''' <summary>
    ''' OLE DB counterparts of the SQL builders above, which follow the same rule that the select
    ''' must expose a key column.
    ''' </summary>
    Private cmdbuilderbrd As OleDbCommandBuilder
    Private cmdbuilderbrd2 As OleDbCommandBuilder
    Private jk1 As DataTable 'Create DataTable jk1 to clear DataTable memory NewT
    Private dtSelectedDate As DateTime 'Used for Selected Date Function
    ''' <summary>
    ''' Long is 64-bit in VB.NET, so this field can hold a full-width integer value.
    ''' </summary>
    Private inthandle As Long 'used for switching sites for emails and autolayouts
    Private strCustomText1 As String 'Used in vendor setup
    Private zzz As Integer  'Used in verifying a GUI form connection was successful
    Private bolimportlog As Boolean
    ''' <summary>
    ''' Stored as Double, so whole numbers are exact only up to 2^53, and equality tests depend on
    ''' the value being assigned from an integer source.
    ''' </summary>
    Private ImportNumberToDelete As Double
    Private intimport As Integer
    ''' <summary>
    ''' String fields start as Nothing rather than an empty string, so concatenation treats them as
    ''' empty while member calls on them throw.
    ''' </summary>
    Private strImportCategory As String
    Private bolACHshowtext6 As Boolean
    Private txtsampletext As String
    Private inttestevent2 As Integer
    ''' <summary>
    ''' Keeps a reference to a grid band after the event that supplied it, so it remains valid only
    ''' while the grid keeps that band in its layout.
    ''' </summary>
    Private band2 As Infragistics.Win.UltraWinGrid.UltraGridBand
    ''' <summary>
    ''' Holds the InitializeLayout event arguments beyond the handler call, so later code can reach
    ''' the same layout object the grid passed in.
    ''' </summary>
    Private eUGArgTemp As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs

#End Region

    ''' <summary>
    ''' Shadows hides the inherited Control.Click event under the same name; RaiseEvent Click in
    ''' this class fires only this event, and handlers attached through a base UserControl reference
    ''' do not receive it.
    ''' </summary>
    Public Shadows Event Click As ClickEventHandler
    ''' <summary>
    ''' DblClick does not clash with the inherited DoubleClick event, so it needs no Shadows, and
    ''' ComClass places it in the events interface alongside Click.
    ''' </summary>
    Public Event DblClick As DblClickEventHandler

End Class
