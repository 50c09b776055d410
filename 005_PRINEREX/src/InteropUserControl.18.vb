' Context-menu handlers for a grid of imports, plus the period-statement balance calculation. The
' hold handlers check that exactly one grid row is selected and read its fldACHorBRBPPImport
' status. They write status 3 (hold) or 1 (no hold) for that importno into both
' tblmasterboth.ACH_Status and tblimportlogbank, then reload the grid by calling cmdRun_Click.
' intDatabase chooses between two sets of connections and commands throughout.
' PeriodStatementCalculations reads tblPeriods to find the chosen period and the one before it,
' then sums that period's amounts onto the prior statement balances. It leaves its results in
' shared Reports and curReports variables, and bolPeriodCalcCompleted tells the menu handler
' whether to go on to PeriodStatements.
Option Explicit On

Imports PRINEREX.Module1
Imports DevComponents.DotNetBar
Imports nsoftware.InSQB
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports System.IO

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

#Region "Context Menus"

    ''' <summary>
    ''' Status 5 is refused outright, and status 3 needs a Yes before the hold is written again.
    ''' importno is copied into the shared intimportholdno before that prompt, so it stays set even
    ''' when the user answers No. On success the two updates are followed by a 3-second sleep on the
    ''' UI thread, a message, and a grid reload through cmdRun_Click.
    ''' </summary>
    Private Sub PlaceOnHoldToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PlaceOnHoldToolStripMenuItem.Click

21456:
        ' Any failure in reading the grid cells or running the updates lands in the Catch, which
        ' reports it and restores the cursor.
        Try

            ' Holds only the answer to the already-on-hold confirmation.
            Dim result As DialogResult

21458:      If UltraGrid1.Selected.Rows.Count = 0 Then
21460:          MessageBox.Show("PLease select an Import to put on hold")
21462:          Exit Sub
            End If

21466:      If UltraGrid1.Selected.Rows.Count > 1 Then
21468:          MessageBox.Show("Please only select one import to put on hold.")
21470:          Exit Sub
            End If

21474:      If UltraGrid1.Selected.Rows(0).Cells("fldACHorBRBPPImport").Value = 5 Then
21476:          MessageBox.Show("Records from this import file have already been transmitted.  This file cannot be put on Hold.")
21478:          Exit Sub

            End If

21482:      intimportholdno = UltraGrid1.Selected.Rows(0).Cells("importno").Value

21484:      If UltraGrid1.Selected.Rows(0).Cells("fldACHorBRBPPImport").Value = 3 Then
21486:
21488:          result = MessageBox.Show("The import selected has already been put on hold.  Do you wish to contine anyway (Maintenance)?", "Continue?", MessageBoxButtons.YesNo)
21490:          If result = DialogResult.Yes Then
21492:
                Else
21494:              Exit Sub
                End If
21498:
            End If

21500:      Select Case intDatabase

                ' cmddeskACHhold is bound to cnnhomebrd here, but commandbrd gets no connection in
                ' this method and runs on whatever it already holds. The updates are not wrapped
                ' together, so if the second one fails, the first stays applied.
                Case 1

21502:              Me.Cursor = Cursors.WaitCursor

21504:              cmddeskACHhold.Connection = cnnhomebrd
21506:              cmddeskACHhold.CommandType = CommandType.Text
21508:              cmddeskACHhold.CommandText = "Update tblmasterboth SET ACH_Status = 3 WHERE importno = " & intimportholdno & ""
21510:              cmddeskACHhold.ExecuteNonQuery()

21512:              commandbrd.CommandType = CommandType.Text
21514:              commandbrd.CommandText = "Update tblimportlogbank SET fldACHorBRBPPImport = 3 WHERE importno = " & intimportholdno & ""
21516:              commandbrd.ExecuteNonQuery()

21518:              System.Threading.Thread.Sleep(3000)
21520:              Me.Cursor = Cursors.Default

21522:              MessageBox.Show("Hold Successful")

21524:              cmdRun_Click(sender, e)
21526:
                ' One command object runs both updates by swapping its CommandText. An intDatabase
                ' value other than 1 or 2 matches no case, so nothing is written and no message
                ' appears.
                Case 2

21528:              Me.Cursor = Cursors.WaitCursor

21530:              command2.CommandType = CommandType.Text
21532:              command2.CommandText = "Update tblmasterboth SET ACH_Status = 3 WHERE importno = " & intimportholdno & ""
21534:              command2.ExecuteNonQuery()

21536:              command2.CommandType = CommandType.Text
21538:              command2.CommandText = "Update tblimportlogbank SET fldACHorBRBPPImport = 3 WHERE importno = " & intimportholdno & ""
21540:              command2.ExecuteNonQuery()

21542:              System.Threading.Thread.Sleep(3000)
21544:              Me.Cursor = Cursors.Default

21546:              MessageBox.Show("Hold Successful")

21548:              cmdRun_Click(sender, e)
21550:
            End Select

        Catch ex As Exception
21552:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.InteropUserControl.PlaceOnHoldToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
            ' Needed because an exception thrown after the WaitCursor was set would otherwise
            ' leave it showing.
            Me.Cursor = Cursors.Default
21554:
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the hold handler but writes status 1 to both tables. Status 5 is refused, and status
    ''' 1 (no hold) needs a Yes first. Unlike the hold handler, importno is read only after the
    ''' confirmation, so answering No leaves intimportholdno unchanged.
    ''' </summary>
    Private Sub RemoveHoldToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RemoveHoldToolStripMenuItem.Click
        ' Holds only the answer to the "no hold" confirmation.
        Dim result As DialogResult

21556:
        ' Grid and database errors are reported by the Catch below, which also resets the cursor.
        Try

21558:      If UltraGrid1.Selected.Rows.Count = 0 Then
21560:          MessageBox.Show("Please select an Import to remove the hold")
21562:          Exit Sub
            End If

21566:      If UltraGrid1.Selected.Rows.Count > 1 Then
21568:          MessageBox.Show("Please only select one Import to remove the hold.")
21570:          Exit Sub
            End If

21574:      If UltraGrid1.Selected.Rows(0).Cells("fldACHorBRBPPImport").Value = 5 Then
21576:          MessageBox.Show("The import selected does not have a hold and records from this file have already been transmitted.  No further action can be taken on this import.")
21578:          Exit Sub
            End If

21582:      If UltraGrid1.Selected.Rows(0).Cells("fldACHorBRBPPImport").Value = 1 Then
21584:
21586:          result = MessageBox.Show("The import selected does not have a hold.  Do you want to continue anyways (Maintenance)?", "Continue?", MessageBoxButtons.YesNo)
21588:          If result = DialogResult.Yes Then
21590:
                Else
21592:              Exit Sub
                End If
21596:
            End If

21598:      intimportholdno = UltraGrid1.Selected.Rows(0).Cells("importno").Value


21600:      Select Case intDatabase

                ' As in the hold path, only cmddeskACHhold is given cnnhomebrd here, and
                ' commandbrd keeps its existing connection. Both rows are set back to 1 as two
                ' separate statements.
                Case 1

21602:              Me.Cursor = Cursors.WaitCursor

21604:              cmddeskACHhold.Connection = cnnhomebrd
21606:              cmddeskACHhold.CommandType = CommandType.Text
21608:              cmddeskACHhold.CommandText = "Update tblmasterboth SET ACH_Status = 1 WHERE importno = " & intimportholdno & ""
21610:              cmddeskACHhold.ExecuteNonQuery()

21612:              commandbrd.CommandType = CommandType.Text
21614:              commandbrd.CommandText = "Update tblimportlogbank SET fldACHorBRBPPImport = 1 WHERE importno = " & intimportholdno & ""
21616:              commandbrd.ExecuteNonQuery()

21618:              System.Threading.Thread.Sleep(3000)
21620:              Me.Cursor = Cursors.Default

21622:              MessageBox.Show("Hold Successfully Removed")

21624:              cmdRun_Click(sender, e)
21626:
                ' command2 carries both updates in turn. An intDatabase value outside 1 and 2
                ' skips the change silently.
                Case 2

21628:              Me.Cursor = Cursors.WaitCursor

21630:              command2.CommandType = CommandType.Text
21632:              command2.CommandText = "Update tblmasterboth SET ACH_Status = 1 WHERE importno = " & intimportholdno & ""
21634:              command2.ExecuteNonQuery()

21636:              command2.CommandType = CommandType.Text
21638:              command2.CommandText = "Update tblimportlogbank SET fldACHorBRBPPImport = 1 WHERE importno = " & intimportholdno & ""
21640:              command2.ExecuteNonQuery()

21642:              System.Threading.Thread.Sleep(3000)
21644:              Me.Cursor = Cursors.Default

21646:              MessageBox.Show("Hold Successfully Removed")

21648:              cmdRun_Click(sender, e)
21650:
            End Select


        Catch ex As Exception
21652:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.InteropUserControl.RemoveHoldToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
            ' Resets a cursor that may still be WaitCursor if the failure happened inside a case
            ' branch.
            Me.Cursor = Cursors.Default
21654:
        End Try
    End Sub

    ''' <summary>
    ''' Both branches of the Citrix/alternate-location test build the same path, so only
    ''' boluseRemoteReportsDirectories decides. strRemoteReportsDirectory gets a leading backslash
    ''' added, while strdefaultdir must already end in one. Example: "C:\App\" gives
    ''' "C:\App\Reports\DaldaLixReporting.xlsx". Process.Start opens the file with the program
    ''' associated with .xlsx, and a missing file lands in the Catch.
    ''' </summary>
    Private Sub ExcelAddInToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcelAddInToolStripMenuItem.Click

21656:
        ' The path is kept in the shared strXLSfilepath rather than a local, so it still holds the
        ' last value after this handler returns.
        Try

21658:      If bolisCitrix = False And bolisAlternateLocation = False Then
21660:          If boluseRemoteReportsDirectories Then
21662:              strXLSfilepath = strRemoteReportsDirectory & "\Reports\" & "DaldaLixReporting.xlsx"
21664:
                Else
21666:              strXLSfilepath = strdefaultdir & "Reports\" & "DaldaLixReporting.xlsx"
21668:
                End If
21670:
            Else
21672:          If boluseRemoteReportsDirectories Then
21674:              strXLSfilepath = strRemoteReportsDirectory & "\Reports\" & "DaldaLixReporting.xlsx"
21676:
                Else
21678:              strXLSfilepath = strdefaultdir & "Reports\" & "DaldaLixReporting.xlsx"
21680:
                End If
21682:
            End If

21684:      Call Process.Start(strXLSfilepath)
21686:

        Catch ex As Exception
21688:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.InteropUserControl.ExcelAddInToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
21690:
        End Try
    End Sub


#End Region

#Region "Period Statements"


    ''' <summary>
    ''' Set False on entry to PeriodStatementCalculations and True only after its last step. Every
    ''' early Exit Sub and every caught exception therefore leaves it False.
    ''' </summary>
    Private bolPeriodCalcCompleted As Boolean

    ''' <summary>
    ''' Reads lngPeriod, intDatabase and the two bolRunPeriodStatement flags. It sets the current
    ''' and prior period dates and statement values, the calculated sums and the differences. Worked
    ''' example: prior bank statement 1000, non-summary bank amounts in the period summing to 250,
    ''' and current bank statement 1300. This gives curReportsCalcSumBank 1250 and
    ''' curReportsDiffBank 50.
    ''' </summary>
    Public Sub PeriodStatementCalculations()
        ' Stays 0 unless a period is found just before lngPeriod. A real prior period numbered 0
        ' would be treated as missing.
        Dim lngMAXPRIORperiod As Long
        Dim dRow As DataRow
        ' Declared outside the Try so the Catch can close it if an error leaves it open.
        Dim iRs5 As ADODB.Recordset
        ' Cleared first so an earlier successful run cannot let the caller proceed after this run
        ' fails.
        bolPeriodCalcCompleted = False

21692:
        ' The old DataSet is emptied and then replaced, so each Fill starts with no tables from a
        ' previous call.
        Try

21694:      dsBRPeriodCalc.Clear()
21696:      dsBRPeriodCalc = New DataSet

21698:      lngMAXPRIORperiod = 0

21700:      Select Case intDatabase

                ' These commands get their connection only here. The later sum queries reuse
                ' cmdBRPeriodCalc without setting one, so this load must run first.
                Case 1

21702:              cmdBRPeriodCalc.Connection = cnnhomebrd
21704:              cmdBRPeriodCalc.CommandType = CommandType.Text
21706:              cmdBRPeriodCalc.CommandText = "SELECT period, month, bankstmt, glstmt FROM tblPeriods ORDER BY Period"
21708:              daBRPeriodCalc.SelectCommand = cmdBRPeriodCalc


21710:              daBRPeriodCalc.Fill(dsBRPeriodCalc)
21712:
                ' If intDatabase is neither 1 nor 2, no Fill happens, Tables(0) below throws, and
                ' the Catch reports it.
                Case 2

21714:              cmdBRPeriodCalcSQL.Connection = cnnhome
21716:              cmdBRPeriodCalcSQL.CommandType = CommandType.Text
21718:              cmdBRPeriodCalcSQL.CommandText = "SELECT period, month, bankstmt, glstmt FROM tblPeriods ORDER BY Period"
21720:              daBRPeriodCalcSQL.SelectCommand = cmdBRPeriodCalcSQL
21722:              daBRPeriodCalcSQL.Fill(dsBRPeriodCalc)
21724:

            End Select

21726:      If dsBRPeriodCalc.Tables(0).Rows.Count = 0 Then
21728:          MessageBox.Show("You may have deleted/improperly set-up the period before the current period.  Please revisit your period set-up. HAID #4522")
21730:          Exit Sub
            End If

21734:
21736:      For Each dRow In dsBRPeriodCalc.Tables(0).Rows
21738:          If dRow.Item("period") = lngPeriod Then

21740:              ReportsDate = dRow.Item("Month")

21742:              If dRow.Item("BankStmt") Is System.DBNull.Value Then
21744:                  ReportsBank = 0
21746:
                    Else
21748:                  ReportsBank = dRow.Item("BankStmt")
21750:
                    End If

21752:              If dRow.Item("GLstmt") Is System.DBNull.Value Then
21754:                  ReportsGL = 0
21756:
                    Else
21758:                  ReportsGL = dRow.Item("GLStmt")
21760:
                    End If

21762:              iRs5 = New ADODB.Recordset

21764:              If iRs5.State <> ADODB.ObjectStateEnum.adStateClosed Then
21766:                  iRs5.Close()
21768:
                    End If

21770:              iRs5.Open("SELECT * FROM tblPeriods ORDER BY Period", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

21772:              iRs5.Find("period=" & CStr(lngPeriod))

21774:              If iRs5.EOF Then
                        ' Find searches from the first row, and MovePrevious then steps to the row
                        ' before in Period order. With periods 5, 6 and 7 and lngPeriod 7, the
                        ' prior period is 6. With lngPeriod 5 it reaches BOF and stays 0. EOF
                        ' means the ADODB read on cnnhomeadodb did not find the period that the
                        ' DataSet loop matched. lngMAXPRIORperiod then stays 0, and the check
                        ' after the loop shows a second message and exits.
                        MsgBox("Reselect an ending period. DaldaLix #4001")
21776:
                    Else
21778:                  iRs5.MovePrevious()
21780:                  If Not iRs5.BOF Then lngMAXPRIORperiod = iRs5.Fields("period").Value
21782:
                    End If

21784:              iRs5.Close()
21786:

                Else
21788:
                End If
21790:
            Next

21792:      If lngMAXPRIORperiod = 0 Then
21794:          MessageBox.Show("You may have deleted/improperly set-up the period before the current period.  Please revisit your period set-up. HAID #4522")
21796:          Exit Sub
            End If

21800:
21802:      For Each dRow In dsBRPeriodCalc.Tables(0).Rows 'gets PRIOR Records 
21804:          If dRow.Item("period") = lngMAXPRIORperiod Then
21806:              lngPeriodPRIORRecords = dRow.Item("period")
21808:              ReportsPRIORDate = dRow.Item("Month")
21810:              If dRow.Item("BankStmt") Is System.DBNull.Value Then
21812:                  ReportsPRIORBank = 0
21814:
                    Else
21816:                  ReportsPRIORBank = dRow.Item("Bankstmt")
21818:
                    End If
21820:              If dRow.Item("Glstmt") Is System.DBNull.Value Then
21822:                  ReportsPRIORGL = 0
21824:
                    Else
21826:                  ReportsPRIORGL = dRow.Item("glstmt")
21828:
                    End If
21830:
                End If
21832:
            Next

21834:
21836:      dsBRPeriodCalc.Clear()

21838:      dsBRPeriodCalc = New DataSet

21840:      If bolRunPeriodStatementBank = True Then 'Bank Statement Report

21842:          Select Case intDatabase

                    ' SUM returns one row even when nothing matches, with a Null value that is
                    ' then taken as 0. After the prior bank balance is added, this total passes
                    ' through Format with the currency pattern, while the GL total is rounded with
                    ' Math.Round to 2 places.
                    Case 1

21844:                  cmdBRPeriodCalc.CommandType = CommandType.Text
21846:                  cmdBRPeriodCalc.CommandText = "SELECT Sum(tblmasterboth.Amount) AS SumOfAmount From tblmasterboth WHERE (((tblmasterboth.Summary)=False) AND ((tblmasterboth.BankorGL)='b') AND ((tblmasterboth.Period)=" & CStr(lngPeriod) & "))"
21848:                  daBRPeriodCalc.SelectCommand = cmdBRPeriodCalc
21850:                  daBRPeriodCalc.Fill(dsBRPeriodCalc)
21852:
                    ' Same sum, but Summary is compared with 0 instead of False, and only this
                    ' path applies intcommandtimeout. The command keeps the cnnhome connection set
                    ' when tblPeriods was loaded.
                    Case 2

21854:                  cmdBRPeriodCalcSQL.CommandType = CommandType.Text
21856:                  cmdBRPeriodCalcSQL.CommandText = "SELECT Sum(tblmasterboth.Amount) AS SumOfAmount From tblmasterboth WHERE (((tblmasterboth.Summary)=0) AND ((tblmasterboth.BankorGL)='b') AND ((tblmasterboth.Period)=" & CStr(lngPeriod) & "))"
21858:                  cmdBRPeriodCalcSQL.CommandTimeout = intcommandtimeout
21860:                  daBRPeriodCalcSQL.SelectCommand = cmdBRPeriodCalcSQL
21862:                  daBRPeriodCalcSQL.Fill(dsBRPeriodCalc)
21864:

                End Select

21866:          If dsBRPeriodCalc.Tables(0).Rows.Count = 0 Then
21868:              MessageBox.Show("ERROR")
21870:              Exit Sub
                End If

21874:          If dsBRPeriodCalc.Tables(0).Rows(0).Item("SumOfAmount") Is System.DBNull.Value Then
21876:              curReportsCalcSumBank = 0
21878:
                Else
21880:              curReportsCalcSumBank = dsBRPeriodCalc.Tables(0).Rows(0).Item("SumOfAmount")
21882:
                End If

21884:          curReportsCalcSumBank = curReportsCalcSumBank + ReportsPRIORBank
21886:          curReportsCalcSumBank = Format(curReportsCalcSumBank, "c")

21888:          curReportsDiffBank = ReportsBank - curReportsCalcSumBank
21890:
21892:
            End If

21894:      dsBRPeriodCalc.Clear()

21896:      dsBRPeriodCalc = New DataSet

21898:      If bolRunPeriodStatementGL = True Then 'GL Statement Report
21900:          Select Case intDatabase

                    ' Same query shape as the bank sum but filters BankorGL to 'g'. A Null sum
                    ' becomes 0 before the prior GL balance is added.
                    Case 1

21902:                  cmdBRPeriodCalc.CommandType = CommandType.Text
21904:                  cmdBRPeriodCalc.CommandText = "SELECT Sum(tblmasterboth.Amount) AS SumOfAmount From tblmasterboth WHERE (((tblmasterboth.Summary)=False) AND ((tblmasterboth.BankorGL)='g') AND ((tblmasterboth.Period)=" & CStr(lngPeriod) & "))"
21906:                  daBRPeriodCalc.SelectCommand = cmdBRPeriodCalc
21908:                  daBRPeriodCalc.Fill(dsBRPeriodCalc)
21910:
                    ' Relies on the connection assigned to cmdBRPeriodCalcSQL during the
                    ' tblPeriods load and sets the same timeout as the bank query.
                    Case 2

21912:                  cmdBRPeriodCalcSQL.CommandType = CommandType.Text
21914:                  cmdBRPeriodCalcSQL.CommandText = "SELECT Sum(tblmasterboth.Amount) AS SumOfAmount From tblmasterboth WHERE (((tblmasterboth.Summary)=0) AND ((tblmasterboth.BankorGL)='g') AND ((tblmasterboth.Period)=" & CStr(lngPeriod) & "))"
21916:                  cmdBRPeriodCalcSQL.CommandTimeout = intcommandtimeout
21918:                  daBRPeriodCalcSQL.SelectCommand = cmdBRPeriodCalcSQL
21920:                  daBRPeriodCalcSQL.Fill(dsBRPeriodCalc)
21922:
                End Select



21924:          If dsBRPeriodCalc.Tables(0).Rows.Count = 0 Then
21926:              MessageBox.Show("Error")
21928:              Exit Sub
                End If

21932:          If dsBRPeriodCalc.Tables(0).Rows(0).Item("SumOfAmount") Is System.DBNull.Value Then
21934:              curReportsCalcSumGL = 0
21936:
                Else
21938:              curReportsCalcSumGL = dsBRPeriodCalc.Tables(0).Rows(0).Item("SumOfAmount")
21940:
                End If

21942:          curReportsCalcSumGL = curReportsCalcSumGL + ReportsPRIORGL

21944:          curReportsCalcSumGL = Math.Round(curReportsCalcSumGL, 2)

21946:          curReportsDiffGL = ReportsGL - curReportsCalcSumGL
21948:
21950:
            End If
            ' Reached only after both optional sections ran or were skipped without an early exit.
            bolPeriodCalcCompleted = True
21952:

        Catch ex As Exception
21954:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.InteropUserControl.PeriodStatementCalculations " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
            ' iRs5 is still Nothing if the error came before the period loop created it. Otherwise
            ' it may be open if Find or MovePrevious failed.
            If iRs5 IsNot Nothing AndAlso iRs5.State <> ADODB.ObjectStateEnum.adStateClosed Then
                iRs5.Close()
            End If
21956:
        End Try

    End Sub


    ''' <summary>
    ''' Sets both flags so the calculation fills bank and GL totals. PeriodStatements runs only
    ''' when the calculation completes without exiting early after a message.
    ''' </summary>
    Private Sub PERIODCALCToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PERIODCALCToolStripMenuItem.Click

21958:
        ' Both flags are left True after this call, so any later caller of
        ' PeriodStatementCalculations sees them set unless it changes them.
        Try

21960:      bolRunPeriodStatementBank = True
21962:      bolRunPeriodStatementGL = True

21964:      PeriodStatementCalculations()
21966:      If bolPeriodCalcCompleted Then PeriodStatements()
21968:

        Catch ex As Exception
21970:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.InteropUserControl.PERIODCALCToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
21972:
        End Try
    End Sub


#End Region


End Class
