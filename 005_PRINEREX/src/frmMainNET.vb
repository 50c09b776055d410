Imports Infragistics.Win.UltraWinExplorerBar
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Microsoft.InteropFormTools
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<ComClass(frmMainNET.ClassId, frmMainNET.InterfaceId, frmMainNET.EventsId)> _
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shadows hides the inherited UserControl.Click only from code that holds this control as
    ''' frmMainNET. Code that holds it as Control or UserControl still subscribes to the base event,
    ''' and that is not this one. This event fires only where this class raises it itself.
    ''' </summary>
    Public Shadows Event Click As ClickEventHandler
    ''' <summary>
    ''' UserControl has DoubleClick but no DblClick, so this is a new event rather than a shadowed
    ''' one. A base DoubleClick does not raise it.
    ''' </summary>
    Public Event DblClick As DblClickEventHandler
    ''' <summary>
    ''' Every public event here is part of the COM events interface named by EventsId. Renaming,
    ''' removing or retyping one changes the interface the host listens on.
    ''' </summary>
    Public Event frmMainEvent As frmMainEventHandler
    ''' <summary>
    ''' RaiseEvent on this event does nothing while no handler is attached, so code that raises it
    ''' needs no listener check first. Handlers run synchronously on the raising thread, in the
    ''' order they were added, and the raising method resumes only after the last one returns.
    ''' </summary>
    Public Event frmMainEvent2 As frmMainEvent2Handler

#Region " Form NET Code "

    'Required by the Windows Form Designer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Assigning a new object to a WithEvents field detaches every Handles-clause handler from the
    ''' old object and attaches it to the new one. Setting the field to Nothing leaves those
    ''' handlers with no source at all.
    ''' </summary>
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    ''' <summary>
    ''' A ToolStripMenuItem appears only after it is added to this strip's Items or to another
    ''' item's DropDownItems. Declaring one of the fields below does not place it on any menu, and
    ''' its position comes from the order of that collection.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' Friend lets other code in this assembly reach these controls directly. They stay off the COM
    ''' class interface, which ComClass builds only from Public members, so a COM host cannot touch
    ''' them.
    ''' </summary>
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A handler that names this field in a Handles clause is tied to the field by name. Renaming
    ''' the field without changing those clauses stops the build rather than silently unhooking the
    ''' handler.
    ''' </summary>
    Friend WithEvents NewAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaintenanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSelectAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The separator numbers do not set the order on screen. Each separator sits wherever it was
    ''' inserted in its parent collection, so separator 13 can come before separator 1.
    ''' </summary>
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PeriodsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecurityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreditCardSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProgramsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WelcomeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BAIFileConversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACHFileConversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EDIFileConversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ArchiveRestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnterLicenseCodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MigrateToSQLSQLExpressToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneralToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitToBankToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServicePackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrivateLabelServiceOnlyBankCodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditUntransmittedRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfilesCustomerEmployeesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The AddNew and EditListing items come in four sets: no suffix, 1, 2 and 3. Items that share
    ''' a caption are still separate objects, so a handler bound to one does not fire for the
    ''' others.
    ''' </summary>
    Friend WithEvents AddNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Setting Enabled, Visible or Checked on one of these items leaves the same-captioned item in
    ''' another set unchanged. Each set has to be updated on its own.
    ''' </summary>
    Friend WithEvents EditListingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfilesTXPGovtAgenciesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditListingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OriginationAccountsMultipleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditListingToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TransfersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeATransferToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CorporateTransferAccountsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditListingToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAnEntireImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SitesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransactionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransactionsCTXEDIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomersEmpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ACHFileIncludingReturnFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACHFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PeriodListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnMappingTemplateImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CustomImportMenuSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Label never takes focus. With UseMnemonic at its default of True, an ampersand in its Text
    ''' underlines the next character and is not drawn, so a literal ampersand needs to be doubled.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ReconciliationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' There are twenty Selection items, numbered 1 to 20. Code that picks one by number has
    ''' nothing beyond 20.
    ''' </summary>
    Friend WithEvents Selection1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection9ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection11ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Selection12ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Selection13 is the highest-numbered Selection field declared in this class. A lookup by
    ''' number above 13 finds no matching field here.
    ''' </summary>
    Friend WithEvents Selection13ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CP2TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SELDEVELToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DORDEVANToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A SplitContainer has exactly two panels, Panel1 and Panel2. Setting SplitterDistance outside
    ''' the range its size and panel minimum sizes allow throws, so sizing code must respect those
    ''' limits.
    ''' </summary>
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' UltraDesktopAlert is a component rather than a child control, so it is not in this control's
    ''' Controls collection. Its alert windows are not confined to this control's bounds.
    ''' </summary>
    Friend WithEvents UGAlert As Infragistics.Win.Misc.UltraDesktopAlert
    Friend WithEvents UGALERTOPENToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UGALERTCLOSEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportingGridVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ABANumbersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchingOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupRestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AUTOREPORTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SSHGENToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SSHTRANSMITToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadAndUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManualUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClassicHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JKSecurityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecurityAdministrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeUserPasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestshowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConsolidateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnimportableNotificationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportUnimportableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddAnInternationalTransactionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FenvivikToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These two items differ only by the trailing 1, and each needs its own handler.
    ''' </summary>
    Friend WithEvents BalanceByAccountGenerateAndDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BalanceByAccountGenerateAndDisplayToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomImportMenusSoftwareIntegrationKitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GlobalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoToMeeting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FenvivikCOVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Status bar panels are reached through its Panels collection. An index at or beyond the panel
    ''' count throws instead of returning Nothing, so adding or removing a panel shifts every later
    ''' index.
    ''' </summary>
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents mnuFileUpdatesSPReports As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Because this field is WithEvents, handlers in this class receive the component's events
    ''' through Handles clauses. Replacing the instance rewires those handlers to the new object, as
    ''' with the controls above.
    ''' </summary>
    Friend WithEvents Http1 As nsoftware.IPWorks.HTTP
    Friend WithEvents Zip1 As nsoftware.IPWorksZip.Zip
    ''' <summary>
    ''' This manager hosts its toolbars in UltraToolbarsDockArea controls such as the two declared
    ''' next. Each dock area covers one edge of this control.
    ''' </summary>
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmMainNET_Toolbars_Dock_Area_1_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMainNET_Toolbars_Dock_Area_1_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Cahnnel3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncryptDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SiteMatchingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkUnmarkToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncryptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixDatabasetryFirstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MigrateToRemoteDesktopServicesCitrixToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageUserAccountsAndSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncryptDecryptTransmissionFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ShowDialog returns a DialogResult. A cancelled dialog leaves SelectedPath at its previous
    ''' value, so code must check for OK before it uses the path.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' FileName keeps its previous value when the user cancels. Reading it without checking for
    ''' DialogResult.OK can reuse a stale path.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' An ImageList stores every image at its own ImageSize and rescales anything added to it.
    ''' Images that must keep different sizes therefore need separate lists, as with this pair.
    ''' </summary>
    Friend WithEvents ilistAlphaLarge32 As System.Windows.Forms.ImageList
    Friend WithEvents ilistAlphaSmall16 As System.Windows.Forms.ImageList
    Friend WithEvents ViewRibbonBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraRibbonCustomizationProvider1 As Infragistics.Win.SupportDialogs.RibbonCustomizationProvider.UltraRibbonCustomizationProvider
    ''' <summary>
    ''' StyleManager sets the visual style of DevComponents DotNetBar controls. It does not restyle
    ''' the Infragistics or standard Windows Forms controls on this control.
    ''' </summary>
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    ''' <summary>
    ''' Changing ImageSize or ColorDepth on a list that already holds images clears its image
    ''' handle, and the list must be refilled before controls that use it draw correctly.
    ''' </summary>
    Friend WithEvents ImageList48 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList24 As System.Windows.Forms.ImageList

#Region " Form NET Windows Designer Generated Code "

    ''' <summary>
    ''' Dim at class level declares a Private field. Only code in this class, across all of its
    ''' Partial declarations, can read or write it. The field is Nothing until assigned, so member
    ''' access before that throws.
    ''' </summary>
    Dim ACHApplicationMenu As Infragistics.Win.UltraWinToolbars.ApplicationMenu2010
    ''' <summary>
    ''' Boolean fields start as False until code sets them. Each flag here therefore reads as off on
    ''' first use.
    ''' </summary>
    Dim bolOffice2013 As Boolean
    ''' <summary>
    ''' String fields start as Nothing. VB's = operator treats Nothing as equal to an empty string,
    ''' but calling a member such as Length on it throws.
    ''' </summary>
    Dim strPassBodyofEmail As String
    ''' <summary>
    ''' Each flag belongs to one control instance. A second frmMainNET gets its own copy, and that
    ''' copy also starts off.
    ''' </summary>
    Dim bolEmail_ACH_Recipients_Active As Boolean
    ''' <summary>
    ''' Back and forward each have exactly five slots, 00 through 04. Code that addresses them by
    ''' number has no slot past 04.
    ''' </summary>
    Dim strBack00 As String
    ''' <summary>
    ''' Five separate fields rather than an array means no loop can index them. Moving every entry
    ''' one slot along takes one assignment per field, and adding a sixth slot means declaring a new
    ''' field and updating each place that names the slots.
    ''' </summary>
    Dim strBack01 As String
    Dim strBack02 As String
    Dim strBack03 As String
    Dim strBack04 As String
    ''' <summary>
    ''' The forward slots are fields distinct from the back slots. Clearing or shifting one set
    ''' leaves the other unchanged unless code touches both.
    ''' </summary>
    Dim strForward00 As String
    Dim strForward01 As String
    Dim strForward02 As String
    Dim strForward03 As String
    Dim strForward04 As String
    Dim bolSuppressRibbobBarWelcome As Boolean
    ''' <summary>
    ''' A field lives only as long as this control instance. A value meant to hold across a restart
    ''' has to be written somewhere outside this field and read back when the control starts.
    ''' </summary>
    Dim bolShowViewTabonRestart As Boolean
    Dim bolShowQBTabonRestart As Boolean
    ''' <summary>
    ''' Each strCaptionSIK field pairs with the bolShowSIK field of the same number, running 01
    ''' through 25. A 26th entry needs both a caption field and a show flag.
    ''' </summary>
    Dim strCaptionSIK01 As String
    ''' <summary>
    ''' With 25 separate caption fields there is no index to loop over. Reaching a caption by number
    ''' needs a Select Case or reflection, and either must be extended whenever a numbered pair is
    ''' added.
    ''' </summary>
    Dim strCaptionSIK02 As String
    Dim strCaptionSIK03 As String
    Dim strCaptionSIK04 As String
    Dim strCaptionSIK05 As String
    Dim strCaptionSIK06 As String
    Dim strCaptionSIK07 As String
    Dim strCaptionSIK08 As String
    Dim strCaptionSIK09 As String
    Dim strCaptionSIK10 As String
    Dim strCaptionSIK11 As String
    Dim strCaptionSIK12 As String
    Dim strCaptionSIK13 As String
    Dim strCaptionSIK14 As String
    Dim strCaptionSIK15 As String
    Dim strCaptionSIK16 As String
    Dim strCaptionSIK17 As String
    Dim strCaptionSIK18 As String
    Dim strCaptionSIK19 As String
    Dim strCaptionSIK20 As String
    Dim strCaptionSIK21 As String
    Dim strCaptionSIK22 As String
    Dim strCaptionSIK23 As String
    Dim strCaptionSIK24 As String
    Dim strCaptionSIK25 As String
    ''' <summary>
    ''' A show flag and its caption are assigned independently. A caption with a False flag and a
    ''' True flag over a caption still at Nothing are both reachable states, so code reading a pair
    ''' should handle each case.
    ''' </summary>
    Dim bolShowSIK01 As Boolean
    Dim bolShowSIK02 As Boolean
    Dim bolShowSIK03 As Boolean
    Dim bolShowSIK04 As Boolean
    Dim bolShowSIK05 As Boolean
    Dim bolShowSIK06 As Boolean
    Dim bolShowSIK07 As Boolean
    Dim bolShowSIK08 As Boolean
    Dim bolShowSIK09 As Boolean
    Dim bolShowSIK10 As Boolean
    Dim bolShowSIK11 As Boolean
    Dim bolShowSIK12 As Boolean
    Dim bolShowSIK13 As Boolean
    Dim bolShowSIK14 As Boolean
    Dim bolShowSIK15 As Boolean
    Dim bolShowSIK16 As Boolean
    Dim bolShowSIK17 As Boolean
    Dim bolShowSIK18 As Boolean
    Dim bolShowSIK19 As Boolean
    Dim bolShowSIK20 As Boolean
    Dim bolShowSIK21 As Boolean
    Dim bolShowSIK22 As Boolean
    Dim bolShowSIK23 As Boolean
    Dim bolShowSIK24 As Boolean
    Dim bolShowSIK25 As Boolean
    ''' <summary>
    ''' Like the flags above, this one holds its value only within this control instance, and its
    ''' state is shared by every method in the class that reads it.
    ''' </summary>
    Dim bolQBClickedRibbonBar As Boolean

    ''' <summary>
    ''' ClassId, InterfaceId and EventsId feed the ComClass attribute on this class, and the host
    ''' finds the registered control by these GUIDs. Keep them fixed: a new value means
    ''' re-registering, and anything bound to the old ones stops resolving.
    ''' </summary>
    Public Const ClassId As String = "9799c1af-bfd0-4024-888e-5b3a75e90e11"
    ''' <summary>
    ''' COM requires that an interface keep one layout for one GUID. Adding, removing or changing
    ''' the signature of a Public member changes the class interface while InterfaceId stays the
    ''' same, which breaks compiled clients bound to the old layout.
    ''' </summary>
    Public Const InterfaceId As String = "a9a0e464-f1b0-4220-90d8-ede669e4b3c9"
    ''' <summary>
    ''' The three GUIDs must differ from each other, because ComClass assigns each to a separate
    ''' entity: the class, its interface and its events interface. Each must also stay a well-formed
    ''' GUID string.
    ''' </summary>
    Public Const EventsId As String = "453aea1a-e08c-4df5-8d45-1e989d0a8bfd"

#End Region

#End Region

End Class
