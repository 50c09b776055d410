Imports System.Data.OleDb
Imports ADODB
Imports nsoftware.IPWorks
''' <summary>
''' Form that replaces the ABA number table of the Sample database with the contents of a TSABA.txt
''' file. The file is either downloaded by FTP or picked by the user, then read as a delimited text
''' table. The table is rewritten inside one transaction, and the form reports each phase on
''' GroupBox1 and UltraProgressBar1 as steps 1 to 3.
''' </summary>
Public Class frmABAUpdate
    ''' <summary>
    ''' Access-side connection, command, adapter and builder, used only when intDatabase is 1;
    ''' cnnaba is opened in ABAParseAndUpdateDB and closed in its Finally block.
    ''' </summary>
    Private cnnaba As New OleDbConnection
    Private cmdaba As New OleDbCommand
    Private daaba As New OleDbDataAdapter
    ''' <summary>
    ''' Replaced with a builder bound to daaba before the update, so the adapter can generate INSERT
    ''' commands from the "Select * from tblabanumbers2" text for the rows added in the parse loop.
    ''' </summary>
    Private cmdbld As New OleDbCommandBuilder

    ''' <summary>
    ''' SQL Server counterparts of the OleDb objects above, used only when intDatabase is 2 and
    ''' following the same open, delete, fill, update and commit sequence.
    ''' </summary>
    Private cnnabasql As New SqlClient.SqlConnection
    Private cmdabasql As New SqlClient.SqlCommand
    Private daabasql As New SqlClient.SqlDataAdapter
    Private cmdbldsql As New SqlClient.SqlCommandBuilder

    ''' <summary>
    ''' Shared between the parse loop, the adapters' Update calls and both RowUpdated handlers;
    ''' Tables(0) holds the tblabanumbers2 rows. It is replaced with an empty DataSet only after a
    ''' successful run.
    ''' </summary>
    Private dsaba As New DataSet
    ''' <summary>
    ''' Access file path of the Sample account, read from rstAccounts in Button1_Click and used as
    ''' the Jet data source in ABAParseAndUpdateDB. It stays empty if rstAccounts was closed.
    ''' </summary>
    Private strsamplelocation As String = ""
    Private intcountofabalicense As Integer = Nothing
    Private cnnabalicense As New SqlClient.SqlConnection
    Private cmdabalicense As New SqlClient.SqlCommand
    Private dtabalicense As Date = Nothing
    Private dtabalicensetoday As Date = Nothing
    Private strcnnabalicense As String
    ''' <summary>
    ''' Gate for the parse step: ABADownloadFile sets it False on a logon failure or any other
    ''' exception, and Button1_Click parses only while it is True. The manual path never clears it.
    ''' </summary>
    Private boloktodownload As Boolean = True
    ''' <summary>
    ''' Date written to fldabalastupdate; it is taken from Date.Today, so the time part is midnight.
    ''' </summary>
    Private dtabaupdate As Date = Nothing

    ''' <summary>
    ''' Full path chosen in the file dialog; it must contain "TSABA.txt" (case-insensitive) or the
    ''' run stops.
    ''' </summary>
    Private strTSABALocation As String
    ''' <summary>
    ''' Folder holding the chosen file; the Jet text driver uses the folder as its data source and
    ''' the file name as the table.
    ''' </summary>
    Private strTSABAParentDir As String
    ''' <summary>
    ''' 1-based count of rows written, advanced once per RowUpdated event and compared with the
    ''' table's row count to finish the bar at 100.
    ''' </summary>
    Private intABAupdatecounter As Integer
    ''' <summary>
    ''' Rows per progress step in the write phase, at least 1; for example, 25,000 rows gives
    ''' CInt(250) = 250, so every 250th row adds 1%.
    ''' </summary>
    Private intABADivisor As Integer
    ''' <summary>
    ''' Dividend, divisor and remainder of the parse-phase progress: the text row count, that count
    ''' divided by 100 and rounded (minimum 1), and the remainder for the current row.
    ''' </summary>
    Private intABAProgDividend As Integer
    Private intABAProgDivisor As Integer
    Private intABAProgRemainder As Integer
    Private intABADivRemResult As Integer '(This one isn't needed but it is required for the use of the procedure)
    ''' <summary>
    ''' 1-based row number inside the parse loop, checked against intABAProgDivisor before it is
    ''' advanced.
    ''' </summary>
    Private intABAprogcounter As Integer
    Private dlgABAUpdateFile As DialogResult

    ''' <summary>
    ''' Raised with (0, "REFRESHP2", "") once the update has committed and the connections are
    ''' closed, so listening forms can reload.
    ''' </summary>
    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)



    ''' <summary>
    ''' Runs the whole update. It refuses the Sample account and refuses an expired trial when the
    ''' copy is not registered. For Access it then finds the Sample account's file, gets TSABA.txt
    ''' by download or dialog, and parses. It ends by closing the form through Button2_Click. Any
    ''' Exit Sub returns before that call, so the form stays open after those early stops.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
10:     Try
12:         If straccountnamelabel = "Sample" Then
14:             MessageBox.Show("Please run the ABA Update routine from a user created account (not Sample)", "Run Update from Non-Sample Account")
16:             Cursor = Cursors.Default
18:             Exit Sub
20:         End If
22:         If inttrialdaysleft <= 0 Then
24:             If bolisregistered Then
26:             Else
28:                 MessageBox.Show("Thank you for your interest in our software but your trial period has expired.", "Trial Period Expired")
30:                 System.Diagnostics.Process.Start("iexplore.exe", "http://www.fabrikam.example/ACH/ACH-pricing.aspx")
32:                 Cursor = Cursors.Default
34:                 Exit Sub
36:             End If
38:         End If

            'This procedure sets the ABA updater to default to the sample account for the first time.  If you ever use ADO to write to the database, (code below this point) you can't do any other ADO operations separately.  It will always err out when you try to open a recordset based on tblsystempersistent like below, after using one of the sets below

40:         Select Case intDatabase
                ' Access only: the Sample location is looked up only when rstAccounts is open,
                ' starting from the first record and searching forward; EOF after Find means no
                ' match. SQL Server needs nothing here because its connection is built later from
                ' rsttblSystemPersistent.
                Case 1
                    'MS ACCESS
42:                 If rstAccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then
44:                     rstAccounts.MoveFirst()
46:                     rstAccounts.Find("Name='Sample'", , SearchDirectionEnum.adSearchForward, Type.Missing)
48:                     If rstAccounts.EOF Then
50:                         MessageBox.Show("Could not find the Sample Account.")
52:                         Cursor = Cursors.Default
54:                         Exit Sub
56:                     Else
58:                         strsamplelocation = rstAccounts.Fields("Location").Value
60:                     End If
62:                 End If
64:             Case 2
                    'SQL SERVER
66:         End Select
68:         If bolABAAutomated Then
70:             Call ABADownloadFile()
72:         Else
74:             dlgABAUpdateFile = OpenFileDialog1.ShowDialog
76:             If dlgABAUpdateFile = DialogResult.OK Then
78:                 strTSABALocation = OpenFileDialog1.FileName
80:                 If InStr(strTSABALocation, "TSABA.txt", CompareMethod.Text) = 0 Then
82:                     MessageBox.Show("Please select the TSABA.txt Update listing file.", "Invalid File Selected")
84:                     Exit Sub
86:                 End If
88:                 strTSABAParentDir = System.IO.Directory.GetParent(strTSABALocation).ToString
90:             Else
92:                 Exit Sub
94:             End If
96:             Me.Refresh()
98:         End If
100:        If boloktodownload Then
102:            Call ABAParseAndUpdateDB()
104:        Else
106:        End If
108:        Button2_Click(sender, e)
110:    Catch ex As Exception
112:        MsgBox(strGlobalErrorString & vbCrLf _
        & "Procedure: PRINEREX.frmABAUpdate.Button1_Click " & vbCrLf _
        & Err.Description & vbCrLf _
        & "Error Number: " & Err.Number & vbCrLf _
        & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
114:    End Try
    End Sub

    ''' <summary>
    ''' Closes the form; it is also called at the end of Button1_Click, so any run that gets that
    ''' far closes the form, including runs whose parse step reported an error in its own handler.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
116:    Try
118:        Me.Close()
120:    Catch ex As Exception
122:        MsgBox(strGlobalErrorString & vbCrLf _
             & "Procedure: PRINEREX.frmABAUpdate.Button2_Click " & vbCrLf _
             & Err.Description & vbCrLf _
             & "Error Number: " & Err.Number & vbCrLf _
             & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
124:    End Try
    End Sub

    ''' <summary>
    ''' Sets the instructions and the update button image for the automated (download) or manual
    ''' (file pick) mode; Button2 and the progress group stay hidden until work starts.
    ''' </summary>
    Private Sub frmABAUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
126:    Try
128:        Label1.Text = "Click the Update button below to update your ABA Number listing.  This process will update the listing for all accounts." & vbCrLf & vbCrLf & "This may take a few minutes depending on your internet connection."
130:        Button2.Visible = False
132:        GroupBox1.Visible = False

134:        If bolABAAutomated Then
136:            cmdABAUpdate.Appearance.Image = My.Resources.folder_down_128
138:        Else
140:            Label1.Text = "Click the Update button to: " & vbCrLf & "1) Select the ABA Number listing update file received from Fabrikam Data." & vbCrLf & "2) Update the database with the current listing."
142:            cmdABAUpdate.Appearance.Image = My.Resources.folder_128
144:        End If

146:    Catch ex As Exception
148:        MsgBox(strGlobalErrorString & vbCrLf _
             & "Procedure: PRINEREX.frmABAUpdate.frmABAUpdate_Load " & vbCrLf _
             & Err.Description & vbCrLf _
             & "Error Number: " & Err.Number & vbCrLf _
             & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
150:    End Try
    End Sub

    ''' <summary>
    ''' Forwards to Button1_Click, so this button and Button1 share one flow.
    ''' </summary>
    Private Sub cmdABAUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdABAUpdate.Click
152:    Try
154:        Call Button1_Click(sender, e)
156:    Catch ex As Exception
158:        MsgBox(strGlobalErrorString & vbCrLf _
               & "Procedure: PRINEREX.frmABAUpdate.cmdABAUpdate_Click " & vbCrLf _
               & Err.Description & vbCrLf _
               & "Error Number: " & Err.Number & vbCrLf _
               & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
160:    End Try
    End Sub
    ''' <summary>
    ''' Step 1 of 3: logs on with the IPWorks Ftp component and streams the remote TSABA.txt into
    ''' globalstrdefaultdirVB\Data. FileMode.Create overwrites any earlier copy, and
    ''' ABAParseAndUpdateDB later reads that copy in automated mode. The process-wide current
    ''' directory is changed to that folder as a side effect.
    ''' </summary>
    Public Sub ABADownloadFile()
162:    Try
164:        Me.Cursor = Cursors.WaitCursor
166:        boloktodownload = True
168:        Label2.Text = "Download Progress"
170:        UltraPictureBox1.Image = My.Resources.ftp_128
172:        GroupBox1.Visible = True
174:        GroupBox1.Text = "Step 1 of 3"
176:        UltraProgressBar1.Minimum = 0
178:        UltraProgressBar1.Maximum = 100
180:        Me.Refresh()
182:        Ftp1.RemoteHost = "ftp.fabrikam.example"
184:        Ftp1.User = "<ftp-user>"
186:        Ftp1.Password = "<ftp-password>"
188:        Dim fs As System.IO.FileStream
            ' Only IPWorks errors from Logon are handled here; the contact page is opened and
            ' parsing is blocked. Other exceptions reach the outer Catch.
            Try
190:            Ftp1.Logon()
192:        Catch ex As IPWorksException
194:            MessageBox.Show("An Error occurred while connecting to the server.  Please contact us on the webpage that opens for assistance", "FTP Connection Failure")
196:            Cursor = Cursors.Default
198:            Process.Start("iexplore.exe", "http://www.fabrikam.example/contact-us/index.aspx")
                ' Tells Button1_Click to skip the parse; Button1_Click still goes on to close the
                ' form.
                boloktodownload = False
200:            Exit Sub
202:        End Try
204:        Ftp1.ListDirectoryLong()
206:        System.IO.Directory.SetCurrentDirectory(globalstrdefaultdirVB & "\Data")
208:        fs = New System.IO.FileStream(System.IO.Directory.GetCurrentDirectory() & System.IO.Path.DirectorySeparatorChar & "TSABA.txt", System.IO.FileMode.Create)
            ' Finally closes the file stream even when Download or Logoff throws, so the file
            ' handle is released; a partly written TSABA.txt can remain on disk.
            Try
210:            Ftp1.SetDownloadStream(fs)
212:            Ftp1.RemoteFile = "TSABA.txt"
214:            Ftp1.Download()
216:            Ftp1.Logoff()
            Finally
218:            fs.Close()
            End Try
220:        Ftp1.Dispose()

222:        CheckBox1.Checked = True
224:    Catch ex As Exception
226:        MsgBox(strGlobalErrorString & vbCrLf _
          & "Procedure: PRINEREX.frmABAUpdate.ABADownloadFile " & vbCrLf _
          & Err.Description & vbCrLf _
          & "Error Number: " & Err.Number & vbCrLf _
          & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            ' Any other failure in the download also blocks the parse step.
            boloktodownload = False
228:    End Try
    End Sub
    ''' <summary>
    ''' Steps 2 and 3. It reads TSABA.txt through the Jet text driver: HDR=Yes in automated mode
    ''' treats the first line as column names, HDR=No in manual mode treats it as data. It then
    ''' opens the Sample database, starts a transaction and deletes every tblabanumbers2 row. Each
    ''' text row is copied as a new DataRow, the rows are inserted with the adapter, the last-update
    ''' date is stamped, and the work is committed. Any exception before the commit leaves it
    ''' uncommitted, and the Finally block closes the connection, which rolls the pending
    ''' transaction back.
    ''' </summary>
    Public Sub ABAParseAndUpdateDB()
230:    Try
232:        Dim textConnection As OleDbConnection
234:        If bolABAAutomated Then
236:            textConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & _
                      globalstrdefaultdirVB & "\Data\" & _
                      ";Extended Properties=""text;HDR=Yes;FMT=Delimited""")
238:        Else
240:            GroupBox1.Visible = True
242:            CheckBox1.Enabled = False
244:            CheckBox2.Checked = False
246:            CheckBox3.Checked = False
248:            UltraProgressBar1.Value = 0
250:            Me.Refresh()
252:            intABAupdatecounter = 1
254:            If System.IO.File.Exists(strTSABAParentDir & "\" & "TSABA.txt") Then
256:                textConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & strTSABAParentDir & "\" & ";Extended Properties=""text;HDR=No;FMT=Delimited""")
258:            Else
260:                MessageBox.Show("We were unable to locate the TSABA.txt file required for the ABA Update process.  Please re-select the file and try again", "File not found")
262:                Exit Sub
264:            End If
266:        End If
268:        Dim textAdapter As New OleDbDataAdapter("SELECT * FROM TSABA.txt", textConnection)
270:        Dim textTable As New System.Data.DataTable()
272:        UltraPictureBox1.Image = My.Resources.relation_config_128
274:        Label2.Text = "Formatting Progress"
276:        GroupBox1.Text = "Step 2 of 3"
278:        Me.Refresh()
280:        textAdapter.Fill(textTable)

282:        UltraProgressBar1.Value = 0
284:        UltraProgressBar1.ResetAppearance()
286:        UltraProgressBar1.Minimum = 0
288:        UltraProgressBar1.Maximum = 100

            ' Each text row fills one new table row: text column k goes to table column k + 1 for
            ' k from 0 to 15, and column 0 is left unset. The file therefore needs at least 16
            ' columns and the table at least 17.
            Dim drowtotal As DataRow
290:        Select Case intDatabase
                ' Access: the delete and the select share cmdaba and its transaction, so Fill
                ' returns no rows after the delete. FillSchema supplies the column structure and
                ' keys that the command builder needs.
                Case 1
                    'MS ACCESS
292:                cnnaba.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strsamplelocation & ";Jet OLEDB:Database Password=<db-password>"
294:                cnnaba.Open()
296:                cmdaba.Connection = cnnaba
                    ' The delete, the select and the later date update all run on this command
                    ' inside one transaction, committed only at the end.
                    cmdaba.Transaction = cnnaba.BeginTransaction()
298:                cmdaba.CommandText = "Delete * from tblAbaNumbers2"
300:                cmdaba.ExecuteNonQuery()
302:                cmdaba.CommandText = "Select * from tblabanumbers2"
304:                daaba.SelectCommand = cmdaba
306:                Me.Refresh()
308:                daaba.FillSchema(dsaba, SchemaType.Source)
310:                cmdbld = New OleDbCommandBuilder(daaba)
312:                daaba.Fill(dsaba)
314:            Case 2
                    'MS SQL SERVER
316:                strSQLDataSource = rsttblSystemPersistent.Fields("fldSQLServername").Value & ""
318:                If rsttblSystemPersistent.Fields("fldSQLServer_MSDE").Value = True Then
320:                    strSQLUserID = "sa"
322:                    strSQLPassword = "<sa-password>"
324:                ElseIf Len(rsttblSystemPersistent.Fields("fldSQLServerID").Value) > 0 Then
326:                    strSQLUserID = rsttblSystemPersistent.Fields("fldSQLServerID").Value & ""
328:                    Dim decobj As New CryptKeeper
330:                    strSQLPassword = rsttblSystemPersistent.Fields("fldServerEncryptedPassword").Value
332:                    strSQLPassword = decobj.Decrypt(strSQLPassword)
334:                Else
336:                    bolsspi = True
338:                End If
340:                If bolsspi = False Then
342:                    connstr = "Data Source=" & strSQLDataSource & ";Initial Catalog=Sample" & ";User ID=" & strSQLUserID & ";Password=" & strSQLPassword
344:                Else
346:                    connstr = "Data Source=" & strSQLDataSource & ";Initial Catalog=Sample" & ";Integrated Security=SSPI"
348:                End If
350:                cnnabasql.ConnectionString = connstr
352:                cnnabasql.Open()
354:                cmdabasql.Connection = cnnabasql
                    ' SQL Server: the login comes from rsttblSystemPersistent. An MSDE install
                    ' uses sa, a stored ID uses the password decrypted with CryptKeeper, and
                    ' otherwise bolsspi selects integrated security. The catalog is always Sample.
                    ' No FillSchema runs here; Fill alone defines the table columns.
                    cmdabasql.Transaction = cnnabasql.BeginTransaction()
356:                cmdabasql.CommandType = CommandType.Text
358:                cmdabasql.CommandText = "Delete from tblabanumbers2"
360:                cmdabasql.ExecuteNonQuery()
362:                cmdabasql.CommandText = "Select * from tblabanumbers2"
364:                daabasql.SelectCommand = cmdabasql
366:                Me.Refresh()
368:                cmdbldsql = New SqlClient.SqlCommandBuilder(daabasql)
370:                daabasql.Fill(dsaba)
372:        End Select

374:        intABAprogcounter = 1
376:        intABAProgDividend = textTable.Rows.Count
378:        intABAProgDivisor = Math.Max(1, CInt(intABAProgDividend / 100))
380:
382:        For Each drowtotal In textTable.Rows
384:
386:            Dim NewRow As DataRow = dsaba.Tables(0).Rows.Add()
388:            NewRow(1) = drowtotal(0)
390:            NewRow(2) = drowtotal(1)
392:            NewRow(3) = drowtotal(2)
394:            NewRow(4) = drowtotal(3)
396:            NewRow(5) = drowtotal(4)
398:            NewRow(6) = drowtotal(5)
400:            NewRow(7) = drowtotal(6)
402:            NewRow(8) = drowtotal(7)
404:            NewRow(9) = drowtotal(8)
406:            NewRow(10) = drowtotal(9)
408:            NewRow(11) = drowtotal(10)
410:            NewRow(12) = drowtotal(11)
412:            NewRow(13) = drowtotal(12)
414:            NewRow(14) = drowtotal(13)
416:            NewRow(15) = drowtotal(14)
418:            NewRow(16) = drowtotal(15)
420:            intABADivRemResult = Math.DivRem(intABAprogcounter, intABAProgDivisor, intABAProgRemainder)
422:            Select Case intABAProgRemainder
                    ' Advances the bar on every row whose number is a multiple of the divisor; for
                    ' 150 rows, CInt(1.5) rounds to 2, so rows 2, 4 … 150 give 75 steps, and for
                    ' 50 rows CInt(0.5) is 0, Math.Max makes it 1, and there are 50 steps.
                    Case 0
424:                    UltraProgressBar1.IncrementValue(1)
426:                Case Else
428:            End Select
                ' Incremented after the check, so the first row is tested as number 1.
                intABAprogcounter = intABAprogcounter + 1
430:        Next
432:        CheckBox2.Checked = True

434:        UltraPictureBox1.Image = My.Resources.database_up_128
436:        GroupBox1.Text = "Step 3 of 3"
438:        Label2.Text = "Update Progress"
440:        Me.Refresh()
442:        UltraProgressBar1.ResetAppearance()
444:        UltraProgressBar1.Value = 0
446:        UltraProgressBar1.Minimum = 0
448:        UltraProgressBar1.Maximum = 100
450:        intABADivisor = Math.Max(1, CInt(dsaba.Tables(0).Rows.Count / 100))
452:        Me.Refresh()
454:        AddHandler daaba.RowUpdated, AddressOf OnRowUpdated
456:        AddHandler daabasql.RowUpdated, AddressOf OnRowUpdatedSQL
458:        Select Case intDatabase
                ' Update(DataSet) inserts every Added row in the default table. Each inserted row
                ' raises RowUpdated on the adapter that runs, so only one of the two handlers
                ' added above fires.
                Case 1
                    'MS ACCESS
460:                daaba.Update(dsaba)
462:            Case 2
                    'MS SQL SERVER
464:                daabasql.Update(dsaba)
466:        End Select
468:        dtabaupdate = Date.Today
470:        dtabaupdate = dtabaupdate.Date
472:        Select Case intDatabase
                ' Records the update date on the sourceseq = 1 row, using the same command and
                ' transaction as the delete, so the date is saved only together with the new rows.
                Case 1
                    'MS ACCESS
474:                cmdaba.CommandType = CommandType.Text
476:                cmdaba.CommandText = "Update tblPersistent2 set fldabalastupdate = ? WHERE sourceseq = 1"
                    ' OleDb binds parameters by position to the ?, so the parameter name here is
                    ' only a label.
                    cmdaba.Parameters.Add("@fldabalastupdate", OleDbType.Date).Value = dtabaupdate
478:                cmdaba.ExecuteNonQuery()
                    ' Commit point for Access; the delete, inserts and date become permanent
                    ' together.
                    cmdaba.Transaction.Commit()
480:            Case 2
                    'MS SQL SERVER
482:                cmdabasql.CommandType = CommandType.Text
484:                cmdabasql.CommandText = "Update tblPersistent2 set fldabalastupdate = @fldabalastupdate WHERE sourceseq = 1"
                    ' SqlClient binds by the @fldabalastupdate name; the value is midnight of
                    ' today.
                    cmdabasql.Parameters.AddWithValue("@fldabalastupdate", dtabaupdate)
486:                cmdabasql.ExecuteNonQuery()
                    ' Commit point for SQL Server, with the same all-or-nothing effect as the
                    ' Access branch.
                    cmdabasql.Transaction.Commit()
488:        End Select
490:        CheckBox3.Checked = True
492:        Label1.Text = "Update Complete"
494:        UltraPictureBox1.Image = My.Resources.database_ok_128
496:        Me.Cursor = Cursors.Default
498:        If textConnection.State <> ConnectionState.Closed Then
500:            textConnection.Close()
502:        End If

504:        If cnnaba.State <> ConnectionState.Closed Then
506:            cnnaba.Close()
508:        End If
510:        If cnnabasql.State <> ConnectionState.Closed Then
512:            cnnabasql.Close()
514:        End If

516:        dsaba = New DataSet
518:        MessageBox.Show("You have successfully updated the ABA Number listing.  This update will apply to all accounts.", "ABA Update Complete")
520:        RaiseEvent frmTransmitNET2(0, "REFRESHP2", "")
522:    Catch ex As Exception
524:        MsgBox(strGlobalErrorString & vbCrLf _
           & "Procedure: PRINEREX.frmABAUpdate.ABAParseAndUpdateDB " & vbCrLf _
           & Err.Description & vbCrLf _
           & "Error Number: " & Err.Number & vbCrLf _
           & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Finally
            ' Runs on success and failure alike; on failure, closing discards the uncommitted
            ' delete and inserts.
            If cnnaba.State <> ConnectionState.Closed Then
                cnnaba.Close()
            End If
            If cnnabasql.State <> ConnectionState.Closed Then
                cnnabasql.Close()
            End If
526:    End Try
    End Sub

    ''' <summary>
    ''' Moves the bar with the FTP transfer; PercentDone runs 0 to 100, which matches the Minimum
    ''' and Maximum set in ABADownloadFile.
    ''' </summary>
    Private Sub Ftp1_OnTransfer(ByVal sender As Object, ByVal e As nsoftware.IPWorks.FTPTransferEventArgs) Handles Ftp1.OnTransfer
528:    Try
530:        UltraProgressBar1.Value = e.PercentDone
532:    Catch ex As Exception
534:        MsgBox(strGlobalErrorString & vbCrLf _
           & "Procedure: PRINEREX.frmABAUpdate.Ftp1_OnTransfer " & vbCrLf _
           & Err.Description & vbCrLf _
           & "Error Number: " & Err.Number & vbCrLf _
           & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
536:    End Try
    End Sub
    ''' <summary>
    ''' Per-row progress for the Access insert. When the counter reaches the row total, the bar is
    ''' set to 100 to hide rounding gaps. Otherwise it adds 1% on multiples of intABADivisor. For
    ''' 150 rows the divisor is 2, so rows 2 through 148 give 74 steps and row 150 sets 100.
    ''' </summary>
    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As System.Data.OleDb.OleDbRowUpdatedEventArgs)
538:    Try
540:        Dim modremResult As Integer
542:        Dim modremRemainder As Integer
544:        If intABAupdatecounter = dsaba.Tables(0).Rows.Count Then
546:            UltraProgressBar1.Value = 100
548:        Else
550:            modremResult = Math.DivRem(intABAupdatecounter, intABADivisor, modremRemainder)
552:            Select Case modremRemainder
                    ' A remainder of 0 means the counter is an exact multiple of intABADivisor.
                    Case 0
554:                    UltraProgressBar1.IncrementValue(1)
556:                Case Else
558:            End Select
            End If
560:        intABAupdatecounter = intABAupdatecounter + 1
562:    Catch ex As Exception
564:        MsgBox(strGlobalErrorString & vbCrLf _
                  & "Procedure: PRINEREX.frmABAUpdate.OnRowUpdated " & vbCrLf _
                  & Err.Description & vbCrLf _
                  & "Error Number: " & Err.Number & vbCrLf _
                  & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
566:    End Try
    End Sub
    ''' <summary>
    ''' Same progress rule as OnRowUpdated, for the SQL Server adapter's inserts; both share
    ''' intABAupdatecounter and intABADivisor.
    ''' </summary>
    Private Sub OnRowUpdatedSQL(ByVal sender As Object, ByVal e As System.Data.SqlClient.SqlRowUpdatedEventArgs)
568:    Try
570:        Dim modremResult As Integer
572:        Dim modremRemainder As Integer
574:        If intABAupdatecounter = dsaba.Tables(0).Rows.Count Then
576:            UltraProgressBar1.Value = 100
578:        Else
580:            modremResult = Math.DivRem(intABAupdatecounter, intABADivisor, modremRemainder)
582:            Select Case modremRemainder
                    ' Counter values that are not multiples of intABADivisor leave the bar
                    ' unchanged.
                    Case 0
584:                    UltraProgressBar1.IncrementValue(1)
586:                Case Else
588:            End Select
            End If
590:        intABAupdatecounter = intABAupdatecounter + 1
592:    Catch ex As Exception
594:        MsgBox(strGlobalErrorString & vbCrLf _
                     & "Procedure: PRINEREX.frmABAUpdate.OnRowUpdatedSQL " & vbCrLf _
                     & Err.Description & vbCrLf _
                     & "Error Number: " & Err.Number & vbCrLf _
                     & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
596:    End Try
    End Sub
End Class
