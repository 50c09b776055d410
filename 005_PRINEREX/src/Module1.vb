Imports Infragistics.Win
Imports Microsoft.Win32
Imports System.Text
Imports System.Math
Imports System.Data.OleDb
Imports System.IO
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports System.Drawing.Printing
Imports System.Security.Cryptography

Imports System.Reflection
Imports System.Diagnostics


''' <summary>
''' Every Public field here is one instance shared by the whole application. Objects declared with
''' New exist from the first use of the module, so two forms using the same connection, command or
''' recordset act on the very same object.
''' </summary>
Module Module1
    Public bolExcludeUnmatchedFromRematching As Boolean
    Public strPassQBOEDATEBACKGLOBAL As String
    Public bolDisplaySetupNotComplete As Boolean
    Public bolDisplayMigrationWarnings As Boolean
    Public bolUseLegacyUsersPublicDirectory As Boolean
    Public strSamplePers3Memo01 As String
    Public strSamplePers3Memo02 As String
    Public strSamplePers3Text42 As String
    Public strPers3Pers3Memo01 As String
    Public strPers3Pers3Memo02 As String
    Public strPers3Pers3Text42 As String
    Public bolQBOEUseDatabase_Variable As Boolean
    Public strRightNetworkServer As String


    'Global variables for encrypt / decrypt
    Public bolfrmprogressbar3_Decrypt_or_Encrypt As Boolean


    'Global Variables Frm Security2
    Public bolForceUserToEnterPassword As Boolean
    Public strRandomGenerator As String
    Public bolEnabledSomeLevelofSecurity As Boolean
    Public bolAccessControlAdminPrompt As Boolean
    Public bolCheckforAnotherUser As Boolean
    Public bolUsedQBOThisSessionThisAccount As Boolean
    Public bolSuppressQBODisconnectMessages As Boolean
    Public lngMyCurrentSession As Long

    Public bolCanada_US As Boolean


    Public GlobalSampleQBOEStartup_intBR1_BPP2_ACH3 As Int32

    Public GlobalSampleQBOE_SwitchedSampleProducts As Boolean


    Public intBR1_BPP2_ACH3 As Int32

    'End frmSecurity... Global Variables

    Public intHeightofMainPanel As Int32


    Public rsttblzGlobalLog As New ADODB.Recordset

    Public bolVerboseLogging As Boolean


    Public bolSSHSuppressTransmissionWindow As Boolean


    Public strModCreate_UserName As String
    Public strModCreate_PCName As String
    Public dtModCreate_Date As Date


    Public bolQBOEProcess As Boolean
    Public bolQBOERestart As Boolean
    Public bolWin810 As Boolean

    Public strPassOptionFormConfig As String


    Public strDynamicTransmissionNameOnly As String


    'make global for VS.NET
    Public bolDisplayMenuSMTP_OutlookGlobal As Boolean

    Public bolSSHNETCloseFormGLOBAL As Boolean


    'used to check if SSH Zip etc. Failed
    Public bolSSHGLobalFailure As Boolean


    'change turn types on or off in options formPum
    Public bolTypesOn_Off As Boolean
    Public bolSitesOn_Off As Boolean


    'Global variables for changing Account Site
    'used in frmChangeSite and the event txtACHAccount_BeforeExitEditMode
    Public bolSiteAN_orNUM As Boolean


    'used to update the left explorer
    Public straccountbrd2Global As String
    Public bolSortAccountAlphabeticallyGlobal As Boolean

    Public intSecondSplitter As Integer
    Public intMainSplitter As Integer


    'Global variables for automatically launching New Product set up- from the Account Set up form;
    'first tab selected for set up based upon the type of product:
    'BR, BPP or ACH  

    Public strProductforSetupForm As String
    Public strTabforSetupForm As String


    'Global Alert for importing if current date is before the access control; used to notify them some period(s)
    'has not been reconciled - prior to start dating the Access Control

    Public igalertimport As New Infragistics.Win.Misc.UltraDesktopAlertShowWindowInfo

    'Global from where the video tutorial was requested for ACH
    Public strVideoRequestedFrom As String


    'Make Public default true
    Public bolShowSecurityMenuSelection As Boolean

    'Make Public- intAccountsTabVisibleCount used to show or suppress the accounts tab
    Public intAccountsTabVisibleCount As Integer


    'Make Public
    Public bolSuppressAccountsTab As Boolean


    Public strVersionCodedEXE As String


    'Make Global Variables
    Public strGlobalErrorString As String
    Public strGlobalErrorStringEnd As String


    'Determine which db must be used
    Public intDatabase As Integer


    'Declare global connection code

    Public cnnhome As New SqlClient.SqlConnection
    ''' <summary>
    ''' These connections are shared by every caller. Opening one while it is already open raises an
    ''' error, so callers check its State before opening and leave it in a known state afterwards.
    ''' </summary>
    Public cnnAccounts As New ADODB.Connection  'Used for lookup to main Accounts File
    Public cnnhomeADODB As New ADODB.Connection
    Public cnnSampleADODB As New ADODB.Connection

    'Have for bot ADODB and ADO.NET
    Public intGFBankCode As Integer

    Public bolSuppressGettingStartedIcons As Boolean
    Public bolGettingStartedIconsHelpisNowTicket As Boolean

    Public command2 As New SqlClient.SqlCommand
    Public dtableRecords As New DataTable
    Public intdelrow As Integer
    Public intRecords As Integer
    Public daRecords As New SqlClient.SqlDataAdapter
    Public dsRecords As New DataSet
    ''' <summary>
    ''' A Date set to Nothing holds DateTime.MinValue, 1/1/0001. A test for "not set" compares
    ''' against that value, because a Date is never null.
    ''' </summary>
    Public datefrom As Date = Nothing
    Public dateto As Date = Nothing
    Public intrecordcounter As Integer
    Public datelast As Date = Nothing
    Public datetoday As Date = Nothing
    Public datefuture As Date = Nothing
    ''' <summary>
    ''' This counter belongs to the module. A routine that loops on i without declaring its own
    ''' local shares it with every other such routine, so a call made inside such a loop can change
    ''' its count.
    ''' </summary>
    Public i As Integer
    Public strSQL As String


    Public rstAccounts As New ADODB.Recordset
    Public rsttblSystemPersistent As New ADODB.Recordset
    Public rstGF_ORDER_tblSystemPersistent As New ADODB.Recordset
    Public rsttblACH As New ADODB.Recordset
    Public rsttblPersistent As New ADODB.Recordset
    Public rsttblPersistent2 As New ADODB.Recordset


    Public strCommandLine As String

    Public strComLineParameterAccountName As String
    Public strComLineParameterReportName As String

    Public bolTransmittingwithACHorPosPay As Boolean

    Public lngperiod As Long
    Public dtMonth As Date

    Public intSystemBRBAFSetting As Integer
    Public intBankCode As Integer

    Public intFormatColumnsType As Integer  'Needed for new columns module- BR only for now

    Public rsttblPeriods As New ADODB.Recordset
    Public dtPeriodBeginning As Date
    Public dtPeriodEnding As Date

    Public dtPeriodMinus1Beginning As Date
    Public dtPeriodMinus1Ending As Date

    Public dtPeriodMinus2Beginning As Date
    Public dtPeriodMinus2Ending As Date

    Public dtPeriodMinus3Beginning As Date
    Public dtPeriodMinus3Ending As Date


    Public lngUsePeriod As Long
    Public dtUseMonth As Date

    Public rstPeriodNumber As New ADODB.Recordset
    Public dtPeriodFirst As Date
    Public dtPeriodLast As Date


    Public connstr As String
    Public strSQLDataSource As String  'Code New
    Public strSQLInitialCatalog As String 'Code New
    Public strSQLUserID As String 'Code New
    Public strSQLPassword As String 'Code New

    Public intquerytype As Integer


    Public strSQLUserIDSample As String 'Code New
    Public strSQLPasswordSample As String 'Code New

    Public dtDocxTreasuryLockedStart As Date
    Public dtDocxTreasuryLockedEnd As Date

    Public bolDocxTreasuryLocked As Boolean


    Public strVersionStoredCodedProcedure As String

    Public bolStoredProcedureUpgradeNeeded As Boolean


    Public bolAlreadyNotifiedSP As Boolean

    Public bolStoredProcedureVersionNULLEMPTY As Boolean


    Public strComLineParameterAdmin As String


    Public bolSecurityAdmin As Boolean

    Public strHashOutput As String
    Public strToBeHashed As String

    Public rstKeyNumbers As New ADODB.Recordset


    Public bol_Text_or_StoredProcedure As Boolean


    Public bolAllowUpdate As Boolean
    Public aRow As DataRow 'This is used in the btnupdate-click sub.
    Public ds2 As New DataSet
    Public da2 As New SqlClient.SqlDataAdapter
    Public cnnSQL2 As New SqlClient.SqlConnection
    Public rows As UltraGridRow
    Public intRow As Integer
    Public rowCounter As Integer
    Public strCellValue As String
    Public bolCellValue As Boolean

    Public bolAdd_or_Edit As Boolean
    Public msgReturn As Single
    Public aCol As UltraGridColumn
    Public bolRanReport As Boolean
    Public cnnhomebrd As New OleDb.OleDbConnection
    Public daRecordsbrd As New OleDb.OleDbDataAdapter
    Public dsrecordsbrd As New DataSet
    Public dtrecordsbrd As DataTable
    'used for connection information
    Public connstrbrd As String
    Public commandbrd As New OleDb.OleDbCommand
    Public daRecordsbrd2 As New OleDb.OleDbDataAdapter
    Public dsrecordsbrd2 As New DataSet
    Public connstrbrd2 As String
    Public commandbrd2 As New OleDb.OleDbCommand

    Public intcsvselrow As Integer

    Public bolAllowDelete As Boolean
    Public bolreportdelete As Boolean
    Public strrptpath As String
    Public struserlayoutname As String
    Public bolismanagerpt As Boolean
    Public bolisuserlayout As Boolean
    Public strsqlspmultipleoriginationaccounts As String = "SELECT tblACHOriginationAccountLookup.sourceseq, tblACHOriginationAccountLookup.fldIATOriginator, tblACHOriginationAccountLookup.fldCompanyName, tblACHOriginationAccountLookup.fldOriginationAccountText, tblACHOriginationAccountLookup.fldCompanyIdentification FROM tblACHOriginationAccountLookup ORDER BY tblACHOriginationAccountLookup.fldIATOriginator DESC , tblACHOriginationAccountLookup.fldCompanyName;"

    ''' <summary>
    ''' The fldActive test compares with 1, because T-SQL has no True literal. ACH_Account comes
    ''' back under the alias expr1, so readers must use that name.
    ''' </summary>
    Public strsqlspcorptransferaccts As String = "SELECT sourceseq, fldActive, Description, fldTXPName, fldTXPFormNumber, ACH_Routing_ABA, ACH_Account as expr1, Account4, ACH_CheckingorSavings, Text1, fldTaxFormat, ACH_PersonalorCorporate, fld_emailaddress, ACH_PreNoteDRCR, fldModifiedDate, fldUsername, fldComputerName, fldOriginationAccountText FROM tblACHCEV WHERE ((tblACHCEV.fldActive)=1) AND ((fldInternalStatus)>0) AND ((fldTaxFormat)=0) ORDER BY Description, fldActive"
    ''' <summary>
    ''' This has the same columns, filter and order as the query above, but compares fldActive with
    ''' True, which Jet/ACE SQL accepts. A change to one of the pair must be made to the other.
    ''' </summary>
    Public strsqlspcorptransferacctsdesk As String = "SELECT sourceseq, fldActive, Description, fldTXPName, fldTXPFormNumber, ACH_Routing_ABA, ACH_Account as expr1, Account4, ACH_CheckingorSavings, Text1, fldTaxFormat, ACH_PersonalorCorporate, fld_emailaddress, ACH_PreNoteDRCR, fldModifiedDate, fldUsername, fldComputerName, fldOriginationAccountText FROM tblACHCEV WHERE ((tblACHCEV.fldActive)=True) AND ((fldInternalStatus)>0) AND ((fldTaxFormat)=0) ORDER BY Description, fldActive"


    Public bolsupportedit As Boolean = False  'this boolean is used in frmuserstable as well

    Public strcomlinenewwindow As String
    'this boolean controls the invalid data in the UI_Grid when selecting delete multiple records
    Public bolUGdelselectedrows As Boolean = False
    Public strdefaultdir As String
    Public straccountname As String
    Public strreporttoload As String
    Public strform1reportname As String
    Public strtemplayoutpath As String
    Public bolisvb6autoreport As Boolean
    Public struserrpt1 As String
    Public struserrpt2 As String
    Public strflddatechoice As String
    Public bolloaduserrptdate As Boolean

    'Add new periods
    Public strSQLPeriods As String = "SELECT Reconciled, Month, Period, BankStmt, GLStmt, PeriodName, fldActivityAmountBank, fldActivityAmountGL, fldActivityCountBank, fldActivityCountGL, ImportNoLastBank AS Last_Bank_Record, ImportNoLastGL AS Last_GL_Record FROM tblPeriods ORDER BY Period"

    'Used orginally for the Global sp that displays the Trans names throughout the reporting and import for ACH
    Public bolACHshowtext6 As Boolean = False

    Public connstrSQL2 As String
    Public strdatepwd As String 'date pwd - used for Control Panel tab on frmmain

    Public straccountsbrd As String 'Global variable used for the account drop down on frmsetuptreas; also used for supported databases
    Public bolAccountVisible As Boolean = False  'BRD - hide existing accounts used for the debug menu


    'Date Chars
    Public strNETrpt As String


    Public bolregistered As Boolean


    Public intACHLevel1Std_5CTX As Integer

    Public lngLastSourceseqReconciledBank As Long
    Public lngLastSourceseqReconciledGL As Long


    Public strACHEmailAccount As String = "SELECT tblEmail_Log_Account.sourceseq, tblEmail_Log_Account.Account_Name, tblEmail_Log_Account.Log, tblEmail_Log_Account.Emails_Sent, tblEmail_Log_Account.Start_Date, tblEmail_Log_Account.End_DateTime From tblEmail_Log_Account ORDER BY tblEmail_Log_Account.Log DESC"


    Public strACHEmailWorkstation As String = "SELECT Email_Log_Workstation.sourceseq, Email_Log_Workstation.Start_Date, Email_Log_Workstation.Account_Name, Email_Log_Workstation.Log,  Email_Log_Workstation.Emails_Sent, Email_Log_Workstation.End_DateTime From Email_Log_Workstation ORDER BY Email_Log_Workstation.Start_Date DESC , Email_Log_Workstation.Account_Name"


    'Set up ADO for Variables Frame and code is now in frmACHhold

    Public rstWorkstationEmails As New ADODB.Recordset
    Public rstControlPanelReports As New ADODB.Recordset


    'moved all code for hold to frmimporthold
    Public intimportlookup As Integer

    Public bolImportLookup As Boolean = False

    Public inttranslookup As Integer
    Public bolTransLookup As Boolean = False

    Public bolsspi As Boolean = False
    Public strenterpriseuser As String
    Public strenterprisepwd As String
    Public strenterpriserole As String

    Public bolenterpriseadmin As Boolean = False
    Public intenterprisesourceseq As Integer
    Public dsrowindex As Integer

    Public intglobalbrbafsetting As Integer

    Public bolglobaltransmittingwithachorpospay As Boolean

    Public strrptnamefrmmainNET As String

    Public intacctcounter As Integer = 0
    ''' <summary>
    ''' An upper bound of 400 gives 401 slots, with indices 0 to 400. An index of 401 or more throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public stracctnames(400) As String
    Public bolachshowmemofield As Boolean = False
    Public bolshowmodifydate As Boolean = False
    Public bolshowusername As Boolean = False
    Public bolshowcomputername As Boolean = False

    Public bolSuppressLastModified As Boolean

    'Used for more than one import grid so not set in form

    Public intimportholdno As Integer

    'Global commands
    Public cmddeskACHhold As New OleDb.OleDbCommand
    Public cmdsqlACHhold As New SqlClient.SqlCommand

    'Global adapters
    Public dadeskachhold As New OleDb.OleDbDataAdapter
    Public dasqlachhold As New SqlClient.SqlDataAdapter
    'Global dataset
    Public dsachhold As New DataSet


    Public bolshowACH_Status As Boolean = False

    Public bolshowfldACHorBRBPPImport As Boolean = False


    Public strdeskaccountpath As String

    Public intSystemCustomCode As Integer
    Public bolisCitrix As Boolean = False
    Public bolisAlternateLocation As Boolean = False  'Used when pointing to alternate location for database


    'pathway for the back up before reconcilemgewithupdates
    'for back up before importing, using the payfiles directory

    Public strparentfilepath As String
    'Global variable for the path for the Excel reports - not to pollute the main menu path

    Public strXLSfilepath As String

    Public bolisnotUSdate As Boolean = False

    'Code New SQL
    'must create global for this in the User's Temp folder.

    Public strpospaytransmitmethod As String
    Public strpospaydefissuefilename As String




    '**************************** End ADO 'Code New for Hold Variables

    'List for field names for registration

    Public bolisregistered As Boolean

    'SQL used to pull recordset
    'used for RUN DATE

    Public rstCustomImportMenus As New ADODB.Recordset
    Public bolCPwhereclause As Boolean = False


    Public lnglognumber As Long


    'Used to create variable to repace pipes for ACCT5 and TEXT5 and TEXT6
    Public strbrbppdetailfields As String

    Public strbrbpp20text As String


    '**************************************** BEGIN Activate the Product licenses and decrypt them
    'used for activating the license; you must use integers because of global usage in the varibles

    'intBRlicense = 1 if BR license is active otherwise zero;
    Public intBRlicense As Integer
    'intBPPlicense = 1 if BPP license is active otherwise zero;
    Public intBPPlicense As Integer
    'intACHlicense = 1 if ACH license is active otherwise zero;
    Public intACHlicense As Integer

    Public intfuturelicense As Integer

    'Main purpose here was to allow up to this number of accounts
    Public intlicenseaccts As Integer

    Public strlicenseid As String
    Public strlicensepwd As String
    Public intlicensedplatform As Integer

    '**************************************** END  Activate the Product licenses and decrypt them

    'Leave code in for global purposes to determine which service pack # is installed by the setup.exe installer program

    Public intServicePackNumberGlobal As Integer

    Public bolEmailAddedToStandardACH As Boolean

    Public bolPermanentOrSubscription As Boolean

    Public bolisnewaccount As Boolean = False
    Public bolisaccountloaded As Boolean = False

    'How to show BPP files
    Public bolShowBPPLastFilesInRightExplorer As Boolean = False

    Public bolshowclassicreporting As Boolean  ' 1-19-2007 Add Advanced Rec Rpts include new ones and old ones
    Public bolshowadvancedrecon As Boolean = False  'for showing the ARR rpts up to  ' show the new ARR rpts plus PPAR rpts

    Public strapppath As String

    'Code New- remove demo and replace with trial version
    Public inttrialdaysleft As Integer
    Public strapppath2 As String


    Public strregplatform As String

    '1- BR 
    '2- BPP
    '3- ACH
    '100- Enterprise
    '101- Enterprise + BPP  - this cannot be...extra $$$

    Public globalstraccount As String
    Public globalstrdefaultdirVB As String
    Public globalstrpathbrd As String
    Public globalVB6intbrbafsetting As Integer
    Public globalVB6boltransmittingwithachorpospay As Boolean
    Public intleftachimport As Integer
    Public intleftachadd As Integer
    Public intleftachcreate As Integer
    Public intleftachsetup As Integer
    Public intleftachQBOE As Integer
    Public intleftachHomeHelp As Integer
    Public intleftbppHomeHelp As Integer
    Public intleftBRHomeHelp As Integer


    Public intTopachimport As Integer
    Public intTopachadd As Integer
    Public intTopachcreate As Integer
    Public intTopachsetup As Integer
    Public intTopachQBOE As Integer
    Public intTopachHomeHelp As Integer
    Public intTopbppHomeHelp As Integer
    Public intTopBRHomeHelp As Integer


    Public intleftbrbank As Integer
    Public intleftbrgl As Integer
    Public intleftbrmatch As Integer
    Public intleftbppimport As Integer
    Public intleftbpptransmit As Integer
    Public intleftbppadd As Integer
    Public intleftbppsetup As Integer
    Public intleftbppQBOE As Integer


    Public intTopbppimport As Integer
    Public intTopbppadd As Integer
    Public intTopbppcreate As Integer
    Public intTopbppsetup As Integer
    Public intTopbppQBOE As Integer


    Public straccountnamelabel As String

    Public bolCCon As Boolean = False

    'Used for sites variable to show site column in the UI_Grid for all products
    Public bolSiteson As Boolean = False

    Public intsitelookup As Integer


    'Controls the BR Periods By globally hiding all the data found in periods
    Public ReportsDate As Date
    Public ReportsBank As Double
    Public ReportsGL As Double

    'Public Reports Prior amounts above the starting point
    Public lngPeriodPRIORRecords As Long
    Public ReportsPRIORDate As Date
    Public ReportsPRIORBank As Double
    Public ReportsPRIORGL As Double

    Public bolRunPeriodStatementBank As Boolean
    Public bolRunPeriodStatementGL As Boolean

    Public curReportsDiffBank As Double
    Public curReportsCalcSumBank As Double
    Public curReportsDiffGL As Double
    Public curReportsCalcSumGL As Double

    Public cmdBRPeriodCalc As New OleDb.OleDbCommand
    Public daBRPeriodCalc As New OleDb.OleDbDataAdapter
    Public dsBRPeriodCalc As New DataSet

    Public cmdBRPeriodCalcSQL As New SqlClient.SqlCommand
    Public daBRPeriodCalcSQL As New SqlClient.SqlDataAdapter

    Public cmdBRPeriodStmt As New OleDb.OleDbCommand
    Public daBRPeriodStmt As New OleDb.OleDbDataAdapter
    Public dsBRPeriodStmt As New DataSet

    Public cmdBRPeriodStmtSQL As New SqlClient.SqlCommand
    Public daBRPeriodStmtSQL As New SqlClient.SqlDataAdapter

    Public bolrunIGlayoutonce As Boolean = False  'used in clearing modules


    Public bolrunInitializerow As Boolean = False
    'For the BR Periods calculations; initialize to zero


    Public lngMaxPeriodReconciled As Long
    Public bolBankSummarylookup As Boolean = False
    Public bolGLSummarylookup As Boolean = False

    Public intrecordtypelookup As Integer
    Public bolisSummaryReport As Boolean = False

    Public dblBankStmtDeposit As Double
    Public dblBankStmtCheck As Double
    Public dblBankstmtOther As Double

    Public dblGLStmtDeposit As Double
    Public dblGLStmtCheck As Double
    Public dblGLStmtOther As Double

    Public cmdPeriodStmtUpdatebrd As New OleDb.OleDbCommand
    Public daperiodstmtupdatebrd As New OleDb.OleDbDataAdapter
    Public dsperiodstmtupdate As New DataSet


    Public cmdPeriodStmtUpdatesql As New SqlClient.SqlCommand
    Public daPeriodStmtUpdatesql As New SqlClient.SqlDataAdapter

    Public strdomainname As String


    Public boljustmigrated As Boolean = False

    'Used for 1-1 pairing
    Public bolchecktocheck As Boolean = Nothing
    Public bolvoidtoissue As Boolean = Nothing
    Public bolalphamatch As Boolean = Nothing
    Public bolmanytomany As Boolean = Nothing
    Public bolnoncheck As Boolean = Nothing
    Public bolcreditcards As Boolean = Nothing

    Public bolfuture1 As Boolean = False
    Public bolfuture2 As Boolean = False


    'QuickFind BR variables
    Public dbDIT As Double


    ''Use in potential match +
    ''for annotations Make change to use the current acct and month;
    ''must create a variable to grab the current
    Public bolranquickfind As Boolean
    Public bolDateqf As Boolean
    Public bolDateSingleqf As Boolean
    Public boldaterangeqf As Boolean
    Public dtQuickFindFrom As Date
    Public dtQuickFindTo As Date
    Public strrecordtypeqf As String
    Public bolcheckqf As Boolean
    Public bolchecksingleqf As Boolean
    Public bolcheckrangeqf As Boolean
    Public lngcheckfromqf As Double
    Public lngchecktoqf As Double
    Public bolamountqf As Boolean
    Public bolamountsingleqf As Boolean
    Public bolamountrangeqf As Boolean
    Public dcamountfromqf As Decimal
    Public dcamounttoqf As Decimal
    Public boldescriptionqf As Boolean
    Public boldescriptionisqf As Boolean
    Public strdescriptionqf As String
    Public boltext1qf As Boolean
    Public boltext1startsqf As Boolean
    Public strtext1qf As String
    Public intdateqf As Integer = 0
    Public intcheckqf As Integer = 0
    Public intamountqf As Integer = 0
    Public intdescriptionqf As Integer = 0
    Public inttext1qf As Integer = 0
    Public strquickfindsptocall As String
    Public lngaccountfromqf As Long
    Public lngaccounttoqf As Long
    Public straccountfromqf As String
    Public straccounttoqf As String

    Public bolDisplayFullAccount As Boolean

    Public bolShowFullAccountNumber_v2 As Boolean
    Public dbEmailsGlobalVariable As Double
    Public bolDORaccount As Boolean

    Public intcustomcode As Integer

    'Used to lengthen the commandtimeout on tblmasterboth updates
    Public intcommandtimeout As Integer  'use when the net dimension changes
    Public bolABAAutomated As Boolean  'Used for Auto Account Reonfigure

    'Used in the new QuickFind form frmQuickFind for ACH 
    Public bolUseNewQuickFind As Boolean = True

    ''' <summary>
    ''' Each QuickFind string ends in "WHERE " with a trailing space, so callers must append a
    ''' condition. Run as it stands, the statement is a syntax error. ACH_Account is returned as
    ''' Expr1.
    ''' </summary>
    Public strNewQuickFind As String = "SELECT Sourceseq, BankorGL, fldOrigin, Date, CheckNumber, Amount, Description, Text1, Text2, Text3, Site, dtPeriod, fldStatus, Audit, UserDesc, ImportNo, Text4, Text5, Text6, fldoriginationaccounttext, class_3_letters, chk_sav, ACH_Log, ACH_Routing_ABA, ACH_Account as Expr1, Account4, fldACHDescription, Email_Status, ACH_Status, Memo_Field, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername, fldXmit_Date, fldXmit_UserName, fldXmit_Computername, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername FROM tblmasterboth WHERE "

    ''' <summary>
    ''' Like the string above, this needs a condition appended after "WHERE ". The ACH_Account
    ''' column is again read as Expr1.
    ''' </summary>
    Public strNewQuickFindACH As String = "Select SourceSeq, Date, Amount, Description, Text1, Text2, Text3, Text4, Text5, Text6, importno, fldOriginationAccountText, Class_3_Letters, CHK_SAV, ACH_Log, ACH_Routing_ABA, ACH_Account AS Expr1, Account4, fldACHDescription, userdesc, Email_Status, ACH_Status, Memo_Field, Descriptive_Date, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername, fldXmit_Date, fldXmit_UserName, fldXmit_Computername, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername from tblmasterboth WHERE "
    ''' <summary>
    ''' This one also ends in "Where " and needs a condition appended. It returns no ACH_Account
    ''' column.
    ''' </summary>
    Public strNewQuickFindBRBPP As String = "SELECT Sourceseq, BankorGL, fldOrigin, Date, CheckNumber, Amount, Description, Text1, Text2, Text3, Text4, Text5, Text6, Site, dtPeriod, fldStatus, Audit, UserDesc, ImportNo, PosPayLog, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername, fldXmit_Date, fldXmit_UserName, fldXmit_Computername, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername from tblmasterboth Where "


    Public bolCEVlookupDetail As Boolean = False
    Public lngCEVlookupID As Long
    Public strCEVLookupValue As String

    Public bolsiteranfrombutton As Boolean

    Public cmdCCTypes As New SqlClient.SqlCommand
    Public daCCtypes As New SqlClient.SqlDataAdapter
    Public dsCCtypes As New DataSet


    Public cmdCCTypesBRD As New OleDb.OleDbCommand
    Public daCCtypesBRD As New OleDb.OleDbDataAdapter

    'Used for Credit Cards which has no default above
    Public lngEditSourceseq As Long

    'Used to automatically change the period number to the maximum to avoid exception error
    Public lngMaxperiodEditCheck As Long

    'For Updating the PARENT initial first PP status after running reporting but before printing
    'Used in event llclsReports_Engine_bb

    Public bolUnmatchedfromRecPeriod As Boolean

    '****************************Begin for BankRecNET user access

    Public bolBPPTransmittedRecord As Boolean
    Public bolRolefromNETSecurity As Boolean
    Public bolUserfromNETSecurity As Boolean

    'To store in these datasets in the form load for the Treas version using NET assembly
    Public dsSecurityRoles As New DataSet
    Public dsSecurityUsers As New DataSet

    'Used to reload the form upon making permissions changes
    Public bolSecurityOptionChanged As Boolean

    Public bolPassedLogin As Boolean = False
    Public bolNetUserEdit As Boolean
    Public bolfailedloginattempts As Boolean = False

    'Used for by account security for platform 2012 or higher using the BankRecNET for usernames and formats
    Public bolUsingUACSecurity As Boolean
    Public bolUsingAccountSecurity As Boolean
    Public bolUsingWindowsAuth As Boolean
    Public strTSSecurityLoginName As String

    'Used for adding a user while using the Windows UAC security;  when the or pwd change will not work
    Public bolTSChangePWDFailed As Boolean = False

    'Used for bankonly reporting
    Public daGetPeriodSQL As New SqlClient.SqlDataAdapter
    Public cmdGetPeriodSQL As New SqlClient.SqlCommand
    Public dsGetPeriod As New DataSet

    Public daGetPeriodBRD As New OleDb.OleDbDataAdapter
    Public cmdGetPeriodBRD As New OleDb.OleDbCommand

    'Used to change from descriptive to accret91 when user requests
    'AccretChangeNumber from a text files
    Public bolisReturnNOCEnrollAcct As Boolean = False

    'used to hide the file dialog for hosted versions,
    'running the routines in the background and then shutting down NET;
    'for saving the pdf or the Excel files.
    Public bolRunningAutomatedReports As Boolean = False

    Public lngMaxImportNumberUnimportable As Long
    Public lngMinImportNumberUnimportable As Long

    Public bolisRHF As Boolean

    Public bolRequireStrongPWD As Boolean


    Public bolShowBAI2Excel As Boolean
    Public bolShowGettingStarted As Boolean


    'Create a Form technique for calling forms in Treasury like NET Product
    Public bolUseBankRecNET As Boolean = False

    Public strURLVideo As String

    Public strDefaultAccount As String

    Public tmStartupTimer01 As Date
    Public tmStartupTimer02 As Date
    Public tmStartupTimer03 As Date
    Public tmStartupTimer04 As Date
    Public tmStartupTimer05 As Date
    Public tmStartupTimer06 As Date
    Public tmStartupTimer07 As Date
    Public tmStartupTimer08 As Date
    Public tmStartupTimer09 As Date
    Public tmStartupTimer10 As Date
    Public tmStartupTimer11 As Date
    Public tmStartupTimer12 As Date
    Public tmStartupTimer13 As Date
    Public tmStartupTimer14 As Date
    Public tmStartupTimer15 As Date
    Public tmStartupTimer16 As Date
    Public tmStartupTimer17 As Date
    Public tmStartupTimer18 As Date
    Public tmStartupTimer19 As Date
    Public tmStartupTimer20 As Date
    Public tmStartupTimer21 As Date
    Public tmStartupTimer22 As Date
    Public tmStartupTimer23 As Date
    Public tmStartupTimer24 As Date
    Public tmStartupTimer25 As Date
    Public tmStartupTimer26 As Date
    Public tmStartupTimer27 As Date
    Public tmStartupTimer28 As Date
    Public tmStartupTimer29 As Date

    ''' <summary>
    ''' An upper bound of 35 gives 36 entries, with indices 0 to 35.
    ''' </summary>
    Public arrTimer(35) As String   'code new increase  by May 13, 2022

    Public strTimerString As String

    Public intTimerCounter As Integer = 0  'start at zero

    'Code code for making the VB6 subs use the correct role applied to the user in BankRecNET
    Public strVB6RoleName As String = "NonAdmin" 'default

    'Set the screen resolution for comparing with the pixel width of the screen
    'Used in frmhccessControlAdmin
    Public intScreenResWidth As Long

    'Used for controlling the first use of the new ribbon tab setup to change the QAT location
    Public bolFirstRibbon As Boolean = False

    'Code New 200707- For reporting purposes
    Public dblTotalBankOOB As Decimal
    Public dblTotalGLOOB As Decimal

    'Used for determining rounding amount on all reports
    Public dblRoundingAmount As Decimal

    Public intBankOOBCounter As Integer
    Public intGLOOBCOunter As Integer


    Public bolContinueForceMatch As Boolean = False

    Public bolImportingOffsetRecord As Boolean = False

    Public strOffestdescription As String


    Public strAddMerchantNumber As String

    Public cmdCheckSecurityPermissions As New SqlClient.SqlCommand
    Public daCheckSecurityPermissions As New SqlClient.SqlDataAdapter


    'New security calls
    Public bolTimerMode As Boolean = False
    Public dsCheckSecurityPermissions As New DataSet

    Public strRemoteArchiveDirectory As String  'Remote network directory is used for archiving and deletion
    Public strRemoteReportsDirectory As String

    Public bolUseRemoteArchiveDirectories As Boolean
    Public boluseRemoteReportsDirectories As Boolean

    'Global variables for cmdtblmasterboth
    Public cmdtblmasterboth As New OleDb.OleDbCommand

    Public cmdtblachcev As New OleDb.OleDbCommand

    Public datblachcev As New OleDb.OleDbDataAdapter

    Public cmdtblmasterbothSQL As New SqlClient.SqlCommand
    Public cmdtblachcevSQL As New SqlClient.SqlCommand

    Public datblachcevSQL As New SqlClient.SqlDataAdapter

    Public dstblachcev As New DataSet


    Public intACHPersonalorCorporate As Integer = 0


    Public cmdCheckSecurityBRD As New OleDb.OleDbCommand
    Public daCheckSecurityBRD As New OleDb.OleDbDataAdapter

    Public bolShowReversalsRptsMenu As Boolean = False

    Public bolRecurringMenuClicked As Boolean = False
    Public bolPreNoteMenuClicked As Boolean = False

    Public strSeedForEncryptionGF As String

    Public bolShowRibbonBar As Boolean = False
    Public bolShowRegularMenu As Boolean = True
    Public bolshowReportsRibbon As Boolean = False
    Public bolShowLeftsideShortcut As Boolean = True

    'used to suppress the Quick Access Toolbar
    Public bolSuppressQAT As Boolean = False


    'BR Report App - create three ribbon tabs
    Public reportsTab As New RibbonTab("Reports")
    ''' <summary>
    ''' These ribbon tabs are built once, on first use of the module, and each is keyed by the
    ''' string passed to its constructor. Code that finds a tab by key must use exactly that text.
    ''' </summary>
    Public homeTab As New RibbonTab("Home")
    Public CreateFileTab As New RibbonTab("CreateFile")

    Public bolChangeDateApplyClicked As Boolean = False
    Public dtNewChangeDate As Date


    ''' <summary>
    ''' Encrypts and decrypts stored text with a fixed key and IV held in the class. Each call
    ''' builds its own cipher objects, so an instance keeps no state beyond the two arrays.
    ''' </summary>
    Public Class CryptKeeper
        'encryption objects
        Private _key() As Byte = New Byte(23) {} 'placeholder: 24-byte key
        ''' <summary>
        ''' The IV must be exactly one block long, 128 bits or 16 bytes. Key and IV never change, so
        ''' the same input text always gives the same Base64 output. Changing either one breaks
        ''' decryption of values already stored.
        ''' </summary>
        Private _iv() As Byte = New Byte(15) {} 'placeholder: 16-byte initialization vector

        ''' <summary>
        ''' Returns the default block size in bits, 128. That is the 16 bytes that _iv must hold.
        ''' </summary>
        Public Function BlockSize() As Integer
            Dim keeper As RijndaelManaged = New RijndaelManaged
            Return keeper.BlockSize
        End Function

        ''' <summary>
        ''' Returns the default key size of a new RijndaelManaged, 256 bits, not the size of _key.
        ''' The key actually used is 24 bytes, which is 192 bits.
        ''' </summary>
        Public Function KeySize() As Integer
            Dim keeper As RijndaelManaged = New RijndaelManaged
            Return keeper.KeySize
        End Function

        ''' <summary>
        ''' Reverses Encrypt, taking Base64 text and returning the original string. Text that is not
        ''' valid Base64 throws FormatException, and Nothing throws ArgumentNullException. Text
        ''' encrypted under another key or IV, or altered after encryption, normally fails the
        ''' padding check with a CryptographicException. All of these reach the caller.
        ''' </summary>
        Public Function Decrypt(ByVal ciphertext As String) As String
            Dim co_line As Integer = 14
            Try
                co_line = 16
                Dim data() As Byte = Convert.FromBase64String(ciphertext)
                co_line = 18
                Dim decryptStream As MemoryStream = New MemoryStream(data, 0, data.Length)
                'read in charing keeper
                co_line = 20
                ' A new instance is made on every call. Its own random Key and IV are never used,
                ' because _key and _iv are passed to CreateDecryptor explicitly.
                Dim keeper As RijndaelManaged = New RijndaelManaged
                co_line = 22
                ' Both methods rely on the RijndaelManaged defaults, CBC mode with PKCS7 padding.
                ' Setting Mode or Padding in only one of the two breaks the round trip.
                Dim decrypted As CryptoStream = New CryptoStream(decryptStream, keeper.CreateDecryptor(_key, _iv), CryptoStreamMode.Read)
                'read in encrypted string
                co_line = 24
                ' StreamReader decodes as UTF-8 by default, which matches the UTF8Encoding used in
                ' Encrypt. Changing the encoding on one side only garbles every character outside
                ' ASCII.
                Dim reader As StreamReader = New StreamReader(decrypted)
                'return the clear text
                co_line = 26
                Return reader.ReadToEnd
            Catch ex As Exception
                co_line = 30
                ' The exception goes back to the caller with its type unchanged. No path here
                ' returns an empty or default string on failure.
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Turns text into a Base64 string that Decrypt converts back. Nothing throws
        ''' ArgumentNullException from GetBytes. An empty string still produces one full padded
        ''' block, so the result is never empty.
        ''' </summary>
        Public Function Encrypt(ByVal data As String) As String
            Dim co_line As Integer = 34
            Try
                co_line = 36
                Dim encoder As UTF8Encoding = New UTF8Encoding
                co_line = 38
                Dim rs_data() As Byte = encoder.GetBytes(data)
                'prepare to handle encryption
                co_line = 40
                ' This stream grows as data is written, so its buffer can be larger than its
                ' Length.
                Dim encryptStream As MemoryStream = New MemoryStream
                co_line = 42
                ' As in Decrypt, the random key and IV of this instance are ignored in favour of
                ' _key and _iv.
                Dim keeper As RijndaelManaged = New RijndaelManaged
                co_line = 44
                Dim encrypted As CryptoStream = New CryptoStream(encryptStream, keeper.CreateEncryptor(_key, _iv), CryptoStreamMode.Write)
                'store the data
                co_line = 46
                encrypted.Write(rs_data, 0, rs_data.Length)
                co_line = 48
                ' FlushFinalBlock writes the last block with its PKCS7 padding. If encryptStream
                ' is read before this call, the final partial block is missing and Decrypt fails
                ' on the result.
                encrypted.FlushFinalBlock()
                'return the ciphered text
                co_line = 50
                ' GetBuffer returns the whole internal array, which is usually longer than the
                ' data written, so the length is passed to cut off the unused tail. For example,
                ' an empty string pads to one 16-byte block and encodes to 24 characters. A
                ' 16-byte input gains a full padding block, making 32 bytes and 44 characters.
                Return Convert.ToBase64String(encryptStream.GetBuffer, 0, CInt((encryptStream.Length)))
            Catch ex As Exception
                co_line = 54
                ' Failures are passed to the caller in the same way as in Decrypt.
                Throw ex
            End Try
        End Function

    End Class
End Module
