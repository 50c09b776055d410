' Writes the bank and G/L statement lines of a reconciliation run into tblMasterBoth and, for
' summary reports, fills totals into tblPeriodStmtBank. PeriodStatements loads the statement rows
' (RecStmtCat above 979) for lngperiod into dsBRPeriodStmt. For each side it finds the balance,
' calc-sum and difference rows by category, then edits a found row through its data adapter or
' inserts a new one with a text INSERT. It then reloads for lngPeriodPRIORRecords and does the
' same for the two balance rows, tags rows in RecRunLog2, and can roll those tags into report
' totals. Every input is a class field the caller sets first, and intDatabase picks each database
' branch.
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinGrid

Partial Public Class InteropUserControl
    Inherits UserControl

    Public Sub PeriodStatements()
        ' Any exception from here on lands in the Catch, which only shows a message. Nothing here
        ' opens a transaction, so rows inserted or updated before a failure stay written.
        Try
            Dim iloop As Integer
            iloop = 0
            Dim mloop As Integer
            ' Integer index of the matching row in Tables(0). It is reset to 0 before each search
            ' and read only when that search's found flag is True.
            Dim boolRowFound As Integer = 0
            ' One found flag per search. Boolean locals start False, so a search over an empty
            ' table leaves its flag False and the insert branch runs.
            Dim boolfoundBank As Boolean, boolfoundDiffBank As Boolean, boolfoundcalcsumbank As Boolean
            Dim boolfoundDiffgL As Boolean, boolfoundGL As Boolean, boolfoundcalcsumGL As Boolean
            Dim bolfoundRecheckBank As Boolean, bolfoundRecheckGL As Boolean

            ' Values staged for one INSERT. Each insert block assigns all of them again, so no
            ' value from an earlier block reaches a later statement unless it is set anew.
            Dim intParent As Integer, intRecSTMTCAT As Integer
            Dim lngRecPeriod As Long, lngPeriodmatch As Long
            Dim bool As Boolean, datDate As Date
            Dim strBankOrGL As String
            Dim intLevelFld As Integer, intFldOrigin As Integer
            Dim dblAmount As Double, dblAmountReport As Double, dblAmountBankPos As Double
            Dim intdescription As Integer

            ' Separate commands for the RecRunLog2 tagging near the end. Each is created on
            ' cnnhome and executed once.
            Dim sqlRecStmt As SqlClient.SqlCommand
            Dim sqlRecStmt2 As SqlClient.SqlCommand
            Dim sqlRecStmt3 As SqlClient.SqlCommand
            Dim sqlRecStmt0 As SqlClient.SqlCommand
            Dim sqlRecStmt6 As SqlClient.SqlCommand
            Dim sqlRecStmt7 As SqlClient.SqlCommand

            ' Clear needs dsBRPeriodStmt to already hold a DataSet. If it is Nothing, this throws
            ' and control goes straight to the Catch.
            dsBRPeriodStmt.Clear()  'clear the dataset

            'POPULATE THE DATASET WITH THE TABLE
            dsBRPeriodStmt = New DataSet

            ' Loads only the current-period statement rows. With conNotUsed nothing is filled, so
            ' the Tables(0) lookups below find no table and raise into the Catch when either run
            ' flag is set.
            Select Case intDatabase
                Case conNotUsed
                Case conAccess
                    ' cmdBRPeriodStmt gets cnnhomebrd here. The prior-period reload further down
                    ' reuses this command without assigning a connection again.
                    cmdBRPeriodStmt.Connection = cnnhomebrd
                    cmdBRPeriodStmt.CommandType = CommandType.Text
                    ' RecStmtCat above 979 keeps just the statement-level categories searched
                    ' below: 980, 990 and 1002 to 1005. lngperiod is spliced in as a bare number,
                    ' so it must be set before the call. The searches stop at the first row
                    ' carrying the wanted category.
                    cmdBRPeriodStmt.CommandText = "SELECT sourceseq, Currentcode, RecStmtCat, Parent, levelfld, Period, Periodmatch, Amount, Date, AmountReport, AmountBankPos, Summary, description, fldOrigin, recordtype From tblMasterBoth WHERE (((Period)=" & lngperiod & ") AND ((RecStmtCat)>979)) ORDER BY RecStmtCat"
                    daBRPeriodStmt.SelectCommand = cmdBRPeriodStmt
                    ' FillSchema with SchemaType.Source brings the table's key into the DataTable.
                    ' The command builder needs that key to generate the UPDATE that later Update
                    ' calls run for edited rows.
                    daBRPeriodStmt.FillSchema(dsBRPeriodStmt, SchemaType.Source)
                    ' Attaching the builder to daBRPeriodStmt is what lets the Update calls below
                    ' save changed amounts without a hand-written UPDATE.
                    cmdbuilderbrd2 = New OleDb.OleDbCommandBuilder(daBRPeriodStmt)
                    daBRPeriodStmt.Fill(dsBRPeriodStmt)


                Case conSQL
                    cmdBRPeriodStmtSQL.Connection = cnnhome
                    cmdBRPeriodStmtSQL.CommandType = CommandType.Text
                    cmdBRPeriodStmtSQL.CommandText = "SELECT sourceseq, Currentcode, RecStmtCat, Parent, levelfld, Period, Periodmatch, Amount, Date, AmountReport, AmountBankPos, Summary, description, fldOrigin, recordtype From tblMasterBoth WHERE (((Period)=" & lngperiod & ") AND ((RecStmtCat)>979)) ORDER BY RecStmtCat"
                    ' Only the SQL Server path sets a timeout, taken from intcommandtimeout. The
                    ' prior-period reload later reuses this command, so the timeout carries over.
                    cmdBRPeriodStmtSQL.CommandTimeout = intcommandtimeout
                    daBRPeriodStmtSQL.SelectCommand = cmdBRPeriodStmtSQL
                    ' Same schema step as the Access path. Without the key, the builder cannot
                    ' produce an UPDATE and the later Update calls would fail.
                    daBRPeriodStmtSQL.FillSchema(dsBRPeriodStmt, SchemaType.Source)
                    cmdbuilder = New SqlClient.SqlCommandBuilder(daBRPeriodStmtSQL)
                    daBRPeriodStmtSQL.Fill(dsBRPeriodStmt)

            End Select

            ' Bank side for the current period. It runs three upserts, each a search followed by
            ' an insert or an update: 980 for the balance, 1002 for the calc sum and 1004 for the
            ' difference.
            If bolRunPeriodStatementBank = True Then
                ' mloop is taken once from the loaded table. The INSERTs below go straight to the
                ' database and add nothing to dsBRPeriodStmt, so this count stays right for every
                ' search in the section.
                mloop = dsBRPeriodStmt.Tables(0).Rows.Count

                ' Linear search for the first row whose RecStmtCat is 980. If the loaded
                ' categories are 980, 990 and 1002, it matches at index 0. If only 990 and 1003
                ' are loaded, both passes take the Else and boolfoundBank ends False.
                Do Until iloop = mloop
                    ' The comparison is late-bound on the row's object value. A NULL RecStmtCat
                    ' cannot reach this point, because it fails the WHERE test above 979.
                    If dsBRPeriodStmt.Tables(0).Rows(iloop).Item("RecStmtCat") = 980 Then
                        boolRowFound = iloop
                        boolfoundBank = True
                        Exit Do
                    Else
                        boolfoundBank = False
                    End If

                    iloop = iloop + 1

                Loop
                '-------------
                If boolfoundBank = False Then 'no rows found

                    ' New bank balance row: category 980, levelfld 2, dated ReportsDate, with
                    ' ReportsBank in all three amount fields.
                    intParent = 980
                    intRecSTMTCAT = 980
                    ' Both period fields take lngperiod, so a later run's WHERE Period filter
                    ' finds this row and takes the update branch instead of inserting again.
                    lngRecPeriod = lngperiod
                    lngPeriodmatch = lngperiod
                    ' bool feeds the Summary column only in the Access INSERT. The SQL Server
                    ' statements write a literal 1 in that position.
                    bool = True
                    datDate = ReportsDate
                    strBankOrGL = "Bank"
                    intLevelFld = 2
                    intFldOrigin = 997 'for the bank Recon statement report
                    dblAmount = ReportsBank
                    dblAmountReport = ReportsBank
                    dblAmountBankPos = ReportsBank
                    ' intdescription lands in the recordtype column by position. Its 5 matches the
                    ' RecordType the update branch writes on an existing 980 row.
                    intdescription = 5 'bankbalance

                    If bolisnotUSdate Then

                        ' FormatDateTime with ShortDate keeps only the date. Assigning that text
                        ' back to the Date drops any time of day, so a ReportsDate at 14:30
                        ' becomes midnight of the same day.
                        datDate = FormatDateTime(datDate, DateFormat.ShortDate)
                    End If


                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' Values bind by position, not by variable name. Currentcode gets
                            ' intRecSTMTCAT and RecStmtCat gets intParent, both 980 here. Parent
                            ' gets intFldOrigin (997), Summary gets the Boolean's text, fldOrigin
                            ' gets 'Bank' and recordtype gets intdescription. Amounts use the
                            ' invariant culture, so a value shown as 1234,5 in a comma culture is
                            ' written as 1234.5. The date goes between # signs as its
                            ' current-culture text.
                            cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", #" & _
                            datDate & "#, " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            bool & ", '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            ' ExecuteNonQuery needs cnnhomebrd to be open already; this method
                            ' never opens or closes it. The new row is not added to
                            ' dsBRPeriodStmt.
                            cmdBRPeriodStmt.ExecuteNonQuery()
                        Case conSQL
                            ' Day-first settings: convert with style 103 makes SQL Server read the
                            ' short-date text as day/month/year, so the first number is taken as
                            ' the day and the second as the month, whatever the server's language.
                            If bolisnotUSdate Then
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                              "levelfld, Period, Periodmatch, Amount, Date, AmountReport, AmountBankPos, " & _
                              "Summary, fldOrigin, recordtype) VALUES (" & _
                              intRecSTMTCAT & ", " & _
                              intParent & ", " & _
                              intFldOrigin & ", " & _
                              intLevelFld & ", " & _
                              lngRecPeriod & ", " & _
                              lngPeriodmatch & ", " & _
                              dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              "convert(datetime,'" & FormatDateTime(datDate, DateFormat.ShortDate) & "',103)" & ", " & _
                              dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", 1, '" & _
                              strBankOrGL & "', " & _
                              intdescription & ") "
                            Else
                                ' Month-first settings: the Date is placed in quotes as VB's own
                                ' text for it, and the server parses that text with its default
                                ' date settings.
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, Date, AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            "'" & datDate & "'" & ", " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", 1, '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            End If


                            ' Needs cnnhome open. As with the Access path, the inserted row exists
                            ' only in the database, not in the dataset.
                            cmdBRPeriodStmtSQL.ExecuteNonQuery()
                    End Select
                Else
                    ' Existing 980 row: the three amounts are overwritten with ReportsBank and
                    ' RecordType is set to 5. These are the same values an insert would have
                    ' written.
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amount") = ReportsBank ' curReportsCalcSumBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountreport") = ReportsBank 'curReportsCalcSumBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountbankpos") = ReportsBank 'curReportsCalcSumBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("RecordType") = 5

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' Update sends only the rows marked as changed, here the one edited
                            ' row, through the builder's UPDATE. It then accepts them, so later
                            ' Update calls in this method do not send that row again.
                            daBRPeriodStmt.Update(dsBRPeriodStmt)
                        Case conSQL
                            daBRPeriodStmtSQL.Update(dsBRPeriodStmt)
                    End Select
                End If
                '=========================================================================================Then search for calcSum
                iloop = 0
                boolRowFound = 0
                ' Searches for the bank calc-sum row, category 1002. This loop is bounded by
                ' Rows.Count while the others use mloop; the two are equal because nothing above
                ' adds rows to the table.
                Do Until iloop = dsBRPeriodStmt.Tables(0).Rows.Count
                    If dsBRPeriodStmt.Tables(0).Rows(iloop).Item("RecStmtCat") = 1002 Then
                        boolRowFound = iloop
                        boolfoundcalcsumbank = True
                        Exit Do
                    Else
                        boolfoundcalcsumbank = False
                    End If

                    iloop = iloop + 1

                Loop
                '-------------
                If boolfoundcalcsumbank = False Then 'no rows found

                    ' New calc-sum row: category 1002, levelfld 7, with 1002 in the Parent slot.
                    ' recordtype gets 4 and all three amounts get curReportsCalcSumBank.
                    intParent = 1002
                    intRecSTMTCAT = 1002
                    lngRecPeriod = lngperiod
                    lngPeriodmatch = lngperiod
                    bool = True
                    datDate = ReportsDate
                    strBankOrGL = "Bank"
                    intLevelFld = 7
                    intFldOrigin = 1002 'Bank calc sum line
                    dblAmount = curReportsCalcSumBank
                    dblAmountReport = curReportsCalcSumBank
                    dblAmountBankPos = curReportsCalcSumBank
                    intdescription = 4 'Calc Sum

                    If bolisnotUSdate Then

                        ' Same date trimming as for the balance row. In the SQL Server day-first
                        ' branch the Date is formatted again inside the convert call.
                        datDate = FormatDateTime(datDate, DateFormat.ShortDate)
                    End If

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' write the infragistics grid rows to the database
                            cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", #" & _
                            datDate & "#, " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            bool & ", '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            ' Requires the Access connection open, like the first insert.
                            cmdBRPeriodStmt.ExecuteNonQuery()
                        Case conSQL
                            ' The two SQL Server date forms are the same as for the 980 row; only
                            ' the category, level, recordtype and amounts differ.
                            If bolisnotUSdate Then
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                              "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                              "Summary, fldOrigin, recordtype) VALUES (" & _
                              intRecSTMTCAT & ", " & _
                              intParent & ", " & _
                              intFldOrigin & ", " & _
                              intLevelFld & ", " & _
                              lngRecPeriod & ", " & _
                              lngPeriodmatch & ", " & _
                              dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              "convert(datetime,'" & FormatDateTime(datDate, DateFormat.ShortDate) & "',103)" & ", " & _
                              dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", 1, '" & _
                              strBankOrGL & "', " & _
                              intdescription & ") "
                            Else
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            "'" & datDate & "', " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", 1, '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            End If


                            cmdBRPeriodStmtSQL.ExecuteNonQuery()

                    End Select

                Else
                    ' Existing 1002 row gets curReportsCalcSumBank in all three amounts and
                    ' recordtype 4, matching the insert values.
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amount") = curReportsCalcSumBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountreport") = curReportsCalcSumBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountbankpos") = curReportsCalcSumBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("recordtype") = 4

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' Only this row is pending, because the earlier Update already
                            ' accepted the 980 edit.
                            daBRPeriodStmt.Update(dsBRPeriodStmt)
                        Case conSQL
                            daBRPeriodStmtSQL.Update(dsBRPeriodStmt)
                    End Select
                End If
                '=========================================================================================Then search for CalcSumDiff
                iloop = 0
                boolRowFound = 0
                ' Difference search for category 1004, bounded by the mloop taken before the first
                ' bank search.
                Do Until iloop = mloop
                    If dsBRPeriodStmt.Tables(0).Rows(iloop).Item("RecStmtCat") = 1004 Then
                        boolRowFound = iloop
                        boolfoundDiffBank = True
                        Exit Do
                    Else
                        boolfoundDiffBank = False
                    End If

                    iloop = iloop + 1

                Loop
                '-------------
                If boolfoundDiffBank = False Then 'no rows found

                    ' New bank difference row: category 1004, levelfld 7, recordtype 6, with
                    ' curReportsDiffBank in all three amounts.
                    intParent = 1004
                    intRecSTMTCAT = 1004
                    lngRecPeriod = lngperiod
                    lngPeriodmatch = lngperiod
                    bool = True
                    datDate = ReportsDate
                    strBankOrGL = "Bank"
                    intLevelFld = 7
                    intFldOrigin = 1004 'Bank diff line
                    dblAmount = curReportsDiffBank
                    dblAmountReport = curReportsDiffBank
                    dblAmountBankPos = curReportsDiffBank
                    intdescription = 6 'Diff

                    If bolisnotUSdate Then

                        datDate = FormatDateTime(datDate, DateFormat.ShortDate)
                    End If

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' write the infragistics grid rows to the database
                            cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", #" & _
                            datDate & "#, " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            bool & ", '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            ' Runs on cnnhomebrd like the other Access inserts. A failure here
                            ' leaves the 980 and 1002 rows already written.
                            cmdBRPeriodStmt.ExecuteNonQuery()
                        Case conSQL
                            If bolisnotUSdate Then
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                              "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                              "Summary, fldOrigin, recordtype) VALUES (" & _
                              intRecSTMTCAT & ", " & _
                              intParent & ", " & _
                              intFldOrigin & ", " & _
                              intLevelFld & ", " & _
                              lngRecPeriod & ", " & _
                              lngPeriodmatch & ", " & _
                              dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              "convert(datetime,'" & FormatDateTime(datDate, DateFormat.ShortDate) & "',103)" & ", " & _
                              dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", 1, '" & _
                              strBankOrGL & "', " & _
                              intdescription & ") "
                            Else
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            "'" & datDate & "', " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", 1, '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            End If


                            cmdBRPeriodStmtSQL.ExecuteNonQuery()
                    End Select
                Else
                    ' Existing 1004 row gets curReportsDiffBank and recordtype 6.
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amount") = curReportsDiffBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountreport") = curReportsDiffBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountbankpos") = curReportsDiffBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("recordtype") = 6

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            daBRPeriodStmt.Update(dsBRPeriodStmt)
                        Case conSQL
                            daBRPeriodStmtSQL.Update(dsBRPeriodStmt)
                    End Select
                End If

            Else 'not bolRunPeriodStatementBank
                'don't do anything
            End If

            '=====================================================================================================
            'now for GL stuff
            iloop = 0
            ' The G/L side repeats the bank pattern on the same dsBRPeriodStmt for categories 990,
            ' 1003 and 1005, using the G/L figures. Index and counter are reset here because the
            ' bank section may have left them mid-table.
            boolRowFound = 0
            If bolRunPeriodStatementGL = True Then
                ' Recounted here so the G/L searches still work when the bank flag was off and
                ' mloop was never set. The value equals the bank count otherwise, since neither
                ' inserts nor updates change how many rows the table holds.
                mloop = dsBRPeriodStmt.Tables(0).Rows.Count

                Do Until iloop = mloop
                    ' Looks for the G/L balance row, category 990.
                    If dsBRPeriodStmt.Tables(0).Rows(iloop).Item("RecStmtCat") = 990 Then
                        boolRowFound = iloop
                        boolfoundGL = True
                        Exit Do
                    Else
                        boolfoundGL = False
                    End If

                    iloop = iloop + 1

                Loop
                '-------------
                If boolfoundGL = False Then 'no rows found

                    ' New G/L balance row: category 990, 998 in the Parent slot, 'G/L' in the
                    ' fldOrigin slot, levelfld 2, recordtype 5, with ReportsGL in all three
                    ' amounts.
                    intParent = 990
                    intRecSTMTCAT = 990
                    lngRecPeriod = lngperiod
                    lngPeriodmatch = lngperiod
                    bool = True
                    datDate = ReportsDate
                    strBankOrGL = "G/L"
                    intLevelFld = 2
                    intFldOrigin = 998 'for the bank Recon statement report
                    dblAmount = ReportsGL
                    dblAmountReport = ReportsGL
                    dblAmountBankPos = ReportsGL
                    intdescription = 5 'bankbalance

                    If bolisnotUSdate Then

                        datDate = FormatDateTime(datDate, DateFormat.ShortDate)
                    End If


                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", #" & _
                            datDate & "#, " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            bool & ", '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            ' Access insert with the same positional binding as the bank rows:
                            ' Summary gets True as text and recordtype gets 5.
                            cmdBRPeriodStmt.ExecuteNonQuery()
                        Case conSQL
                            If bolisnotUSdate Then
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                              "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                              "Summary, fldOrigin, recordtype) VALUES (" & _
                              intRecSTMTCAT & ", " & _
                              intParent & ", " & _
                              intFldOrigin & ", " & _
                              intLevelFld & ", " & _
                              lngRecPeriod & ", " & _
                              lngPeriodmatch & ", " & _
                              dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              "convert(datetime,'" & FormatDateTime(datDate, DateFormat.ShortDate) & "',103)" & ", " & _
                              dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                              strBankOrGL & "', " & _
                              intdescription & ") "
                            Else
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            "'" & datDate & "', " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            End If


                            cmdBRPeriodStmtSQL.ExecuteNonQuery()
                    End Select
                Else
                    ' Existing 990 row: ReportsGL replaces all three amounts and recordtype
                    ' becomes 5.
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amount") = ReportsGL 'curReportsCalcSumGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountreport") = ReportsGL 'curReportsCalcSumGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountbankpos") = ReportsGL 'curReportsCalcSumGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("recordtype") = 5

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' Saves only the 990 edit; any bank edits were already accepted by
                            ' their own Update calls.
                            daBRPeriodStmt.Update(dsBRPeriodStmt)
                        Case conSQL
                            daBRPeriodStmtSQL.Update(dsBRPeriodStmt)
                    End Select
                End If
                '=========================================================================================Then search for calcSum
                iloop = 0
                boolRowFound = 0
                Do Until iloop = mloop
                    ' G/L calc-sum search, category 1003.
                    If dsBRPeriodStmt.Tables(0).Rows(iloop).Item("RecStmtCat") = 1003 Then
                        boolRowFound = iloop
                        boolfoundcalcsumGL = True
                        Exit Do
                    Else
                        boolfoundcalcsumGL = False
                    End If

                    iloop = iloop + 1

                Loop
                '-------------
                If boolfoundcalcsumGL = False Then 'no rows found

                    ' New G/L calc-sum row: category 1003, levelfld 7, 1003 in the Parent slot,
                    ' recordtype 4, with curReportsCalcSumGL in all three amounts.
                    intParent = 1003
                    intRecSTMTCAT = 1003
                    lngRecPeriod = lngperiod
                    lngPeriodmatch = lngperiod
                    bool = True
                    datDate = ReportsDate
                    strBankOrGL = "G/L"
                    intLevelFld = 7
                    intFldOrigin = 1003 'Bank calc sum line
                    dblAmount = curReportsCalcSumGL
                    dblAmountReport = curReportsCalcSumGL
                    dblAmountBankPos = curReportsCalcSumGL
                    intdescription = 4 'Calc Sum

                    If bolisnotUSdate Then

                        datDate = FormatDateTime(datDate, DateFormat.ShortDate)
                    End If

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' write the infragistics grid rows to the database
                            cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", #" & _
                            datDate & "#, " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            bool & ", '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            cmdBRPeriodStmt.ExecuteNonQuery()
                        Case conSQL
                            If bolisnotUSdate Then
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                              "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                              "Summary, fldOrigin, recordtype) VALUES (" & _
                              intRecSTMTCAT & ", " & _
                              intParent & ", " & _
                              intFldOrigin & ", " & _
                              intLevelFld & ", " & _
                              lngRecPeriod & ", " & _
                              lngPeriodmatch & ", " & _
                              dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              "convert(datetime,'" & FormatDateTime(datDate, DateFormat.ShortDate) & "',103)" & ", " & _
                              dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                              strBankOrGL & "', " & _
                              intdescription & ") "
                            Else
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            "'" & datDate & "', " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            End If


                            cmdBRPeriodStmtSQL.ExecuteNonQuery()
                    End Select

                Else
                    ' Existing 1003 row gets curReportsCalcSumGL and recordtype 4.
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amount") = curReportsCalcSumGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountreport") = curReportsCalcSumGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountbankpos") = curReportsCalcSumGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("recordtype") = 4

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            daBRPeriodStmt.Update(dsBRPeriodStmt)
                        Case conSQL
                            daBRPeriodStmtSQL.Update(dsBRPeriodStmt)
                    End Select
                End If
                '=========================================================================================Then search for CalcSumDiff
                iloop = 0
                boolRowFound = 0
                Do Until iloop = mloop
                    ' G/L difference search, category 1005.
                    If dsBRPeriodStmt.Tables(0).Rows(iloop).Item("RecStmtCat") = 1005 Then
                        boolRowFound = iloop
                        boolfoundDiffgL = True
                        Exit Do
                    Else
                        boolfoundDiffgL = False
                    End If

                    iloop = iloop + 1

                Loop
                '-------------
                If boolfoundDiffgL = False Then 'no rows found

                    ' New G/L difference row: category 1005, levelfld 7, recordtype 6, with
                    ' curReportsDiffGL in all three amounts.
                    intParent = 1005
                    intRecSTMTCAT = 1005
                    lngRecPeriod = lngperiod
                    lngPeriodmatch = lngperiod
                    bool = True
                    datDate = ReportsDate
                    strBankOrGL = "G/L"
                    intLevelFld = 7
                    intFldOrigin = 1005 'Bank diff line
                    dblAmount = curReportsDiffGL
                    dblAmountReport = curReportsDiffGL
                    dblAmountBankPos = curReportsDiffGL
                    intdescription = 6 'diff

                    If bolisnotUSdate Then

                        datDate = FormatDateTime(datDate, DateFormat.ShortDate)
                    End If

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' write the infragistics grid rows to the database
                            cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", #" & _
                            datDate & "#, " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            bool & ", '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            cmdBRPeriodStmt.ExecuteNonQuery()
                        Case conSQL
                            If bolisnotUSdate Then
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                              "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                              "Summary, fldOrigin, recordtype) VALUES (" & _
                              intRecSTMTCAT & ", " & _
                              intParent & ", " & _
                              intFldOrigin & ", " & _
                              intLevelFld & ", " & _
                              lngRecPeriod & ", " & _
                              lngPeriodmatch & ", " & _
                              dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              "convert(datetime,'" & FormatDateTime(datDate, DateFormat.ShortDate) & "',103)" & ", " & _
                              dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                              strBankOrGL & "', " & _
                              intdescription & ") "
                            Else
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            "'" & datDate & "', " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            End If


                            cmdBRPeriodStmtSQL.ExecuteNonQuery()
                    End Select
                Else
                    ' Existing 1005 row gets curReportsDiffGL and recordtype 6.
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amount") = curReportsDiffGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountreport") = curReportsDiffGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountbankpos") = curReportsDiffGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("recordtype") = 6

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            daBRPeriodStmt.Update(dsBRPeriodStmt)
                        Case conSQL
                            daBRPeriodStmtSQL.Update(dsBRPeriodStmt)
                    End Select
                End If

            Else 'not bolRunPeriodStatementGL
                'don't do anything
            End If

            'now for the total to Reconcile
            '-----------------------------------------------------------------------------------
            'Run the periodstatement for the PRIOR records
            '-----------------------------------------------------------------------------------
            'add in the PRIOR numbers for this period
            dsBRPeriodStmt.Clear()  'clear the dataset

            'POPULATE THE DATASET WITH THE TABLE
            dsBRPeriodStmt = New DataSet


            ' The second pass works on lngPeriodPRIORRecords. Only the bank 980 and G/L 990
            ' balance rows are upserted there, with the prior figures and recordtype 0. The index
            ' is reset because the dataset was just replaced.
            iloop = 0
            boolRowFound = 0
            'first do the bank stuff

            Select Case intDatabase
                Case conNotUsed
                Case conAccess
                    ' cmdBRPeriodStmt keeps the connection assigned in the first load. The WHERE
                    ' clause now uses lngPeriodPRIORRecords, so only prior-period statement rows
                    ' come back.
                    cmdBRPeriodStmt.CommandType = CommandType.Text
                    cmdBRPeriodStmt.CommandText = "SELECT sourceseq, Currentcode, RecStmtCat, Parent, levelfld, Period, Periodmatch, Amount, Date, AmountReport, AmountBankPos, Summary, description, fldOrigin, recordtype From tblMasterBoth WHERE (((Period)=" & lngPeriodPRIORRecords & ") AND ((RecStmtCat)>979)) ORDER BY RecStmtCat"
                    ' A fresh adapter and command builder are created so the builder's UPDATE is
                    ' derived from this reload's SELECT, not the first one.
                    daBRPeriodStmt = New OleDb.OleDbDataAdapter
                    daBRPeriodStmt.SelectCommand = cmdBRPeriodStmt
                    daBRPeriodStmt.FillSchema(dsBRPeriodStmt, SchemaType.Source)
                    cmdbuilderbrd2 = New OleDb.OleDbCommandBuilder(daBRPeriodStmt)
                    daBRPeriodStmt.Fill(dsBRPeriodStmt)
                ' The SQL Server reload mirrors the Access one, including a new adapter and
                ' builder. The timeout set on cmdBRPeriodStmtSQL during the first load still
                ' applies.
                Case conSQL
                    cmdBRPeriodStmtSQL.CommandType = CommandType.Text
                    cmdBRPeriodStmtSQL.CommandText = "SELECT sourceseq, Currentcode, RecStmtCat, Parent, levelfld, Period, Periodmatch, Amount, Date, AmountReport, AmountBankPos, Summary, description, fldOrigin, recordtype From tblMasterBoth WHERE (((Period)=" & lngPeriodPRIORRecords & ") AND ((RecStmtCat)>979)) ORDER BY RecStmtCat"
                    daBRPeriodStmtSQL = New SqlClient.SqlDataAdapter
                    daBRPeriodStmtSQL.SelectCommand = cmdBRPeriodStmtSQL
                    daBRPeriodStmtSQL.FillSchema(dsBRPeriodStmt, SchemaType.Source)
                    cmdbuilder = New SqlClient.SqlCommandBuilder(daBRPeriodStmtSQL)
                    daBRPeriodStmtSQL.Fill(dsBRPeriodStmt)
                Case Else
            End Select

            If bolRunPeriodStatementBank = True Then
                ' Counts the prior-period rows. The bank and G/L searches below both read this
                ' same table.
                mloop = dsBRPeriodStmt.Tables(0).Rows.Count

                Do Until iloop = mloop
                    ' Looks for the prior bank balance row, category 980.
                    If dsBRPeriodStmt.Tables(0).Rows(iloop).Item("RecStmtCat") = 980 Then
                        boolRowFound = iloop
                        bolfoundRecheckBank = True
                        Exit Do
                    Else
                        bolfoundRecheckBank = False
                    End If

                    iloop = iloop + 1

                Loop
                '-------------
                If bolfoundRecheckBank = False Then 'no rows found

                    ' New prior bank balance row: category 980 with 997 in the Parent slot, both
                    ' period fields set to lngPeriodPRIORRecords, and dated ReportsPRIORDate.
                    ' ReportsPRIORBank goes in all three amounts, and recordtype is 0 rather than
                    ' the 5 used for the current period.
                    intParent = 980
                    intRecSTMTCAT = 980
                    lngRecPeriod = lngPeriodPRIORRecords
                    lngPeriodmatch = lngPeriodPRIORRecords
                    bool = True
                    datDate = ReportsPRIORDate
                    strBankOrGL = "Bank"
                    intLevelFld = 2
                    intFldOrigin = 997 'for the bank Recon statement report
                    dblAmount = ReportsPRIORBank
                    dblAmountReport = ReportsPRIORBank
                    dblAmountBankPos = ReportsPRIORBank
                    intdescription = 0

                    If bolisnotUSdate Then

                        datDate = FormatDateTime(datDate, DateFormat.ShortDate)
                    End If


                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", #" & _
                            datDate & "#, " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            bool & ", '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            ' Needs cnnhomebrd open. The new prior row, like the others, is not
                            ' added to the dataset.
                            cmdBRPeriodStmt.ExecuteNonQuery()
                        Case conSQL
                            If bolisnotUSdate Then
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                              "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                              "Summary, fldOrigin, recordtype) VALUES (" & _
                              intRecSTMTCAT & ", " & _
                              intParent & ", " & _
                              intFldOrigin & ", " & _
                              intLevelFld & ", " & _
                              lngRecPeriod & ", " & _
                              lngPeriodmatch & ", " & _
                              dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              "convert(datetime,'" & FormatDateTime(datDate, DateFormat.ShortDate) & "',103)" & ", " & _
                              dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                              strBankOrGL & "', " & _
                              intdescription & ") "
                            Else
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            "'" & datDate & "', " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            End If


                            cmdBRPeriodStmtSQL.ExecuteNonQuery()
                    End Select
                Else
                    ' Existing prior 980 row gets ReportsPRIORBank and recordtype 0, the same as a
                    ' fresh insert.
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amount") = ReportsPRIORBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountreport") = ReportsPRIORBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountbankpos") = ReportsPRIORBank
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("recordtype") = 0

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            daBRPeriodStmt.Update(dsBRPeriodStmt)
                        Case conSQL
                            daBRPeriodStmtSQL.Update(dsBRPeriodStmt)
                    End Select
                End If

            Else 'not bolRunPeriodStatementBank
                'don't do anything
            End If

            iloop = 0
            boolRowFound = 0
            If bolRunPeriodStatementGL = True Then
                ' Recounted on the prior-period table, so the G/L search still works when the bank
                ' flag was off.
                mloop = dsBRPeriodStmt.Tables(0).Rows.Count

                Do Until iloop = mloop
                    ' Looks for the prior G/L balance row, category 990.
                    If dsBRPeriodStmt.Tables(0).Rows(iloop).Item("RecStmtCat") = 990 Then
                        boolRowFound = iloop
                        bolfoundRecheckGL = True
                        Exit Do
                    Else
                        bolfoundRecheckGL = False
                    End If

                    iloop = iloop + 1

                Loop
                '-------------
                If bolfoundRecheckGL = False Then 'no rows found

                    ' New prior G/L balance row: category 990, 998 in the Parent slot, 'G/L',
                    ' levelfld 2, recordtype 0, with ReportsPRIORGL in all three amounts.
                    intParent = 990
                    intRecSTMTCAT = 990
                    lngRecPeriod = lngPeriodPRIORRecords
                    lngPeriodmatch = lngPeriodPRIORRecords
                    bool = True
                    datDate = ReportsPRIORDate
                    strBankOrGL = "G/L"
                    intLevelFld = 2
                    intFldOrigin = 998 'for the bank Recon statement report
                    dblAmount = ReportsPRIORGL
                    dblAmountReport = ReportsPRIORGL
                    dblAmountBankPos = ReportsPRIORGL
                    intdescription = 0

                    If bolisnotUSdate Then

                        datDate = FormatDateTime(datDate, DateFormat.ShortDate)
                    End If


                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", #" & _
                            datDate & "#, " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            bool & ", '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            cmdBRPeriodStmt.ExecuteNonQuery()
                        Case conSQL
                            If bolisnotUSdate Then
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                              "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                              "Summary, fldOrigin, recordtype) VALUES (" & _
                              intRecSTMTCAT & ", " & _
                              intParent & ", " & _
                              intFldOrigin & ", " & _
                              intLevelFld & ", " & _
                              lngRecPeriod & ", " & _
                              lngPeriodmatch & ", " & _
                              dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & _
                              "convert(datetime,'" & FormatDateTime(datDate, DateFormat.ShortDate) & "',103)" & ", " & _
                              dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                              dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                              strBankOrGL & "', " & _
                              intdescription & ") "
                            Else
                                cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth (Currentcode, RecStmtCat, Parent, " & _
                            "levelfld, Period, Periodmatch, Amount, [Date], AmountReport, AmountBankPos, " & _
                            "Summary, fldOrigin, recordtype) VALUES (" & _
                            intRecSTMTCAT & ", " & _
                            intParent & ", " & _
                            intFldOrigin & ", " & _
                            intLevelFld & ", " & _
                            lngRecPeriod & ", " & _
                            lngPeriodmatch & ", " & _
                            dblAmount.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                           "'" & datDate & "', " & _
                            dblAmountReport.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                            dblAmountBankPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",1, '" & _
                            strBankOrGL & "', " & _
                            intdescription & ") "
                            End If

                            cmdBRPeriodStmtSQL.ExecuteNonQuery()
                    End Select

                Else
                    ' Existing prior 990 row gets ReportsPRIORGL and recordtype 0.
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amount") = ReportsPRIORGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountreport") = ReportsPRIORGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("amountbankpos") = ReportsPRIORGL
                    dsBRPeriodStmt.Tables(0).Rows(boolRowFound).Item("recordtype") = 0

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            daBRPeriodStmt.Update(dsBRPeriodStmt)
                        Case conSQL
                            daBRPeriodStmtSQL.Update(dsBRPeriodStmt)
                    End Select

                End If

            Else 'not bolRunPeriodStatementGL
                'don't do anything
            End If


            ' From here the statement rows are only tagged through SQL. The emptied dsBRPeriodStmt
            ' is reused for the summary sums.
            dsBRPeriodStmt.Clear()  'clear the dataset

            'POPULATE THE DATASET WITH THE TABLE
            dsBRPeriodStmt = New DataSet
            ' Like dsBRPeriodStmt, dsperiodstmtupdate must already hold a DataSet for Clear to
            ' succeed. It will hold the tblPeriodStmtBank rows.
            dsperiodstmtupdate.Clear()  'clear the dataset
            dsperiodstmtupdate = New DataSet

            ' These tagging updates always go through SqlClient on cnnhome, whatever intDatabase
            ' holds. This first one copies recordtype into RecRunLog2 for every current-period
            ' statement row. After the upserts above, balance rows carry 5, calc sums 4 and
            ' differences 6.
            sqlRecStmt = New SqlClient.SqlCommand
            sqlRecStmt.Connection = cnnhome
            sqlRecStmt.CommandText = "UPDATE tblmasterboth SET tblmasterboth.RecRunLog2 = [recordtype] WHERE (((tblmasterboth.Period)= " & _
            lngperiod & ") AND ((tblmasterboth.RecStmtCat)>979));"
            ' Must run after both upsert passes, so the recordtype values it copies are the ones
            ' just written.
            sqlRecStmt.ExecuteNonQuery()

            sqlRecStmt2 = New SqlClient.SqlCommand
            sqlRecStmt2.Connection = cnnhome
            ' Prior-period bank balance rows get RecRunLog2 0, matching their recordtype 0,
            ' without touching any other prior row.
            sqlRecStmt2.CommandText = "UPDATE tblmasterboth SET tblmasterboth.RecRunLog2 = 0 WHERE (((tblmasterboth.Period)= " & _
                lngPeriodPRIORRecords & ") AND ((tblmasterboth.RecStmtCat)=980));"
            sqlRecStmt2.ExecuteNonQuery()

            sqlRecStmt3 = New SqlClient.SqlCommand
            sqlRecStmt3.Connection = cnnhome
            ' Same for the prior-period G/L balance rows, category 990.
            sqlRecStmt3.CommandText = "UPDATE tblmasterboth SET tblmasterboth.RecRunLog2 = 0 WHERE (((tblmasterboth.Period)= " & _
                lngPeriodPRIORRecords & ") AND ((tblmasterboth.RecStmtCat)=990));"
            sqlRecStmt3.ExecuteNonQuery()

            sqlRecStmt0 = New SqlClient.SqlCommand
            sqlRecStmt0.Connection = cnnhome
            ' Transaction rows (RecStmtCat below 980) that are still at 0 are classed in three
            ' steps; none of the steps filters on Period. Checks come first: CheckNumber above 0
            ' with Amount 0 or less gets 1, for example -50 with check 1201. Running this before
            ' the step that assigns 3 keeps checks out of that bucket.
            sqlRecStmt0.CommandText = "UPDATE tblmasterboth SET tblmasterboth.RecRunLog2 = 1 WHERE ((tblmasterboth.RecRunLog2=0) AND ((tblmasterboth.CheckNumber)>0) AND ((tblmasterboth.Amount)<=0) AND ((tblmasterboth.RecStmtCat)<980));"
            sqlRecStmt0.ExecuteNonQuery()

            sqlRecStmt6 = New SqlClient.SqlCommand
            sqlRecStmt6.Connection = cnnhome
            ' Positive amounts get 2, for example 75. A row with a NULL Amount fails every
            ' comparison and stays at 0.
            sqlRecStmt6.CommandText = "UPDATE tblmasterboth SET tblmasterboth.RecRunLog2 = 2 WHERE ((tblmasterboth.RecRunLog2=0) AND ((tblmasterboth.Amount)>0) AND ((tblmasterboth.RecStmtCat)<980));"
            sqlRecStmt6.ExecuteNonQuery()

            sqlRecStmt7 = New SqlClient.SqlCommand
            sqlRecStmt7.Connection = cnnhome
            ' Remaining amounts of 0 or less get 3, for example -50 with a CheckNumber of 0 or
            ' NULL. Rows tagged by an earlier run keep their value, because every step requires
            ' RecRunLog2 = 0.
            sqlRecStmt7.CommandText = "UPDATE tblmasterboth SET tblmasterboth.RecRunLog2 = 3 WHERE ((tblmasterboth.RecRunLog2=0) AND ((tblmasterboth.Amount)<=0) AND ((tblmasterboth.RecStmtCat)<980));"
            sqlRecStmt7.ExecuteNonQuery()


            ' Summary reports only: the tags are summed into tblPeriodStmtBank. The bank branch
            ' runs when bolRunPeriodStatementBank is set; otherwise the G/L branch runs, whether
            ' or not bolRunPeriodStatementGL is set.
            If bolisSummaryReport = True Then

                If bolRunPeriodStatementBank = True Then

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            cmdBRPeriodStmt.CommandType = CommandType.Text
                            ' Sums Amount per RecRunLog2 for non-summary bank rows of the current
                            ' period. For example, two checks tagged 1 for -50 and -20 give one
                            ' group row with RecRunLog2 1 and SumOfAmount -70. Access compares
                            ' Summary with False, SQL Server with 0.
                            cmdBRPeriodStmt.CommandText = "SELECT Sum(Amount) AS SumOfAmount, RecRunLog2 From tblmasterboth Where (((Summary) = False) And ((BankorGL) = 'b') And ((Period) =  " & lngperiod & " )) GROUP BY RecRunLog2 ORDER BY RecRunLog2"
                            daBRPeriodStmt.SelectCommand = cmdBRPeriodStmt
                            ' Filled without schema or builder. The grouped result is only read
                            ' below, never written back.
                            daBRPeriodStmt.Fill(dsBRPeriodStmt)

                            cmdPeriodStmtUpdatebrd.Connection = cnnhomebrd
                            cmdPeriodStmtUpdatebrd.CommandType = CommandType.Text
                            ' tblPeriodStmtBank is loaded whole, with its schema and a command
                            ' builder, so the amount edits below can be saved with Update.
                            cmdPeriodStmtUpdatebrd.CommandText = "Select * from tblPeriodStmtBank"
                            daperiodstmtupdatebrd.SelectCommand = cmdPeriodStmtUpdatebrd
                            daperiodstmtupdatebrd.FillSchema(dsperiodstmtupdate, SchemaType.Source)
                            cmdbuilderbrd2 = New OleDb.OleDbCommandBuilder(daperiodstmtupdatebrd)
                            daperiodstmtupdatebrd.Fill(dsperiodstmtupdate)

                        Case conSQL
                            cmdBRPeriodStmtSQL.CommandType = CommandType.Text
                            ' Same grouping as the Access query, with 0 standing for a false
                            ' Summary.
                            cmdBRPeriodStmtSQL.CommandText = "SELECT Sum(Amount) AS SumOfAmount, RecRunLog2 From tblmasterboth Where (((Summary) = 0) And ((BankorGL) = 'b') And ((Period) =  " & lngperiod & " )) GROUP BY RecRunLog2 ORDER BY RecRunLog2"
                            daBRPeriodStmtSQL.SelectCommand = cmdBRPeriodStmtSQL
                            daBRPeriodStmtSQL.Fill(dsBRPeriodStmt)

                            cmdPeriodStmtUpdatesql.Connection = cnnhome
                            cmdPeriodStmtUpdatesql.CommandType = CommandType.Text
                            cmdPeriodStmtUpdatesql.CommandText = "Select * from tblPeriodStmtBank"
                            cmdPeriodStmtUpdatesql.CommandTimeout = intcommandtimeout
                            daPeriodStmtUpdatesql.SelectCommand = cmdPeriodStmtUpdatesql
                            daPeriodStmtUpdatesql.FillSchema(dsperiodstmtupdate, SchemaType.Source)
                            cmdbuilder = New SqlClient.SqlCommandBuilder(daPeriodStmtUpdatesql)
                            daPeriodStmtUpdatesql.Fill(dsperiodstmtupdate)
                    End Select

                    ' Totals are reset before reading, so a tag with no group row reports 0 rather
                    ' than a value left from an earlier call.
                    dblBankStmtCheck = 0
                    dblBankStmtDeposit = 0
                    dblBankstmtOther = 0

                    'retrieve the rows and count

                    ' Fix for UT-440
                    If dsBRPeriodStmt.Tables(0).Rows.Count <> 0 Then
                        ' Each group row maps by its tag: 1 to dblBankStmtCheck, 2 to
                        ' dblBankStmtDeposit and 3 to dblBankstmtOther. Other tags, such as 0, 4,
                        ' 5 or 6, are skipped, and a NULL sum becomes 0.
                        For Each drRow As DataRow In dsBRPeriodStmt.Tables(0).Rows

                            If drRow("RecRunLog2") = 1 Then
                                If drRow("SumOfAmount") Is System.DBNull.Value Then
                                    dblBankStmtCheck = 0
                                Else
                                    dblBankStmtCheck = drRow("SumOfAmount")
                                End If
                            ElseIf drRow("RecRunLog2") = 2 Then
                                If drRow("SumOfAmount") Is System.DBNull.Value Then
                                    dblBankStmtDeposit = 0
                                Else
                                    dblBankStmtDeposit = drRow("SumOfAmount")
                                End If
                            ElseIf drRow("RecRunLog2") = 3 Then
                                If drRow("SumOfAmount") Is System.DBNull.Value Then
                                    dblBankstmtOther = 0
                                Else
                                    dblBankstmtOther = drRow("SumOfAmount")
                                End If
                            End If

                        Next
                    End If

                    'update 
                    For Each drW As DataRow In dsperiodstmtupdate.Tables(0).Rows

                        ' Each tblPeriodStmtBank line is matched by its recordtype. 5 takes the
                        ' prior bank balance; 1, 2 and 3 take the tag totals; 6 the calc sum; 7
                        ' the current bank figure; 8 the difference. Any other recordtype is left
                        ' unchanged. These codes differ from the tblMasterBoth ones used above,
                        ' where 6 means the difference.
                        If drW("recordtype") = 5 Then
                            drW("Amount") = ReportsPRIORBank
                        ElseIf drW("recordtype") = 2 Then
                            drW("Amount") = dblBankStmtDeposit
                        ElseIf drW("recordtype") = 1 Then
                            drW("Amount") = dblBankStmtCheck
                        ElseIf drW("recordtype") = 3 Then
                            drW("Amount") = dblBankstmtOther
                        ElseIf drW("recordtype") = 6 Then
                            drW("Amount") = curReportsCalcSumBank
                        ElseIf drW("recordtype") = 7 Then
                            drW("Amount") = ReportsBank
                        ElseIf drW("recordtype") = 8 Then
                            drW("Amount") = curReportsDiffBank
                        End If
                    Next

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            ' Writes the edited lines back through the builder's UPDATE on
                            ' cnnhomebrd.
                            daperiodstmtupdatebrd.Update(dsperiodstmtupdate)
                        Case conSQL
                            ' SQL Server counterpart, writing through cnnhome.
                            daPeriodStmtUpdatesql.Update(dsperiodstmtupdate)
                    End Select

                Else

                    ' G/L branch: the same steps with BankorGL 'g', the dblGLStmt* totals and the
                    ' G/L figures. It writes into tblPeriodStmtBank too, the same table the bank
                    ' branch fills.
                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            cmdBRPeriodStmt.CommandType = CommandType.Text
                            ' Groups the current-period non-summary G/L rows by tag. A tag with no
                            ' rows produces no group row, so its total stays at the reset value.
                            cmdBRPeriodStmt.CommandText = "SELECT Sum(Amount) AS SumOfAmount, RecRunLog2 From tblmasterboth Where (((Summary) = False) And ((BankorGL) = 'g') And ((Period) =  " & lngperiod & " )) GROUP BY RecRunLog2 ORDER BY RecRunLog2"
                            daBRPeriodStmt.SelectCommand = cmdBRPeriodStmt
                            daBRPeriodStmt.Fill(dsBRPeriodStmt)

                            cmdPeriodStmtUpdatebrd.Connection = cnnhomebrd
                            cmdPeriodStmtUpdatebrd.CommandType = CommandType.Text
                            cmdPeriodStmtUpdatebrd.CommandText = "Select * from tblperiodstmtbank"
                            daperiodstmtupdatebrd.SelectCommand = cmdPeriodStmtUpdatebrd
                            daperiodstmtupdatebrd.FillSchema(dsperiodstmtupdate, SchemaType.Source)
                            cmdbuilderbrd2 = New OleDb.OleDbCommandBuilder(daperiodstmtupdatebrd)
                            daperiodstmtupdatebrd.Fill(dsperiodstmtupdate)

                        Case conSQL
                            cmdBRPeriodStmtSQL.CommandType = CommandType.Text
                            cmdBRPeriodStmtSQL.CommandText = "SELECT Sum(Amount) AS SumOfAmount, RecRunLog2 From tblmasterboth Where (((Summary) = 0) And ((BankorGL) = 'g') And ((Period) =  " & lngperiod & " )) GROUP BY RecRunLog2 ORDER BY RecRunLog2"
                            daBRPeriodStmtSQL.SelectCommand = cmdBRPeriodStmtSQL
                            daBRPeriodStmtSQL.Fill(dsBRPeriodStmt)

                            cmdPeriodStmtUpdatesql.Connection = cnnhome
                            cmdPeriodStmtUpdatesql.CommandType = CommandType.Text
                            cmdPeriodStmtUpdatesql.CommandText = "Select * from tblPeriodStmtBank"
                            daPeriodStmtUpdatesql.SelectCommand = cmdPeriodStmtUpdatesql
                            daPeriodStmtUpdatesql.FillSchema(dsperiodstmtupdate, SchemaType.Source)
                            cmdbuilder = New SqlClient.SqlCommandBuilder(daPeriodStmtUpdatesql)
                            daPeriodStmtUpdatesql.Fill(dsperiodstmtupdate)
                    End Select


                    ' Reset so tags with no group row give 0 in the written lines.
                    dblGLStmtCheck = 0
                    dblGLStmtDeposit = 0
                    dblGLStmtOther = 0

                    'retrieve the rows and count

                    ' Fix for UT-440
                    If dsBRPeriodStmt.Tables(0).Rows.Count <> 0 Then
                        ' Same tag mapping as the bank branch, into dblGLStmtCheck,
                        ' dblGLStmtDeposit and dblGLStmtOther.
                        For Each drRowGL As DataRow In dsBRPeriodStmt.Tables(0).Rows
                            'gather the bank statement numbers up
                            If drRowGL("RecRunLog2") = 1 Then
                                If drRowGL("SumOfAmount") Is System.DBNull.Value Then
                                    dblGLStmtCheck = 0
                                Else
                                    dblGLStmtCheck = drRowGL("SumOfAmount")
                                End If
                            ElseIf drRowGL("RecRunLog2") = 2 Then
                                If drRowGL("SumOfAmount") Is System.DBNull.Value Then
                                    dblGLStmtDeposit = 0
                                Else
                                    dblGLStmtDeposit = drRowGL("SumOfAmount")
                                End If
                            ElseIf drRowGL("RecRunLog2") = 3 Then
                                If drRowGL("SumOfAmount") Is System.DBNull.Value Then
                                    dblGLStmtOther = 0
                                Else
                                    dblGLStmtOther = drRowGL("SumOfAmount")
                                End If
                            End If

                        Next
                    End If

                    'update 
                    For Each drW As DataRow In dsperiodstmtupdate.Tables(0).Rows

                        ' Same recordtype mapping as the bank branch. 5 takes ReportsPRIORGL, 7
                        ' ReportsGL, 6 and 8 the G/L calc sum and difference, and other
                        ' recordtypes are left unchanged.
                        If drW("recordtype") = 5 Then
                            drW("Amount") = ReportsPRIORGL
                        ElseIf drW("recordtype") = 2 Then
                            drW("Amount") = dblGLStmtDeposit
                        ElseIf drW("recordtype") = 1 Then
                            drW("Amount") = dblGLStmtCheck
                        ElseIf drW("recordtype") = 3 Then
                            drW("Amount") = dblGLStmtOther
                        ElseIf drW("recordtype") = 6 Then
                            drW("Amount") = curReportsCalcSumGL
                        ElseIf drW("recordtype") = 7 Then
                            drW("Amount") = ReportsGL
                        ElseIf drW("recordtype") = 8 Then
                            drW("Amount") = curReportsDiffGL
                        End If
                    Next

                    Select Case intDatabase
                        Case conNotUsed
                        Case conAccess
                            daperiodstmtupdatebrd.Update(dsperiodstmtupdate)
                        Case conSQL
                            ' Saves the G/L values into the tblPeriodStmtBank rows through the
                            ' builder.
                            daPeriodStmtUpdatesql.Update(dsperiodstmtupdate)
                    End Select

                End If

            Else
                'not summary statement, normal runs with periodstatement fields
            End If

        Catch ex As Exception
            ' Shows the failure with the procedure name and the exception's description and
            ' number, then returns normally. The caller gets no sign that the method failed, and
            ' writes made before the error remain.
            MsgBox(strGlobalErrorString & vbNewLine & _
           "Procedure: PRINEREX.InteropUserControl.PeriodStatements " & vbNewLine & _
           Err.Description & vbNewLine & _
           "Error Number: " & Err.Number & vbNewLine & _
           "Line #: " & Erl() & vbNewLine & _
           strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
