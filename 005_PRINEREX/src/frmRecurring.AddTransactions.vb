Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class frmRecurring
    Inherits Form

    'Create Transactions for the selected profile rows of ugRecurring (this form's grid or the reports
    'grid, InteropUserControl.AddRecurringGroupTransactions) from the amounts of group intRecurGroup,
    'effective intRecurDays business days from today
    Public Sub AddRecurringTransactions(ugRecurring As Infragistics.Win.UltraWinGrid.UltraGrid, intRecurGroup As Integer, intRecurDays As Integer)
        ' Errors not caught by a row's own transaction handler fall to the outer Catch at the end,
        ' which shows the procedure name and error details.
        Try

        ' i is the effective date, j the period number and k that period's month. j and k are read
        ' again for each row inside the insert loops.
        Dim i As Date
        Dim j As Long
        Dim k As Date
        Dim strAccount As String
        Dim strRouting As String
        Dim strLast4 As String
        Dim curAmount As Decimal
        Dim strChkSav As String
        Dim strCHK_SAV As String
        Dim strClass_3_Letters As String
        Dim strACHDescription As String
        Dim strACH_Status As String
        Dim strACHCEV_Lookup As String
        Dim strTransactionID As String
        ' Set per profile from fldCTX_Print_4 and decides whether the CTX texts are filled.
        Dim bolCTXPrint As Boolean
        Dim strCTXDataNumber As String
        Dim strCTXDateFormat As String
        Dim intEmailStatus As Integer
        Dim strCTXData As String
        Dim strOriginationAccount As String
        Dim strRecipientEmailAddress As String
        Dim bolMultipleTransactions As Boolean
        Dim strCTXData2 As String
        Dim strCTXData3 As String

        ' These defaults stay in place for profiles with no e-mail or CTX data.
        intEmailStatus = 0
        strRecipientEmailAddress = ""
        strOriginationAccount = ""
        strCTXData2 = ""
        strCTXData3 = ""
        bolMultipleTransactions = False

        ' Signed total for the confirmation message only: debits add and credits subtract.
        Dim decNetTransaction As Decimal
        decNetTransaction = 0.0

        'Check for Debit and Credit entered before running
        If ugRecurring.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
            Dim oCol As Infragistics.Win.UltraWinGrid.UltraGridColumn

            'Check if grouped
            For Each oCol In ugRecurring.DisplayLayout.Bands(0).SortedColumns
                ' Group-by columns are also listed among the band's sorted columns, so this scan
                ' finds any grouping, while a plain sort passes.
                If oCol.IsGroupByColumn Then
                    MessageBox.Show("Please ungroup the records prior to creating the transactions.", "Ungroup Records")
                    Exit Sub
                End If
            Next oCol
        Else
            'do nothing
        End If

        'Make sure at least one is selected
        If ugRecurring.Selected.Rows.Count < 1 Then
            ' Only selected rows are processed. Amounts typed on unselected rows are ignored.
            MessageBox.Show("Please select at least one record", "Select at least one record")
            Exit Sub
        End If

        Dim xRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        For Each xRow In ugRecurring.Selected.Rows
            ' Group 1 reads Debit fldCEVCurrency2 and Credit fldCEVCurrency3. Group 2 reads
            ' fldCEVCurrency4 and fldCEVCurrency5. Any other group number checks nothing and adds
            ' nothing to the total.
            Select Case intRecurGroup
                Case 1
                    ' Blank cells are written back into the grid as 0, so the limit checks and the
                    ' amount logic below compare numbers.
                    If xRow.Cells("fldCEVCurrency2").Value Is DBNull.Value Then
                        xRow.Cells("fldCEVCurrency2").Value = 0
                    End If
                    If xRow.Cells("fldCEVCurrency3").Value Is DBNull.Value Then
                        xRow.Cells("fldCEVCurrency3").Value = 0
                    End If
                    ' A row with both a debit and a credit ends the run before the security checks
                    ' or any insert.
                    If xRow.Cells("fldCEVCurrency2").Value <> 0 And xRow.Cells("fldCEVCurrency3").Value <> 0 Then
                        MessageBox.Show("Please only enter either a Debit or a Credit for each row", "Debit and Credit Entered")
                        Exit Sub
                    Else
                        ' For example, a debit of 100 on one row and a credit of 40 on another
                        ' give a total of 60. A row with both cells at 0 takes the credit branch
                        ' and subtracts 0.
                        If xRow.Cells("fldCEVCurrency2").Value <> 0 Then
                            decNetTransaction = decNetTransaction + xRow.Cells("fldCEVCurrency2").Value
                        Else
                            decNetTransaction = decNetTransaction - xRow.Cells("fldCEVCurrency3").Value
                        End If

                    End If

                Case 2
                    If xRow.Cells("fldCEVCurrency4").Value Is DBNull.Value Then
                        xRow.Cells("fldCEVCurrency4").Value = 0
                    End If
                    If xRow.Cells("fldCEVCurrency5").Value Is DBNull.Value Then
                        xRow.Cells("fldCEVCurrency5").Value = 0
                    End If
                    If xRow.Cells("fldCEVCurrency4").Value <> 0 And xRow.Cells("fldCEVCurrency5").Value <> 0 Then
                        MessageBox.Show("Please only enter either a Debit or a Credit for each row", "Debit and Credit Entered")
                        Exit Sub
                    Else
                        If xRow.Cells("fldCEVCurrency4").Value <> 0 Then
                            decNetTransaction = decNetTransaction + xRow.Cells("fldCEVCurrency4").Value
                        Else
                            decNetTransaction = decNetTransaction - xRow.Cells("fldCEVCurrency5").Value
                        End If

                    End If

                Case Else

            End Select
        Next


        'Check Segregation of Duties
        If bolUsingUACSecurity = True Then
            ' These checks run only when bolUsingUACSecurity is True. The Access and SQL branches
            ' apply the same rules through different connections, commands and adapters.
            Select Case intDatabase
                Case 1 'Access
                    ' Cleared before filling, so Rows(0) below is the current role's row and not
                    ' one left over from an earlier call.
                    dsCheckSecurityPermissions.Clear()
                    cmdCheckSecurityBRD.Connection = cnnhomebrd
                    ' Quotes in the role name are doubled before it goes into the statement. If no
                    ' row matches the role, Rows(0) throws and the outer Catch reports the error.
                    cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                    daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                    daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                    ' disablefeature6 set to False blocks record creation for the role outright.
                    If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature6") = False Then
                        MessageBox.Show("You do not have appropriate permission to create a manual record.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                        Exit Sub
                    Else
                        'do nothing
                    End If

                    ' disablefeature86 set to True turns on a per-row debit ceiling, read from
                    ' disablefeature200.
                    If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature86") = True Then
                        'There is a debit limit
                        Dim decDebitLimit As Double
                        decDebitLimit = dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature200")

                        For Each xRow In ugRecurring.Selected.Rows
                            'Check debit amount
                            Select Case intRecurGroup
                                Case 1
                                    ' Debits are compared by absolute value, so a negative entry
                                    ' still counts against the ceiling. An amount equal to the
                                    ' ceiling passes.
                                    If decDebitLimit < Math.Abs(xRow.Cells("fldCEVCurrency2").Value) Then
                                        MessageBox.Show("The debit entered for record '" & xRow.Cells("Description").Value & "' exceeds the debit amount authorized for your security settings.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                                        Exit Sub
                                    End If

                                Case 2
                                    If decDebitLimit < Math.Abs(xRow.Cells("fldCEVCurrency4").Value) Then
                                        MessageBox.Show("The debit entered for record '" & xRow.Cells("Description").Value & "' exceeds the debit amount authorized for your security settings.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                                        Exit Sub
                                    End If

                            End Select
                        Next

                    End If

                    ' disablefeature87 set to True turns on a per-row credit ceiling, read from
                    ' disablefeature201.
                    If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature87") = True Then
                        'There is a credit limit

                        Dim decCreditLimit As Double
                        decCreditLimit = dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature201")

                        For Each xRow In ugRecurring.Selected.Rows
                            'Check credit amount
                            Select Case intRecurGroup
                                Case 1
                                    ' Credits are compared as entered, without Math.Abs. An amount
                                    ' equal to the ceiling passes.
                                    If decCreditLimit < xRow.Cells("fldCEVCurrency3").Value Then
                                        MessageBox.Show("The credit entered for record '" & xRow.Cells("Description").Value & "' exceeds the credit amount authorized for your security settings.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                                        Exit Sub
                                    End If

                                Case 2
                                    If decCreditLimit < xRow.Cells("fldCEVCurrency5").Value Then
                                        MessageBox.Show("The credit entered for record '" & xRow.Cells("Description").Value & "' exceeds the credit amount authorized for your security settings.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                                        Exit Sub
                                    End If
                            End Select

                        Next

                    End If

                ' Same three checks as the Access branch, through cnnhome and the SQL command and
                ' adapter.
                Case 2 'SQL
                    dsCheckSecurityPermissions.Clear()
                    cmdCheckSecurityPermissions.Connection = cnnhome
                    cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                    daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                    daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                    ' A False value here stops the run before any confirmation is shown.
                    If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature6") = False Then
                        MessageBox.Show("You do not have appropriate permission to create a manual record.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                        Exit Sub
                    Else
                        'do nothing
                    End If

                    If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature86") = True Then
                        'There is a debit limit
                        Dim decDebitLimit As Double
                        decDebitLimit = dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature200")

                        For Each xRow In ugRecurring.Selected.Rows
                            'Check debit amount
                            Select Case intRecurGroup
                                Case 1
                                    ' The first row over the ceiling stops the whole run, so no
                                    ' row is inserted.
                                    If decDebitLimit < Math.Abs(xRow.Cells("fldCEVCurrency2").Value) Then
                                        MessageBox.Show("The debit entered for record '" & xRow.Cells("Description").Value & "' exceeds the debit amount authorized for your security settings.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                                        Exit Sub
                                    End If

                                Case 2
                                    If decDebitLimit < Math.Abs(xRow.Cells("fldCEVCurrency4").Value) Then
                                        MessageBox.Show("The debit entered for record '" & xRow.Cells("Description").Value & "' exceeds the debit amount authorized for your security settings.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                                        Exit Sub
                                    End If

                            End Select
                        Next

                    End If

                    If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature87") = True Then
                        'There is a credit limit

                        Dim decCreditLimit As Double
                        decCreditLimit = dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature201")

                        For Each xRow In ugRecurring.Selected.Rows
                            'Check credit amount
                            Select Case intRecurGroup
                                Case 1
                                    If decCreditLimit < xRow.Cells("fldCEVCurrency3").Value Then
                                        MessageBox.Show("The credit entered for record '" & xRow.Cells("Description").Value & "' exceeds the credit amount authorized for your security settings.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                                        Exit Sub
                                    End If

                                Case 2
                                    If decCreditLimit < xRow.Cells("fldCEVCurrency5").Value Then
                                        MessageBox.Show("The credit entered for record '" & xRow.Cells("Description").Value & "' exceeds the credit amount authorized for your security settings.", "Permission Denied (Brightline Ledger Segregation of Duties)")
                                        Exit Sub
                                    End If
                            End Select

                        Next

                    End If

            End Select
        End If


        'This is the effective date, from the number of working days until the recurring record transaction
        i = CalcBusinessDays(intRecurDays, Date.Today)
        'Format dates
        i = Format(i, "MM/dd/yyyy")


        'create the transactions
        'Write over the user name
        strModCreate_UserName = Environment.UserName

        strModCreate_PCName = Environment.MachineName

        ' By this point i holds the effective date from CalcBusinessDays, and the MM/dd/yyyy round
        ' trip has reduced it to a date. These three stamps fill both the create and last-modify
        ' fields of every row, so the whole run shares one time, user and machine.
        dtModCreate_Date = DateTime.Now()

        'If OK then create the records
        Dim objAnswer As DialogResult
        ' The count shown is the number of selected rows, and the total is decNetTransaction from
        ' the check loop.
        objAnswer = MessageBox.Show("You are about to create " & ugRecurring.Selected.Rows.Count & " transaction(s) totaling " & FormatCurrency(decNetTransaction, 2) & " with an effective date of " & i & "." & vbNewLine & vbNewLine & "These records can be reviewed in the Untransmitted Records report before being transmitted.  After your review, create an ACH file in your usual process." & vbNewLine & vbNewLine & "Click OK to continue or Cancel to exit", "Confirm Record Creation", MessageBoxButtons.OKCancel)

        ' vbCancel equals DialogResult.Cancel, so Cancel ends the run before anything is written.
        If objAnswer = vbCancel Then Exit Sub

        'Counter so when cancelled in the middle, the right number is shown at the end
        Dim intRecordCount As Integer
        ' Rises by one for each selected row and falls by one for each CTX or IAT row that is
        ' skipped. An insert failure exits before the summary is shown, so the summary counts only
        ' rows inserted.
        intRecordCount = 0

        'Create encryption object
        Dim objCrypt As New CryptKeeper

        'Insert the record as an ACH record for transmission

        'New ACH VB 11.22
        'select case whether sql or access
        Select Case intDatabase
            ' Access path: OleDb commands on cnnhomebrd, with dates written between # signs in the
            ' statement text.
            Case 1 'Access
                'Create the necessary commands
                cmdtblachcev.Connection = cnnhomebrd
                cmdtblmasterboth.Connection = cnnhomebrd


                ' Each selected row is handled in turn: profile lookup, period lookup, field
                ' derivation, then one insert in its own transaction.
                For Each xRow In ugRecurring.Selected.Rows
                    intRecordCount = intRecordCount + 1

                    'get sourceseq of ach record
                    dstblachcev.Clear()
                    ' The grid's sourceseq selects the tblachcev profile, and the code reads the
                    ' first row found.
                    cmdtblachcev.CommandText = "select * from tblachcev where sourceseq = " & CLng(xRow.Cells("sourceseq").Value) & ""
                    datblachcev.SelectCommand = cmdtblachcev
                    datblachcev.Fill(dstblachcev)

                    'get period month
                    'get period ok
                    cmdGetPeriodBRD.Connection = cnnhomebrd
                    ' Returns periods whose month is on or after the effective date i. The first
                    ' row returned supplies j, the Period, and k, its Month.
                    cmdGetPeriodBRD.CommandText = "select * from tblperiods where month >= #" & i & "#"
                    daGetPeriodBRD.SelectCommand = cmdGetPeriodBRD
                    daGetPeriodBRD.Fill(dsGetPeriod)

                    j = dsGetPeriod.Tables(0).Rows(0)("Period")
                    k = dsGetPeriod.Tables(0).Rows(0)("Month")

                    ' Cleared after reading, so the next row's Fill does not add rows behind this
                    ' row's results and Rows(0) stays current.
                    dsGetPeriod.Clear()


                    Dim lngSourceSeq As Long
                    lngSourceSeq = dstblachcev.Tables(0).Rows(0)("sourceseq")

                    'Derive values based on record type
                    'i = date effective
                    'j = period
                    'k = period month

                    Dim strValueEncrypted As String
                    Dim intLengthOfValue As Integer
                    Dim strStringForLen As String
                    Dim intSizeOfValue As Integer
                    Dim lngPGPEncrypt As Long

                    Dim objCrypt1 As New CryptKeeper

                    lngPGPEncrypt = 0
                    ' fldPers2Long11 equal to 1 takes the account from the encrypted field
                    ' fldCEVText8. A null or any other value reads the plain ACH_Account column.
                    If rsttblPersistent2.Fields("fldPers2Long11").Value Is DBNull.Value Then
                        'do nothing
                    Else
                        lngPGPEncrypt = rsttblPersistent2.Fields("fldPers2Long11").Value
                    End If

                    If lngPGPEncrypt = 1 Then
                        strValueEncrypted = objCrypt1.Decrypt(dstblachcev.Tables(0).Rows(0)("fldCEVText8") & "")

                        ' The decrypted text loses as many characters from each end as the
                        ' sourceseq has digits. For example, 23 characters with sourceseq 123 (3
                        ' digits): Right keeps the last 20, then Left keeps the first 17.
                        intLengthOfValue = Len(strValueEncrypted)
                        'Trys to get 17 here, the assumed length of the decrypted string which has an sourceseq so that the seed must come out.  Takes the right, which is the 17+
                        strStringForLen = CStr(lngSourceSeq)

                        intSizeOfValue = Len(strStringForLen)

                        strValueEncrypted = Microsoft.VisualBasic.Right(strValueEncrypted, intLengthOfValue - intSizeOfValue)
                        intLengthOfValue = intLengthOfValue - intSizeOfValue

                        ' Keep the left that is the metric 1 number minus the sourceseq to cut the sourceseq out.  If a sourceseq gets deleted, this will need to change.
                        strValueEncrypted = Microsoft.VisualBasic.Left(strValueEncrypted, intLengthOfValue - intSizeOfValue)

                        strAccount = strValueEncrypted

                        ' Account4 later takes these last four characters of whichever account
                        ' text was chosen.
                        strLast4 = Microsoft.VisualBasic.Right(strAccount, 4) & ""
                    Else
                        strAccount = dstblachcev.Tables(0).Rows(0)("ACH_Account") & ""

                        strLast4 = Microsoft.VisualBasic.Right(strAccount, 4) & ""
                    End If

                    strRouting = dstblachcev.Tables(0).Rows(0)("ACH_Routing_ABA") & ""

                    'ACH VB Need to determine whether these are debits or credits based on the recurring group number
                    Select Case intRecurGroup
                        ' The debit goes in as positive and the credit as negative. With a Debit
                        ' of 0 and a Credit of 40, curAmount is -40.
                        Case 1
                            'add
                            If xRow.Cells("fldCEVCurrency2").Value <> 0 Then
                                curAmount = xRow.Cells("fldCEVCurrency2").Value
                            Else
                                curAmount = xRow.Cells("fldCEVCurrency3").Value * -1
                            End If
                        Case 2
                            'add
                            If xRow.Cells("fldCEVCurrency4").Value <> 0 Then
                                curAmount = xRow.Cells("fldCEVCurrency4").Value
                            Else
                                curAmount = xRow.Cells("fldCEVCurrency5").Value * -1
                            End If

                        Case Else

                    End Select


                    'strChkSav = CHK_SAV ASSOCATION: Checking Savings in Sage
                    Select Case dstblachcev.Tables(0).Rows(0)("ACH_CheckingorSavings")
                        ' strCHK_SAV is the stored code text and strChkSav the CHK or SAV label.
                        ' Positionally they go into ACH_CheckingorSavings and CHK_SAV.
                        Case 0
                            strCHK_SAV = "0"
                            strChkSav = "CHK"

                        Case 1
                            'Savings 
                            strCHK_SAV = "1"
                            strChkSav = "SAV"

                        ' Code 40 splits on the sign. A positive (debit) amount stores 47, and
                        ' zero or negative stores 42. Code 50 does the same with 55 and 52.
                        Case 40 'IAT Checking
                            If curAmount > 0 Then
                                strCHK_SAV = "47"
                            Else
                                strCHK_SAV = "42"
                            End If
                            strChkSav = "CHK"

                        Case 50 'IAT Savings
                            If curAmount > 0 Then
                                strCHK_SAV = "55"
                            Else
                                strCHK_SAV = "52"
                            End If
                            strChkSav = "SAV"

                        ' Any unlisted code is written as checking, with code 0.
                        Case Else
                            'ASSOCATION: WORK OUT CHECKING OR SAVINGS
                            strCHK_SAV = "0"
                            strChkSav = "CHK"


                    End Select

                    strClass_3_Letters = dstblachcev.Tables(0).Rows(0)("Text1") & ""

                    strACHDescription = dstblachcev.Tables(0).Rows(0)("Description") & ""

                    Select Case dstblachcev.Tables(0).Rows(0)("ACH_PersonalorCorporate")
                        ' The ACH_PersonalorCorporate code picks a three-letter class. Any
                        ' unlisted code falls back to PPD.
                        Case 0
                            'default
                            strACH_Status = "PPD"
                        Case 1
                            strACH_Status = "CCD"
                        Case 2
                            ' Codes 2 and 25 set bolRecurIsCTXIAT, which skips this row's insert
                            ' below, resets the flag and takes the row back out of the count. Code
                            ' 3 is also CTX but is inserted.
                            strACH_Status = "CTX"
                            bolRecurIsCTXIAT = True
                            MessageBox.Show("CTX transactions require additional information.  " & strACHDescription & " was not added.", "No CTX/IAT")
                            intRecordCount = intRecordCount - 1
                        Case 3
                            strACH_Status = "CTX"
                        Case 11
                            strACH_Status = "PBR"
                        Case 12
                            strACH_Status = "CBR"
                        Case 14
                            strACH_Status = "ARC"
                        Case 15
                            strACH_Status = "DNE"
                        Case 16
                            strACH_Status = "POP"
                        Case 17
                            strACH_Status = "POS"
                        Case 18
                            strACH_Status = "RCK"
                        Case 19
                            strACH_Status = "TEL"
                        Case 20
                            strACH_Status = "WEB"
                        Case 23
                            strACH_Status = "ENR"
                        Case 24
                            strACH_Status = "BOC"
                        Case 25
                            strACH_Status = "IAT"
                            bolRecurIsCTXIAT = True
                            MessageBox.Show("IAT transactions require additional information.  " & strACHDescription & " was not added.", "No CTX/IAT")
                            intRecordCount = intRecordCount - 1
                        Case 26
                            strACH_Status = "CCB"
                        Case Else
                            'default
                            strACH_Status = "PPD"

                    End Select

                    ' Stored unchanged in ACH_PersonalorCorporate, whatever class was picked
                    ' above.
                    intACHPersonalorCorporate = dstblachcev.Tables(0).Rows(0)("ACH_PersonalorCorporate")

                    ' This constant goes into the fldACHDescription column by position.
                    strACHCEV_Lookup = "ePay0001"

                    strOriginationAccount = ""
                    strOriginationAccount = dstblachcev.Tables(0).Rows(0)("fldOriginationAccountText") & ""

                    strRecipientEmailAddress = dstblachcev.Tables(0).Rows(0)("fld_emailaddress") & ""

                    ' intEmailStatus becomes 1 only when recipient e-mail is switched on and the
                    ' address is longer than 6 characters. With the switch off it keeps its value,
                    ' which starts at 0.
                    If rsttblPersistent2.Fields("fldEmail_ACH_Recipients_Active").Value = True Then
                        If Len(strRecipientEmailAddress) > 6 Then
                            intEmailStatus = 1
                        Else
                            intEmailStatus = 0
                        End If
                    End If

                    ' Reset for each row, so one profile's CTX text never carries into the next.
                    strCTXData = ""
                    strCTXData2 = ""
                    strCTXData3 = ""
                    bolMultipleTransactions = False

                    'Setup CTX Data variables if they exist and assign them to a ACH record
                    'Determine whether there is CTX data and if this report should print them
                    bolCTXPrint = dstblachcev.Tables(0).Rows(0)("fldCTX_Print_4") & ""
                    ' Only profiles with fldCTX_Print_4 set fill the CTX texts. The rest insert
                    ' empty strings.
                    If bolCTXPrint = True Then
                        'Populate variables from account record
                        strCTXDateFormat = dstblachcev.Tables(0).Rows(0)("fldCTX_Data_5") & ""
                        strCTXDataNumber = dstblachcev.Tables(0).Rows(0)("fldCTX_Data_4") & ""
                        ' When fldCEVBool5 is set, fldCEVText7 and fldCEVText6 are carried too and
                        ' land by position in Text15 and Text16.
                        bolMultipleTransactions = dstblachcev.Tables(0).Rows(0)("fldCEVBool5")
                        If bolMultipleTransactions = True Then
                            strCTXData3 = dstblachcev.Tables(0).Rows(0)("fldCEVText6") & ""
                            strCTXData2 = dstblachcev.Tables(0).Rows(0)("fldCEVText7") & ""
                        Else
                            strCTXData3 = ""
                            strCTXData2 = ""
                        End If
                        'populate CTX variable from data in the tblachcev
                        strCTXData = strCTXDataNumber

                        ' Each placeholder is replaced in every occurrence, ignoring case. For
                        ' curAmount -12.34, [AMOUNT] becomes 1234 (cents, no sign or point) and
                        ' [AMOUNT_WITH_DECIMAL] becomes 12.34. The date tokens use the profile's
                        ' format from fldCTX_Data_5.
                        strCTXData = Replace(strCTXData, "[DATE_TODAY]", Format(Now, strCTXDateFormat), 1, -1, vbTextCompare)
                        strCTXData = Replace(strCTXData, "[DATE_TRANSACTION]", Format(i, strCTXDateFormat), 1, -1, vbTextCompare)
                        strCTXData = Replace(strCTXData, "[AMOUNT]", Format(Math.Abs(curAmount * 100), "####"), 1, -1, vbTextCompare)
                        strCTXData = Replace(strCTXData, "[AMOUNT_WITH_DECIMAL]", Math.Abs(curAmount), 1, -1, vbTextCompare)
                        strCTXData = Replace(strCTXData, "[DESCRIPTION]", strACHDescription, 1, -1, vbTextCompare)
                    End If


                    'Get the seed from the offline database
                    ' Ready the self-referrenced seed variable
                    If rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value Is DBNull.Value Then
                        ' Read fresh for each row and placed inside the combined encrypted value
                        ' below.
                        strSeedForEncryptionGF = ""
                    Else
                        strSeedForEncryptionGF = rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value
                    End If

                    Dim strToEncrypt As String
                    Dim strEncrypted As String
                    Dim strToEncrypt17 As String
                    Dim strEncrypted17 As String

                    ' Joins up to 17 account characters, the amount with two decimals, up to 22
                    ' description characters, the seed and up to 9 routing characters. An amount
                    ' of -40 gives -40.00, and 0.5 gives .50 because #### shows no leading zero.
                    strToEncrypt = Microsoft.VisualBasic.Left(strAccount, 17) & Format(curAmount, "####.00") & Strings.Left(strACHDescription, 22) & strSeedForEncryptionGF & Strings.Left(strRouting, 9)
                    strEncrypted = objCrypt.Encrypt(strToEncrypt)
                    strToEncrypt17 = Strings.Left(strAccount, 17)
                    ' The account is also encrypted alone and stored apart from the combined
                    ' value.
                    strEncrypted17 = objCrypt.Encrypt(strToEncrypt17)

                    ' Rows flagged as CTX or IAT by codes 2 and 25 skip the insert and only clear
                    ' the flag.
                    If bolRecurIsCTXIAT = False Then
                        ' Each row commits in its own transaction. A failure rolls back only that
                        ' row, and rows already committed stay.
                        Dim transactionSecurityCheck1 As OleDbTransaction = cnnhomebrd.BeginTransaction

                        Try
                            cmdtblmasterboth.Transaction = transactionSecurityCheck1

                            ' Values go in by position. The class code lands in Class_3_Letters,
                            ' ePay0001 in fldACHDescription, sourceseq in ACHCEV_Lookup, the
                            ' combined encrypted text in Text25, the account-only one in
                            ' fldEncryptedAccountNumber, the CTX text in text2, the e-mail address
                            ' in Text3, and the Boolean flag as True or False in
                            ' CurrentEntryNeeded.
                            Dim sql As String
                            'i = EFFECTIVE DATE
                            'curamount = amount including decimals
                            'strAccount = 17 digit account number
                            'strChkSav = CHK or SAV based on whether checking or savings
                            'strACHDescription = ACH Description to name the various types of things
                            'strACH_Status = ACH Status for personal or corporate

                            sql = "Insert into tblmasterboth (BankorGL,fldOrigin,[Date], Amount, ImportNo, fldStatus, RecordType, " & _
                   "Period, dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings, CHK_SAV, Text1, Description, " & _
                   "Class_3_Letters, fldACHDescription, ACH_Status, Text10, fldImportSourceSeq, Account4, ACH_PersonalorCorporate, " & _
                   "ACHCEV_Lookup, Text25, fldEncryptedAccountNumber, text2, CurrentEntryNeeded, Text15, Text16, fldOriginationAccountText, " & _
                   "Text3, Email_Status, fldCreateRecord_Date, " & _
                   "fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, " & _
                   "fldLastModify_UserName, fldLastModify_Computername) VALUES " & _
                   "('g','G/L', #" & i & "# , '" & curAmount & " ', '1', " & _
                   "'Unmatched', '2', '" & j & "', #" & k & "# , '" & Replace(strAccount, "'", "''") & "', '" & Replace(strRouting, "'", "''") & "', " & _
                   "'" & strCHK_SAV & " ','" & strChkSav & "', '" & Replace(strClass_3_Letters, "'", "''") & "', " & _
                   "'" & Replace(strACHDescription, "'", "''") & "', '" & strACH_Status & "', " & _
                   "'" & strACHCEV_Lookup & "','1','Untransmitted','1', '" & Replace(strLast4, "'", "''") & "','" & intACHPersonalorCorporate & "','" & _
                   lngSourceSeq & "','" & Replace(strEncrypted, "'", "''") & "','" & Replace(strEncrypted17, "'", "''") & "','" & Replace(strCTXData, "'", "''") & "'," & bolMultipleTransactions & ",'" & Replace(strCTXData2, "'", "''") & "','" & Replace(strCTXData3, "'", "''") & "','" & Replace(strOriginationAccount, "'", "''") & "','" & Replace(strRecipientEmailAddress, "'", "''") & "'," & _
                   intEmailStatus & ", #" & dtModCreate_Date & "#, '" & Replace(strModCreate_UserName, "'", "''") & "', '" & Replace(strModCreate_PCName, "'", "''") & "', #" & dtModCreate_Date & "#, '" & Replace(strModCreate_UserName, "'", "''") & "', " & _
                   "'" & Replace(strModCreate_PCName, "'", "''") & "') "

                            cmdtblmasterboth.CommandText = sql
                            ' Runs inside this row's transaction, because
                            ' cmdtblmasterboth.Transaction was set above.
                            cmdtblmasterboth.ExecuteNonQuery()

                            transactionSecurityCheck1.Commit()

                        Catch ex As Exception
                            'Roll back transaction if exception occurs
                            transactionSecurityCheck1.Rollback()

                            ' Inside this Catch, Err still reflects the caught exception, so its
                            ' description and number appear in the message.
                            MessageBox.Show("An Error Occurred while creating the transaction." & "Recurring Transactions " & (vbNewLine) & (Err.Description) & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd, "Record not created")
                            ' Exiting leaves the remaining selected rows unprocessed, and the
                            ' summary message is not shown.
                            Exit Sub
                        End Try
                    Else
                        'set back to false and do not print
                        bolRecurIsCTXIAT = False
                    End If

                Next

            ' SQL Server path: the same steps as the Access path, on cnnhome, with dates quoted as
            ' text instead of # signs.
            Case 2 'SQL
                'Create the necessary commands
                cmdtblachcevSQL.Connection = cnnhome
                cmdtblmasterbothSQL.Connection = cnnhome


                For Each xRow In ugRecurring.Selected.Rows
                    intRecordCount = intRecordCount + 1

                    'get sourceseq of ach record
                    dstblachcev.Clear()
                    cmdtblachcevSQL.CommandText = "select * from tblachcev where sourceseq = " & CLng(xRow.Cells("sourceseq").Value) & ""
                    datblachcevSQL.SelectCommand = cmdtblachcevSQL
                    datblachcevSQL.Fill(dstblachcev)

                    'get period month
                    'get period ok
                    cmdGetPeriodSQL.Connection = cnnhome
                    ' Same period lookup as the Access path, with the effective date inside
                    ' quotes.
                    cmdGetPeriodSQL.CommandText = "select * from tblperiods where month >= '" & i & "'"
                    daGetPeriodSQL.SelectCommand = cmdGetPeriodSQL
                    daGetPeriodSQL.Fill(dsGetPeriod)

                    j = dsGetPeriod.Tables(0).Rows(0)("Period")
                    k = dsGetPeriod.Tables(0).Rows(0)("Month")

                    ' Cleared for the same reason as in the Access path, so each row reads its own
                    ' period row.
                    dsGetPeriod.Clear()


                    Dim lngSourceSeq As Long
                    lngSourceSeq = dstblachcev.Tables(0).Rows(0)("sourceseq")

                    'Derive values based on record type
                    'i = date effective
                    'j = period
                    'k = period month

                    Dim strValueEncrypted As String
                    Dim intLengthOfValue As Integer
                    Dim strStringForLen As String
                    Dim intSizeOfValue As Integer
                    Dim lngPGPEncrypt As Long

                    Dim objCrypt1 As New CryptKeeper

                    lngPGPEncrypt = 0
                    If rsttblPersistent2.Fields("fldPers2Long11").Value Is DBNull.Value Then
                        'do nothing
                    Else
                        lngPGPEncrypt = rsttblPersistent2.Fields("fldPers2Long11").Value
                    End If

                    ' Same decryption and trimming as the Access path. A sourceseq of 4 digits
                    ' drops 4 characters from each end.
                    If lngPGPEncrypt = 1 Then
                        strValueEncrypted = objCrypt1.Decrypt(dstblachcev.Tables(0).Rows(0)("fldCEVText8") & "")

                        intLengthOfValue = Len(strValueEncrypted)
                        'Trys to get 17 here, the assumed length of the decrypted string which has an sourceseq so that the seed must come out.  Takes the right, which is the 17+
                        strStringForLen = CStr(lngSourceSeq)

                        intSizeOfValue = Len(strStringForLen)

                        strValueEncrypted = Microsoft.VisualBasic.Right(strValueEncrypted, intLengthOfValue - intSizeOfValue)
                        intLengthOfValue = intLengthOfValue - intSizeOfValue

                        ' Keep the left that is the metric 1 number minus the sourceseq to cut the sourceseq out.  If a sourceseq gets deleted, this will need to change.
                        strValueEncrypted = Microsoft.VisualBasic.Left(strValueEncrypted, intLengthOfValue - intSizeOfValue)

                        strAccount = strValueEncrypted

                        strLast4 = Microsoft.VisualBasic.Right(strAccount, 4) & ""
                    Else
                        strAccount = dstblachcev.Tables(0).Rows(0)("ACH_Account") & ""

                        strLast4 = Microsoft.VisualBasic.Right(strAccount, 4) & ""
                    End If

                    strRouting = dstblachcev.Tables(0).Rows(0)("ACH_Routing_ABA") & ""

                    'ACH VB Need to determine whether these are debits or credits based on the recurring group number
                    Select Case intRecurGroup
                        Case 1
                            'add
                            If xRow.Cells("fldCEVCurrency2").Value <> 0 Then
                                curAmount = xRow.Cells("fldCEVCurrency2").Value
                            Else
                                curAmount = xRow.Cells("fldCEVCurrency3").Value * -1
                            End If
                        Case 2
                            'add
                            If xRow.Cells("fldCEVCurrency4").Value <> 0 Then
                                curAmount = xRow.Cells("fldCEVCurrency4").Value
                            Else
                                curAmount = xRow.Cells("fldCEVCurrency5").Value * -1
                            End If

                        Case Else

                    End Select


                    'strChkSav = CHK_SAV ASSOCATION: Checking Savings in Sage
                    Select Case dstblachcev.Tables(0).Rows(0)("ACH_CheckingorSavings")
                        Case 0
                            strCHK_SAV = "0"
                            strChkSav = "CHK"

                        Case 1
                            'Savings 
                            strCHK_SAV = "1"
                            strChkSav = "SAV"

                        Case 40 'IAT Checking
                            ' Same split as the Access path: a debit gives 47 and a credit gives
                            ' 42, or 55 and 52 for code 50.
                            If curAmount > 0 Then
                                strCHK_SAV = "47"
                            Else
                                strCHK_SAV = "42"
                            End If
                            strChkSav = "CHK"

                        Case 50 'IAT Savings
                            If curAmount > 0 Then
                                strCHK_SAV = "55"
                            Else
                                strCHK_SAV = "52"
                            End If
                            strChkSav = "SAV"

                        Case Else
                            'ASSOCATION: WORK OUT CHECKING OR SAVINGS
                            strChkSav = "CHK"
                            strCHK_SAV = "0"


                    End Select

                    strClass_3_Letters = dstblachcev.Tables(0).Rows(0)("Text1") & ""

                    strACHDescription = dstblachcev.Tables(0).Rows(0)("Description") & ""

                    Select Case dstblachcev.Tables(0).Rows(0)("ACH_PersonalorCorporate")
                        Case 0
                            'default
                            strACH_Status = "PPD"
                        Case 1
                            strACH_Status = "CCD"
                        Case 2
                            strACH_Status = "CTX"
                            ' As in the Access path, the flag makes this row skip its insert, and
                            ' the count goes back down by one.
                            bolRecurIsCTXIAT = True
                            MessageBox.Show("CTX transactions require additional information.  " & strACHDescription & " was not added.", "No CTX/IAT")
                            intRecordCount = intRecordCount - 1
                        Case 3
                            strACH_Status = "CTX"
                        Case 11
                            strACH_Status = "PBR"
                        Case 12
                            strACH_Status = "CBR"
                        Case 14
                            strACH_Status = "ARC"
                        Case 15
                            strACH_Status = "DNE"
                        Case 16
                            strACH_Status = "POP"
                        Case 17
                            strACH_Status = "POS"
                        Case 18
                            strACH_Status = "RCK"
                        Case 19
                            strACH_Status = "TEL"
                        Case 20
                            strACH_Status = "WEB"
                        Case 23
                            strACH_Status = "ENR"
                        Case 24
                            strACH_Status = "BOC"
                        Case 25
                            strACH_Status = "IAT"
                            bolRecurIsCTXIAT = True
                            MessageBox.Show("IAT transactions require additional information.  " & strACHDescription & " was not added.", "No CTX/IAT")
                            intRecordCount = intRecordCount - 1
                        Case 26
                            strACH_Status = "CCB"
                        Case Else
                            'default
                            strACH_Status = "PPD"

                    End Select

                    intACHPersonalorCorporate = dstblachcev.Tables(0).Rows(0)("ACH_PersonalorCorporate")

                    strACHCEV_Lookup = "ePay0001"

                    strOriginationAccount = ""
                    strOriginationAccount = dstblachcev.Tables(0).Rows(0)("fldOriginationAccountText") & ""

                    strRecipientEmailAddress = dstblachcev.Tables(0).Rows(0)("fld_emailaddress") & ""

                    ' Same e-mail rule as the Access path. The status is set only while recipient
                    ' e-mail is switched on.
                    If rsttblPersistent2.Fields("fldEmail_ACH_Recipients_Active").Value = True Then
                        If Len(strRecipientEmailAddress) > 6 Then
                            intEmailStatus = 1
                        Else
                            intEmailStatus = 0
                        End If
                    End If

                    'Setup CTX Data variables if they exist and assign them to a ACH record
                    'Determine whether there is CTX data and if this report should print them
                    bolCTXPrint = dstblachcev.Tables(0).Rows(0)("fldCTX_Print_4") & ""
                    strCTXData = ""
                    ' intMultiple carries fldCEVBool5 into CurrentEntryNeeded as 1 or 0 in place
                    ' of True or False. It stays 0 unless CTX printing is on and the flag is set.
                    Dim intMultiple As Integer

                    intMultiple = 0
                    strCTXData2 = ""
                    strCTXData3 = ""
                    If bolCTXPrint = True Then
                        'Populate variables from account record
                        strCTXDateFormat = dstblachcev.Tables(0).Rows(0)("fldCTX_Data_5") & ""
                        strCTXDataNumber = dstblachcev.Tables(0).Rows(0)("fldCTX_Data_4") & ""
                        bolMultipleTransactions = dstblachcev.Tables(0).Rows(0)("fldCEVBool5")
                        If bolMultipleTransactions = True Then
                            intMultiple = 1
                            strCTXData3 = dstblachcev.Tables(0).Rows(0)("fldCEVText6") & ""
                            strCTXData2 = dstblachcev.Tables(0).Rows(0)("fldCEVText7") & ""
                        Else
                            intMultiple = 0
                            strCTXData3 = ""
                            strCTXData2 = ""
                        End If
                        'populate CTX variable from data in the tblachcev
                        strCTXData = strCTXDataNumber

                        strCTXData = Replace(strCTXData, "[DATE_TODAY]", Format(Now, strCTXDateFormat), 1, -1, vbTextCompare)
                        strCTXData = Replace(strCTXData, "[DATE_TRANSACTION]", Format(i, strCTXDateFormat), 1, -1, vbTextCompare)
                        strCTXData = Replace(strCTXData, "[AMOUNT]", Format(Math.Abs(curAmount * 100), "####"), 1, -1, vbTextCompare)
                        strCTXData = Replace(strCTXData, "[AMOUNT_WITH_DECIMAL]", Math.Abs(curAmount), 1, -1, vbTextCompare)
                        strCTXData = Replace(strCTXData, "[DESCRIPTION]", strACHDescription, 1, -1, vbTextCompare)
                    End If


                    'Get the seed from the offline database
                    ' Ready the self-referrenced seed variable
                    If rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value Is DBNull.Value Then
                        strSeedForEncryptionGF = ""
                    Else
                        strSeedForEncryptionGF = rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value
                    End If

                    Dim strToEncrypt As String
                    Dim strEncrypted As String
                    Dim strToEncrypt17 As String
                    Dim strEncrypted17 As String

                    ' Built the same way as the Access path, so both databases store the same
                    ' encrypted inputs for the same row.
                    strToEncrypt = Microsoft.VisualBasic.Left(strAccount, 17) & Format(curAmount, "####.00") & Strings.Left(strACHDescription, 22) & strSeedForEncryptionGF & Strings.Left(strRouting, 9)
                    strEncrypted = objCrypt.Encrypt(strToEncrypt)
                    strToEncrypt17 = Strings.Left(strAccount, 17)
                    strEncrypted17 = objCrypt.Encrypt(strToEncrypt17)

                    ' Same per-row rule: an error rolls back only this row and ends the run, and
                    ' earlier rows stay committed.
                    If bolRecurIsCTXIAT = False Then
                        Dim transactionSecurityCheck1 As SqlTransaction = cnnhome.BeginTransaction


                        Try
                            cmdtblmasterbothSQL.Transaction = transactionSecurityCheck1

                            ' Same column order and positional mapping as the Access statement,
                            ' with dates in quotes and intMultiple written for the flag.
                            Dim sql As String
                            'i = EFFECTIVE DATE
                            'curamount = amount including decimals
                            'strAccount = 17 digit account number
                            'strChkSav = CHK or SAV based on whether checking or savings
                            'strACHDescription = ACH Description to name the various types of things
                            'strACH_Status = ACH Status for personal or corporate

                            sql = "Insert into tblmasterboth (BankorGL,fldOrigin,[Date], Amount, ImportNo, fldStatus, RecordType, " & _
                       "Period, dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings, CHK_SAV, Text1, Description, " & _
                       "Class_3_Letters, fldACHDescription, ACH_Status, Text10, fldImportSourceSeq, Account4, ACH_PersonalorCorporate, " & _
                       "ACHCEV_Lookup, Text25, fldEncryptedAccountNumber, text2, CurrentEntryNeeded, Text15, Text16, fldOriginationAccountText, " & _
                       "Text3, Email_Status, fldCreateRecord_Date, " & _
                       "fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, " & _
                       "fldLastModify_UserName, fldLastModify_Computername) VALUES " & _
                       "('g','G/L', '" & i & "' , '" & curAmount & " ', '1', " & _
                       "'Unmatched', '2', '" & j & "', '" & k & "' , '" & Replace(strAccount, "'", "''") & "', '" & Replace(strRouting, "'", "''") & "', " & _
                       "'" & strCHK_SAV & " ','" & strChkSav & "', '" & Replace(strClass_3_Letters, "'", "''") & "', " & _
                       "'" & Replace(strACHDescription, "'", "''") & "', '" & strACH_Status & "', " & _
                       "'" & strACHCEV_Lookup & "','1','Untransmitted','1', '" & Replace(strLast4, "'", "''") & "','" & intACHPersonalorCorporate & "','" & _
                       lngSourceSeq & "','" & Replace(strEncrypted, "'", "''") & "','" & Replace(strEncrypted17, "'", "''") & "','" & Replace(strCTXData, "'", "''") & "'," & intMultiple & ",'" & Replace(strCTXData2, "'", "''") & "','" & Replace(strCTXData3, "'", "''") & "','" & Replace(strOriginationAccount, "'", "''") & "','" & Replace(strRecipientEmailAddress, "'", "''") & "'," & _
                       intEmailStatus & ", '" & _
                       dtModCreate_Date & "', '" & Replace(strModCreate_UserName, "'", "''") & "', '" & Replace(strModCreate_PCName, "'", "''") & "', '" & dtModCreate_Date & "', '" & Replace(strModCreate_UserName, "'", "''") & "', " & _
                       "'" & Replace(strModCreate_PCName, "'", "''") & "') "
                            cmdtblmasterbothSQL.CommandText = sql
                            ' Runs inside this row's SqlTransaction, set on the command above.
                            cmdtblmasterbothSQL.ExecuteNonQuery()

                            transactionSecurityCheck1.Commit()

                        Catch ex As Exception
                            'Roll back transaction if exception occurs
                            transactionSecurityCheck1.Rollback()

                            MessageBox.Show("An Error Occurred while creating the transaction." & "Recurring Transactions " & (vbNewLine) & (Err.Description) & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd, "Record not created")
                            Exit Sub
                        End Try
                    Else
                        'set back to false and do not print
                        bolRecurIsCTXIAT = False
                    End If

                Next


        End Select

        ' The wait cursor is held for three seconds before the summary appears.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Threading.Thread.Sleep(3000)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' The count leaves out CTX and IAT rows that were skipped.
        MessageBox.Show("You have created " & intRecordCount & " transaction(s)." & vbNewLine & vbNewLine & "Create an ACH file in your usual process.", "Records created")

        bolShowSavePrompt = False
        ' bolShowSavePrompt ends True after every completed run.
        bolShowSavePrompt = True

        Catch ex As Exception
            ' Reached for errors outside the per-row transactions, such as a missing permission,
            ' profile or period row, or a cell value that cannot be converted.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.AddRecurringTransactions " & vbNewLine & (Err.Description) & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
