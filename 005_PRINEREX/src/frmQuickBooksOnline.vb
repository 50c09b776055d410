' Declares, for one part of the partial form class frmQuickBooksOnline, the controls the form
' hosts and the form-level variables shared across the class. The controls are Friend WithEvents
' fields: nested Infragistics tab controls whose page controls hold split containers, tool strips
' with buttons, UltraGrids, date editors, radio buttons, check editors, link labels, and plain
' WinForms text boxes and labels. Because they are WithEvents, a method in any part of the class
' can attach to their events with a Handles clause, and assigning a new control to one of these
' fields moves those handlers to it. The Dim fields below hold flags, counters, totals, DataSets
' and strings that last for the life of one form instance and are visible to every method of every
' part of the class.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents Copyright As Infragistics.Win.Misc.UltraLabel
    ''' <summary>
    ''' In the Infragistics tab control, each UltraTabPageControl is the container for one tab's
    ''' controls, while the UltraTabSharedControlsPage holds controls that appear on every tab of
    ''' that same tab control.
    ''' </summary>
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' A SplitContainer has two panels, Panel1 and Panel2, divided by a movable splitter, and one
    ''' split container can be docked inside a panel of another to build nested layouts.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' A ToolStripButton is a ToolStripItem rather than a Control, yet WithEvents still lets a
    ''' Handles clause bind its Click event the same way it does for the Ultra buttons.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnMarkAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnmarkAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHoldTemp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHoldPerm As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSendoverride As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowNever As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdExportExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdShowRecords As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnReSendSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendClearAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkNever As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdResendExcel As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' An UltraGrid shows the rows of whatever its DataSource is set to, so a DataSet with related
    ''' tables appears as parent and child bands.
    ''' </summary>
    Friend WithEvents ugProfilesNew As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents cmdDownloadandProcess As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ugQBOE As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents txtQuery As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdRun As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtauthAccessTokenSecret As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtOAuthAccessToken As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdChangewidth As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdShowWidth As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdChangePanelHeightto100 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdHeightofPanel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    ''' <summary>
    ''' The UltraDateTimeEditor Value property is typed Object, so reading it as a date needs a
    ''' conversion and a check for the case where no value is held.
    ''' </summary>
    Friend WithEvents dtQBOEEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dtQBOEStart As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdViewTransactions As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents ugQBOEMain As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    ''' <summary>
    ''' GroupBoxTotals is a plain WinForms GroupBox, so the count text boxes and summary labels
    ''' placed inside it move, hide and show together with it.
    ''' </summary>
    Friend WithEvents GroupBoxTotals As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblSummaryCredit As System.Windows.Forms.Label
    Friend WithEvents lblSummaryDebit As System.Windows.Forms.Label
    Friend WithEvents txtCountTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtCountCredit As System.Windows.Forms.TextBox
    Friend WithEvents txtCountDebit As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdProcess As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraTabControl2 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents btnProfilesAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnProfilesEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnProfilesRefresh2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnProfilesRefreshUnused As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnProfilesExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer10 As System.Windows.Forms.SplitContainer
    Friend WithEvents ugProfiles4 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' An UltraFormattedLinkLabel renders formatted text that can contain links, and clicking a
    ''' link raises LinkClicked. Because these labels are WithEvents, each one can act as a
    ''' clickable command through a Handles clause.
    ''' </summary>
    Friend WithEvents UltraFormattedLinkLabel1 As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblProfilesSubText As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl10 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel3 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents lblACHFileSetup As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cmdACHFileSetup As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblImmediateDestination As System.Windows.Forms.Label
    Friend WithEvents lblACHFileSetupInside As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblOriginID As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtImmediateOriginName As System.Windows.Forms.TextBox
    Friend WithEvents txtImmediateOriginNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtDestination As System.Windows.Forms.TextBox
    Friend WithEvents txtImmediateDestination As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl11 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel4 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblHeaderMoreInfoOriginID As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblHeaderMoreInfoABA As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblMissingHeaderInfo As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblDoNotUseSampleAccount_ProfilesTab As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblDoNotUseSampleAccount_Setup As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblDoNOTusethisaccount As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblDisplayScrollBarsinAcctListing As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdEncryptTest As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' This field has the same name as its type. Inside this class an unqualified UltraTabControl
    ''' therefore refers to the field, not the type, which is why the declarations spell the type
    ''' out with its full namespace.
    ''' </summary>
    Friend WithEvents UltraTabControl As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl12 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl13 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' This field also carries its type's name, so within the class an unqualified UltraPanel means
    ''' this instance, and the type must be written qualified.
    ''' </summary>
    Friend WithEvents UltraPanel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraPanel5 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraTabPageControl14 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel6 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents lblMultAccts As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    ''' <summary>
    ''' As with UltraTabControl and UltraPanel, an unqualified UltraGroupBox inside the class
    ''' resolves to this field rather than to the Infragistics type.
    ''' </summary>
    Friend WithEvents UltraGroupBox As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents optDisablleMultCompanies As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optEnableMultCompanies As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdSaveMultipleCompanyOptions As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblViewCompanyID As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblViewMaxErrorInfo As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents optCompanyIDEntered As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optCompanyIDDuringAuthorization As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblClearConnectionInfo As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents txtTestMar2019 As System.Windows.Forms.TextBox
    Friend WithEvents UltraButton2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdTestMay2019A As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDisplayTestingTab As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblDisconnect As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblTestCdataSupport As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdAuthorizeButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnProfilesTransactionsTab As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdTestSecurity As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    ''' <summary>
    ''' An UltraCheckEditor exposes Checked as a Boolean and raises CheckedChanged whenever it
    ''' flips. That happens whether the user clicks it or code sets the property, so a handler runs
    ''' during programmatic loading too.
    ''' </summary>
    Friend WithEvents chkCheckforAnotherUser As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkQBOEUseSystemSecurityDefaults As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdSaveSecurity As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkDisconnectFromQBOWhenExiting As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdAdvancedOptionsDisplay As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents UltraGroupBox6 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents optQBOECreateManual As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optQBOECreateAuto As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents UltraGroupBox5 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cmdSaveQBOECommonSettings As Infragistics.Win.Misc.UltraButton
    Friend WithEvents optDateQBOE_QB As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optDateQBOE_TS As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optDateQBOELatest As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents lblViewACHDateQBOE As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdDateTest As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents lblDateFormatTest As System.Windows.Forms.Label
    Friend WithEvents txtAccountNumPrefix As System.Windows.Forms.TextBox
    Friend WithEvents cmdTestEncrypt As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtTestEncryptTo As System.Windows.Forms.TextBox
    Friend WithEvents txtTestEncryptFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtTestDecryptTo As System.Windows.Forms.TextBox
    Friend WithEvents txtTestDecryptFrom As System.Windows.Forms.TextBox
    Friend WithEvents cmdTestDecrypt As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents UltraTabPageControl15 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraPanel7 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraGroupBox7 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents optNameCompany As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optNameonChecks As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optNameDisplay As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents UltraGroupBox8 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents optNameCompanyC As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optNameonChecksC As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents optNameDisplayC As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents cmdSaveQBOEProfileNames As Infragistics.Win.Misc.UltraButton

    '<Events>
    Public Event frmTransmitNET2 As frmTransmitNET2eventhandler

    'VARIABLES AND CONSTANTS FOR SETTING FORM PROPERTIES
    Dim intNameToUse As Integer
    ''' <summary>
    ''' Class-level Dim fields are Private to the form but shared by every method of every part of
    ''' this partial class. Until they are assigned, Booleans start False, numbers start at 0, and
    ''' strings, DataSets and DataTables start as Nothing.
    ''' </summary>
    Dim intCNameToUse As Integer
    Dim bolQBOisnotUSdate As Boolean
    Dim intDateIssueUse As Integer
    Dim bolPossibleConnectionIssue As Boolean
    Dim bolLooksConnected_Yes_No As Boolean
    Dim intcountofbadpasswordsQBOEView As Integer
    Dim bolCompanyIDDuringAuthorization_Entered As Boolean
    ''' <summary>
    ''' As a field rather than a local, this counter keeps its value between calls and between
    ''' events. It returns to 0 only when code assigns it or when a new form instance is created.
    ''' </summary>
    Dim intCounterRetryAuthentication As Integer
    Dim bolErrorInfoMax_Min As Boolean
    Dim bolSingle_Multiple_CompanyIDs As Boolean
    Dim strGFTempCompanyID As String
    Dim bolDisplaylblMissingHeaderInfo As Boolean
    Dim bolDisplaylblMissingProfiles As Boolean
    ''' <summary>
    ''' Nothing until some method assigns it. Reading Tables or any other member before that throws
    ''' NullReferenceException, so any use must come after the assignment or check for Nothing.
    ''' </summary>
    Dim dsQBOE12 As DataSet
    Dim strNameNoApostrophe As String
    Dim bolIncludeSampleABA_AccountNumbers As Boolean
    Dim dtACHCEV As DataTable
    Dim dsAddProfiles As DataSet
    ''' <summary>
    ''' These two values are Double, so fractions survive. For example, 1.5 stays 1.5, and if passed
    ''' to DateTime.AddDays it would move a date by 36 hours rather than by a whole number of days.
    ''' </summary>
    Dim dbShowAddProfiles As Double
    Dim dbNumberofDaysBack As Double
    Dim bolSelectedAccountActiveSession As Boolean
    ''' <summary>
    ''' Every WinForms event handler runs on the UI thread. A flag set by one handler is therefore
    ''' seen by a loop running in another handler only if that loop lets pending messages be
    ''' processed while it runs.
    ''' </summary>
    Dim bolStopTransactionProcess As Boolean

    'ACCOUNTS TAB
    Dim strBankAccountID As String
    ''' <summary>
    ''' These strings start as Nothing. VB's = operator treats Nothing and an empty string as equal,
    ''' but calling a member such as Length or Trim on Nothing throws NullReferenceException.
    ''' </summary>
    Dim strBankAccountName As String
    Dim strBankAcctNumPrefix As String
    ''' <summary>
    ''' This String field is separate from the txtauthAccessTokenSecret text box, so assigning one
    ''' does not change the other. Code that needs both to agree must set each of them.
    ''' </summary>
    Dim oauthAccessTokenSecret As String

    ''' <summary>
    ''' Declared with the full System.Data.DataSet name, this is the same type as the DataSet fields
    ''' above. Like them, it is Nothing until assigned.
    ''' </summary>
    Dim dsQPRecords As System.Data.DataSet

    Dim boloAuth_Old_Curent As Boolean
    ''' <summary>
    ''' These three strings are held in memory for the life of the form instance and start as
    ''' Nothing, so they must be assigned before they are read.
    ''' </summary>
    Dim OAuthClientId As String
    Dim OAuthClientSecret As String
    Dim OAuthCallBackRedirect As String
    Dim bolDisplayField_DoNotImport As Boolean
    Dim bolDisplayField_PriorInvalid As Boolean
    Dim strEncryption3Text44 As String
    Dim strEncryption3Text45 As String
    Dim strEncryption3Memo02 As String
    Dim bolSuppressTokenRefresh As Boolean
    ''' <summary>
    ''' Despite the int prefix, these three counts are Double, so all arithmetic on them is floating
    ''' point. Converting a whole value to text drops the fraction, so 3.0 becomes "3". Assigning
    ''' one to an Integer under Option Strict needs an explicit conversion.
    ''' </summary>
    Dim intCountDebit As Double
    Dim intCountCredit As Double
    Dim intCountTotal As Double
    ''' <summary>
    ''' Decimal keeps base-10 amounts exact, so 0.1D + 0.2D gives exactly 0.3. Summing the same
    ''' values as Double would give 0.30000000000000004.
    ''' </summary>
    Dim decSumDebit As Decimal
    Dim decSumCredit As Decimal
    Dim decSumTotal As Decimal
    ''' <summary>
    ''' These three Booleans are False on every new form instance and stay False until a method of
    ''' the class sets them.
    ''' </summary>
    Dim bolApologizeForRefreshing As Boolean
    Dim bolSkipMarkingProcess As Boolean
    Dim bolUsecnnSample As Boolean

End Class
