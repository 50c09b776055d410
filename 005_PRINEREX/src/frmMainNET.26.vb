' Sends one notification email through Outlook for each pending transaction row in tblmasterboth
' that has an address, and records each outcome. Settings come from the first row of
' tblPersistent2 and of tblACH: sender, subject, BCC, message templates, HTML mode and an optional
' header image. A run number is then taken from tblCounterEmailLog. Next the method walks the rows
' with Email_Status 1, optionally only those with ACH_Log above 0. For each row it fills the
' bracketed placeholders, splits the address field into To and CC, sends the message, and writes
' status, time and run number back. It relies on class-level state (cnnhomeADODB, cnnAccounts,
' strSQL, intcustomcode, msgReturn, straccountname) and ends by appending a summary row to two log
' tables.
Imports Microsoft.Office.Interop

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns quietly when emailing is switched off or nothing is pending. An unexpected error
    ''' goes to the outer Catch, and rows already written by Update keep their new values.
    ''' </summary>
    Sub SendEmails()

        Try

            ' Captured before any work so both log rows at the end record when the run began;
            ' End_DateTime is taken separately when the run finishes.
            Dim dtDateTime As Date = Now
            Dim dbEmailCount As Double

            Dim recADO1 As New ADODB.Recordset
            Dim recADOBoth As New ADODB.Recordset
            Dim recADO_Email_Info As New ADODB.Recordset

            Dim strCC As String
            Dim strBCC As String
            Dim strFrom As String
            Dim strTo As String
            Dim strSubject As String
            Dim strMessage As String
            Dim strMessage_CREDIT As String
            Dim strMailServer As String
            Dim strGlobalError_temp As String

            Dim strAccount As String
            Dim strNewLog As String
            Dim longLog As Double

            Dim strEmailIDList As String
            Dim strTSDetail As String
            Dim strComboResends As String

            Dim msg_postfix_Email As String

            Dim prdID As String
            Dim prdID_multiple As String
            Dim session_ID As String

            Dim recADOACH As New ADODB.Recordset
            Dim strNote As String
            Dim strACHTransRef As String

            Dim varaddcustomFields() As Boolean
            Dim intFailedEmailsCount As Double

            Dim cmdUpdateStatus As ADODB.Command

            Dim blnSendOnlyProcessed As Boolean

            ' Reset first so a run that exits early or fails part way reports zero; the real count
            ' is stored only after the loop completes.
            dbEmailsGlobalVariable = 0
            If recADO_Email_Info.State <> ADODB.ObjectStateEnum.adStateClosed Then recADO_Email_Info.Close()
            ' Only the first row of tblPersistent2 is read, and every email setting comes from it.
            ' The recordset stays open until the templates have been copied out further down.
            recADO_Email_Info.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)
            ' Any value other than True, null included, turns the feature off, and the method
            ' returns without touching a row.
            If recADO_Email_Info.Fields("fldEmail_ACH_Recipients_Active").Value <> True Then
                recADO_Email_Info.Close()
                Exit Sub
            End If


            ' A null flag counts as False, so by default every Email_Status 1 row is taken, not
            ' only those with ACH_Log above 0.
            blnSendOnlyProcessed = False
            If IsDBNull(recADO_Email_Info.Fields("fldEmail_ACH_Recipients_Send_Only_Processed").Value) Then
            Else
                If recADO_Email_Info.Fields("fldEmail_ACH_Recipients_Send_Only_Processed").Value = True Then
                    blnSendOnlyProcessed = True
                Else
                End If
            End If


            ' Counting first lets the method return before it opens the main recordset or advances
            ' the run counter. The filters match the row query below, so the count and the rows
            ' agree.
            If blnSendOnlyProcessed = True Then
                strSQL = "SELECT Count(tblmasterboth.Email_Status) AS CountOfEmail_Status " &
                "From tblmasterboth " &
                "WHERE (((tblmasterboth.Email_Status)=1) AND ((tblmasterboth.ACH_Log)>0));"
            Else
                strSQL = "SELECT Count(tblmasterboth.Email_Status) AS CountOfEmail_Status " &
                "From tblmasterboth " &
                "WHERE (((tblmasterboth.Email_Status)=1));"
            End If

            recADO1.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)

            ' A Count query normally yields one row; the empty, null and zero checks all end the
            ' run with nothing sent.
            If recADO1.BOF And recADO1.EOF Then
                recADO1.Close()
                recADO_Email_Info.Close()
                Exit Sub
            Else

                If IsDBNull(recADO1.Fields("CountOfEmail_Status").Value) Or Len(recADO1.Fields("CountOfEmail_Status").Value) < 1 _
                Or recADO1.Fields("CountOfEmail_Status").Value = 0 Then
                    recADO1.Close()
                    recADO_Email_Info.Close()
                    Exit Sub

                Else

                    If recADO1.Fields("CountOfEmail_Status").Value > 0 Then
                        intFailedEmailsCount = recADO1.Fields("CountOfEmail_Status").Value
                    Else
                        intFailedEmailsCount = 0
                        recADO1.Close()
                        recADO_Email_Info.Close()
                        Exit Sub
                    End If

                End If
            End If
            recADO1.Close()

            ' Same two filter variants as the count. All columns are selected because the loop
            ' both reads template values and writes status fields back.
            If blnSendOnlyProcessed = True Then
                strSQL = "SELECT * From tblmasterboth " &
                "WHERE (((tblmasterboth.Email_Status)=1) AND ((tblmasterboth.ACH_Log)>0));"
            Else
                strSQL = "SELECT * From tblmasterboth " &
                "WHERE (((tblmasterboth.Email_Status)=1));"
            End If

            ' Keyset cursor with optimistic locking, so each row's status fields can be written
            ' back through this same recordset while walking it.
            recADOBoth.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)


            If IsDBNull(recADO_Email_Info.Fields("fldEmail_ACH_Recipients_From_Display").Value) Or Len(recADO_Email_Info.Fields("fldEmail_ACH_Recipients_From_Display").Value) < 1 Then
                strFrom = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_From").Value & ""
            Else
                strFrom = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_From_Display").Value & "" & "<" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_From").Value & ">"
            End If

            ' For custom code 268 a second recordset is opened here on the rows already at status
            ' 268, ordered by Text1.
            If intcustomcode = 268 Then

                If recADOACH.State <> ADODB.ObjectStateEnum.adStateClosed Then recADOACH.Close()
                strSQL = "SELECT [tblmasterboth].[Date], tblmasterboth.Description, " &
                "tblmasterboth.Amount, tblmasterboth.Text1, tblmasterboth.Text2, " &
                "tblmasterboth.Text3, tblmasterboth.Text4, tblmasterboth.Text5, " &
                "tblmasterboth.Text7, tblmasterboth.ACH_Routing_ABA, tblmasterboth.ACH_Account, " &
                "tblmasterboth.ACH_CheckingorSavings, tblmasterboth.fldACHDescription, " &
                "tblmasterboth.fldOriginationAccountText, tblmasterboth.Descriptive_Date, " &
                "tblmasterboth.Email_Status, tblmasterboth.Email_DateTime, " &
                "tblmasterboth.Email_Log, " &
                "tblmasterboth.Text20, tblmasterboth.Text8, tblmasterboth.Text9, " &
                "tblmasterboth.Text10, tblmasterboth.Text11, tblmasterboth.Amount2 " &
                "From tblmasterboth " &
                "Where (((tblmasterboth.Email_Status) = 268)) " &
                "ORDER BY tblmasterboth.Text1;"
                recADOACH.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)
            End If

            Dim recADOsettings As New ADODB.Recordset

            Dim booladdcustomFields As Boolean


            'Email options depend upon Process, Resend, ResendProcessed
            booladdcustomFields = False

            If recADOsettings.State <> ADODB.ObjectStateEnum.adStateClosed Then recADOsettings.Close()
            recADOsettings.Open("SELECT fldtblACHBoolean36, fldtblACHBoolean37, fldtblACHNumber14, fldtblACHText8, fldtblACHText9 FROM tblACH", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)
            ' Either flag switches the run to HTML bodies, to the PRENOTE and Memo1 templates, and
            ' to the optional header image; only the first tblACH row is read.
            If recADOsettings.Fields("fldtblACHBoolean36").Value = True Or recADOsettings.Fields("fldtblACHBoolean37").Value = True Then
                booladdcustomFields = True
            Else
                booladdcustomFields = False
            End If

            Dim intHowMany As Integer
            Dim strCustom8 As String
            Dim strCustom9 As String

            intHowMany = recADOsettings.Fields("fldtblACHNumber14").Value


            strCustom8 = "" & recADOsettings.Fields("fldtblACHText8").Value & ""
            strCustom9 = "" & recADOsettings.Fields("fldtblACHText9").Value & ""
            recADOsettings.Close()

            'in email template - add <br> and <p> tags after each 'title' img src field
            Dim strCustomEmailImages As String = ""

            ' fldtblACHNumber14 picks the header image. 0, or any value above 2, gives none; 1
            ' uses fldtblACHText8 as the full image source; 2 treats fldtblACHText9 as a name
            ' under a fixed base address. A paragraph break follows the image so the message text
            ' starts below it.
            Select Case intHowMany
                Case 0

                Case 1

                    strCustomEmailImages = "<img src=""" & strCustom8 & """/>"
                    strCustomEmailImages += " <P><BR>  </P>"
                Case 2
                    ' The base address is put in front here, so fldtblACHText9 holds only the part
                    ' that follows it.
                    strCustom9 = "http://www.ledgerwise-email.example/clientlogos/" & strCustom9 & ""
                    strCustomEmailImages = "<img src=""" & strCustom9 & """/>"
                    strCustomEmailImages += " <P><BR>  </P>"
                Case Else

            End Select


            ' Wrapping fields in "" & ... & "" turns null values into empty strings, so later Len
            ' checks see 0 instead of DBNull.
            strSubject = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_Subject").Value & ""
            strCC = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_CC").Value & ""

            strBCC = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_BCC").Value & ""
            strMessage = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_Message").Value & ""
            strMailServer = recADO_Email_Info.Fields("emailMailServer").Value

            Dim blnuseThisAccount As Boolean
            Dim rtnUseThisAccount As String
            Dim strfromAddressToUse As String

            ' A non-empty fldPers2Text48 names an Outlook account; each message is then sent
            ' through the account of that name, otherwise through Outlook's default account.
            blnuseThisAccount = False
            strfromAddressToUse = ""

            If recADO_Email_Info.Fields("fldPers2Text48").Value Is DBNull.Value Then
                blnuseThisAccount = False
            Else
                If Len(recADO_Email_Info.Fields("fldPers2Text48").Value) < 1 Then
                    blnuseThisAccount = False
                Else

                    blnuseThisAccount = True
                    strfromAddressToUse = recADO_Email_Info.Fields("fldPers2Text48").Value
                End If
            End If


            ' The custom-field flag swaps both templates for the PRENOTE and Memo1 versions;
            ' otherwise the plain Message and Message_CREDIT fields are used, overwriting the
            ' value read a few lines above.
            If booladdcustomFields Then
                strMessage = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_Message_PRENOTE").Value & ""

                strMessage_CREDIT = "" & recADO_Email_Info.Fields("fldPers2Memo1").Value & ""
            Else
                strMessage = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_Message").Value & ""
                strMessage_CREDIT = "" & recADO_Email_Info.Fields("fldEmail_ACH_Recipients_Message_CREDIT").Value & ""
            End If
            recADO_Email_Info.Close()


            ' Holds the run number, stamped into Email_Log on every row that had an address and
            ' into both log tables at the end, so rows can be traced back to a run.
            Dim varDBEmail_counter As Double

            Dim recADOcountupdate As New ADODB.Recordset

            If recADOcountupdate.State <> ADODB.ObjectStateEnum.adStateClosed Then recADOcountupdate.Close()
            ' The run number comes from tblCounterEmailLog. If the table is empty, a row holding
            ' 101 is created and 100 is used. Otherwise the stored value is used (100 if null) and
            ' the stored value plus one is saved. For example, a stored 157 makes this run 157 and
            ' leaves 158 in the table.
            recADOcountupdate.Open("SELECT * FROM tblCounterEmailLog", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)
            ' An empty table gets its first row here, so every later run takes the Else branch and
            ' simply increments the stored value.
            If recADOcountupdate.BOF And recADOcountupdate.EOF Then
                recADOcountupdate.AddNew()
                varDBEmail_counter = 100
                recADOcountupdate.Fields("EmailLog").Value = varDBEmail_counter + 1
                recADOcountupdate.Update()
                recADOcountupdate.Close()
            Else
                If IsDBNull(recADOcountupdate.Fields("EmailLog").Value) Or _
    Len(recADOcountupdate.Fields("EmailLog").Value) < 1 Then
                    varDBEmail_counter = 100
                Else
                    varDBEmail_counter = recADOcountupdate.Fields("EmailLog").Value
                End If
                recADOcountupdate.Fields("EmailLog").Value = varDBEmail_counter + 1
                recADOcountupdate.Update()
                recADOcountupdate.Close()
            End If

            ' Counts rows that had an address and reached a send attempt, failed sends included;
            ' rows with no address are not counted.
            dbEmailCount = 0


            Dim strEmailName As String
            Dim strEmailAddress As String
            Dim strEmailImtermediaryName As String


            Dim strTan As String
            Dim strbody As String
            ' Each pass fills this row's template, works out recipients, sends, saves status with
            ' Update, and for code 268 marks matching status-268 rows before moving on.
            While Not recADOBoth.EOF

                If recADOBoth.Fields("Amount").Value = 0 Then
                    recADOBoth.Fields("Email_Status").Value = 6
                End If

                ' An Amount above 0 picks the debit template; zero and negative amounts use the
                ' credit template.
                If recADOBoth.Fields("Amount").Value > 0 Then
                    strbody = strMessage
                Else
                    strbody = strMessage_CREDIT
                End If


                ' 0 gives "Checking" and any other value gives "Saving".
                If recADOBoth.Fields("ACH_CheckingorSavings").Value = 0 Then
                    strTan = "Checking"
                Else
                    strTan = "Saving"
                End If

                ' Tokens match exactly, case included, and every occurrence is replaced. Each
                ' token ends with its closing bracket, so "[ID]" does not touch "[ID_LAST4]" and
                ' "[ACCOUNT]" does not touch "[ACCOUNT_LAST4]".
                strbody = Replace(strbody, "[DATE]", recADOBoth.Fields("Date").Value)
                ' The absolute value is used, so a credit of -25.5 shows as 25.50 in the current
                ' culture's currency format, with no minus sign.
                strbody = Replace(strbody, "[AMOUNT]", FormatCurrency(Math.Abs(recADOBoth.Fields("Amount").Value)))
                strbody = Replace(strbody, "[CHECKNUMBER]", recADOBoth.Fields("CheckNumber").Value & "")
                strbody = Replace(strbody, "[NAME]", recADOBoth.Fields("Description").Value & "")
                strbody = Replace(strbody, "[ID]", recADOBoth.Fields("Text1").Value & "")
                ' Strings.Right keeps the last four characters, or the whole value when it is
                ' shorter: "ABC12345" gives "2345", and "123" stays "123". [ACCOUNT] is masked
                ' from ACH_Account, while [ACCOUNT_LAST4] comes from the separate Account4 field.
                strbody = Replace(strbody, "[ID_LAST4]", Strings.Right(recADOBoth.Fields("Text1").Value & "", 4))
                strbody = Replace(strbody, "[ACCOUNT]", Strings.Right(recADOBoth.Fields("ACH_Account").Value & "", 4))
                strbody = Replace(strbody, "[ACCOUNT_LAST4]", Strings.Right(recADOBoth.Fields("Account4").Value & "", 4))
                strbody = Replace(strbody, "[ABA]", recADOBoth.Fields("ACH_Routing_ABA").Value & "")
                strbody = Replace(strbody, "[BATCH_DESCRIPTION]", recADOBoth.Fields("fldACHDescription").Value & "")
                strbody = Replace(strbody, "[DESCRIPTIVE_DATE]", recADOBoth.Fields("Descriptive_Date").Value & "")
                strbody = Replace(strbody, "[ACH_CHECKINGORSAVINGS]", strTan)
                strbody = Replace(strbody, "[ADDENDA]", recADOBoth.Fields("Text2").Value & "")
                strbody = Replace(strbody, "[EMAIL]", recADOBoth.Fields("Text3").Value & "")
                strbody = Replace(strbody, "[INVOICE]", recADOBoth.Fields("Text7").Value & "")

                ' [QB_REF] and [CHECKNUMBER] both take CheckNumber, and [MEMO] and [CHECK_STUB]
                ' both take Memo_Field, so either token of a pair yields the same text.
                strbody = Replace(strbody, "[QB_REF]", recADOBoth.Fields("CheckNumber").Value & "")

                strbody = Replace(strbody, "[MEMO]", recADOBoth.Fields("Memo_Field").Value & "")
                strbody = Replace(strbody, "[CHECK_STUB]", recADOBoth.Fields("Memo_Field").Value & "")

                strbody = Replace(strbody, "[TRANS_ORIGINATION_XREF]", recADOBoth.Fields("Comp_ID_Resend").Value & "")

                '[QB_MEMO_LINE]
                strbody = Replace(strbody, "[QB_MEMO_LINE]", recADOBoth.Fields("Text5").Value & "")

                '[QB_REF_ALL]
                strbody = Replace(strbody, "[QB_REF_ALL]", recADOBoth.Fields("Text21").Value & "")
                '[QB_PROFILE_NAME]
                strbody = Replace(strbody, "[QB_PROFILE_NAME]", recADOBoth.Fields("Text11").Value & "")

                strbody = Replace(strbody, "[EMAIL_BODY_FIELD1]", recADOBoth.Fields("Text28").Value & "")
                strbody = Replace(strbody, "[EMAIL_BODY_FIELD2]", recADOBoth.Fields("Text29").Value & "")


                ' Reset on every row so recipients from the previous row never carry over into
                ' this one.
                strEmailImtermediaryName = ""
                strEmailAddress = ""
                strEmailName = ""
                Dim x As Int16
                Dim y As Int16
                Dim z As Int16
                Dim zz As Int16
                x = 0
                y = 0
                z = 0
                zz = 0
                strTo = "" 'no CCs intended for name, emails just concatenate

                ' A row with a null or empty Text3 is set to 4 and gets no email. It is not
                ' counted and gets no run number, but it is still saved by the Update below.
                If recADOBoth.Fields("Text3").Value Is DBNull.Value Then
                    recADOBoth.Fields("Email_Status").Value = 4
                Else
                    If Len(recADOBoth.Fields("Text3").Value) < 1 Then
                        recADOBoth.Fields("Email_Status").Value = 4
                    Else

                        strEmailAddress = "" & recADOBoth.Fields("Text3").Value & ""

                        x = InStr(strEmailAddress, ",")
                        y = InStr(strEmailAddress, ";")

                        zz = Len(strEmailAddress)

                        ' With no separator the whole field is the single To address, and strTo
                        ' stays empty, so the field contributes no CC.
                        If x = 0 And y = 0 Then
                            strEmailName = strEmailAddress
                        Else
                            If x > 0 And y = 0 Then
                                z = x
                            End If
                            If x = 0 And y > 0 Then
                                z = y
                            End If
                            If x > 0 And y > 0 Then
                                If x > y Then
                                    z = y
                                Else
                                    z = x
                                End If
                            End If

                            ' The split happens at whichever separator comes first. Commas left in
                            ' the remainder become semicolons, the separator Outlook uses between
                            ' recipients.
                            strEmailName = Trim(Mid(strEmailAddress, 1, z - 1))
                            strTo = Trim(Mid(strEmailAddress, z + 1, zz))
                            strTo = Replace(strTo, ",", ";")
                        End If

                        Dim strEmailID As String
                        Dim strRequestID As String
                        Dim strRecipient As String
                        Dim strCCRecipient As String
                        Dim strBCCRecipient As String
                        Dim strSendSubject As String
                        Dim strSendBody As String
                        Dim strSendFrom As String

                        strRecipient = ""
                        strCCRecipient = ""
                        strBCCRecipient = ""
                        strSendSubject = ""
                        strSendBody = ""
                        strSendFrom = ""
                        strRecipient = strEmailName

                        'added this to send multiple detail IDs
                        strEmailID = ""
                        ' For code 268 the subject becomes a fixed prefix plus this row's Text1,
                        ' replacing the configured subject for this row and all later ones.
                        ' Text16, Text17 and Text18 are then joined with semicolons, skipping null
                        ' or empty values: "A", empty and "C" give "A;C".
                        If intcustomcode = 268 Then

                            strRequestID = "" & recADOBoth.Fields("Text1").Value & ""
                            strSubject = "CALTAVIA Activity - " & strRequestID
                            strEmailID = ""

                            If IsDBNull(recADOBoth.Fields("Text16").Value) Or _
                        Len(recADOBoth.Fields("Text16").Value) < 1 Then
                            Else
                                strEmailID = recADOBoth.Fields("Text16").Value
                            End If

                            If IsDBNull(recADOBoth.Fields("Text17").Value) Or _
                        Len(recADOBoth.Fields("Text17").Value) < 1 Then
                            Else
                                If Len(strEmailID) < 1 Then
                                    strEmailID = recADOBoth.Fields("Text17").Value
                                Else
                                    strEmailID = strEmailID & ";" & recADOBoth.Fields("Text17").Value
                                End If
                            End If

                            If IsDBNull(recADOBoth.Fields("Text18").Value) Or _
                        Len(recADOBoth.Fields("Text18").Value) < 1 Then
                            Else
                                If Len(strEmailID) < 1 Then
                                    strEmailID = recADOBoth.Fields("Text18").Value
                                Else
                                    strEmailID = strEmailID & ";" & recADOBoth.Fields("Text18").Value
                                End If
                            End If

                        End If

                        ' Code 268 uses only the joined Text16 to Text18 list as CC. Other runs
                        ' use the extra addresses split from Text3, but only when at least two
                        ' characters remain.
                        If intcustomcode = 268 Then
                            If Len(strEmailID) < 1 Then
                                'do nothing
                            Else
                                'this destination numbers, not source numbers or details
                                strCCRecipient = strEmailID
                            End If
                        Else
                            If IsDBNull(strTo) Or Len(strTo) < 2 Then
                                If Len(strEmailImtermediaryName) < 1 Then
                                    'do nothing
                                Else
                                    strCCRecipient = strEmailImtermediaryName
                                End If
                            Else
                                strCCRecipient = strTo
                            End If
                        End If

                        ' The configured BCC is added only when it has at least two characters.
                        If IsDBNull(strBCC) Or _
                                 Len(strBCC) < 2 Then
                        Else
                            strBCCRecipient = strBCC
                        End If

                        strSendFrom = "" & strFrom
                        strSendSubject = "" & strSubject
                        strSendBody = "" & strbody

                        Dim apOutlook As Outlook.Application
                        Dim apNS As Outlook.NameSpace
                        Dim folderDrafts As Outlook.MAPIFolder
                        Dim mail As Outlook.MailItem
                        Dim blnSendFailed As Boolean

                        blnSendFailed = False
                        ' A new Outlook Application object is created for every row, and the
                        ' message goes out at once through Send rather than staying as a draft.
                        Try
                            'Instantiate The Application
                            apOutlook = New Outlook.Application
                            'Instantiate The Namespace
                            apNS = apOutlook.GetNamespace("MAPI")
                            'Instantiate The Drafts Folder
                            folderDrafts = apNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
                            ' Add a new message item.
                            mail = apOutlook.CreateItem(Outlook.OlItemType.olMailItem)
                            With mail

                                'Add the subject for the new mail message 
                                .Subject = strSendSubject
                                .To = strRecipient
                                .CC = strCCRecipient
                                .BCC = strBCCRecipient
                                ' An account name that cannot be found only raises the warning
                                ' below; the message is still sent, through the default account.
                                Try
                                    If blnuseThisAccount = True Then
                                        .SendUsingAccount = apOutlook.Application.Session.Accounts(strfromAddressToUse)

                                    Else

                                    End If

                                Catch ex As Exception
                                    MsgBox("The Outlook account that you have selected to send FROM" & vbCrLf & strfromAddressToUse & vbCrLf & _
                                           "may have been renamed or deleted." & vbCrLf & vbCrLf & _
                                           "Please re-select the FROM address in your email setup." _
                                           & vbCrLf & vbCrLf & _
                                           "Details:" & vbCrLf & _
                                           "frmMainNET " & Err.Description & vbCrLf & _
                                                            "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
                                End Try

                                ' HTML mode puts the header image markup in front of the body when
                                ' one was configured. Plain mode sends the filled template as
                                ' text, so any markup in it appears literally.
                                If booladdcustomFields = True Then
                                    .BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                                    If intHowMany > 0 Then
                                        strbody = strCustomEmailImages & " " & strbody
                                    End If
                                    .HTMLBody = strbody
                                Else
                                    .BodyFormat = Outlook.OlBodyFormat.olFormatPlain
                                    .Body = strbody
                                End If


                                'Send the message (will appear in Sent items)
                                .Send()
                            End With

                        Catch ex As Exception
                            ' Any failure in starting Outlook or in building or sending the
                            ' message lands here. The row is marked failed below, and the loop
                            ' goes on with the next row.
                            blnSendFailed = True

                            ' The COM error text is searched for that server start failure code to
                            ' show restart advice; other errors show the recipients so a bad
                            ' address can be spotted.
                            If InStr(Err.Description, "CO_E_SERVER_EXEC_FAILURE") > 0 Then
                                msgReturn = MsgBox("If this is the first time you are using Outlook integration - or if you have just updated Ledgerwise:" & vbCrLf & vbCrLf & "Please exit and re-start Ledgerwise to complete." & vbCrLf & vbCrLf & "If the issue persists, please reboot to fully re-initialize." & vbCrLf & vbCrLf & vbCrLf & "Click Ok to continue. Cancel for more details", MsgBoxStyle.OkCancel, "Outlook Integration issue")
                            Else
                                msgReturn = MsgBox("If this is the first time you are using Outlook integration:" & vbCrLf & "Please exit and re-start Ledgerwise to complete." & vbCrLf & vbCrLf & _
                                        "Otherwise, the email address below may be bad:" & vbCrLf & _
                                        "Name: " & recADOBoth.Fields("Description").Value & vbCrLf & _
                       "To: " & strRecipient & vbCrLf & _
                       "CC: " & strCCRecipient & vbCrLf & vbCrLf & vbCrLf & _
                                        "Click Ok to continue. Cancel for more details", MsgBoxStyle.OkCancel, "Outlook Integration issue")
                            End If

                            ' Cancel opens the detailed support message.
                            If msgReturn = MsgBoxResult.Cancel Then
                                MessageBox.Show("If you receive this message more than once, please make sure that all Windows Updates are complete and that you have rebooted." & vbCrLf & vbCrLf & "Reminder: Outlook and Ledgerwise should be running with the same priveleges - either both as non-admin, or both as admin." & vbCrLf & vbCrLf & _
                                        "Contact support with the following information:" & vbCrLf & _
                                        "" & Err.Description & vbCrLf & _
                                        "Name: " & recADOBoth.Fields("Description").Value & vbCrLf & _
                       "To: " & strRecipient & vbCrLf & _
                       "CC: " & strCCRecipient & vbCrLf & _
                        "frmMainNET" & ".SendEmails " & "Error Number:" & Err.Number & " Line #: " & Erl() & " " & strGlobalErrorStringEnd)
                            End If

                        End Try

                        ' Status 3 follows a send with no error, and 4 a failed one. Err is
                        ' cleared so an old error number cannot mark the next row as failed.
                        If Err.Number > 0 Or blnSendFailed Then

                            Err.Clear()
                            recADOBoth.Fields("Email_Status").Value = 4
                        Else
                            recADOBoth.Fields("Email_Status").Value = 3
                        End If
                        ' The count, send time and run number are recorded for every row that had
                        ' an address, whether or not its send succeeded.
                        dbEmailCount = dbEmailCount + 1
                        recADOBoth.Fields("Email_DateTime").Value = Now
                        recADOBoth.Fields("Email_Log").Value = varDBEmail_counter
                    End If

                End If

                ' Update runs for every row, those without an address included, so each status
                ' change is saved before the cursor moves.
                recADOBoth.Update()


                ' For code 268, one statement sets to 3 every status-268 row whose Text20 equals
                ' this row's Text20, whatever this row's send result was.
                If intcustomcode = 268 Then
                    Dim strThisACHText20 As String
                    Dim strQACHupdate As String

                    strThisACHText20 = "" & recADOBoth.Fields("Text20").Value & ""

                    strSQL = "UPDATE tblmasterboth SET tblmasterboth.Email_Status = 3 WHERE (((tblmasterboth.Email_Status)=268) AND ((tblmasterboth.Text20)=?));"


                    Dim cmd1268 As ADODB.Command
                    cmd1268 = New ADODB.Command
                    cmd1268 = New ADODB.Command

                    With cmd1268
                        .Name = "UpdateDetail268sB"
                        .ActiveConnection = cnnhomeADODB

                        .CommandText = strSQL
                        ' Text20 is passed as a parameter instead of being pasted into the SQL
                        ' text. Math.Max keeps the declared size at least 1 when Text20 is empty,
                        ' since ADO rejects a zero size for variable-length strings.
                        .Parameters.Append(.CreateParameter("Text20", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(strThisACHText20), 1), strThisACHText20))
                        .Execute()
                    End With

                    ' Detaches the command from the shared connection once it has run.
                    cmd1268.ActiveConnection = Nothing
                End If

                recADOBoth.MoveNext()
            End While


            recADOBoth.Close()


            ' Published to the class-level variable only after every row has been handled.
            dbEmailsGlobalVariable = dbEmailCount

            Dim rs As New ADODB.Recordset
            Dim rs2 As New ADODB.Recordset
            If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
            ' AddNew appends a row whatever the Log = 1 filter matched. The same summary is
            ' written to the workstation log on cnnAccounts and to tblEmail_Log_Account on
            ' cnnhomeADODB.
            rs.Open("SELECT * FROM Email_Log_Workstation WHERE Email_Log_Workstation.Log = 1", cnnAccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)
            With rs
                .AddNew()
                .Fields("Account_Name").Value = straccountname
                .Fields("Log").Value = varDBEmail_counter
                .Fields("Start_Date").Value = dtDateTime
                .Fields("Emails_Sent").Value = dbEmailCount
                ' End_DateTime is written as text from FormatDateTime in general date format,
                ' while Start_Date gets the Date value captured at the start of the run.
                .Fields("End_DateTime").Value = FormatDateTime(Now, vbGeneralDate)
                .Update()
                .Close()
            End With
            If rs2.State <> ADODB.ObjectStateEnum.adStateClosed Then rs2.Close()
            rs2.Open("SELECT * FROM tblEmail_Log_Account WHERE tblEmail_Log_Account.Log = 1", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, 1)
            With rs2
                .AddNew()
                .Fields("Account_Name").Value = straccountname
                .Fields("Log").Value = varDBEmail_counter
                .Fields("Start_Date").Value = dtDateTime
                .Fields("Emails_Sent").Value = dbEmailCount
                .Fields("End_DateTime").Value = FormatDateTime(Now, vbGeneralDate)
                .Update()
                .Close()
            End With

        Catch ex As Exception
            ' Shows the shared error header, the procedure name and the error details. Nothing is
            ' rolled back, so rows updated before the error keep their new status and
            ' dbEmailsGlobalVariable stays 0.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SendEmails " & vbCrLf & _
                Err.Description & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
