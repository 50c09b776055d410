' Rebuilds the main control's bank reconciliation view: it logs a startup timing entry,
' repopulates the left explorer bar, hosts the home form frmhomebr2 in the right panel, then
' shows, hides, enables or disables menu items. Those choices depend on whether an account is
' loaded, on registration, license levels and custom codes, and on flags read from the persistent
' recordsets. All of it reads and writes shared module-level state set elsewhere: the timer array,
' account name arrays, splitter distances and license flags. Order matters. The home form is added
' before its buttons and label are positioned, and with no account loaded the method returns right
' after disabling menus, so the layout, label, ribbon and shortcut steps never run. Errors go to a
' message box naming this procedure, and changes already made stay in place.
Imports System.IO.Path


Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc
Imports Infragistics.Win
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Takes no arguments and returns nothing; its whole result is the visible state of this
    ''' control, frmhomebr2 and frmrpts. It can be called again to refresh, because it clears the
    ''' explorer bar groups and the account items before adding them back.
    ''' </summary>
    Public Sub BREASYSTEPS()
        'SEE IF APPROPRIATE MENU ITEMS ARE AVAILABLE (BASED ON LICENSE ITEMS)
        'SHOW MENU ITEMS AND STARTUP DATA ACCORDINGLY
        Dim compline As String

        Try
            ' Records when this pass started in the next slot of arrTimer. The counter stops
            ' rising at 31: a value of 30 becomes 31, and from then on every call overwrites
            ' arrTimer(31), so the array must allow index 31.
            tmStartupTimer07 = System.DateTime.Now.TimeOfDay.ToString
            strTimerString = "Start of UpdateMenus (frmMainNET) - counter = " & intTimerCounter & " time: " & tmStartupTimer07
            arrTimer(intTimerCounter) = strTimerString
            If bolTimerMode = True Then
                ' In timer mode the message box blocks the rest of the menu setup until the user
                ' closes it.
                MsgBox(strTimerString)
            End If
            If intTimerCounter > 30 Then
            Else
                intTimerCounter = intTimerCounter + 1
            End If
            strTimerString = ""

            MenuStrip1.Visible = True
            ' Clearing first keeps repeated calls from stacking duplicate groups; grp2 is removed
            ' here too and re-added below.
            UltraExplorerBar1.Groups.Clear()

            Dim grp As New UltraExplorerBarGroup
            ' Each entry gets a fresh item object before it is added. The Key identifies the entry
            ' and stays fixed, while Text is only the caption shown to the user.
            Dim itm As New UltraExplorerBarItem

            grp.Key = "Bank Reconciliation"
            ' The group's key is constant, but its caption shows the current account name, so it
            ' changes whenever the account changes.
            grp.Text = straccountname
            itm.Key = "BRHome"
            itm.Text = "Home"
            itm.Settings.AppearancesSmall.Appearance.Image = My.Resources.home_32
            grp.Items.Add(itm)

            itm = New UltraExplorerBarItem
            itm.Key = "BRAddRecord"
            itm.Text = "Add a Record"
            itm.Settings.AppearancesSmall.Appearance.Image = My.Resources.pencil_32
            grp.Items.Add(itm)

            itm = New UltraExplorerBarItem
            itm.Key = "BRImportBank"
            itm.Text = "Import Bank"
            itm.Settings.AppearancesSmall.Appearance.Image = My.Resources.bank_down_32
            grp.Items.Add(itm)

            itm = New UltraExplorerBarItem
            itm.Key = "BRImportGL"
            itm.Text = "Import G/L"
            itm.Settings.AppearancesSmall.Appearance.Image = My.Resources.accounting_book_down_32
            grp.Items.Add(itm)

            itm = New UltraExplorerBarItem
            itm.Key = "BRMatchRecords"
            itm.Text = "Matching"
            itm.Settings.AppearancesSmall.Appearance.Image = My.Resources.weight_32
            grp.Items.Add(itm)

            itm = New UltraExplorerBarItem
            itm.Key = "BRUNMATCHED"
            itm.Text = "Unmatched Records"
            itm.Settings.AppearancesSmall.Appearance.Image = My.Resources.merge_cells_32
            grp.Items.Add(itm)

            itm = New UltraExplorerBarItem
            itm.Key = "BRReports"
            itm.Text = "Reports"
            itm.Settings.AppearancesSmall.Appearance.Image = My.Resources.report_info_32
            grp.Items.Add(itm)

            itm = New UltraExplorerBarItem
            itm.Key = "BRGettingStarted"
            itm.Text = "Quick Start"
            itm.Settings.AppearancesSmall.Appearance.Image = My.Resources.QuickStart32
            grp.Items.Add(itm)

            UltraExplorerBar1.Groups.Add(grp)

            Dim grp88 As New UltraExplorerBarGroup

            ' A group with no items, added as its own entry after the reconciliation group.
            grp88.Key = "Back to Welcome"
            grp88.Text = "Back to Welcome"
            UltraExplorerBar1.Groups.Add(grp88)

            ' Compared with 0, so any nonzero value leaves the Accounts group out entirely.
            If bolSuppressAccountsTab = 0 Then
                ' grp2 is a shared group object, so its old account items are cleared before being
                ' refilled.
                grp2.Items.Clear()
                grp2.Key = "ACCTS"
                grp2.Text = "Accounts"
                grp2.Settings.Style = GroupStyle.ItemsWithoutTextSmall

                UltraExplorerBar1.Groups.Add(grp2)


                'Count # of Accounts and add each account menu
                Dim intcounter As Integer = 0
                ' Uses stracctnames entries 0 through intacctcounter - 1. With intacctcounter = 3
                ' it adds entries 0, 1 and 2, and with 0 it adds none. Each account name serves as
                ' both key and caption.
                Do Until intcounter = intacctcounter
                    Dim thisacct As String = stracctnames(intcounter)
                    Dim itm6 As New UltraExplorerBarItem

                    itm6.Key = thisacct
                    itm6.Text = thisacct
                    grp2.Items.Add(itm6)
                    intcounter = intcounter + 1
                Loop

            End If


            UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.OutlookNavigationPane
            UltraExplorerBar1.Appearance.BackColor = Color.White

            'RIGHT NOW THINK WE NEED TO LOAD BANK RECONCILIATION IMMEDIATELY
            SplitContainer1.Panel2.Controls.Clear()
            ' A Form can only be added as a child control once it is no longer top-level. Without
            ' this line the Controls.Add below would throw.
            frmhomebr2.TopLevel = False
            SplitContainer1.Panel2.Controls.Add(frmhomebr2)
            frmhomebr2.Show()
            ' The home form is filled only after it is shown and docked into Panel2, so anything
            ' the fill relies on already exists.
            frmhomebr2.BRFILLEXPLORERBAR()
            frmhomebr2.Dock = DockStyle.Fill


            ' With no account loaded, almost every menu is disabled and the home form's explorer
            ' bar is hidden. The method then returns, so the license, layout, title, ribbon and
            ' shortcut steps below are skipped on this path.
            If bolisaccountloaded = 0 Then
                mnuFileACHSetup.Enabled = False
                OptionsToolStripMenuItem.Enabled = False
                MaintenanceToolStripMenuItem.Enabled = False
                PeriodsToolStripMenuItem.Enabled = False
                SecurityToolStripMenuItem.Enabled = False
                CreditCardSetupToolStripMenuItem.Enabled = False
                BAIFileConversionToolStripMenuItem.Enabled = False
                ACHFileConversionToolStripMenuItem.Enabled = False
                ACHMergeToolStripMenuItem1.Enabled = False
                EDIFileConversionToolStripMenuItem.Enabled = False
                ArchiveRestoreToolStripMenuItem.Enabled = False
                UpdatesToolStripMenuItem.Enabled = False
                MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
                EnterLicenseCodesToolStripMenuItem.Enabled = False
                EditToolStripMenuItem.Enabled = False
                ImportToolStripMenuItem.Enabled = False
                MatchingToolStripMenuItem.Visible = False
                MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
                MenuStrip1.Items("SitesToolStripMenuItem").Visible = False
                TransmitToolStripMenuItem.Enabled = False
                ReportsToolStripMenuItem.Enabled = False
                ControlPanelToolStripMenuItem.Enabled = False
                ACHMergeToolStripMenuItem.Visible = False
                QuickBooksToolStripMenuItem.Enabled = False
                mnuEmail.Enabled = False
                ReturnsToolStripMenuItem.Enabled = False
                ' Hiding the bar, whitening the panels and narrowing the splitter to 1 pixel makes
                ' the empty home form look like a single plain area.
                frmhomebr2.BREXPLORERBAR.Visible = False
                frmhomebr2.SplitContainer1.BackColor = Color.White
                frmhomebr2.SplitContainer1.Panel2.BackColor = Color.White
                frmhomebr2.SplitContainer1.SplitterWidth = 1
                ' Returns early, so items only touched further down keep whatever state they had
                ' before this call.
                Exit Sub
            Else
                ' Restores what the no-account branch changed: the visible bar, a 4-pixel splitter
                ' and the light blue panel colour.
                frmhomebr2.BREXPLORERBAR.Visible = True
                frmhomebr2.SplitContainer1.Panel2.BackColor = Color.FromArgb(191, 219, 255)
                frmhomebr2.SplitContainer1.SplitterWidth = 4
                mnuFileACHSetup.Enabled = True
                OptionsToolStripMenuItem.Enabled = True
                MaintenanceToolStripMenuItem.Enabled = True
                PeriodsToolStripMenuItem.Enabled = True
                ' When the flag is False the Security item is only hidden; its Enabled value is
                ' left as it was.
                If bolShowSecurityMenuSelection = True Then
                    SecurityToolStripMenuItem.Visible = True
                    SecurityToolStripMenuItem.Enabled = True
                Else
                    SecurityToolStripMenuItem.Visible = False
                End If
                BAIFileConversionToolStripMenuItem.Enabled = True
                ACHFileConversionToolStripMenuItem.Enabled = True
                ACHMergeToolStripMenuItem1.Enabled = True
                EDIFileConversionToolStripMenuItem.Enabled = True
                ArchiveRestoreToolStripMenuItem.Enabled = True
                UpdatesToolStripMenuItem.Enabled = True
                MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
                EnterLicenseCodesToolStripMenuItem.Enabled = True
                EditToolStripMenuItem.Enabled = True
                ImportToolStripMenuItem.Enabled = True
                MatchingToolStripMenuItem.Visible = True
                ' Visibility set here is not final: the registration block and the lines after it
                ' set the Sites entries again.
                MenuStrip1.Items("SitesToolStripMenuItem").Visible = True

                TransmitToolStripMenuItem.Enabled = True
                ReportsToolStripMenuItem.Enabled = True
                ControlPanelToolStripMenuItem.Enabled = True
                ' Site matching appears only for system custom code 242; every other value hides
                ' it.
                If rsttblSystemPersistent.Fields("SystemCustomCode").Value = 242 Then
                    SiteMatchingToolStripMenuItem.Visible = True
                Else
                    SiteMatchingToolStripMenuItem.Visible = False
                End If
                HelpToolStripMenuItem.Enabled = True
                QuickBooksToolStripMenuItem.Enabled = True
                EncryptionToolStripMenuItem.Visible = False
            End If

            ' These lines run for every loaded account, whichever way the branches above went.
            mnuImportBank.Visible = True
            mnuImportGLData.Visible = True
            ImportToolStripMenuItem.Enabled = True
            ImportToolStripMenuItem.Visible = True
            frmrpts.UnmatchRecordToolStripMenuItem.Visible = False
            QuickBooksToolStripMenuItem.Visible = True
            mnuEmail.Visible = False

            Try
                ' If the CustomCode field cannot be read, the error is swallowed and the item
                ' keeps its earlier visibility.
                If rsttblPersistent.Fields("CustomCode").Value = 246 Then
                    frmrpts.UnmarkPeriodAsReconciledToolStripMenuItem.Visible = False
                Else
                    frmrpts.UnmarkPeriodAsReconciledToolStripMenuItem.Visible = False
                End If
            Catch ex As Exception

            End Try

            ' Items from here on are hidden or disabled on every loaded-account pass, so settings
            ' made earlier for them are overridden.
            TransactionsToolStripMenuItem.Visible = False
            mnuFileACHSetup.Visible = False

            EncryptDatabaseToolStripMenuItem.Visible = False
            MenuStrip1.Items("TransmitToolStripMenuItem").Visible = False
            ProfilesCustomerEmployeesToolStripMenuItem.Visible = False
            ' The categorize item is shown only when intcustomcode is 334.
            If intcustomcode = 334 Then
                CategorizeRecordsToolStripMenuItem.Visible = True
            Else
                CategorizeRecordsToolStripMenuItem.Visible = False
            End If
            AddAnInternationalTransactionToolStripMenuItem.Visible = False
            ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = False
            EditUntransmittedRecordsToolStripMenuItem.Visible = False
            OriginationAccountsMultipleToolStripMenuItem.Visible = False
            TransfersToolStripMenuItem.Visible = False
            TransmitToBankToolStripMenuItem.Enabled = False
            TransmitToBankToolStripMenuItem1.Enabled = False
            TransmitToolStripMenuItem.Visible = False
            TransactionsCTXEDIToolStripMenuItem.Visible = False
            CustomersEmpToolStripMenuItem.Visible = False
            ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False

            ' Items looked up by name string must match the item's Name. An unmatched name gives
            ' Nothing, the property set fails, and the outer Catch ends the method.
            MenuStrip1.Items("MatchingToolStripMenuItem").Visible = True
            ToolStripSeparator7.Visible = False
            ToolStripSeparator8.Visible = False
            ToolStripSeparator9.Visible = False
            ToolStripSeparator12.Visible = False

            ABANumbersToolStripMenuItem.Visible = False

            ' A registered copy with platform 1 or 5 cannot migrate; any other platform can. An
            ' unregistered copy can always migrate.
            If bolisregistered = True Then
                Select Case strregplatform
                    Case 1, 5
                        MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
                    Case Else
                        MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
                End Select

                'check licenses...
                If intBRlicense > 1 Then
                    If bolshowadvancedrecon Then
                        MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = True
                    Else
                        MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
                    End If
                Else
                    MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
                End If

                MenuStrip1.Items("SitesToolStripMenuItem").Visible = False
                CreditCardSetupToolStripMenuItem.Visible = False

            Else
                MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
                ' Unregistered copies skip the license check, so the flag alone decides.
                If bolshowadvancedrecon Then
                    MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = True
                Else
                    MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
                End If
                MenuStrip1.Items("SitesToolStripMenuItem").Visible = True

            End If

            ' Whatever the branches above set, these Sites-related items end up hidden.
            SitesToolStripMenuItem.Visible = False
            AddEditSitesToolStripMenuItem.Visible = False
            ConsolidateToolStripMenuItem.Visible = False
            ' When classic reporting is off, three items are hidden. When it is on they are left
            ' untouched rather than shown.
            If bolshowclassicreporting = True Then

            Else
                ClassicReportingToolStripMenuItem.Visible = False
                MatchHistoricalRecordsToTheReserveToolStripMenuItem.Visible = False
                StPeriodOutOfBalanceWizardToolStripMenuItem.Visible = False
            End If

            'check system persistent values for Types/On Off and Sites On Off
            '-----------------------------------------------------------

            Try
                ' Once one field read fails, the reads after it are skipped silently. The Types
                ' and Sites flags and the Fenvivik item then keep their prior values.
                bolTypesOn_Off = rsttblPersistent.Fields("ForensicGL").Value

                bolSitesOn_Off = rsttblPersistent.Fields("fldOnSite").Value

                bolSiteAN_orNUM = rsttblPersistent.Fields("fldSiteAN_orNUM").Value

                ' Appending an empty string makes the value a String before its length is tested.
                compline = rsttblPersistent.Fields("Text1").Value & ""
                ' An empty value leaves the Fenvivik item as it was. Only an exact match of the
                ' whole string shows it.
                If Len(compline) < 1 Then
                Else
                    If compline = "FENVIVIKMASTER" Then
                        FenvivikToolStripMenuItem.Visible = True
                    Else
                        FenvivikToolStripMenuItem.Visible = False
                    End If
                End If
            Catch ex As Exception

            End Try

            ' The second Fenvivik item depends only on system custom code 321, not on the Text1
            ' field checked above.
            If intSystemCustomCode = 321 Then
                FenvivikCOVToolStripMenuItem.Visible = True
            Else
                FenvivikCOVToolStripMenuItem.Visible = False
            End If

            'STARTUP MENU ITEMS
            '---------------------------------------------------------------------------------
            frmhomebr2.cmdBRImportBank.Left = intleftbrbank
            ' Button positions are derived from the shared left offsets. With intleftbrmatch =
            ' 400, Setup sits at 220 and Help at 650.
            frmhomebr2.cmdBRImportGL.Left = intleftbrgl
            frmhomebr2.cmdBRMatch.Left = intleftbrmatch
            frmhomebr2.cmdBRSetup.Left = intleftbrmatch - 180
            frmhomebr2.cmdBRHomeHelp.Left = intleftbrmatch + 250
            ' Screens 701 to 800 pixels tall keep the designed tops. Any other height puts Setup
            ' 10 pixels below the Match button and aligns Help with it: a Match bottom of 300
            ' gives both a top of 310.
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height > 700 And System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height < 801 Then
            Else
                frmhomebr2.cmdBRSetup.Top = frmhomebr2.cmdBRMatch.Bottom + 10
                frmhomebr2.cmdBRHomeHelp.Top = frmhomebr2.cmdBRSetup.Top
            End If


            'STARTUP LABEL
            '---------------------------------------------------------------------------------
            Dim strbrtitle As String = ""
            ' Setting 1 gives the bank rec title. Setting 2 depends on the transmit flag, and
            ' every other value falls back to the ACH title.
            Select Case intSystemBRBAFSetting
                Case 1
                    strbrtitle = "Bank Rec: "
                Case 2 'ACH management
                    If bolTransmittingwithACHorPosPay = True Then
                        strbrtitle = "ACH Universal: "
                    Else
                        strbrtitle = "Bank Positive Pay: "
                    End If
                Case Else
                    strbrtitle = "ACH Universal: "
            End Select

            'NOTES IF IT'S A DEMO COPY
            '-----------------------------------------------------------------------------------
            Dim strdemofile As String = ""
            ' Registered copies get no trial note. Unregistered copies show "expired" at 0 days or
            ' fewer, the day count otherwise (5 gives "5 days left"), and a singular wording at
            ' exactly 1.
            If bolisregistered = True Then

            Else
                If inttrialdaysleft < 1 Then
                    strdemofile = " (The trial license has expired - click here to license) "
                Else
                    strdemofile = " (" & inttrialdaysleft & " days left in trial period - click here to license) "
                    If inttrialdaysleft = 1 Then
                        strdemofile = " (" & inttrialdaysleft & " day left in trial period - click here to license) "
                    End If

                End If
            End If

            If bolisregistered = True Then

            Else
                ' Fewer than 10 trial days, including expired, turns the title red. No branch sets
                ' another colour, so the label otherwise keeps the colour it had.
                If inttrialdaysleft < 10 Then
                    frmhomebr2.UltraLabel2.ForeColor = Color.Red
                Else

                End If
            End If

            ' The final title joins the mode prefix, the account label and any trial note, and it
            ' is aligned with the Import Bank button.
            frmhomebr2.UltraLabel2.Text = strbrtitle & straccountnamelabel & strdemofile
            frmhomebr2.UltraLabel2.Left = intleftbrbank


            ' Only a screen exactly 600 pixels tall narrows the main splitter to 160; other
            ' heights keep the current distance.
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height = 600 Then
                SplitContainer1.SplitterDistance = 160
            Else

            End If

            ' A 768-pixel screen falls in the 701 to 800 range, so the relative placement above
            ' was skipped and these fixed tops apply.
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height = 768 Then
                frmhomebr2.cmdBRImportBank.Top = 90
                frmhomebr2.cmdBRImportGL.Top = 90
                frmhomebr2.cmdBRMatch.Top = 315
                frmhomebr2.cmdBRSetup.Top = 460
                frmhomebr2.cmdBRHomeHelp.Top = 460

            End If

            'BACKUP, COMPACT AND REPAIR
            '----------------------------------------------------------------------------------
            BackupRestoreToolStripMenuItem.Enabled = True
            DeleteAccountToolStripMenuItem.Enabled = True
            CopySettingsDataFromAnotherAccountToolStripMenuItem.Enabled = True

            ' Access shows backup without restore. SQL Server shows both and turns off migration,
            ' overriding the earlier setting. Any other value leaves these items as they were.
            Select Case intDatabase
                Case 1 'ACCESS
                    BackupRestoreToolStripMenuItem.Visible = True
                    RestoreToolStripMenuItem.Visible = False

                Case 2 'SQL SERVER
                    BackupRestoreToolStripMenuItem.Visible = True
                    RestoreToolStripMenuItem.Visible = True
                    MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
                    RestoreToolStripMenuItem.Text = "Restore Database"
                    FixDatabasetryFirstToolStripMenuItem.Visible = False
            End Select

            UnimportableNotificationToolStripMenuItem.Visible = False
            BAIFileConversionToolStripMenuItem.Visible = True

            ' These items belong to the shared reports form frmrpts, so hiding them here also
            ' affects that form.
            frmrpts.btnUndo.Visible = False
            frmrpts.ReversalsToolStripMenuItem.Visible = False
            ReturnsToolStripMenuItem.Visible = False
            QuickBooksToolStripMenuItem.Visible = True
            ImportACHReturnFileToolStripMenuItem.Visible = False
            ACHFilesforMergingACHFilesToolStripMenuItem.Visible = False

            Try


                ' Any error in this block other than 3265 (the comment beside it says the field
                ' does not exist) ends the whole method. The ribbon, menu strip, shortcut bar,
                ' EDI and Getting Started steps below then never run.
                If rsttblPersistent2.Fields("fldPers2bool23").Value Is DBNull.Value Then
                    ' DBNull is tested first, because comparing a null field with False would
                    ' throw and reach the Catch.
                    GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
                Else
                    If rsttblPersistent2.Fields("fldPers2bool23").Value = False Then
                        GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
                    Else
                        GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = True
                    End If
                End If
            Catch ex As Exception
                ' Err is filled from the caught exception, so its number can be checked here. Only
                ' error 3265 lets the method go on.
                If Err.Number = 3265 Then 'does not exist
                Else
                    MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BREASYSTEPS " & vbNewLine & _
    Err.Description & vbNewLine & _
    "Error Number: " & Err.Number & vbNewLine & _
    "Line #: " & Erl() & vbNewLine & _
    strGlobalErrorStringEnd)
                    Exit Sub
                End If
            End Try

            mnuABANumbersToolStripMenuItem.Visible = False


            'BUILD RIBBON/REGULAR BAR
            '----------------------------------------------------------------------------------
            If bolShowRibbonBar = True Then
                ' With the ribbon on, it is built here; with it off, only the ribbon is hidden and
                ' the toolbar manager stays.
                BuildBankRecRibbonBar()
            Else
                UltraToolbarsManager1.Ribbon.Visible = False
            End If
            ' Hiding the regular menu also collapses the panel that holds it, so no empty strip
            ' remains.
            If bolShowRegularMenu = False Then
                MenuStrip1.Visible = False
                SplitContainer2.Panel1Collapsed = True
            Else
                MenuStrip1.Visible = True
                SplitContainer2.Panel1Collapsed = False
            End If

            ' Showing the shortcut bar when it is hidden reopens the left panel and restores the
            ' home form's splitter to the saved intSecondSplitter. A bar that is already visible
            ' is left alone.
            If bolShowLeftsideShortcut = True Then
                If UltraExplorerBar1.Visible = True Then

                Else
                    UltraExplorerBar1.Visible = True
                    SplitContainer1.Panel1Collapsed = False
                    frmhomebr2.SplitContainer1.SplitterDistance = intSecondSplitter
                End If
            Else
                ' To hide the bar, both splitter distances are saved and the home splitter is set
                ' to their sum, so content stays at the same screen position. With 200 and 150 it
                ' becomes 350, and showing the bar again restores 150. If the bar is already
                ' hidden, 200 plus the saved value is used.
                If UltraExplorerBar1.Visible = False Then
                    frmhomebr2.SplitContainer1.SplitterDistance = 200 + intSecondSplitter
                Else
                    intSecondSplitter = frmhomebr2.SplitContainer1.SplitterDistance
                    intMainSplitter = SplitContainer1.SplitterDistance
                    UltraExplorerBar1.Visible = False
                    SplitContainer1.Panel1Collapsed = True
                    frmhomebr2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter
                End If
            End If


            'EDI MENU OPTIONS
            '------------------------------------------------
            Try

                ' Any error here other than 3265 also exits before the migrate and Getting
                ' Started steps. A null field hides EDI. True shows it only with an ACH license of
                ' 3 or more, or when bolregistered is False. Otherwise the item keeps its earlier
                ' visibility.
                If rsttblPersistent2.Fields("fldPers2bool24").Value Is DBNull.Value Then
                    EDIFileConversionToolStripMenuItem.Visible = False
                Else
                    If rsttblPersistent2.Fields("fldPers2bool24").Value = True Then
                        ' An ACH license of 3 or more shows EDI, and so does bolregistered being
                        ' False.
                        If intACHlicense >= 3 Or bolregistered = False Then
                            EDIFileConversionToolStripMenuItem.Visible = True
                        End If
                    Else
                        EDIFileConversionToolStripMenuItem.Visible = False
                    End If
                End If
            Catch ex As Exception
                If Err.Number = 3265 Then 'does not exist
                Else
                    MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BREASYSTEPS " & vbNewLine & _
    Err.Description & vbNewLine & _
    "Error Number: " & Err.Number & vbNewLine & _
    "Line #: " & Erl() & vbNewLine & _
    strGlobalErrorStringEnd)
                    Exit Sub
                End If
            End Try
            ' These items are hidden on every pass that gets this far.
            mnuImportOriginationAccounts.Visible = False
            ACHMergeToolStripMenuItem.Visible = False
            PeriodsToolStripMenuItem.Visible = True
            mnuCreateRecurringTransactionsToolStripMenuItem.Visible = False
            mnuCreatePrenotesToolStripMenuItem.Visible = False
            mnuCreateReversalsToolStripMenuItem.Visible = False
            sepEditCreate.Visible = False
            mnuEditQuickPay.Visible = False
            ' Same platform rule as the SQL migration item: platforms 1 and 5 disable it only on
            ' registered copies.
            If bolisregistered = True Then
                Select Case strregplatform
                    Case 1, 5
                        MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = False
                    Case Else
                        MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
                End Select
            Else
                MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
            End If
            ' When bolisCitrix is True this item is disabled; when False its Enabled value is left
            ' unchanged.
            If bolisCitrix = True Then
                MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Enabled = False
            End If
            frmrpts.ChangeCurrentPeriodToolStripMenuItem1.Visible = False
            frmrpts.ChangeAndSaveCurrentPeriodToolStripMenuItem1.Visible = False
            frmrpts.mnuChangeDates.Visible = False
            ' Reached only when no earlier step exited. It opens the Getting Started view for the
            ' "BR" mode.
            If bolShowGettingStarted = True Then
                ShowGettingStarted("BR")
            End If

        Catch ex As Exception
            ' Any other failure stops the method here with a message. Nothing is undone, so menus
            ' already changed keep their new state.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BREASYSTEPS " & vbNewLine & _
        Err.Description & vbNewLine & _
        "Error Number: " & Err.Number & vbNewLine & _
        "Line #: " & Erl() & vbNewLine & _
        strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
