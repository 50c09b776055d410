' Handles every click on the main control's ribbon toolbar. A back/forward history is kept in the
' strBack00–strBack04 and strForward01–strForward04 fields, and the LeftQAT and RightQAT tools can
' replace the clicked key with an earlier key, so the earlier action runs again. The final key
' then picks one action. It opens a modal form, loads a named report through strrptnamefrmmainNET
' and SHOWRPTS, calls an existing menu handler, or raises frmMainEvent2 with a command string for
' the host to handle. Display toggles are written to the open persistent recordsets so they last
' past a restart. Any runtime error is reported in a message box before the click ends.
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Windows.Forms.Application
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Imports System.Drawing.Drawing2D
Imports Infragistics.Win.UltraWinToolbars
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinExplorerBar
Imports Microsoft.Win32.Registry
Imports System.ComponentModel

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The first Select Case only updates the history and may rewrite strToolKey. The second Select
    ''' Case acts on the key as it stands after that. So going back or forward replays the earlier
    ''' tool's action rather than doing anything of its own.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick1(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        ' A runtime error in either Select jumps to the handler at the end. The handler shows the
        ' error description, the error number and the statement label from Erl, then resumes at
        ' the exit label, so a failed action only ends this click.
        On Error GoTo UltraToolbarsManager1_ToolClick1_Error

        ' The key is copied into a local so the history logic can swap it without touching e.Tool.
        ' Before any dispatch, when intDatabase is 2 and bolCheckforAnotherUser is set, the host
        ' is asked to check for another user. This happens on every click, including the history
        ' tools.
        Dim strToolKey As String = e.Tool.Key
96:     If intDatabase = 2 And bolCheckforAnotherUser Then
98:         RaiseEvent frmMainEvent2(0, "CheckForAnotherUser", "")
        End If

100:    Select Case strToolKey

            ' Back: strBack00 holds the current key and strBack01 to strBack04 hold the earlier
            ' ones. Example: strBack00 = "Home", strBack01 = "Reports", no forward entries.
            ' Afterwards strForward01 = "Home", strBack00 = "Reports", strBack01 takes the old
            ' strBack02, strBack04 is emptied, and "Reports" is dispatched. An empty strBack01
            ' means there is nothing to go back to, so the click ends here.
            Case "LeftQAT"
102:            If Len(strBack01.ToString) < 1 Then Exit Sub
104:            strForward04 = strForward03
106:            strForward03 = strForward02
108:            strForward02 = strForward01
110:            strForward01 = strBack00
112:            strToolKey = strBack01
114:            strBack00 = strBack01
116:            strBack01 = strBack02
118:            strBack02 = strBack03
120:            strBack03 = strBack04
122:            strBack04 = ""
            ' Forward mirrors Back. The current key is pushed onto the back stack, strForward01
            ' becomes current and is dispatched, and the forward entries move down one so
            ' strForward04 ends up empty. The old strBack04 is overwritten, so at most five back
            ' entries survive. An empty strForward01 ends the click with no action.
            Case "RightQAT"
124:            If Len(strForward01.ToString) < 1 Then Exit Sub
126:            strBack04 = strBack03
128:            strBack03 = strBack02
130:            strBack02 = strBack01
132:            strBack01 = strBack00
134:            strToolKey = strForward01
136:            strBack00 = strForward01
138:            strForward01 = strForward02
140:            strForward02 = strForward03
142:            strForward03 = strForward04
144:            strForward04 = ""
            ' Any other key becomes the new current entry. The oldest back entry is dropped and
            ' the forward entries are left untouched. When strBack00 and strBack01 hold the same
            ' key, the tool was clicked twice in a row. The toasts below then explain how to
            ' finish that task, and the action itself still runs in the second Select.
            Case Else
146:            strBack04 = strBack03
148:            strBack03 = strBack02
150:            strBack02 = strBack01
152:            strBack01 = strBack00
154:            strBack00 = strToolKey

166:            If (strBack00 = "TransRecordsDelete" And strBack01 = "TransRecordsDelete") Or (strBack00 = "TransRecordsDeleteQB" And strBack01 = "TransRecordsDeleteQB") Then
168:                DevComponents.DotNetBar.ToastNotification.Show(Me, _
 "Select records, then click the red X on the toolbar.", My.Resources.Delete, 6000, eToastGlowColor.Red, eToastPosition.TopCenter)
                End If

170:            If (strBack00 = "SelectReversal" And strBack01 = "SelectReversal") Or (strBack00 = "SelectReversalQB" And strBack01 = "SelectReversalQB") Then
172:                DevComponents.DotNetBar.ToastNotification.Show(Me, _
"Select records, then click the word 'Reversals' on the reports menu bar below.", Nothing, 6000, eToastGlowColor.Red, eToastPosition.TopCenter)

                End If

174:            If strBack00 = "DeleteEntireImport" And strBack01 = "DeleteEntireImport" Then

176:                DevComponents.DotNetBar.ToastNotification.Show(Me, _
"Select the import, then click the red X on the toolbar.", My.Resources.Delete, 6000, eToastGlowColor.Red, eToastPosition.TopCenter)

                End If

178:            If (strBack00 = "TransDeleteEntireImport" And strBack01 = "TransDeleteEntireImport") Or (strBack00 = "TransDeleteEntireImportQB" And strBack01 = "TransDeleteEntireImportQB") Then

180:                DevComponents.DotNetBar.ToastNotification.Show(Me, _
"Select the import, then click the red X on the toolbar.", My.Resources.Delete, 6000, eToastGlowColor.Red, eToastPosition.TopCenter)

                End If

182:            If (strBack00 = "UnmatchRecords" And strBack01 = "UnmatchRecords") Then

184:                DevComponents.DotNetBar.ToastNotification.Show(Me, _
"Select records, then click the unmatch icon on the toolbar below.", Nothing, 6000, eToastGlowColor.Red, eToastPosition.TopCenter)

                End If

186:            If (strBack00 = "TransmarkToResend" And strBack01 = "TransmarkToResend") Then

188:                DevComponents.DotNetBar.ToastNotification.Show(Me, _
"Select records, then click the resend icon on the toolbar below.", My.Resources.Undo, 6000, eToastGlowColor.Red, eToastPosition.TopCenter)
                End If
        End Select

192:    Select Case strToolKey

            ' ShowDialog blocks until the configuration form closes, so nothing after it in this
            ' click runs while the form is open.
            Case "MigrateSQLSMO"
194:            frmSQLConfigurationNET2.ShowDialog()

            ' Same modal pattern as the migration form, for the SSH form.
            Case "SSH"
196:            frmSSH2a.ShowDialog()

            ' The import commands that follow are raised to the host first. RaiseEvent calls the
            ' handlers synchronously, so ShowHOME runs only after the host has handled the import
            ' and then returns the view to the home screen.
            Case "SFTP" 'FTP and SFTP are the same in this context
198:            RaiseEvent frmMainEvent2(0, "MNU_SFTP", "")
200:            ShowHOME()

            Case "ImportBAIBRBank"
202:            RaiseEvent frmMainEvent2(0, "ImportBAIBRBank", "")
204:            ShowHOME()

            Case "ImportBAIBRGL"
206:            RaiseEvent frmMainEvent2(0, "ImportBAIBRGL", "")
208:            ShowHOME()

            Case "ImportBAIGL"
210:            RaiseEvent frmMainEvent2(0, "MNUIMPORTBAIFILEFROMBPP", "")
212:            ShowHOME()

            Case "ImportACHBRBank"
214:            RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILBRBANK", "")
216:            ShowHOME()

            Case "ImportACHGL"
218:            RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILGL", "")
220:            ShowHOME()

            ' Two ribbon keys map to one host command here, and the same holds for the pair in the
            ' next case.
            Case "ImportMainGL", "ImportDefaultGL"
222:            RaiseEvent frmMainEvent2(0, "MNUIMPORTGLDATA", "")
224:            ShowHOME()

            Case "ImportMain", "ImportDefault"
226:            RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONS", "")
228:            ShowHOME()

            Case "ImportACH"
230:            RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")
232:            ShowHOME()

            Case "ImportBAI"
234:            RaiseEvent frmMainEvent2(0, "MNUIMPORTBAIFILE", "")
236:            ShowHOME()

            ' Sites, Rules and CategoryTypes each open their form modally and raise no event.
            Case "Sites"
244:            frmSites2.ShowDialog()

            Case "Rules"
246:            frmcategorizerecordsvb5.ShowDialog()

            Case "DeleteLastImportDropDown", "DeleteLastImport"
248:            MsgBox("Delete Last Import")

            ' Unlike the import cases above, these commands leave the current view in place
            ' because no ShowHOME follows.
            Case "ImportMerchantNumbers"
250:            RaiseEvent frmMainEvent2(0, "ImportMerchantNumbers", "")

            Case "CategoryTypes"
252:            frmCategoryTypes5.ShowDialog()

            Case "SiteLookupTable"
254:            RaiseEvent frmMainEvent2(0, "MNUSITESSITESETUP", "")

            Case "GlobalAutomation"
256:            RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONGLOBAL", "")

            ' Opens the reports screen with an empty report name. Both filter combos are set
            ' before cmdRun_Click is called directly, so the run uses "All Records" over "Last 3
            ' Months". The TransRecordsDelete case repeats this sequence when intDatabase is 1.
            Case "TransmarkToResend"
258:            strrptnamefrmmainNET = ""
260:            SHOWRPTS()
262:            frmrpts.Combo1.Text = "All Records"
264:            frmrpts.Combo2.Text = "Last 3 Months"
266:            frmrpts.cmdRun_Click(sender, e)

            ' Switches the ribbon to the reports tab, clears the report name and hides command1 on
            ' frmrpts before the reports screen is shown.
            Case "HomeReports"
268:            UltraToolbarsManager1.Ribbon.SelectedTab = reportsTab
270:            strrptnamefrmmainNET = ""
272:            frmrpts.command1.Visible = False
274:            SHOWRPTS()

            ' Each of the web cases hands a fixed page address to Process.Start and does nothing
            ' else.
            Case "BuyNow"
276:            Process.Start("http://www.daldalix.example/ACH/ACH-pricing.aspx")

            Case "BuyNowBR"
278:            Process.Start("http://www.daldalix.example/Bank-Reconciliation/bank-reconciliation-pricing.aspx")

            Case "BuyNowBPP"
280:            Process.Start("http://www.daldalix.example/Positive-Pay/positive-pay-pricing.aspx")

            ' Site_Maint raises the same site setup command as SiteLookupTable.
            Case "Site_Maint"
282:            RaiseEvent frmMainEvent2(0, "MNUSITESSITESETUP", "")

            ' Raises two commands in order: matching first, reviews second.
            Case "MatchingWindowATM"
284:            RaiseEvent frmMainEvent2(0, "MNUMATCHINGSYSTEMMATCHING", "")
286:            RaiseEvent frmMainEvent2(0, "MNUMATCHINGREVIEWS", "")

            ' Embeds the manual matching form in the right panel instead of opening a separate
            ' window. WinForms refuses to add a form to a control collection while TopLevel is
            ' True, so the flag is cleared first. Clearing Panel2 removes the view that was there
            ' before, so only one embedded form is shown at a time.
            Case "MatchingWindowOnly"
288:            frmhomenet2.TopLevel = False
292:            frmManualMatchingNET2.TopLevel = False
294:            SplitContainer1.Panel2.Controls.Clear()
296:            SplitContainer1.Panel2.Controls.Add(frmManualMatchingNET2)
297:            frmManualMatchingNET2.Show()
            ' Docking after Show makes the form fill the panel. The three calls after it reset the
            ' form's layouts, reload its grids and reset its totals before the user works with it.
            frmManualMatchingNET2.Dock = DockStyle.Fill


298:            frmManualMatchingNET2.ClearLayouts()
300:            frmManualMatchingNET2.RefreshGrids()
302:            frmManualMatchingNET2.ResetTotals()

            ' The value put in strrptnamefrmmainNET chooses what SHOWRPTS loads. Most report cases
            ' below follow this two-step pattern.
            Case "UnmatchRecords"
304:            strrptnamefrmmainNET = "UNMATCHRECS"
306:            SHOWRPTS()

            Case "OptionsTest"
308:            frmOptionNET33.ShowDialog()

            Case "TileTest"

            ' Both keys raise the same international add command as AddManualIAT further down.
            Case "splitAddRecordsIAT", "SettingsIAT"
310:            RaiseEvent frmMainEvent2(0, "MNUACHADDINTERNATIONAL", "")

            Case "MatchingRules"
316:            ShowBankRecOptions()

            Case "Import CSV or Excel No ProfilesGL"
318:            RaiseEvent frmMainEvent2(0, "MNUIMPORTGLDATA", "")

            ' The report cases from here to UnmatchedRecords either raise a host command or set a
            ' report name for SHOWRPTS.
            Case "RecReport"
320:            RaiseEvent frmMainEvent2(0, "MNURECONCILIATIONREPORT", "")

            Case "UnmarkPeriod"
322:            strrptnamefrmmainNET = "Unmark Reconciled Periods"
324:            SHOWRPTS()

            Case "DisplayPeriods"
326:            strrptnamefrmmainNET = "Periods"
328:            SHOWRPTS()

            Case "UnmatchedRecords"
330:            strrptnamefrmmainNET = "BRUNMATCHED"
332:            SHOWRPTS()

            ' Two keys share one manual matching helper. MatchingWindowOnly, by contrast, embeds
            ' the form itself.
            Case "MatchingWindow", "MatchingWindowALL"
334:            ShowBankRecManualMatching()

            ' Three bank import keys share BRIMPORTBANK, and no ShowHOME follows.
            Case "ImportBank", "ImportMainBRBank", "ImportDefaultBRBank"
336:            RaiseEvent frmMainEvent2(0, "BRIMPORTBANK", "")
            Case "UpdateBankExpressCodes"
338:            UpdateBankFormats()

            ' Loads the same MULTORIGACCTS report as MultOrigView.
            Case "PPMultOrigAcctsQB"
340:            strrptnamefrmmainNET = "MULTORIGACCTS"
342:            SHOWRPTS()

            Case "EnterBankExpressCode"
344:            RaiseEvent frmMainEvent2(0, "BPPSETUP", "")

            Case "PPFileConsoliation"
346:            RaiseEvent frmMainEvent2(0, "TRANSMITCONSOLIDATE", "")

            ' BAIUtilities, AppClone and the later CopySettings case route through host commands.
            ' AppClone and CopySettings raise the same one.
            Case "BAIUtilities"
348:            RaiseEvent frmMainEvent2(0, "MNUFILEBAIFILECONVERSION", "")

            Case "AppClone"
350:            RaiseEvent frmMainEvent2(0, "MNUIMPORTSETTINGSPLUS", "")

            ' AppBackup and AppRestore reuse the menu item handlers and pass this click's sender
            ' and event args straight through.
            Case "AppBackup"
352:            BackupRestoreToolStripMenuItem_Click(sender, e)
            Case "AppRestore"
354:            RestoreDatabaseToolStripMenuItem_Click(sender, e)
            ' AppFix raises the same command as the Fix case.
            Case "AppFix"
356:            RaiseEvent frmMainEvent2(0, "COMPRESSFIXBRD", "")
            ' Opens options with whatever strPassOptionFormConfig holds. The CanadianFormat and
            ' SameDay cases reset that value to empty after their own use.
            Case "AppOptions"
358:            frmOptionsNet30.ShowDialog()

            ' Only OK deletes the sample database. Cancel or closing
            ' the box leaves it as is.
            Case "DeleteSampleAccount"
360:            msgReturn = MsgBox("This will permanently delete the Sample database." & vbNewLine & vbNewLine & "Click OK to continue, Cancel to stop the process", MsgBoxStyle.OkCancel, "Delete Sample database")
362:            If msgReturn = MsgBoxResult.Ok Then
364:                RaiseEvent frmMainEvent2(0, "DELETESAMPLEACCOUNT", "")
                End If
            ' Raises the host command with no confirmation, unlike DeleteSampleAccount.
            Case "Reset2Desktop"
366:            RaiseEvent frmMainEvent2(0, "RESETSQLTODESKTOP", "")

            ' The message tells the user an account must be open before licenses can be entered.
            ' Cancel ends the click before either event. OK switches to the sample account first
            ' and raises the license command second, so that command runs inside the sample
            ' account.
            Case "EnterLicenseCodesWelcome"

368:            Dim MyDialogResult As DialogResult
370:            MyDialogResult = MessageBox.Show("The system needs to enter into an account in order for you to enter your licenses.  Can we enter into the Sample account?" & vbNewLine & vbNewLine & "Click OK to continue, or Cancel to Cancel.", "Entering into the Sample Account to enter license codes", MessageBoxButtons.OKCancel)
372:            If MyDialogResult = DialogResult.OK Then

                Else
374:                Exit Sub
                End If

376:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "SAMPLE")
378:            RaiseEvent frmMainEvent2(0, "MNUFILEENTERLICENSECODES", "")

            ' Website2, Website, VideosFAQs and EmailQuestion each only open a web page.
            Case "Website2"
380:            Process.Start("http://www.daldalix.example")
            Case "Website"
382:            Process.Start("http://www.daldalix.example/Support/support2-Install-Center.aspx")

            Case "VideosFAQs"
384:            Process.Start("http://www.daldalix.example/Support/videos.aspx")
            Case "EmailQuestion"
386:            Process.Start("http://www.daldalix.example/contact-us/index.aspx")
            ' ACH, BPP and BankRec each switch to the sample account through the command for their
            ' own mode. The third argument carries the account to open.
            Case Is = "ACH"
388:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "SAMPLE")
            Case Is = "BPP"
390:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBPP", "SAMPLE")
            Case Is = "BankRec"
392:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBR", "SAMPLE")
            ' The switch comes first so the ABALISTING report that follows runs in the sample
            ' account.
            Case Is = "ABAListing"
394:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
396:            strrptnamefrmmainNET = "ABALISTING"
398:            SHOWRPTS()

            ' Switches to the sample account, shows an alert at the bottom left pointing to the
            ' screen's usual place on the Home tab, then opens the conversion screen. Caption and
            ' text are set on UGAlertgeneric. The five-second auto close and the zero image size
            ' are set on UGAlert itself, so they stay in force for later alerts shown through it.
            Case Is = "ACH2ExcelMain"
400:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
402:            UGAlertgeneric.ScreenPosition = ScreenPosition.BottomLeft
404:            UGAlertgeneric.Caption = "ACH-2-Excel"
406:            UGAlertgeneric.Text = "To access this screen, click from the Home tab > ACH-2-Excel"
408:            UGAlert.AutoClose = DefaultableBoolean.True
410:            UGAlert.AutoCloseDelay = 5000
412:            UGAlert.ImageSize = New System.Drawing.Size(0, 0)
414:            UGAlert.Show(UGAlertgeneric)
416:            ACHFileConversionToolStripMenuItem_Click(sender, e)
            ' Same alert sequence as ACH2ExcelMain, using the merge caption and text, then the
            ' merge handler.
            Case "ACHMergeMain"
418:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
420:            UGAlertgeneric.ScreenPosition = ScreenPosition.BottomLeft
422:            UGAlertgeneric.Caption = "ACH-Merge"
424:            UGAlertgeneric.Text = "To access this screen, click from the Home tab > ACH-Merge"
426:            UGAlert.AutoClose = DefaultableBoolean.True
428:            UGAlert.AutoCloseDelay = 5000
430:            UGAlert.ImageSize = New System.Drawing.Size(0, 0)
432:            UGAlert.Show(UGAlertgeneric)
434:            ACHMergeToolStripMenuItem1_Click(sender, e)

            ' Switches to the sample account for the BPP mode and opens BAI conversion with no
            ' alert.
            Case Is = "BAIMain"
436:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBPP", "Sample")
438:            BAIFileConversionToolStripMenuItem_Click(sender, e)

#Region "Recent Accounts"
            ' A recent-accounts list tool reports the chosen entry in e.ListToolItem. Its display
            ' text is passed to the host as the account to switch to.
            Case Is = "RecentAccounts"

#Region "recent accounts to file directory"
440:            Dim strPassAccountName As String
442:            strPassAccountName = e.ListToolItem.Text
444:            RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", strPassAccountName)
#End Region
#End Region

#Region "SettingsSuite"
            ' Flips the ribbon between minimized and full size for this session only; nothing is
            ' written to the persistent recordset.
            Case "RibbonMinMax"
446:            If UltraToolbarsManager1.Ribbon.IsMinimized = True Then
448:                UltraToolbarsManager1.Ribbon.IsMinimized = False
                Else
450:                UltraToolbarsManager1.Ribbon.IsMinimized = True
                End If
            ' fldSysPersLong04 stores 1 when the quick access bar is suppressed and 2 when it is
            ' shown. It is written only when the recordset is open; otherwise the toggle
            ' lasts only for this session. bolShowViewTabonRestart is True only for the
            ' updatemenus call.
            Case "QuickAccessNavigation"
452:            If bolSuppressQAT Then
454:                bolSuppressQAT = False
456:                If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
458:                    rsttblSystemPersistent.Fields("fldSysPersLong04").Value = 2
460:                    rsttblSystemPersistent.Update()
                    End If
                Else
462:                bolSuppressQAT = True
464:                If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
466:                    rsttblSystemPersistent.Fields("fldSysPersLong04").Value = 1
468:                    rsttblSystemPersistent.Update()
                    End If
                End If

470:            bolShowViewTabonRestart = True
472:            updatemenus()
474:            bolShowViewTabonRestart = False

            ' Uses the same toggle pattern as QuickAccessNavigation. fldSysPersLong02 gets 1 when
            ' the regular menu is turned on and 2 when it is turned off, and is written only while
            ' the recordset is open. updatemenus then rebuilds with bolShowViewTabonRestart held
            ' True for that call alone.
            Case "DisplayMainMenu"
476:            If bolShowRegularMenu Then
478:                bolShowRegularMenu = False
480:                If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
482:                    rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 2
484:                    rsttblSystemPersistent.Update()
                    End If
                Else
486:                bolShowRegularMenu = True
488:                If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
490:                    rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 1
492:                    rsttblSystemPersistent.Update()
                    End If
                End If

494:            bolShowViewTabonRestart = True
496:            updatemenus()
498:            bolShowViewTabonRestart = False

            ' Sets the ribbon flag off, the regular menu on and the left shortcut bar off. When
            ' the recordset is open it writes fldSysPersLong01 = 2, fldSysPersLong02 = 1 and
            ' fldSysPersLong03 = 1. It then rebuilds the menus and tells the user that a restart
            ' is needed for everything to take effect.
            Case "HideRibonBar"
500:            bolShowRibbonBar = False
502:            bolShowRegularMenu = True
504:            bolShowLeftsideShortcut = False
506:            If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
508:                rsttblSystemPersistent.Fields("fldSysPersLong01").Value = 2
510:                rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 1
512:                rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 1
514:                rsttblSystemPersistent.Update()
                End If
516:            bolShowViewTabonRestart = True
518:            updatemenus()
520:            bolShowViewTabonRestart = False
522:            MsgBox("The Ribbon Bar has been suppressed." & vbNewLine & vbNewLine & "Exit and restart to initialize all changes.",, "Exit and restart")

            ' Toggles the left explorer bar. On hide, both splitter distances are read before
            ' Panel1 collapses, and the easy-steps view is rebuilt with bolShowViewTabonRestart
            ' held True. On show, the bar and Panel1 come back and the inner splitter is restored.
            ' fldSysPersLong03 is written as 2 on hide and 1 on show, only while the recordset is
            ' open.
            Case "LeftShortcutBar"
524:            If UltraExplorerBar1.Visible = True Then
526:                bolShowLeftsideShortcut = False

528:                Select Case intSystemBRBAFSetting

                        ' intSystemBRBAFSetting picks which home form owns the inner splitter. A
                        ' value of 1 uses frmhomebr2. A value of 2 uses frmhomeACH2 when
                        ' bolTransmittingwithACHorPosPay is True and frmhomebpp2 otherwise. Any
                        ' other value saves nothing and leaves both splitters alone.
                        Case 1
530:                        intSecondSplitter = frmhomebr2.SplitContainer1.SplitterDistance
532:                        intMainSplitter = SplitContainer1.SplitterDistance
                        Case 2

534:                        If bolTransmittingwithACHorPosPay = True Then
536:                            intSecondSplitter = frmhomeACH2.SplitContainer1.SplitterDistance
538:                            intMainSplitter = SplitContainer1.SplitterDistance
                            Else
540:                            intSecondSplitter = frmhomebpp2.SplitContainer1.SplitterDistance
542:                            intMainSplitter = SplitContainer1.SplitterDistance
                            End If

                    End Select
544:                UltraExplorerBar1.Visible = False
546:                SplitContainer1.Panel1Collapsed = True

548:                bolShowViewTabonRestart = True
550:                Select Case intSystemBRBAFSetting

                        ' The inner splitter is set only after the rebuild, to the sum of the two
                        ' saved distances. With the main splitter at 200 and the inner one at 300,
                        ' it becomes 500, shifting the inner divider by the width the main
                        ' splitter had used.
                        Case 1
552:                        BREASYSTEPS()
554:                        frmhomebr2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter

                        Case 2
556:                        If bolTransmittingwithACHorPosPay = True Then
558:                            ACHEASYSteps()
560:                            frmhomeACH2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter
                            Else
562:                            BPPEASYSTEPS()
564:                            frmhomebpp2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter
                            End If

                    End Select
566:                bolShowViewTabonRestart = False

568:                If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
570:                    rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 2
572:                    rsttblSystemPersistent.Update()
                    End If

                Else
574:                bolShowLeftsideShortcut = True
576:                UltraExplorerBar1.Visible = True
578:                SplitContainer1.Panel1Collapsed = False
580:                Select Case intSystemBRBAFSetting

                        ' Showing restores the inner distance saved by the last hide in this
                        ' session. The main splitter is not set here and comes back when Panel1 is
                        ' uncollapsed.
                        Case 1
582:                        frmhomebr2.SplitContainer1.SplitterDistance = intSecondSplitter
                        Case 2
584:                        If bolTransmittingwithACHorPosPay = True Then
586:                            frmhomeACH2.SplitContainer1.SplitterDistance = intSecondSplitter
                            Else
588:                            frmhomebpp2.SplitContainer1.SplitterDistance = intSecondSplitter
                            End If

                    End Select
590:                If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
592:                    rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 1
594:                    rsttblSystemPersistent.Update()
                    End If

                End If
#End Region

#Region "Options"
            ' The wait cursor is set before the event so it shows while the host handler runs.
            ' QBMultAccounts below does the same.
            Case "QBOptions"
596:            Cursor.Current = Cursors.WaitCursor
598:            RaiseEvent frmMainEvent2(0, "QBOptions", "")
            Case "QBMultAccounts"
600:            Cursor.Current = Cursors.WaitCursor
602:            RaiseEvent frmMainEvent2(0, "QBMultAccounts", "")

            Case "TaskHeader"
604:            RaiseEvent frmMainEvent2(0, "RIBBONTASKHEADER", "")

#End Region

#Region "Selection"
            ' TaskHeader and TaskOffset are passed to the host as ribbon task commands.
            Case "TaskOffset"
606:            RaiseEvent frmMainEvent2(0, "RIBBONTASKOFFSET", "")

            ' Calls the transmit form's change-location button handler directly, passing this
            ' click's sender and args.
            Case "TaskLocation"
608:            frmtransmitNET2.cmdChangeFileLocation_Click(sender, e)

#End Region

            ' One click starts reversal creation. A second click in a row also shows the toast
            ' from the first Select explaining the next step.
            Case "SelectReversal", "SelectReversalQB"
612:            mnuCreateReversalsToolStripMenuItem_Click(sender, e)

            ' With intDatabase 1, this opens the reports screen and runs the all-records,
            ' last-three-months listing, as in TransmarkToResend. Any other value goes to the
            ' delete-records menu handler.
            Case "TransRecordsDelete", "TransRecordsDeleteQB"

616:            If intDatabase = 1 Then

618:                strrptnamefrmmainNET = ""
620:                SHOWRPTS()
622:                frmrpts.Combo1.Text = "All Records"
624:                frmrpts.Combo2.Text = "Last 3 Months"
626:                frmrpts.cmdRun_Click(sender, e)

                Else
628:                DeleteRecordsToolStripMenuItem_Click(sender, e)
                End If

            ' Four ribbon keys share the handler that deletes an entire import.
            Case "TransDeleteEntireImport", "TransDeleteEntireImportQB", "TransDeleteEntireImportMain", "TransDeleteEntireImportDropDown"
630:            DeleteAnEntireImportToolStripMenuItem_Click(sender, e)

            ' QBPreNote and QBSplitCreate show the wait cursor while the host handles their
            ' commands.
            Case "QBPreNote"
634:            Cursor.Current = Cursors.WaitCursor
636:            RaiseEvent frmMainEvent2(0, "QBTabPreNote", "")
            Case "QBSplitCreate"
640:            Cursor.Current = Cursors.WaitCursor
642:            RaiseEvent frmMainEvent2(0, "QBTabCreateSplit", "")
            Case "QBSplitManage"
646:            EditListingToolStripMenuItem_Click(sender, e)


            ' With bolUsingUACSecurity on, the role's row in tbldisablefeature is loaded, and
            ' setup goes ahead only if disablefeature154 is True. False shows a denial and ends
            ' the click, so True is what grants the feature. With security off, or intDatabase
            ' neither 1 nor 2, setup opens without a check.
            Case "EmailSetup", "EmailSetupQB", "EmailSetupOutlook"
650:            If bolUsingUACSecurity Then
652:                Select Case intDatabase
                        ' Database 1 queries through cnnhomebrd and database 2 through cnnhome,
                        ' and both fill the same dataset. Clearing the dataset first means Rows(0)
                        ' is this query's first row and not one left over from an earlier fill.
                        ' Single quotes in the role name are doubled for the SQL literal, so A'B
                        ' becomes A''B.
                        Case 1
654:                        dsCheckSecurityPermissions.Clear()
656:                        cmdCheckSecurityBRD.Connection = cnnhomebrd
658:                        cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
660:                        daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
662:                        daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)

664:                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature154") = False Then
666:                            MessageBox.Show("You do not have appropriate permission to setup email." & vbNewLine & "(DaldaLix Access Control - located in the Settings tab)", "Permission Denied")
668:                            Exit Sub

                            Else
                                'continue
                            End If
                        Case 2
672:                        dsCheckSecurityPermissions.Clear()
674:                        cmdCheckSecurityPermissions.Connection = cnnhome
676:                        cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
678:                        daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
680:                        daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)

682:                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature154") = False Then
684:                            MessageBox.Show("You do not have appropriate permission to setup email." & vbNewLine & "(DaldaLix Access Control - located in the Settings tab)", "Permission Denied")
686:                            Exit Sub

                            Else
                                'continue
                            End If
                    End Select

                End If
688:            EmailSetupToolStripMenuItem_Click(sender, e)

            Case "EmailSend", "EmailSendBig"
673:            SendToolStripMenuItem1_Click(sender, e)

            ' bolDisplayMenuSMTP_OutlookGlobal chooses between the send menu handler and the
            ' mark/unmark dialog.
            Case "EmailSendQB", "EmailSendBigQB"
677:            If bolDisplayMenuSMTP_OutlookGlobal = True Then
679:                SendToolStripMenuItem1_Click(sender, e)

                Else
681:                frmEmailMarkUnmarkNet2.ShowDialog()

                End If

            Case "EmailOutlook"
683:            SendEmails()
            Case "EmailMarkLegacy", "EmailMarkLegacyOutlook"
685:            MarkUnmarkToolStripMenuItem1_Click(sender, e)
            ' EmailSendOutlook opens the mark/unmark dialog rather than sending anything directly.
            Case "EmailMark", "EmailMarkQB", "EmailSendOutlook"
687:            frmEmailMarkUnmarkNet2.ShowDialog()
            Case "EmailColumnWidthsLegacy", "EmailColumnWidthsLegacy2"
689:            RaiseEvent frmMainEvent2(0, "MNUEMAILCOLUMNWIDTHSLEGACY", "")

            ' When bolEmail_ACH_Recipients_Active is True, the mark/unmark dialog opens with no
            ' permission check. Otherwise the same disablefeature154 check as EmailSetup guards
            ' the email setup screen.
            Case "EmailSendBigOutlook"
690:            If bolEmail_ACH_Recipients_Active = True Then
692:                frmEmailMarkUnmarkNet2.ShowDialog()

                Else
694:                If bolUsingUACSecurity Then
696:                    Select Case intDatabase
                            Case 1
698:                            dsCheckSecurityPermissions.Clear()
700:                            cmdCheckSecurityBRD.Connection = cnnhomebrd
702:                            cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
704:                            daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
706:                            daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)

708:                            If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature154") = False Then
710:                                MessageBox.Show("You do not have appropriate permission to setup email." & vbNewLine & "(DaldaLix Access Control - located in the Settings tab)", "Permission Denied")
712:                                Exit Sub

                                Else
                                    'continue
                                End If
                            Case 2
716:                            dsCheckSecurityPermissions.Clear()
718:                            cmdCheckSecurityPermissions.Connection = cnnhome
720:                            cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
722:                            daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
724:                            daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)

726:                            If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature154") = False Then
728:                                MessageBox.Show("You do not have appropriate permission to setup email." & vbNewLine & "(DaldaLix Access Control - located in the Settings tab)", "Permission Denied")
730:                                Exit Sub

                                Else
                                    'continue
                                End If
                        End Select

                    End If

732:                EmailSetupToolStripMenuItem_Click(sender, e)

                End If

#Region "Settings"
            Case "ImportMultOrig"
734:            mnuImportOriginationAccounts_Click(sender, e)

            ' Reuses the retransmit menu handler with this click's arguments.
            Case "Retransmit"
736:            ReTransmitAFileToolStripMenuItem_Click(sender, e)
            ' Each key from SIK01 to SIK25 raises CIMSelection followed by its number without the
            ' leading zero, so SIK07 raises CIMSelection7 and SIK25 raises CIMSelection25.
            Case "SIK01"
738:            RaiseEvent frmMainEvent2(0, "CIMSelection1", "")
            Case "SIK02"
740:            RaiseEvent frmMainEvent2(0, "CIMSelection2", "")
            Case "SIK03"
742:            RaiseEvent frmMainEvent2(0, "CIMSelection3", "")
            Case "SIK04"
744:            RaiseEvent frmMainEvent2(0, "CIMSelection4", "")
            Case "SIK05"
746:            RaiseEvent frmMainEvent2(0, "CIMSelection5", "")
            Case "SIK06"
748:            RaiseEvent frmMainEvent2(0, "CIMSelection6", "")
            Case "SIK07"
750:            RaiseEvent frmMainEvent2(0, "CIMSelection7", "")
            Case "SIK08"
752:            RaiseEvent frmMainEvent2(0, "CIMSelection8", "")
            Case "SIK09"
754:            RaiseEvent frmMainEvent2(0, "CIMSelection9", "")
            Case "SIK10"
756:            RaiseEvent frmMainEvent2(0, "CIMSelection10", "")
            Case "SIK11"
758:            RaiseEvent frmMainEvent2(0, "CIMSelection11", "")
            Case "SIK12"
760:            RaiseEvent frmMainEvent2(0, "CIMSelection12", "")
            Case "SIK13"
762:            RaiseEvent frmMainEvent2(0, "CIMSelection13", "")
            Case "SIK14"
764:            RaiseEvent frmMainEvent2(0, "CIMSelection14", "")
            Case "SIK15"
766:            RaiseEvent frmMainEvent2(0, "CIMSelection15", "")
            Case "SIK16"
768:            RaiseEvent frmMainEvent2(0, "CIMSelection16", "")
            Case "SIK17"
770:            RaiseEvent frmMainEvent2(0, "CIMSelection17", "")
            Case "SIK18"
772:            RaiseEvent frmMainEvent2(0, "CIMSelection18", "")
            Case "SIK19"
774:            RaiseEvent frmMainEvent2(0, "CIMSelection19", "")
            Case "SIK20"
776:            RaiseEvent frmMainEvent2(0, "CIMSelection20", "")
            Case "SIK21"
778:            RaiseEvent frmMainEvent2(0, "CIMSelection21", "")
            Case "SIK22"
780:            RaiseEvent frmMainEvent2(0, "CIMSelection22", "")
            Case "SIK23"
782:            RaiseEvent frmMainEvent2(0, "CIMSelection23", "")
            Case "SIK24"
784:            RaiseEvent frmMainEvent2(0, "CIMSelection24", "")
            Case "SIK25"
786:            RaiseEvent frmMainEvent2(0, "CIMSelection25", "")



#End Region

#Region "Help"
            ' Help cases mostly forward to the existing menu handlers, passing sender and e
            ' unchanged.
            Case "HelpTopics"
788:            HelpTopicsToolStripMenuItem_Click(sender, e)
            Case "StartOnlineMeeting"
790:            PrimaryChannelToolStripMenuItem_Click(sender, e)
            ' Both keys run the same auto update handler as ServicePackAuto.
            Case "UpdateServicePack", "UpdateServicePack1"
792:            AutoUpdateToolStripMenuItem_Click(sender, e)
            Case "UpdateServicePackManual"
794:            ManualUpdateToolStripMenuItem1_Click(sender, e)
            Case "UpdateServicePackSchedule"
796:            MsgBox("Not yet available in this build - please check back.  In the interim, use Micosoft Windows Task Scheduler to run ABAUpdate.exe")

            Case "ABAUpdateAuto", "ABAUpdate1"
798:            DownloadAndUpdateToolStripMenuItem_Click(sender, e)
            ' bolABAAutomated is cleared before the modal update form opens, so the form sees it
            ' as False.
            Case "ABAUpdateManual"
800:            bolABAAutomated = False
802:            frmabaupdate2.ShowDialog()
            Case "ABAUpdateSchedule"
804:            MsgBox("Not yet available in this build - please check back.")
            Case "OrderingInfo"
806:            OrderingInformationToolStripMenuItem_Click(sender, e)

            Case "EULA"
808:            LicenseAgreementEULAToolStripMenuItem_Click(sender, e)

            Case "UpdateCreditCard"
810:            Process.Start("https://www.billingportal.com/s/daldalix/login/magic")
            Case "About"
812:            AboutToolStripMenuItem_Click(sender, e)
#End Region

#Region "Reports"
            ' The report cases in this region only set a name and call SHOWRPTS.
            Case "Past3Months"
814:            strrptnamefrmmainNET = "Past3Months"
816:            SHOWRPTS()

            Case "ImportLogs"
818:            strrptnamefrmmainNET = "Import Logs"
820:            SHOWRPTS()

            Case "Find"
822:            strrptnamefrmmainNET = "BRQUICKFIND"
824:            SHOWRPTS()

            Case "MatchedOnly"
826:            strrptnamefrmmainNET = "BRMATCHEDONLY"
828:            SHOWRPTS()

            Case "Conditional"
830:            strrptnamefrmmainNET = "BRCONDITIONAL"
832:            SHOWRPTS()

            Case "RevetBackToConditional"
834:            strrptnamefrmmainNET = "BRREVERTCONDITIONAL"
836:            SHOWRPTS()

            Case "TransmittalLogs"
838:            strrptnamefrmmainNET = "Transmittal Log"
840:            SHOWRPTS()

            Case "ABANumbersByBank"
842:            strrptnamefrmmainNET = "ABANUMS"
844:            SHOWRPTS()

            ' Loads the same ABALISTING report as the ABAListing case, but without switching to
            ' the sample account first.
            Case "ABANumbersByNumber"
846:            strrptnamefrmmainNET = "ABALISTING"
848:            SHOWRPTS()

            ' Opens the path stored in PosPayDefIssueFileName. The path stays empty when
            ' rsttblPersistent is closed or the field is null. File.Exists returns False for an
            ' empty path, so those cases end in the not-found message instead of a Process.Start
            ' call.
            Case "LastFileCreated"
850:            Dim strPosPayDefIssueFileName As String
852:            strPosPayDefIssueFileName = ""

854:            If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
856:                If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is System.DBNull.Value Then
                    Else
858:                    strPosPayDefIssueFileName = rsttblPersistent.Fields("PosPayDefIssueFileName").Value
                    End If
                End If

860:            If System.IO.File.Exists(strPosPayDefIssueFileName) Then
862:                Process.Start(strPosPayDefIssueFileName)
                Else
864:                MessageBox.Show("The system was unable to locate the file.  Please create a file before attempting to view.", "File does not exist")
                End If

            ' Opens a file dialog on the archive folder for browsing; the chosen file is not used
            ' afterwards. strdefaultdir is joined to "archive" with no separator, so it has to end
            ' in one already: C:\Data\ gives C:\Data\archive. The remote directory has "\archive"
            ' added instead.
            Case "ViewArchiveFolder"
866:            If bolUseRemoteArchiveDirectories Then
868:                OpenFileDialog1.InitialDirectory = strRemoteArchiveDirectory & "\archive"
                Else
870:                OpenFileDialog1.InitialDirectory = strdefaultdir & "archive"
                End If
872:            OpenFileDialog1.FileName = ""
874:            OpenFileDialog1.Filter = "All Files (*.*)|*.*"
876:            OpenFileDialog1.ShowDialog()
#End Region

#Region "QuickBooks"
            ' bolQBClickedRibbonBar makes a repeat click leave at once while it is set, and it is
            ' cleared again at the end of the case. fldPers2bool48 records whether a split already
            ' exists, with null read as False. If none existed, the code waits three seconds after
            ' QBTEST and reads the field again. If it is now True, the ribbon is rebuilt. If
            ' instead fldPers2Text31 holds text, the field is set True, saved, REFRESHP2 is raised
            ' and the ribbon is rebuilt.
            Case "QBTransactionsACH", "QBTransactionsHA"
878:            Cursor.Current = Cursors.WaitCursor
880:            If bolQBClickedRibbonBar Then Exit Sub

882:            bolQBClickedRibbonBar = True

                'following is a holdover to turn on the menu bar tools after creating first split....
884:            Dim bolSplitCreated As Boolean
886:            bolSplitCreated = True

888:            If rsttblPersistent2.Fields("fldPers2bool48").Value Is System.DBNull.Value Then
890:                bolSplitCreated = False
                ElseIf rsttblPersistent2.Fields("fldPers2bool48").Value = True Then
894:                bolSplitCreated = True
                Else
896:                bolSplitCreated = False
                End If

898:            RaiseEvent frmMainEvent2(0, "QBTEST", "")

900:            If bolSplitCreated = False Then
902:                Cursor.Current = Cursors.WaitCursor
904:                Thread.Sleep(3000)
906:                Cursor.Current = Cursors.Default

908:                If rsttblPersistent2.Fields("fldPers2bool48").Value = True Then

910:                    bolShowQBTabonRestart = True
912:                    BuildACHRibbonBar()
914:                    bolShowQBTabonRestart = False
                    ElseIf rsttblPersistent2.Fields("fldPers2Text31").Value Is System.DBNull.Value Then
                    Else

916:                    If Len(rsttblPersistent2.Fields("fldPers2Text31").Value) < 1 Then
                        Else

918:                        rsttblPersistent2.Fields("fldPers2bool48").Value = True
920:                        rsttblPersistent2.Update()

922:                        RaiseEvent frmMainEvent2(0, "REFRESHP2", "")

924:                        bolShowQBTabonRestart = True
926:                        BuildACHRibbonBar()
928:                        bolShowQBTabonRestart = False
                        End If

                    End If

                End If

930:            bolQBClickedRibbonBar = False

            Case "QBTransactions"
934:            Cursor.Current = Cursors.WaitCursor
936:            RaiseEvent frmMainEvent2(0, "QBTEST", "")

            ' Only when intBR1_BPP2_ACH3 is 3, a first-use gate applies. cnnAccounts is opened if
            ' closed, and fldKeyNumBoolean01 from Keynumbers is read, with null counting as False,
            ' to see if the one-time setup was confirmed. If it was not, the user must press OK
            ' (Cancel is the default button) and then type ONLINE.
            Case "QBOE", "QBOEHA", "QBOEQBT", "QBOEBR"
940:            If intBR1_BPP2_ACH3 = 3 Then
942:                If cnnAccounts.State = ADODB.ObjectStateEnum.adStateClosed Then
944:                    cnnAccounts.Open("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountsbrd & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;")
                    End If

946:                rstKeyNumbers.Open("Select * from Keynumbers", cnnAccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                    Dim bolKeyBoolean01 As Boolean
948:                bolKeyBoolean01 = False

950:                If rstKeyNumbers.Fields("fldKeyNumBoolean01").Value Is System.DBNull.Value Then
952:                    bolKeyBoolean01 = False
                    ElseIf rstKeyNumbers.Fields("fldKeyNumBoolean01").Value = True Then
956:                    bolKeyBoolean01 = True
                    Else
958:                    bolKeyBoolean01 = False
                    End If

960:                rstKeyNumbers.Close()

962:                If bolKeyBoolean01 = False Then
964:                    msgReturn = MsgBox("The system will perform a one-time update to secure the QuickBooks Online data into your 'My Documents' folder." & vbNewLine & vbNewLine & "Cancel - If using QuickBooks Pro, Premier or Enterprise click 'Cancel'.", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, "Ok to configure for QuickBooks Online?")
966:                    If msgReturn = MsgBoxResult.Cancel Then
968:                        Exit Sub
                        End If

                        ' InputBox returns an empty string on Cancel, which ends the click just
                        ' like any reply other than ONLINE. After the gate, bolQBOERestart is
                        ' cleared before QBOEMyDocs so only that handler can stop the flow.
                        ' bolQBOEProcess, read after the modal form closes, picks between the QBOE
                        ' and QBOEUsed events.
                        Dim msgReturnText As String
970:                    msgReturnText = InputBox("Please confirm you're using QuickBooks Online.  If you are not using it - or are unsure, simply press cancel." & vbNewLine & vbNewLine & "If using QuickBooks Online, type (in uppercase) ONLINE", "Are you sure? Only if you are using QuickBooks Online", "")
972:                    If msgReturnText Is System.DBNull.Value Or Len(msgReturnText) < 1 Then
974:                        Exit Sub
                        ElseIf msgReturnText = "ONLINE" Then
                        Else
978:                        Exit Sub
                        End If
                    End If
                End If

980:            Cursor.Current = Cursors.WaitCursor
982:            RaiseEvent frmMainEvent2(0, "QBOCheckForEncryption", "")
984:            bolQBOERestart = False
986:            RaiseEvent frmMainEvent2(0, "QBOEMyDocs", "")
988:            If bolQBOERestart Then Exit Sub

990:            frmQuickBooksOnline2.ShowDialog()
992:            If bolQBOEProcess = True Then
994:                RaiseEvent frmMainEvent2(0, "QBOE", "")
                Else
996:                RaiseEvent frmMainEvent2(0, "QBOEUsed", "")
                End If

            ' A fresh desktop form instance is created and shown modally on each click.
            Case "QBDesktop2"
998:            Dim frm_QuickBooksDesktop As New frmQuickBooksDesktop2
1000:           frm_QuickBooksDesktop.ShowDialog()
#End Region

#Region "ACH"
#Region "ACHSetup Tab"
            ' The ALL variants share the CEV command. Each single-letter key uses its matching
            ' suffix, so ProfileImportE raises MNUIMPORTCEV_E.
            Case "ProfileAddCEV", "ProfileAddALL"
1002:           RaiseEvent frmMainEvent2(0, "MNUEDITACHADDCEV", "")
            Case "ProfileAddC"
1004:           RaiseEvent frmMainEvent2(0, "MNUEDITACHADDC", "")
            Case "ProfileAddE"
1006:           RaiseEvent frmMainEvent2(0, "MNUEDITACHADDE", "")
            Case "ProfileAddV"
1008:           RaiseEvent frmMainEvent2(0, "MNUEDITACHADDV", "")
            Case "ProfileAddT"
1010:           RaiseEvent frmMainEvent2(0, "MNUEDITTXPADDNEW", "")
            Case "ProfileImportCEV", "ProfileImportALL"
1012:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV", "")
            Case "ProfileImportC"
1014:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_C", "")
            Case "ProfileImportE"
1016:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_E", "")
            Case "ProfileImportV"
1018:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_V", "")
            Case "ProfileImportT"
1020:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_T", "")
            Case "ProfileImportI"
1022:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_I", "")


            ' These three keys are raised to the host unchanged as the command string.
            Case "MNUIMPORTCEV_QB_C"
1024:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_QB_C", "")
            Case "MNUIMPORTCEV_QB_E"
1026:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_QB_E", "")
            Case "MNUIMPORTCEV_QB_V"
1028:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_QB_V", "")

#End Region
            ' The two audit keys load separate audit reports for changed and for newly added
            ' profiles.
            Case "AuditChangesCEV"
1030:           strrptnamefrmmainNET = "Audit Profile Changes"
1032:           SHOWRPTS()

            Case "AuditChangesADD"
1034:           strrptnamefrmmainNET = "Audit New Profiles"
1036:           SHOWRPTS()

            ' Several keys share each profile report. ProfileViewALL and both split keys load
            ' ALLPROFILES, and each letter key loads ALLPROFILES with its own suffix.
            Case "ProfileViewALL", "splitViewCEV", "splitViewALL"
1038:           strrptnamefrmmainNET = "ALLPROFILES"
1040:           SHOWRPTS()

            Case "ProfileViewC", "splitViewC"
1042:           strrptnamefrmmainNET = "ALLPROFILES_C"
1044:           SHOWRPTS()

            Case "ProfileViewE", "splitViewE"
1046:           strrptnamefrmmainNET = "ALLPROFILES_E"
1048:           SHOWRPTS()

            Case "ProfileViewV", "splitViewV"
1050:           strrptnamefrmmainNET = "ALLPROFILES_V"
1052:           SHOWRPTS()

            ' ProfileAddTXP and ProfileImportTXP raise the same commands as ProfileAddT and
            ' ProfileImportT.
            Case "ProfileAddTXP"
1054:           RaiseEvent frmMainEvent2(0, "MNUEDITTXPADDNEW", "")

            Case "ProfileImportTXP"
1056:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_T", "")

            Case "ProfileViewTXP", "splitViewGovt"
1058:           strrptnamefrmmainNET = "TXPGOVT"
1060:           SHOWRPTS()

            Case "MultOrigAdd"
1062:           RaiseEvent frmMainEvent2(0, "MNUEDITMULTORIGACCTADDNEW", "")

            ' Loads the same MULTORIGACCTS report as PPMultOrigAcctsQB.
            Case "MultOrigView"
1064:           strrptnamefrmmainNET = "MULTORIGACCTS"
1066:           SHOWRPTS()

#Region "ACH Transfer Settings"
            ' Encryption, Fix, Citrix and the two import settings each map to one host command.
            Case "EncryptDatabase"
1068:           RaiseEvent frmMainEvent2(0, "MNUFILEENCRYPTION", "")
            Case "EncryptFile"
1070:           RaiseEvent frmMainEvent2(0, "MNUTRANSMISSIONENCRYPTION", "")
            Case "Fix"
1072:           RaiseEvent frmMainEvent2(0, "COMPRESSFIXBRD", "")
            Case "CitrixMaint"
1074:           RaiseEvent frmMainEvent2(0, "MNUFILEMANAGECITRIX", "")
            Case "ImportPeriodList"
1076:           RaiseEvent frmMainEvent2(0, "MNUIMPORTPERIODLIST", "")
            Case "ImportMapping"
1078:           RaiseEvent frmMainEvent2(0, "MNUIMPORTCOLUMNMAPPINGTEMPLATE", "")

#End Region
#End Region

#Region "ACH Transactions Tab & Global Tab"
            ' AddManualIAT raises the same command as splitAddRecordsIAT and SettingsIAT.
            Case "AddManualIAT"
1080:           RaiseEvent frmMainEvent2(0, "MNUACHADDINTERNATIONAL", "")
            Case "AddManualCTX"
1082:           RaiseEvent frmMainEvent2(0, "UNTRANSCTXRECSA", "")

#Region " Manual Reconcile"
            ' Raises the same ACH file import command as ImportACH and Global.
            Case "ImportACHFile"
1084:           RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")
            Case "ImportACHReturnFile"
1086:           RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILERETURN", "")
            Case "ImportCTXFile"
1088:           RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONSCTX", "")
#End Region

            ' Two keys, for the small and large buttons, load the returns report.
            Case "ReviewACHReturns", "ReviewACHReturnsBig"
1090:           strrptnamefrmmainNET = "VIEWRETURNS"
1092:           SHOWRPTS()

            ' The grid is loaded before ShowDialog because ShowDialog blocks until the form
            ' closes. Recurring follows the same order.
            Case "QuickPay"
1096:           frmQuickPay2.LoadQPGrid()
1098:           frmQuickPay2.ShowDialog()

            Case "Recurring"
1102:           frmRecurring2.LoadRecurringGrid()
1104:           frmRecurring2.ShowDialog()

            ' Both flags are set before SHOWRPTS so they are already in place when the
            ' RECURPRENOTES report loads.
            Case "PreNotes"
1106:           bolRecurringMenuClicked = False
1108:           bolPreNoteMenuClicked = True
1110:           strrptnamefrmmainNET = "RECURPRENOTES"
1112:           SHOWRPTS()

            Case "SIK"
1114:           RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONCIM", "")

            Case "CP"
1116:           RaiseEvent frmMainEvent2(0, "MNUCONTROLPANEL", "")

#End Region


            ' Raises the same ACH file import command as ImportACHFile.
            Case "Global"
1118:           RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")


            ' Each QuickStart key passes its mode name to ShowGettingStarted.
            Case "QuickStart"
1120:           ShowGettingStarted("ACH")
            Case "QuickStartBPP"
1122:           ShowGettingStarted("BPP")
            Case "QuickStartBR"
1124:           ShowGettingStarted("BR")

#Region "All Menu Defaults"
            ' After the new-account command, the account list is reloaded and the ribbon rebuilt
            ' for the current mode. The mode is chosen from intSystemBRBAFSetting and
            ' bolTransmittingwithACHorPosPay, as in the shortcut bar case, and any other setting
            ' rebuilds nothing. The wait cursor set after the event is reset at the end.
            Case "New Account"
1126:           RaiseEvent frmMainEvent2(0, "MNUFILENEWACCOUNT", "")
1128:           Cursor.Current = Cursors.WaitCursor

1130:           RefreshListofAccounts()

1132:           Select Case intSystemBRBAFSetting
                    Case 1
1134:                   BuildBankRecRibbonBar()
                    Case 2
1136:                   If bolTransmittingwithACHorPosPay = True Then
1138:                       BuildACHRibbonBar()

                        Else
1140:                       BuildBPPRibbonBar()
                        End If

                End Select

1142:           Cursor.Current = Cursors.Default

            ' OpenAccount, DeleteAccount and ACHSetup each pass their file command to the host.
            Case "OpenAccount"
1144:           RaiseEvent frmMainEvent2(0, "MNUFILEOPENSELECTACCOUNT", "")

            Case "DeleteAccount"
1146:           RaiseEvent frmMainEvent2(0, "MNUFILEDELETEACCOUNT", "")

            Case "ACHSetup"
1148:           RaiseEvent frmMainEvent2(0, "MNUFILEACHSETUP", "")

            ' A seven-second warning toast shows before the general options command is raised.
            ' Maintenance shows the same warning for six seconds.
            Case "OptionsGeneral"
1150:           DevComponents.DotNetBar.ToastNotification.Show(Me, _
 "Advanced settings - Do not tinker.  Only change as required and advised by support.", Nothing, 7000, eToastGlowColor.Red, eToastPosition.BottomCenter)
1152:           RaiseEvent frmMainEvent2(0, "MNUFILEOPTSGENERAL", "")

            ' Same permission pattern as EmailSetup, but checking disablefeature40.
            ' strPassOptionFormConfig is set to CAN only around the modal options form and reset
            ' once ShowDialog returns, so later openings of frmOptionsNet30 see it empty.
            Case "CanadianFormat", "CanadianHome"
1154:           If bolUsingUACSecurity Then
1156:               Select Case intDatabase
                        Case 1
1158:                       dsCheckSecurityPermissions.Clear()
1160:                       cmdCheckSecurityBRD.Connection = cnnhomebrd
1162:                       cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
1164:                       daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
1166:                       daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)

1168:                       If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
1170:                           MessageBox.Show("You do not have appropriate permission to access Canadian setup.", "Permission Denied (DaldaLix Segregation of Duties)")
1172:                           Exit Sub

                            Else
                                'continue
                            End If
                        Case 2
1176:                       dsCheckSecurityPermissions.Clear()
1178:                       cmdCheckSecurityPermissions.Connection = cnnhome
1180:                       cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
1182:                       daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
1184:                       daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)

1186:                       If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
1188:                           MessageBox.Show("You do not have appropriate permission to access Canadian setup.", "Permission Denied (DaldaLix Segregation of Duties)")
1190:                           Exit Sub

                            Else
                                'continue
                            End If
                    End Select

                End If

1192:           strPassOptionFormConfig = "CAN"
1194:           frmOptionsNet30.ShowDialog()
1196:           strPassOptionFormConfig = ""

            ' Same set-and-reset pattern with SameDay, but with no permission check.
            Case "SameDay"
1198:           strPassOptionFormConfig = "SameDay"
1200:           frmOptionsNet30.ShowDialog()
1202:           strPassOptionFormConfig = ""

            Case "TransmitToBank"
1204:           RaiseEvent frmMainEvent2(0, "MNUFILEOPTSTRANSMIT", "")
            Case "Maintenance"
1206:           DevComponents.DotNetBar.ToastNotification.Show(Me, _
 "Advanced settings - Do not tinker.  Only change as required and advised by support.", Nothing, 6000, eToastGlowColor.Red, eToastPosition.BottomCenter)
1208:           RaiseEvent frmMainEvent2(0, "MNUFILEMAINTENANCE", "")


            ' tblPersistent2 is reopened so fldPers2Text49 is read fresh. Null or empty means the
            ' field was never set. "grandfathered" sets the admin login prompt. Any other text
            ' skips the prompt and sets bolPassedLogin. Afterwards frmSecurity2 opens only when
            ' bolPassedLogin is True, and bolfailedloginattempts being True raises the exit
            ' command.
            Case "SecurityAdmin"
1210:           Dim frmSecurity2Temp As frmSecurityLogin
1212:           Dim frmSecurityLoginAdmin As frmSecurityLogin
1214:           bolAccessControlAdminPrompt = False
1216:           If rsttblPersistent2.State <> ADODB.ObjectStateEnum.adStateClosed Then rsttblPersistent2.Close()
1218:           rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ' On first use the field is written as grandfathered if UAC, account security or
                ' Windows authentication is on, and as new otherwise. Because bolfldPers2Text49
                ' stays False on that click, no admin login form opens then. Example: a null field
                ' with UAC on writes grandfathered and shows no login. When no prompt is due,
                ' CheckIfAdmin runs on a new login form. This case never clears bolPassedLogin, so
                ' its value on entry also counts.
                Dim bolfldPers2Text49 As Boolean
1220:           If rsttblPersistent2.Fields("fldPers2Text49").Value Is System.DBNull.Value Then
1222:               bolfldPers2Text49 = False
                Else
1224:               If Len(rsttblPersistent2.Fields("fldPers2Text49").Value) < 1 Then
1226:                   bolfldPers2Text49 = False

                    Else
1228:                   bolfldPers2Text49 = True

1230:                   If rsttblPersistent2.Fields("fldPers2Text49").Value = "grandfathered" Then
1232:                       bolAccessControlAdminPrompt = True
                        Else
1234:                       bolAccessControlAdminPrompt = False
1236:                       bolPassedLogin = True
                        End If

                    End If

                End If

1238:           If bolfldPers2Text49 = False Then
1240:               If (bolUsingUACSecurity = True Or bolUsingAccountSecurity = True) Or bolUsingWindowsAuth = True Then
1242:                   rsttblPersistent2.Fields("fldPers2Text49").Value = "grandfathered"
1244:                   rsttblPersistent2.Update()
1246:                   bolAccessControlAdminPrompt = True

                    Else
                        'no security selected
1248:                   rsttblPersistent2.Fields("fldPers2Text49").Value = "new"
1250:                   rsttblPersistent2.Update()
1252:                   bolAccessControlAdminPrompt = False
1254:                   bolPassedLogin = True
                    End If

                End If

1256:           If bolAccessControlAdminPrompt = True Or (bolUsingWindowsAuth = False And bolEnabledSomeLevelofSecurity = True) Then
1258:               If bolfldPers2Text49 = False Then

                    Else
1260:                   frmSecurityLoginAdmin = New frmSecurityLogin
1262:                   frmSecurityLoginAdmin.ShowDialog()
                    End If
                Else
1264:               frmSecurity2Temp = New frmSecurityLogin
1266:               frmSecurity2Temp.CheckIfAdmin()
                End If

1268:           If bolPassedLogin = True Then
1270:               frmSecurity2.ShowDialog()
                Else

                End If

1272:           If bolfailedloginattempts = True Then
1274:               RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")

                End If

            ' ChangeUserPWD and ExpressCodes forward to the existing handler and the host command.
            Case "ChangeUserPWD"
1276:           ChangeUserPasswordToolStripMenuItem_Click(sender, e)
            Case "ExpressCodes"
1278:           RaiseEvent frmMainEvent2(0, "MNUFILEUPDATESBANKCODES", "")


            ' Runs the same auto update handler as UpdateServicePack.
            Case "ServicePackAuto"
1280:           AutoUpdateToolStripMenuItem_Click(sender, e)
            Case "ServicePackManual"
1282:           frmServicePackUpdate2.ShowDialog()

            Case "Programs"
1284:           RaiseEvent frmMainEvent2(0, "MNUFILEPROGRAMS", "")
            Case "BackToWelcome"
1286:           back2welcome()

            Case "ACH2Excel"
1288:           RaiseEvent frmMainEvent2(0, "MNUFILEACHFILECONVERSION", "")
            Case "ACHMerge"
1290:           RaiseEvent frmMainEvent2(0, "MNUFILEACHMERGE", "")
            Case "Archive"
1292:           RaiseEvent frmMainEvent2(0, "MNUFILEARCHIVERESTORE", "")
            Case "Backup"
1294:           BackupRestoreToolStripMenuItem_Click(sender, e)
            Case "Restore"
1296:           RestoreDatabaseToolStripMenuItem_Click(sender, e)
            ' Encrypt raises the same command as EncryptDatabase.
            Case "Encrypt"
1298:           RaiseEvent frmMainEvent2(0, "MNUFILEENCRYPTION", "")
            Case "EnterLicenseCodes", "AppEnterLicense"
1300:           RaiseEvent frmMainEvent2(0, "MNUFILEENTERLICENSECODES", "")
            ' Both SQL migration keys open the same configuration form as MigrateSQLSMO.
            Case "MigrateToSQLNEW"
1302:           frmSQLConfigurationNET2.ShowDialog()
            Case "MigrateToSQL"
1304:           frmSQLConfigurationNET2.ShowDialog()
            Case "MigrateToCitrix"
1306:           RaiseEvent frmMainEvent2(0, "MNUFILEMIGRATECITRIX", "")
            ' Raises the same settings command as AppClone.
            Case "CopySettings"
1308:           RaiseEvent frmMainEvent2(0, "MNUIMPORTSETTINGSPLUS", "")
            Case "Home", "HomeQAT"
1310:           ShowHOME()

            ' Three keys share the add-record command.
            Case "AddManualRegular", "splitAddRecords", "splitAddRecordsRegular"
1312:           RaiseEvent frmMainEvent2(0, "MNUEDITACHADDRECORD", "")

            ' Raises the same transactions import command as ImportMain, without ShowHOME
            ' afterwards.
            Case "Import CSV or Excel No Profiles"
1314:           RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONS", "")

            ' When fldCTX_EDI_Import is True, the CTX untransmitted report is loaded instead of
            ' the ordinary ACHUNTRANS listing.
            Case "Edit or Delete Records"
1318:           If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
1320:               strrptnamefrmmainNET = "Untransmitted CTX Records"
                Else
1322:               strrptnamefrmmainNET = "ACHUNTRANS"
                End If
1324:           SHOWRPTS()
            Case "Edit or Delete RecordsBPP"
1326:           strrptnamefrmmainNET = "BPPUNTRANS"
1328:           SHOWRPTS()


            ' Exit goes through the host's exit command; the security case above also uses this
            ' command after failed logins.
            Case "ExitSoftware"
1330:           RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")

#Region "Close Sub Windows"
            ' PerformClick on the reports form's export button runs that button's Click handler.
            Case "ExportExcel"
1336:           frmrpts.btnExportToExcel.PerformClick()
#End Region

            ' Me.Cursor is set around the event, so the wait cursor stays on this control until
            ' the host handler returns. It is then set back to default before the home view shows.
            Case Is = "CreateACHFile"

1338:           Me.Cursor = Cursors.WaitCursor
1340:           RaiseEvent frmMainEvent2(0, "CREATEACHFILE", "")
1342:           Me.Cursor = Cursors.Default
1344:           ShowHOME()
            ' Shows the transmit view under a wait cursor instead of creating the file straight
            ' away.
            Case Is = "CreateACHFilePage"

1346:           Me.Cursor = Cursors.WaitCursor
1348:           ShowTransmit()

1350:           Me.Cursor = Cursors.Default

#End Region


            ' Opens the reports screen with Select a Report as the report name.
            Case "Reports"
1352:           strrptnamefrmmainNET = "Select a Report"
1354:           SHOWRPTS()

            ' Keys with no case of their own do nothing beyond the history update in the first
            ' Select.
            Case Else


        End Select

'##################### Exit ##########################################
UltraToolbarsManager1_ToolClick1_Exit:
1356:   Exit Sub

'##################### Error Handling #################################################
UltraToolbarsManager1_ToolClick1_Error:
1358:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmMainNET.UltraToolbarsManager1_ToolClick1 " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
1360:   Resume UltraToolbarsManager1_ToolClick1_Exit
    End Sub

End Class
