' Acts on the rows selected in the ugQBOEMain grid by setting or clearing their DoNotImport cell,
' and for a permanent hold it also inserts a matching tblMasterboth row through an ADODB recordset
' on cnnhomeADODB. Grid edits are committed with UpdateData, then written back by daRecordsbrd or
' daRecords, chosen by intDatabase. After a successful save, each hold or send-override handler
' clears the selection, sets bolDisplayField_DoNotImport, unhides the DoNotImport column and calls
' UpdateTotals_Desktop. The remaining handlers export the grid to a timestamped Excel file, select
' or deselect every row, and reload the transactions.
Imports ADODB

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    Private Sub btnHoldTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHoldTemp.Click
4206:
        Try
4208:
            ' With nothing selected the handler stops before any prompt, so no cell or table is
            ' changed.
            If ugQBOEMain.Selected.Rows.Count < 1 Then
4210:
                MessageBox.Show("Please select row(s)")
4212:
                Exit Sub
            End If

4216:
4218:
            ' The count in the prompt is taken from the selection at this moment, and the same
            ' selection is what the loop below flags.
            Dim result As DialogResult = MessageBox.Show("This enables you to temporarily exclude records from being transmitted." & ControlChars.NewLine & ControlChars.NewLine & "The next time you run this report - the records will be available." & ControlChars.NewLine & ControlChars.NewLine & "You have selected " & ugQBOEMain.Selected.Rows.Count & " record(s).", "Confirm", MessageBoxButtons.OKCancel)
4220:
            If result = System.Windows.Forms.DialogResult.Cancel Then
4222:
                Exit Sub
            End If

4226:
            Cursor.Current = Cursors.WaitCursor

4228:
            Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow

4230:
            For Each row In ugQBOEMain.Selected.Rows
4232:
                ' Only the grid cell changes here; unlike btnHoldPerm_Click, no row is added to
                ' tblMasterboth.
                row.Cells("DoNotImport").Value = True
4234:
            Next

4236:
            ' Commits pending cell edits to the bound data so that the adapter update below sees
            ' the last edited row as well.
            ugQBOEMain.UpdateData()

4238:
            Try
4240:
                ' intDatabase 1 saves through daRecordsbrd and 2 through daRecords; any other
                ' value saves nothing, yet the handler still reports Done.
                Select Case intDatabase
                    Case 1
4242:
                        daRecordsbrd.Update(dsQPRecords)
4244:
                    Case 2
4246:
                        daRecords.Update(dsQPRecords)
4248:
                End Select
            Catch ex As Exception
4250:
                ' If the save fails, the transactions are reloaded through
                ' cmdViewTransactions_Click with bolApologizeForRefreshing set. The handler then
                ' returns before the selection is cleared or Done is shown.
                bolApologizeForRefreshing = True
4252:
                cmdViewTransactions_Click(Nothing, EventArgs.Empty)
4254:
                Exit Sub
            End Try

4258:
            ' Emptying the selection after a save makes the next hold or override start from a
            ' fresh choice of rows.
            ugQBOEMain.Selected.Rows.Clear()

4260:
            bolDisplayField_DoNotImport = True

4262:
            ' Unhides the column so that the flags just written are visible in the grid.
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False

4264:
            ' Totals are recomputed because the DoNotImport flags just changed.
            UpdateTotals_Desktop()

4266:
            Cursor.Current = Cursors.Default

4268:
4270:
            MessageBox.Show("Done")

4272:
        Catch ex As Exception
4274:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnHoldTemp_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
4276:
        End Try
    End Sub

    Private Sub btnHoldPerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHoldPerm.Click
        ' Receives the parsed check number. It is declared as Double to match the Double.TryParse
        ' call below.
        Dim lngHoldCount As Double
4278:
        Try
4280:
            Dim rstera As Recordset = New Recordset
4282:

4284:
            If ugQBOEMain.Selected.Rows.Count < 1 Then
4286:
                MessageBox.Show("Please select row(s)")
4288:
                Exit Sub
            End If

4292:
4294:
            Dim result As DialogResult = MessageBox.Show("This enables you to permanently exclude records from being transmitted." & ControlChars.NewLine & ControlChars.NewLine & "The record(s) selected will not be available for transmission in the future." & ControlChars.NewLine & ControlChars.NewLine & "You have selected " & ugQBOEMain.Selected.Rows.Count & " record(s).", "Confirm", MessageBoxButtons.OKCancel)
4296:
            If result = System.Windows.Forms.DialogResult.Cancel Then
4298:
                Exit Sub
            End If

4302:
            Cursor.Current = Cursors.WaitCursor

4304:
            If rstera.State <> ADODB.ObjectStateEnum.adStateClosed Then
4306:
                rstera.Close()
4308:
            End If

4310:
            ' A keyset cursor with optimistic locking lets the loop call AddNew and Update. The
            ' sourceseq filter only limits which existing rows are fetched; added rows do not have
            ' to match it.
            rstera.Open("SELECT * FROM tblMasterboth WHERE sourceseq = 1", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
4312:

4314:
            Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow

            Try
            For Each row In ugQBOEMain.Selected.Rows
4316:
                ' Sets the same flag as the temporary hold, and each selected row also gets a new
                ' tblMasterboth record below.
                row.Cells("DoNotImport").Value = True

4318:
                With rstera

4320:
                    .AddNew()

4322:
                    ' The date comes from DateUse when intDatabase is 1 and from Date for any
                    ' other value.
                    If intDatabase = 1 Then
4324:
                        .Fields("Date").Value = row.Cells("DateUse").Value
4326:
                    Else
4328:
                        .Fields("Date").Value = row.Cells("Date").Value
4330:
                    End If

4332:
                    ' An empty check number leaves the field unassigned, and so does a value that
                    ' fails to parse. For example, "1045" stores 1045, while "A12" stores nothing.
                    If Len(row.Cells("CheckNumber").Value) < 1 Then
4334:
                    Else
4336:
                        If Double.TryParse(row.Cells("CheckNumber").Value, lngHoldCount) Then
4338:
                            .Fields("CheckNumber").Value = lngHoldCount
4340:
                        Else
4342:
                        End If
4344:
                    End If

4346:
                    .Fields("Amount").Value = row.Cells("AmountUse").Value
4348:
                    ' The grid description is kept with a prefix, so "Rent" is stored as "Do not
                    ' transmit: Rent".
                    .Fields("Description").Value = "Do not transmit: " & row.Cells("Description").Value
4350:
                    .Fields("Text5").Value = row.Cells("Text5").Value
4352:
                    .Fields("Text7").Value = row.Cells("Text7").Value
4354:
                    .Fields("Text8").Value = row.Cells("Text8").Value
4356:
                    .Fields("Text9").Value = row.Cells("Text9").Value
4358:
                    .Fields("BankorGL").Value = "G"

4360:
                    ' ImportNo and ImportMaster always get 99, while Period and dtperiod come from
                    ' the form's lngperiod and dtMonth.
                    .Fields("ImportNo").Value = 99
4362:
                    .Fields("Period").Value = lngperiod
4364:
                    .Fields("ImportMaster").Value = 99
4366:
                    .Fields("dtperiod").Value = dtMonth
4368:
                    .Fields("fldOrigin").Value = "G/L"
4370:
                    .Fields("fldStatus").Value = "Unmatched"
4372:
                    ' Extra fields depend on intBR1_BPP2_ACH3: 2 sets PosPayLog to -1, 3 sets
                    ' ACH_Status to 2, and 1 or any other value adds nothing.
                    Select Case intBR1_BPP2_ACH3
                        Case 1
4374:
                        Case 2
4376:
                            .Fields("PosPayLog").Value = -1
4378:
                        Case 3
4380:
                            .Fields("ACH_Status").Value = 2
4382:
                    End Select
4384:
                    ' Each record is written as soon as it is built, so rows handled before a
                    ' failure stay in tblMasterboth.
                    .Update()
4386:
                End With
4388:
            Next
            Catch
                ' On failure, a pending AddNew is cancelled and the recordset closed before the
                ' error is rethrown to the outer handler's message box.
                If rstera.EditMode <> ADODB.EditModeEnum.adEditNone Then rstera.CancelUpdate()
                If rstera.State <> ADODB.ObjectStateEnum.adStateClosed Then rstera.Close()
                Throw
            End Try
4390:
            rstera.Close()

4392:
            ugQBOEMain.UpdateData()

4394:
            ' Unlike the temporary hold, an adapter failure here is not caught locally. It reaches
            ' the outer error message after the tblMasterboth rows have already been written.
            Select Case intDatabase
                Case 1
4396:
                    daRecordsbrd.Update(dsQPRecords)
4398:
                Case 2
4400:
                    daRecords.Update(dsQPRecords)
4402:
            End Select

4404:
            ugQBOEMain.Selected.Rows.Clear()

4406:
            bolDisplayField_DoNotImport = True

4408:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False

4410:
            UpdateTotals_Desktop()

4412:
            Cursor.Current = Cursors.Default

4414:
4416:
            MessageBox.Show("Done")

4418:
        Catch ex As Exception
4420:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnHoldPerm_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
4422:
        End Try
    End Sub

    Private Sub cmdExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportExcel.Click
4424:
        Try
4426:
4428:
            ' The stamp has the form yyyyMMdd_HHmmss. HH is a 24-hour clock, so 2 AM gives 02
            ' and 2 PM gives 14.
            Dim strda As String = Format(Now, "yyyyMMdd") & "_" & Format(Now, "HHmmss")

4430:
            ' boluseRemoteReportsDirectories picks the base folder. "Reports\" is appended
            ' directly, so the base path is expected to end with a separator.
            If boluseRemoteReportsDirectories Then
4432:
                ' The same path is built three times, for the export, the message and the open.
                ' Any change must be made to all three.
                UltraGridExcelExporter1.Export(ugQBOEMain, strRemoteReportsDirectory & "Reports\QuickBooks_Online_Listing_" & strda & ".xlsx")
4434:
                MessageBox.Show("File exported to: " & strRemoteReportsDirectory & "Reports\QuickBooks_Online_Listing_" & strda & ".xlsx")
4436:
                ' Process.Start opens the new workbook with whatever application is associated
                ' with .xlsx.
                Process.Start(strRemoteReportsDirectory & "Reports\QuickBooks_Online_Listing_" & strda & ".xlsx")
4438:
            Else
4440:
                ' Uses strdefaultdir in place of strRemoteReportsDirectory; otherwise the steps
                ' match the remote branch.
                UltraGridExcelExporter1.Export(ugQBOEMain, strdefaultdir & "Reports\QuickBooks_Online_Listing_" & strda & ".xlsx")
4442:
                MessageBox.Show("File exported to: " & strdefaultdir & "Reports\QuickBooks_Online_Listing_" & strda & ".xlsx")
4444:
                Process.Start(strdefaultdir & "Reports\QuickBooks_Online_Listing_" & strda & ".xlsx")
4446:
            End If
4448:
        Catch ex As Exception
4450:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.cmdExportExcel_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
4452:
        End Try
    End Sub

    Private Sub btnUnmarkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnmarkAll.Click
4454:
        Try
4456:
            ' Only the grid selection is cleared; DoNotImport values and stored records are not
            ' changed.
            ugQBOEMain.Selected.Rows.Clear()

4458:
        Catch ex As Exception
4460:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnUnmarkAll_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
4462:
        End Try
    End Sub

    Private Sub btnMarkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMarkAll.Click
4464:
        Try
4466:
            ' Adds the grid's rows to the selection, so the hold and send buttons then act on all
            ' of them.
            ugQBOEMain.Selected.Rows.AddRange(ugQBOEMain.Rows.All)

4468:
        Catch ex As Exception
4470:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnMarkAll_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
4472:
        End Try
    End Sub

    Private Sub btnSendoverride_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendoverride.Click
        Dim bolFoundMissing As Boolean
4474:
        Try
4476:
            'This enables you to send an invalid record which was already sent.
4478:
            ' Records whether any selected row was skipped for NotOnFile_Invalid, which decides
            ' the closing message.
            bolFoundMissing = False
4480:
            If ugQBOEMain.Selected.Rows.Count < 1 Then
4482:
                MessageBox.Show("Please select row(s)")
4484:
                Exit Sub
            End If

4488:
4490:
            Dim result As DialogResult = MessageBox.Show("This enables you to send a record which was already sent (or marked to be excluded)." & ControlChars.NewLine & ControlChars.NewLine & "The record(s) selected will be included when you click 'Send transactions'." & ControlChars.NewLine & ControlChars.NewLine & "You have selected " & ugQBOEMain.Selected.Rows.Count & " record(s).", "Confirm", MessageBoxButtons.OKCancel)
4492:
            If result = System.Windows.Forms.DialogResult.Cancel Then
4494:
                Exit Sub
            End If

4498:
            Cursor.Current = Cursors.WaitCursor

4500:
            Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow

4502:
            For Each row In ugQBOEMain.Selected.Rows
4504:
                ' Rows marked NotOnFile_Invalid keep their flags unchanged. Every other selected
                ' row has DoNotImport and PriorInvalid cleared, which makes it eligible to send
                ' again.
                If row.Cells("NotOnFile_Invalid").Value = True Then
4506:
                    bolFoundMissing = True
4508:
                Else
4510:
                    row.Cells("DoNotImport").Value = False
4512:
                    row.Cells("PriorInvalid").Value = False
4514:
                End If
4516:
            Next

4518:
            ' As in the hold handlers, edits are committed to the bound data before the adapter
            ' writes them.
            ugQBOEMain.UpdateData()

4520:
            Try
4522:
                Select Case intDatabase
                    Case 1
4524:
                        daRecordsbrd.Update(dsQPRecords)
4526:
                    Case 2
4528:
                        daRecords.Update(dsQPRecords)
4530:
                End Select
            Catch ex As Exception
4532:
                ' Same recovery as the temporary hold: reload with bolApologizeForRefreshing set,
                ' then return without clearing the selection or showing a result.
                bolApologizeForRefreshing = True
4534:
                cmdViewTransactions_Click(Nothing, EventArgs.Empty)
4536:
                Exit Sub
            End Try

4540:
            ugQBOEMain.Selected.Rows.Clear()

4542:
            bolDisplayField_DoNotImport = True

4544:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False

4546:
            UpdateTotals_Desktop()

4548:
            Cursor.Current = Cursors.Default

4550:
4552:
            ' The skipped-row warning appears only when intBR1_BPP2_ACH3 is 3. In other modes,
            ' skipped rows still show Done.
            If intBR1_BPP2_ACH3 = 3 And bolFoundMissing = True Then
4554:
                MessageBox.Show("Records which are missing banking information cannot be sent." & ControlChars.NewLine & ControlChars.NewLine & "The other records, if any, will be sent.")
4556:
            Else
4558:
                MessageBox.Show("Done")
4560:
            End If

4562:
        Catch ex As Exception
4564:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnSendoverride_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
4566:
        End Try
    End Sub

    Private Sub chkHideProcessedTransactions_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkHideProcessedTransactions.MouseUp
4568:
        Try
4570:
            ' bolSkipMarkingProcess is set before the reload so that cmdPopulateTransactions can
            ' see it. The handler runs on MouseUp, so changing the box from the keyboard does not
            ' trigger it.
            bolSkipMarkingProcess = True

4572:
            bolDisplayField_DoNotImport = True

4574:
            ' The DoNotImport column is unhidden before the grid is repopulated, matching
            ' bolDisplayField_DoNotImport set just above.
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False

4576:
            cmdPopulateTransactions()

4578:
        Catch ex As Exception
4580:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.chkHideProcessedTransactions_MouseUp" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
4582:
        End Try
    End Sub
End Class
