Imports System.IO

''' <summary>
''' Form that drives one SFTP upload. TransmitNow reads connection settings from the local database
''' and configures the form-level sftp component. It then logs on, moves to the remote directory,
''' uploads one local file and logs off. The component's events feed the status box, an optional
''' text log and an optional database log. The fields below are shared between TransmitNow and those
''' event handlers.
''' </summary>
Public Class frmSSHTransmit2
    ''' <summary>
    ''' When True, TransmitNow opens streamTimerSSH, and both TransmitNow and sftp_OnSSHStatus write
    ''' to it. TransmitNow sets it back to False if the log file can't be created, so later writes
    ''' are skipped instead of reaching a writer that was never opened.
    ''' </summary>
    Public bolSSHLogFileCreate As Boolean
    ''' <summary>
    ''' Read from settings. When True and a log file was created, the finished log is opened with
    ''' Process.Start after a successful upload.
    ''' </summary>
    Public bolSSHLogFileOpen As Boolean
    Dim bolSSHBinary_ASCII As Boolean 'if true, it's binary
    ''' <summary>
    ''' Text log writer for the current transmission. It is opened in TransmitNow, written by
    ''' TransmitNow and sftp_OnSSHStatus, and closed on each exit path taken while
    ''' bolSSHLogFileCreate is True.
    ''' </summary>
    Public streamTimerSSH As StreamWriter
    ''' <summary>
    ''' Set True once a server host key file has been loaded into SSHAcceptServerHostKey. While it
    ''' is False, sftp_OnSSHServerAuthentication forces acceptance of whatever key the server
    ''' presents.
    ''' </summary>
    Private bolSSHHostKeySet As Boolean

    Public Sub cmdTransmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Holds no setup work; the transmission is started from the Shown handler instead, once the
    ''' form is visible.
    ''' </summary>
    Private Sub frmSSHTransmit2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        Try
12:
        Catch ex As Exception
14:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.frmSSHTransmit2_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
16:
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole transmission synchronously in a fixed order: reset labels, read settings,
    ''' open logs, pick the authentication mode, load the host key, set the transfer mode, log on,
    ''' set the remote path, set the file names, upload, log off, report. Each handled failure
    ''' before the upload shows its own message and returns early. Anything else falls to the outer
    ''' Catch, which logs off and restores ASCII mode. Only a complete run sets bolSSHGLobalFailure
    ''' to False.
    ''' </summary>
    Public Sub TransmitNow()
18:
        Try
            Dim strUserID As String
            Dim strSSHPassword As String
            Dim strSSHPrivateKey As String
            Dim strSSHPublicKey As String
            Dim strtemp1 As String
            Dim inttemp1 As Integer
            Dim strServer As String
            Dim strRemoteDirectory As String
            Dim intAuthMethod As Integer
            Dim strLocalFile As String
            Dim bolUseCOMTypeZipOutput As Boolean

20:

22:

24:

26:

28:

30:

32:

34:

36:

38:

40:

42:
            ' Set before the settings are read because the outer Catch tests this flag. A failure
            ' before fldPers3bool18 is loaded then doesn't try to switch transfer modes. The
            ' stored setting replaces this value further down.
            bolSSHBinary_ASCII = False 'assume this is ASCII - binary is at times causing a blank file to get dropped - binary is safer - especially with QB IIF files which MUST be ASCII

44:
            Dim rsttblPersistent3 As New ADODB.Recordset
46:
            ' Clears the results of a previous run, so the labels only reappear once this run
            ' reaches its end or the test-mode exit.
            txtSSHStatus.Text = ""
48:
            lblSuccess.Visible = False
50:
            lblFileName.Visible = False
52:
            lblPathEntered.Visible = False
54:
            lblPathUsed.Visible = False
56:
            lblPathsDiffer.Visible = False
58:
            sftp.ChangeRemotePath("")
60:
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
62:
                rsttblPersistent3.Close()
64:
            End If
66:
            ' Keyset cursor with optimistic locking, so AddNew and Update can be used below when
            ' the table turns out to be empty.
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
68:
            Dim rsttblPersistent As New ADODB.Recordset
70:
            If rsttblPersistent.State <> ADODB.ObjectStateEnum.adStateClosed Then
72:
                rsttblPersistent.Close()
74:
            End If
76:
            rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
78:
            ' BOF and EOF both True means the recordset has no rows. A blank settings row is added
            ' and the method returns without transmitting, so the next call finds a row to read.
            If rsttblPersistent3.BOF And rsttblPersistent3.EOF Then
                'NOTE: This means tblPersistent3 does not yet exist - need to create it
80:
                rsttblPersistent3.AddNew()
82:
                rsttblPersistent3.Update()
84:
                ' Both recordsets opened so far are closed before this early return.
                rsttblPersistent3.Close()
                rsttblPersistent.Close()
86:
                Exit Sub
            Else
90:
                'Set the ssh settings
92:
                ' Opened now but read only when the remote file name is chosen, where it is also
                ' closed. Its first row supplies fldPers2bool1.
                Dim rsttblPersistent2bAccountSpecific As New ADODB.Recordset
94:
                If rsttblPersistent2bAccountSpecific.State <> ADODB.ObjectStateEnum.adStateClosed Then
96:
                    rsttblPersistent2bAccountSpecific.Close()
98:
                End If
100:
                rsttblPersistent2bAccountSpecific.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
102:
                ' Appending "" turns a DBNull field into an empty string, so a blank setting
                ' becomes "" instead of raising a cast error. The same idiom is used for every
                ' text field read here.
                strServer = rsttblPersistent3.Fields("fldPers3Text01").Value & "" 'sets Sftp.server; stores SSHServer
104:
                strUserID = rsttblPersistent3.Fields("fldPers3Text02").Value & "" 'sets sftp.SSHUser; Stores SSHUser
106:
                strSSHPublicKey = rsttblPersistent3.Fields("fldPers3Text03").Value & ""
108:
                strSSHPassword = rsttblPersistent3.Fields("fldPers3Text04").Value & "" 'sets sftp.SSHPassword
110:
                strSSHPrivateKey = rsttblPersistent3.Fields("fldPers3Text52").Value & ""
112:
                ' strtemp1 holds the server host key file path. It is logged as the bank key and
                ' loaded into SSHAcceptServerHostKey unless it is blank.
                strtemp1 = rsttblPersistent3.Fields("fldPers3Text05").Value & "" 'server host key
114:
                strRemoteDirectory = rsttblPersistent3.Fields("fldPers3Text06").Value & "" 'sets the remote path; stores RemoteDirectory
116:
                ' When True, the remote directory is changed only if it is non-blank, and a failed
                ' change stops the run. When False, the current path is compared first, and a
                ' failed change is retried from the parent directory.
                bolUseCOMTypeZipOutput = rsttblPersistent3.Fields("fldPers3bool60").Value
118:
                ' A null auth method falls back to 0, which the Select below maps to password
                ' authentication.
                If rsttblPersistent3.Fields("fldPers3Long01").Value Is DBNull.Value Then
120:
                    intAuthMethod = 0 'Used to be a string - this sets as integer and sets to 0
122:
                Else
124:
                    intAuthMethod = rsttblPersistent3.Fields("fldPers3Long01").Value 'sets sftp.SSHAuthMode
126:
                End If
128:
                ' Port passed to SSHLogon together with strServer.
                inttemp1 = rsttblPersistent3.Fields("fldPers3Long02").Value
130:
                bolSSHLogFileCreate = rsttblPersistent3.Fields("fldPers3bool11").Value 'SSHLogFileCreate
132:
                bolSSHLogFileOpen = rsttblPersistent3.Fields("fldPers3bool12").Value 'SSHLogFileOpen
134:
                ' bolVerboseLogging is shared with sftp_OnSSHStatus. It is set here, before any
                ' SSH call, so status events know whether rsttblzGlobalLog must receive rows.
                bolVerboseLogging = rsttblPersistent3.Fields("fldPers3bool17").Value
136:
                bolSSHBinary_ASCII = rsttblPersistent3.Fields("fldPers3bool18").Value
138:
                ' Read here, but the Shown handler tests it before calling TransmitNow, so this
                ' value takes effect the next time the form is shown.
                bolSSHSuppressTransmissionWindow = rsttblPersistent3.Fields("fldPers3bool34").Value
140:
142:
                ' A second auth setting that can override fldPers3Long01 in the Select below. A
                ' value of 1 forces password (0) and 2 forces a key with detected store type (10).
                ' Values 0 and 3 keep the stored method.
                Dim intSSHAuthMode2 As Integer = rsttblPersistent3.Fields("fldPers3Curr06").Value
144:
                ' All settings are now in locals, so the recordset is closed before any network
                ' work starts.
                rsttblPersistent3.Close()
146:
                ' Full path of the local file to upload. Its file name also becomes the remote
                ' name unless dynamic naming is on.
                strLocalFile = rsttblPersistent.Fields("PosPayDefIssueFileName").Value & "" 'sets LocalFile
148:
                rsttblPersistent.Close()
150:
                ' The log recordset is opened only here, before any SSH call. Every later verbose
                ' write, including those from sftp_OnSSHStatus, therefore finds it open; a
                ' successful run closes it after logoff.
                If bolVerboseLogging Then
152:
                    If rsttblzGlobalLog.State <> ADODB.ObjectStateEnum.adStateClosed Then
154:
                        rsttblzGlobalLog.Close()
156:
                    End If
158:
                    ' Rows are only appended to this recordset with AddNew and Update; none are
                    ' read.
                    rsttblzGlobalLog.Open("SELECT * FROM tblzGlobalLog WHERE sourceseq=1", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
160:
                    With rsttblzGlobalLog
162:
                        .AddNew()
164:
                        .Fields("fldLogdtDateTime").Value = Now
166:
                        .Fields("fldLogstrEventText").Value = "SSH Start Module *************"
168:
                        .Update()
170:
                    End With
172:
                End If

174:
                Dim strOutputFileUsed As String
176:
                ' Builds the text log name from the account name, an eight-digit date and a
                ' six-digit time joined by underscores, in the Reports folder under
                ' globalstrdefaultdirVB. The False argument overwrites an existing file of the
                ' same name.
                If bolSSHLogFileCreate Then
178:
                    Try
180:
                        strOutputFileUsed = straccountname
182:
                        strOutputFileUsed = strOutputFileUsed & "_" & Format(Now, "yyyyMMdd")
184:
                        strOutputFileUsed = strOutputFileUsed & "_" & Format(Now, "HHmmss")
186:
                        streamTimerSSH = New StreamWriter(globalstrdefaultdirVB & "\Reports\" & strOutputFileUsed & ".txt", False)
188:
                    Catch ex As Exception
                        ' Turning the flag off makes every later Write or Close on streamTimerSSH
                        ' skip, so a log file that can't be created doesn't block the transfer.
                        bolSSHLogFileCreate = False
190:
                    End Try
192:
                End If

194:
                If bolVerboseLogging Then
196:
                    With rsttblzGlobalLog
198:
                        .AddNew()
200:
                        .Fields("fldLogdtDateTime").Value = Now
202:
                        .Fields("fldLogstrEventText").Value = "SSH Setting: Server " & strServer
204:
                        .Update()
206:
                        .AddNew()
208:
                        .Fields("fldLogdtDateTime").Value = Now
210:
                        .Fields("fldLogstrEventText").Value = "SSH Setting: User ID " & strUserID
212:
                        .Update()
214:
                        .AddNew()
216:
                        .Fields("fldLogdtDateTime").Value = Now
218:
                        ' Strings.Left caps the logged text at 254 characters, since a key path
                        ' can make the line long.
                        .Fields("fldLogstrEventText").Value = Strings.Left("SSH Setting: Company Key " & strSSHPublicKey, 254)
220:
                        .Update()
222:
                        .AddNew()
224:
                        .Fields("fldLogdtDateTime").Value = Now
226:
                        .Fields("fldLogstrEventText").Value = Strings.Left("SSH Setting: Bank Key " & strtemp1, 254)
228:
                        .Update()
230:
                        .AddNew()
232:
                        .Fields("fldLogdtDateTime").Value = Now
234:
                        .Fields("fldLogstrEventText").Value = Strings.Left("SSH Setting: Remote Directory " & strRemoteDirectory, 254)
236:
                        .Update()
238:
                        .AddNew()
240:
                        .Fields("fldLogdtDateTime").Value = Now
242:
                        .Fields("fldLogstrEventText").Value = "SSH Setting: Port " & inttemp1
244:
                        .Update()
246:
                    End With
248:
                End If

250:
                ' A connection left open from an earlier run is dropped, so the new credentials
                ' and logon apply to a fresh session.
                If sftp.Connected Then
252:
                    sftp.Disconnect()
254:
                End If
256:
                ' The user name is applied before the authentication mode, password and
                ' certificate set below.
                sftp.SSHUser = strUserID
258:
                If bolVerboseLogging Then
260:
                    With rsttblzGlobalLog
262:
                        .AddNew()
264:
                        .Fields("fldLogdtDateTime").Value = Now
266:
                        .Fields("fldLogstrEventText").Value = "SSH User ID applied"
268:
                        .Update()
270:
                    End With
272:
                End If

274:
                ' Example: fldPers3Curr06 = 2 sets intAuthMethod to 10, so inttemp2 logs 11 and
                ' the next Select loads the key with a detected store type. Any value outside 0 to
                ' 3 leaves intAuthMethod as read.
                Select Case intSSHAuthMode2
                    Case 0
276:
                    Case 1
278:
                        intAuthMethod = 0
280:
                    Case 2
282:
                        intAuthMethod = 10
284:
                    Case 3
286:
                    Case Else
288:
                        'don't do anything - error message should pop up later
                End Select
290:
                'Set the SSH auth types
292:
                Dim inttemp2 As Integer = 0

294:
                ' The logged number is one higher than the Select case, so password (case 0) is
                ' logged as 1.
                inttemp2 = intAuthMethod + 1
296:
                If bolVerboseLogging Then
298:
                    With rsttblzGlobalLog
300:
                        .AddNew()
302:
                        .Fields("fldLogdtDateTime").Value = Now
304:
                        .Fields("fldLogstrEventText").Value = "SSH Authentication Type to be used (numeric) " & inttemp2
306:
                        .Update()
308:
                    End With
310:
                End If

312:
                Try
314:
                    ' Only SSHAuthMode, SSHPassword and SSHCert are set here. Every Certificate
                    ' takes strSSHPublicKey as its store. Its password is strSSHPassword, except
                    ' in cases 8, 9 and 14 to 17, which pass strSSHPrivateKey instead. A value
                    ' matching no case sets nothing and the run continues to logon.
                    Select Case intAuthMethod
                        Case 0  '0 = password
316:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPassword
318:
                            sftp.SSHPassword = strSSHPassword
320:
                        Case 1  '1 = PEM key file
322:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPublicKey
324:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPEMKeyFile, strSSHPublicKey, strSSHPassword, "*")
326:
                        Case 2   '2 = PFX key file
328:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPublicKey
330:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPFXFile, strSSHPublicKey, strSSHPassword, "*")
332:
                        ' Cases 3 and 4, and likewise 5 and 6, set the same properties and differ
                        ' only in the order of the two assignments.
                        Case 3  '3 = password & PEM key file
334:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
336:
                            sftp.SSHPassword = strSSHPassword
338:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPEMKeyFile, strSSHPublicKey, strSSHPassword, "*")
340:
                        Case 4  '4 = PEM key file & password
342:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
344:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPEMKeyFile, strSSHPublicKey, strSSHPassword, "*")
346:
                            sftp.SSHPassword = strSSHPassword
348:
                        Case 5  '5 = password & PFX key file
350:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
352:
                            sftp.SSHPassword = strSSHPassword
354:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPFXFile, strSSHPublicKey, strSSHPassword, "*")
356:
                        Case 6  '6 = PFX key file & password
358:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
360:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPFXFile, strSSHPublicKey, strSSHPassword, "*")
362:
                            sftp.SSHPassword = strSSHPassword
364:
                        ' No-authentication mode, though the password is still copied onto the
                        ' component.
                        Case 7 '7 = none
366:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amNone
368:
                            sftp.SSHPassword = strSSHPassword
370:
                        Case 8 '8 = password & PEM key file (private key)
372:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
374:
                            sftp.SSHPassword = strSSHPassword
376:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPEMKeyFile, strSSHPublicKey, strSSHPrivateKey, "*")
378:
                        Case 9 '9 = password & PFX key file (private key)
380:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
382:
                            sftp.SSHPassword = strSSHPassword
384:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPFXFile, strSSHPublicKey, strSSHPrivateKey, "*")
386:
                        Case 10 '10 = key, store type detected
388:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPublicKey
390:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstAuto, strSSHPublicKey, strSSHPassword, "*")
392:
                        Case 11 '11 = key (store type detected) & password
394:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
396:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstAuto, strSSHPublicKey, strSSHPassword, "*")
398:
                            sftp.SSHPassword = strSSHPassword
400:
                        Case 12 '12 = PPK key file
402:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPublicKey
404:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPPKFile, strSSHPublicKey, strSSHPassword, "*")
406:
                        Case 13 '13 = PPK key file & password
408:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
410:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPPKFile, strSSHPublicKey, strSSHPassword, "*")
412:
                            sftp.SSHPassword = strSSHPassword
414:
                        Case 14 '14 = key, store type detected (private key)
416:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPublicKey
418:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstAuto, strSSHPublicKey, strSSHPrivateKey, "*")
420:
                        Case 15 '15 = key (store type detected, private key) & password
422:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
424:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstAuto, strSSHPublicKey, strSSHPrivateKey, "*")
426:
                            sftp.SSHPassword = strSSHPassword
428:
                        Case 16 '16 = PPK key file (private key)
430:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amPublicKey
432:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPPKFile, strSSHPublicKey, strSSHPrivateKey, "*")
434:
                        Case 17 '17 = PPK key file (private key) & password
436:
                            sftp.SSHAuthMode = nsoftware.IPWorksSSH.SFTPClientSSHAuthModes.amMultiFactor
438:
                            sftp.SSHCert = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstPPKFile, strSSHPublicKey, strSSHPrivateKey, "*")
440:
                            sftp.SSHPassword = strSSHPassword
442:
                    End Select
                Catch ex As Exception
444:
                    ' Reached by any exception raised while setting the properties above. Nothing
                    ' has been sent to the server yet, so the text log is closed and the method
                    ' returns.
                    MsgBox("Configuration error:" & vbCrLf & vbCrLf & "The system has not yet tried to connect to the server, as there appears to be a mismatch in your setup." & vbCrLf & vbCrLf & "Most likely either:" & vbCrLf & vbCrLf & "--The wrong 'Authentication Type' has been selected, or" & vbCrLf & vbCrLf & "--There was an issue with the Private Key selected." & vbCrLf & "  (the system did not yet get to the public key)" & vbCrLf & vbCrLf & vbCrLf & "If contacting support, please include:" & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
446:
                    Err.Clear()
448:
                    If bolSSHLogFileCreate Then streamTimerSSH.Close()
                    Exit Sub
                End Try

452:
                If bolVerboseLogging Then
454:
                    With rsttblzGlobalLog
456:
                        .AddNew()
458:
                        .Fields("fldLogdtDateTime").Value = Now
460:
                        .Fields("fldLogstrEventText").Value = "SSH Authentication Type success"
462:
                        .Update()
464:
                    End With
466:
                End If

468:
                ' Methods 0 and 7 load no server host key, so bolSSHHostKeySet keeps its value and
                ' the server-authentication handler may accept any key.
                If intAuthMethod = 0 Or intAuthMethod = 7 Then
470:
                Else
472:
                    Try
474:
                        ' Cases 1 to 6 and 10 to 13, plus any negative value, open the host key
                        ' file with the SSH password. All others (8, 9, 14 to 17 and anything
                        ' above 17) use strSSHPrivateKey. This matches the string each auth case
                        ' passed as the key password. Example: method 12 takes the first branch,
                        ' method 14 the second.
                        If intAuthMethod < 7 Or (intAuthMethod > 9 And intAuthMethod < 14) Then
476:
                            ' A blank host key path is skipped, leaving SSHAcceptServerHostKey
                            ' unset by this run.
                            If Len(Trim(strtemp1)) < 1 Then
478:
                                'do nothing
                            Else
480:
                                sftp.SSHAcceptServerHostKey = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstSSHPublicKeyFile, strtemp1, strSSHPassword, "*")
                                bolSSHHostKeySet = True
482:
                            End If
484:
                        Else
486:
                            If Len(Trim(strtemp1)) < 1 Then
488:
                                'Do nothing
                            Else
490:
                                sftp.SSHAcceptServerHostKey = New nsoftware.IPWorksSSH.Certificate(nsoftware.IPWorksSSH.CertStoreTypes.cstSSHPublicKeyFile, strtemp1, strSSHPrivateKey, "*")
                                bolSSHHostKeySet = True
492:
                            End If
494:
                        End If
496:
                    Catch ex As Exception
498:
                        ' Any exception while loading the host key file ends the run before logon
                        ' and closes the text log.
                        MsgBox("It appears that the Public Key is not in a valid format." & vbCrLf & vbCrLf & "Please confirm that you are pointing to a SSH Public Key (ie. ending in PUB)." & vbCrLf & vbCrLf & "If contacting support, please include:" & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
500:
                        Err.Clear()
502:
                        If bolSSHLogFileCreate Then streamTimerSSH.Close()
                        Exit Sub
                    End Try
506:
                End If
508:
                If bolVerboseLogging Then
510:
                    With rsttblzGlobalLog
512:
                        .AddNew()
514:
                        .Fields("fldLogdtDateTime").Value = Now
516:
                        .Fields("fldLogstrEventText").Value = "SSH to initiate login"
518:
                        .Update()
520:
                    End With
522:
                End If

524:
                ' Binary mode also sets CRLF locally and LF on the server. Every later exit that
                ' tests this flag sets ASCII explicitly, with CRLF on both sides.
                If bolSSHBinary_ASCII Then
526:
                    sftp.Config("TransferMode=1")  'binary
528:
                    sftp.Config("LocalEOL=\r\n")
530:
                    sftp.Config("ServerEOL=\n")
532:
                Else
534:
                    'ASCII is the default - nothing to set
                End If

536:
                Try
538:
                    ' A logon failure is sorted by its message text: one phrase is tolerated and
                    ' the run goes on, while anything else ends it.
                    sftp.SSHLogon(strServer, inttemp1)
540:
                Catch ex As Exception
542:
                    ' InStr returns 0 when the tolerated phrase is absent: "cannot resolve path"
                    ' under custom code 692, "interactive" otherwise. The run is then about to
                    ' stop, so the binary settings are reverted first. For a tolerated error,
                    ' binary mode stays in place for the upload.
                    If bolSSHBinary_ASCII And InStr(LCase(Err.Description), If(intcustomcode = 692, "cannot resolve path", "interactive"), CompareMethod.Text) = 0 Then
544:
                        sftp.Config("TransferMode=0")  'ascii
546:
                        sftp.Config("LocalEOL=\r\n")
548:
                        sftp.Config("ServerEOL=\r\n")
550:
                    End If

552:
                    If intcustomcode = 692 Then
554:
556:
                        ' Under custom code 692, an error mentioning "cannot resolve path" is
                        ' cleared and the run carries on as after a logon. Any other error shows
                        ' the logon-failed message, closes the log and returns.
                        Dim strtemp3 = Err.Description
558:
                        If InStr(LCase(strtemp3), "cannot resolve path", CompareMethod.Text) Then
560:
                            Err.Clear()
562:
                            'no exit - continues on to run the program
                        Else
564:
                            MsgBox("Logon failed" & vbCrLf & "If your bank requires that you enter your IP Address on their site, please confirm this." & vbCrLf & "Otherwise, please see the message below." & vbCrLf & vbCrLf & "If contacting support, please include:" & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
                            Err.Clear()
                            If bolSSHLogFileCreate Then streamTimerSSH.Close()
                            Exit Sub
566:
                        End If
568:
                    Else
570:
572:
                        Dim strtemp3 = Err.Description
574:
                        ' Outside custom code 692, an error mentioning "interactive" is logged
                        ' when verbose and then cleared, so the run proceeds to the remote path.
                        ' Any other error ends the run with the connection-failed message.
                        If InStr(LCase(strtemp3), "interactive", CompareMethod.Text) Then
576:
                            If bolVerboseLogging Then
578:
                                With rsttblzGlobalLog
580:
                                    .AddNew()
582:
                                    .Fields("fldLogdtDateTime").Value = Now
584:
                                    .Fields("fldLogstrEventText").Value = "Interactive Banner " & Err.Description & "Error #: " & Err.Number & "Line #: " & Err.Erl
586:
                                    .Update()
588:
                                End With
590:
                            End If

592:
                            Err.Clear()
594:
                        Else
596:
                            MsgBox("The connection failed (did not yet get to upload)." & vbCrLf & vbCrLf & "Most likely:" & vbCrLf & "--Your bank may require you to enter your IP Address on their site." & vbCrLf & vbCrLf & "Other possibilities may include:" & vbCrLf & "--The wrong 'Authentication Type' has been selected, or" & vbCrLf & vbCrLf & "--There is an issue with your credentials (keys selected or user ID/password) ." & vbCrLf & vbCrLf & vbCrLf & "If contacting support, please include:" & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
598:
                            Err.Clear()
600:
                            ' Closing the text log here matters because the normal close further
                            ' down is skipped by this early return.
                            If bolSSHLogFileCreate Then streamTimerSSH.Close()
                            Exit Sub
                        End If
604:
                    End If
606:
                End Try
608:
                If bolVerboseLogging Then
610:
                    With rsttblzGlobalLog
612:
                        .AddNew()
614:
                        .Fields("fldLogdtDateTime").Value = Now
616:
                        .Fields("fldLogstrEventText").Value = "Logon successful"
618:
                        .Update()
620:

                    End With
622:
                End If
624:
                If bolVerboseLogging Then
626:
                    With rsttblzGlobalLog
628:
                        .AddNew()
630:
                        .Fields("fldLogdtDateTime").Value = Now
632:
                        .Fields("fldLogstrEventText").Value = "SSH remote path before update " & sftp.RemotePath
634:
                        .Update()
636:
                    End With
638:
                End If

640:
                If bolVerboseLogging Then
642:
                    With rsttblzGlobalLog
644:
                        .AddNew()
646:
                        .Fields("fldLogdtDateTime").Value = Now
648:
                        .Fields("fldLogstrEventText").Value = "SSH remote path to be applied " & strRemoteDirectory
650:
                        .Update()
652:
                    End With
654:
                End If
656:
                'Note: we will try the data in the message as a RELATIVE path. However,
                'if it fails, we still need to be able to work with the legacy data,
                'which may have had an absolute path
658:
                ' Example: "out" gives "/out/", so a server reporting the path with slashes on
                ' both ends counts as already being there.
                Dim strRemoteDirectorySpecialCase As String = "/" & strRemoteDirectory & "/"
660:
                If bolUseCOMTypeZipOutput = False Then
662:
                    ' If the current path already equals the entered directory in either form,
                    ' nothing is changed. Otherwise one change is attempted.
                    Try
664:
                        'when looking at the directory in the SSH client (at login, the remote path sets to ""
                        If sftp.RemotePath = strRemoteDirectory Or sftp.RemotePath = strRemoteDirectorySpecialCase Then
666:
                        Else
668:
                            sftp.ChangeRemotePath(strRemoteDirectory)
670:

                        End If
672:

                    Catch
674:
                        ' Retry: moves up one level, then applies the directory again. If this
                        ' second attempt also throws, the exception reaches the outer Catch, which
                        ' logs off.
                        sftp.ChangeRemotePath("..") 'go up to the root directory first, then apply the remote directory below
676:
                        sftp.ChangeRemotePath(strRemoteDirectory)
678:

                    End Try
680:
                Else
682:
                    Try
684:
                        ' A blank directory keeps whatever path the session has after logon.
                        If Len(Trim(strRemoteDirectory)) < 1 Then
686:

                        Else
688:

                            sftp.ChangeRemotePath(strRemoteDirectory)

690:
                        End If
692:
                    Catch
694:
                        ' The connection is already open at this point, so the session is logged
                        ' off and the text log closed before returning.
                        MsgBox("Was unable to change the remote path to " & strRemoteDirectory & vbCrLf & vbCrLf & "Consider prefacing the folder name using a slash '/' (root) or '..' to (go up one level)" & vbCrLf & vbCrLf & vbCrLf & "If contacting support, please include:" & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
696:
                        Err.Clear()
698:
                        If sftp.Connected Then sftp.SSHLogoff()
                        If bolSSHLogFileCreate Then streamTimerSSH.Close()
                        Exit Sub

                    End Try
702:

                End If
704:
                If bolVerboseLogging Then
706:
                    With rsttblzGlobalLog
708:
                        .AddNew()
710:
                        .Fields("fldLogdtDateTime").Value = Now
712:
                        .Fields("fldLogstrEventText").Value = "SSH remote path applied " & sftp.RemotePath
714:
                        .Update()
716:
                    End With
718:
                End If

720:
                'Figure out the remote file name
722:
                Dim strRemoteFileName As String
724:
                ' Read from the first row of tblPersistent2. When True, the remote name comes from
                ' the global strDynamicTransmissionNameOnly, which is assigned outside this form.
                Dim bolDynamicallyNamed As Boolean = rsttblPersistent2bAccountSpecific.Fields("fldPers2bool1").Value  'Dynamically Named
                rsttblPersistent2bAccountSpecific.Close()
726:
                If bolDynamicallyNamed Then
728:
                    strRemoteFileName = strDynamicTransmissionNameOnly
730:
                Else  'by default, the remote file name picks up the primary accounts local file name on a file transmit
732:
                    ' Example: a local file C:\Data\issue.txt yields the remote name issue.txt,
                    ' placed in the current remote path.
                    strRemoteFileName = Path.GetFileName(strLocalFile)
                    'in case filename was dynamically named in Step 4
734:
                End If
736:
                If bolVerboseLogging Then
738:
                    With rsttblzGlobalLog
740:
                        .AddNew()
742:
                        .Fields("fldLogdtDateTime").Value = Now
744:
                        .Fields("fldLogstrEventText").Value = "SSH remote file name " & strRemoteFileName
746:
                        .Update()
748:
                    End With
750:
                End If
752:
                sftp.RemoteFile = strRemoteFileName
754:
                If bolVerboseLogging Then
756:
                    With rsttblzGlobalLog
758:
                        .AddNew()
760:
                        .Fields("fldLogdtDateTime").Value = Now
762:
                        .Fields("fldLogstrEventText").Value = "SSH remote file name applied"
764:
                        .Update()
766:
                        .AddNew()
768:
                        .Fields("fldLogdtDateTime").Value = Now
770:
                        .Fields("fldLogstrEventText").Value = "SSH local file name " & strLocalFile
772:
                        .Update()
774:
                    End With
776:
                End If
778:
                sftp.LocalFile = strLocalFile
780:
                If bolVerboseLogging Then
782:
                    With rsttblzGlobalLog
784:
                        .AddNew()
786:
                        .Fields("fldLogdtDateTime").Value = Now
788:
                        .Fields("fldLogstrEventText").Value = "SSH local file name applied"
790:
                        .Update()
792:
                    End With
794:
                End If
796:
                ' The labels are filled now but made visible only at the test-mode exit or after a
                ' successful upload.
                lblFileName.Text = "File: " & sftp.RemoteFile
798:
                lblPathEntered.Text = "Path (as entered): " & strRemoteDirectory
800:
                lblPathUsed.Text = "Path Used: " & sftp.RemotePath
802:
                ' Custom code 949 stops after logon and path setup. The session is logged off, the
                ' success and test-mode labels are shown, and nothing is uploaded.
                If intcustomcode = 949 Then
804:
                    sftp.SSHLogoff()
806:
                    lblSuccess.Visible = True
808:
                    lblTestMode.Visible = True
810:
                    lblFileName.Visible = True
812:
                    lblPathEntered.Visible = True
814:
                    lblPathUsed.Visible = True
816:
                    lblPathsDiffer.Visible = True
818:
                    If bolSSHNETCloseFormGLOBAL Then
820:
                        Me.Close()
822:
                    End If
824:
                    If bolSSHLogFileCreate Then streamTimerSSH.Close()
                    Exit Sub
                End If
828:
                'custom code 2105 allows overwriting an existing remote file
                If intcustomcode = 2105 Then
830:
                    sftp.Overwrite = True
832:
                Else
834:
                    ' Any custom code other than 2105 leaves Overwrite False. The outer Catch
                    ' treats an "open remote file failed" error as a likely existing file or
                    ' permission problem.
                    sftp.Overwrite = False
836:
                End If
838:
                If bolVerboseLogging Then
840:
                    With rsttblzGlobalLog
842:
                        .AddNew()
844:
                        .Fields("fldLogdtDateTime").Value = Now
846:
                        .Fields("fldLogstrEventText").Value = "Overwrite existing file " & sftp.Overwrite
848:
                        .Update()
850:
                    End With
852:
                End If
854:
                If bolVerboseLogging Then
856:
                    With rsttblzGlobalLog
858:
                        .AddNew()
860:
                        .Fields("fldLogdtDateTime").Value = Now
862:
                        .Fields("fldLogstrEventText").Value = "SSH start upload"
864:
                        .Update()
866:
                    End With
868:
                End If

870:
                ' Sends sftp.LocalFile to sftp.RemoteFile in the current remote path. An exception
                ' here skips the logoff and reporting below and goes to the outer Catch.
                sftp.Upload()  'uploads
872:
                If bolVerboseLogging Then
874:
                    With rsttblzGlobalLog
876:
                        .AddNew()
878:
                        .Fields("fldLogdtDateTime").Value = Now
880:
                        .Fields("fldLogstrEventText").Value = "SSH upload complete (see connectivity log file)"
882:
                        .Update()
884:
                    End With
886:
                End If

888:
                ' The logoff comes before the success report, so the labels appear only after the
                ' session is closed.
                sftp.SSHLogoff()  'logs off
890:
                If bolVerboseLogging Then
892:
                    With rsttblzGlobalLog
894:
                        .AddNew()
896:
                        .Fields("fldLogdtDateTime").Value = Now
898:
                        .Fields("fldLogstrEventText").Value = "SSH logoff complete"
900:
                        .Update()
902:
                        ' This is the last verbose write of a successful run, so the log recordset
                        ' is closed here.
                        .Close()
904:
                    End With
906:
                End If

908:
                ' Puts the component back to ASCII with CRLF on both ends, so the next call starts
                ' from the same mode whatever this run used.
                If bolSSHBinary_ASCII Then
910:
                    sftp.Config("TransferMode=0")  'ascii
912:
                    sftp.Config("LocalEOL=\r\n")
914:
                    sftp.Config("ServerEOL=\r\n")
916:
                End If
918:
                lblSuccess.Visible = True
920:
                ' Signals success to code outside this form through the global flag; this method
                ' never sets it True.
                bolSSHGLobalFailure = False   'Not a failure
922:
                lblFileName.Visible = True
924:
                lblPathEntered.Visible = True
926:
                lblPathUsed.Visible = True
928:
                lblPathsDiffer.Visible = True
930:
                If bolSSHLogFileCreate Then
932:
                    streamTimerSSH.Write("Successfully transmitted " & sftp.RemoteFile & vbCrLf)
934:
                    ' The success line is the last entry. Closing the writer flushes it to disk
                    ' before the file is handed to Process.Start.
                    streamTimerSSH.Close()
936:
                    If bolSSHLogFileOpen Then
938:
                        ' Process.Start with a file path opens the file in the program associated
                        ' with .txt files.
                        System.Diagnostics.Process.Start(globalstrdefaultdirVB & "\Reports\" & strOutputFileUsed & ".txt")
940:
                    End If
942:
                End If
944:
                ' Closes the form only when the global close flag is set. Otherwise it stays open
                ' showing the status text and labels.
                If bolSSHNETCloseFormGLOBAL Then
946:
                    Me.Close()
948:
                End If
950:
            End If  'End what to do if tblPersistent3 exists yet
        Catch ex As Exception
            ' Handles any exception not caught above, such as database errors, the failed path
            ' retry or the upload. It logs off if still connected, restores ASCII mode and records
            ' the failure in the text log, then chooses a message.
            If sftp.Connected Then sftp.SSHLogoff()
952:
            If bolSSHBinary_ASCII Then
954:
                sftp.Config("TransferMode=0")  'ascii
956:
                sftp.Config("LocalEOL=\r\n")
958:
                sftp.Config("ServerEOL=\r\n")
960:
            End If
962:
            If bolSSHLogFileCreate Then
964:
                streamTimerSSH.Write("****FAILURE****" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf)
966:
                streamTimerSSH.Close()
968:
            End If

970:
972:
            Dim strtemp As String = Err.Description
974:
            ' "open remote file failed" means logon worked but the file couldn't be opened on the
            ' server, so a targeted message showing the current remote path is given. Any other
            ' error gets the generic error box.
            If InStr(LCase(strtemp), "open remote file failed", CompareMethod.Text) Then
976:
                MsgBox("You are unable to upload/transmit the file." & vbCrLf & "Note: You have logged in successfully." & vbCrLf & vbCrLf & "Most likely:" & vbCrLf & "--A file already exists with this name on the server" & vbCrLf & "  (if so, find out how often the file is read/cleared), or" & vbCrLf & vbCrLf & "--You do not have the proper permissions to upload to this directory" & vbCrLf & "  (" & sftp.RemotePath & "), or " & vbCrLf & vbCrLf & "--If testing with TALLAVIK, use custom code 2105 for testing." & vbCrLf & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
978:
            Else
980:
                MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
982:
            End If
984:
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the component while checking the server's host key. e.Accept is forced True only
    ''' when no host key file has been loaded (bolSSHHostKeySet False); otherwise the event's own
    ''' value is left as it is.
    ''' </summary>
    Private Sub sftp_OnSSHServerAuthentication(ByVal sender As Object, ByVal e As nsoftware.IPWorksSSH.SFTPClientSSHServerAuthenticationEventArgs) Handles sftp.OnSSHServerAuthentication
986:
        Try
988:
            If Not bolSSHHostKeySet Then
                e.Accept = True
            End If
990:
        Catch ex As Exception
992:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.sftp_OnSSHServerAuthentication " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
994:
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
996:
        Try
998:
            Me.Close()
1000:
        Catch ex As Exception
1002:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.cmdClose_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1004:
        End Try
    End Sub

    ''' <summary>
    ''' Each status message is appended to the form's text box and written to the text log when one
    ''' was created. It is also added as a row to tblzGlobalLog when verbose logging is on.
    ''' </summary>
    Private Sub sftp_OnSSHStatus(ByVal sender As Object, ByVal e As nsoftware.IPWorksSSH.SFTPClientSSHStatusEventArgs) Handles sftp.OnSSHStatus
1006:
        Try
1008:
            txtSSHStatus.AppendText(e.Message & vbCrLf)
1010:
            If bolSSHLogFileCreate Then
1012:
                streamTimerSSH.Write(e.Message & vbCrLf)
1014:
            End If
1016:
            If bolVerboseLogging Then
1018:
                With rsttblzGlobalLog
1020:
                    .AddNew()
1022:
                    .Fields("fldLogdtDateTime").Value = Now
1024:
                    .Fields("fldLogstrEventText").Value = e.Message
1026:
                    .Update()
1028:
                End With
1030:
            End If

1032:
        Catch ex As Exception
1034:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.sftp_OnSSHStatus " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1036:
        End Try
    End Sub

    Private Sub frmSSHTransmit2_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd

    End Sub

    ''' <summary>
    ''' Starts the transmission automatically once the form appears, unless custom code 368 is set
    ''' or bolSSHSuppressTransmissionWindow is True. In that case TransmitNow, which is Public, has
    ''' to be called from elsewhere.
    ''' </summary>
    Private Sub frmSSHTransmit2_Shown(sender As Object, e As EventArgs) Handles Me.Shown
1038:
        Try
1040:
            If intcustomcode = 368 Or bolSSHSuppressTransmissionWindow = True Then
1042:
            Else
1044:
                TransmitNow()
1046:
            End If
1048:
        Catch ex As Exception
1050:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.frmSSHTransmit2_Shown " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1052:
        End Try
    End Sub

    Private Sub UltraLabel2_Click(sender As Object, e As EventArgs) Handles lblTestMode.Click

    End Sub

    Private Sub sftp_OnStartTransfer(sender As Object, e As nsoftware.IPWorksSSH.SFTPClientStartTransferEventArgs) Handles sftp.OnStartTransfer

    End Sub

    Private Sub sftp_OnTransfer(sender As Object, e As nsoftware.IPWorksSSH.SFTPClientTransferEventArgs) Handles sftp.OnTransfer

    End Sub


End Class
