' Handles the form's buttons for downloading, viewing and processing QuickBooks Online
' transactions, running ad-hoc queries, and choosing the bank account. Viewing checks the role's
' permission row and calls cmdDownloadRecords. It then shows the grid and calls
' cmdPopulateTransactions. Processing marks invalid holding rows as DoNotImport, sets
' bolQBOEProcess and closes the form. Settings are kept in ADO recordsets on tblPersistent2 and
' tblPersistent3, which are closed and reopened before each use. Selecting a bank account and
' saving it are linked through bolSelectedAccountActiveSession, so Select must run before Save.
Imports System.Data.SqlClient
Imports System.IO
Imports ADODB
Imports System.Data.OleDb
Imports System.Deployment.Application
Imports System.Data.Odbc


Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads every row of tblPeriods into the "table" table of dsRecords and binds ugQBOE to that
    ''' data set. The recordset is opened keyset/optimistic on cnnhomeADODB, then handed to
    ''' daRecordsbrd, which copies its rows into the named DataTable.
    ''' </summary>
    Private Sub UltraButton1_Click(sender As System.Object, e As System.EventArgs)
        ' errmsg is a breadcrumb rather than a message: it is bumped to a new value before each
        ' step, so when an exception lands in the catch, the last value reached is shown as the
        ' "Line #" and points to the step that failed.
        Dim errmsg As Integer = 1058

        Try

            errmsg = 1060

            Dim rsttblPeriods As New ADODB.Recordset
            errmsg = 1062

            If rsttblPeriods.State <> ADODB.ObjectStateEnum.adStateClosed Then
                errmsg = 1064
                rsttblPeriods.Close()
                errmsg = 1066
            End If

            errmsg = 1068
            rsttblPeriods.Open("SELECT * FROM tblPeriods", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)


            errmsg = 1070
            ' Clearing first stops a repeat click from appending a second copy of the periods to
            ' the rows already in "table"; on the first run the table does not exist yet and Fill
            ' creates it.
            If dsRecords.Tables.Contains("table") Then
                dsRecords.Tables("table").Clear()
            End If
            daRecordsbrd.Fill(dsRecords, rsttblPeriods, "table")

            errmsg = 1072
            ugQBOE.DataSource = dsRecords

            errmsg = 1074
            ugQBOE.DataBind()

            errmsg = 1076

        Catch ex As Exception
            ' The value is copied before errmsg moves on, so the report shows the failing step and
            ' not the catch's own marker.
            Dim intErrLine As Integer = errmsg
            errmsg = 1078
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.UltraButton1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)
            errmsg = 1080

        End Try

    End Sub
    Private Sub cmdDownloadandProcess_Click(sender As System.Object, e As System.EventArgs) Handles cmdDownloadandProcess.Click
        Dim errmsg As Integer = 1082

        Try

            errmsg = 1084

            ' Hands all the work to cmdDownloadRecords; any exception it lets escape is reported
            ' under this handler's name.
            cmdDownloadRecords()

            errmsg = 1086
        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1088
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdDownloadandProcess " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)
            errmsg = 1090

        End Try

    End Sub

    Private Sub frmQuickBooksOnline_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub UltraButton2_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub cmdHeightofPanel_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub cmdChangePanelHeightto100_Click(sender As System.Object, e As System.EventArgs) Handles cmdChangePanelHeightto100.Click
        Dim errmsg As Integer = 1092

        Try

            errmsg = 1094

            ' Moves the splitter of SplitContainer1 to 100 pixels from its edge, which resizes
            ' both panels.
            SplitContainer1.SplitterDistance = 100

            errmsg = 1096
        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1098
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline. " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)

            errmsg = 1100
        End Try
    End Sub

    Private Sub cmdShowWidth_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowWidth.Click
    End Sub

    Private Sub cmdChangewidth_Click(sender As System.Object, e As System.EventArgs) Handles cmdChangewidth.Click
        Dim errmsg As Integer = 1102

        Try

            errmsg = 1104

            ' Sets the form's total width to 950 pixels and leaves its height and position as they
            ' are.
            Me.Width = 950

            errmsg = 1106
        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1108
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline. " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)

            errmsg = 1110
        End Try

    End Sub

    Private Sub cmdHeightofPanel_Click_1(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Finalizes the selected transactions and closes the form. It refuses to run when
    ''' intCountTotal is 0 and may redirect to setup when header info looks missing. It then marks
    ''' invalid holding rows as DoNotImport, raises bolQBOEProcess and may prepare email details
    ''' before closing.
    ''' </summary>
    Private Sub cmdProcess_Click(sender As System.Object, e As System.EventArgs) Handles cmdProcess.Click
        Dim errmsg As Integer = 1112

        Try
            errmsg = 1114

            ' intCountTotal is shared form state; zero means nothing valid is selected, so nothing
            ' is written and the form stays open.
            If intCountTotal = 0 Then
                errmsg = 1116
                MessageBox.Show("No valid records selected.")
                errmsg = 1118
                Exit Sub
            End If

            errmsg = 1122
            ' For database type 2 the session check DidAnotherUserLogin runs before any write.
            If intDatabase = 2 Then
                errmsg = 1124
                DidAnotherUserLogin()
                errmsg = 1126
            End If

            errmsg = 1128
            If (intBR1_BPP2_ACH3 = 3) = True Then
                errmsg = 1130
                ' Answering Yes switches to the Settings tab and its ACH File Setup sub-tab and
                ' stops without writing; No falls through, and processing continues with the
                ' header info still missing.
                If bolDisplaylblMissingHeaderInfo = True Then
                    errmsg = 1132
                    msgReturn = MsgBox("It doesn't appear that you've entered your setup information." & vbCrLf & vbCrLf & "This is ok for internal testing, but you'll need to enter it prior to sending it to your bank." & vbCrLf & vbCrLf & "Would you like to enter it now?" & vbCrLf & vbCrLf & "Yes - Go to Setup" & vbCrLf & "No - Continue and create file", vbYesNo, "Go to Setup? (yes recommended)")
                    errmsg = 1134
                    If msgReturn = vbYes Then
                        errmsg = 1136
                        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
                        errmsg = 1138
                        UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("ACH File Setup")
                        errmsg = 1140
                        Exit Sub
                    End If
                    errmsg = 1144
                End If
                errmsg = 1146
            End If

            errmsg = 1148
            Dim command1 As New OleDbCommand
            errmsg = 1150
            Dim command3 As New OleDbCommand

            errmsg = 1152
            ' Both updates run only when intBR1_BPP2_ACH3 is 3. Rows flagged PriorInvalid, then
            ' rows flagged NotOnFile_Invalid, get DoNotImport set to True; a row carrying both
            ' flags is simply set twice.
            If intBR1_BPP2_ACH3 = 3 Then
                errmsg = 1154
                strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.DoNotImport = True WHERE(((tblHoldingGLIntegration.PriorInvalid) = True))"

                errmsg = 1156
                Select Case intDatabase
                    Case 1
                        errmsg = 1158
                    Case 2
                        errmsg = 1160
                        ' For type 2 the whole statement is lowercased and the words false and
                        ' true become 0 and 1, so "... DoNotImport = True WHERE(((...PriorInvalid)
                        ' = True))" becomes "... donotimport = 1 where(((...priorinvalid) = 1))".
                        ' Table and column names are lowercased too. Type 1 sends the text
                        ' unchanged.
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        errmsg = 1162
                        strSQL = Replace(LCase(strSQL), "true", 1)
                        errmsg = 1164
                End Select

                errmsg = 1166
                ' Type 1 runs through a fresh command on cnnhomebrd. Any other type reuses the
                ' shared command2 on cnnhome, with its type, connection and text reset each time
                ' so no earlier settings carry over.
                If intDatabase = 1 Then
                    errmsg = 1168
                    command1.Connection = cnnhomebrd
                    errmsg = 1170
                    command1.CommandText = strSQL
                    errmsg = 1172
                    command1.ExecuteNonQuery()
                    errmsg = 1174
                Else
                    errmsg = 1176
                    command2.CommandType = CommandType.Text
                    errmsg = 1178
                    command2.Connection = cnnhome
                    errmsg = 1180
                    command2.CommandText = strSQL
                    errmsg = 1182
                    command2.ExecuteNonQuery()
                    errmsg = 1184
                End If

                errmsg = 1186
                ' Applies the same conversion and dispatch as the first update to
                ' NotOnFile_Invalid; command3 serves the type 1 path and command2 is reused
                ' otherwise.
                strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.DoNotImport = True WHERE(((tblHoldingGLIntegration.NotOnFile_Invalid) = True))"

                errmsg = 1188
                Select Case intDatabase
                    Case 1
                        errmsg = 1190
                    Case 2
                        errmsg = 1192
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        errmsg = 1194
                        strSQL = Replace(LCase(strSQL), "true", 1)
                        errmsg = 1196
                End Select

                errmsg = 1198
                If intDatabase = 1 Then
                    errmsg = 1200
                    command3.Connection = cnnhomebrd
                    errmsg = 1202
                    command3.CommandText = strSQL
                    errmsg = 1204
                    command3.ExecuteNonQuery()
                    errmsg = 1206
                Else
                    errmsg = 1208
                    command2.CommandType = CommandType.Text
                    errmsg = 1210
                    command2.Connection = cnnhome
                    errmsg = 1212
                    command2.CommandText = strSQL
                    errmsg = 1214
                    command2.ExecuteNonQuery()
                    errmsg = 1216
                End If
                errmsg = 1218

            End If

            errmsg = 1220
            ' Set only after both updates succeed; an exception in either jumps to the catch,
            ' leaving the flag unset and the form open.
            bolQBOEProcess = True


            errmsg = 1222

            If intBR1_BPP2_ACH3 = 3 Then
                errmsg = 1224
                ' The shared recordset is closed and reopened so it reads the current settings.
                ' Any pending edit is cancelled first so the close does not meet an unsaved
                ' change, and that edit is discarded.
                If rsttblPersistent2.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    errmsg = 1226
                    If rsttblPersistent2.EditMode = ADODB.EditModeEnum.adEditInProgress Then
                        errmsg = 1228
                        rsttblPersistent2.CancelUpdate()
                        errmsg = 1230
                    End If

                    errmsg = 1232
                    rsttblPersistent2.Close()
                    errmsg = 1234
                End If

                errmsg = 1236
                rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                errmsg = 1238
                ' cmdPopulateEmailDetails runs only when the email-recipients field is True;
                ' otherwise nothing extra happens before the form closes.
                If rsttblPersistent2.Fields("fldEmail_ACH_Recipients_Active").Value = True Then
                    errmsg = 1240
                    cmdPopulateEmailDetails()
                    errmsg = 1242
                Else
                    errmsg = 1244
                End If
                errmsg = 1246
            End If

            errmsg = 1248
            ' Closing is the last step on success; the earlier exits (no records, or Yes to setup)
            ' leave the form open.
            Me.Close()
            errmsg = 1250

        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1252
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdProcess_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)
            errmsg = 1254

        End Try

    End Sub

    Private Sub frmQuickBooksOnline_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

    End Sub

    ''' <summary>
    ''' Shows the transactions view. After the session check, users under access control must pass
    ''' the disablefeature5 permission. Records are then downloaded, the toolbar, grid and bottom
    ''' panel are made visible, and cmdPopulateTransactions fills them.
    ''' </summary>
    Private Sub cmdViewTransactions_Click(sender As System.Object, e As System.EventArgs) Handles cmdViewTransactions.Click
        Dim errmsg As Integer = 1256

        Try

            errmsg = 1258

            If intDatabase = 2 Then
                errmsg = 1260
                DidAnotherUserLogin()
                errmsg = 1262
            End If

            errmsg = 1264
            If bolUsingUACSecurity = True Then
                errmsg = 1266
                Select Case intDatabase
                    Case 1
                        errmsg = 1268
                        ' Clearing the data set before Fill leaves Tables(0) holding only this
                        ' query's rows, so Rows(0) is the current role's entry.
                        dsCheckSecurityPermissions.Clear()

                        errmsg = 1270
                        'Get disable features permission 
                        cmdCheckSecurityBRD.Connection = cnnhomebrd

                        errmsg = 1272
                        ' The ? placeholder is matched by position to the one parameter added
                        ' next; & "" turns a Nothing role name into an empty string so a value is
                        ' always bound.
                        cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = ?"
                        cmdCheckSecurityBRD.Parameters.Clear()
                        cmdCheckSecurityBRD.Parameters.AddWithValue("@fldGroupName", strVB6RoleName & "")

                        errmsg = 1274
                        daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD

                        errmsg = 1276
                        daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)

                        errmsg = 1278
                        ' A False in disablefeature5 denies access and exits before the wait
                        ' cursor is set. If no row exists for the role, Rows(0) throws and the
                        ' catch shows the error box instead of the permission message.
                        If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature5") = False Then
                            errmsg = 1280
                            MessageBox.Show("You do not have appropriate permissions to import." & vbCrLf & "(Ledgerline Access Control - located in the Settings tab)", "Permission Denied")
                            errmsg = 1282
                            Exit Sub
                        End If

                        errmsg = 1286
                        ' disablefeature5
                        errmsg = 1288

                    Case 2
                        errmsg = 1290
                        dsCheckSecurityPermissions.Clear()

                        errmsg = 1292
                        'Get disable features permission 
                        cmdCheckSecurityPermissions.Connection = cnnhome

                        errmsg = 1294
                        ' Runs the same check through cnnhome, with the role bound to the named
                        ' @fldGroupName placeholder; only the wording of the denial message
                        ' differs.
                        cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = @fldGroupName"
                        cmdCheckSecurityPermissions.Parameters.Clear()
                        cmdCheckSecurityPermissions.Parameters.AddWithValue("@fldGroupName", strVB6RoleName & "")

                        errmsg = 1296
                        daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

                        errmsg = 1298
                        daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)

                        errmsg = 1300
                        If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature5") = False Then
                            errmsg = 1302
                            MessageBox.Show("You do not have appropriate permission to import." & vbCrLf & "(Ledgerline Access Control - located in the Settings tab)", "Permission Denied")
                            errmsg = 1304
                            Exit Sub
                        End If
                        errmsg = 1308
                        ' disablefeature5
                        errmsg = 1310
                End Select
            End If
            errmsg = 1312
            Cursor.Current = Cursors.WaitCursor

            errmsg = 1314

            cmdDownloadRecords()

            errmsg = 1316
            ' bolStopTransactionProcess is a one-shot stop signal read after the download. When it
            ' is set, it is reset here so the next click starts fresh, the cursor is restored, and
            ' the grid is not shown.
            If bolStopTransactionProcess = True Then
                errmsg = 1318
                bolStopTransactionProcess = False
                errmsg = 1320
                Cursor.Current = Cursors.Default
                errmsg = 1322
                Exit Sub
            End If

            errmsg = 1326
            ToolStrip1.Visible = True
            errmsg = 1328
            ugQBOEMain.Visible = True
            errmsg = 1330
            pnlBottom.Visible = True
            errmsg = 1332
            chkHideProcessedTransactions.Visible = True

            errmsg = 1334
            ' Both flags are reset to False before populating, so each view starts from the same
            ' state however the previous one ended.
            bolSkipMarkingProcess = False
            errmsg = 1336
            bolDisplayField_DoNotImport = False

            errmsg = 1338
            cmdPopulateTransactions()


            errmsg = 1340
            Cursor.Current = Cursors.Default

            errmsg = 1342
            ' LCase makes the match case-insensitive, so "Sample" or "SAMPLE" both trigger the
            ' check; the message only warns and the view stays open.
            If LCase(straccountname) = "sample" Then
                errmsg = 1344
                If GlobalSampleQBOE_SwitchedSampleProducts = True Then
                    errmsg = 1346
                    MessageBox.Show("It appears that you've been working with another product line in the 'Sample' account." & vbCrLf & vbCrLf & "Please close the software and re-enter to initialize this account if you want to create a transmission file.")
                    errmsg = 1348
                End If
                errmsg = 1350
            End If

            errmsg = 1352
        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1354
            ' The cursor is restored in the catch as well, since the wait cursor may already be
            ' showing when the failure happens.
            Cursor.Current = Cursors.Default
            errmsg = 1356
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdViewTransactions_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)
            errmsg = 1358

        End Try

    End Sub

    ''' <summary>
    ''' Runs the query typed in txtQuery against QuickBooks Online through the CData provider and
    ''' shows the result in ugQBOE. Connection settings are rebuilt from tblPersistent3 on every
    ''' click. The stored access token is decrypted with CryptKeeper, and the refresh token is added
    ''' when allowed and present. The company id comes from the sample recordset or the persisted
    ''' record.
    ''' </summary>
    Private Sub cmdRun_Click_1(sender As System.Object, e As System.EventArgs) Handles cmdRun.Click
        Dim errmsg As Integer = 1360

        Try

            errmsg = 1362
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
                errmsg = 1364
                rsttblPersistent3.Close()
                errmsg = 1366
            End If

            errmsg = 1368
            ' Reopened on each run so tokens or a company id saved since the last run are picked
            ' up.
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            errmsg = 1370
            Dim connStringBuilder As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder()
            errmsg = 1372
            connStringBuilder.Offline = False

            errmsg = 1374
            Dim crypt As New CryptKeeper


            errmsg = 1376
            ' & "" turns a Null field into an empty string before it is decrypted.
            strEncryption3Text44 = rsttblPersistent3.Fields("fldPers3Memo01").Value & ""
            errmsg = 1378
            connStringBuilder.OAuthAccessToken = crypt.Decrypt(strEncryption3Text44)

            errmsg = 1380
            ' With bolSuppressTokenRefresh True no refresh token is set. Otherwise an empty stored
            ' value is skipped, and only a non-empty one is decrypted and applied.
            If bolSuppressTokenRefresh = False Then

                errmsg = 1382
                strEncryption3Memo02 = rsttblPersistent3.Fields("fldPers3Memo02").Value & ""

                errmsg = 1384
                If Len(strEncryption3Memo02) < 1 Then
                    errmsg = 1386
                Else
                    errmsg = 1388
                    connStringBuilder.OAuthRefreshToken = crypt.Decrypt(strEncryption3Memo02)
                    errmsg = 1390
                End If
                errmsg = 1392
            End If

            errmsg = 1394
            connStringBuilder.OAuthClientId = OAuthClientId
            errmsg = 1396
            connStringBuilder.OAuthClientSecret = OAuthClientSecret

            errmsg = 1398
            ' When boloAuth_Old_Curent is True the callback is left unset and the provider's
            ' default applies; otherwise OAuthCallBackRedirect is used.
            If boloAuth_Old_Curent = True Then
                errmsg = 1400
                'no need to set it since we're using our default
            Else
                errmsg = 1402
                connStringBuilder.CallbackURL = OAuthCallBackRedirect
                errmsg = 1404
            End If

            errmsg = 1406
            ' The sample recordset is read only when both bolSingle_Multiple_CompanyIDs and
            ' bolUsecnnSample are True; every other combination takes fldPers3Text42 from
            ' tblPersistent3.
            If bolSingle_Multiple_CompanyIDs = True Then
                errmsg = 1408
                If bolUsecnnSample = True Then
                    errmsg = 1410
                    connStringBuilder.CompanyId = rstSample.Fields("fldPers3Text42").Value
                    errmsg = 1412
                Else
                    errmsg = 1414
                    connStringBuilder.CompanyId = rsttblPersistent3.Fields("fldPers3Text42").Value
                    errmsg = 1416
                End If
                errmsg = 1418
            Else
                errmsg = 1420
                connStringBuilder.CompanyId = rsttblPersistent3.Fields("fldPers3Text42").Value
                errmsg = 1422
            End If

            errmsg = 1424
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            errmsg = 1426
            ' Both Using blocks dispose the adapter and the connection even if Fill throws. The
            ' table is bound only after Fill returns, so a failed query leaves the previous grid
            ' contents in place.
            Using conn As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnection(connStringBuilder.ToString())


                errmsg = 1428
                Dim dt As New System.Data.DataTable()


                errmsg = 1430
                Using da As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineDataAdapter(txtQuery.Text, conn)


                    errmsg = 1432
                    da.Fill(dt)


                    errmsg = 1434
                    ugQBOE.DataSource = dt


                    errmsg = 1436
                End Using
                errmsg = 1438
            End Using
            errmsg = 1440
        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1442
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdRun " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)
            errmsg = 1444
        Finally
            errmsg = 1446
            ' Finally restores the normal cursor on success and on failure, after any error box
            ' has been shown.
            Cursor.Current = System.Windows.Forms.Cursors.Default
            errmsg = 1448
        End Try

    End Sub

    ''' <summary>
    ''' Copies sub-items 0, 1 and 2 of the first selected row of ListViewBankAccounts into the
    ''' account, id and prefix boxes. It then sets bolSelectedAccountActiveSession, which
    ''' cmdSaveBankAccountID requires before it saves. Any further selected rows are ignored.
    ''' </summary>
    Private Sub cmdSelectBankAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectBankAccount.Click
        Dim errmsg As Integer = 1450

        Try

            errmsg = 1452
            If intDatabase = 2 Then
                errmsg = 1454
                DidAnotherUserLogin()
                errmsg = 1456
            End If

            errmsg = 1458
            If ListViewBankAccounts.SelectedItems.Count > 0 Then
                errmsg = 1460
                txtBankAccount.Text = ListViewBankAccounts.SelectedItems(0).SubItems(0).Text
                errmsg = 1462
                txtBankID.Text = ListViewBankAccounts.SelectedItems(0).SubItems(1).Text
                errmsg = 1464
                txtAccountNumPrefix.Text = ListViewBankAccounts.SelectedItems(0).SubItems(2).Text
                errmsg = 1466
                bolSelectedAccountActiveSession = True
                errmsg = 1468
            Else
                errmsg = 1470
                MessageBox.Show("Please select an item")
                errmsg = 1472
            End If
            errmsg = 1474
        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1476
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdSelectBankAccount " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)
            errmsg = 1478

        End Try

    End Sub

    ''' <summary>
    ''' Saves the chosen account into fldPers3Text46, fldPers3Text47 and fldPers3Text54 of
    ''' tblPersistent3. The flag set by cmdSelectBankAccount is cleared right after it is checked,
    ''' so every save needs a fresh Select, even when the save that follows fails.
    ''' </summary>
    Private Sub cmdSaveBankAccountID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveBankAccountID.Click
        Dim errmsg As Integer = 1480

        Try

            errmsg = 1482
            If intDatabase = 2 Then
                errmsg = 1484
                DidAnotherUserLogin()
                errmsg = 1486
            End If

            errmsg = 1488
            If bolSelectedAccountActiveSession = True Then
                errmsg = 1490
            Else
                errmsg = 1492
                MessageBox.Show("Please select an account first")
                errmsg = 1494
                Exit Sub
            End If


            errmsg = 1498
            bolSelectedAccountActiveSession = False


            errmsg = 1500
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
                errmsg = 1502
                rsttblPersistent3.Close()
                errmsg = 1504
            End If

            errmsg = 1506
            ' Reopening gives a current keyset; the three values are written to the first record,
            ' where Open leaves the cursor, and Update commits them.
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            errmsg = 1508
            rsttblPersistent3.Fields("fldPers3Text46").Value = txtBankAccount.Text
            errmsg = 1510
            rsttblPersistent3.Fields("fldPers3Text47").Value = txtBankID.Text
            errmsg = 1512
            ' & "" guards the prefix only; the other two fields take the text box values as they
            ' are.
            rsttblPersistent3.Fields("fldPers3Text54").Value = txtAccountNumPrefix.Text & ""
            errmsg = 1514
            rsttblPersistent3.Update()

            errmsg = 1516
            MessageBox.Show("Saved")
            errmsg = 1518
            ' After a successful save the view moves to the Transactions tab.
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Transactions")
            errmsg = 1520
        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1522
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdSaveBankAccountID " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)
            errmsg = 1524

        End Try

    End Sub

    Private Sub cmdWhereisCompanyID_LinkClicked_1(ByVal sender As System.Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdWhereisCompanyID.LinkClicked
        Dim errmsg As Integer = 1526

        Try

            errmsg = 1528
            ' Opens the company-id help page with the system's default handler for web addresses;
            ' a failure to launch is reported by the catch.
            System.Diagnostics.Process.Start("http://www.vendor-help.example/Help6PosPay/index.html?finding-company-id.htm")
            errmsg = 1530
        Catch ex As Exception
            Dim intErrLine As Integer = errmsg
            errmsg = 1532
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdWhereisCompanyID " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intErrLine & vbCrLf & strGlobalErrorStringEnd)
            errmsg = 1534

        End Try

    End Sub


End Class
