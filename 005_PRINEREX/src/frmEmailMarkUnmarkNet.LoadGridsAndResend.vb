' Lets the user view and change the email status of rows in tblmasterboth through three
' Infragistics grids. UltraGrid1 shows either the marked-to-email list or the never-send list,
' ugReSend shows rows at status 3 or 4 within a date range, and ugNeverSend shows rows at status 5
' within a date range. Every load follows the same path: pick the OleDb or SqlClient objects by
' intDatabase, set the shared command's text, fill a fresh DataSet, rebuild the command builder
' and bind the grid. The two data adapters and their commands are shared by all the grids, so
' whichever load ran last sets the query an Update call works from. cmdShowNever_Click writes
' strEmailNeverSQL, which EmailMarkUnmarkLoadNevers later reuses for UltraGrid1.
Partial Public Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills UltraGrid1 from whatever query strEmailNeverSQL holds at the time of the call.
    ''' cmdShowNever_Click assigns that string (status 5 within the chosen dates), so this list
    ''' follows the date range last entered there.
    ''' </summary>
    Public Sub EmailMarkUnmarkLoadNevers()
364:    Try
366:        bolCellChanged = False
368:        dsEmailMarkUnmark.Clear()
370:        dsEmailMarkUnmark = New DataSet
372:        Select Case intDatabase
                ' The desktop database path goes through the OleDb command and adapter on
                ' cnnhomebrd.
                Case 1 'BRD
374:                cmdEmailMarkUnmarkBRD.Connection = cnnhomebrd
376:                cmdEmailMarkUnmarkBRD.CommandText = strEmailNeverSQL
378:                daEmailMarkUnmarkBRD.SelectCommand = cmdEmailMarkUnmarkBRD
380:                daEmailMarkUnmarkBRD.Fill(dsEmailMarkUnmark)
382:                cmdbuilderEmailMarkUnmarkBRD = New OleDb.OleDbCommandBuilder(daEmailMarkUnmarkBRD)
384:
                ' The server path goes through the SqlClient command and adapter on cnnhome. Apart
                ' from the provider types, the steps are the same as the desktop path.
                Case 2 'SQL
386:                cmdEmailMarkUnmark.Connection = cnnhome
388:                cmdEmailMarkUnmark.CommandText = strEmailNeverSQL
390:                daEmailMarkUnmark.SelectCommand = cmdEmailMarkUnmark
392:                daEmailMarkUnmark.Fill(dsEmailMarkUnmark)
394:                cmdbuilderEmailMarkUnmark = New SqlClient.SqlCommandBuilder(daEmailMarkUnmark)
396:
            End Select
398:        UltraGrid1.DataSource = dsEmailMarkUnmark
400:        UltraGrid1.DataBind()
402:
        Catch ex As Exception
404:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.EmailMarkUnmarkLoadNevers " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
406:
        End Try
    End Sub

    ''' <summary>
    ''' Loads the records marked to email (Email_Status 1 or 2, strEmailSQL) into UltraGrid1, the
    ''' same way EmailMarkUnmarkLoadNevers loads the never-send records.
    ''' </summary>
    Public Sub EmailMarkUnmarkLoadGrid()
        Try
            ' The flag is reset because every row the grid showed is about to be replaced, so
            ' nothing it recorded should carry over to the new data.
            bolCellChanged = False
            ' The old DataSet is emptied first, since UltraGrid1 may still be bound to it. A new
            ' instance follows so Fill starts from a set with no tables.
            dsEmailMarkUnmark.Clear()
            dsEmailMarkUnmark = New DataSet
            ' Only 1 and 2 run a query. Any other value of intDatabase leaves the new DataSet
            ' empty, and the grid is bound to that empty set.
            Select Case intDatabase
                Case 1 'BRD
                    cmdEmailMarkUnmarkBRD.Connection = cnnhomebrd
                    ' strEmailSQL comes from outside this method. Assigning it here makes the
                    ' shared command serve this grid until another load changes it.
                    cmdEmailMarkUnmarkBRD.CommandText = strEmailSQL
                    daEmailMarkUnmarkBRD.SelectCommand = cmdEmailMarkUnmarkBRD
                    ' Fill opens the connection if it is closed and restores its state afterwards.
                    ' With no table name given, it puts the rows in a table named Table.
                    daEmailMarkUnmarkBRD.Fill(dsEmailMarkUnmark)
                    ' The builder derives its insert, update and delete commands from the
                    ' adapter's current SelectCommand. It is recreated on each load so those
                    ' commands match the query just run.
                    cmdbuilderEmailMarkUnmarkBRD = New OleDb.OleDbCommandBuilder(daEmailMarkUnmarkBRD)
                Case 2 'SQL
                    cmdEmailMarkUnmark.Connection = cnnhome
                    ' The same strEmailSQL text is sent to the server. It must therefore be valid
                    ' in both database dialects.
                    cmdEmailMarkUnmark.CommandText = strEmailSQL
                    daEmailMarkUnmark.SelectCommand = cmdEmailMarkUnmark
                    ' As on the desktop path, the rows land in a table named Table inside the
                    ' fresh DataSet.
                    daEmailMarkUnmark.Fill(dsEmailMarkUnmark)
                    ' Any later Update on daEmailMarkUnmark builds its statements from this query
                    ' until another load replaces it.
                    cmdbuilderEmailMarkUnmark = New SqlClient.SqlCommandBuilder(daEmailMarkUnmark)
            End Select
            ' Binding the whole DataSet lets the grid show its single table as the first band.
            UltraGrid1.DataSource = dsEmailMarkUnmark
            UltraGrid1.DataBind()
        Catch ex As Exception
            ' Err refers to the same exception as ex here, so Description and Number describe the
            ' failure caught in this block.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.EmailMarkUnmarkLoadGrid " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' The form opens on the list of records marked to email, not on the never-send list.
    ''' </summary>
    Private Sub frmEmailMarkUnmarkNet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Errors are handled inside EmailMarkUnmarkLoadGrid and reported there, so loading the
        ' form goes on even if the fill fails.
        EmailMarkUnmarkLoadGrid()
    End Sub

    ''' <summary>
    ''' Swaps UltraGrid1 over to the never-send rows. Before cmdShowNever_Click has run, that list
    ''' uses whatever strEmailNeverSQL held beforehand.
    ''' </summary>
    Private Sub btnShowNever_Click(sender As Object, e As EventArgs) Handles btnShowNever.Click
408:    Try
410:        EmailMarkUnmarkLoadNevers()
412:
        Catch ex As Exception
414:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.btnShowNever_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
416:
        End Try
    End Sub

    ''' <summary>
    ''' Puts UltraGrid1 back on the marked-to-email list after the never-send list was shown. Both
    ''' buttons share that one grid.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
418:    Try
420:        EmailMarkUnmarkLoadGrid()
422:
        Catch ex As Exception
424:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.btnRefresh_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
426:
        End Try
    End Sub

    ''' <summary>
    ''' Checks the date pickers, then queries status 3 and 4 rows between the two dates and binds
    ''' them to ugReSend. An empty picker returns DBNull, and the check rejects it before CDate
    ''' would fail on it. DateDiff counts whole days, so the same day on both pickers gives 0 and
    ''' passes. An end date of 03/04 with a start date of 03/05 gives -1 and is refused. The chosen
    ''' dates stay in the form fields dtResendStart and dtResendEnd after the call.
    ''' </summary>
    Private Sub cmdShowRecords_Click(sender As Object, e As EventArgs) Handles cmdShowRecords.Click
428:    Try
430:        If Me.dtpRSStart.Value Is DBNull.Value Then
432:            MessageBox.Show("You must select a Start Date.", "No Start Date Selected")
434:            Exit Sub
            End If
438:        If Me.dtpRSEnd.Value Is DBNull.Value Then
440:            MessageBox.Show("You must select an End Date.", "No End Date Selected")
442:            Exit Sub
            End If
446:        dtResendStart = CDate(Me.dtpRSStart.Value)
448:        dtResendEnd = CDate(Me.dtpRSEnd.Value)
450:        If DateDiff(DateInterval.Day, dtResendStart, dtResendEnd) < 0 Then
452:            MessageBox.Show("You must select an End Date later than the Start Date.", "End date cannot be before Start date")
454:            Exit Sub
            End If
458:        Dim SQLSelect As String
460:        dsReSend.Clear()
462:        dsReSend = New DataSet
464:        Select Case intDatabase
                ' The desktop database takes date literals inside # signs, with the Date converted
                ' to text in month/day/year order whatever the machine culture.
                Case 1 'BRD
466:                SQLSelect = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, " & _
                    "tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20, tblmasterboth.ImportNo, tblmasterboth.ACH_Log " & _
                   "From tblmasterboth WHERE ((((tblmasterboth.Email_Status)=3)) OR (((tblmasterboth.Email_Status)=4))) " & _
                   "AND tblmasterboth.Date >= #" & dtResendStart.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND tblmasterboth.Date <= #" & dtResendEnd.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#;"
468:                cmdEmailMarkUnmarkBRD.Connection = cnnhomebrd
470:                cmdEmailMarkUnmarkBRD.CommandText = SQLSelect
472:                daEmailMarkUnmarkBRD.SelectCommand = cmdEmailMarkUnmarkBRD
474:                daEmailMarkUnmarkBRD.Fill(dsReSend)
476:                cmdbuilderEmailMarkUnmarkBRD = New OleDb.OleDbCommandBuilder(daEmailMarkUnmarkBRD)
478:
                ' The server query passes each date as a quoted string in MM/dd/yyyy form, for
                ' example 03/05/2024, whatever the machine culture. The time of day is left out.
                Case 2 'SQL
480:                SQLSelect = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, " & _
                    "tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20, tblmasterboth.ImportNo, tblmasterboth.ACH_Log " & _
                   "From tblmasterboth WHERE ((((tblmasterboth.Email_Status)=3)) OR (((tblmasterboth.Email_Status)=4))) " & _
                   "AND tblmasterboth.Date >= '" & dtResendStart.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AND tblmasterboth.Date <= '" & dtResendEnd.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "';"
482:                cmdEmailMarkUnmark.Connection = cnnhome
484:                cmdEmailMarkUnmark.CommandText = SQLSelect
486:                daEmailMarkUnmark.SelectCommand = cmdEmailMarkUnmark
488:                daEmailMarkUnmark.Fill(dsReSend)
490:                cmdbuilderEmailMarkUnmark = New SqlClient.SqlCommandBuilder(daEmailMarkUnmark)
492:
            End Select
494:        ugReSend.DataSource = dsReSend
496:        ugReSend.DataBind()
498:
        Catch ex As Exception
500:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.cmdShowRecords_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
502:
        End Try
    End Sub

    ''' <summary>
    ''' Runs when ugReSend is bound and relies on the column names of the re-send query. Cells stay
    ''' read-only except Text20 and sourceseq, which are hidden. The value list maps the stored
    ''' numbers to words: 3 shows as Sent and 4 as Send Failed, matching the two statuses the query
    ''' selects. Email_Status is styled as a drop-down, but NoEdit keeps the user from changing it.
    ''' Customer code 268 also hides the import and transmission columns. Column widths are then
    ''' sized to the rows in view.
    ''' </summary>
    Private Sub ugReSend_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugReSend.InitializeLayout
504:    Try
506:        ugReSend.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
508:        ugReSend.DisplayLayout.Override.ActiveRowAppearance.Reset()
510:        ugReSend.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.[False]
512:        ugReSend.DisplayLayout.GroupByBox.Hidden = True
514:        ugReSend.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
516:        ugReSend.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
518:        ugReSend.DisplayLayout.Override.FilterUIProvider = UltraGridFilterUIProvider1
520:        ugReSend.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record ID"
522:        ugReSend.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
524:        ugReSend.DisplayLayout.Bands(0).Columns("Text3").Header.Caption = "Address"
526:        ugReSend.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"
528:        ugReSend.DisplayLayout.Bands(0).Columns("Text1").Header.Caption = "ID"
530:        ugReSend.DisplayLayout.Bands(0).Columns("Amount").Format = "c"
532:        ugReSend.DisplayLayout.Bands(0).Columns("Text20").Hidden = True
534:        ugReSend.DisplayLayout.Bands(0).Columns("Date").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
536:        ugReSend.DisplayLayout.Bands(0).Columns("Description").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
538:        ugReSend.DisplayLayout.Bands(0).Columns("Text1").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
540:        ugReSend.DisplayLayout.Bands(0).Columns("Amount").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
542:        ugReSend.DisplayLayout.Bands(0).Columns("Email_Status").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
544:        ugReSend.DisplayLayout.Bands(0).Columns("Text3").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
546:        ugReSend.DisplayLayout.Bands(0).Columns("ImportNo").Header.Caption = "Import#"
548:        ugReSend.DisplayLayout.Bands(0).Columns("ACH_Log").Header.Caption = "Transmission#"
550:        ugReSend.DisplayLayout.Bands(0).Columns("ImportNo").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
552:        ugReSend.DisplayLayout.Bands(0).Columns("ACH_Log").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
554:        If intcustomcode = 268 Then
                'this customer wishes to hide these columns
556:            ugReSend.DisplayLayout.Bands(0).Columns("ImportNo").Hidden = True
558:            ugReSend.DisplayLayout.Bands(0).Columns("ACH_Log").Hidden = True
560:
            End If
562:
564:        Dim valueList As Infragistics.Win.ValueList = ugReSend.DisplayLayout.ValueLists.Add()
566:        valueList.ValueListItems.Add(3, "Sent")
568:        valueList.ValueListItems.Add(4, "Send Failed")
570:        Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn = ugReSend.DisplayLayout.Bands(0).Columns("Email_Status")
572:        col.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
574:        col.ValueList = valueList
576:        col.AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
578:        ugReSend.DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
580:
        Catch ex As Exception
582:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.ugReSend_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
584:
        End Try
    End Sub

    ''' <summary>
    ''' Writing Email_Status from code works even though the column is NoEdit, because that setting
    ''' only blocks edits typed by the user. UpdateData pushes the cell values into
    ''' dsReSend before the adapter Update. After saving, the list is reloaded, and since
    ''' it only queries statuses 3 and 4, rows now at 1 drop out of the grid.
    ''' </summary>
    Private Sub btnReSendMarkSend_Click(sender As Object, e As EventArgs) Handles btnReSendMarkSend.Click
586:    Try
588:        Dim intRecordCount As Integer = 0
590:        If ugReSend.Selected.Rows.Count < 1 Then
592:            MessageBox.Show("Please select rows prior to marking")
594:            Exit Sub
            End If
598:        Dim dlgresult As DialogResult
600:        dlgresult = MessageBox.Show("You are about to update " & ugReSend.Selected.Rows.Count & " record(s) to be re-sent.  Click OK to continue, Cancel to Cancel", "Confirm Mark as Re-Send", MessageBoxButtons.OKCancel)
602:        If dlgresult = DialogResult.Cancel Then
604:            Exit Sub
            End If
608:        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
610:        For Each row In ugReSend.Selected.Rows
612:            row.Cells("Email_Status").Value = 1 'reset to email not sent
614:            intRecordCount += 1
616:        Next row
618:        ugReSend.UpdateData()
620:        Select Case intDatabase
                ' Update(DataSet) writes the table named Table, which is the name Fill gave it. It
                ' uses the builder made from the adapter's current SelectCommand, so the re-send
                ' query must be the last one loaded on this adapter.
                Case 1 'BRD
622:                daEmailMarkUnmarkBRD.Update(dsReSend)
624:
                ' The same rule holds on the server path: daEmailMarkUnmark must still carry the
                ' re-send query from cmdShowRecords_Click.
                Case 2 'SQL
626:                daEmailMarkUnmark.Update(dsReSend)
628:
            End Select
630:        MessageBox.Show(intRecordCount & " record(s) marked to be re-sent.", "Success")
632:        cmdShowRecords_Click(sender, e)
634:
636:
        Catch ex As Exception
638:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.btnReSendMarkSend_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
640:
        End Try
    End Sub

    ''' <summary>
    ''' Adds every row of ugReSend to the selection. The mark button then counts and updates all of
    ''' them.
    ''' </summary>
    Private Sub btnReSendSelectAll_Click(sender As Object, e As EventArgs) Handles btnReSendSelectAll.Click
642:    Try
644:        ugReSend.Selected.Rows.AddRange(CType(ugReSend.Rows.All, Infragistics.Win.UltraWinGrid.UltraGridRow()))
646:
        Catch ex As Exception
648:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.btnReSendSelectAll_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
650:
        End Try
    End Sub

    ''' <summary>
    ''' Empties the selection, so the mark button asks for rows again until some are selected.
    ''' </summary>
    Private Sub btnReSendClearAll_Click(sender As Object, e As EventArgs) Handles btnReSendClearAll.Click
652:    Try
654:        ugReSend.Selected.Rows.Clear()
656:
        Catch ex As Exception
658:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.btnReSendClearAll_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
660:
        End Try
    End Sub

    ''' <summary>
    ''' Validates its own pair of date pickers the same way cmdShowRecords_Click does, then loads
    ''' status 5 rows into ugNeverSend. The query is kept in strEmailNeverSQL rather than a local
    ''' variable, so EmailMarkUnmarkLoadNevers can rerun it for UltraGrid1. The adapters and command
    ''' builders are left set to this query afterwards.
    ''' </summary>
    Private Sub cmdShowNever_Click(sender As Object, e As EventArgs) Handles cmdShowNever.Click
662:    Try
664:        If Me.dtpShowNeverStart.Value Is DBNull.Value Then
666:            MessageBox.Show("You must select a Start Date.", "No Start Date Selected")
668:            Exit Sub
            End If
672:        If Me.dtpShowNeverEnd.Value Is DBNull.Value Then
674:            MessageBox.Show("You must select an End Date.", "No End Date Selected")
676:            Exit Sub
            End If
680:        dtNeverSendStart = CDate(Me.dtpShowNeverStart.Value)
682:        dtNeverSendEnd = CDate(Me.dtpShowNeverEnd.Value)
684:        If DateDiff(DateInterval.Day, dtNeverSendStart, dtNeverSendEnd) < 0 Then
686:            MessageBox.Show("You must select an End Date later than the Start Date.", "End date cannot be before Start date")
688:            Exit Sub
            End If
692:        dsNeverSend.Clear()
694:        dsNeverSend = New DataSet
696:        Select Case intDatabase
                ' Dates go inside # signs in invariant month/day/year form with the time of day,
                ' for example 03/05/2024 14:30:00.
                Case 1 'BRD
698:                strEmailNeverSQL = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, " & _
                          "tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20, tblmasterboth.ImportNo, tblmasterboth.ACH_Log " & _
                         "From tblmasterboth WHERE (tblmasterboth.Email_Status=5) And " & _
                         "tblmasterboth.Date >= #" & dtNeverSendStart.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND tblmasterboth.Date <= #" & dtNeverSendEnd.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#;"
700:                cmdEmailMarkUnmarkBRD.Connection = cnnhomebrd
702:                cmdEmailMarkUnmarkBRD.CommandText = strEmailNeverSQL
704:                daEmailMarkUnmarkBRD.SelectCommand = cmdEmailMarkUnmarkBRD
706:                daEmailMarkUnmarkBRD.Fill(dsNeverSend)
708:                cmdbuilderEmailMarkUnmarkBRD = New OleDb.OleDbCommandBuilder(daEmailMarkUnmarkBRD)
710:
                ' Dates go as quoted strings in invariant MM/dd/yyyy form with no time part, for
                ' example '03/05/2024'.
                Case 2 'SQL
712:                strEmailNeverSQL = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, " & _
                          "tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20, tblmasterboth.ImportNo, tblmasterboth.ACH_Log " & _
                         "From tblmasterboth WHERE (tblmasterboth.Email_Status=5) And " & _
                         "tblmasterboth.Date >= '" & dtNeverSendStart.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AND tblmasterboth.Date <= '" & dtNeverSendEnd.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "';"
714:                cmdEmailMarkUnmark.Connection = cnnhome
716:                cmdEmailMarkUnmark.CommandText = strEmailNeverSQL
718:                daEmailMarkUnmark.SelectCommand = cmdEmailMarkUnmark
720:                daEmailMarkUnmark.Fill(dsNeverSend)
722:                cmdbuilderEmailMarkUnmark = New SqlClient.SqlCommandBuilder(daEmailMarkUnmark)
724:
            End Select
726:        ugNeverSend.DataSource = dsNeverSend
728:        ugNeverSend.DataBind()
730:
        Catch ex As Exception
732:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.cmdShowNever_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
734:
        End Try
    End Sub

End Class
