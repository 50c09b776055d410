''' <summary>
''' Members of frmMainNET that its other parts call: the home and transmit pages, the guided steps
''' of the Positive Pay and Bank Rec + Positive Pay products, the ACH ribbon, the welcome page, the
''' account list and the Outlook transmission mails.
''' </summary>
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shows a page form docked in the right panel, as the other Show* subs do.
    ''' </summary>
    Private Sub ShowInPanel(ByVal frm As System.Windows.Forms.Form)
        ' The given form and the default home form frmhomenet2 are both made non-top-level on
        ' every call. WinForms will not add a top-level form as a child control, so this has to
        ' come before Controls.Add.
        frmhomenet2.TopLevel = False
        frm.TopLevel = False
        ' Clearing the panel first leaves exactly one page in it; the previous page is taken out
        ' of the panel, not closed.
        SplitContainer1.Panel2.Controls.Clear()
        SplitContainer1.Panel2.Controls.Add(frm)
        frm.Show()
        ' Docking after Show makes the page fill the panel whatever its designed size.
        frm.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Shows the home page of the product the account runs: 1 Bank Rec, 2 ACH (transmitting) or
    ''' Positive Pay, 3 Bank Rec with Positive Pay.
    ''' </summary>
    Public Sub ShowHOME()
        Try
            ' For example, setting 2 with bolTransmittingwithACHorPosPay False shows frmhomebpp2,
            ' while 0, 4 or any other unlisted value falls to frmhomenet2.
            Select Case intSystemBRBAFSetting
                Case 1
                    ShowInPanel(frmhomebr2)
                Case 2
                    If bolTransmittingwithACHorPosPay Then
                        ShowInPanel(frmhomeACH2)
                    Else
                        ShowInPanel(frmhomebpp2)
                    End If
                Case 3
                    ShowInPanel(frmhomebrbpp2)
                Case Else
                    ShowInPanel(frmhomenet2)
            End Select
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ShowHOME " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    Public Sub ShowTransmit()
        Try
            ' The setup-not-complete button is set after the page is placed, on every call, so it
            ' follows the current value of bolDisplaySetupNotComplete.
            ShowInPanel(frmtransmitNET2)
            frmtransmitNET2.cmdNotSetup.Visible = bolDisplaySetupNotComplete
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ShowTransmit " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Back to the welcome page: the account navigation is removed and the welcome form shown.
    ''' </summary>
    Public Sub back2welcome()
        Try
            ' Clearing every group also removes the Accounts group that grp2 refers to. grp2 still
            ' points to that removed group, so items PopulateAccounts adds afterwards stay off the
            ' bar until an EASYSTEPS call adds a new Accounts group.
            UltraExplorerBar1.Groups.Clear()
            ShowInPanel(frmwelcome2)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.back2welcome " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the account names from the accounts file given (through RefreshListofAccounts) and
    ''' rebuilds the Accounts group of the explorer bar from them.
    ''' </summary>
    Public Sub PopulateAccounts(ByVal stracctsbrd As String)
        Try
            ' An empty argument keeps the accounts file already held in straccountbrd2Global, so a
            ' caller can refresh without naming the file again.
            If stracctsbrd <> "" Then straccountbrd2Global = stracctsbrd
            ' The loop below reads stracctnames and intacctcounter after this call, so the refresh
            ' has to come first.
            RefreshListofAccounts()
            ' Clearing the items first stops a refresh from listing each name twice. grp2 must
            ' already exist; if it is Nothing, the error box below is shown and the bar is left as
            ' it was.
            grp2.Items.Clear()
            ' The loop covers indices 0 to intacctcounter - 1. With 3 accounts it adds items 0, 1
            ' and 2; with 0 accounts the range 0 To -1 adds none.
            For intacct As Integer = 0 To intacctcounter - 1
                Dim itmacct As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
                ' Key and text are both the account name, so clicking the item reaches the ACCTS
                ' branch of the explorer bar click handler with the name as the item key.
                itmacct.Key = stracctnames(intacct)
                itmacct.Text = stracctnames(intacct)
                grp2.Items.Add(itmacct)
            Next
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.PopulateAccounts " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

#Region "EASYSTEPS for Positive Pay and Bank Rec + Positive Pay"

    Private Sub AddExplorerItem(ByVal grp As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup, ByVal strKey As String, ByVal strText As String, ByVal img As System.Drawing.Image)
        Dim itm As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        itm.Key = strKey
        itm.Text = strText
        ' Only the small appearance gets the image.
        itm.Settings.AppearancesSmall.Appearance.Image = img
        grp.Items.Add(itm)
    End Sub

    ''' <summary>
    ''' The part BREASYSTEPS and ACHEASYSteps share: the product group, Back to Welcome, the
    ''' Accounts group, the home page, and the menus enabled only with a loaded account.
    ''' </summary>
    Private Sub EasyStepsCommon(ByVal grp As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup, ByVal frmHome As System.Windows.Forms.Form)
        ' The bar is emptied before any group is added, so the product group always comes first,
        ' then Back to Welcome, then Accounts.
        MenuStrip1.Visible = True
        UltraExplorerBar1.Groups.Clear()
        UltraExplorerBar1.Groups.Add(grp)

        Dim grp88 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        grp88.Key = "Back to Welcome"
        grp88.Text = "Back to Welcome"
        ' The Back to Welcome group is added with no items of its own.
        UltraExplorerBar1.Groups.Add(grp88)

        ' With the Accounts tab suppressed, grp2 is not replaced and keeps whatever group it held
        ' before, which is the group PopulateAccounts then fills.
        If bolSuppressAccountsTab = False Then
            ' A new group object is made on each call, since Groups.Clear above has already
            ' removed the old one from the bar.
            grp2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
            grp2.Key = "ACCTS"
            grp2.Text = "Accounts"
            grp2.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ItemsWithoutTextSmall
            UltraExplorerBar1.Groups.Add(grp2)
            ' This is the same loop as in PopulateAccounts: with intacctcounter at 0, the group
            ' stays empty.
            For intcounter As Integer = 0 To intacctcounter - 1
                Dim itm6 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                itm6.Key = stracctnames(intcounter)
                itm6.Text = stracctnames(intcounter)
                grp2.Items.Add(itm6)
            Next
        End If

        UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.OutlookNavigationPane
        UltraExplorerBar1.Appearance.BackColor = Color.White

        ' These steps repeat ShowInPanel for the product's home form but leave frmhomenet2
        ' untouched.
        SplitContainer1.Panel2.Controls.Clear()
        frmHome.TopLevel = False
        SplitContainer1.Panel2.Controls.Add(frmHome)
        frmHome.Show()
        frmHome.Dock = DockStyle.Fill

        ' Each of the fifteen menus listed is enabled only while an account is loaded; with none
        ' loaded, all of them are greyed out.
        Dim bolOn As Boolean = bolisaccountloaded
        For Each mnu As ToolStripItem In New ToolStripItem() {mnuFileACHSetup, OptionsToolStripMenuItem, MaintenanceToolStripMenuItem,
                PeriodsToolStripMenuItem, SecurityToolStripMenuItem, ArchiveRestoreToolStripMenuItem, UpdatesToolStripMenuItem,
                MigrateToSQLSQLExpressToolStripMenuItem, EnterLicenseCodesToolStripMenuItem, EditToolStripMenuItem, ImportToolStripMenuItem,
                TransmitToolStripMenuItem, ReportsToolStripMenuItem, QuickBooksToolStripMenuItem, mnuEmail}
            mnu.Enabled = bolOn
        Next
        ' Security's visibility is set only when an account is loaded; otherwise it keeps its
        ' earlier visibility and is only disabled.
        If bolOn Then SecurityToolStripMenuItem.Visible = bolShowSecurityMenuSelection
    End Sub

    ''' <summary>
    ''' Positive Pay (system 2 without ACH transmitting): item keys as handled in
    ''' UltraExplorerBar1_ItemClick.
    ''' </summary>
    Public Sub BPPEASYSTEPS()
        Try
            Dim grp As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            grp.Key = "Bank Positive Pay"
            ' The group's caption is the current account name, while its key names the product.
            grp.Text = straccountname
            AddExplorerItem(grp, "BPPHome", "Home", My.Resources.home_32)
            AddExplorerItem(grp, "BPPADDRECORD", "Add a Record", My.Resources.pencil_32)
            AddExplorerItem(grp, "BPPImportGL", "Import Issued Checks", My.Resources.folder_down_32)
            AddExplorerItem(grp, "BPPTransmitToBank", "Transmit to Bank", My.Resources.bank_search_48)
            AddExplorerItem(grp, "BPPReports", "Reports", My.Resources.report_info_32)
            AddExplorerItem(grp, "BPPGettingStarted", "Quick Start", My.Resources.QuickStart32)
            ' The items are added before EasyStepsCommon puts the group on the bar, and the menu
            ' changes below run after the shared setup.
            EasyStepsCommon(grp, frmhomebpp2)
            ' Positive Pay alone hides both the Matching and Reconciliation menus; any failure in
            ' looking them up by name is shown by the Catch below.
            MenuStrip1.Items("MatchingToolStripMenuItem").Visible = False
            MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.BPPEASYSTEPS " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Bank Rec with Positive Pay (system 3).
    ''' </summary>
    Public Sub BRBPPEASYSTEPS()
        Try
            Dim grp As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            grp.Key = "Bank Rec Positive Pay"
            grp.Text = straccountname
            AddExplorerItem(grp, "BRPPHOME", "Home", My.Resources.home_32)
            AddExplorerItem(grp, "BRPPADDRECORD", "Add a Record", My.Resources.pencil_32)
            AddExplorerItem(grp, "BRPPIMPORTBANK", "Import Bank", My.Resources.bank_down_32)
            AddExplorerItem(grp, "BRPPIMPORTGL", "Import G/L", My.Resources.accounting_book_down_32)
            AddExplorerItem(grp, "BRPPMATCHING", "Matching", My.Resources.weight_32)
            AddExplorerItem(grp, "BRPPUNMATCHED", "Unmatched Records", My.Resources.merge_cells_32)
            AddExplorerItem(grp, "BRPPREPORTS", "Reports", My.Resources.report_info_32)
            AddExplorerItem(grp, "BRPPTRANSMIT", "Transmit to Bank", My.Resources.bank_search_48)
            EasyStepsCommon(grp, frmhomebrbpp2)
            ' Bank Rec with Positive Pay shows Matching and Reconciliation only while an account
            ' is loaded, using the same flag EasyStepsCommon uses for the other menus.
            MenuStrip1.Items("MatchingToolStripMenuItem").Visible = bolisaccountloaded
            MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = bolisaccountloaded
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.BRBPPEASYSTEPS " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The ACH ribbon, built like BuildBPPRibbonBar: quick access tools, application menu, and the
    ''' HOME, REPORTS, Setup and HELP tabs with tools whose keys UltraToolbarsManager1_ToolClick1
    ''' handles. Runs only while bolFirstRibbon is False.
    ''' </summary>
    Public Sub BuildACHRibbonBar()
        Try
            ' While bolFirstRibbon is True, the current ribbon is left as it is and nothing is
            ' rebuilt.
            If bolFirstRibbon Then Exit Sub
            ' BeginUpdate holds off redrawing until EndUpdate at the end, so the clear-and-rebuild
            ' is not painted step by step.
            UltraToolbarsManager1.BeginUpdate()
            ' Tabs and tools are cleared so a rebuild starts from an empty manager. The groups and
            ' menus below can add a tool only by a key that is already in Tools.
            UltraToolbarsManager1.Ribbon.Tabs.Clear()
            UltraToolbarsManager1.Tools.Clear()
            UltraToolbarsManager1.Ribbon.Visible = True
            UltraToolbarsManager1.ImageListLarge = ilistAlphaLarge32
            UltraToolbarsManager1.ImageListSmall = ilistAlphaSmall16

            ' The array holds pairs of key then caption: each even index is a key and the next odd
            ' index is its caption. For example, tools(0) HomeQAT gets the caption Home from
            ' tools(1). The length must stay even, or tools(i + 1) runs past the end on the last
            ' pass.
            Dim tools As String() = {
                "HomeQAT", "Home", "LeftQAT", "Navigate Back", "RightQAT", "Navigate Forward",
                "New Account", "New Account", "OpenAccount", "Open Account", "DeleteAccount", "Delete Account",
                "AppClone", "Upsize / Copy Account", "AppBackup", "Backup", "AppRestore", "Restore", "AppFix", "Fix",
                "AppEnterLicense", "Enter / Remove License Codes", "AppOptions", "Options", "ExitSoftware", "Exit",
                "Home", "Home", "BackToWelcome", "Back to Welcome", "QuickStart", "Quick Start",
                "ImportMain", "Import", "AddManualRegular", "Add a Record", "Edit or Delete Records", "Edit or Delete Records",
                "TransmitToBank", "Transmission Options", "Retransmit", "Re-Transmit a File", "QuickPay", "Quick Pay",
                "Recurring", "Recurring Entries", "PreNotes", "Pre-Notes",
                "TransRecordsDelete", "Delete Records", "TransDeleteEntireImport", "Delete an Entire Import", "TransmarkToResend", "Mark to Resend",
                "ProfileViewALL", "Customers, Employees, Vendors", "ProfileAddCEV", "Add a Profile", "ProfileImportCEV", "Import Profiles",
                "EmailSetup", "Email Setup", "EmailMark", "Mark / Unmark", "EmailSend", "Send Emails",
                "Reports", "All Reports", "Past3Months", "Past 3 Months", "ImportLogs", "Import Logs", "TransmittalLogs", "Transmittal Logs",
                "LastFileCreated", "Last File Created", "ViewArchiveFolder", "Archive Folder",
                "ACHSetup", "ACH Setup", "OptionsGeneral", "Import, System", "Maintenance", "Maintenance",
                "SecurityAdmin", "Security", "ChangeUserPWD", "Change Password", "EncryptFile", "Encrypt a File",
                "MigrateToSQL", "Migrate to SQL Server", "SIK", "Software Integration Kit",
                "HelpTopics", "Help", "Website", "Website", "About", "About", "EnterLicenseCodes", "License Codes"}
            For i As Integer = 0 To tools.Length - 1 Step 2
                Dim btn As New Infragistics.Win.UltraWinToolbars.ButtonTool(tools(i))
                btn.SharedProps.Caption = tools(i + 1)
                UltraToolbarsManager1.Tools.Add(btn)
            Next

            ' The page where the ACH file is created; frmTransmit2 sets its caption for Canadian files.
            If btnCreateACHFilePage.SharedProps.Caption = "" Then btnCreateACHFilePage.SharedProps.Caption = "Go To Create ACH File Page"
            ' btnCreateACHFilePage is kept across rebuilds, so it is added again after
            ' Tools.Clear. It is the only tool here that is not from the array, and the Common
            ' Activities group refers to it by the key CreateACHFilePage.
            UltraToolbarsManager1.Tools.Add(btnCreateACHFilePage)

            ' The quick access bar is hidden when bolSuppressQAT is set, but its three tools are
            ' still added to it.
            UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = Not bolSuppressQAT
            For Each strKey As String In {"HomeQAT", "LeftQAT", "RightQAT"}
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool(strKey)
            Next
            UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = Infragistics.Win.UltraWinToolbars.QuickAccessToolbarLocation.AboveRibbon

            ' homeTab and reportsTab are kept in fields, while the Setup and HELP tabs exist only
            ' inside this call.
            homeTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("HOME")
            UltraToolbarsManager1.Ribbon.Tabs.Add(homeTab)
            reportsTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("REPORTS")
            UltraToolbarsManager1.Ribbon.Tabs.Add(reportsTab)
            Dim SettingsTab As New Infragistics.Win.UltraWinToolbars.RibbonTab("Setup")
            UltraToolbarsManager1.Ribbon.Tabs.Add(SettingsTab)
            Dim HelpTab As New Infragistics.Win.UltraWinToolbars.RibbonTab("HELP")
            UltraToolbarsManager1.Ribbon.Tabs.Add(HelpTab)

            ' The array holds triples of tab, group name and tool keys. The loop below steps by 3,
            ' so the length must stay a multiple of 3, and every key must already be in Tools.
            Dim groups As Object() = {
                homeTab, "Navigation", New String() {"Home", "BackToWelcome", "QuickStart"},
                homeTab, "Common Activities", New String() {"ImportMain", "AddManualRegular", "Edit or Delete Records", "CreateACHFilePage"},
                homeTab, "Payments", New String() {"QuickPay", "Recurring", "PreNotes"},
                homeTab, "Reversals", New String() {"TransRecordsDelete", "TransDeleteEntireImport", "TransmarkToResend", "Retransmit"},
                homeTab, "Profiles", New String() {"ProfileViewALL", "ProfileAddCEV", "ProfileImportCEV"},
                homeTab, "Email", New String() {"EmailSetup", "EmailMark", "EmailSend"},
                reportsTab, "All Reports", New String() {"Reports", "Past3Months", "ImportLogs", "TransmittalLogs"},
                reportsTab, "Quick View", New String() {"LastFileCreated", "ViewArchiveFolder"},
                SettingsTab, "Settings", New String() {"ACHSetup", "TransmitToBank", "OptionsGeneral", "Maintenance"},
                SettingsTab, "Security", New String() {"SecurityAdmin", "ChangeUserPWD", "EncryptFile"},
                SettingsTab, "Multiuser", New String() {"MigrateToSQL", "SIK"},
                HelpTab, "Support", New String() {"HelpTopics", "Website"},
                HelpTab, "License", New String() {"About", "EnterLicenseCodes"}}
            For i As Integer = 0 To groups.Length - 1 Step 3
                ' The group name serves as both the group's key and its caption.
                Dim grp As New Infragistics.Win.UltraWinToolbars.RibbonGroup(CStr(groups(i + 1)))
                grp.Caption = CStr(groups(i + 1))
                CType(groups(i), Infragistics.Win.UltraWinToolbars.RibbonTab).Groups.Add(grp)
                For Each strKey As String In CType(groups(i + 2), String())
                    grp.Tools.AddTool(strKey)
                Next
            Next

            ' The application menu lists its ten tools in the order given, from New Account
            ' through Exit.
            ACHApplicationMenu = UltraToolbarsManager1.Ribbon.ApplicationMenu2010
            For Each strKey As String In {"New Account", "OpenAccount", "DeleteAccount", "AppClone", "AppBackup", "AppRestore", "AppFix", "AppEnterLicense", "AppOptions", "ExitSoftware"}
                ACHApplicationMenu.NavigationMenu.Tools.AddTool(strKey)
            Next

            ' Database type 2 already runs on SQL Server: no migration and no file fix.
            If intDatabase = 2 Then
                UltraToolbarsManager1.Tools("MigrateToSQL").SharedProps.Enabled = False
                UltraToolbarsManager1.Tools("AppFix").SharedProps.Visible = False
            End If

            ' bolShowViewTabonRestart opens the ribbon on REPORTS instead of HOME.
            If bolShowViewTabonRestart Then
                UltraToolbarsManager1.Ribbon.SelectedTab = reportsTab
            Else
                UltraToolbarsManager1.Ribbon.SelectedTab = homeTab
            End If
            ' A new creation filter is set on every rebuild, before EndUpdate lets the ribbon
            ' draw.
            UltraToolbarsManager1.CreationFilter = New CustomCreationFilter(ArrowRemoving.Remove)
            UltraToolbarsManager1.EndUpdate()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BuildACHRibbonBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

#Region "Outlook"

    ''' <summary>
    ''' Builds an Outlook mail from the account's e-mail settings (tblPersistent2: the sending
    ''' address fldEmail_ACH_Recipients_From) and sends it, with the file attached when one is given.
    ''' </summary>
    Private Sub SendByOutlook(ByVal strSubject As String, ByVal strBody As String, ByVal strAttachment As String)
        ' SendByOutlook has no Try of its own, so a database or Outlook failure is shown by the
        ' Catch block of whichever caller ran it.
        Dim rstEmail As New ADODB.Recordset
        ' Only the first row of tblPersistent2 is read.
        rstEmail.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)
        ' Prefixing an empty string turns a database Null into an empty string, so a blank field
        ' also ends in the check below.
        Dim strTo As String = "" & rstEmail.Fields("fldEmail_ACH_Recipients_From").Value
        rstEmail.Close()
        ' With no address, the method returns before Outlook is started.
        If strTo = "" Then
            MessageBox.Show("Please enter the email address in the email setup before sending by Outlook.", "Email Setup")
            Exit Sub
        End If

        ' Outlook is reached through COM automation, so the steps below need Outlook installed on
        ' the machine.
        Dim apOutlook As New Microsoft.Office.Interop.Outlook.Application
        Dim mail As Microsoft.Office.Interop.Outlook.MailItem = apOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
        With mail
            .Subject = strSubject
            .To = strTo
            ' Plain-text format keeps the body exactly as the caller built it.
            .BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatPlain
            .Body = strBody
            ' An empty path sends the mail with no attachment, which is how the transmission
            ' notice goes out.
            If strAttachment <> "" Then .Attachments.Add(strAttachment)
            .Send()
        End With
    End Sub

    ''' <summary>
    ''' Mails the last file created (PosPayDefIssueFileName) by Outlook.
    ''' </summary>
    Public Sub ByOutlookTransmitFile()
        Try
            ' A Null file name becomes an empty string, for which File.Exists returns False, so a
            ' missing setting gives the same message as a missing file.
            Dim strFile As String = "" & rsttblPersistent.Fields("PosPayDefIssueFileName").Value
            If Not System.IO.File.Exists(strFile) Then
                MessageBox.Show("The system was unable to locate the file.  Please create a file before attempting to send.", "File does not exist")
                Exit Sub
            End If
            ' Only the file name, without its folder, appears in the subject and body; the full
            ' path is used for the attachment.
            SendByOutlook("Transmission file " & System.IO.Path.GetFileName(strFile) & " - " & straccountname,
                          "Attached is the transmission file " & System.IO.Path.GetFileName(strFile) & " for account " & straccountname & ".", strFile)
            MessageBox.Show("The transmission file has been sent by Outlook.", "Transmission File Sent")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ByOutlookTransmitFile " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a notice by Outlook that a file was transmitted, naming the file (strDynamicTransmissionNameOnly
    ''' when the host passed one) and the time.
    ''' </summary>
    Public Sub ByOutlookNotifyofTransmission()
        Try
            ' The name passed by the host comes first; the name is taken from
            ' PosPayDefIssueFileName only when that one is empty.
            Dim strFile As String = strDynamicTransmissionNameOnly
            If strFile = "" Then strFile = System.IO.Path.GetFileName("" & rsttblPersistent.Fields("PosPayDefIssueFileName").Value)
            ' The time is written on a 12-hour clock with AM or PM, and Environment.UserName names
            ' the Windows user logged on when the notice was sent.
            SendByOutlook("Notice of transmission - " & straccountname,
                          "The file " & strFile & " for account " & straccountname & " was transmitted on " & Now.ToString("MM/dd/yyyy hh:mm tt") & " by " & Environment.UserName & ".", "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ByOutlookNotifyofTransmission " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

#End Region

#Region "Menu items"

    Private Sub ACHMergeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACHMergeToolStripMenuItem1.Click
        Try
            ' As with the other host commands, a failure in the host's handler is shown here
            ' instead of being passed on.
            RaiseEvent frmMainEvent2(0, "MNUFILEACHMERGE", "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHMergeToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub mnuCreateReversalsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateReversalsToolStripMenuItem.Click
        Try
            RaiseEvent frmMainEvent2(0, "MNUEDITCREATEREVERSALS", "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuCreateReversalsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Service pack: the automatic update is the host's download; the manual one opens the update form.
    ''' </summary>
    Private Sub AutoUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoUpdateToolStripMenuItem.Click
        Try
            ' The automatic update is left entirely to the host through this command.
            RaiseEvent frmMainEvent2(0, "MNUFILEUPDATESSERVICEPACK", "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AutoUpdateToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub ManualUpdateToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualUpdateToolStripMenuItem1.Click
        Try
            ' The manual update form opens modally, blocking the main window until it closes.
            frmServicePackUpdate2.ShowDialog()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ManualUpdateToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Online meeting, first channel (Cahnnel3ToolStripMenuItem_Click is the third). The ribbon's
    ''' StartOnlineMeeting calls it; its meeting address is not in the code, so it opens nothing and,
    ''' like Channel 2, its menu item stays unjoined.
    ''' </summary>
    Private Sub PrimaryChannelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#End Region

End Class
