' Acts as the action or drill-down button for whichever report is named in Combo1, working from
' the rows selected in UltraGrid1. Each case does one of three things: raises CEVEvent to the host
' with a code and key, writes grid or database changes back, or sets class-level lookup fields,
' rewrites Combo1 (and sometimes Combo2) and reruns cmdRun_Click to open a detail report. In that
' last pattern the key travels only through those shared fields, so they must be assigned before
' cmdRun_Click is called. intDatabase picks the dataset and adapter pair and the SQL dialect: 1
' uses #-delimited dates and the UPDATE…INNER JOIN…SET form, 2 uses quoted dates and
' UPDATE…SET…FROM. Any exception in the dispatch skips the rest of its case and is reported in a
' single message box.
Imports Infragistics.Win.UltraWinGrid

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The dispatch works on the visible report name in Combo1.Text, so a report name with no Case
    ''' here makes the button do nothing at all.
    ''' </summary>
    Private Sub command1_Click(sender As Object, e As EventArgs) Handles command1.Click
        ' Holds the numeric key passed to CEVEvent or used for lookups, such as a site number or a
        ' log number; it is reused by several cases.
        Dim i As Integer
        ' Set only by the re-transmit case, from the selected row's filename cell.
        Dim strLogFileName As String
        ' Set only by the re-transmit case; it becomes the event's second argument.
        Dim strProcessType As String

20308:
        ' A database, conversion or missing-cell error in any case leaves its remaining steps
        ' undone and shows the generic error box below.
        Try
20310:
20312:
20314:
20316:         Select Case Combo1.Text

                ' Both detail views hand off to the host straight away with the fixed key "1", and
                ' they need no row to be selected.
                Case "Ending Balances by Site Details", "Ending Balances by Period"
20318:                 RaiseEvent CEVEvent(0, "COTTONWOODENDINGBALANCE", CStr(1))
20320:                 Cursor.Current = Cursors.Default
20322:

                ' Drill-down from the site summary, in two steps. The chosen site is stored in
                ' strSite242 and the report is switched to "Ending Balances by Site Details"
                ' before rerunning. When the user presses the button on that detail view, the case
                ' above raises the event. Exactly one row must be selected: zero and two or more
                ' are each refused with their own message.
                Case "Ending Balances by Site"
20324:                 If UltraGrid1.Selected.Rows.Count = 0 Then
20326:                     MessageBox.Show("Please select a record by clicking on the border to the left.")
20328:                     Exit Sub
                    End If
20332:                 If UltraGrid1.Selected.Rows.Count > 1 Then
20334:                     MessageBox.Show("Please only select one record.")
20336:                     Exit Sub
                    End If
20340:                 Cursor.Current = Cursors.WaitCursor
20342:                 strSite242 = UltraGrid1.Selected.Rows(0).Cells("fldsite").Value
20344:                 Combo1.Text = "Ending Balances by Site Details"
20346:                 cmdRun_Click(sender, e)
20348:                 Cursor.Current = Cursors.Default
20350:

                ' Same single-selection pattern as the site summary, but the fldsite value is sent
                ' straight to the host under the "COTTONWOODSITEREC" code. Assigning the cell to
                ' the Integer i converts it implicitly, so a non-numeric site ends in the error
                ' handler.
                Case "Site Reconciliation"
20352:                 If UltraGrid1.Selected.Rows.Count = 0 Then
20354:                     MessageBox.Show("Please select a record by clicking on the border to the left.")
20356:                     Exit Sub
                    End If
20360:                 If UltraGrid1.Selected.Rows.Count > 1 Then
20362:                     MessageBox.Show("Please only select one record.")
20364:                     Exit Sub
                    End If
20368:                 Cursor.Current = Cursors.WaitCursor
20370:                 i = UltraGrid1.Selected.Rows(0).Cells("fldsite").Value
20372:                 RaiseEvent CEVEvent(0, "COTTONWOODSITEREC", CStr(i))
20374:                 Cursor.Current = Cursors.Default
20376:

                ' Identical to Site Reconciliation except for the event code "COTTONWOODSCR".
                Case "Store Cash Rec."
20378:                 If UltraGrid1.Selected.Rows.Count = 0 Then
20380:                     MessageBox.Show("Please select a record by clicking on the border to the left.")
20382:                     Exit Sub
                    End If
20386:                 If UltraGrid1.Selected.Rows.Count > 1 Then
20388:                     MessageBox.Show("Please only select one record.")
20390:                     Exit Sub
                    End If
20394:                 Cursor.Current = Cursors.WaitCursor
20396:                 i = UltraGrid1.Selected.Rows(0).Cells("fldsite").Value
20398:                 RaiseEvent CEVEvent(0, "COTTONWOODSCR", CStr(i))
20400:                 Cursor.Current = Cursors.Default
20402:

                ' Identical to Site Reconciliation except for the event code "COTTONWOODAPO".
                Case "AP Operating"
20404:                 If UltraGrid1.Selected.Rows.Count = 0 Then
20406:                     MessageBox.Show("Please select a record by clicking on the border to the left.")
20408:                     Exit Sub
                    End If
20412:                 If UltraGrid1.Selected.Rows.Count > 1 Then
20414:                     MessageBox.Show("Please only select one record.")
20416:                     Exit Sub
                    End If
20420:                 Cursor.Current = Cursors.WaitCursor
20422:                 i = UltraGrid1.Selected.Rows(0).Cells("fldsite").Value
20424:                 RaiseEvent CEVEvent(0, "COTTONWOODAPO", CStr(i))
20426:                 Cursor.Current = Cursors.Default
20428:

                ' One test, a count other than one, covers both an empty and a multiple selection.
                ' bolTransmittingwithACHorPosPay decides whether the log number comes from the
                ' ACHLogNo or the pospayno column. The event then carries that number,
                ' "RE-TRANSMIT" and the file name.
                Case "Re-Transmit a File"
20430:                 strProcessType = "RE-TRANSMIT"
20432:                 If UltraGrid1.Selected.Rows.Count <> 1 Then
20434:                     MessageBox.Show("Please only select one file to re-transmit.")
20436:
                    Else
20438:                     If bolTransmittingwithACHorPosPay = True Then
20440:                         i = CInt(UltraGrid1.Selected.Rows(0).Cells("ACHLogNo").Value)
20442:                         strLogFileName = UltraGrid1.Selected.Rows(0).Cells("filename").Value
20444:                         RaiseEvent CEVEvent(i, strProcessType, strLogFileName)
20446:
                        Else
20448:                         i = CInt(UltraGrid1.Selected.Rows(0).Cells("pospayno").Value)
20450:                         strLogFileName = UltraGrid1.Selected.Rows(0).Cells("filename").Value
20452:                         RaiseEvent CEVEvent(i, strProcessType, strLogFileName)
20454:
                        End If
20456:
                    End If
20458:

                ' Hands off to the menu handler so the button and the menu item run the same
                ' unmark logic.
                Case "Unmark Reconciled Periods"
20460:                 UnmarkPeriodAsReconciledToolStripMenuItem_Click(sender, e)
20462:

                ' Both views are edited in place in the grid. UpdateData commits the cell still
                ' being edited into the bound DataSet first, so the adapter Update that follows
                ' also saves that last change.
                Case "Periods", "Unmark a Period as Reconciled"
20464:                 UltraGrid1.UpdateData()
20466:                 Select Case intDatabase
                        ' The first database type saves through daRecordsbrd and dsrecordsbrd; an
                        ' intDatabase other than 1 or 2 saves nothing.
                        Case 1
20468:                         daRecordsbrd.Update(dsrecordsbrd, "table")
20470:
                        ' The second database type saves through daRecords and dsRecords.
                        Case 2
20472:                         daRecords.Update(dsRecords, "table")
20474:
                    End Select
20476:

                ' Queues selected ACH return rows to be sent again as new tblmasterboth entries.
                ' The feature is refused outright when the fldtblACHBoolean38 setting is on. For
                ' each selected row, it is skipped and its Description is listed in one of three
                ' cases: it already has an ACH_Log, it already has a Text10 status, or its text17
                ' sequence number matches a recent record already marked for resubmission.
                ' Otherwise a new "RETRY PMT" G/L row is added and the grid row is marked
                ' "Untransmitted".
                Case "ACH Return Files - All Records", "ACH Return Files - Returns Only", "ACH Return Files - Changes Only"
20478:                 If rsttblACH.Fields("fldtblACHBoolean38").Value = True Then
20480:                     MessageBox.Show("You have turned on 'On-The-Fly' Multiple Origination Accounts, " _
                        & "which is not compatible with this feature." & vbCrLf & vbCrLf _
                        & "If you need Multiple Origination accounts, create a separate account from return processing.  Process stopped.", "Process stopped")
20482:                     Exit Sub
                    End If

20486:                 If UltraGrid1.Selected.Rows.Count = 0 Then
20488:                     MessageBox.Show("Please select records by clicking on the border to the left of each record.")
20490:                     Exit Sub
                    End If
20494:                 Cursor = Cursors.WaitCursor
20496:
20498:                 Dim recordcounts As Integer = 0
20500:                 Dim rstreturnscursor As New ADODB.Recordset
20502:                 Dim rstreturns As New ADODB.Recordset
20504:                 Dim rstreturnsrecordset As New ADODB.Recordset
20506:                 Dim dtMatchFrom As Date
20508:                 Dim strWorkingVariable As String
20510:                 Dim strSearch As String = "SELECT * FROM tblmasterboth WHERE Audit=1"
20512:                 Dim strSql2 As String
20536:                 Dim strCEVString As String
                    ' Try/Finally closes both recordsets, and drops any half-filled new row, even
                    ' when the loop throws. The exception still reaches the outer Catch, so the
                    ' count and summary messages after End Try are skipped in that case.
                    Try
20514:                 dtMatchFrom = DateAdd(DateInterval.Day, -90, Date.Now)
20516:                 Select Case intDatabase
                        ' rstreturnscursor (Audit=1) is opened only to receive AddNew rows.
                        ' rstreturnsrecordset holds tblmasterboth rows dated up to 90 days back,
                        ' for the duplicate search. The cutoff is written with InvariantCulture
                        ' inside # delimiters, so the literal does not depend on the PC's regional
                        ' settings.
                        Case 1
20518:                         rstreturnscursor.Open(strSearch, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
20520:                         strSql2 = "SELECT tblmasterboth.SourceSeq, tblmasterboth.Date, tblmasterboth.Amount, tblmasterboth.ACH_Routing_ABA, tblmasterboth.ACH_Account, " _
                                & "tblmasterboth.fldACHDetailSequenceNumber, tblmasterboth.fldACHDetailSeqNumFromReturn7, tblmasterboth.fldACHResubmissionStatus " _
                                & "FROM tblmasterboth Where (((tblmasterboth.[Date]) >= #" & dtMatchFrom.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#)) "
20522:                         rstreturnsrecordset.Open(strSql2, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
20524:
                        ' Same two recordsets, but the cutoff is a quoted MM/dd/yyyy string in the
                        ' second dialect.
                        Case 2
20526:                         rstreturnscursor.Open(strSearch, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
20528:                         strSql2 = "SELECT tblmasterboth.SourceSeq, tblmasterboth.Date, tblmasterboth.Amount, tblmasterboth.ACH_Routing_ABA, tblmasterboth.ACH_Account, " _
                                & "tblmasterboth.fldACHDetailSequenceNumber, tblmasterboth.fldACHDetailSeqNumFromReturn7, tblmasterboth.fldACHResubmissionStatus " _
                                & "FROM tblmasterboth Where (((tblmasterboth.[Date]) >= '" & dtMatchFrom.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "')) "
20530:                         rstreturnsrecordset.Open(strSql2, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
20532:
                    End Select
20534:                 Dim intNumberofEntries As Integer
20538:                 Dim clscrypt2 As New CryptKeeper
20540:                 Dim strReturnGUID As String
20542:                 Dim strencryptedGUID3 As String
20544:                 Dim strReturnAccountStar17 As String
20546:                 Dim strencryptedReturnAccountStar17 As String
20548:                 strModCreate_UserName = System.Environment.UserName
20550:                 strModCreate_PCName = System.Environment.MachineName
20552:                 dtModCreate_Date = Date.Now
20554:                 strCEVString = "The following records could not be resent:" & vbCrLf
20556:                 Dim rsttblmasterbothAdd As ADODB.Recordset
20558:                 For Each row As UltraGridRow In UltraGrid1.Selected.Rows
20560:                     If row.Cells("ACH_Log").Value > 0 Then
20562:                         strCEVString = strCEVString & row.Cells("Description").Value & " "
20564:
                        Else
20568:                         If Len(row.Cells("Text10").Value) > 0 Then
20570:                             strCEVString = strCEVString & row.Cells("Description").Value & " "
20572:
                            Else
20576:                             If rstreturnsrecordset.BOF And rstreturnsrecordset.EOF Then
20578:
                                Else
20580:                                 rstreturnsrecordset.MoveFirst()
20582:
                                End If
20584:                             strWorkingVariable = row.Cells("text17").Value & ""
20586:                             rstreturnsrecordset.Find("fldACHDetailSequenceNumber='" & strWorkingVariable & "'", 0, ADODB.SearchDirectionEnum.adSearchForward)
20588:                             If rstreturnsrecordset.EOF Then
20590:
                                Else
20592:                                 If LCase(rstreturnsrecordset.Fields("fldACHResubmissionStatus").Value & "") = "r" Then
20594:                                     strCEVString = strCEVString & row.Cells("Description").Value & " "
20596:                                     row.Cells("Text10").Value = "Duplicate Return"
20598:                                     row.Update()
20600:                                     Continue For
                                    End If
20604:
20606:
                                End If
20608:                             rsttblmasterbothAdd = rstreturnscursor
20610:                             rsttblmasterbothAdd.AddNew()
20612:                             rsttblmasterbothAdd.Fields("BankorGL").Value = "g"
20614:                             rsttblmasterbothAdd.Fields("fldOrigin").Value = "G/L"
20616:                             rsttblmasterbothAdd.Fields("Date").Value = FormatDateTime(Date.Now.AddDays(rsttblACH.Fields("fldEffectiveEntryDateOffset").Value), DateFormat.ShortDate)
20618:                             rsttblmasterbothAdd.Fields("Amount").Value = row.Cells("Amount").Value
20620:                             rsttblmasterbothAdd.Fields("ImportNo").Value = 1
20622:                             rsttblmasterbothAdd.Fields("fldstatus").Value = "Unmatched"
20624:                             If row.Cells("Amount").Value < 0 Then
20626:                                 rsttblmasterbothAdd.Fields("RecordType").Value = 3
20628:
                                Else
20630:                                 rsttblmasterbothAdd.Fields("RecordType").Value = 2
20632:
                                End If
20634:                             rsttblmasterbothAdd.Fields("Period").Value = row.Cells("Period").Value
20636:                             rsttblmasterbothAdd.Fields("dtperiod").Value = row.Cells("dtperiod").Value
20638:                             rsttblmasterbothAdd.Fields("ACH_Account").Value = row.Cells("ACH_Account").Value
20640:                             rsttblmasterbothAdd.Fields("ACH_Routing_ABA").Value = row.Cells("ACH_Routing_ABA").Value
20642:                             rsttblmasterbothAdd.Fields("ACH_CheckingorSavings").Value = row.Cells("ACH_CheckingorSavings").Value
20644:                             Select Case row.Cells("ACH_CheckingorSavings").Value
                                    ' Cases are tested in order. 0 maps to CHK and 1 maps to SAV;
                                    ' any other value below 30, negatives included, maps to CHK;
                                    ' 30 and above maps to SAV. For example, 27 gives CHK and 32
                                    ' gives SAV.
                                    Case 0
20646:                                     rsttblmasterbothAdd.Fields("CHK_SAV").Value = "CHK"
20648:
                                    ' Checked before the range test, so 1 gives SAV even though it
                                    ' is below 30.
                                    Case 1
20650:                                     rsttblmasterbothAdd.Fields("CHK_SAV").Value = "SAV"
20652:
                                    ' Catches the remaining small values, for example 2 or 27, all
                                    ' stored as CHK.
                                    Case Is < 30
20654:                                     rsttblmasterbothAdd.Fields("CHK_SAV").Value = "CHK"
20656:
                                    ' Only values of 30 or more reach here, for example 32, stored
                                    ' as SAV.
                                    Case Else
20658:                                     rsttblmasterbothAdd.Fields("CHK_SAV").Value = "SAV"
20660:
                                End Select
20662:                             rsttblmasterbothAdd.Fields("Text1").Value = Strings.Left(row.Cells("Text1").Value & "", 254)
20664:                             rsttblmasterbothAdd.Fields("Description").Value = Strings.Left(row.Cells("Description").Value & "", 254)
20666:                             rsttblmasterbothAdd.Fields("Class_3_Letters").Value = Strings.Left(row.Cells("Class_3_Letters").Value & "", 3)
20668:                             rsttblmasterbothAdd.Fields("fldACHDescription").Value = "RETRY PMT"
20670:                             rsttblmasterbothAdd.Fields("ACH_Status").Value = 1
20672:                             rsttblmasterbothAdd.Fields("fldACHResubmissionStatus").Value = "R"
20674:                             rsttblmasterbothAdd.Fields("fldACHDetailSeqNumFromReturn7").Value = strWorkingVariable & ""
20676:                             rsttblmasterbothAdd.Fields("fldCreateRecord_Date").Value = FormatDateTime(dtModCreate_Date)
20678:                             rsttblmasterbothAdd.Fields("fldCreateRecord_UserName").Value = strModCreate_UserName
20680:                             rsttblmasterbothAdd.Fields("fldCreateRecord_Computername").Value = strModCreate_PCName
20682:                             rsttblmasterbothAdd.Fields("fldLastModify_Date").Value = FormatDateTime(dtModCreate_Date)
20684:                             rsttblmasterbothAdd.Fields("fldLastModify_UserName").Value = strModCreate_UserName
20686:                             rsttblmasterbothAdd.Fields("fldLastModify_Computername").Value = strModCreate_PCName
20688:                             If rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value Is DBNull.Value Then
20690:                                 strSeedForEncryptionGF = ""
20692:
                                Else
20694:                                 strSeedForEncryptionGF = rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value
20696:
                                End If
20698:                             strReturnGUID = Strings.Left(row.Cells("ACH_Account").Value, 17) & Format(row.Cells("Amount").Value, "####.00") _
                                    & Strings.Left(row.Cells("Description").Value, 22) _
                                    & strSeedForEncryptionGF _
                                    & Strings.Left(row.Cells("ACH_Routing_ABA").Value, 9)
20700:                             strencryptedGUID3 = clscrypt2.Encrypt(strReturnGUID)
20702:                             strReturnAccountStar17 = Strings.Left(row.Cells("ACH_Account").Value, 17)
20704:                             strencryptedReturnAccountStar17 = clscrypt2.Encrypt(strReturnAccountStar17)
20706:                             rsttblmasterbothAdd.Fields("Text25").Value = strencryptedGUID3
20708:                             rsttblmasterbothAdd.Fields("fldEncryptedAccountNumber").Value = strencryptedReturnAccountStar17
20710:                             rsttblmasterbothAdd.UpdateBatch()
20712:                             rsttblmasterbothAdd = Nothing
20714:                             row.Cells("Text10").Value = "Untransmitted"
20716:                             row.Update()
20718:                             recordcounts = recordcounts + 1
                            End If
                        End If
20720:
                    Next
20722:                 Select Case intDatabase
                        ' row.Update has pushed the Text10 statuses ("Untransmitted" or "Duplicate
                        ' Return") into the bound DataSet; this adapter call writes them to the
                        ' database.
                        Case 1
20724:                         daRecordsbrd.Update(dsrecordsbrd, "table")
20726:
                        ' Same save for the second database type.
                        Case 2
20728:                         daRecords.Update(dsRecords, "table")
20730:
                    End Select
                    Finally
                        ' Runs whether or not the loop finished. A State check is needed because
                        ' Open may never have run, for example when intDatabase matched no case or
                        ' Open itself failed.
                        If rstreturnscursor.State = ADODB.ObjectStateEnum.adStateOpen Then
                            ' If an exception hit between AddNew and UpdateBatch, the recordset is
                            ' still in add mode; CancelUpdate discards that partial row so Close
                            ' does not act on it.
                            If rstreturnscursor.EditMode = ADODB.EditModeEnum.adEditAdd Then rstreturnscursor.CancelUpdate()
                            ' The shared cursor is closed here only; inside the loop only the
                            ' alias variable was cleared.
                            rstreturnscursor.Close()
                        End If
                        ' The duplicate-search recordset was only read, so it is closed without
                        ' any pending-edit check.
                        If rstreturnsrecordset.State = ADODB.ObjectStateEnum.adStateOpen Then rstreturnsrecordset.Close()
                    End Try
                    ' The wait cursor is reset before any message box. The header line plus its
                    ' line break is 41 characters, and each skipped row adds its Description and a
                    ' space. The skipped list is shown only when that total passes 44, so one
                    ' skipped row with a description of three or more characters brings up the
                    ' list.
                    Cursor = Cursors.Default
20732:                 If Len(strCEVString) > 44 Then
20734:                     MessageBox.Show(strCEVString)
20736:
                    Else
20738:
                    End If
20740:                 MessageBox.Show("You have queued up " & CStr(recordcounts) & " transaction(s) to be transmitted." & vbCrLf & vbCrLf & "You can view these records by running the 'Untransmitted ACH records' report.")
20742:

                ' Opens "Record Detail" filtered to one import. The ImportNo goes into
                ' intimportlookup and bolImportLookup is raised before the rerun that reads them.
                Case "Import Logs"
20744:                 If UltraGrid1.Selected.Rows.Count > 1 Then
20746:                     MessageBox.Show("Please only select one import")
20748:                     Exit Sub
                    ElseIf UltraGrid1.Selected.Rows.Count = 0 Then
20752:                     MessageBox.Show("Please select a row")
20754:                     Exit Sub
                    End If
20758:                 intimportlookup = CInt(UltraGrid1.Selected.Rows(0).Cells("ImportNo").Value)
20760:                 bolImportLookup = True
20762:                 Combo1.Text = "Record Detail"
20764:                 cmdRun_Click(sender, e)
20766:

                ' Like Import Logs, but the key comes from ACHlogNo or PosPayNo, depending on
                ' bolTransmittingwithACHorPosPay, and is passed through inttranslookup and
                ' bolTransLookup.
                Case "Transmittal Log"
20768:                 If UltraGrid1.Selected.Rows.Count > 1 Then
20770:                     MessageBox.Show("Please only select one import")
20772:                     Exit Sub
                    ElseIf UltraGrid1.Selected.Rows.Count = 0 Then
20776:                     MessageBox.Show("Please select a row")
20778:                     Exit Sub
                    End If
20782:                 If bolTransmittingwithACHorPosPay = True Then
20784:                     inttranslookup = CInt(UltraGrid1.Selected.Rows(0).Cells("ACHlogNo").Value)
20786:                     bolTransLookup = True
20788:                     Combo1.Text = "Record Detail"
20790:                     cmdRun_Click(sender, e)
20792:
                    Else
20794:                     inttranslookup = CInt(UltraGrid1.Selected.Rows(0).Cells("PosPayNo").Value)
20796:                     bolTransLookup = True
20798:                     Combo1.Text = "Record Detail"
20800:                     cmdRun_Click(sender, e)
20802:
                    End If
20804:

                ' Opens "Control Panel Detail" for one log number. Combo2 is forced to "All
                ' Periods" so the detail is not also cut down by the current period choice.
                Case "Control Panel Summary"
20806:                 If UltraGrid1.Selected.Rows.Count <> 1 Then
20808:                     MessageBox.Show("Please select 1 row to show the details")
20810:                     Exit Sub
                    End If
20814:                 lnglognumber = UltraGrid1.Selected.Rows(0).Cells("fldLogNumber").Value
20816:                 bolCPwhereclause = True
20818:                 Combo1.Text = "Control Panel Detail"
20820:                 Combo2.Text = "All Periods"
20822:                 cmdRun_Click(sender, e)
20824:
20826:

                ' ddsitelisting is rebuilt from the current dataset before the selection check, so
                ' it is refreshed even if the user then gets the "select 1 row" message.
                ' Items.Contains compares by value, so each site appears once. After the rerun the
                ' dropdown is set to the looked-up site.
                Case "Records By Site"
20828:
20830:                 ddsitelisting.Items.Clear()
20832:                 Select Case intDatabase
                        ' Distinct sites are read from dsrecordsbrd for the first database type.
                        Case 1
20834:                         For Each row As DataRow In dsrecordsbrd.Tables(0).Rows
20836:                             If ddsitelisting.Items.Contains(row("fldsite")) Then
20838:
                                Else
20840:                                 ddsitelisting.Items.Add(row("fldsite"))
20842:
                                End If
20844:
                            Next
20846:
                        ' Distinct sites are read from dsRecords for the second database type.
                        Case 2
20848:                         For Each row As DataRow In dsRecords.Tables(0).Rows
20850:                             If ddsitelisting.Items.Contains(row("fldsite")) Then
20852:
                                Else
20854:                                 ddsitelisting.Items.Add(row("fldsite"))
20856:
                                End If
20858:
                            Next
20860:
                    End Select
20862:                 If UltraGrid1.Selected.Rows.Count <> 1 Then
20864:                     MessageBox.Show("Please select 1 row to show the details")
20866:                     Exit Sub
                    End If
20870:                 bolsiteranfrombutton = True
20872:                 intsitelookup = UltraGrid1.Selected.Rows(0).Cells("fldSite").Value
20874:                 Combo1.Text = "Lookup Records by Site"
20876:                 Combo2.Text = "Last Month"
20878:                 Combo2.Enabled = True
20880:                 UltraDateTimeEditorFrom.Enabled = True
20882:                 UltraDateTimeEditorTo.Enabled = True
20884:                 cmdRun_Click(sender, e)
20886:                 ddsitelisting.SelectedItem = (intsitelookup.ToString)
20888:
20890:

                ' Only record types 1 to 3 drill down; for example 0 or 4 shows the message, while
                ' 2 opens "Record Detail" through intrecordtypelookup and bolBankSummarylookup.
                Case "Bank Statement Summary"
20892:                 If UltraGrid1.Selected.Rows.Count <> 1 Then
20894:                     MessageBox.Show("Please select 1 row to show the details")
20896:                     Exit Sub
                    End If
20900:                 If UltraGrid1.Selected.Rows(0).Cells("recordtype").Value < 1 Or UltraGrid1.Selected.Rows(0).Cells("recordtype").Value > 3 Then
20902:                     MessageBox.Show("You have selected a Summary Record which has no detail.  To lookup detail records, Please select: " _
                                & vbCrLf & "2. Deposits and Other Additions" _
                                & vbCrLf & "3. Checks" _
                                & vbCrLf & "4. Withdrawals and other Reductions")
20904:                     Exit Sub
                    End If
20908:                 bolBankSummarylookup = True
20910:                 intrecordtypelookup = CInt(UltraGrid1.Selected.Rows(0).Cells("recordtype").Value)
20912:                 Combo1.Text = "Record Detail"
20914:                 cmdRun_Click(sender, e)
20916:
20918:
20920:

                ' Same range check and hand-off as the bank summary, but flagged with
                ' bolGLSummarylookup.
                Case "GL Statement Summary"
20922:                 If UltraGrid1.Selected.Rows.Count <> 1 Then
20924:                     MessageBox.Show("Please select 1 row to show the details")
20926:                     Exit Sub
                    End If
20930:                 If UltraGrid1.Selected.Rows(0).Cells("recordtype").Value < 1 Or UltraGrid1.Selected.Rows(0).Cells("recordtype").Value > 3 Then
20932:                     MessageBox.Show("You have selected a Summary Record which has no detail.  To lookup detail records, Please select: " _
                                & vbCrLf & "2. Deposits and Other Additions" _
                                & vbCrLf & "3. Checks" _
                                & vbCrLf & "4. Withdrawals and other Reductions")
20934:                     Exit Sub
                    End If
20938:                 bolGLSummarylookup = True
20940:                 intrecordtypelookup = CInt(UltraGrid1.Selected.Rows(0).Cells("recordtype").Value)
20942:                 Combo1.Text = "Record Detail"
20944:                 cmdRun_Click(sender, e)
20946:
20948:
20950:

                ' The fldCEVLookup_ID_Name setting decides whether the lookup key is the row's
                ' text1 (True) or its description (any other value). The key passes to "Record
                ' Detail" through strCEVLookupValue and bolCEVlookupDetail.
                Case "Customers, Employees, and Vendors"
20952:                 If UltraGrid1.Selected.Rows.Count <> 1 Then
20954:                     MessageBox.Show("Please select 1 row to show the details")
20956:                     Exit Sub
                    End If
20960:                 If rsttblACH.Fields("fldCEVLookup_ID_Name").Value = True Then
20962:                     strCEVLookupValue = UltraGrid1.Selected.Rows(0).Cells("text1").Value.ToString
20964:
                    Else
20966:                     strCEVLookupValue = UltraGrid1.Selected.Rows(0).Cells("description").Value.ToString
20968:
                    End If
20970:                 bolCEVlookupDetail = True
20972:                 Combo1.Text = "Record Detail"
20974:                 cmdRun_Click(sender, e)
20976:
20978:

                ' These views have no button action; choosing them makes the button do nothing.
                Case "All Records", "Unmatched Items (period sensitive)", "Unmatched Items thru current", "Unmatched without OS Checks", "Matched Only"
20980:

                ' Flips the match status of selected conditional matches. The review view ("C")
                ' accepts them as "A"; the accepted view ("A") sends them back to "C". Any grouped
                ' column stops the update. The grid layout is saved to an XML file first and
                ' reloaded after the rerun, so the user keeps the same layout.
                Case "Conditional Matches to Review", "Conditional Matches Accepted"
20982:                 If UltraGrid1.Selected.Rows.Count = 0 Then
20984:                     MessageBox.Show("Please select a record by clicking on the border to the left.")
20986:                     Exit Sub
                    End If
20990:                 If UltraGrid1.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
20992:
20994:                     For Each col As UltraGridColumn In UltraGrid1.DisplayLayout.Bands(0).SortedColumns
20996:                         If col.IsGroupByColumn Then
20998:                             MessageBox.Show("Please ungroup the records prior to updating.", "Ungroup Records to Update")
21000:                             Exit Sub
                            End If
21004:
21006:
                        Next
21008:
                    Else
21010:
                    End If
21012:                 Cursor = Cursors.WaitCursor
21014:                 Dim strMatchStatus As String
21016:                 Dim strTMP As String = ""
21018:                 strTMP = strdefaultdir + "UserDefinedReports\Temp\" + strComLineParameterAccountName + "Conditional_Temp.XML"
21020:                 UltraGrid1.DisplayLayout.SaveAsXml(strTMP)
21022:                 Select Case intDatabase
                        ' tblTemp is emptied first so the join below touches only this click's
                        ' selection; this is the first dialect's DELETE form.
                        Case 1
21024:                         strSQL = "DELETE tblTemp.* FROM tblTemp;"
21026:
                        ' The same clearing of tblTemp in the second dialect.
                        Case 2
21028:                         strSQL = "DELETE FROM tblTemp;"
21030:
                    End Select
21032:                 cmdadodb = New ADODB.Command
21034:                 cmdadodb.ActiveConnection = cnnhomeADODB
21036:                 cmdadodb.CommandText = strSQL
21038:                 cmdadodb.Execute()
21040:                 cmdadodb = Nothing
21042:                 Dim rsttemp4 As New ADODB.Recordset
21044:                 rsttemp4.Open("Select * from tbltemp", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
21046:
21048:
21050:                 If Combo1.Text = "Conditional Matches to Review" Then
21052:                     strMatchStatus = "C"
21054:
                    Else
21056:                     strMatchStatus = "A"
21058:
                    End If
21060:                 For Each row11 As UltraGridRow In UltraGrid1.Selected.Rows
21062:                     If row11.Cells("MatchStatus").Value = strMatchStatus Then
21064:                         rsttemp4.AddNew()
21066:                         rsttemp4.Fields("Audit").Value = row11.Cells("Audit").Value
21068:                         rsttemp4.Fields("sourceseq").Value = row11.Cells("sourceseq").Value
21070:                         rsttemp4.Update()
21072:
                        End If
21074:
                    Next
21076:                 rsttemp4.UpdateBatch()
                    ' tblTemp now holds the Audit and sourceseq of only those selected rows whose
                    ' MatchStatus matched the current view. Rows in any other status are silently
                    ' left out of the update.
                    rsttemp4.Close()
21078:                 If Combo1.Text = "Conditional Matches to Review" Then
21080:                     Select Case intDatabase
                            ' Accepts the staged rows: every tblmasterboth row whose audit is in
                            ' tblTemp becomes 'A' (first dialect).
                            Case 1
21082:                             strSQL = "UPDATE tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit SET tblmasterboth.MatchStatus = 'A'"
21084:
                            ' The same accept in the second dialect's UPDATE…FROM join form.
                            Case 2
21086:                             strSQL = "UPDATE tblmasterboth SET tblmasterboth.MatchStatus = 'A' FROM tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit"
21088:
                        End Select
                    Else
21090:                     Select Case intDatabase
                            ' Reverses acceptance: the staged rows go back to 'C' (first dialect).
                            Case 1
21092:                             strSQL = "UPDATE tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit SET tblmasterboth.MatchStatus = 'C'"
21094:
                            ' The same reversal in the second dialect.
                            Case 2
21096:                             strSQL = "UPDATE tblmasterboth SET tblmasterboth.MatchStatus = 'C' FROM tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit"
21098:
                        End Select
                    End If
21100:                 cmdadodb = New ADODB.Command
21102:                 cmdadodb.ActiveConnection = cnnhomeADODB
21104:                 cmdadodb.CommandText = strSQL
21106:                 cmdadodb.Execute()
21108:                 cmdadodb.ActiveConnection = Nothing
21110:                 MsgBox("Record(s) have been updated", , "Updated")
21112:                 cmdRun_Click(sender, e)
21114:                 UltraGrid1.DisplayLayout.LoadFromXml(strTMP)
21116:                 Cursor = Cursors.Default
21118:

                ' No button action for this view.
                Case "Merchant Numbers"
21120:

                ' Saved the same way as Periods: the grid's pending edit is committed, then the
                ' matching adapter writes the DataSet.
                Case "Recurring & Pre-note Transactions"
21122:                 UltraGrid1.UpdateData()
21124:                 Select Case intDatabase
                        ' First database type: daRecordsbrd and dsrecordsbrd.
                        Case 1
21126:                         daRecordsbrd.Update(dsrecordsbrd, "table")
21128:
                        ' Second database type: daRecords and dsRecords.
                        Case 2
21130:                         daRecords.Update(dsRecords, "table")
21132:
                    End Select
21134:

                ' Sends the BAI values of every selected row to the host as one comma-separated
                ' string under "FRESNODETAIL". For example, rows with BAI 5, 7 and 9 give "5,7,9".
                Case "BAI Detail"
21136:                 Dim strBAInumbers As String = ""
21138:                 If UltraGrid1.Selected.Rows.Count = 0 Then
21140:                     MessageBox.Show("Please select a row", "No Row Selected")
21142:                     Exit Sub
                    End If
                    ' With several rows, each value is followed by a comma and the last comma is
                    ' cut off. A single row skips the loop and sends its value alone.
                    If UltraGrid1.Selected.Rows.Count > 1 Then
                        ' Walks the selection in index order, so the string follows the order of
                        ' the grid's Selected collection.
                        Dim i3 As Integer
21146:                     For i3 = 0 To UltraGrid1.Selected.Rows.Count - 1
21148:                         Dim activeRow1 As Infragistics.Win.UltraWinGrid.UltraGridRow
21150:                         activeRow1 = UltraGrid1.Selected.Rows.Item(i3)
21152:                         strBAInumbers = strBAInumbers & activeRow1.Cells("BAI").Value.ToString & ","
21154:
                        Next
21156:                     strBAInumbers = Strings.Left(strBAInumbers, Len(strBAInumbers) - 1)
21158:
                    Else
21160:                     strBAInumbers = UltraGrid1.Selected.Rows.Item(0).Cells("BAI").Value.ToString
21162:
                    End If
21164:                 RaiseEvent CEVEvent(0, "FRESNODETAIL", strBAInumbers)
21166:

            End Select
21168:
        Catch ex As Exception
21170:         MsgBox(strGlobalErrorString & vbCrLf _
                                & "Procedure: PRINEREX.InteropUserControl.command1_Click " & vbCrLf _
                                & Err.Description & vbCrLf _
                                & "Error Number: " & Err.Number & vbCrLf _
                                & "Line #: " & Err.Erl & vbCrLf _
                                & strGlobalErrorStringEnd)
21172:
        End Try

    End Sub

End Class
