' Turns debit and credit amounts typed into UltraGrid1 into new tblmasterboth rows, one per grid
' row with a nonzero amount. The method first validates the grid. When bolUsingUACSecurity is set,
' it then checks the current role's row in tbldisablefeature, and it asks the user to confirm the
' count, total and effective date before any write. Writing branches on intDatabase: 1 uses OLE DB
' objects on cnnhomebrd and 2 uses SqlClient objects on cnnhome, and both reuse shared command,
' adapter and dataset objects that are cleared before each fill. Each inserted row gets its own
' transaction, so a failure stops the loop but leaves rows already committed in place.
Imports PRINEREX.Module1
Imports System.Data.OleDb
Imports System.Windows.Forms.Cursor
Imports Infragistics.Excel
Imports System.Threading
Imports System.Data.SqlClient
Imports PRINEREX.modGlobalVariables

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Validation runs before anything is written. Any group-by column aborts, because the grid's
    ''' Rows collection then yields group rows rather than record rows. Null debit (fldCEVCurrency2)
    ''' or credit (fldCEVCurrency3) cells are set to 0 so later comparisons never meet DBNull. A row
    ''' with both above 0 aborts. A debit counts as is and a credit is negated: rows with debit 100
    ''' and credit 40 give decSum 60 and lngrowcount 2. The method goes on if decSum is nonzero or
    ''' at least one row counted, so two offsetting rows of 50 still pass.
    ''' </summary>
    Public Sub AddQuickPayTransactions()
26402:  Try
26404:      Dim lngrowcount As Integer = 0
26406:      Dim dtEffectiveDate As Date
26408:
26410:      Dim lngPeriod As Long
26412:      Dim dtPeriod As Date
26414:      Dim strACH_Account As String
26416:      Dim strACH_Account_Snippet As String
26418:      Dim strACH_Routing_ABA As String
26420:      Dim lngACH_CheckingorSavings As String
26422:      Dim decAmount As Decimal
26424:      Dim strText1 As String
26426:      Dim strDescription As String
26428:      Dim strACH_PersonalorCorporate As String
26430:      Dim strACH_Status As String
26432:      Dim lngImportSourceSeq As Long
26434:      Dim decSum As Decimal = 0
            '----BEGIN VALIDATION CHECKS--- -
            '----Checks on Grid cell values---
26436:
26438:      If Me.UltraGrid1.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
26440:          ' When a column is grouped it will have an entry in this collection
26442:          For Each sortedCol As Infragistics.Win.UltraWinGrid.UltraGridColumn In Me.UltraGrid1.DisplayLayout.Bands(0).SortedColumns
26444:              If sortedCol.IsGroupByColumn Then
26446:                  MessageBox.Show("Please ungroup the records prior to creating the transactions.", "Ungroup Records")
26448:                  Exit Sub
                    Else
                        ' Column is sorted but not grouped so ignore it.
26452:
                    End If
26454:
                Next
26456:
            Else
                ' No columns are grouped so ignore the grid rows
26458:
            End If

26460:      Dim drow As Infragistics.Win.UltraWinGrid.UltraGridRow

26462:      For Each drow In Me.UltraGrid1.Rows
                ' If both cells are not filled, enter a '0' in both
26464:          If drow.Cells("fldCEVCurrency2").Value Is DBNull.Value And drow.Cells("fldCEVCurrency3").Value Is DBNull.Value Then
26466:              drow.Cells("fldCEVCurrency2").Value = 0
26468:              drow.Cells("fldCEVCurrency3").Value = 0
26470:
                Else
26472:              If drow.Cells("fldCEVCurrency2").Value Is DBNull.Value Then
26474:                  drow.Cells("fldCEVCurrency2").Value = 0
26476:
                    End If
26478:              If drow.Cells("fldCEVCurrency3").Value Is DBNull.Value Then
26480:                  drow.Cells("fldCEVCurrency3").Value = 0
26482:
                    End If

                    ' If both fields are filled, throw an error message
26484:              If drow.Cells("fldCEVCurrency2").Value > 0 And drow.Cells("fldCEVCurrency3").Value > 0 Then
26486:                  MessageBox.Show("Please only enter either a Debit or a Credit for a record", "Debit and Credit entered")
26488:                  Exit Sub
                    End If
                    ' If the debit field = 0, use negative of credit column as amount
26492:              If drow.Cells("fldCEVCurrency2").Value = 0 Then
                        ' If the credit cell = 0 or Null don't make a transaction
26494:                  If drow.Cells("fldCEVCurrency3").Value = 0 Or drow.Cells("fldCEVCurrency3").Value Is DBNull.Value Then
26496:
                        Else
26498:                      decSum += drow.Cells("fldCEVCurrency3").Value * -1
26500:                      lngrowcount += 1
26502:
                        End If
26504:
                    Else
                        ' Otherwise use the debit column as amount
26506:                  decSum += drow.Cells("fldCEVCurrency2").Value
26508:                  lngrowcount += 1
26510:
                    End If
26512:
26514:
                End If
26516:
            Next
26518:      If decSum > 0 Or decSum < 0 Then
26520:
            Else
26522:          If lngrowcount > 0 Then
26524:
                Else
26526:              MessageBox.Show("Enter either a Debit or Credit for each record you wish to create a transaction for.", "No Debits/Credits entered")
26528:              Exit Sub
                End If
26532:
            End If
            '----Check Security---
26534:      If bolUsingUACSecurity = True Then
26536:          Select Case intDatabase
                    ' The role name in strVB6RoleName has its apostrophes doubled, and its
                    ' tbldisablefeature row is loaded. If disablefeature6 is False, the method
                    ' stops before the confirmation prompt. Only Rows(0) is read, so a role with
                    ' no row raises an error that the outer Catch reports with its generic error
                    ' box. Clearing dsCheckSecurityPermissions first keeps an earlier fill from
                    ' sitting at Rows(0).
                    Case 1 'BRD
26538:                  dsCheckSecurityPermissions.Clear()
26540:                  cmdCheckSecurityBRD.Connection = cnnhomebrd
26542:                  cmdCheckSecurityBRD.CommandText =
                            "Select * from tbldisablefeature where fldGroupName = '" _
                            & Replace(strVB6RoleName, "'", "''") & "'"
26544:                  daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
26546:                  daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
26548:                  If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature6") = False Then
26550:                      MessageBox.Show("You do not have appropriate permission to create a manual record.", "Permission Denied (Brightline Ledger Segregation of Duties)")
26552:                      Exit Sub
                        Else
                        End If
26556:
26558:
                    ' Same permission test as the BRD case, run through the SqlClient command and
                    ' adapter on cnnhome. Both cases fill the same dsCheckSecurityPermissions, and
                    ' any disablefeature6 value other than False lets the method continue.
                    Case 2 'SQL
26560:                  dsCheckSecurityPermissions.Clear()
26562:                  cmdCheckSecurityPermissions.Connection = cnnhome
26564:                  cmdCheckSecurityPermissions.CommandText =
                            "Select * from tbldisablefeature where fldGroupName = '" _
                            & Replace(strVB6RoleName, "'", "''") & "'"
26566:                  daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
26568:                  daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
26570:                  If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature6") = False Then
26572:                      MessageBox.Show("You do not have appropriate permission to create a manual record.", "Permission Denied (Brightline Ledger Segregation of Duties)")
26574:                      Exit Sub
                        Else
                        End If
26578:
26580:
                End Select
            End If

            '------------------------------------------------------------------------------------
26582:      dtEffectiveDate = CalcBusinessDays(intRecurringDays, Date.Today)


26584:      dtEffectiveDate = dtEffectiveDate.Date


26586:      strModCreate_UserName = Environment.UserName
26588:      strModCreate_PCName = Environment.MachineName
26590:      dtModCreate_Date = Date.Now

26592:      Dim Sure As DialogResult = MessageBox.Show("You are about to create " & lngrowcount & " transaction(s) totaling " & FormatCurrency(decSum, 2) & " with an effective date of " & dtEffectiveDate & ".

These records can be reviewed in the Untransmitted Records report before being transmitted.  After your review, create an ACH file in your usual process.

Click OK to continue or Cancel to exit", "Confirm Record Creation", MessageBoxButtons.OKCancel)
26594:      If Sure = System.Windows.Forms.DialogResult.Cancel Then
26596:          Exit Sub
            Else
            End If


            '----Get the gridrow and populate for Add-----
26600:      Select Case intDatabase
                ' By this point the effective date is the CalcBusinessDays result for
                ' intRecurringDays from today, with its time dropped. The creation user, machine
                ' and timestamp were fixed once before the prompt, so every inserted row shares
                ' them, and the user has confirmed. Rows with debit and credit both 0 are skipped.
                ' For each other row, tblachcev supplies the account and text fields, and the
                ' first returned tblperiods row with month on or after the effective date supplies
                ' the period. dsGetPeriod is cleared after reading so the next fill does not leave
                ' the old row at Rows(0).
                Case 1 'BRD
26602:              cmdtblmasterboth.Connection = cnnhomebrd
26604:              cmdtblachcev.Connection = cnnhomebrd


26606:              Dim drgrdrw As Infragistics.Win.UltraWinGrid.UltraGridRow
26608:              For Each drgrdrw In Me.UltraGrid1.Rows
26610:                  If drgrdrw.Cells("fldCEVCurrency2").Value = 0 And drgrdrw.Cells("fldCEVCurrency3").Value = 0 Then
26612:                      'do nothing
                        Else

26614:                      dstblachcev.Clear()
26616:                      cmdtblachcev.CommandText = "select * from tblachcev where sourceseq = ?"
                            ' cmdtblachcev is reused for every row, so its parameters are cleared
                            ' first; otherwise each pass would add another parameter for the
                            ' single "?" placeholder.
                            cmdtblachcev.Parameters.Clear()
                            ' OLE DB binds "?" placeholders by position, so the name given here
                            ' does not matter. The grid row's sourceseq picks the tblachcev record
                            ' read through Rows(0) below. The & "" on the text fields turns a
                            ' DBNull column into an empty string. Right then keeps at most the
                            ' last four characters of the account, so 123456789 gives 6789 and a
                            ' three-character account is kept whole.
                            cmdtblachcev.Parameters.AddWithValue("?", drgrdrw.Cells("sourceseq").Value)

26618:                      datblachcev.SelectCommand = cmdtblachcev
26620:                      datblachcev.Fill(dstblachcev)


26622:                      cmdGetPeriodBRD.Connection = cnnhomebrd
26624:                      cmdGetPeriodBRD.CommandText = "select * from tblperiods where month >= #" & dtEffectiveDate.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "#"
26626:                      daGetPeriodBRD.SelectCommand = cmdGetPeriodBRD
26628:                      daGetPeriodBRD.Fill(dsGetPeriod)

26630:                      lngPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Period")
26632:                      dtPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Month")
26634:                      dsGetPeriod.Clear()

26636:                      strACH_Account = dstblachcev.Tables(0).Rows(0).Item("ACH_Account") & ""
26638:                      strACH_Account_Snippet = Microsoft.VisualBasic.Right(strACH_Account, 4) & ""
26640:                      strACH_Routing_ABA = dstblachcev.Tables(0).Rows(0).Item("ACH_Routing_ABA") & ""

26642:                      lngImportSourceSeq = dstblachcev.Tables(0).Rows(0).Item("sourceseq")

26644:                      If drgrdrw.Cells("fldCEVCurrency2").Value = 0 Then
26646:                          decAmount = (drgrdrw.Cells("fldCEVCurrency3").Value * -1)
26648:
                            Else
26650:                          decAmount = drgrdrw.Cells("fldCEVCurrency2").Value
26652:
                            End If

26654:                      Dim objOleDbTransaction As OleDbTransaction

                            ' decAmount repeats the validation sign rule, so a debit of 0 with a
                            ' credit of 25 gives -25. The account type code sets two values:
                            ' lngACH_CheckingorSavings, held as a string, and strACH_Status, which
                            ' the insert writes into CHK_SAV. ACH_PersonalorCorporate 0 gives PPD
                            ' and any other value gives CCD. That code goes into Class_3_Letters,
                            ' while the raw flag goes into ACH_PersonalorCorporate through
                            ' intACHPersonalorCorporate.
                            Select Case dstblachcev.Tables(0).Rows(0).Item("ACH_CheckingorSavings")
                                ' Checking, per the existing note: stored as "0" with status CHK.
                                Case 0
26656:                              lngACH_CheckingorSavings = "0" '0 is checking account
26658:                              strACH_Status = "CHK"
26660:
                                ' Savings: stored as "1" with status SAV.
                                Case 1
26662:                              lngACH_CheckingorSavings = "1"
26664:                              strACH_Status = "SAV"
26666:
                                ' Any other code leaves both values empty, and the insert still
                                ' runs with blank account type fields.
                                Case Else
26668:                              strACH_Status = ""
26670:                              lngACH_CheckingorSavings = ""
26672:
                            End Select '1 is savings account

26674:                      strText1 = dstblachcev.Tables(0).Rows(0).Item("Text1") & ""

26676:                      strDescription = dstblachcev.Tables(0).Rows(0).Item("Description") & ""

26678:                      If dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate") = 0 Then
26680:                          strACH_PersonalorCorporate = "PPD"
26682:
                            Else
26684:                          strACH_PersonalorCorporate = "CCD"
26686:
                            End If

26688:                      intACHPersonalorCorporate = dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")

26690:                      Dim strACHCEV_Lookup As String = "ePay0001"


26692:
26694:                      objOleDbTransaction = cnnhomebrd.BeginTransaction()
26696:                      Try
26698:                          cmdtblmasterboth.Transaction = objOleDbTransaction
26700:                          Dim stradd As String = "Insert into tblmasterboth (BankorGL,fldOrigin,[Date], Amount, ImportNo, fldStatus, RecordType, Period, dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings, CHK_SAV, Text1, Description, Class_3_Letters, fldACHDescription, ACH_Status, Text10, fldImportSourceSeq, Account4, ACH_PersonalorCorporate, ACHCEV_Lookup, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername) VALUES ('g','G/L', #" & dtEffectiveDate.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "# , '" & decAmount & " ', '1', 'Unmatched', '2', '" & lngPeriod & "', #" & dtPeriod & "# , '" & Replace(strACH_Account, "'", "''") & "', '" & Replace(strACH_Routing_ABA, "'", "''") & "', '" & lngACH_CheckingorSavings & " ','" & strACH_Status & "', '" & Replace(strText1, "'", "''") & "', '" & Replace(strDescription, "'", "''") & "', '" & strACH_PersonalorCorporate & "', '" & strACHCEV_Lookup & "','1','Untransmitted','1', '" & Replace(strACH_Account_Snippet, "'", "''") & "','" & intACHPersonalorCorporate & "','" & lngImportSourceSeq & "', #" & dtModCreate_Date & "#, '" & Replace(strModCreate_UserName, "'", "''") & "', '" & Replace(strModCreate_PCName, "'", "''") & "', #" & dtModCreate_Date & "#, '" & Replace(strModCreate_UserName, "'", "''") & "', '" & Replace(strModCreate_PCName, "'", "''") & "') "
26702:                          cmdtblmasterboth.CommandText = stradd
26704:                          cmdtblmasterboth.ExecuteNonQuery()
26706:                          objOleDbTransaction.Commit()

26708:
                            Catch ex As Exception
26710:                          objOleDbTransaction.Rollback()

26712:                          MessageBox.Show("An Error Occurred while creating the transaction.  Please try again", "Record not created")
26714:                          Exit Sub
                            End Try
26718:
                        End If
26720:
                    Next

26722:
                ' Follows the same per-row flow as the BRD case, using SqlClient objects on
                ' cnnhome. Dates are written as quoted MM/dd/yyyy strings instead of # delimited
                ' yyyy-MM-dd, and the lookup uses the named @sourceseq parameter. Each insert runs
                ' in its own transaction. A failure rolls back only that row, shows a message and
                ' exits, so earlier committed rows stay and the closing summary is skipped. After
                ' the loop, either branch shows a wait cursor for three seconds on the UI thread
                ' and then reports lngrowcount, the count from the validation pass.
                Case 2 'SQL

26724:              cmdtblachcevSQL.Connection = cnnhome
26726:              cmdtblmasterbothSQL.Connection = cnnhome


                    '-----Check every row and make sure a entry is there for any Credit or Debit field----
26728:              Dim drgrdrw As Infragistics.Win.UltraWinGrid.UltraGridRow
26730:              For Each drgrdrw In Me.UltraGrid1.Rows
                        ' If both cells are equal to Zero, skip those rows and do not make a transaction
26732:                  If drgrdrw.Cells("fldCEVCurrency2").Value = 0 And drgrdrw.Cells("fldCEVCurrency3").Value = 0 Then
26734:                      'do nothing
                        Else

26736:                      If drgrdrw.Cells("fldCEVCurrency3").Value Is DBNull.Value And drgrdrw.Cells("fldCEVCurrency3").Value Is DBNull.Value Then
26738:
                            Else
                                '-----If one field has a value from above but the other field is Equal to null, make transaction
                                ' and dont throw error message---


26740:                          dstblachcev.Clear()
26742:                          cmdtblachcevSQL.CommandText = "select * from tblachcev where sourceseq = @sourceseq"
                                ' Cleared for the same reason as the BRD command: cmdtblachcevSQL
                                ' is reused per row and would otherwise collect one more
                                ' @sourceseq parameter on each pass.
                                cmdtblachcevSQL.Parameters.Clear()
                                ' SqlClient matches parameters by name, so "@sourceseq" must match
                                ' the placeholder in the query text above. AddWithValue takes the
                                ' parameter type from the grid cell's value.
                                cmdtblachcevSQL.Parameters.AddWithValue("@sourceseq", drgrdrw.Cells("sourceseq").Value)

26744:                          datblachcevSQL.SelectCommand = cmdtblachcevSQL

26746:                          datblachcevSQL.Fill(dstblachcev)


26748:                          cmdGetPeriodSQL.Connection = cnnhome
26750:                          cmdGetPeriodSQL.CommandText = "select * from tblperiods where month >= '" & dtEffectiveDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'"

26752:                          daGetPeriodSQL.SelectCommand = cmdGetPeriodSQL
26754:                          daGetPeriodSQL.Fill(dsGetPeriod)

26756:                          lngPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Period")
26758:                          dtPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Month")
26760:                          dsGetPeriod.Clear()

26762:                          strACH_Account = dstblachcev.Tables(0).Rows(0).Item("ACH_Account") & ""
26764:                          strACH_Account_Snippet = Microsoft.VisualBasic.Right(strACH_Account, 4) & ""
26766:                          strACH_Routing_ABA = dstblachcev.Tables(0).Rows(0).Item("ACH_Routing_ABA") & ""
26768:                          lngImportSourceSeq = dstblachcev.Tables(0).Rows(0).Item("sourceseq")

26770:                          If drgrdrw.Cells("fldCEVCurrency2").Value = 0 Then
26772:                              decAmount = (drgrdrw.Cells("fldCEVCurrency3").Value * -1)
26774:
                                Else
26776:                              decAmount = drgrdrw.Cells("fldCEVCurrency2").Value
26778:
                                End If

26780:                          Dim objSqlTransaction As SqlTransaction


                                ' Same mapping as the BRD case. The insert below lists its columns
                                ' and its values separately and pairs them only by position.
                                ' Adding or moving a field therefore means editing both lists,
                                ' here and in the BRD statement. For example, the sixth value,
                                ' 'Unmatched', lands in fldStatus, and the sixteenth, the PPD or
                                ' CCD code, lands in Class_3_Letters.
                                Select Case dstblachcev.Tables(0).Rows(0).Item("ACH_CheckingorSavings")
                                    ' Checking, matching the existing note: "0" with status CHK.
                                    Case 0
26782:                                  lngACH_CheckingorSavings = "0" '0 is checking account
26784:                                  strACH_Status = "CHK"
26786:
                                    ' Savings: "1" with status SAV.
                                    Case 1
26788:                                  lngACH_CheckingorSavings = "1"
26790:                                  strACH_Status = "SAV"
26792:
                                    ' Other codes leave both values blank. The Catch around the
                                    ' insert covers only the transaction. Failures in the lookups
                                    ' above, such as a missing tblachcev or tblperiods row, fall
                                    ' through to the outer Catch. That Catch shows
                                    ' strGlobalErrorString with Err.Description, Err.Number and
                                    ' Err.Erl, the numeric statement label last reached.
                                    Case Else
26794:                                  strACH_Status = ""
26796:                                  lngACH_CheckingorSavings = ""
26798:
                                End Select '1 is savings account

26800:                          strText1 = dstblachcev.Tables(0).Rows(0).Item("Text1") & ""
26802:                          strDescription = dstblachcev.Tables(0).Rows(0).Item("Description") & ""

26804:                          If dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate") = 0 Then
26806:                              strACH_PersonalorCorporate = "PPD"
26808:
                                Else
26810:                              strACH_PersonalorCorporate = "CCD"
26812:
                                End If

26814:                          intACHPersonalorCorporate = dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")

26816:                          Dim strACHCEV_Lookup As String = "ePay0001"

26818:
26820:                          objSqlTransaction = cnnhome.BeginTransaction()
26822:                          Try
26824:                              cmdtblmasterbothSQL.Transaction = objSqlTransaction
26826:                              Dim stradd As String = "Insert into tblmasterboth (BankorGL,fldOrigin,[Date], Amount, ImportNo, fldStatus, RecordType, Period, dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings, CHK_SAV, Text1, Description, Class_3_Letters, fldACHDescription, ACH_Status, Text10, fldImportSourceSeq, Account4, ACH_PersonalorCorporate, ACHCEV_Lookup, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername) VALUES ('g','G/L', '" & dtEffectiveDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' , '" & decAmount & " ', '1', 'Unmatched', '2', '" & lngPeriod & "', '" & dtPeriod & "' , '" & Replace(strACH_Account, "'", "''") & "', '" & Replace(strACH_Routing_ABA, "'", "''") & "', '" & lngACH_CheckingorSavings & " ','" & strACH_Status & "', '" & Replace(strText1, "'", "''") & "', '" & Replace(strDescription, "'", "''") & "', '" & strACH_PersonalorCorporate & "', '" & strACHCEV_Lookup & "','1','Untransmitted','1', '" & Replace(strACH_Account_Snippet, "'", "''") & "','" & intACHPersonalorCorporate & "','" & lngImportSourceSeq & "', '" & dtModCreate_Date & "', '" & Replace(strModCreate_UserName, "'", "''") & "', '" & Replace(strModCreate_PCName, "'", "''") & "', '" & dtModCreate_Date & "', '" & Replace(strModCreate_UserName, "'", "''") & "', '" & Replace(strModCreate_PCName, "'", "''") & "') "
26828:                              cmdtblmasterbothSQL.CommandText = stradd

26830:                              cmdtblmasterbothSQL.ExecuteNonQuery()

26832:                              objSqlTransaction.Commit()
26834:
                                Catch ex As Exception
26836:                              objSqlTransaction.Rollback()
26838:                              MessageBox.Show("An Error Occurred while creating the transaction.  Please try again", "Record not created")
26840:                              Exit Sub
                                End Try
26844:
                            End If
26846:
                        End If
26848:

                    Next
26850:
            End Select

26852:      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
26854:      Threading.Thread.Sleep(3000)
26856:      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
26858:      MessageBox.Show("You have created " & lngrowcount & " transaction(s)." & vbCrLf & vbCrLf & "Create an ACH file in your usual process.", "Records created")
26860:

        Catch ex As Exception
26862:      MsgBox(strGlobalErrorString & vbCrLf &
            "Procedure: PRINEREX.InteropUserControl.AddQuickPayTransactions " & vbCrLf &
            Err.Description & vbCrLf &
            "Error Number: " & Err.Number & vbCrLf &
            "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
26864:
        End Try
    End Sub

End Class
