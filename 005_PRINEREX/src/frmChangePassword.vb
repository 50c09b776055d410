''' <summary>
''' Changes either the application password held in ztblppSampleData or the SQL Server login
''' password, and shows each outcome in a message box. The Load handler enables or disables the two
''' password group boxes from global flags and starts the shared attempt counter at 1.
''' cmdUpdateTSPWD_Click reads the text boxes, looks up the user's row, validates the new password
''' in a fixed order (calling DictionaryCheckChange, which reports through bolBadWordFound), and
''' then updates fldpassword through the OleDb or SqlClient objects chosen by intDatabase.
''' cmdUpdateSQLPWD_Click runs sp_password on cnnhome, stores the new password encrypted by
''' CryptKeeper in rsttblSystemPersistent, and raises the frmChangePassword event. The commands,
''' adapter, dataset and counter are form fields, so their state carries over from one click to the
''' next.
''' </summary>
Public Class frmChangePassword
    ''' <summary>
    ''' Raised only by cmdUpdateSQLPWD_Click after a successful change, with 0, "REFRESHSYSTEMP" and
    ''' an empty report name; the listener decides what the action string means.
    ''' </summary>
    Event frmChangePassword(lngsourceseqNET As Integer, stractionfromNET As String, strNETreportname As String)
    ''' <summary>
    ''' Shared by the SQL Server lookup, the SQL Server update and the sp_password call. Every use
    ''' clears its Parameters first because the object is reused.
    ''' </summary>
    Dim cmdTSPWDUpdate As New SqlClient.SqlCommand
    ''' <summary>
    ''' Fills dsTSPWDUpdate from cmdTSPWDUpdate when intDatabase is 2.
    ''' </summary>
    Dim daTSPWDUpdate As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Both adapters fill this one dataset, and Fill adds rows to Tables(0), so it must be cleared
    ''' before a lookup whose Rows(0) and Rows.Count are read.
    ''' </summary>
    Dim dsTSPWDUpdate As New DataSet
    ''' <summary>
    ''' Used when intDatabase is 1; its SQL uses positional ? placeholders, so values bind by the
    ''' order in which parameters are added, not by their names.
    ''' </summary>
    Dim cmdTSPWDUpdateBRD As New OleDb.OleDbCommand
    ''' <summary>
    ''' Fills dsTSPWDUpdate from cmdTSPWDUpdateBRD when intDatabase is 1.
    ''' </summary>
    Dim daTSPWDUpdateBRD As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Copied from txtTSUserID, which Load fills from strTSSecurityLoginName and locks; it is the
    ''' lookup key and is also checked case-insensitively against the new password.
    ''' </summary>
    Dim strTSUserNameUpdate As String
    ''' <summary>
    ''' Compared for plain equality with the fldpassword value returned by the lookup.
    ''' </summary>
    Dim strTSExistingPWD As String
    ''' <summary>
    ''' Taken from the first new-password box; this exact text is what the update writes to
    ''' fldpassword.
    ''' </summary>
    Dim strTSNewPWD As String
    ''' <summary>
    ''' Must equal strTSNewPWD, or the click counts as a failed attempt.
    ''' </summary>
    Dim strTSNewPWDConfirmation As String
    ''' <summary>
    ''' UserNumber of the matched row, used as the WHERE key of the update.
    ''' </summary>
    Dim intTSUserNumber As Integer
    ''' <summary>
    ''' Set True only after the existing password and the confirmation both match; the final update
    ''' runs only when it is True.
    ''' </summary>
    Dim bolTSPWDOKtoUpdate As Boolean
    ''' <summary>
    ''' A character passes the validation loop if it appears here or IsNumeric accepts it; for
    ''' example "abc1" passes, and "ab_1" stops at "_".
    ''' </summary>
    Dim strpwdacceptablecharacters As String = "qwertyuiopasdfghjklzxcvbnmQWERTYUIOPASDFGHJKLZXCVBNM"
    ''' <summary>
    ''' 1-based position for Mid in the character loop, reset to 1 on every click.
    ''' </summary>
    Dim intlenpwdcounter As Integer
    Dim strSQLExistingPWD As String
    Dim strSQLNEWPWD As String
    Dim strSQLConfirmPWD As String
    ''' <summary>
    ''' Result of ckSQLPWD.Encrypt on the new SQL password, written to fldServerEncryptedPassword.
    ''' </summary>
    Dim strSQLEncryptedPWD As String
    Dim ckSQLPWD As New CryptKeeper
    ''' <summary>
    ''' One counter shared by both update buttons. Load sets it to 1. The application handler
    ''' refuses when it is above 3, so starting from 1 the third failure brings it to 4 and closes
    ''' the form. The SQL handler refuses at 3 or more, so two SQL failures block the next try. If
    ''' Load exits early, the counter keeps its default of 0.
    ''' </summary>
    Dim intpwdattemptcounter As Integer
    Dim bolSQLPWDUpdated As Boolean
    Dim cnnGetSQLPWD As OleDb.OleDbConnection
    Dim cnnSetSQLPWD As SqlClient.SqlConnection
    ''' <summary>
    ''' The caller sets this False, and DictionaryCheckChange only ever sets it True, so the reset
    ''' before each call is what keeps one click's result from carrying into the next.
    ''' </summary>
    Dim bolBadWordFound As Boolean
    ''' <summary>
    ''' Closes the form. Any exception is shown in the same message format every handler uses: the
    ''' global prefix, the procedure name, Err.Description, Err.Number, Err.Erl and the global
    ''' suffix.
    ''' </summary>
    Private Sub cmdClosePWD_Click(sender As Object, e As EventArgs) Handles cmdClosePWD.Click
10:     Try
12:         Me.Close()
14:
        Catch ex As Exception
16:         MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmChangePassword.cmdClosePWD_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
18:
        End Try
    End Sub
    ''' <summary>
    ''' Each check either shows a message and exits or falls through to the next. The order is:
    ''' attempt limit, blank password for admin roles, allowed characters, user lookup, existing
    ''' password, confirmation, length of at least 8, a digit, a non-digit, no quote characters,
    ''' user name not contained, dictionary words. Only the lookup, existing-password and
    ''' confirmation failures increment the counter and can close the form; the strength checks just
    ''' exit.
    ''' </summary>
    Private Sub cmdUpdateTSPWD_Click(sender As Object, e As EventArgs) Handles cmdUpdateTSPWD.Click

20:     Try
22:         If intpwdattemptcounter > 3 Then

24:             MessageBox.Show("You have exceeded the number of attempts to change your password.  The program will now restart", "Max Attempts Reached")
26:             Exit Sub
            End If
30:         strTSUserNameUpdate = txtTSUserID.Text
32:         strTSExistingPWD = txtTSExistingPWD.Text
34:         strTSNewPWD = txtTSPWDConfirm1.Text
36:         strTSNewPWDConfirmation = txtTSPWDConfirm2.Text
38:         intlenpwdcounter = 1
40:         If Len(txtTSPWDConfirm1.Text) < 1 Then
42:             Select Case intDatabase
                    ' The OleDb lookup on cnnhomebrd. The single ? takes the first parameter, so
                    ' "@fldUser" serves only as a label.
                    Case 1
44:                     cmdTSPWDUpdateBRD.Connection() = cnnhomebrd
46:                     cmdTSPWDUpdateBRD.CommandText() = "Select UserNumber, fldUser, fldpassword, fldRole, fldGroup from ztblppSampleData Where fldUser = ?"
                        ' Clearing stops parameters from an earlier click from piling up in front
                        ' of the one bound next.
                        cmdTSPWDUpdateBRD.Parameters.Clear()
                        ' Binds the user name to the positional placeholder.
                        cmdTSPWDUpdateBRD.Parameters.AddWithValue("@fldUser", strTSUserNameUpdate)
48:                     daTSPWDUpdateBRD.SelectCommand() = cmdTSPWDUpdateBRD
50:                     daTSPWDUpdateBRD.Fill(dsTSPWDUpdate)
52:
                    ' The SQL Server lookup on cnnhome, which binds by the name @fldUser.
                    Case 2
54:                     cmdTSPWDUpdate.Connection() = cnnhome
56:                     cmdTSPWDUpdate.CommandText() = "Select UserNumber, fldUser, fldpassword, fldRole, fldGroup from ztblppSampleData Where fldUser = @fldUser"
                        ' Clears parameters left over from a previous click or from the SQL
                        ' password call.
                        cmdTSPWDUpdate.Parameters.Clear()
                        ' The name given here must match @fldUser in the SQL text.
                        cmdTSPWDUpdate.Parameters.AddWithValue("@fldUser", strTSUserNameUpdate)
58:                     daTSPWDUpdate.SelectCommand() = cmdTSPWDUpdate
60:                     daTSPWDUpdate.Fill(dsTSPWDUpdate)
62:
                End Select

                ' A blank password is rejected here only for the roles "Admin" and "admin". Other
                ' roles continue: the character loop does nothing for an empty string, and the
                ' 8-character check rejects it later. If no row matched, Rows(0) throws and the
                ' outer Catch shows the error.
                If dsTSPWDUpdate.Tables(0).Rows(0).Item("fldRole") = "Admin" Or dsTSPWDUpdate.Tables(0).Rows(0).Item("fldRole") = "admin" Then
64:                 MessageBox.Show("Blank passwords are not permitted.", "No Blank Passwords")
66:                 intpwdattemptcounter += 1
68:                 bolTSPWDOKtoUpdate = False
70:                 Exit Sub
                End If
74:
            End If
            'VALIDATE THE NEW PASSWORD
76:         Do Until intlenpwdcounter > Len(strTSNewPWD)

78:             If InStr(strpwdacceptablecharacters, Mid(strTSNewPWD, intlenpwdcounter, 1)) = 0 And IsNumeric(Mid(strTSNewPWD, intlenpwdcounter, 1)) = False Then
80:                 MessageBox.Show("Only letters and numbers are allowed in the password.  Please re-enter the password", "Invalid character in password")
82:                 Exit Sub
                End If
86:

88:             intlenpwdcounter += 1
90:
            Loop
            ' Removes rows left by the blank-password lookup or by an earlier click, so the Count
            ' check and Rows(0) below see only this lookup's result.
            dsTSPWDUpdate.Clear()
92:         Select Case intDatabase
                ' This lookup runs on every click that passes the character check, and its row
                ' supplies fldpassword and UserNumber.
                Case 1
94:                 cmdTSPWDUpdateBRD.Connection() = cnnhomebrd
96:                 cmdTSPWDUpdateBRD.CommandText() = "Select UserNumber, fldUser, fldpassword, fldRole, fldGroup from ztblppSampleData Where fldUser = ?"
                    ' Clears the parameter bound by the first lookup so the positional placeholder
                    ' gets a single value.
                    cmdTSPWDUpdateBRD.Parameters.Clear()
                    ' Binds the same user name again.
                    cmdTSPWDUpdateBRD.Parameters.AddWithValue("@fldUser", strTSUserNameUpdate)
98:                 daTSPWDUpdateBRD.SelectCommand() = cmdTSPWDUpdateBRD
100:                daTSPWDUpdateBRD.Fill(dsTSPWDUpdate)
102:
                ' The SQL Server version of the same lookup.
                Case 2
104:                cmdTSPWDUpdate.Connection() = cnnhome
106:                cmdTSPWDUpdate.CommandText() = "Select UserNumber, fldUser, fldpassword, fldRole, fldGroup from ztblppSampleData Where fldUser = @fldUser"
                    ' Clears the parameter from the earlier lookup on this reused command.
                    cmdTSPWDUpdate.Parameters.Clear()
                    ' Binds the user name by name for the SQL Server query.
                    cmdTSPWDUpdate.Parameters.AddWithValue("@fldUser", strTSUserNameUpdate)
108:                daTSPWDUpdate.SelectCommand() = cmdTSPWDUpdate
110:                daTSPWDUpdate.Fill(dsTSPWDUpdate)
112:
            End Select
114:        If dsTSPWDUpdate.Tables(0).Rows.Count = 0 Then
116:            MessageBox.Show("We were unable to find the UserName entered", "No matching User found")
118:            bolTSPWDOKtoUpdate = False
120:            intpwdattemptcounter += 1
122:            If intpwdattemptcounter > 3 Then
124:                MessageBox.Show("You have exceeded the number of attempts to change your password.  The program will now restart", "Max Attempts Reached")
126:                bolTSChangePWDFailed = True
128:                Me.Close()
130:

                    ' Stops here after Me.Close, with bolTSChangePWDFailed set True, so no further
                    ' checks run.
                    Exit Sub
                End If
134:            Exit Sub
            End If

138:        If dsTSPWDUpdate.Tables(0).Rows(0).Item("fldpassword") = strTSExistingPWD Then
140:            If strTSNewPWD = strTSNewPWDConfirmation Then
142:                bolTSPWDOKtoUpdate = True
144:                bolTSChangePWDFailed = False
146:                intTSUserNumber = dsTSPWDUpdate.Tables(0).Rows(0).Item("usernumber")
148:
                Else
150:                MessageBox.Show("The New passwords do not match.  Please re-enter", "Confirm Password Failed")
152:                bolTSPWDOKtoUpdate = False
154:                intpwdattemptcounter += 1
156:                If intpwdattemptcounter > 3 Then
158:                    MessageBox.Show("You have exceeded the number of attempts to change your password.  The program will now restart", "Max Attempts Reached")
160:                    bolTSChangePWDFailed = True
162:                    Me.Close()
164:                    Exit Sub
                    End If
168:                Exit Sub
                End If
172:
            Else
174:            MessageBox.Show("Login Failed.  The password entered does not match the password for this user", "Re-Enter Password")
176:            bolTSPWDOKtoUpdate = False
178:            intpwdattemptcounter += 1
180:            If intpwdattemptcounter > 3 Then
182:                MessageBox.Show("You have exceeded the number of attempts to change your password.  The program will now restart", "Max Attempts Reached")
184:                bolTSChangePWDFailed = True
186:                Me.Close()
188:                Exit Sub
                End If
192:            Exit Sub
            End If
196:
            '-- 1. Length >= 8 || len($0) < 8
            '-- 2. Must have at least one digit || !($0 ~ /[0-9]/ && $0 ~ /[0-9].*[0-9]/)    
            '-- 3. Must have at least one alpha ($0 ~ /[a-zA-Z].*[a-zA-Z]/)
            '-- 4. Must not have ' or " ($0 ~ /['"]/)
            '-- 5. Must not have the username in the password ($0 ~ username)
            '-- Dictionary

198:        Dim pwd As String = strTSNewPWD

200:        Dim slen As Integer
202:        Dim i As Integer
204:        Dim c As String
206:        Dim hasdigit As Boolean
208:        Dim hasalpha As Boolean

210:        slen = Len(pwd)
212:        If slen < 8 Then
214:            MessageBox.Show("The password must be at least 8 characters long", "Password not long enough")
216:            Exit Sub
            End If
218:        i = 1

220:        Do While i <= slen
222:            c = Mid(pwd, i, 1)
224:            If IsNumeric(c) Then
226:                hasdigit = True
228:                Exit Do
                Else
232:                hasdigit = False
                End If
234:
236:            i = i + 1
238:
            Loop
240:        If hasdigit = True Then
242:

            Else
244:            MessageBox.Show("The password must contain at least one number", "No numbers in password")
246:            Exit Sub
            End If
250:        i = 1
252:        Do While i <= slen
254:            c = Mid(pwd, i, 1)
256:            If IsNumeric(c) Then
258:
                    'Do Nothing
                Else
260:                hasalpha = True
262:                Exit Do
                End If
266:            i = i + 1
268:
            Loop
270:        If hasalpha = True Then
272:

            Else
274:            MessageBox.Show("The password must contain at least one letter", "No letters in password")
276:            Exit Sub
            End If
280:        If InStr(pwd, "'") > 0 Or InStr(pwd, """") > 0 Then
282:            MessageBox.Show("The password cannot contain ' or """)
284:            Exit Sub
            End If
288:        If InStr(LCase(pwd), LCase(strTSUserNameUpdate)) > 0 Then
290:            MessageBox.Show("The password cannot contain the user name")
292:            Exit Sub
            End If
296:        bolBadWordFound = False
298:        Call DictionaryCheckChange()
300:        If bolBadWordFound = True Then
302:            MessageBox.Show("The password cannot contain a common password or repetitive string")
304:            Exit Sub
            End If
308:        If bolTSPWDOKtoUpdate = True Then
310:            Select Case intDatabase
                    ' The OleDb update reuses the connection set on this command during the
                    ' lookup, which runs earlier in every click that reaches this point. The two ?
                    ' placeholders bind in order: password first, then user number.
                    Case 1
312:                    cmdTSPWDUpdateBRD.CommandText() = "update ztblppsampledata set fldpassword = ? where usernumber = ?"
                        ' Drops the user-name parameter from the lookup, which would otherwise
                        ' take the first placeholder.
                        cmdTSPWDUpdateBRD.Parameters.Clear()
                        ' Added first so it fills the SET placeholder; the value is the new
                        ' password exactly as typed.
                        cmdTSPWDUpdateBRD.Parameters.AddWithValue("@fldpassword", strTSNewPWD)
                        ' Added second so it fills the WHERE placeholder; the value comes from the
                        ' matched row.
                        cmdTSPWDUpdateBRD.Parameters.AddWithValue("@usernumber", intTSUserNumber)
314:                    cmdTSPWDUpdateBRD.ExecuteNonQuery()
316:                    MessageBox.Show("Your Password has been updated.  Please exit and restart the program", "Password Changed")
318:                    bolTSChangePWDFailed = False
320:
                    ' The SQL Server update reuses the lookup's connection on cmdTSPWDUpdate and
                    ' binds by name.
                    Case 2
322:                    cmdTSPWDUpdate.CommandText() = "update ztblppsampledata set fldpassword = @fldpassword where usernumber = @usernumber"
                        ' Removes @fldUser from the lookup before the two update parameters are
                        ' added.
                        cmdTSPWDUpdate.Parameters.Clear()
                        ' Fills @fldpassword with the validated new password.
                        cmdTSPWDUpdate.Parameters.AddWithValue("@fldpassword", strTSNewPWD)
                        ' Fills @usernumber so only the matched user's row changes.
                        cmdTSPWDUpdate.Parameters.AddWithValue("@usernumber", intTSUserNumber)
324:                    cmdTSPWDUpdate.ExecuteNonQuery()
326:                    MessageBox.Show("Your Password has been updated.  Please exit and restart the program", "Password Changed")
328:                    bolTSChangePWDFailed = False
330:
                End Select
332:
            Else
334:
            End If
336:
        Catch ex As Exception
338:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmChangePassword.cmdUpdateTSPWD_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
340:
        End Try


    End Sub

    ''' <summary>
    ''' If no account is loaded, the handler disables the application group, shows strSQLUserID
    ''' read-only and exits before the counter and the steps below run. Otherwise it shows the login
    ''' name read-only and sets the counter to 1. The application group is enabled only when account
    ''' or UAC security is on and Windows authentication is off.
    ''' </summary>
    Private Sub frmChangePassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load

342:    Try
344:        If bolisaccountloaded = False Then
346:            groupTSpassword.Enabled = False
348:            txtSQLID.Text = strSQLUserID
350:            txtSQLID.Enabled = False
352:            Exit Sub
            End If
356:

358:        Me.txtTSUserID.Text = strTSSecurityLoginName
360:        Me.txtTSUserID.Enabled = False
362:        intpwdattemptcounter = 1

364:        If bolUsingAccountSecurity = False And bolUsingUACSecurity = False Then
366:            groupTSpassword.Enabled = False
368:
            Else
370:            If bolUsingWindowsAuth = False Then
372:                groupTSpassword.Enabled = True
374:
                Else
376:                groupTSpassword.Enabled = False
378:
                End If
380:
            End If
382:        Select Case intDatabase
                ' The SQL password group stays disabled when intDatabase is 1.
                Case 1
384:                groupSQLPassword.Enabled = False
386:
                ' With bolsspi False, the group is enabled and then disabled again, so it ends up
                ' disabled in both branches; only the read-only SQL user ID differs.
                Case 2
388:                If bolsspi = True Then
390:                    groupSQLPassword.Enabled = False
392:
                    Else
394:                    groupSQLPassword.Enabled = True
396:                    groupSQLPassword.Enabled = False
398:                    txtSQLID.Text = strSQLUserID
400:                    txtSQLID.Enabled = False
402:
                    End If
404:
            End Select
            ' Hides the SQL group for every database type; this step is skipped when the early
            ' account check exits.
            groupSQLPassword.Visible = False
406:
        Catch ex As Exception
408:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmChangePassword.frmChangePassword_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
410:
        End Try

    End Sub

    ''' <summary>
    ''' The existing password is checked against the global strSQLPassword, then the confirmation,
    ''' then sp_password runs as a stored procedure on cnnhome. An error from ExecuteNonQuery is
    ''' caught by the inner Try, shown, and counted as an attempt. On success the encrypted password
    ''' is saved, the event is raised and the form closes. CommandType stays StoredProcedure on the
    ''' shared command afterwards.
    ''' </summary>
    Private Sub cmdUpdateSQLPWD_Click(sender As Object, e As EventArgs) Handles cmdUpdateSQLPWD.Click
412:    Try
414:        If intpwdattemptcounter >= 3 Then
416:            MessageBox.Show("You have exceeded the number of allowable attempts to change your SQL Password.", "Maximum attempts reached")
418:            Exit Sub
            End If
424:        strSQLExistingPWD = txtSQLPWD.Text
426:        If strSQLExistingPWD = strSQLPassword Then
428:
            Else
430:            MessageBox.Show("The existing password is not correct.  Please try again", "Existing Password does not match")
432:            intpwdattemptcounter += 1
434:            Exit Sub
            End If
438:        strSQLNEWPWD = txtSQLNewPWD.Text
440:        strSQLConfirmPWD = txtSQLConfirmPWD.Text
442:        If strSQLNEWPWD = strSQLConfirmPWD Then
444:

            Else
446:            MessageBox.Show("The Password entries do not match.  Please re-enter your new password and confirm", "Confirm Password Failed")
448:            intpwdattemptcounter += 1
450:            Exit Sub
            End If
454:        cmdTSPWDUpdate.Connection() = cnnhome
456:        cmdTSPWDUpdate.CommandType = CommandType.StoredProcedure
458:        cmdTSPWDUpdate.CommandText() = "sp_password"
460:        cmdTSPWDUpdate.Parameters.Clear()
            ' @old is read from the same box whose text was just matched against strSQLPassword.
            ' With only @old and @new, sp_password applies to the connection's own login.
            cmdTSPWDUpdate.Parameters.AddWithValue("@old", txtSQLPWD.Text)
462:        cmdTSPWDUpdate.Parameters.AddWithValue("@new", txtSQLNewPWD.Text)
464:        Try
466:            cmdTSPWDUpdate.ExecuteNonQuery()
468:
            Catch ex As Exception
470:            MessageBox.Show(ex.Message)
472:            intpwdattemptcounter += 1
474:            Exit Sub
            End Try
478:

            ' Reached only after sp_password succeeds. If Encrypt or the recordset update throws,
            ' the outer Catch reports it after the server password has already changed.
            strSQLEncryptedPWD = ckSQLPWD.Encrypt(strSQLNEWPWD)
480:        rsttblSystemPersistent.Fields("fldServerEncryptedPassword").Value = strSQLEncryptedPWD
482:        rsttblSystemPersistent.Update()
484:        MessageBox.Show("Your password has been updated.  Please exit and restart the program for the change to take effect.", "Password Changed")
486:        RaiseEvent frmChangePassword(0, "REFRESHSYSTEMP", "")
488:        Me.Close()
490:
        Catch ex As Exception
492:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmChangePassword.cmdUpdateSQLPWD_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
494:
        End Try
    End Sub
    ''' <summary>
    ''' Builds a disconnected in-memory ADODB recordset with one 300-character field, appends a
    ''' fixed list of words, then walks every record. It sets bolBadWordFound True whenever the
    ''' lowercased new-password text contains the lowercased word anywhere, so "Hello1234x" matches
    ''' both "1234" and "123". It reads txtTSPWDConfirm1 directly, never sets the flag back to
    ''' False, and keeps scanning after a match; duplicate words only repeat the same result. If an
    ''' error occurs, it is shown and the flag keeps whatever value it had reached.
    ''' </summary>
    Public Sub DictionaryCheckChange()
496:    Try
498:
500:        Dim pwd As String = LCase(txtTSPWDConfirm1.Text)
502:        Dim rs As New ADODB.Recordset
504:        rs.Fields.Append("BadWord", ADODB.DataTypeEnum.adVarChar, 300)
506:        rs.Open(, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
508:        rs.AddNew()
510:        rs.Fields("BadWord").Value = "password"
512:        rs.Update()
514:        rs.AddNew()
516:        rs.Fields("BadWord").Value = "1234"
518:        rs.Update()
520:        rs.AddNew()
522:        rs.Fields("BadWord").Value = "pussy"
524:        rs.Update()
526:        rs.AddNew()
528:        rs.Fields("BadWord").Value = "dragon"
530:        rs.Update()
532:        rs.AddNew()
534:        rs.Fields("BadWord").Value = "qwerty"
536:        rs.Update()
538:        rs.AddNew()
540:        rs.Fields("BadWord").Value = "6969"
542:        rs.Update()
544:        rs.AddNew()
546:        rs.Fields("BadWord").Value = "mustang"
548:        rs.Update()
550:        rs.AddNew()
552:        rs.Fields("BadWord").Value = "letmein"
554:        rs.Update()
556:        rs.AddNew()
558:        rs.Fields("BadWord").Value = "baseball"
560:        rs.Update()
562:        rs.AddNew()
564:        rs.Fields("BadWord").Value = "master"
566:        rs.Update()
568:        rs.AddNew()
570:        rs.Fields("BadWord").Value = "michael"
572:        rs.Update()
574:        rs.AddNew()
576:        rs.Fields("BadWord").Value = "football"
578:        rs.Update()
580:        rs.AddNew()
582:        rs.Fields("BadWord").Value = "shadow"
584:        rs.Update()
586:        rs.AddNew()
588:        rs.Fields("BadWord").Value = "monkey"
590:        rs.Update()
592:        rs.AddNew()
594:        rs.Fields("BadWord").Value = "abc"
596:        rs.Update()
598:        rs.AddNew()
600:        rs.Fields("BadWord").Value = "123"
602:        rs.Update()
604:        rs.AddNew()
606:        rs.Fields("BadWord").Value = "pass"
608:        rs.Update()
610:        rs.AddNew()
612:        rs.Fields("BadWord").Value = "fuck"
614:        rs.Update()
616:        rs.AddNew()
618:        rs.Fields("BadWord").Value = "jordan"
620:        rs.Update()
622:        rs.AddNew()
624:        rs.Fields("BadWord").Value = "harley"
626:        rs.Update()
628:        rs.AddNew()
630:        rs.Fields("BadWord").Value = "ranger"
632:        rs.Update()
634:        rs.AddNew()
636:        rs.Fields("BadWord").Value = "iwantu"
638:        rs.Update()
640:        rs.AddNew()
642:        rs.Fields("BadWord").Value = "jennifer"
644:        rs.Update()
646:        rs.AddNew()
648:        rs.Fields("BadWord").Value = "hunter"
650:        rs.Update()
652:        rs.AddNew()
654:        rs.Fields("BadWord").Value = "test"
656:        rs.Update()
658:        rs.AddNew()
660:        rs.Fields("BadWord").Value = "2000"
662:        rs.Update()
664:        rs.AddNew()
666:        rs.Fields("BadWord").Value = "batman"
668:        rs.Update()
670:        rs.AddNew()
672:        rs.Fields("BadWord").Value = "trustno1"
674:        rs.Update()
676:        rs.AddNew()
678:        rs.Fields("BadWord").Value = "thomas"
680:        rs.Update()
682:        rs.AddNew()
684:        rs.Fields("BadWord").Value = "tigger"
686:        rs.Update()
688:        rs.AddNew()
690:        rs.Fields("BadWord").Value = "robert"
692:        rs.Update()
694:        rs.AddNew()
696:        rs.Fields("BadWord").Value = "access"
698:        rs.Update()
700:        rs.AddNew()
702:        rs.Fields("BadWord").Value = "love"
704:        rs.Update()
706:        rs.AddNew()
708:        rs.Fields("BadWord").Value = "buster"
710:        rs.Update()
712:        rs.AddNew()
714:        rs.Fields("BadWord").Value = "soccer"
716:        rs.Update()
718:        rs.AddNew()
720:        rs.Fields("BadWord").Value = "hockey"
722:        rs.Update()
724:        rs.AddNew()
726:        rs.Fields("BadWord").Value = "killer"
728:        rs.Update()
730:        rs.AddNew()
732:        rs.Fields("BadWord").Value = "george"
734:        rs.Update()
736:        rs.AddNew()
738:        rs.Fields("BadWord").Value = "sexy"
740:        rs.Update()
742:        rs.AddNew()
744:        rs.Fields("BadWord").Value = "andrew"
746:        rs.Update()
748:        rs.AddNew()
750:        rs.Fields("BadWord").Value = "charlie"
752:        rs.Update()
754:        rs.AddNew()
756:        rs.Fields("BadWord").Value = "superman"
758:        rs.Update()
760:        rs.AddNew()
762:        rs.Fields("BadWord").Value = "asshole"
764:        rs.Update()
766:        rs.AddNew()
768:        rs.Fields("BadWord").Value = "dallas"
770:        rs.Update()
772:        rs.AddNew()
774:        rs.Fields("BadWord").Value = "jessica"
776:        rs.Update()
778:        rs.AddNew()
780:        rs.Fields("BadWord").Value = "panties"
782:        rs.Update()
784:        rs.AddNew()
786:        rs.Fields("BadWord").Value = "pepper"
788:        rs.Update()
790:        rs.AddNew()
792:        rs.Fields("BadWord").Value = "111"
794:        rs.Update()
796:        rs.AddNew()
798:        rs.Fields("BadWord").Value = "austin"
800:        rs.Update()
802:        rs.AddNew()
804:        rs.Fields("BadWord").Value = "william"
806:        rs.Update()
808:        rs.AddNew()
810:        rs.Fields("BadWord").Value = "daniel"
812:        rs.Update()
814:        rs.AddNew()
816:        rs.Fields("BadWord").Value = "golfer"
818:        rs.Update()
820:        rs.AddNew()
822:        rs.Fields("BadWord").Value = "summer"
824:        rs.Update()
826:        rs.AddNew()
828:        rs.Fields("BadWord").Value = "heather"
830:        rs.Update()
832:        rs.AddNew()
834:        rs.Fields("BadWord").Value = "hammer"
836:        rs.Update()
838:        rs.AddNew()
840:        rs.Fields("BadWord").Value = "yankees"
842:        rs.Update()
844:        rs.AddNew()
846:        rs.Fields("BadWord").Value = "joshua"
848:        rs.Update()
850:        rs.AddNew()
852:        rs.Fields("BadWord").Value = "maggie"
854:        rs.Update()
856:        rs.AddNew()
858:        rs.Fields("BadWord").Value = "biteme"
860:        rs.Update()
862:        rs.AddNew()
864:        rs.Fields("BadWord").Value = "Enter"
866:        rs.Update()
868:        rs.AddNew()
870:        rs.Fields("BadWord").Value = "ashley"
872:        rs.Update()
874:        rs.AddNew()
876:        rs.Fields("BadWord").Value = "thunder"
878:        rs.Update()
880:        rs.AddNew()
882:        rs.Fields("BadWord").Value = "cowboy"
884:        rs.Update()
886:        rs.AddNew()
888:        rs.Fields("BadWord").Value = "silver"
890:        rs.Update()
892:        rs.AddNew()
894:        rs.Fields("BadWord").Value = "richard"
896:        rs.Update()
898:        rs.AddNew()
900:        rs.Fields("BadWord").Value = "orange"
902:        rs.Update()
904:        rs.AddNew()
906:        rs.Fields("BadWord").Value = "merlin"
908:        rs.Update()
910:        rs.AddNew()
912:        rs.Fields("BadWord").Value = "michelle"
914:        rs.Update()
916:        rs.AddNew()
918:        rs.Fields("BadWord").Value = "corvette"
920:        rs.Update()
922:        rs.AddNew()
924:        rs.Fields("BadWord").Value = "bigdog"
926:        rs.Update()
928:        rs.AddNew()
930:        rs.Fields("BadWord").Value = "cheese"
932:        rs.Update()
934:        rs.AddNew()
936:        rs.Fields("BadWord").Value = "matthew"
938:        rs.Update()
940:        rs.AddNew()
942:        rs.Fields("BadWord").Value = "1212"
944:        rs.Update()
946:        rs.AddNew()
948:        rs.Fields("BadWord").Value = "patrick"
950:        rs.Update()
952:        rs.AddNew()
954:        rs.Fields("BadWord").Value = "martin"
956:        rs.Update()
958:        rs.AddNew()
960:        rs.Fields("BadWord").Value = "freedom"
962:        rs.Update()
964:        rs.AddNew()
966:        rs.Fields("BadWord").Value = "ginger"
968:        rs.Update()
970:        rs.AddNew()
972:        rs.Fields("BadWord").Value = "blowjob"
974:        rs.Update()
976:        rs.AddNew()
978:        rs.Fields("BadWord").Value = "nicole"
980:        rs.Update()
982:        rs.AddNew()
984:        rs.Fields("BadWord").Value = "sparky"
986:        rs.Update()
988:        rs.AddNew()
990:        rs.Fields("BadWord").Value = "yellow"
992:        rs.Update()
994:        rs.AddNew()
996:        rs.Fields("BadWord").Value = "camaro"
998:        rs.Update()
1000:       rs.AddNew()
1002:       rs.Fields("BadWord").Value = "secret"
1004:       rs.Update()
1006:       rs.AddNew()
1008:       rs.Fields("BadWord").Value = "dick"
1010:       rs.Update()
1012:       rs.AddNew()
1014:       rs.Fields("BadWord").Value = "falcon"
1016:       rs.Update()
1018:       rs.AddNew()
1020:       rs.Fields("BadWord").Value = "taylor"
1022:       rs.Update()
1024:       rs.AddNew()
1026:       rs.Fields("BadWord").Value = "123"
1028:       rs.Update()
1030:       rs.AddNew()
1032:       rs.Fields("BadWord").Value = "1313"
1034:       rs.Update()
1036:       rs.AddNew()
1038:       rs.Fields("BadWord").Value = "bitch"
1040:       rs.Update()
1042:       rs.AddNew()
1044:       rs.Fields("BadWord").Value = "hello"
1046:       rs.Update()
1048:       rs.AddNew()
1050:       rs.Fields("BadWord").Value = "scooter"
1052:       rs.Update()
1054:       rs.AddNew()
1056:       rs.Fields("BadWord").Value = "please"
1058:       rs.Update()
1060:       rs.AddNew()
1062:       rs.Fields("BadWord").Value = "222"
1064:       rs.Update()
1066:       rs.AddNew()
1068:       rs.Fields("BadWord").Value = "333"
1070:       rs.Update()
1072:       rs.AddNew()
1074:       rs.Fields("BadWord").Value = "444"
1076:       rs.Update()
1078:       rs.AddNew()
1080:       rs.Fields("BadWord").Value = "555"
1082:       rs.Update()
1084:       rs.AddNew()
1086:       rs.Fields("BadWord").Value = "666"
1088:       rs.Update()
1090:       rs.AddNew()
1092:       rs.Fields("BadWord").Value = "777"
1094:       rs.Update()
1096:       rs.AddNew()
1098:       rs.Fields("BadWord").Value = "888"
1100:       rs.Update()
1102:       rs.AddNew()
1104:       rs.Fields("BadWord").Value = "111"
1106:       rs.Update()
1108:       rs.AddNew()
1110:       rs.Fields("BadWord").Value = "999"
1112:       rs.Update()
1114:       rs.AddNew()
1116:       rs.Fields("BadWord").Value = "aaa"
1118:       rs.Update()
1120:       rs.AddNew()
1122:       rs.Fields("BadWord").Value = "bbb"
1124:       rs.Update()
1126:       rs.AddNew()
1128:       rs.Fields("BadWord").Value = "ccc"
1130:       rs.Update()
1132:       rs.AddNew()
1134:       rs.Fields("BadWord").Value = "ddd"
1136:       rs.Update()
1138:       rs.AddNew()
1140:       rs.Fields("BadWord").Value = "eee"
1142:       rs.Update()
1144:       rs.AddNew()
1146:       rs.Fields("BadWord").Value = "fff"
1148:       rs.Update()
1150:       rs.AddNew()
1152:       rs.Fields("BadWord").Value = "ggg"
1154:       rs.Update()
1156:       rs.AddNew()
1158:       rs.Fields("BadWord").Value = "hhh"
1160:       rs.Update()
1162:       rs.AddNew()
1164:       rs.Fields("BadWord").Value = "iii"
1166:       rs.Update()
1168:       rs.AddNew()
1170:       rs.Fields("BadWord").Value = "jjj"
1172:       rs.Update()
1174:       rs.AddNew()
1176:       rs.Fields("BadWord").Value = "kkk"
1178:       rs.Update()
1180:       rs.AddNew()
1182:       rs.Fields("BadWord").Value = "lll"
1184:       rs.Update()
1186:       rs.AddNew()
1188:       rs.Fields("BadWord").Value = "mmm"
1190:       rs.Update()
1192:       rs.AddNew()
1194:       rs.Fields("BadWord").Value = "nnn"
1196:       rs.Update()
1198:       rs.AddNew()
1200:       rs.Fields("BadWord").Value = "ooo"
1202:       rs.Update()
1204:       rs.AddNew()
1206:       rs.Fields("BadWord").Value = "ppp"
1208:       rs.Update()
1210:       rs.AddNew()
1212:       rs.Fields("BadWord").Value = "qqq"
1214:       rs.Update()
1216:       rs.AddNew()
1218:       rs.Fields("BadWord").Value = "rrr"
1220:       rs.Update()
1222:       rs.AddNew()
1224:       rs.Fields("BadWord").Value = "sss"
1226:       rs.Update()
1228:       rs.AddNew()
1230:       rs.Fields("BadWord").Value = "ttt"
1232:       rs.Update()
1234:       rs.AddNew()
1236:       rs.Fields("BadWord").Value = "uuu"
1238:       rs.Update()
1240:       rs.AddNew()
1242:       rs.Fields("BadWord").Value = "vvv"
1244:       rs.Update()
1246:       rs.AddNew()
1248:       rs.Fields("BadWord").Value = "www"
1250:       rs.Update()
1252:       rs.AddNew()
1254:       rs.Fields("BadWord").Value = "xxx"
1256:       rs.Update()
1258:       rs.AddNew()
1260:       rs.Fields("BadWord").Value = "yyy"
1262:       rs.Update()
1264:       rs.AddNew()
1266:       rs.Fields("BadWord").Value = "zzz"
1268:       rs.Update()
1270:       rs.AddNew()
1272:       rs.Fields("BadWord").Value = "321"
1274:       rs.Update()
1276:       rs.AddNew()
1278:       rs.Fields("BadWord").Value = "987"
1280:       rs.Update()
1282:       rs.AddNew()
1284:       rs.Fields("BadWord").Value = "computer"
1286:       rs.Update()
1288:       rs.AddNew()
1290:       rs.Fields("BadWord").Value = "starwars"
1292:       rs.Update()
1294:       rs.AddNew()
1296:       rs.Fields("BadWord").Value = "ncc1701"
1298:       rs.Update()
1300:       rs.AddNew()
1302:       rs.Fields("BadWord").Value = "blow"
1304:       rs.Update()
1306:       rs.AddNew()
1308:       rs.Fields("BadWord").Value = "sex"
1310:       rs.Update()
1312:       rs.AddNew()
1314:       rs.Fields("BadWord").Value = "welcome"
1316:       rs.Update()
1318:       rs.AddNew()
1320:       rs.Fields("BadWord").Value = "qwert"
1322:       rs.Update()
1324:       rs.AddNew()
1326:       rs.Fields("BadWord").Value = "zxcvbn"
1328:       rs.Update()
1330:       rs.AddNew()
1332:       rs.Fields("BadWord").Value = "5150"
1334:       rs.Update()
1336:       rs.AddNew()
1338:       rs.Fields("BadWord").Value = "startrek"
1340:       rs.Update()
1342:       rs.AddNew()
1344:       rs.Fields("BadWord").Value = "000"
1346:       rs.Update()
1348:       rs.AddNew()
1350:       rs.Fields("BadWord").Value = "876"
1352:       rs.Update()
1354:       rs.AddNew()
1356:       rs.Fields("BadWord").Value = "765"
1358:       rs.Update()
1360:       rs.MoveFirst()

1362:       pwd = LCase(pwd)

1364:       Do Until rs.EOF
1366:           If InStr(pwd, LCase(rs.Fields("BadWord").Value)) > 0 Then
1368:               bolBadWordFound = True
1370:
                End If
1372:           rs.MoveNext()
1374:
            Loop
1376:
        Catch ex As Exception
1378:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmChangePassword.DictionaryCheckChange " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1380:
        End Try
    End Sub
End Class
