Imports System.Data.SqlClient

Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinToolbars

Imports ADODB
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Math
Imports System.Runtime.InteropServices

Partial Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

#Region "Match Buttons"
    ''' <summary>
    ''' Matches the selected bank rows against the selected GL rows under one shared audit number.
    ''' The checks run in this order: zero net difference (skipped when force matching), the
    ''' permission flag, a selection on each side the match type needs, and no "_archive" account.
    ''' Only then are the period range and the offset values gathered, the audit number taken and
    ''' the rows stamped and saved. The offset values come from the row that first reaches the
    ''' highest period on each side. Ties keep the earlier row because the test is strictly greater.
    ''' The GL loop runs second and only replaces the bank values when its period is at or after
    ''' the latest bank period. Example:
    ''' bank periods 5 and 7 with GL period 6 give dbLatestPeriodBOTH 7 and roundPeriod 7.
    ''' Afterwards the matched rows are hidden, the totals zeroed and the active row set to the row
    ''' before the first one selected. That step is skipped when the first selected row was at index
    ''' 0.
    ''' </summary>
    Private Sub cmdMatchBanktoGL_Click(sender As Object, e As EventArgs) Handles cmdMatchBanktoGL.Click
1192:   Dim intCounter As Integer

        ' Any error not handled by the inner Try blocks ends here. The message shows the procedure
        ' name, the error number and Erl.
        Try

1198:       Dim strModLastModify_Date As String = System.DateTime.Now.ToString("MM/dd/yyyy")
            ' This is the full current date and time in the machine's culture format. It is used
            ' only for the custom-code-685 stamps. The other statements stamp
            ' strModLastModify_Date, which holds the date alone.
            Dim strModCreate_DateTime As String
            ' This holds the sourceseq of every selected bank row, captured while the selection
            ' still exists. The rows are hidden and the selection cleared afterwards. A side with
            ' no selection gives a zero-length array, and its update loop then runs no times.
            Dim dblBankAuditIDArray() As Integer
            ' This holds the sourceseq of every selected GL row and follows the same rules as the
            ' bank array.
            Dim dblGLAuditIDArray() As Integer

            'Added Option for offset Record (with Force Matching)
            'It will add another row to the both-side table, as well as add an offset to the Audit Table (no split created)
1200:       If bolContinueForceMatch = False Then
1202:           If PVCurrencyDiff.Value <> 0 Then
1204:               MessageBox.Show("Bank and GL Amounts must net to zero before matching.")
1206:               Exit Sub
1208:           End If
1210:       End If

1212:       If bolUsingUACSecurity = True Then

1214:           cmdCheckPermissions.Connection = cnnhome
1216:           cmdCheckPermissions.CommandType = CommandType.Text
1218:           cmdCheckPermissions.CommandText = "SELECT * From tblDisableFeature " &
                                                  "WHERE tblDisableFeature.fldGroupName='" & Replace(strVB6RoleName, "'", "''") & "'"
1220:           daCheckPermissions.SelectCommand = cmdCheckPermissions
1222:           daCheckPermissions.Fill(dsCheckPermissions)

1224:           If dsCheckPermissions.Tables(0).Rows(0).Item("DisableFeature11") = True Then

1226:           Else
1228:               MessageBox.Show("You do not have sufficient permissions to complete this task.  Please contact your administrator.")
1230:               Exit Sub

1232:           End If

1234:       End If

            'Added to check for blank grids
            'This is possible because of automatic-refreshing grids
1236:       If bolIsGLOnlyMatch = False Then
1238:           If ugBankGrid.Selected.Rows.Count = 0 Then
1240:               MessageBox.Show("Please first select record(s).")
1242:               Exit Sub
1244:           End If
1246:       End If

1248:       If bolIsBankOnlyMatch = False Then
1250:           If ugGLGrid.Selected.Rows.Count = 0 Then
1252:               MessageBox.Show("Please first select record(s).")
1254:               Exit Sub
1256:           End If
1258:       End If

            'Adding in a check if the program is in an archive account or not. Offset Records cannot be added to terminated/archived accounts
1260:       If Strings.Left(strAccountName, 8) = "_archive" Then
1262:           MessageBox.Show("You are in an archive account. Please switch accounts.")
1264:           Exit Sub
1266:       End If


            'This variable is used exclusively during the force matching of records.  In order to allow us to add (bolImportingOffsetRecord) an offsetting recod, we have to keep track of each side of the offset entry.
            'We are passing this to ensure each side has the same unique round figures (the figures within a group that are the same to ensure they have been offset.
1268:       roundCheck = 0
1270:       roundSite = 0
1272:       roundANSite = ""
1274:       roundTranType = ""
1276:       roundRecordType = 0

1278:       If bolPassingBankOnlyGF = True Then

1280:           lngLastBankRow = Me.ugBankGrid.Selected.Rows(0).Index
1282:           lngLastGLRow = 0

1284:       Else

1286:           If bolPassingGLOnlyGF = True Then
1288:               lngLastBankRow = 0
1290:               lngLastGLRow = Me.ugGLGrid.Selected.Rows(0).Index
1292:           Else
1294:               lngLastBankRow = Me.ugBankGrid.Selected.Rows(0).Index
1296:               lngLastGLRow = Me.ugGLGrid.Selected.Rows(0).Index
1298:           End If

1300:       End If


1302:       bolPassingBankOnlyGF = False
1304:       bolPassingGLOnlyGF = False

1306:       dbEarliestPeriodBank = 99999
1308:       dbLatestPeriodBank = 0

1310:       intManMatchCounter = 0
1312:       For intManMatchCounter = 0 To Me.ugBankGrid.Selected.Rows.Count - 1

1314:           ugRowBank = Me.ugBankGrid.Selected.Rows(intManMatchCounter)

1316:           If ugRowBank.Cells("Period").Value < dbEarliestPeriodBank Then

1318:               dbEarliestPeriodBank = ugRowBank.Cells("Period").Value

1320:           End If

1322:           If ugRowBank.Cells("Period").Value > dbLatestPeriodBank Then

1324:               dbLatestPeriodBank = ugRowBank.Cells("Period").Value

                    'As we are "changing" the information below (dates, for example) we want to set these values when the period is great enough.
                    'In order to ensure they always use the last figures in the group of records selected
1326:               If bolContinueForceMatch = True Then

1328:                   roundDate = ugRowBank.Cells("Date").Value
1330:                   roundCheck = ugRowBank.Cells("CheckNumber").Value
1332:                   roundPeriod = ugRowBank.Cells("Period").Value
1334:                   rounddtPeriod = ugRowBank.Cells("dtPeriod").Value
1336:                   roundSite = ugRowBank.Cells("Site").Value

1338:                   If ugRowBank.Cells("SiteAN").Value Is System.DBNull.Value Then

1340:                       roundANSite = ""

1342:                   Else

1344:                       roundANSite = ugRowBank.Cells("SiteAN").Value

1346:                   End If

1348:                   If ugRowBank.Cells("Text5").Value Is System.DBNull.Value Then

1350:                       roundTranType = ""

1352:                   Else

1354:                       roundTranType = ugRowBank.Cells("Text5").Value

1356:                   End If

1358:                   roundRecordType = ugRowBank.Cells("RecordType").Value
1360:               End If

1362:           End If

1364:       Next


1366:       dbEarliestPeriodGL = 99999
1368:       dbLatestPeriodGL = 0

1370:       intManMatchCounter = 0
1372:       For intManMatchCounter = 0 To Me.ugGLGrid.Selected.Rows.Count - 1

1374:           ugRowGL = Me.ugGLGrid.Selected.Rows(intManMatchCounter)

1376:           If ugRowGL.Cells("Period").Value < dbEarliestPeriodGL Then

1378:               dbEarliestPeriodGL = ugRowGL.Cells("Period").Value

1380:           End If

1382:           If ugRowGL.Cells("Period").Value > dbLatestPeriodGL Then

1384:               dbLatestPeriodGL = ugRowGL.Cells("Period").Value

1386:               If bolContinueForceMatch = True AndAlso dbLatestPeriodGL >= dbLatestPeriodBank Then

1388:                   roundDate = ugRowGL.Cells("Date").Value
1390:                   roundCheck = ugRowGL.Cells("CheckNumber").Value
1392:                   roundPeriod = ugRowGL.Cells("Period").Value
1394:                   rounddtPeriod = ugRowGL.Cells("dtPeriod").Value
1396:                   roundSite = ugRowGL.Cells("Site").Value

1398:                   If ugRowGL.Cells("SiteAN").Value Is System.DBNull.Value Then

1400:                       roundANSite = ""

1402:                   Else

1404:                       roundANSite = ugRowGL.Cells("SiteAN").Value

1406:                   End If

1408:                   If ugRowGL.Cells("Text5").Value Is System.DBNull.Value Then

1410:                       roundTranType = ""

1412:                   Else

1414:                       roundTranType = ugRowGL.Cells("Text5").Value

1416:                   End If

1418:                   roundRecordType = ugRowGL.Cells("RecordType").Value

1420:               End If

1422:           End If
1424:       Next

1426:       If dbLatestPeriodBank > dbLatestPeriodGL Then
1428:           dbLatestPeriodBOTH = dbLatestPeriodBank
1430:       Else
1432:           dbLatestPeriodBOTH = dbLatestPeriodGL
1434:       End If

1436:       dbMaxPeriodBank = Me.dbLatestPeriodBank
1438:       dbMaxPeriodGL = Me.dbLatestPeriodGL

1440:       Select Case intDatabase
                ' The match's audit number is the value read here, and the table is left one
                ' higher for the next match. Example: a counter of 1500 stamps this match 1500 and
                ' stores 1501. In case 1 the read and the write are separate statements. For any intDatabase
                ' other than 1 or 2, no counter is read and dblLastAudit keeps whatever value it
                ' already held.
                Case 1
1442:               cmdtblAuditCounterBRD.Connection = cnnhomebrd
1444:               cmdtblAuditCounterBRD.CommandType = CommandType.Text
1446:               cmdtblAuditCounterBRD.CommandText = "SELECT Audit from tblAuditCounter"
1448:               dblLastAudit = cmdtblAuditCounterBRD.ExecuteScalar
1450:               cmdtblAuditCounterBRD.CommandText = "Update tblAuditCounter set Audit = '" & dblLastAudit + 1 & "'"
1452:               cmdtblAuditCounterBRD.ExecuteNonQuery()

                ' This case reads and raises the counter in one statement on cnnhome. The value read becomes this match's
                ' audit number and the stored value is one higher.
                Case 2

1456:               cmdtblAuditCounter.Connection = cnnhome
1458:               cmdtblAuditCounter.CommandType = CommandType.Text
1460:               cmdtblAuditCounter.CommandText = "BEGIN TRAN; UPDATE tblAuditCounter SET Audit = Audit + 1; SELECT Audit - 1 FROM tblAuditCounter; COMMIT"
1462:               dblLastAudit = cmdtblAuditCounter.ExecuteScalar

1468:       End Select


1470:       Me.Cursor = Cursors.WaitCursor
            'ENTER DATA VALUES IN TABLE

1472:       ReDim dblBankAuditIDArray(Me.ugBankGrid.Selected.Rows.Count - 1)

1474:       ReDim dblGLAuditIDArray(Me.ugGLGrid.Selected.Rows.Count - 1)

1476:       strModCreate_UserName = System.Environment.UserName
1478:       strModCreate_PCName = System.Environment.MachineName
1480:       dtModCreate_Date = System.DateTime.Now

1482:       strModCreate_DateTime = System.DateTime.Now.ToString

1484:       If InStr(strModCreate_UserName, "'") Then
1486:           strModCreate_UserName = Replace(strModCreate_UserName, "'", "")
1488:       End If

            'This finds if the offsetting record will be applied before of after the amounts and periods of both records in the grid.  This is needed to split the entry / go into the matched grid as a match (with unmatched part)
1490:       Dim strLastInsertBothSQL As String = ""

1492:       If bolContinueForceMatch = True Then

                ' Each row is a tblperiods row at or after roundPeriod. If any of them is
                ' reconciled, the forced match is moved into the current period (lngperiod, dated
                ' dtPeriodEnding). This only happens if the current period's Reconciled value is
                ' neither null nor True; otherwise the click aborts. Every reconciled row writes
                ' the same values, so repeats have no further effect. The earlier check has
                ' already aborted when dbLatestPeriodBOTH is after lngperiod. The move therefore
                ' never goes backwards.
                Dim drBRD As DataRow
                ' This is the prefix for the offset description. A null or empty fldPers2Text47
                ' gives "Offset Record: ". "none" in any letter case gives no prefix. Any other
                ' value is trimmed and followed by one space, so "Adj" produces "Adj " plus
                ' strOffestdescription.
                Dim strTemp As String

1494:           If dbLatestPeriodBOTH > lngperiod Then
1496:               MessageBox.Show("The system cannot complete this match, as your current period is set to a period PRIOR to the period of the records you are attempting match.  Please change your current period." & vbNewLine & vbNewLine & "Tip:  You can change the current period at the 'Reports' sub-menu by clicking on the 'Current Period' menu option.")

1498:               Me.Cursor = Cursors.Default
1500:               Exit Sub
1502:           End If

                'Clear the dataset
1504:           dsPeriodReconcileCheck.Clear()

                'Select all open periods
1506:           cmdPeriodReconcileCheck.Connection = cnnhome
1508:           cmdPeriodReconcileCheck.CommandType = CommandType.Text
1510:           cmdPeriodReconcileCheck.CommandText = "Select * from tblperiods where period >= " & roundPeriod & ""

                'select all from dataset
1512:           daPeriodReconcileCheck.SelectCommand = cmdPeriodReconcileCheck
1514:           daPeriodReconcileCheck.Fill(dsPeriodReconcileCheck)

                'Go record by record
1518:           For Each drBRD In dsPeriodReconcileCheck.Tables(0).Rows
1520:               If drBRD("Reconciled") = True Then
1522:                   cmdPeriodReconcileCheck.CommandText = "Select Reconciled from tblperiods where period = " & lngperiod & ""
1524:                   If IsDBNull(cmdPeriodReconcileCheck.ExecuteScalar) Then
1526:                       MessageBox.Show("An error occured during the process.  Please re-attempt the match and if this problem persists call Support at 800-555-0100.")
1528:                       Me.Cursor = Cursors.Default
1530:                       Exit Sub
1532:                   End If
1534:                   If cmdPeriodReconcileCheck.ExecuteScalar = True Then
1536:                       MessageBox.Show("The system cannot complete this match as it would be in violation of a reconciled period." & vbNewLine & vbNewLine & "Tip – either: " & vbNewLine & "1) Change your current period to a non-reconciled period (Reports, Edit > Change Current Period) and re-attempt the out of balance match, or" & vbNewLine & "2) Add an offset record (Edit > Add Record) into an unreconciled period and complete the match as an ‘in-balance’ match.",
                                        "Reconciliation period violation ")
1538:                       Me.Cursor = Cursors.Default
1540:                       Exit Sub
1542:                   End If

1544:                   dbLatestPeriodBOTH = lngperiod
1546:                   roundDate = dtPeriodEnding
1548:                   rounddtPeriod = dtPeriodEnding
1550:                   roundPeriod = lngperiod

1556:               End If
1558:           Next

                'Add Journal Entry via Match

1562:           If (rsttblPersistent2.Fields("fldPers2Text47").Value Is System.DBNull.Value) Or (Len(rsttblPersistent2.Fields("fldPers2Text47").Value) < 1) Then
                    'following "Bypass" to allow blank
1564:               strTemp = "Offset Record: "
1566:           Else
1568:               If LCase(rsttblPersistent2.Fields("fldPers2Text47").Value) = "none" Then
1570:                   strTemp = ""
1572:               Else
1574:                   strTemp = Trim(rsttblPersistent2.Fields("fldPers2Text47").Value)
1576:                   strTemp = strTemp & " "
1578:               End If
1580:           End If

1582:           strLastInsertBothSQL = "Insert INTO tblmasterboth (BankorGL, fldOrigin, Audit, fldStatus, Amount, MatchStatus, PeriodMatch, Date, CheckNumber, Period, dtPeriod, amountreport, description, Site, recstmtcat, levelfld, Parent, fldAbsoluteAmount, SiteAN, Text5, RecordType, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername) " &
                                       "VALUES ('G', 'G/L', " & dblLastAudit & ", 'Matched', " & dblRoundingAmount & ", 'R', " & dbLatestPeriodBOTH & ", '" & roundDate.Month.ToString + "/" + roundDate.Day.ToString + "/" + roundDate.Year.ToString & "', " & roundCheck & ", " & roundPeriod & ", '" & rounddtPeriod.Month.ToString + "/" + rounddtPeriod.Day.ToString + "/" + rounddtPeriod.Year.ToString & "', " &
                                       dblRoundingAmount & ", '" & Replace(strTemp & strOffestdescription, "'", "''") & "', " & roundSite & ", 490, 3, 994, " & CStr(Abs(dblRoundingAmount)) & ", '" & Replace(roundANSite, "'", "''") & "', '" & Replace(roundTranType, "'", "''") & "', " & roundRecordType & ", '" & strModLastModify_Date & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "', '" & strModLastModify_Date & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "')"

1584:           If intcustomcode = 685 Then
1586:               strLastInsertBothSQL = "Insert INTO tblmasterboth (BankorGL, fldOrigin, Audit, fldStatus, Amount, MatchStatus, PeriodMatch, Date, CheckNumber, Period, dtPeriod, amountreport, description, Site, recstmtcat, levelfld, Parent, fldAbsoluteAmount, SiteAN, Text5, RecordType, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername, fldXmit_Date, fldXmit_UserName, fldXmit_Computername) " &
                                       "VALUES ('G', 'G/L', " & dblLastAudit & ", 'Matched', " & dblRoundingAmount & ", 'R', " & dbLatestPeriodBOTH & ", '" & roundDate.Month.ToString + "/" + roundDate.Day.ToString + "/" + roundDate.Year.ToString & "', " & roundCheck & ", " & roundPeriod & ", '" & rounddtPeriod.Month.ToString + "/" + rounddtPeriod.Day.ToString + "/" + rounddtPeriod.Year.ToString & "', " &
                                       dblRoundingAmount & ", '" & Replace(strTemp & strOffestdescription, "'", "''") & "', " & roundSite & ", 490, 3, 994, " & CStr(Abs(dblRoundingAmount)) & ", '" & Replace(roundANSite, "'", "''") & "', '" & Replace(roundTranType, "'", "''") & "', " & roundRecordType & ", '" & strModCreate_DateTime & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "', '" & strModCreate_DateTime & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "', '" & strModCreate_DateTime & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "')"
1588:           End If
1590:       End If


1592:       Dim strInsertOffsetRecordSQL As String = ""

1594:       If bolImportingOffsetRecord = True Then
1596:           strInsertOffsetRecordSQL = "Insert into tblmasterboth (BankorGL, fldOrigin, Audit, fldStatus, Amount, Date, RecStmtCat, CheckNumber, Period, dtPeriod, amountreport, amountgross, description, userdesc, Site, levelfld, Parent, fldAbsoluteAmount, SiteAN, Text5, RecordType, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername) " &
                                       "VALUES ('G', 'G/L', 0, 'Unmatched', " & -dblRoundingAmount & ", '" & roundDate.Month.ToString + "/" + roundDate.Day.ToString + "/" + roundDate.Year.ToString & "', 491, " & roundCheck & ", " & roundPeriod & ", '" & rounddtPeriod.Month.ToString + "/" + rounddtPeriod.Day.ToString + "/" + rounddtPeriod.Year.ToString & "', " & dblRoundingAmount & ", " & -dblRoundingAmount & ", '" & "GL Entry Needed: " & Replace(strOffestdescription, "'", "''") & "', '" & "Created during match (Audit #): " & dblLastAudit & "', " & roundSite & ", 3, 994, " & CStr(Abs(dblRoundingAmount)) & ", '" & Replace(roundANSite, "'", "''") & "', '" & Replace(roundTranType, "'", "''") & "', " & roundRecordType & ", '" & strModLastModify_Date & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "', '" & strModLastModify_Date & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "')"
1598:           If intcustomcode = 685 Then
1600:               strInsertOffsetRecordSQL = "Insert into tblmasterboth (BankorGL, fldOrigin, Audit, fldStatus, Amount, Date, RecStmtCat, CheckNumber, Period, dtPeriod, amountreport, amountgross, description, userdesc, Site, levelfld, Parent, fldAbsoluteAmount, SiteAN, Text5, RecordType, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername) " &
                                       "VALUES ('G', 'G/L', 0, 'Unmatched', " & -dblRoundingAmount & ", '" & roundDate.Month.ToString + "/" + roundDate.Day.ToString + "/" + roundDate.Year.ToString & "', 491, " & roundCheck & ", " & roundPeriod & ", '" & rounddtPeriod.Month.ToString + "/" + rounddtPeriod.Day.ToString + "/" + rounddtPeriod.Year.ToString & "', " & dblRoundingAmount & ", " & -dblRoundingAmount & ", '" & "GL Entry Needed: " & Replace(strOffestdescription, "'", "''") & "', '" & "Created during match (Audit #): " & dblLastAudit & "', " & roundSite & ", 3, 994, " & CStr(Abs(dblRoundingAmount)) & ", '" & Replace(roundANSite, "'", "''") & "', '" & Replace(roundTranType, "'", "''") & "', " & roundRecordType & ", '" & strModCreate_DateTime & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "', '" & strModCreate_DateTime & "', '" & strModCreate_UserName & "', '" & strModCreate_PCName & "')"
1602:           End If
1604:       End If


1606:       For intManMatchCounter = 0 To Me.ugBankGrid.Selected.Rows.Count - 1

1608:           ugRowBank = Me.ugBankGrid.Selected.Rows(intManMatchCounter)
1610:           ugRowBank.Cells("Audit").Value = dblLastAudit
1612:           ugRowBank.Cells("MatchStatus").Value = "M"
1614:           ugRowBank.Cells("fldStatus").Value = "Matched"
1616:           ugRowBank.Cells("PeriodMatch").Value = dbLatestPeriodBOTH
1618:           dblBankAuditIDArray(intManMatchCounter) = Me.ugBankGrid.Selected.Rows(intManMatchCounter).Cells("sourceseq").Value
1620:           Me.ugBankGrid.UpdateData()

1622:       Next

1624:       For intManMatchCounter = 0 To Me.ugGLGrid.Selected.Rows.Count - 1

                'Added variable for row
1626:           ugRowGL = Me.ugGLGrid.Selected.Rows(intManMatchCounter)
1628:           ugRowGL.Cells("Audit").Value = dblLastAudit
1630:           ugRowGL.Cells("MatchStatus").Value = "M"
1632:           ugRowGL.Cells("fldStatus").Value = "Matched"
1634:           ugRowGL.Cells("PeriodMatch").Value = dbLatestPeriodBOTH
1636:           dblGLAuditIDArray(intManMatchCounter) = Me.ugGLGrid.Selected.Rows(intManMatchCounter).Cells("sourceseq").Value
1638:           Me.ugGLGrid.UpdateData()

1640:       Next
1642:       Select Case intDatabase
                ' The adapters write the grid values stamped above. If saving fails, both grids
                ' are reloaded so the display matches the database again. The forced-match and
                ' offset inserts then run on cnnhomebrd, and both flags are cleared on success
                ' and on failure. The hiding and
                ' total-reset steps below still run after the Catch.
                Case 1
1644:               Try

1646:                   Me.daBankManMatchingBRD.Update(dsBankManMatching)
1648:                   Me.daGLManMatchingBRD.Update(dsGLManMatching)

                    If bolContinueForceMatch = True Then
                        cmdtblAuditCounterBRD.CommandText = strLastInsertBothSQL
                        cmdtblAuditCounterBRD.ExecuteNonQuery()
                        bolContinueForceMatch = False
                    End If

                    If bolImportingOffsetRecord = True Then
                        cmdtblAuditCounterBRD.CommandText = strInsertOffsetRecordSQL
                        cmdtblAuditCounterBRD.ExecuteNonQuery()
                        bolImportingOffsetRecord = False
                    End If


1650:               Catch ex As Exception

1652:                   MessageBox.Show("The last match was not successful.  Please re-select your records after the grids refresh")
1654:                   Me.Cursor = Cursors.WaitCursor

1656:                   FillBankGrid()
1658:                   FillGLGrid()
1660:                   Me.Cursor = Cursors.Default
                    bolImportingOffsetRecord = False
                    bolContinueForceMatch = False
1662:               End Try

                ' All row updates and inserts share one transaction, so a match is stored whole or
                ' not at all. Rows are found by the sourceseq values saved before the grids
                ' change. The forced-match insert carries the same audit number as the matched
                ' rows. The offset insert is written unmatched with audit 0 and the negated
                ' rounding amount. Both flags are cleared on commit and on rollback, so the next
                ' click starts without a pending offset. Custom code 685 also stamps the fldXmit
                ' date, user and computer on each updated row.
                Case 2

1666:               Dim sqlBankCommand As New System.Data.SqlClient.SqlCommand

1670:               sqlBankCommand.Connection = cnnhome

                    ' The transaction is begun on cnnhome, so that connection must already be
                    ' open. SqlClient refuses to run a command on this connection unless the
                    ' command carries this transaction. That is why it is assigned before any
                    ' CommandText is executed.
                    Dim sqlTrans As SqlClient.SqlTransaction
1672:               sqlTrans = cnnhome.BeginTransaction

1674:               Try

1676:                   sqlBankCommand.Transaction = sqlTrans
1678:                   sqlBankCommand.CommandType = CommandType.Text

1680:                   If intcustomcode = 685 Then

1682:                       For intCounter = 0 To dblBankAuditIDArray.Length - 1
1684:                           sqlBankCommand.CommandText = "Update tblmasterboth set Audit = '" & dblLastAudit & "', MatchStatus = 'M', fldStatus = 'Matched', PeriodMatch = '" & dbLatestPeriodBOTH & "', fldXmit_Date = '" & dtModCreate_Date & "', fldXmit_UserName = '" & strModCreate_UserName & "', fldXmit_Computername = '" & strModCreate_PCName & "' WHERE sourceseq = '" & dblBankAuditIDArray(intCounter) & "'"
1686:                           sqlBankCommand.ExecuteNonQuery()
1688:                       Next

1690:                       For intCounter = 0 To dblGLAuditIDArray.Length - 1
1692:                           sqlBankCommand.CommandText = "Update tblmasterboth set Audit = '" & dblLastAudit & "', MatchStatus = 'M', fldStatus = 'Matched', PeriodMatch = '" & dbLatestPeriodBOTH & "', fldXmit_Date = '" & dtModCreate_Date & "', fldXmit_UserName = '" & strModCreate_UserName & "', fldXmit_Computername = '" & strModCreate_PCName & "' WHERE sourceseq = '" & dblGLAuditIDArray(intCounter) & "'"
1694:                           sqlBankCommand.ExecuteNonQuery()
1696:                       Next
1698:                   Else
1700:                       For intCounter = 0 To dblBankAuditIDArray.Length - 1
1702:                           sqlBankCommand.CommandText = "Update tblmasterboth set Audit = '" & dblLastAudit & "', MatchStatus = 'M', fldStatus = 'Matched', PeriodMatch = '" & dbLatestPeriodBOTH & "' WHERE sourceseq = '" & dblBankAuditIDArray(intCounter) & "'"
1704:                           sqlBankCommand.ExecuteNonQuery()
1706:                       Next

1708:                       For intCounter = 0 To dblGLAuditIDArray.Length - 1
1710:                           sqlBankCommand.CommandText = "Update tblmasterboth set Audit = '" & dblLastAudit & "', MatchStatus = 'M', fldStatus = 'Matched', PeriodMatch = '" & dbLatestPeriodBOTH & "' WHERE sourceseq = '" & dblGLAuditIDArray(intCounter) & "'"
1712:                           sqlBankCommand.ExecuteNonQuery()
1714:                       Next
1716:                   End If

1718:                   If bolContinueForceMatch = True Then
1720:                       sqlBankCommand.CommandText = strLastInsertBothSQL
1722:                       sqlBankCommand.ExecuteNonQuery()
1724:                       bolContinueForceMatch = False
1726:                   End If

1728:                   If bolImportingOffsetRecord = True Then
1730:                       sqlBankCommand.CommandText = strInsertOffsetRecordSQL
1732:                       sqlBankCommand.ExecuteNonQuery()
1734:                       bolImportingOffsetRecord = False

1736:                   End If

1738:                   sqlTrans.Commit()
1740:               Catch ex As Exception
1742:                   MessageBox.Show(ex.Message)

1744:                   sqlTrans.Rollback()

1746:                   MessageBox.Show("The last match was not successful.  Please re-select your records after the grids refresh")
1748:                   Me.Cursor = Cursors.WaitCursor

1750:                   FillBankGrid()
1752:                   FillGLGrid()
1754:                   Me.Cursor = Cursors.Default
1756:                   bolImportingOffsetRecord = False
1758:                   bolContinueForceMatch = False

1760:               End Try

1762:       End Select


1766:       For intCounter = (Me.ugBankGrid.Selected.Rows.Count - 1) To 0 Step -1

1768:           ugRowBank = Me.ugBankGrid.Selected.Rows(intCounter)
1770:           Me.ugBankGrid.Selected.Rows(intCounter).Hidden = True
1772:       Next

1774:       For intCounter = (Me.ugGLGrid.Selected.Rows.Count - 1) To 0 Step -1

1776:           ugRowGL = Me.ugGLGrid.Selected.Rows(intCounter)

1778:           Me.ugGLGrid.Selected.Rows(intCounter).Hidden = True
1780:       Next


1782:       PVCurrencyBank.Value = 0
1784:       PVCurrencyGL.Value = 0

1786:       PVCurrencyDiff.Value = 0

            'Adding totals of selected records
1788:       txtSelectedCountBank.Text = 0
1790:       txtSelectedCountGL.Text = 0

1792:       Me.ugBankGrid.Selected.Rows.Clear()

1794:       Me.ugGLGrid.Selected.Rows.Clear()

1796:       cmdMatchBanktoGL.Enabled = False

1798:       Me.Cursor = Cursors.Default

1800:       Me.ugBankGrid.Focus()

1802:       If lngLastBankRow <> 0 Then
1804:           Me.ugBankGrid.ActiveRow = Me.ugBankGrid.Rows(lngLastBankRow - 1)
1806:       End If

1808:       If lngLastGLRow <> 0 Then
1810:           Me.ugGLGrid.ActiveRow = Me.ugGLGrid.Rows(lngLastGLRow - 1)
1812:       End If

1814:   Catch ex As Exception
1816:       MsgBox(strGlobalErrorString & vbNewLine _
& "Procedure: PRINEREX.frmManualMatchingNET.cmdMatchBanktoGL_Click " & vbNewLine _
& Err.Description & vbNewLine _
& "Error Number: " & CStr(Err.Number) & vbNewLine _
& "Line #: " & CStr(Err.Erl) _
& vbNewLine & strGlobalErrorStringEnd)

1818:   End Try

    End Sub


#End Region

End Class
