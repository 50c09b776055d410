' Builds the ACH working screen of the main control: it refills the left explorer bar with an ACH
' group, a back-to-welcome group and an optional accounts list, hosts frmhomeACH2 in the right
' split panel, then sets menu items, ribbon, splitters and the home label from shared flags. The
' method reads and updates shared state such as the timer log, license level, registration and
' trial counters, saved splitter distances and a persistent recordset, and it needs those filled
' before it runs. Steps run in a fixed order and later assignments override earlier ones, so where
' an item is set more than once the last setting is the one shown. When no account is loaded it
' stops after disabling most menus, and any error not handled by an inner Try shows a message and
' ends the method.
Imports System.Threading
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinToolbars
Imports Microsoft.VisualBasic.Strings
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinEditors

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "ACHEASY"
    ''' <summary>
    ''' Each call clears the explorer groups and the right panel before rebuilding, so repeated
    ''' calls do not stack duplicate groups or hosted forms.
    ''' </summary>
    Public Sub ACHEASYSteps()
622:
        Try

            'this is to keep track of the time it takes to run the timer
624:
            ' Records the start time and a description in arrTimer for the startup timing log;
            ' when bolTimerMode is set the entry is also shown in a message box.
            tmStartupTimer05 = Date.Now.TimeOfDay.ToString
626:
            strTimerString = ("Start of ACHEASYSTEPS (frmMainNET) - counter = " & intTimerCounter & " time: " & tmStartupTimer05)
628:
            arrTimer(intTimerCounter) = strTimerString
630:
            If bolTimerMode Then
632:
                MsgBox(strTimerString)
634:
            End If
636:
            ' The counter stops at 31: once it is above 30 it is no longer increased, so every
            ' later call overwrites arrTimer(31), and arrTimer must allow an index of 31. For
            ' example, counter 30 writes slot 30 and moves to 31, and all further entries land in
            ' slot 31.
            If intTimerCounter > 30 Then
638:
            Else
640:
                intTimerCounter = intTimerCounter + 1
642:
            End If
644:
            strTimerString = ""


            'begin with explorer bars
646:
            ' Clearing the groups first makes the ACH group built below Groups(0), which the
            ' hot-tracking settings near the end rely on.
            Me.UltraExplorerBar1.Groups.Clear()
648:
            MenuStrip1.Visible = True
650:
            Dim grp As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
652:
            grp.Key = "ACH"
654:
            grp.Text = "ACH Universal"
656:
            ' The later assignment is the one that stays, so the group header shows the current
            ' account name rather than the fixed product text.
            grp.Text = straccountname
658:
            Dim importtext As String = "Import Transactions"
660:
            Dim amounttext As String = "Home"
662:
            Dim transmittextstring As String = "Transmit to Bank"

664:
            Dim child1 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
666:
            ' One item variable is reused: each block creates a new item, sets its key, text and
            ' image, and adds it to the group before the next New.
            Dim child As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
668:
            child.Key = "ACHHOME"
670:
            child.Text = "Home"
672:
            child.Settings.AppearancesLarge.Appearance.Image = My.Resources.home_32
674:
            grp.Items.Add(child)

676:
            child = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
678:
            child.Key = "ADDRECORD"
680:
            child.Text = "Add A Record"
682:
            child.Settings.AppearancesSmall.Appearance.Image = My.Resources.pencil_32
684:
            grp.Items.Add(child)
686:
            child = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
688:
            child.Key = "ACHIMPORT"
690:
            child.Text = importtext
692:
            child.Settings.AppearancesSmall.Appearance.Image = My.Resources.folder_down_32
694:
            grp.Items.Add(child)
696:
            child = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
698:
            child.Key = "UNTRANS"
700:
            child.Text = "Untransmitted Records"
702:
            child.Settings.AppearancesSmall.Appearance.Image = My.Resources.ACH_untransmitted
704:
            ' Of the two images set on this item, the later one is the one it shows.
            child.Settings.AppearancesSmall.Appearance.Image = My.Resources.paypal_help_32
706:
            grp.Items.Add(child)
708:
            child = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
710:
            child.Key = "ACHTRANS"
712:
            child.Text = "Create ACH File"
714:
            child.Settings.AppearancesSmall.Appearance.Image = My.Resources.atom_32
716:
            grp.Items.Add(child)

718:
            child = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
720:
            child.Key = "ACHReports"
722:
            child.Text = "Reports"
724:
            child.Settings.AppearancesSmall.Appearance.Image = My.Resources.report_info_32
726:

            grp.Items.Add(child)
728:
            child = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
730:
            child.Key = "ACHGettingStarted"
732:
            child.Text = "Quick Start"
734:
            child.Settings.AppearancesLarge.Appearance.Image = My.Resources.QuickStart_48
736:
            grp.Items.Add(child)

738:
            ' The ACH group is added before the welcome and accounts groups, keeping it at index
            ' 0.
            UltraExplorerBar1.Groups.Add(grp)
740:
            Dim grpBackToWelcome As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
742:
            grpBackToWelcome.Key = "Back to Welcome"
744:
            grpBackToWelcome.Text = "Back to Welcome"
746:
            UltraExplorerBar1.Groups.Add(grpBackToWelcome)
748:
            ' The accounts group is built only when the tab is not suppressed; it lists one item
            ' per account name, using the name as both key and text.
            If bolSuppressAccountsTab = False Then
750:
                grp2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
752:
                grp2.Items.Clear()
754:
                grp2.Key = "ACCTS"
756:
                grp2.Text = "Accounts"
758:
                grp2.Settings.Style = CType(2, Infragistics.Win.UltraWinExplorerBar.GroupStyle)
760:
                UltraExplorerBar1.Groups.Add(grp2)
762:
                Dim intcounter As Integer
764:
                intcounter = 0
766:
                ' Walks stracctnames from index 0 up to intacctcounter - 1, so the array must hold
                ' at least intacctcounter names; with a count of 0 the group is added empty. For
                ' example, a count of 3 adds the names at indexes 0, 1 and 2.
                Do Until intcounter = intacctcounter
768:
                    Dim strTemp As String
770:
                    strTemp = stracctnames(intcounter)
772:
                    Dim grp2item As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
774:
                    grp2item.Key = strTemp
776:
                    grp2item.Text = strTemp
778:
                    grp2.Items.Add(grp2item)
780:
                    intcounter = intcounter + 1
782:
                Loop
784:
            End If
786:
            UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.OutlookNavigationPane
788:
            UltraExplorerBar1.Appearance.BackColor = Color.White
790:
            ' The right panel is emptied before the home form is added so only that form is hosted
            ' there.
            SplitContainer1.Panel2.Controls.Clear()
792:
            ' A Form must have TopLevel set to False before it can be added to another control's
            ' Controls collection; WinForms raises an error otherwise.
            frmhomeACH2.TopLevel = False
794:
            SplitContainer1.Panel2.Controls.Add(frmhomeACH2)
796:
            frmhomeACH2.Show()
798:
            ' The home form fills its own explorer bar after it is shown and before it is docked
            ' to fill the panel.
            frmhomeACH2.FillExplorerBar()
800:
            frmhomeACH2.Dock = DockStyle.Fill
802:
            ' On a primary screen 600 pixels high the left pane is narrowed to 160; other heights
            ' keep the current splitter.
            If Screen.PrimaryScreen.Bounds.Height = 600 Then
804:
                SplitContainer1.SplitterDistance = 160
806:
            Else
808:
            End If
810:
            ' Without a loaded account most menus are disabled, the home form's explorer bar is
            ' hidden and the method ends here, so the license, label, ribbon and splitter steps
            ' further down are skipped in that state.
            If bolisaccountloaded = False Then
812:
                mnuFileACHSetup.Enabled = False
814:
                OptionsToolStripMenuItem.Enabled = False
816:
                MaintenanceToolStripMenuItem.Enabled = False
818:
                PeriodsToolStripMenuItem.Enabled = False
820:
                SecurityToolStripMenuItem.Enabled = False
822:
                ReturnsToolStripMenuItem.Enabled = False
824:
                QuickBooksToolStripMenuItem.Enabled = False
826:
                mnuEmail.Enabled = False
828:
                CreditCardSetupToolStripMenuItem.Enabled = False
830:
                BAIFileConversionToolStripMenuItem.Enabled = False
832:
                ACHFileConversionToolStripMenuItem.Enabled = False
834:
                ACHMergeToolStripMenuItem1.Enabled = False
836:
                EDIFileConversionToolStripMenuItem.Enabled = False
838:
                ArchiveRestoreToolStripMenuItem.Enabled = False
840:
                UpdatesToolStripMenuItem.Enabled = False
842:
                MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
844:
                EnterLicenseCodesToolStripMenuItem.Enabled = False
846:
                EditToolStripMenuItem.Enabled = False
848:
                ImportToolStripMenuItem.Enabled = False
850:
                MatchingToolStripMenuItem.Visible = False
852:
                ' Items.Item by name returns Nothing when no item has that name, which would raise
                ' an error on this line and send control to the outer Catch.
                MenuStrip1.Items.Item("ReconciliationToolStripMenuItem").Visible = False
854:
                MenuStrip1.Items.Item("SitesToolStripMenuItem").Visible = False
856:
                TransmitToolStripMenuItem.Enabled = False
858:
                ReportsToolStripMenuItem.Enabled = False
860:
                ControlPanelToolStripMenuItem.Enabled = False
862:
                ACHMergeToolStripMenuItem.Enabled = False
864:
                frmhomeACH2.ACHEXPLORERBAR.Visible = False
866:
                frmhomeACH2.SplitContainer1.BackColor = Color.White
868:
                frmhomeACH2.SplitContainer1.SplitterWidth = 1
870:
                Exit Sub
            Else
874:
                frmhomeACH2.ACHEXPLORERBAR.Visible = True
            End If
876:
            ' From here an account is loaded: the menus disabled by the branch above are enabled
            ' again, then narrowed by license and settings.
            frmhomeACH2.SplitContainer1.BackColor = Color.White
878:
            frmhomeACH2.SplitContainer1.SplitterWidth = 1
880:
            mnuFileACHSetup.Enabled = True
882:
            OptionsToolStripMenuItem.Enabled = True
884:
            MaintenanceToolStripMenuItem.Enabled = True
886:
            PeriodsToolStripMenuItem.Enabled = True
888:
            ' The Security menu is shown and enabled only when bolShowSecurityMenuSelection is
            ' True; otherwise it is hidden.
            If bolShowSecurityMenuSelection = True Then
890:
                SecurityToolStripMenuItem.Visible = True
892:
                SecurityToolStripMenuItem.Enabled = True
894:
            Else
896:
                SecurityToolStripMenuItem.Visible = False
898:
            End If
900:
            BAIFileConversionToolStripMenuItem.Enabled = True
902:
            ACHFileConversionToolStripMenuItem.Enabled = True
904:
            ACHMergeToolStripMenuItem1.Enabled = True
906:
            EDIFileConversionToolStripMenuItem.Enabled = True
908:
            ArchiveRestoreToolStripMenuItem.Enabled = True
910:
            UpdatesToolStripMenuItem.Enabled = True
912:
            MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
914:
            EnterLicenseCodesToolStripMenuItem.Enabled = True
916:
            EditToolStripMenuItem.Enabled = True
918:
            ImportToolStripMenuItem.Enabled = True
920:
            MatchingToolStripMenuItem.Visible = False
922:
            MenuStrip1.Items.Item("ReconciliationToolStripMenuItem").Visible = False
924:
            MenuStrip1.Items.Item("SitesToolStripMenuItem").Visible = False
926:
            TransmitToolStripMenuItem.Enabled = True
928:
            ReportsToolStripMenuItem.Enabled = True
930:
            ControlPanelToolStripMenuItem.Enabled = True
932:
            ' frmrpts is a separate form whose menu items are also toggled in this method, so it
            ' must exist before this runs.
            frmrpts.ReversalsToolStripMenuItem.Visible = True
934:
            ACHMergeToolStripMenuItem.Enabled = True
936:
            HelpToolStripMenuItem.Enabled = True
938:
            ReturnsToolStripMenuItem.Enabled = True
940:
            QuickBooksToolStripMenuItem.Enabled = True
942:
            mnuEmail.Enabled = True
944:
            EncryptionToolStripMenuItem.Visible = True
946:
948:
            ' These items are hidden for the ACH screen whatever the license; several are hidden
            ' twice, once directly and once by name lookup.
            MenuStrip1.Items.Item("MatchingToolStripMenuItem").Visible = False
950:
            MenuStrip1.Items.Item("ReconciliationToolStripMenuItem").Visible = False
952:
            MenuStrip1.Items.Item("SitesToolStripMenuItem").Visible = False
954:
            CreditCardSetupToolStripMenuItem.Visible = False
956:
            mnuImportBank.Visible = False
958:
            mnuImportGLData.Visible = False
960:
            UnmatchRecordsToolStripMenuItem.Visible = False
962:
            frmrpts.UnmatchRecordToolStripMenuItem.Visible = False
964:
            frmrpts.UnmarkPeriodAsReconciledToolStripMenuItem.Visible = False
966:
            ABANumbersToolStripMenuItem.Visible = True
968:
            mnuFileACHSetup.Visible = True
970:
            TransactionsToolStripMenuItem.Visible = True
972:
            mnuImportOriginationAccounts.Visible = True
974:
            QuickBooksToolStripMenuItem.Visible = True
976:
            ' When intcustomcode is 2090 or the suppress flag is set, the getting-started controls
            ' are left as they are rather than hidden.
            If intcustomcode = 2090 Or bolSuppressGettingStartedIcons = True Then
978:
            Else
980:
                frmhomeACH2.lblGettingStarted2.Visible = True
982:
                frmhomeACH2.cmdQBLogo2.Visible = True
984:
                frmhomeACH2.cmdQBOLogo2.Visible = True
986:
                frmhomeACH2.cmdExcelLogo2.Visible = True
988:
                frmhomeACH2.cmdGettingStartedSetupCall.Visible = True
990:
                frmhomeACH2.lblQBGettingStarted.Visible = True
992:
                frmhomeACH2.lblQBOGettingStarted2.Visible = True
994:
                frmhomeACH2.lblExcelGettingStarted.Visible = True
996:
                frmhomeACH2.lblGettingStartedSetupCall.Visible = True
998:
                frmhomeACH2.lblGettingStartedCanadian.Visible = True
1000:
                frmhomeACH2.cmdCanadianLogo2.Visible = True
1002:
                ' The setup label reads either as a support-ticket offer or as a setup-call offer,
                ' chosen by bolGettingStartedIconsHelpisNowTicket.
                If bolGettingStartedIconsHelpisNowTicket = True Then
1004:
                    frmhomeACH2.lblGettingStartedSetupCall.Text = "Create a Support Ticket" & vbCrLf & "(typically two business hours)"
1006:
                Else
1008:
                    frmhomeACH2.lblGettingStartedSetupCall.Text = "Schedule a Setup Call (free)"
1010:
                End If
1012:

            End If
1014:
            ' Registered installs get menus by license level; the checks on intACHlicense are
            ' cumulative, so a level of 3 passes the greater-than-1 and greater-than-2 blocks but
            ' not the greater-than-3 block.
            If bolisregistered = True Then
1016:
                ' A platform value of 1 or 5 disables SQL migration and any other value enables
                ' it; the database check further down can disable it again.
                Select Case strregplatform
                    Case 1, 5
1018:
                        MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
1020:
                    Case Else
1022:
                        MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
1024:
                End Select
1026:
                ' Levels above 1 show the extended menus; level 1 or below hides most of them,
                ' though the untransmitted-records editor is shown in both branches.
                If intACHlicense > 1 Then
1028:
                    mnuEmail.Visible = True
1030:
                    ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = True
1032:
                    ControlPanelToolStripMenuItem.Visible = True
1034:
                    EditUntransmittedRecordsToolStripMenuItem.Visible = True

1036:
                    TransfersToolStripMenuItem.Visible = True
1038:
                    EDIFileConversionToolStripMenuItem.Visible = True
1040:
                    ACHFileConversionToolStripMenuItem.Visible = True
1042:
                    ACHMergeToolStripMenuItem1.Visible = True
1044:
                    AddAnInternationalTransactionToolStripMenuItem.Visible = True
1046:
                    ControlPanelToolStripMenuItem.Visible = True
1048:
                    BasicControlPanelToolStripMenuItem.Visible = True
1050:
                    AdvancedSoftwareIntegrationKitToolStripMenuItem.Visible = True
1052:
                    Try
1054:
                        ' The batch item follows the persistent flag fldPers2bool23: a DBNull or
                        ' False value hides it and True shows it.
                        If rsttblPersistent2.Fields("fldPers2bool23").Value Is System.DBNull.Value Then
1056:
                            GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
1058:
                        Else
1060:
                            If rsttblPersistent2.Fields("fldPers2bool23").Value = False Then
1062:
                                GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
1064:
                            Else
1066:
                                GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = True
1068:
                            End If
1070:
                        End If
1072:
                    Catch ex As Exception
1074:
                        ' Error 3265 here hides the batch item without a message, and the menu,
                        ' label, ribbon and splitter steps below still run. Any other error shows
                        ' the message and ends the method.
                        If Err.Number = 3265 Then
1076:
                            GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
                        Else
1080:
                        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHEASYSteps " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl & vbCrLf & strGlobalErrorStringEnd)
1082:
                        Exit Sub
                        End If
                    End Try

1088:
                    ' These return-file and merge items are shown only on the above-1 path; the
                    ' Else branch hides them.
                    ReturnsToolStripMenuItem.Visible = True
1090:
                    QuickBooksToolStripMenuItem.Visible = True
1092:
                    ImportACHReturnFileToolStripMenuItem.Visible = True
1094:
                    ACHFilesforMergingACHFilesToolStripMenuItem.Visible = True
1096:
                Else
1098:
                    mnuEmail.Visible = False
1100:
                    ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = False
1102:
                    ControlPanelToolStripMenuItem.Visible = False
1104:
                    EditUntransmittedRecordsToolStripMenuItem.Visible = True

1106:
                    TransfersToolStripMenuItem.Visible = False
1108:
                    EDIFileConversionToolStripMenuItem.Visible = False
1110:
                    ACHFileConversionToolStripMenuItem.Visible = False
1112:
                    ACHMergeToolStripMenuItem1.Visible = False
1114:
                    ToolStripSeparator8.Visible = False
1116:
                    ToolStripSeparator9.Visible = False
1118:
                    ToolStripSeparator15.Visible = False
1120:
                    AddAnInternationalTransactionToolStripMenuItem.Visible = False
1122:
                    AddAnInternationalTransactionToolStripMenuItem.Visible = False
1124:
                    ReturnsToolStripMenuItem.Visible = False
1126:
                    ACHFilesforMergingACHFilesToolStripMenuItem.Visible = False
1128:
                    ImportACHReturnFileToolStripMenuItem.Visible = False
1130:
                    ACHMergeToolStripMenuItem.Visible = False
1132:
                End If
1134:
                ' E-mail can reappear on a level-1 license when bolEmailAddedToStandardACH is set,
                ' overriding the hide in the block above.
                If bolEmailAddedToStandardACH = True Or intACHlicense > 1 Then
1136:
                    mnuEmail.Visible = True
1138:
                End If
1140:
                ' Above level 2 adds multiple origination accounts and custom import setup; the
                ' ACH-with-returns item is hidden on both sides.
                If intACHlicense > 2 Then
1142:
                    OriginationAccountsMultipleToolStripMenuItem.Visible = True
1144:
                    ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
1146:
                    CustomImportMenuSetupToolStripMenuItem.Visible = True
1148:
                    ToolStripSeparator10.Visible = True
1150:
                    ToolStripSeparator8.Visible = True
1152:
                    ToolStripSeparator9.Visible = True
1154:
                    ToolStripSeparator7.Visible = True
1156:
                    EDIFileConversionToolStripMenuItem.Visible = True
1158:
                    mnuImportOriginationAccounts.Visible = True
1160:
                Else
1162:
                    OriginationAccountsMultipleToolStripMenuItem.Visible = False
1164:
                    ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
1166:
                    CustomImportMenuSetupToolStripMenuItem.Visible = False
1168:
                    ToolStripSeparator9.Visible = False
1170:
                    ToolStripSeparator15.Visible = False
1172:
                    mnuImportOriginationAccounts.Visible = False
1174:
                End If
1176:
                ' Only above level 3 is the CTX/EDI transactions item shown; lower levels hide it.
                If intACHlicense > 3 Then
1178:
                    TransactionsCTXEDIToolStripMenuItem.Visible = True

1180:
                    EDIFileConversionToolStripMenuItem.Visible = True
1182:
                Else
1184:
                    TransactionsCTXEDIToolStripMenuItem.Visible = False
1186:
                End If
1188:
            Else
                'the license installed is probably the 30 day trial
1190:
                ' An unregistered install shows most of the higher-level menus and always enables
                ' SQL migration, subject to the later database check.
                MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
1192:
                ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = True
1194:
                ControlPanelToolStripMenuItem.Visible = True
1196:
                OriginationAccountsMultipleToolStripMenuItem.Visible = True
1198:
                TransfersToolStripMenuItem.Visible = True
1200:
                ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
1202:
                mnuEmail.Visible = True
1204:
                TransactionsCTXEDIToolStripMenuItem.Visible = True
1206:
                EDIFileConversionToolStripMenuItem.Visible = True
1208:
                EditUntransmittedRecordsToolStripMenuItem.Visible = True
1210:
                ToolStripSeparator7.Visible = True
1212:
                ToolStripSeparator8.Visible = True
1214:
                ToolStripSeparator9.Visible = True
1216:
                ToolStripSeparator12.Visible = True
1218:
                AddAnInternationalTransactionToolStripMenuItem.Visible = True
1220:
                BasicControlPanelToolStripMenuItem.Visible = True
1222:
                AdvancedSoftwareIntegrationKitToolStripMenuItem.Visible = True
1224:
                Try
1226:
                    ' Same fldPers2bool23 rule and the same error handling as in the registered
                    ' branch.
                    If rsttblPersistent2.Fields("fldPers2bool23").Value Is System.DBNull.Value Then
1228:
                        GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
1230:
                    Else
1232:
                        If rsttblPersistent2.Fields("fldPers2bool23").Value = False Then
1234:
                            GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
1236:
                        Else
1238:
                            GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = True
1240:
                        End If
1242:
                    End If
1244:
                Catch ex As Exception
1246:
                    If Err.Number = 3265 Then
1248:
                        GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
                    Else
1252:
                    MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHEASYSteps " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl & vbCrLf & strGlobalErrorStringEnd)
1254:
                    Exit Sub
                    End If
                End Try

1260:
                ReturnsToolStripMenuItem.Visible = True
1262:
                QuickBooksToolStripMenuItem.Visible = True
1264:
                ImportACHReturnFileToolStripMenuItem.Visible = True
1266:
                ACHFilesforMergingACHFilesToolStripMenuItem.Visible = True
1268:

            End If
1270:
            ' The settings from here on apply to every loaded account whatever its license.
            EmailToolStripMenuItem.Visible = False
1272:
            ' Classic reporting is only ever hidden here; when the flag is True its current
            ' visibility is left unchanged.
            If bolshowclassicreporting = True Then
1274:
            Else
1276:
                ClassicReportingToolStripMenuItem.Visible = False
1278:
            End If
1280:
            CategorizeRecordsToolStripMenuItem.Visible = False
1282:
            ProfilesCustomerEmployeesToolStripMenuItem.Visible = True
1284:
            TransmitToBankToolStripMenuItem.Enabled = True
1286:
            TransmitToBankToolStripMenuItem1.Enabled = True
1288:
            TransmitToolStripMenuItem.Visible = True
1290:
            CustomersEmpToolStripMenuItem.Visible = True
1292:
            Me.UltraExplorerBar1.ShowDefaultContextMenu = False
1294:
            UltraExplorerBar1.NavigationPaneExpansionMode = CType(0, Infragistics.Win.UltraWinExplorerBar.NavigationPaneExpansionMode)
1296:
            Me.UltraExplorerBar1.CreationFilter = Nothing
1298:
            UltraExplorerBar1.Focus()
1300:
            ' Groups(0) is the ACH group added first above, so hot tracking and its highlight
            ' colors apply to that group's items; the active-item and header colors below are set
            ' on the whole bar.
            Me.UltraExplorerBar1.Groups(0).ItemSettings.HotTracking = DefaultableBoolean.[True]
1302:
            Me.UltraExplorerBar1.Groups(0).ItemSettings.HotTrackStyle = CType(3, Infragistics.Win.UltraWinExplorerBar.ItemHotTrackStyle)
1304:
            Me.UltraExplorerBar1.Groups(0).ItemSettings.AppearancesSmall.HotTrackAppearance.BackColor = Color.FromArgb(191, 219, 255)
1306:
            Me.UltraExplorerBar1.Groups(0).ItemSettings.AppearancesSmall.HotTrackAppearance.BackColor2 = Color.FromArgb(191, 219, 255)
1308:
            Me.UltraExplorerBar1.ItemSettings.AppearancesSmall.ActiveAppearance.BackColor = Color.FromArgb(191, 219, 255)
1310:
            UltraExplorerBar1.GroupSettings.AppearancesLarge.ActiveHeaderAppearance.BackColor = Color.FromArgb(191, 219, 255)
1312:
            UltraExplorerBar1.GroupSettings.AppearancesLarge.NavigationPaneHeaderAppearance.BackColor = Color.FromArgb(191, 219, 255)
1314:
            ' The home buttons take their saved left offsets every time, but their top offsets are
            ' applied only when the saved import top is above 0; that one value gates all six
            ' tops.
            frmhomeACH2.cmdACHImport.Left = intleftachimport
1316:
            frmhomeACH2.cmdACHSetup.Left = intleftachsetup
1318:
            frmhomeACH2.cmdACHCREATEFILE.Left = intleftachcreate
1320:
            frmhomeACH2.cmdACHADD.Left = intleftachadd
1322:
            frmhomeACH2.cmdHomeQBOE.Left = intleftachQBOE
1324:
            frmhomeACH2.cmdACHHomeHelp.Left = intleftachHomeHelp
1326:
            If intTopachimport > 0 Then
1328:
                frmhomeACH2.cmdACHImport.Top = intTopachimport
1330:
                frmhomeACH2.cmdACHSetup.Top = intTopachsetup
1332:
                frmhomeACH2.cmdACHCREATEFILE.Top = intTopachcreate
1334:
                frmhomeACH2.cmdACHADD.Top = intTopachadd
1336:
                frmhomeACH2.cmdHomeQBOE.Top = intTopachQBOE
1338:
                frmhomeACH2.cmdACHHomeHelp.Top = intTopachHomeHelp
1340:

            End If
1342:
            'need to set the welcome screen, so that the system setting can be other than ACH
            Dim strHomePageSystem As String
1344:
            ' The home label starts with a prefix chosen by intSystemBRBAFSetting: 1 gives the
            ' Bank Rec prefix, 2 gives the ACH or Positive Pay prefix depending on
            ' bolTransmittingwithACHorPosPay, and any other value gives the ACH prefix.
            strHomePageSystem = ""
1346:
            Select Case intSystemBRBAFSetting
                Case 1
1348:
                    strHomePageSystem = "Bank Rec: "
1350:
                Case 2
1352:
                    If bolTransmittingwithACHorPosPay = True Then
1354:
                        strHomePageSystem = "ACH Universal: "
1356:
                    Else
1358:
                        strHomePageSystem = "Bank Positive Pay: "
1360:
                    End If
1362:
                Case Else
1364:
                    strHomePageSystem = "ACH Universal: "
1366:
            End Select
1368:

1370:
            Dim strtrialtext As String
            strtrialtext = ""
1372:
            ' Trial text is added only when unregistered: 0 or fewer days reads as expired,
            ' exactly 1 uses the singular "day", and any other count is shown as is, e.g. 12 gives
            ' " (12 days left in trial period - click here to license) ".
            If bolisregistered = True Then
1374:
            Else
1376:
                If inttrialdaysleft < 1 Then
1378:
                    strtrialtext = " (The trial license has expired - click here to license) "
1380:
                Else
1382:
                    strtrialtext = " (" & inttrialdaysleft & " days left in trial period - click here to license) "
1384:
                    If inttrialdaysleft = 1 Then
1386:
                        strtrialtext = " (" & inttrialdaysleft & " day left in trial period - click here to license) "
1388:
                    End If
1390:
                End If
1392:
            End If
1394:
            ' Below 10 days, including an expired trial, the label turns red; nothing in this
            ' method sets it back to another color.
            If bolisregistered = True Then
1396:
            Else
1398:
                If inttrialdaysleft < 10 Then
1400:
                    frmhomeACH2.UltraLabel2.ForeColor = Color.Red
1402:
                Else
1404:
                End If
1406:
            End If
1408:
            ' Example: setting 1 on a registered install gives "Bank Rec: " followed by
            ' straccountnamelabel with no suffix; an unregistered install with 5 days left appends
            ' the plural trial suffix and the text is red.
            frmhomeACH2.UltraLabel2.Text = strHomePageSystem & straccountnamelabel & strtrialtext
1410:
            ' The label is aligned with the setup button's left offset.
            frmhomeACH2.UltraLabel2.Left = intleftachsetup

1412:
            ' On a primary screen 768 pixels high the setup and help buttons move to top 470,
            ' replacing any saved tops applied above.
            If Screen.PrimaryScreen.Bounds.Height = 768 Then
1414:
                frmhomeACH2.cmdACHSetup.Top = 470
1416:
                frmhomeACH2.cmdACHHomeHelp.Top = 470
1418:
            End If
1420:
            BackupRestoreToolStripMenuItem.Enabled = True
1422:
            DeleteAccountToolStripMenuItem.Enabled = True
1424:
            CopySettingsDataFromAnotherAccountToolStripMenuItem.Enabled = True
1426:
            ' An intDatabase of 1 or 2 shows backup and restore; 2 also disables SQL migration,
            ' overriding the platform check above, renames restore and hides the fix-database
            ' item; other values leave these items as they were.
            Select Case intDatabase
                Case 1
1428:
                    BackupRestoreToolStripMenuItem.Visible = True
1430:
                    RestoreToolStripMenuItem.Visible = True
1432:
                Case 2
1434:
                    BackupRestoreToolStripMenuItem.Visible = True
1436:
                    RestoreToolStripMenuItem.Visible = True
1438:
                    MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
1440:
                    RestoreToolStripMenuItem.Text = "Restore Database"
1442:
                    FixDatabasetryFirstToolStripMenuItem.Visible = False
1444:
            End Select
1446:
            ConsolidateToolStripMenuItem.Visible = False
1448:
            UnimportableNotificationToolStripMenuItem.Visible = False
1450:
            If bolShowBAI2Excel = False Then
1452:
                BAIFileConversionToolStripMenuItem.Visible = False
1454:
            Else
1456:
                BAIFileConversionToolStripMenuItem.Visible = True
1458:
            End If
1460:
            ' Transfers and separator 8 are hidden here in every case, so the visibility the
            ' license blocks gave them does not last.
            TransfersToolStripMenuItem.Visible = False
1462:
            ToolStripSeparator8.Visible = False
1464:
            frmrpts.btnUndo.Visible = False
1466:
            ' The ribbon is built only when bolShowRibbonBar is set; otherwise it is hidden and
            ' BuildACHRibbonBar is not called.
            If bolShowRibbonBar = True Then
1468:
                BuildACHRibbonBar()
1470:
            Else
1472:
                UltraToolbarsManager1.Ribbon.Visible = False
1474:
            End If
1476:
            ' MenuStrip1 was made visible at the start; here it is hidden again, with its panel
            ' collapsed, when the regular menu is turned off.
            If bolShowRegularMenu = True Then
1478:
                MenuStrip1.Visible = True
1480:
                SplitContainer2.Panel1Collapsed = False
1482:
            Else
1484:
                MenuStrip1.Visible = False
1486:
                SplitContainer2.Panel1Collapsed = True
1488:
            End If
1490:
            ' Showing or hiding the left shortcut bar moves width into the home form's inner
            ' splitter. Hiding a visible bar first saves both distances and then widens the inner
            ' pane by the left width, e.g. inner 300 and main 180 give 480; showing it again
            ' restores the inner distance to the saved 300.
            If bolShowLeftsideShortcut = True Then
1492:
                If UltraExplorerBar1.Visible = True Then
1494:
                Else
1496:
                    UltraExplorerBar1.Visible = True
1498:
                    SplitContainer1.Panel1Collapsed = False
1500:
1502:
                    frmhomeACH2.SplitContainer1.SplitterDistance = intSecondSplitter
1504:
                End If
1506:
            Else
1508:
                ' When the bar is already hidden, the inner distance becomes 200 plus the saved
                ' inner distance, for example 500 when 300 was saved.
                If UltraExplorerBar1.Visible = False Then
1510:
                    frmhomeACH2.SplitContainer1.SplitterDistance = 200 + intSecondSplitter
1512:
                Else
1514:
                    intSecondSplitter = frmhomeACH2.SplitContainer1.SplitterDistance
1516:
                    intMainSplitter = SplitContainer1.SplitterDistance
1518:
                    UltraExplorerBar1.Visible = False
1520:
                    SplitContainer1.Panel1Collapsed = True
1522:
                    frmhomeACH2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter
1524:
                End If
1526:
            End If
1528:
            ' fldPers2bool24 sets the EDI conversion item last: DBNull or False hides it; True
            ' shows it only when the license level is at least 3 or bolregistered is False,
            ' otherwise the visibility from the license blocks stands.
            Try
1530:
                If rsttblPersistent2.Fields("fldPers2bool24").Value Is System.DBNull.Value Then
1532:
                    EDIFileConversionToolStripMenuItem.Visible = False
1534:
                Else
1536:
                    If rsttblPersistent2.Fields("fldPers2bool24").Value = True Then
1538:
                        If intACHlicense >= 3 Or bolregistered = False Then
1540:
                            EDIFileConversionToolStripMenuItem.Visible = True
1542:
                        End If
1544:

                    Else
1546:
                        EDIFileConversionToolStripMenuItem.Visible = False
1548:
                    End If
1550:
                End If

1552:
            Catch ex As Exception
1554:
                ' Same handling as the earlier persistent-flag checks, applied to the EDI item.
                If Err.Number = 3265 Then
1556:
                    EDIFileConversionToolStripMenuItem.Visible = False
                Else
1560:
                MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHEASYSteps " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl & vbCrLf & strGlobalErrorStringEnd)
1562:
                Exit Sub
                End If
            End Try
1568:
            mnuABANumbersToolStripMenuItem.Visible = True
1570:
            ' Periods is hidden for the ACH screen even though it was enabled above.
            PeriodsToolStripMenuItem.Visible = False
1572:
            mnuCreateRecurringTransactionsToolStripMenuItem.Visible = True
1574:
            mnuCreatePrenotesToolStripMenuItem.Visible = True
1576:
            mnuCreateReversalsToolStripMenuItem.Visible = True
1578:
            sepEditCreate.Visible = True
1580:
            mnuEditQuickPay.Visible = True
1582:
            ' The Remote Desktop migration item follows the same platform rule as SQL migration: 1
            ' or 5 disables it, while other values and unregistered installs enable it.
            If bolisregistered = True Then
1584:
                Select Case strregplatform
                    Case 1, 5
1586:
                        MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = False
1588:
                    Case Else
1590:
                        MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
1592:
                End Select
            Else
1594:
                MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
1596:
            End If
1598:
            ' This check only disables; when bolisCitrix is False the item's enabled state is left
            ' as it was.
            If bolisCitrix = True Then
1600:
                MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Enabled = False
1602:
            End If
1604:
            ' The report form's period-change items are shown only when the method reaches this
            ' point; an earlier error or the no-account exit leaves them as they were.
            frmrpts.ChangeAndSaveCurrentPeriodToolStripMenuItem1.Visible = True
1606:
            frmrpts.mnuChangeDates.Visible = True
1608:
        Catch ex As Exception
1610:
            ' Any error not handled by an inner Try reports the procedure name and Err details,
            ' then leaves the method with the remaining steps undone.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHEASYSteps " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl & vbCrLf & strGlobalErrorStringEnd)
1612:
            Exit Sub
        End Try
    End Sub

#End Region
End Class
