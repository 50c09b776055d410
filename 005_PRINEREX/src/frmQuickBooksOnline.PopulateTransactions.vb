Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form
#Region "Objects"
#End Region


    ''' <summary>
    ''' One Try wraps the whole refresh. Any exception that the inner profile-insert handler does
    ''' not catch ends the method at the final MsgBox. No transaction wraps the statements, so
    ''' UPDATEs already executed and adapter updates already sent stay in the database even when a
    ''' later step fails.
    ''' </summary>
    Private Sub cmdPopulateTransactions()
        Try
            ' The wait cursor stays on until a Cursors.Default reset: before each message box, in
            ' the insert error handler, or at the very end.
            Cursor.Current = Cursors.WaitCursor
            Dim strQuickbooksMessageToUser As String
            Dim intNumberNewProfilesAdded As Integer
            strQuickbooksMessageToUser = ""
            intNumberNewProfilesAdded = 0
            Dim dteStartDate As Date
            Dim dteEndDate As Date

            dteStartDate = dtQBOEStart.Value
            dteEndDate = dtQBOEEnd.Value
            Dim bolNewRecord As Boolean
            Dim RowProfiles() As DataRow
            Dim r As Integer
            Dim commandProfilesSQLHoldingtbl As SqlClient.SqlCommand
            Dim CommandBuilderProfilesSQLHoldingtbl As SqlClient.SqlCommandBuilder
            Dim CommandBuilderProfilesbrdHoldingtbl As OleDb.OleDbCommandBuilder
            Dim row As DataRow
            Dim row1 As DataRow
            Dim bolProfilesAdded As Boolean
            Dim bolABAandAcountinvalid As Boolean
            Dim bolValid As Boolean
            Dim number() As Integer
            Dim total As Double
            Dim digit As Integer
            Dim strFirstThreeDigitsABA_Routing As String
            Dim strCheckDigitFound As String
            Dim bolInvalid As Boolean
            Dim strSearch As String
            Dim strFilter As String
            Dim strACHInfoBRD As String
            Dim strABAAccountBRD As String

            ' With bolSkipMarkingProcess set, all profile matching, validation and
            ' prior-transaction marking is skipped, and only the grid refill below runs.
            If Not bolSkipMarkingProcess Then
                ' Profile matching and routing checks run only in ACH mode (value 3). Other modes
                ' still get the prior-transaction marking that follows this block.
                If intBR1_BPP2_ACH3 = 3 Then
                    Select Case intDatabase
                        Case 1
                            ' Step 1 assumes that no holding row has a profile and flags all of
                            ' them. The join statement that follows clears the flag for rows that
                            ' do match, so these two statements must run in this order.
                            strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = True"
                        Case 2
                            strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = True"
                    End Select

                    Select Case intDatabase
                        Case 1
                        Case 2
                            ' SQL Server has no True/False literals, so the statement is
                            ' lowercased and the words are replaced by 0 and 1. For example,
                            ' "NotOnFile_Invalid = True" runs as "notonfile_invalid = 1". Every
                            ' occurrence of those words is replaced, so any SQL added to this
                            ' method must not contain them in names or text values.
                            strSQL = Replace(LCase(strSQL), "false", 0)
                            strSQL = Replace(LCase(strSQL), "true", 1)
                    End Select
                    ' ExecuteNonQuery needs an open connection, and nothing earlier in this method
                    ' opens cnnhomebrd or cnnhome. Both are expected to be open on entry.
                    If intDatabase = 1 Then
                        commandbrd.Connection = cnnhomebrd
                        commandbrd.CommandText = strSQL
                        commandbrd.ExecuteNonQuery()
                    Else
                        ' command2 is reused in this method for both UPDATE and SELECT text, so
                        ' its type, connection and text are set again before each use.
                        command2.CommandType = CommandType.Text
                        command2.Connection = cnnhome
                        command2.CommandText = strSQL
                        command2.ExecuteNonQuery()
                    End If


                    Select Case intDatabase
                        Case 1
                            ' Step 2 handles rows whose Description exactly equals an active
                            ' profile's Description. Both flags are cleared and the row takes the
                            ' profile's routing number, account and email (email goes into Text3).
                            ' Jet uses UPDATE with INNER JOIN; SQL Server uses UPDATE ... FROM
                            ' with the same join. Rows still flagged afterwards have no exact
                            ' match, and the loops below handle them.
                            strSQL = "UPDATE tblHoldingGLIntegration INNER JOIN tblACHCEV ON tblHoldingGLIntegration.Description = tblACHCEV.Description SET tblHoldingGLIntegration.NotOnFile_Invalid = False, tblHoldingGLIntegration.DoNotImport = False, tblHoldingGLIntegration.ACH_Routing_ABA = tblACHCEV.ACH_Routing_ABA, tblHoldingGLIntegration.ACH_Account = tblACHCEV.ACH_Account, tblHoldingGLIntegration.Text3 = tblACHCEV.fld_emailaddress WHERE fldActive=True;"
                        Case 2
                            strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = 0, tblHoldingGLIntegration.DoNotImport = 0, tblHoldingGLIntegration.ACH_Routing_ABA = tblACHCEV.ACH_Routing_ABA, tblHoldingGLIntegration.ACH_Account = tblACHCEV.ACH_Account, tblHoldingGLIntegration.Text3 = tblACHCEV.fld_emailaddress FROM tblACHCEV INNER JOIN tblHoldingGLIntegration ON tblHoldingGLIntegration.Description = tblACHCEV.Description WHERE fldActive = 1"
                    End Select


                    Select Case intDatabase
                        Case 1
                        Case 2
                            strSQL = Replace(LCase(strSQL), "false", 0)
                            strSQL = Replace(LCase(strSQL), "true", 1)
                    End Select

                    If intDatabase = 1 Then
                        commandbrd.Connection = cnnhomebrd
                        commandbrd.CommandText = strSQL
                        commandbrd.ExecuteNonQuery()
                    Else
                        command2.CommandType = CommandType.Text
                        command2.Connection = cnnhome
                        command2.CommandText = strSQL
                        command2.ExecuteNonQuery()
                    End If

                    'Create the profiles.
                    Dim command As OleDb.OleDbCommand
                    Dim dataadapter As OleDb.OleDbDataAdapter
                    Dim dataadapterProfilesSQL As SqlClient.SqlDataAdapter
                    Dim CommandBuilder As OleDb.OleDbCommandBuilder
                    Dim CommandBuilderProfilesSQL As SqlClient.SqlCommandBuilder

                    command = New OleDb.OleDbCommand
                    dataadapter = New OleDb.OleDbDataAdapter
                    dataadapterProfilesSQL = New SqlClient.SqlDataAdapter

                    ' Loads every active profile into dtACHCEV. The loops search this table with
                    ' Select and append new profiles to it. Column positions matter: the loops
                    ' read Item(1), Item(2) and Item(6) as routing number, account and email, so
                    ' this column order must stay.
                    strSQL = "SELECT Description, ACH_Routing_ABA, ACH_Account, fldActive, sourceseq, Account4,fld_emailaddress FROM tblACHCEV WHERE fldActive = True"

                    Select Case intDatabase
                        Case 1
                        Case 2
                            strSQL = Replace(LCase(strSQL), "false", 0)
                            strSQL = Replace(LCase(strSQL), "true", 1)

                    End Select

                    ' The command builder on each adapter supplies the INSERT used when
                    ' dataadapter.Update (Jet) or dataadapterProfilesSQL.Update (SQL Server)
                    ' writes new profile rows from dtACHCEV.
                    If intDatabase = 1 Then
                        command.Connection = cnnhomebrd
                        command.CommandType = CommandType.Text
                        command.CommandText = strSQL
                        dataadapter.SelectCommand = command
                        dtACHCEV = New DataTable
                        dataadapter.Fill(dtACHCEV)
                        CommandBuilder = New OleDb.OleDbCommandBuilder(dataadapter)
                    Else
                        commandProfilesSQL.Connection = cnnhome
                        commandProfilesSQL.CommandType = CommandType.Text
                        commandProfilesSQL.CommandText = strSQL
                        dtACHCEV = New DataTable
                        dataadapterProfilesSQL.SelectCommand = commandProfilesSQL
                        ' FillSchema before Fill gives dtACHCEV the source's column types and key
                        ' information. Rows made later with NewRow then carry those definitions.
                        dataadapterProfilesSQL.FillSchema(dtACHCEV, SchemaType.Source)
                        dataadapterProfilesSQL.Fill(dtACHCEV)
                        CommandBuilderProfilesSQL = New SqlClient.SqlCommandBuilder(dataadapterProfilesSQL)
                    End If


                    commandProfilesSQLHoldingtbl = New SqlClient.SqlCommand 'Holding table
                    ' Both datasets are cleared here and then replaced by new DataSet objects. The
                    ' loops therefore work on a copy read after the two UPDATE statements above.
                    dsrecordsbrd.Clear()
                    dsRecords.Clear()

                    ' The reload happens after the join update, so the NotOnFile_Invalid values
                    ' the loops test show which rows are still unmatched. Text3 is included so
                    ' matched email addresses can be written back.
                    strSQL = "Select Description, ACH_Routing_ABA, ACH_Account, DoNotImport, NotOnFile_Invalid, Text13, Sourceseq, Text3 From tblHoldingGLIntegration"

                    If intDatabase = 1 Then
                        commandbrd.Connection = cnnhomebrd
                        commandbrd.CommandType = CommandType.Text
                        commandbrd.CommandText = strSQL
                        dsrecordsbrd = New DataSet
                        daRecordsbrd.SelectCommand = commandbrd
                        daRecordsbrd.Fill(dsrecordsbrd)
                        ' These command builders give daRecordsbrd and daRecords the UPDATE
                        ' commands that the per-row Update calls in the loops rely on.
                        CommandBuilderProfilesbrdHoldingtbl = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                    Else
                        commandProfilesSQLHoldingtbl.Connection = cnnhome
                        commandProfilesSQLHoldingtbl.CommandType = CommandType.Text
                        commandProfilesSQLHoldingtbl.CommandText = strSQL
                        dsRecords = New DataSet
                        daRecords.SelectCommand = commandProfilesSQLHoldingtbl
                        daRecords.FillSchema(dsRecords, SchemaType.Source)
                        daRecords.Fill(dsRecords)
                        CommandBuilderProfilesSQLHoldingtbl = New SqlClient.SqlCommandBuilder(daRecords)
                    End If

                    bolProfilesAdded = False
                    bolNewRecord = False
                    bolABAandAcountinvalid = False
                    bolIncludeSampleABA_AccountNumbers = False

                    ' The comparison ignores case, so "Sample" or "SAMPLE" also turns on the fixed
                    ' routing and account values. These values are used for new profiles and for
                    ' rows with unusable routing numbers.
                    If LCase(straccountname) = "sample" Then
                        bolIncludeSampleABA_AccountNumbers = True
                    Else
                        bolIncludeSampleABA_AccountNumbers = False
                    End If

                    ' number has indices 0 to 8. The checksum uses only 1 to 8.
                    ReDim number(8)
                    ' The message and counter start empty here. The message collects at most five
                    ' names; the counter counts every profile created by either loop.
                    strQuickbooksMessageToUser = ""
                    intNumberNewProfilesAdded = 0
                    ' For a given database, only one of the two profile loops does any work. The
                    ' Jet loop here runs for intDatabase = 1 and then jumps to
                    ' SkipSecondValidation. The SQL Server loop below runs for intDatabase = 2.
                    If intDatabase = 2 Then

                    Else
                        ' Walks every Jet holding row. Only rows still flagged NotOnFile_Invalid
                        ' after the join are processed, that is, rows with no exact profile match.
                        For Each row In dsrecordsbrd.Tables("table").Rows
                            bolNewRecord = False
                            If row.Item("NotOnFile_Invalid") = True Then 'This is to mark them
                                ' A row whose Description is empty or null can never match a
                                ' profile. It is set to DoNotImport, saved at once, and skipped.
                                ' Appending "" turns a null into an empty string before Len.
                                If Len(row.Item("Description") & "") < 1 Then 'Marks all invalid records without a profile name to DoNotImport so that the syste sk ip these records
                                    row.Item("DoNotImport") = True
                                    If intDatabase = 1 Then
                                        ' Changes are saved as soon as they are made. Update sends
                                        ' every pending change in the dataset's "Table" table, not
                                        ' only this row. Fill names its first table "Table", and
                                        ' the lookup with "table" finds it because DataSet table
                                        ' names match without regard to case when only one name
                                        ' fits.
                                        daRecordsbrd.Update(dsrecordsbrd)
                                    Else
                                    End If
                                    GoTo skip1
                                End If

                                Dim intBad As Integer
                                intBad = 0
                                ' Strips a fixed set of punctuation from the name. The stripped
                                ' result is kept only when the name also has an apostrophe;
                                ' otherwise the raw Description is read again further down.
                                ' Example: "Smith & Co's" becomes "Smith  Co's" with the ampersand
                                ' gone and both spaces kept, and then "Smith  Cos".
                                strNameNoApostrophe = row.Item("Description")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "#", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "$", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "%", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "^", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "&", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "*", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "(", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, ")", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, ")", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "@", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "!", "")
                                ' An apostrophe would end the quoted text in the DataTable.Select
                                ' filter. Names with one are searched by their cleaned form, which
                                ' also lets them match profiles stored without that punctuation.
                                intBad = InStr(strNameNoApostrophe, "'")
                                If intBad > 0 Then
                                    strNameNoApostrophe = Replace(strNameNoApostrophe, "'", "")
                                    strSearch = "'" & strNameNoApostrophe & "'"
                                    strFilter = ("Description = " & strSearch)
                                    ' Select returns an empty array when nothing matches, so
                                    ' GetUpperBound(0) is -1. The GoTo then goes straight to the
                                    ' new-profile step, carrying the cleaned name.
                                    RowProfiles = dtACHCEV.Select(strFilter)
                                    If RowProfiles.GetUpperBound(0) = -1 Then 'Does not exist
                                        bolNewRecord = True
                                        GoTo skip88
                                    End If
                                    ' For each match, the profile's routing number, account and
                                    ' email are copied onto the holding row, Description and
                                    ' Text13 are rewritten to the cleaned name, and the flag is
                                    ' cleared. If two profiles share that name, the loop runs
                                    ' twice and the second profile's values remain.
                                    For r = 0 To RowProfiles.GetUpperBound(0)
                                        row("ACH_Routing_ABA") = RowProfiles(r).Item(1) & ""
                                        row("ACH_Account") = RowProfiles(r).Item(2) & ""
                                        row("Text3") = RowProfiles(r).Item(6) & ""
                                        row("NotOnFile_Invalid") = False
                                        row("Text13") = strNameNoApostrophe
                                        row("Description") = strNameNoApostrophe
                                        bolABAandAcountinvalid = True
                                    Next r
                                    If intDatabase = 1 Then
                                        daRecordsbrd.Update(dsrecordsbrd)
                                    Else
                                    End If
                                Else
                                    ' Without an apostrophe, the raw Description is used both for
                                    ' the lookup and as the name of any new profile, punctuation
                                    ' included. A match here leaves bolNewRecord False, so the row
                                    ' goes to the existing-profile branch, which changes nothing
                                    ' outside the sample account.
                                    strNameNoApostrophe = row.Item("Description") 'this is to add a new profile with a possible blank ABA and account number; flows into the next step below to add a new profile
                                    strSearch = "'" & strNameNoApostrophe & "'"
                                    strFilter = ("Description = " & strSearch)
                                    RowProfiles = dtACHCEV.Select(strFilter)
                                    If RowProfiles.GetUpperBound(0) = -1 Then 'Does not exist
                                        bolNewRecord = True
                                    Else
                                        bolNewRecord = False
                                    End If
                                End If
skip88:
                                'Add new profiles
                                If bolNewRecord Then
                                    ' One profile is created for each unmatched name. The new row
                                    ' is added to dtACHCEV before the next holding row is
                                    ' searched, so once added, a later holding row with the same
                                    ' name finds it and does not create a second profile.
                                    If intDatabase = 1 Then
                                        row1 = dtACHCEV.NewRow
                                    Else
                                    End If
                                    'Add a new profile record
                                    bolProfilesAdded = True
                                    ' A new profile is active and named after the holding row.
                                    ' Routing number and account stay empty unless this is the
                                    ' sample account.
                                    row1("Description") = strNameNoApostrophe
                                    row1("fldActive") = True
                                    ' Only the first five names go into the message. For example,
                                    ' with seven new profiles the message lists five names while
                                    ' intNumberNewProfilesAdded reaches 7.
                                    If intNumberNewProfilesAdded < 5 Then
                                        strQuickbooksMessageToUser = strQuickbooksMessageToUser & strNameNoApostrophe & vbCrLf
                                    End If
                                    intNumberNewProfilesAdded = intNumberNewProfilesAdded + 1
                                    If bolIncludeSampleABA_AccountNumbers = True Then
                                        ' Sample account only: fixed values fill the routing
                                        ' number, account and Account4 of the new profile.
                                        row1("ACH_Routing_ABA") = "021583315"
                                        row1("ACH_Account") = "12345678"
                                        row1("Account4") = "5678"
                                    End If
                                    ' The row is added and written to tblACHCEV at once. If this
                                    ' fails, the error is reported with the record name and the
                                    ' loop continues with the next holding row instead of leaving
                                    ' the method. A row already added to dtACHCEV before the
                                    ' failure is still found by later Select calls in this run.
                                    Try 'Code could fail if .bdr file is corrupt
                                        If intDatabase = 1 Then
                                            dtACHCEV.Rows.Add(row1)
                                            dataadapter.Update(dtACHCEV)
                                        Else
                                        End If
                                    Catch ex As Exception
                                        Cursor.Current = Cursors.Default
                                        ' On Jet, a failure here is treated as a damaged data
                                        ' file: a help page opens in the default browser before
                                        ' the message. The other branch shows the standard error
                                        ' text. Both messages name the record through
                                        ' strNameNoApostrophe.
                                        If intDatabase = 1 Then
                                            Process.Start("https://help.example/hc/en-us/articles/360033991234")
                                            MsgBox("It appears that the data file (brd) may be corrupted.  Please 'Fix' and/or 'Restore' the file using the help page which just opened" & vbCrLf & vbCrLf & "Procedure: frmQuickBooksOnline.cmdPopulateTransactions " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & "Record name:" & strNameNoApostrophe & vbCrLf & strGlobalErrorStringEnd)
                                        Else
                                            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: frmQuickBooksOnline.cmdPopulateTransactions " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & "Record name:" & strNameNoApostrophe & vbCrLf & strGlobalErrorStringEnd)
                                        End If
                                    End Try
                                    ' In the sample account, the holding row also gets the name
                                    ' and the same fixed numbers as its new profile. Outside it,
                                    ' the row keeps its empty bank fields and is flagged again by
                                    ' the later validation.
                                    If bolIncludeSampleABA_AccountNumbers = True Then
                                        row.Item("Description") = strNameNoApostrophe
                                        row.Item("ACH_Routing_ABA") = "021583315"
                                        row.Item("ACH_Account") = "12345678"
                                        If intDatabase = 1 Then
                                            daRecordsbrd.Update(dsrecordsbrd)
                                        Else
                                        End If
                                    End If
                                Else 'Profile exists
                                    'Update BDR file with sample ABA and account number if not yet completed by the user
                                    'Check if the record uses an invalid ABA and account number; if so, and sample ABAs and accounts are being used, update them to the sample ones
                                    If bolIncludeSampleABA_AccountNumbers = True Then
                                        ' Existing profile, sample account only: the holding row's
                                        ' routing number and account are replaced by the fixed
                                        ' values when the trimmed routing number is not exactly
                                        ' nine characters, is not numeric, or is shorter than four
                                        ' characters. For example, "12345" fails on length and
                                        ' "12345678X" fails IsNumeric.
                                        Dim bolInvalidABAAccount As Boolean
                                        bolInvalidABAAccount = False
                                        Dim strABA As String
                                        strABA = row.Item("ACH_Routing_ABA") & ""
                                        If Not Len(Trim(strABA)) = 9 Then
                                            bolInvalidABAAccount = True
                                        Else
                                            If IsNumeric(strABA) Then
                                            Else
                                                bolInvalidABAAccount = True
                                            End If
                                        End If
                                        Dim strABALeft4Digits As String
                                        strABALeft4Digits = row.Item("ACH_Routing_ABA") & ""

                                        ' This test reads the field again without Trim inside the
                                        ' assignment. Because Len is taken on the trimmed text, "
                                        ' 123 " counts as three characters and is caught here as
                                        ' well.
                                        If Len(Trim(strABALeft4Digits)) < 4 Then
                                            bolInvalidABAAccount = True
                                        End If

                                        If bolInvalidABAAccount = True Then
                                            row.Item("Description") = strNameNoApostrophe
                                            row.Item("ACH_Routing_ABA") = "021583315"
                                            row.Item("ACH_Account") = "12345678"
                                            If intDatabase = 1 Then
                                                daRecordsbrd.Update(dsrecordsbrd)
                                            Else
                                            End If
                                        End If
                                    End If
                                End If  'If profile does not exist
                            Else

                            End If  'If not on file
' Rows with a blank description jump here, past all profile work.
skip1:
                        Next
                        ' After the Jet loop, the connection is closed and opened again from
                        ' strdeskaccountpath. The SQL Server loop is then skipped, so the reset
                        ' and validation below run on the reopened connection.
                        If intDatabase = 1 Then
                            'Close BRD connections
                            cnnhomebrd.Close()
                            connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                            If cnnhomebrd.State <> ConnectionState.Closed Then
                                cnnhomebrd.Close()
                            End If
                            cnnhomebrd.ConnectionString = connstrbrd
                            cnnhomebrd.Open() 'Reopen
                            GoTo SkipSecondValidation
                        End If
                    End If

                    'Second validation step for SQL users
                    For Each row In dsRecords.Tables("table").Rows
                        ' This is the SQL Server counterpart of the Jet loop: the same matching,
                        ' cleaning and profile creation, but holding-row changes go through
                        ' daRecords and new profiles through dataadapterProfilesSQL. There is no
                        ' inner Try here, so a failed profile insert ends the whole method at the
                        ' outer Catch.
                        bolNewRecord = False
                        If row.Item("NotOnFile_Invalid") = True Then 'This is to mark them
                            If Len(row.Item("Description") & "") < 1 Then 'Marks all invalid records without a profile name to DoNotImport so that the syste sk ip these records
                                row.Item("DoNotImport") = True
                                If intDatabase = 1 Then
                                Else
                                    daRecords.Update(dsRecords)
                                End If
                                GoTo skip109
                            End If

                            Dim intBad As Integer
                            intBad = 0
                            ' Same punctuation stripping as the Jet loop. For example, "O'Brien
                            ' (Payroll)" becomes "O'Brien Payroll", and after the apostrophe test
                            ' it becomes "OBrien Payroll", which is the name searched and written
                            ' back.
                            strNameNoApostrophe = row.Item("Description")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "#", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "$", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "%", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "^", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "&", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "*", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "(", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, ")", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, ")", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "@", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "!", "")
                            intBad = InStr(strNameNoApostrophe, "'")
                            If intBad > 0 Then
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "'", "")
                                strSearch = "'" & strNameNoApostrophe & "'"
                                strFilter = ("Description = " & strSearch)
                                ' The cleaned name is searched in dtACHCEV. With no match, the
                                ' code jumps to skip80 with bolNewRecord True, skipping the copy
                                ' loop.
                                RowProfiles = dtACHCEV.Select(strFilter)
                                If RowProfiles.GetUpperBound(0) = -1 Then 'Does not exist
                                    bolNewRecord = True
                                    GoTo skip80
                                End If
                                For r = 0 To RowProfiles.GetUpperBound(0)
                                    row("ACH_Routing_ABA") = RowProfiles(r).Item(1) & ""
                                    row("ACH_Account") = RowProfiles(r).Item(2) & ""
                                    row("Text3") = RowProfiles(r).Item(6) & ""
                                    row("NotOnFile_Invalid") = False
                                    row("Text13") = strNameNoApostrophe
                                    row("Description") = strNameNoApostrophe
                                    bolABAandAcountinvalid = True
                                Next r
                                If intDatabase = 1 Then
                                Else
                                    ' The holding row's copied bank data and new name are saved
                                    ' here, before the next row is read.
                                    daRecords.Update(dsRecords)
                                End If
                            Else

                                strNameNoApostrophe = row.Item("Description") 'this is to add a new profile with a possible blank ABA and account number; flows into the next step below to add a new profile
                                strSearch = "'" & strNameNoApostrophe & "'"
                                strFilter = ("Description = " & strSearch)
                                ' The raw Description is searched here. It holds no apostrophe, so
                                ' quoting it in the filter is enough.
                                RowProfiles = dtACHCEV.Select(strFilter)
                                If RowProfiles.GetUpperBound(0) = -1 Then 'Does not exist
                                    bolNewRecord = True
                                Else
                                    bolNewRecord = False
                                End If
                            End If
skip80:
                            'Add new profiles
                            If bolNewRecord Then
                                If intDatabase = 1 Then
                                Else
                                    ' row1 is always created here on this path, because
                                    ' intDatabase is 2 whenever this loop runs.
                                    row1 = dtACHCEV.NewRow
                                End If
                                'Add a new profile record
                                bolProfilesAdded = True
                                row1("Description") = strNameNoApostrophe
                                row1("fldActive") = True
                                If intNumberNewProfilesAdded < 5 Then
                                    strQuickbooksMessageToUser = strQuickbooksMessageToUser & strNameNoApostrophe & vbCrLf
                                End If
                                intNumberNewProfilesAdded = intNumberNewProfilesAdded + 1
                                If bolIncludeSampleABA_AccountNumbers = True Then
                                    row1("ACH_Routing_ABA") = "021583315"
                                    row1("ACH_Account") = "12345678"
                                    row1("Account4") = "5678"
                                End If
                                If intDatabase = 1 Then
                                Else
                                    ' Adding to dtACHCEV before writing keeps the new profile
                                    ' visible to later Select calls in this loop.
                                    ' dataadapterProfilesSQL.Update sends the INSERT built by
                                    ' CommandBuilderProfilesSQL.
                                    dtACHCEV.Rows.Add(row1)
                                    dataadapterProfilesSQL.Update(dtACHCEV)
                                End If

                                ' As in the Jet loop, the sample account also stamps the holding
                                ' row with the name and the fixed numbers, then saves it through
                                ' daRecords.
                                If bolIncludeSampleABA_AccountNumbers = True Then
                                    row.Item("Description") = strNameNoApostrophe
                                    row.Item("ACH_Routing_ABA") = "021583315"
                                    row.Item("ACH_Account") = "12345678"
                                    If intDatabase = 1 Then
                                    Else
                                        daRecords.Update(dsRecords)
                                    End If
                                End If
                            Else 'Profile exists
                                'Update BDR file with sample ABA and account number if not yet completed by the user
                                'Check if the record uses an invalid ABA and account number; if so, and sample ABAs and accounts are being used, update them to the sample ones
                                If bolIncludeSampleABA_AccountNumbers = True Then
                                    ' Same sample-account repair as the Jet loop. For example, "
                                    ' 12345678 " trims to eight characters, fails the
                                    ' nine-character test, and is replaced with the fixed values.
                                    Dim bolInvalidABAAccount As Boolean
                                    bolInvalidABAAccount = False
                                    Dim strABA As String
                                    strABA = row.Item("ACH_Routing_ABA") & ""
                                    If Not Len(Trim(strABA)) = 9 Then
                                        bolInvalidABAAccount = True
                                    Else
                                        If IsNumeric(strABA) Then
                                        Else
                                            bolInvalidABAAccount = True
                                        End If
                                    End If
                                    Dim strABALeft4Digits As String
                                    strABALeft4Digits = row.Item("ACH_Routing_ABA") & ""

                                    If Len(Trim(strABALeft4Digits)) < 4 Then
                                        bolInvalidABAAccount = True
                                    End If

                                    If bolInvalidABAAccount = True Then
                                        row.Item("Description") = strNameNoApostrophe
                                        row.Item("ACH_Routing_ABA") = "021583315"
                                        row.Item("ACH_Account") = "12345678"
                                        If intDatabase = 1 Then
                                        Else
                                            daRecords.Update(dsRecords)
                                        End If
                                    End If
                                End If
                            End If  'If profile does not exist
                        Else

                        End If  'If not on file

' Rows with a blank description jump here, past all profile work in the SQL Server loop.
skip109:
                    Next
' Both database paths meet here. The Jet path arrives by GoTo, and the SQL Server path arrives
' after its loop.
SkipSecondValidation:
                    Select Case intDatabase
                        Case 1
                            ' Step 3 clears NotOnFile_Invalid on every holding row, including the
                            ' not-on-file marks from the matching step. The validation loops below
                            ' set the flag again only for rows that are DoNotImport or fail the
                            ' routing checks. A row without a profile usually has an empty routing
                            ' number, so the length test flags it again.
                            strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = False"
                        Case 2
                            strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = False"
                    End Select

                    Select Case intDatabase
                        Case 1
                        Case 2
                            strSQL = Replace(LCase(strSQL), "false", 0)
                            strSQL = Replace(LCase(strSQL), "true", 1)
                    End Select

                    Dim commandProfilesCheck As OleDb.OleDbCommand
                    Dim commandProfilesCheckSQL As SqlClient.SqlCommand
                    ' New command objects run the reset on the same connections that were used
                    ' before.
                    commandProfilesCheck = New OleDb.OleDbCommand
                    commandProfilesCheckSQL = New SqlClient.SqlCommand
                    If intDatabase = 1 Then
                        commandProfilesCheck.Connection = cnnhomebrd
                        commandProfilesCheck.CommandText = strSQL
                        commandProfilesCheck.ExecuteNonQuery()
                    Else
                        commandProfilesCheckSQL.CommandType = CommandType.Text
                        commandProfilesCheckSQL.Connection = cnnhome
                        commandProfilesCheckSQL.CommandText = strSQL
                        commandProfilesCheckSQL.ExecuteNonQuery()
                    End If

                    ' bolDisplaylblMissingHeaderInfo is set when any of the four ACH header fields
                    ' in the current rsttblACH record is null, empty, or exactly "OPEN ITEM". The
                    ' sample account never sets it, and bolCanada_US clears it afterwards whatever
                    ' these checks found.
                    bolDisplaylblMissingHeaderInfo = False
                    If LCase(straccountname) = "sample" Then
                        bolDisplaylblMissingHeaderInfo = False
                    Else
                        ' The DBNull test comes first, so the Len and "OPEN ITEM" comparisons run
                        ' only on a real value. The comparison with "OPEN ITEM" is exact text, so
                        ' other spellings do not count.
                        If rsttblACH.Fields("fldImmediateDestination").Value Is DBNull.Value Then
                            bolDisplaylblMissingHeaderInfo = True
                        Else
                            If Len(rsttblACH.Fields("fldImmediateDestination").Value & "") < 1 Or rsttblACH.Fields("fldImmediateDestination").Value = "OPEN ITEM" Then
                                bolDisplaylblMissingHeaderInfo = True
                            End If
                        End If

                        If rsttblACH.Fields("fldDestination").Value Is DBNull.Value Then
                            bolDisplaylblMissingHeaderInfo = True
                        Else
                            If Len(rsttblACH.Fields("fldDestination").Value & "") < 1 Or rsttblACH.Fields("fldDestination").Value = "OPEN ITEM" Then
                                bolDisplaylblMissingHeaderInfo = True
                            End If
                        End If

                        If rsttblACH.Fields("fldImmediateOriginNumber").Value Is DBNull.Value Then
                            bolDisplaylblMissingHeaderInfo = True
                        Else
                            If Len(rsttblACH.Fields("fldImmediateOriginNumber").Value & "") < 1 Or rsttblACH.Fields("fldImmediateOriginNumber").Value = "OPEN ITEM" Then
                                bolDisplaylblMissingHeaderInfo = True
                            End If
                        End If

                        If rsttblACH.Fields("fldImmediateOriginName").Value Is DBNull.Value Then
                            bolDisplaylblMissingHeaderInfo = True
                        Else
                            If Len(rsttblACH.Fields("fldImmediateOriginName").Value & "") < 1 Or rsttblACH.Fields("fldImmediateOriginName").Value = "OPEN ITEM" Then
                                bolDisplaylblMissingHeaderInfo = True
                            End If
                        End If

                    End If

                    If bolCanada_US Then
                        bolDisplaylblMissingHeaderInfo = False
                    End If

                    bolInvalid = False


                    ' The Jet connection is closed and opened again before the holding table is
                    ' read for validation.
                    If intDatabase = 1 Then
                        cnnhomebrd.Close()
                        connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                        If cnnhomebrd.State <> ConnectionState.Closed Then
                            cnnhomebrd.Close()
                        End If
                        cnnhomebrd.ConnectionString = connstrbrd
                        cnnhomebrd.Open() 'Reopen
                    End If
                    ' The holding table is reloaded after the reset, so every row starts this pass
                    ' unflagged. Text3 is not in this column list.
                    strSQL = "Select Description, ACH_Routing_ABA, ACH_Account, DoNotImport, NotOnFile_Invalid, Text13, Sourceseq From tblHoldingGLIntegration"

                    If intDatabase = 1 Then
                        commandbrd.Connection = cnnhomebrd
                        commandbrd.CommandType = CommandType.Text
                        commandbrd.CommandText = strSQL
                        dsrecordsbrd = New DataSet
                        daRecordsbrd.SelectCommand = commandbrd
                        daRecordsbrd.Fill(dsrecordsbrd)
                        CommandBuilderProfilesbrdHoldingtbl = New OleDb.OleDbCommandBuilder(daRecordsbrd)

                    Else
                        command2.Connection = cnnhome
                        command2.CommandType = CommandType.Text
                        command2.CommandText = strSQL
                        dsRecords = New DataSet
                        daRecords.SelectCommand = command2
                        daRecords.FillSchema(dsRecords, SchemaType.Source)
                        daRecords.Fill(dsRecords)
                        CommandBuilderProfilesSQLHoldingtbl = New SqlClient.SqlCommandBuilder(daRecords)
                    End If
                    'Mark invalid records based upon last message.
                    If intDatabase = 2 Then
                    Else

                        ' Jet validation pass. A row is flagged NotOnFile_Invalid if it is
                        ' DoNotImport or its routing number fails the checks for the account's
                        ' country mode. This pass only sets flags and never clears them.
                        For Each row In dsrecordsbrd.Tables("table").Rows
                            bolInvalid = False
                            ' DoNotImport rows, including blank-name rows marked earlier, are
                            ' flagged and skip every routing check.
                            If row.Item("DoNotImport") = True Then
                                row.Item("NotOnFile_Invalid") = True
                                If intDatabase = 1 Then
                                    daRecordsbrd.Update(dsrecordsbrd)
                                Else

                                End If
                                GoTo skip8
                            End If
                            strACHInfoBRD = Trim(row.Item("ACH_Routing_ABA") & "")
                            strABAAccountBRD = row.Item("ACH_Account") & ""
                            Dim bolValidBank As Boolean
                            ' bolValid is used the other way round: True means the row failed and
                            ' will be flagged.
                            bolValid = False
                            ' When bolCanada_US is set, the only tests are at least five
                            ' characters and numeric. For example, "1234" fails on length, "12A45"
                            ' fails IsNumeric, and "00012345" passes with no prefix or checksum
                            ' test.
                            If bolCanada_US Then ' This area is to mark "invalid" if Canada/US and the fields are missing
                                If Len(Trim(strACHInfoBRD)) < 5 Then
                                    bolValid = True ' Mark it as invalid
                                Else
                                    If IsNumeric(strACHInfoBRD) Then
                                    Else
                                        bolValid = True
                                    End If

                                End If
                                If bolValid Then
                                    row.Item("NotOnFile_Invalid") = True
                                    If intDatabase = 1 Then
                                        daRecordsbrd.Update(dsrecordsbrd)
                                    Else

                                    End If
                                End If
                            Else ' US - will need to test format
                                'Check if nine digits - ABA routing number
                                If Not Len(Trim(strACHInfoBRD)) = 9 Then
                                    ' In US mode, the trimmed value must be exactly nine
                                    ' characters and numeric before the prefix and checksum tests
                                    ' run.
                                    bolValid = True
                                Else
                                    If IsNumeric(strACHInfoBRD) Then
                                    Else
                                        bolValid = True
                                    End If
                                End If
                                ' strNameNoApostrophe is set to the current row's name, so the
                                ' outer error message names this row if a later conversion fails.
                                strNameNoApostrophe = row.Item("Description") & ""

                                Dim strABALeft4Digits As String
                                strABALeft4Digits = row.Item("ACH_Routing_ABA") & ""

                                If Len(Trim(strABALeft4Digits)) < 4 Then
                                    bolValid = True
                                End If

                                If bolValid Then
                                    row.Item("NotOnFile_Invalid") = True
                                    If intDatabase = 1 Then
                                        daRecordsbrd.Update(dsrecordsbrd)
                                    Else
                                    End If
                                Else
                                    bolInvalid = True
                                    ' Despite its name, strFirstThreeDigitsABA_Routing holds the
                                    ' first eight characters, and the ninth is taken as the check
                                    ' digit found. digit is the first three characters as a
                                    ' number.
                                    strFirstThreeDigitsABA_Routing = Strings.Left(strACHInfoBRD, 8)
                                    strCheckDigitFound = Strings.Right(strACHInfoBRD, 1)
                                    digit = CInt(Strings.Left(strFirstThreeDigitsABA_Routing, 3))
                                    ' Prefix test on the first three digits: 000–125 and 211–325
                                    ' pass, 126–210 fail, exactly 655 passes, and 326–654 and
                                    ' 656–999 fail. For example, "123456780" gives 123 and passes;
                                    ' "500000000" gives 500 and is flagged without any checksum.
                                    Select Case digit
                                        Case Is < 126
                                            bolValidBank = True
                                        Case Is < 211
                                            bolValidBank = False
                                        Case Is < 326
                                            bolValidBank = True
                                        Case 655
                                            'SWIFT
                                            bolValidBank = True
                                        Case Else
                                            bolValidBank = False
                                    End Select

                                    If Not bolValidBank Then
                                        row.Item("NotOnFile_Invalid") = True
                                        If intDatabase = 1 Then
                                            daRecordsbrd.Update(dsrecordsbrd)
                                        Else

                                        End If
                                    Else

                                        ' Checksum: the eight digits are weighted 3, 7, 1, 3, 7,
                                        ' 1, 3, 7 and summed, and the expected check digit is (10
                                        ' − sum mod 10) mod 10. For "123456780":
                                        ' 3+14+3+12+35+6+21+56 = 150, and 150 mod 10 = 0, so the
                                        ' expected digit is 0, which matches the last character.
                                        For i = 1 To 8
                                            number(i) = CInt(Mid(strFirstThreeDigitsABA_Routing, i, 1))
                                        Next
                                        number(1) = number(1) * 3
                                        number(2) = number(2) * 7
                                        number(3) = number(3) * 1
                                        number(4) = number(4) * 3
                                        number(5) = number(5) * 7
                                        number(6) = number(6) * 1
                                        number(7) = number(7) * 3
                                        number(8) = number(8) * 7

                                        total = 0
                                        For i = 1 To 8
                                            total = total + number(i)
                                        Next i
                                        Dim strCheckDigitValue As Integer
                                        strCheckDigitValue = CInt(total Mod 10)

                                        ' A remainder of 0 keeps 0 as the expected digit instead
                                        ' of 10. For example, a sum of 147 leaves 7, so the
                                        ' expected digit is 3.
                                        If Not strCheckDigitValue = 0 Then
                                            strCheckDigitValue = 10 - strCheckDigitValue
                                        Else
                                        End If

                                        ' The Integer is compared with the one-character string
                                        ' after conversion. For example, "123456789" expects 0,
                                        ' finds 9, and is flagged.
                                        If Not strCheckDigitValue = strCheckDigitFound Then

                                            row.Item("NotOnFile_Invalid") = True
                                            If intDatabase = 1 Then
                                                daRecordsbrd.Update(dsrecordsbrd)
                                            Else
                                            End If
                                        Else
                                        End If

                                    End If
                                End If
                            End If

' DoNotImport rows jump here after being flagged.
skip8:

                        Next

                    End If

                    If intDatabase = 1 Then
                    Else
                        ' SQL Server validation pass with the same rules as the Jet pass. Each
                        ' flagged row is saved through daRecords as soon as it is marked.
                        For Each row In dsRecords.Tables("table").Rows
                            bolInvalid = False
                            If row.Item("DoNotImport") = True Then
                                row.Item("NotOnFile_Invalid") = True
                                If intDatabase = 1 Then

                                Else
                                    daRecords.Update(dsRecords)
                                End If
                                GoTo skip8a
                            End If
                            strACHInfoBRD = Trim(row.Item("ACH_Routing_ABA") & "")
                            strABAAccountBRD = row.Item("ACH_Account") & ""
                            Dim bolValidBank As Boolean
                            bolValid = False
                            If bolCanada_US Then ' This area is to mark "invalid" if Canada/US and the fields are missing
                                ' For example, with bolCanada_US set, "12.50" passes both tests,
                                ' because IsNumeric accepts a decimal point and only the length
                                ' and numeric tests apply here.
                                If Len(Trim(strACHInfoBRD)) < 5 Then
                                    bolValid = True ' Mark it as invalid
                                Else
                                    If IsNumeric(strACHInfoBRD) Then
                                    Else
                                        bolValid = True
                                    End If

                                End If
                                If bolValid Then
                                    row.Item("NotOnFile_Invalid") = True
                                    If intDatabase = 1 Then
                                    Else
                                        daRecords.Update(dsRecords)
                                    End If
                                End If
                            Else ' US - will need to test format
                                'Check if nine digits - ABA routing number
                                If Not Len(Trim(strACHInfoBRD)) = 9 Then
                                    bolValid = True
                                Else
                                    If IsNumeric(strACHInfoBRD) Then
                                    Else
                                        bolValid = True
                                    End If
                                End If
                                strNameNoApostrophe = row.Item("Description") & ""
                                Dim strABALeft4Digits As String
                                strABALeft4Digits = row.Item("ACH_Routing_ABA") & ""

                                If Len(Trim(strABALeft4Digits)) < 4 Then
                                    bolValid = True
                                End If

                                If bolValid Then
                                    row.Item("NotOnFile_Invalid") = True
                                    If intDatabase = 1 Then

                                    Else
                                        daRecords.Update(dsRecords)
                                    End If
                                Else
                                    bolInvalid = True
                                    strFirstThreeDigitsABA_Routing = Strings.Left(strACHInfoBRD, 8)
                                    strCheckDigitFound = Strings.Right(strACHInfoBRD, 1)
                                    ' CInt of the first three characters drops leading zeros. For
                                    ' example, "091234567" gives 91, which is below 126 and passes
                                    ' the prefix test.
                                    digit = CInt(Strings.Left(strFirstThreeDigitsABA_Routing, 3))
                                    Select Case digit
                                        Case Is < 126
                                            bolValidBank = True
                                        Case Is < 211
                                            bolValidBank = False
                                        Case Is < 326
                                            bolValidBank = True
                                        Case 655
                                            'SWIFT
                                            bolValidBank = True
                                        Case Else
                                            bolValidBank = False
                                    End Select

                                    If Not bolValidBank Then
                                        row.Item("NotOnFile_Invalid") = True
                                        If intDatabase = 1 Then

                                        Else
                                            daRecords.Update(dsRecords)
                                        End If
                                    Else

                                        ' Same weighting as the Jet pass. For "091234567":
                                        ' 0+63+1+6+21+3+12+35 = 141, which leaves 1, so the
                                        ' expected digit is 9 and "7" is flagged.
                                        For i = 1 To 8
                                            number(i) = CInt(Mid(strFirstThreeDigitsABA_Routing, i, 1))
                                        Next
                                        number(1) = number(1) * 3
                                        number(2) = number(2) * 7
                                        number(3) = number(3) * 1
                                        number(4) = number(4) * 3
                                        number(5) = number(5) * 7
                                        number(6) = number(6) * 1
                                        number(7) = number(7) * 3
                                        number(8) = number(8) * 7

                                        total = 0
                                        For i = 1 To 8
                                            total = total + number(i)
                                        Next i
                                        Dim strCheckDigitValue As Integer
                                        strCheckDigitValue = CInt(total Mod 10)

                                        If Not strCheckDigitValue = 0 Then
                                            strCheckDigitValue = 10 - strCheckDigitValue
                                        Else
                                        End If

                                        If Not strCheckDigitValue = strCheckDigitFound Then
                                            row.Item("NotOnFile_Invalid") = True
                                            If intDatabase = 1 Then

                                            Else
                                                daRecords.Update(dsRecords)
                                            End If
                                        Else
                                        End If

                                    End If
                                End If
                            End If

skip8a:
                        Next
                    End If

                    ' Last reopen of the Jet connection in the marking block, before the
                    ' prior-transaction update and the grid load, which both use cnnhomebrd.
                    If intDatabase = 1 Then
                        cnnhomebrd.Close()
                        connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                        If cnnhomebrd.State <> ConnectionState.Closed Then
                            cnnhomebrd.Close()
                        End If
                        cnnhomebrd.ConnectionString = connstrbrd
                        cnnhomebrd.Open() 'Reopen
                    End If
                End If

                'Mark this historic a DoNotImport transaction
                'if prior invalid do not import
                Cursor.Current = Cursors.WaitCursor
                Select Case intDatabase
                    Case 1
                        ' Step 4 runs in every mode unless marking is skipped. Holding rows whose
                        ' Text7 equals a Text7 in tblmasterboth get PriorInvalid and DoNotImport
                        ' set. Nothing in this method clears those flags again.
                        strSQL = "UPDATE tblHoldingGLIntegration INNER JOIN tblmasterboth ON tblHoldingGLIntegration.Text7 = tblmasterboth.Text7 SET tblHoldingGLIntegration.PriorInvalid = True, tblHoldingGLIntegration.DoNotImport = True;"
                    Case 2
                        strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.PriorInvalid = True, tblHoldingGLIntegration.DoNotImport = True FROM tblmasterboth INNER JOIN tblHoldingGLIntegration ON tblHoldingGLIntegration.Text7 = tblmasterboth.Text7 "
                End Select
                Select Case intDatabase
                    Case 1
                    Case 2
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        strSQL = Replace(LCase(strSQL), "true", 1)
                End Select

                If intDatabase = 1 Then
                    commandbrd.Connection = cnnhomebrd
                    commandbrd.CommandText = strSQL
                    commandbrd.ExecuteNonQuery()
                Else
                    command2.CommandType = CommandType.Text
                    command2.Connection = cnnhome
                    command2.CommandText = strSQL
                    command2.ExecuteNonQuery()
                End If
            End If
            '-----------------------------------------------
            'Populate grid
            Select Case intDateIssueUse
                ' intDateIssueUse 1 shows and sorts by Date; 2 and 3 use DateUse. When
                ' chkHideProcessedTransactions is checked, DoNotImport rows are left out,
                ' including rows marked by the prior-transaction step.
                Case 1
                    If chkHideProcessedTransactions.Checked Then
                        strSQL = "SELECT [Date], CheckNumber, NotOnFile_Invalid, Amount, Description, DebitUse, CreditUse, Text5, DoNotImport, PriorInvalid, text9, text8, BAIInvalid, sourceseq, AmountUse, Text7, Text3, Text20, Text21 FROM tblHoldingGLIntegration WHERE DoNotImport = False ORDER BY Date, CheckNumber"
                    Else
                        strSQL = "SELECT [Date], CheckNumber, NotOnFile_Invalid, Amount, Description, DebitUse, CreditUse, Text5, DoNotImport, PriorInvalid, text9, text8, BAIInvalid, sourceseq, AmountUse, Text7, Text3, Text20, Text21 FROM tblHoldingGLIntegration ORDER BY Date, CheckNumber"
                    End If
                Case 2, 3
                    If chkHideProcessedTransactions.Checked Then
                        strSQL = "SELECT [DateUse], CheckNumber, NotOnFile_Invalid, Amount, Description, DebitUse, CreditUse, Text5, DoNotImport, PriorInvalid, text9, text8, BAIInvalid, sourceseq, AmountUse, Text7, Text3, Text20, Text21 FROM tblHoldingGLIntegration WHERE DoNotImport = False ORDER BY DateUse, CheckNumber"
                    Else
                        strSQL = "SELECT [DateUse], CheckNumber, NotOnFile_Invalid, Amount, Description, DebitUse, CreditUse, Text5, DoNotImport, PriorInvalid, text9, text8, BAIInvalid, sourceseq, AmountUse, Text7, Text3, Text20, Text21 FROM tblHoldingGLIntegration ORDER BY DateUse, CheckNumber"
                    End If
            End Select

            Select Case intDatabase
                Case 1
                Case 2
                    ' For SQL Server, the grid query is lowercased and converted too, so "WHERE
                    ' DoNotImport = False" runs as "where donotimport = 0".
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
            End Select

            Select Case intDatabase
                Case 1
                    ' Only the command text is set here. The connection is assigned per database
                    ' in the block below.
                    commandbrd.CommandType = CommandType.Text
                    commandbrd.CommandText = strSQL
                Case 2
                    command2.CommandType = CommandType.Text
                    command2.CommandText = strSQL
            End Select


            ' A new DataSet is built for each refresh. FillSchema before Fill gives the table its
            ' column types and key information, and the command builder attached to the same
            ' adapter supplies update commands for a later Update on that adapter.
            dsQPRecords = New DataSet
            Select Case intDatabase
                Case 1
                    commandbrd.Connection = cnnhomebrd
                    daRecordsbrd.SelectCommand = commandbrd
                    daRecordsbrd.FillSchema(dsQPRecords, SchemaType.Source)
                    Dim CommandBuilderQP As OleDb.OleDbCommandBuilder
                    CommandBuilderQP = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                    daRecordsbrd.Fill(dsQPRecords)
                    ugQBOEMain.DataSource = dsQPRecords
                    ugQBOEMain.DataBind()
                    ugQBOEMain.Refresh()
                    ' dtableRecords is set to the same DataTable the grid shows.
                    dtableRecords = dsQPRecords.Tables("Table")

                Case 2
                    ' Only the SQL Server path opens its connection when it is closed.
                    ' intcommandtimeout applies to this fill.
                    If cnnhome.State = ConnectionState.Closed Then
                        cnnhome.Open()
                    End If
                    command2.CommandType = CommandType.Text
                    command2.Connection = cnnhome
                    command2.CommandTimeout = intcommandtimeout
                    daRecords.SelectCommand = command2
                    daRecords.FillSchema(dsQPRecords, SchemaType.Source)
                    Dim CommandBuilderQP As SqlClient.SqlCommandBuilder
                    CommandBuilderQP = New SqlClient.SqlCommandBuilder(daRecords)
                    daRecords.Fill(dsQPRecords)
                    ' Grouping is cleared and the data source set to Nothing before the new
                    ' DataSet is attached, so the grid drops its previous binding first.
                    ugQBOEMain.DisplayLayout.ClearGroupByColumns()
                    ugQBOEMain.DataSource = Nothing
                    ugQBOEMain.DataSource = dsQPRecords
                    ugQBOEMain.DataBind()
                    ugQBOEMain.Refresh()
                    dtableRecords = dsQPRecords.Tables("Table")
            End Select
            ' Both branches call UpdateTotals_Desktop. When bolApologizeForRefreshing is already
            ' set, one resync message is shown and the flag is cleared, so the message appears
            ' only once.
            If intDatabase = 1 Then
                UpdateTotals_Desktop()
                If bolApologizeForRefreshing Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(("The system had to resync the records, please re-select (sorry)."))
                    bolApologizeForRefreshing = False
                End If
            Else
                UpdateTotals_Desktop()

                If bolApologizeForRefreshing Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(("The system had to resync the records, please re-select (sorry)."))
                    bolApologizeForRefreshing = False
                End If
            End If

            If intBR1_BPP2_ACH3 = 3 Then
                Cursor.Current = Cursors.Default
                ' Len < 2 means no name was collected, because each collected name adds at least
                ' itself plus vbCrLf. If marking was skipped, the message is empty and nothing is
                ' shown.
                If Len(strQuickbooksMessageToUser) < 2 Then
                Else
                    ' The sample account gets its own text. Otherwise the wording follows the
                    ' count: 1 gives "1 new profile", and 7 gives "7 new profiles" with five names
                    ' listed.
                    If LCase(straccountname) = "sample" Then
                        MessageBox.Show("The system has created profiles, such as:" & vbCr & vbLf & strQuickbooksMessageToUser & vbCr & vbLf & "As you are in the Sample account, the system has added sample ABA and account numbers to your profiles (see Profiles tab), to save you time in testing." & vbCrLf & vbCrLf & "Do NOT use this sample account to create files for your bank." & vbCrLf & vbCrLf & "Create a new account (File > New Account) for use with your bank – you can then add ABA and account numbers for your profiles.")
                    Else
                        If intNumberNewProfilesAdded = 1 Then
                            MessageBox.Show("The system has added " & intNumberNewProfilesAdded & " new profile." & vbCrLf & vbCrLf & "Enter the banking information for the following:" & vbCr & vbLf & strQuickbooksMessageToUser & vbCrLf & vbCrLf & "Click the Profiles tab to enter ABA and account numbers")
                        Else
                            MessageBox.Show("The system has added " & intNumberNewProfilesAdded & " new profiles." & vbCrLf & vbCrLf & "Enter the banking information for the following, such as:" & vbCr & vbLf & strQuickbooksMessageToUser & vbCrLf & vbCrLf & "Click the Profiles tab to enter ABA and account numbers")
                        End If

                    End If
                End If
            End If

            Cursor.Current = Cursors.Default
        Catch ex As Exception

            ' The outer handler reports the error with strNameNoApostrophe. If the failure
            ' happened before that variable was set for the current row, it still holds the name
            ' from an earlier row.
            MsgBox((strGlobalErrorString & vbCrLf & "Procedure: frmQuickBooksOnline.cmdPopulateTransactions " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & "Record name:" & strNameNoApostrophe & vbCrLf & strGlobalErrorStringEnd))

        End Try
    End Sub


End Class
