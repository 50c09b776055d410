' Handlers on the interop user control mostly route menu clicks to existing button handlers, so
' each menu item behaves like its button. Every handler wraps its work in a Try whose Catch shows
' a message box built from the global error strings, the procedure name and the Err description
' and number. The period-change items open frmChangePeriod modally, then read lngperiod and
' dtMonth and send them out through CEVEvent. PassVBVariablestoNET receives values from the VB6
' host and loads a report. ReserveBegBalance inserts or updates the RecStmtCat 979 row of
' tblMasterBoth from rsttblPersistent over cnnhomeADODB.
Imports ADODB

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sets the first pane of SplitContainer2 to 75 pixels; if the container rejects that distance
    ''' for its current size, the exception is shown in a message box rather than thrown.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
21174:  Try
21176:      SplitContainer2.SplitterDistance = 75
21178:  Catch ex As Exception
21180:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.Button1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21182:  End Try
    End Sub


    ''' <summary>
    ''' The menu item passes itself as sender, so btnColumns_Click sees the menu item, not the
    ''' button, as its sender.
    ''' </summary>
    Private Sub HideDisplayColumnsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HideDisplayColumnsToolStripMenuItem.Click
21184:  Try
21186:      btnColumns_Click(sender, e)
21188:  Catch ex As Exception
21190:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.HideDisplayColumnsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21192:  End Try
    End Sub

    ''' <summary>
    ''' Does the same thing as ADDToolStripMenuItem_Click, because both forward to btnAddNew_Click.
    ''' </summary>
    Private Sub AddARecordToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddARecordToolStripMenuItem.Click
21194:  Try
21196:      btnAddNew_Click(sender, e)
21198:  Catch ex As Exception
21200:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.AddARecordToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21202:  End Try
    End Sub

    ''' <summary>
    ''' Shares btnEdit_Click with EditToolStripMenuItem_Click, so any change to editing affects both
    ''' menu entries.
    ''' </summary>
    Private Sub EditARecordToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditARecordToolStripMenuItem.Click
21204:  Try
21206:      btnEdit_Click(sender, e)
21208:  Catch ex As Exception
21210:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.EditARecordToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21212:  End Try
    End Sub


    ''' <summary>
    ''' Delete runs entirely in btnDelete_Click; any exception that escapes it is reported here
    ''' under this handler's name.
    ''' </summary>
    Private Sub DeleteARecordToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteARecordToolStripMenuItem.Click
21214:  Try
21216:      btnDelete_Click(sender, e)
21218:  Catch ex As Exception
21220:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.DeleteARecordToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21222:  End Try
    End Sub

    ''' <summary>
    ''' Forwards to command1_Click, the same target as SaveToolStripMenuItem_Click, so these two
    ''' menu items do the same thing.
    ''' </summary>
    Private Sub ReTransmitAFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReTransmitAFileToolStripMenuItem.Click
21224:  Try
21226:      command1_Click(sender, e)
21228:  Catch ex As Exception
21230:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.ReTransmitAFileToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21232:  End Try
    End Sub

    ''' <summary>
    ''' Runs command1_Click, exactly as the re-transmit item does.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
21234:  Try
21236:      command1_Click(sender, e)
21238:  Catch ex As Exception
21240:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.SaveToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21242:  End Try
    End Sub

    Private Sub ADDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ADDToolStripMenuItem.Click
21244:  Try
21246:      btnAddNew_Click(sender, e)
21248:  Catch ex As Exception
21250:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.ADDToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21252:  End Try
    End Sub

    ''' <summary>
    ''' Clearing the row selection is done in btnUnSelectRows_Click.
    ''' </summary>
    Private Sub UnselectAllRowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnselectAllRowsToolStripMenuItem.Click
21254:  Try
21256:      btnUnSelectRows_Click(sender, e)
21258:  Catch ex As Exception
21260:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.UnselectAllRowsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21262:  End Try
    End Sub

    ''' <summary>
    ''' Selecting every row is done in btnSelectALL_Click.
    ''' </summary>
    Private Sub SelectAllRowsToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SelectAllRowsToolStripMenuItem1.Click
21264:  Try
21266:      btnSelectALL_Click(sender, e)
21268:  Catch ex As Exception
21270:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.SelectAllRowsToolStripMenuItem1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21272:  End Try
    End Sub

    ''' <summary>
    ''' Preselects the "change" option in frmChangePeriod before showing it modally, so the user
    ''' starts on a period change without saving.
    ''' </summary>
    Private Sub ChangeCurrentPeriodToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ChangeCurrentPeriodToolStripMenuItem1.Click
21274:  Try
21276:      Dim xfrmchangeperiod As New frmChangePeriod
21280:      xfrmchangeperiod.btnchangeperiod.Checked = True
21278:      xfrmchangeperiod.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            ' The event that follows reads lngperiod and dtMonth after the dialog is gone, so it
            ' sends whatever values the dialog left in them. The date goes out as MM/dd/yyyy, for
            ' example 03/01/2024, while the menu text uses the default Date-to-string conversion.
            xfrmchangeperiod.Dispose()
21282:      Me.Focus()
21284:      RaiseEvent CEVEvent(lngperiod, "CHANGECURRENTPERIODTOVB6", dtMonth.ToString("MM/dd/yyyy"))
21286:      DtpToolStripMenuItem.Text = "Change Current Period - " & dtMonth
21288:  Catch ex As Exception
21290:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.ChangeCurrentPeriodToolStripMenuItem1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21292:  End Try
    End Sub

    ''' <summary>
    ''' Follows the same sequence as ChangeCurrentPeriodToolStripMenuItem1_Click, except that the
    ''' "change and save" option is preselected before the dialog is shown.
    ''' </summary>
    Private Sub ChangeAndSaveCurrentPeriodToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ChangeAndSaveCurrentPeriodToolStripMenuItem1.Click
21294:  Try
21296:      Dim xfrmchangeperiod As New frmChangePeriod
21298:      xfrmchangeperiod.btnchangesaveperiod.Checked = True
21300:      xfrmchangeperiod.ShowDialog()
21302:      xfrmchangeperiod.btnchangesaveperiod.Checked = True
            ' Disposed for the same reason as in the change-only handler; the event and the menu
            ' caption that follow are identical to that handler.
            xfrmchangeperiod.Dispose()
21304:      Me.Focus()
21306:      RaiseEvent CEVEvent(lngperiod, "CHANGECURRENTPERIODTOVB6", dtMonth.ToString("MM/dd/yyyy"))
21308:      DtpToolStripMenuItem.Text = "Change Current Period - " & dtMonth
21310:  Catch ex As Exception
21312:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.ChangeAndSaveCurrentPeriodToolStripMenuItem1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21314:  End Try
    End Sub

    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click
21316:  Try
21318:      btnEdit_Click(sender, e)
21320:  Catch ex As Exception
21322:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.EditToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21324:  End Try
    End Sub


    ''' <summary>
    ''' Called from the VB6 host. The first string picks the action, and the two integers carry
    ''' values for that action.
    ''' </summary>
    Public Sub PassVBVariablestoNET(ByVal VBstr1 As String, VBint1 As Integer, ByVal VBint2 As Integer, ByVal VBdate1 As Date)
21326:  Try
            ' Only an exact, case-sensitive match on the action text takes effect, because Select
            ' Case compares strings literally.
            Dim strLoad As String = VBstr1
21328:      Select Case strLoad
            ' The last reconciled source sequence numbers for bank and GL are stored before
            ' LoadRPTVB6 runs, so the report load sees the new values.
            Case "Suspect Records"
21330:          lngLastSourceseqReconciledBank = VBint1
21332:          lngLastSourceseqReconciledGL = VBint2
21334:          LoadRPTVB6(VBstr1)
21336:
            ' Any other action string is ignored silently and raises no error.
            Case Else
            End Select
        Catch ex As Exception
21338:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.PassVBVariablestoNET " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21340:  End Try
    End Sub

    ''' <summary>
    ''' Writes one beginning-balance row, identified by RecStmtCat 979, into tblMasterBoth. It takes
    ''' BegPeriod and begbalance from rsttblPersistent, and it first looks up the month for that
    ''' period in tblPeriods. The inner Catch handles database errors. The outer Catch can only
    ''' catch a failure inside the inner Catch's message box.
    ''' </summary>
    Private Sub ReserveBegBalance()
21342:  Try
21344:      Try
21346:          Dim xrst As ADODB.Recordset = New ADODB.Recordset
21348:
21350:          xrst.Open("SELECT period, month FROM tblPeriods ORDER BY Period", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
21352:          xrst.MoveFirst()
21354:          xrst.Find("period=" & rsttblPersistent.Fields("BegPeriod").Value)
                ' Find scans forward from the first record, which MoveFirst sets. If BegPeriod is
                ' 12 and tblPeriods holds period 12, xdate takes that row's Month. If no row
                ' matches, Find leaves the cursor at EOF and BegMonth is used instead. If
                ' tblPeriods is empty, MoveFirst raises an error, the inner Catch reports it, and
                ' nothing is written.
                Dim xdate As Date
21356:          If xrst.EOF() = True Then
21358:              xdate = rsttblPersistent.Fields("BegMonth").Value
21360:          Else
21362:              xdate = xrst.Fields("Month").Value
21364:          End If
21366:          xrst.Close()
21368:
21370:          Dim xstr As String = "SELECT Currentcode, RecStmtCat, Parent, tblMasterboth.levelfld, Period, Periodmatch, Amount, Date, AmountReport, AmountBankPos, Summary, Userdesc, description, text1, dtperiod From tblMasterBoth WHERE RecStmtCat=979;"
21372:          xrst.Open(xstr, cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
21374:          If xrst.EOF And xrst.BOF Then
21376:              With xrst
21378:                  .AddNew()
21380:                  .Fields("UserDesc").Value = "Beginning Balance"
21382:                  .Fields("Description").Value = "Reserve Beginning Balanace"
21384:                  .Fields("recstmtcat").Value = 979
21386:                  .Fields("currentcode").Value = 979
21388:                  .Fields("Summary").Value = True
21390:                  .Fields("Period").Value = rsttblPersistent.Fields("BegPeriod").Value
21392:                  .Fields("PeriodMatch").Value = rsttblPersistent.Fields("BegPeriod").Value
21394:                  .Fields("Date").Value = xdate
21396:                  .Fields("dtperiod").Value = xdate
21398:                  .Fields("Amount").Value = rsttblPersistent.Fields("begbalance").Value
21400:                  .Fields("amountreport").Value = rsttblPersistent.Fields("begbalance").Value
21402:                  .Fields("levelfld").Value = 6
21404:                  .Fields("Text1").Value = 1
21406:                  .Fields("Parent").Value = 999
21408:                  .Update()
21410:              End With
                    ' Both branches close the recordset after Update. When the table has no 979
                    ' row (EOF and BOF both true), the new row gets fixed codes, level 6, parent
                    ' 999 and Summary true. When a row exists, the branch below updates only the
                    ' current row, the first one returned, and changes just its period, dates and
                    ' amounts. Its descriptions, codes, level and parent stay as they were.
                    xrst.Close()
21412:          Else
21414:              With xrst
21416:                  .Fields("Period").Value = rsttblPersistent.Fields("BegPeriod").Value
21418:                  .Fields("PeriodMatch").Value = rsttblPersistent.Fields("BegPeriod").Value
21420:                  .Fields("Date").Value = xdate
21422:                  .Fields("dtperiod").Value = xdate
21424:                  .Fields("amount").Value = rsttblPersistent.Fields("begbalance").Value
21426:                  .Fields("amountreport").Value = rsttblPersistent.Fields("begbalance").Value
21428:                  .Update()
21430:              End With
21432:              xrst.Close()
21434:          End If
21436:      Catch ex As Exception
21438:          MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.ReserveBegBalance " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21440:      End Try
21442:  Catch ex As Exception
21444:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.ReserveBegBalance " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21446:  End Try
    End Sub

    ''' <summary>
    ''' The Try block holds no statements, so calling this method has no effect and its Catch never
    ''' runs.
    ''' </summary>
    Private Sub StoredProcedureHolder()
21448:  Try
21450:  Catch ex As Exception
21452:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.StoredProcedureHolder " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21454:  End Try
    End Sub

End Class
