' Pulls one bank account's activity for a date range from QuickBooks Online through the CData
' provider and stages it in the tblHoldingGLIntegration table. That table lives in a Jet file when
' intDatabase is 1 and in SQL Server otherwise. The method first checks the dates, the stored
' company ID, the chosen bank account and the encrypted OAuth tokens, and offers re-authentication
' and returns when one is missing. It then empties the holding table and appends rows from the
' transaction list report, Purchases, BillPayments, SalesReceipts and Payments. Each row gets
' debit or credit amounts, a parsed check number, a formatted date, a type letter and a key.
Imports System.IO
Imports System.Data.OleDb
Imports ADODB
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports Microsoft.InteropFormTools.FormTools
Imports System.ComponentModel
Imports System.Reflection
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.SupportDialogs
Imports nsoftware.IPWorks
Imports IxraRa.ZenviRio
Imports System.Data.CData
Imports System.Data.CData.QuickBooksOnline
Imports Microsoft.SqlServer.Management.Smo
Imports nsoftware.IPWorksSSH
Imports nsoftware.IPWorksZip
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinPrintPreviewDialog
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Documents.Excel
Imports Infragistics.Shared


Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

#Region "Download Records"


    ''' <summary>
    ''' Takes no arguments and reads everything from the form: the dtQBOEStart and dtQBOEEnd
    ''' pickers, the first row of tblPersistent3, and module-level flags and token strings.
    ''' bolStopTransactionProcess is cleared on entry and set again by the validation and credential
    ''' failures, so afterwards it shows whether those checks stopped the download. The holding rows
    ''' are written through form-level connections, commands, adapters and DataSets: cnnhome,
    ''' command2, daRecords and dsRecords for SQL Server, and cnnhomebrd, commandbrd, daRecordsbrd
    ''' and dsrecordsbrd for Jet.
    ''' </summary>
    Private Sub cmdDownloadRecords()

        ' Set from intBR1_BPP2_ACH3 further down. When True, dates are written day-first and any
        ' row without a usable numeric check number is marked DoNotImport.
        Dim bolQBOisnotUSdate As Boolean

        ' Captured once from the pickers so every query uses the same range. They reach the report
        ' procedure as typed parameters and the entity queries as date text.
        Dim dfrom As Date
        Dim dto As Date


        Dim objectCoName As Object
        Dim qbConnectionString As QuickBooksOnlineConnectionStringBuilder
        ' Only its Decrypt method is used here, to turn the stored access and refresh token
        ' strings into the values handed to the connection builder.
        Dim crypt As Module1.CryptKeeper

        ' Neither builder is read again after it is constructed. Constructing it against the
        ' adapter is what lets each later Update generate the INSERT for newly added rows.
        Dim cbqb As SqlClient.SqlCommandBuilder 'Need this to add batch name
        Dim cbqbOLEDB As OleDb.OleDbCommandBuilder 'Need this to add batch name

        ' Reused for every staged row. It is always created from the DataSet that matches
        ' intDatabase, so it has exactly the columns of the SELECT chosen for that database.
        Dim rowAppended As DataRow

        ' Targets for Double.TryParse on check numbers and amounts. Their values carry over from
        ' row to row, but each is read only right after a successful parse.
        Dim doubleCheckNumber As Double
        Dim doubleAmount As Double

        ' dateTrans serves the transaction list report rows and dateTPC the entity rows. Both are
        ' filled by Date.TryParse, and when parsing fails the code uses Date.Now instead.
        Dim dateTrans As Date
        Dim dateTPC As Date

        ' dtaccounts receives every QBO account for refilling the bank list. dtVendors receives
        ' active vendors only when intNameToUse is above 1, and both the Purchases and
        ' BillPayments loops read it.
        Dim dtaccounts As DataTable
        Dim dtVendors As DataTable

        Try

            ' Reset so a True left by an earlier run does not linger. The validation and
            ' credential failures below set it again before returning.
            bolStopTransactionProcess = False
            ' The picker values are compared with their time parts included. A From date later
            ' than To stops the run before any recordset or connection is touched.
            If dtQBOEStart.Value > dtQBOEEnd.Value Then
                bolStopTransactionProcess = True
                Cursor.Current = Cursors.Default
                System.Windows.Forms.MessageBox.Show("The 'From' date is more current than the 'To' date.  Please revisit.")
                Exit Sub
            End If

            dfrom = dtQBOEStart.Value
            dto = dtQBOEEnd.Value
            Cursor.Current = Cursors.WaitCursor

            ' An open ADODB recordset cannot be opened again, so it is closed first. Its first row
            ' supplies the bank account fields and, for most flag combinations, the token strings.
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then rsttblPersistent3.Close()
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)


            ' When the sample connection is in use, the same table on cnnSampleADODB is opened as
            ' well, and its row supplies the tokens in multiple-company mode.
            If bolUsecnnSample = True Then
                If rstSample.State <> ADODB.ObjectStateEnum.adStateClosed Then rstSample.Close()
                rstSample.Open("SELECT * FROM tblPersistent3", cnnSampleADODB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            End If
            ' Tokens kept only in memory (no database storage) stay as the sign-in left them.
            If bolQBOEUseDatabase_Variable = True Then
                ' Only the combination of multiple-company mode and the sample connection reads
                ' the tokens from rstSample; every other combination reads them from the main
                ' recordset. Appending an empty string turns a DBNull field into an empty string,
                ' so the length checks below see 0 instead of failing.
                If bolSingle_Multiple_CompanyIDs = True Then
                    If bolUsecnnSample = True Then
                        strSamplePers3Memo01 = rstSample.Fields("fldPers3Memo01").Value & ""
                        strSamplePers3Memo02 = rstSample.Fields("fldPers3Memo02").Value & ""
                    Else
                        strPers3Pers3Memo01 = rsttblPersistent3.Fields("fldPers3Memo01").Value & ""
                        strPers3Pers3Memo02 = rsttblPersistent3.Fields("fldPers3Memo02").Value & ""
                    End If
                Else
                    strPers3Pers3Memo01 = rsttblPersistent3.Fields("fldPers3Memo01").Value & ""
                    strPers3Pers3Memo02 = rsttblPersistent3.Fields("fldPers3Memo02").Value & ""
                End If
            End If

            objectCoName = My.Resources.ResourceManager


            ' The company ID string chosen by the two flags must exist and be at least four
            ' characters long. Otherwise the user is asked to authenticate. Yes runs
            ' cmdAuthenticate2_Click_1 directly. No restores the connect-button image, disables
            ' the disconnect label and clears bolLooksConnected_Yes_No. Either way the method
            ' returns without downloading, and the same prompt and outcomes repeat for each
            ' missing credential below.
            If bolSingle_Multiple_CompanyIDs = True Then
                If bolUsecnnSample = True Then
                    If IsDBNull(strSamplePers3Text42) Then
                        bolStopTransactionProcess = True
                        Cursor.Current = Cursors.Default
                        'Code to Authorize
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")

                        If msgReturn = vbYes Then
                            ' The handler is called with empty event data. The download is not
                            ' resumed afterwards, so the user has to start it again once sign-in
                            ' finishes.
                            cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                        Else
                            cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                            lblDisconnect.Enabled = False
                            bolLooksConnected_Yes_No = False
                        End If

                        Exit Sub
                    End If
                    ' Len of an empty string is 0, so a blank ID is caught here along with short
                    ' ones. For example, a three-character "123" fails, while "1234" passes.
                    If Len(strSamplePers3Text42) < 4 Then
                        bolStopTransactionProcess = True
                        Cursor.Current = Cursors.Default

                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")

                        If msgReturn = vbYes Then
                            cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                        Else
                            cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                            lblDisconnect.Enabled = False
                            bolLooksConnected_Yes_No = False
                        End If

                        Exit Sub
                    End If
                Else
                    If IsDBNull(strPers3Pers3Text42) Then
                        bolStopTransactionProcess = True
                        Cursor.Current = Cursors.Default

                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                        If msgReturn = vbYes Then
                            cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                        Else
                            cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                            lblDisconnect.Enabled = False
                            bolLooksConnected_Yes_No = False
                        End If

                        Exit Sub
                    End If
                    If Len(strPers3Pers3Text42) < 4 Then
                        bolStopTransactionProcess = True
                        Cursor.Current = Cursors.Default

                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                        If msgReturn = vbYes Then
                            cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                        Else
                            cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                            lblDisconnect.Enabled = False
                            bolLooksConnected_Yes_No = False
                        End If

                        Exit Sub
                    End If
                End If
            Else
                ' In single-company mode the sample connection is ignored and only the
                ' main-database company ID is checked.
                If IsDBNull(strPers3Pers3Text42) Then
                    bolStopTransactionProcess = True
                    Cursor.Current = Cursors.Default

                    msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                    If msgReturn = vbYes Then
                        cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                    Else
                        cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                        lblDisconnect.Enabled = False
                        bolLooksConnected_Yes_No = False
                    End If

                    Exit Sub
                End If
                If Len(strPers3Pers3Text42) < 4 Then
                    bolStopTransactionProcess = True
                    Cursor.Current = Cursors.Default

                    msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                    If msgReturn = vbYes Then
                        cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                    Else
                        cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                        lblDisconnect.Enabled = False
                        bolLooksConnected_Yes_No = False
                    End If

                    Exit Sub
                End If
            End If

            ' fldPers3Text46 holds the selected QBO bank account name. When it is null, the form
            ' switches to the Settings tab and its Account Settings sub-tab, runs
            ' cmdRefreshList4_Click, and asks the user to pick an account.
            If IsDBNull(rsttblPersistent3.Fields("fldPers3Text46").Value) Then
                bolStopTransactionProcess = True
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
                UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("Account Settings")
                cmdRefreshList4_Click(Nothing, System.EventArgs.Empty)

                Cursor.Current = Cursors.Default
                System.Windows.Forms.MessageBox.Show("Please select an account in QuickBooks Online.")
                Exit Sub
            End If

            ' This catches a saved name that is present but empty, which the DBNull test above
            ' lets through because Len of an empty value is 0.
            If Len(rsttblPersistent3.Fields("fldPers3Text46").Value) < 1 Then
                bolStopTransactionProcess = True
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
                UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("Account Settings")
                cmdRefreshList4_Click(Nothing, System.EventArgs.Empty)

                Cursor.Current = Cursors.Default
                System.Windows.Forms.MessageBox.Show("Please select an account in QuickBooks Online.")
                Exit Sub
            End If
            If 1 = 1 Then

                Cursor.Current = Cursors.WaitCursor

                'Code for connecting
                qbConnectionString = New QuickBooksOnlineConnectionStringBuilder
                ' Offline is False, so the provider queries QBO directly. Location and
                ' CacheLocation both point to the CustomOutput folder under strdefaultdir, which
                ' is where the provider keeps the schema and cache files it writes.
                qbConnectionString.Offline = False
                qbConnectionString.Location = strdefaultdir & "CustomOutput\"
                qbConnectionString.CacheLocation = strdefaultdir & "CustomOutput\"

                crypt = New CryptKeeper
                ' The token strings go through the same presence and four-character checks as the
                ' company ID before decryption. The access token is always placed on the builder.
                ' The refresh token is placed only when refresh is not suppressed and its stored
                ' text is not empty.
                If bolSingle_Multiple_CompanyIDs = True Then
                    If bolUsecnnSample = True Then
                        If IsDBNull(strSamplePers3Memo01) Then
                            bolStopTransactionProcess = True
                            Cursor.Current = Cursors.Default
                            msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical)... or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                            If msgReturn = vbYes Then
                                cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                            Else
                                cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                                lblDisconnect.Enabled = False
                                bolLooksConnected_Yes_No = False
                            End If

                            Exit Sub
                        End If
                        If Len(strSamplePers3Memo01) < 4 Then
                            bolStopTransactionProcess = True
                            Cursor.Current = Cursors.Default
                            msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical)... or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                            If msgReturn = vbYes Then
                                cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                            Else
                                cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                                lblDisconnect.Enabled = False
                                bolLooksConnected_Yes_No = False
                            End If

                            Exit Sub
                        End If
                        ' The stored text is copied into the form-level strEncryption3Text44
                        ' before decrypting, so that field afterwards holds the still-encrypted
                        ' access token used for this run.
                        strEncryption3Text44 = strSamplePers3Memo01 & ""
                        qbConnectionString.OAuthAccessToken = crypt.Decrypt(strEncryption3Text44) 'This is important... but leave "readonly"/"not-changeable"
                        If bolSuppressTokenRefresh = False Then
                            strEncryption3Memo02 = strSamplePers3Memo02 & ""
                            ' An empty refresh token leaves OAuthRefreshToken unset, so the
                            ' builder carries only the access token.
                            If Len(strEncryption3Memo02) < 1 Then
                            Else
                                qbConnectionString.OAuthRefreshToken = crypt.Decrypt(strEncryption3Memo02) 'This is important... but leave "readonly"/"not-changeable"
                            End If
                        End If

                    Else
                        If IsDBNull(strPers3Pers3Memo01) Then
                            bolStopTransactionProcess = True
                            Cursor.Current = Cursors.Default
                            msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical).. or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                            If msgReturn = vbYes Then
                                cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                            Else
                                cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                                lblDisconnect.Enabled = False
                                bolLooksConnected_Yes_No = False
                            End If

                            Exit Sub
                        End If
                        If Len(strPers3Pers3Memo01) < 4 Then
                            bolStopTransactionProcess = True
                            Cursor.Current = Cursors.Default
                            msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical).. or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                            If msgReturn = vbYes Then
                                cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                            Else
                                cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                                lblDisconnect.Enabled = False
                                bolLooksConnected_Yes_No = False
                            End If

                            Exit Sub
                        End If
                        strEncryption3Text44 = strPers3Pers3Memo01 & ""
                        qbConnectionString.OAuthAccessToken = crypt.Decrypt(strEncryption3Text44) 'This is important... but leave "readonly"/"not-changeable"
                        If bolSuppressTokenRefresh = False Then
                            strEncryption3Memo02 = strPers3Pers3Memo02 & ""
                            If Len(strEncryption3Memo02) < 1 Then
                            Else
                                qbConnectionString.OAuthRefreshToken = crypt.Decrypt(strEncryption3Memo02) 'This is important... but leave "readonly"/"not-changeable"
                            End If
                        End If
                    End If
                Else
                    If IsDBNull(strPers3Pers3Memo01) Then
                        bolStopTransactionProcess = True
                        Cursor.Current = Cursors.Default
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical). or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                        If msgReturn = vbYes Then
                            cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                        Else
                            cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                            lblDisconnect.Enabled = False
                            bolLooksConnected_Yes_No = False
                        End If

                        Exit Sub
                    End If
                    If Len(strPers3Pers3Memo01) < 4 Then
                        bolStopTransactionProcess = True
                        Cursor.Current = Cursors.Default
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical). or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                        If msgReturn = vbYes Then
                            cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                        Else
                            cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                            lblDisconnect.Enabled = False
                            bolLooksConnected_Yes_No = False
                        End If

                        Exit Sub
                    End If
                    strEncryption3Text44 = strPers3Pers3Memo01 & ""
                    qbConnectionString.OAuthAccessToken = crypt.Decrypt(strEncryption3Text44)
                    If bolSuppressTokenRefresh = False Then
                        strEncryption3Memo02 = strPers3Pers3Memo02 & ""
                        If Len(strEncryption3Memo02) < 1 Then
                        Else
                            qbConnectionString.OAuthRefreshToken = crypt.Decrypt(strEncryption3Memo02)
                        End If
                    End If
                End If


                ' The client ID and secret are added only when refresh is not suppressed. With
                ' bolSuppressTokenRefresh True, the builder gets neither these credentials nor the
                ' refresh token.
                If bolSuppressTokenRefresh = False Then
                    'Connect with QuickBooks skip if desired (5/16/19)
                    qbConnectionString.OAuthClientId = OAuthClientId
                    qbConnectionString.OAuthClientSecret = OAuthClientSecret

                End If

                ' CallbackURL is set only when boloAuth_Old_Curent is False. The True branch
                ' leaves the builder's default in place.
                If boloAuth_Old_Curent = True Then

                Else
                    qbConnectionString.CallbackURL = OAuthCallBackRedirect
                End If


                ' Text47 is the QBO account ID that filters the four entity queries. The name from
                ' Text46 and the prefix from Text54 are joined later to match the Account column
                ' of report rows.
                strBankAccountName = rsttblPersistent3.Fields("fldPers3Text46").Value
                strBankAccountID = rsttblPersistent3.Fields("fldPers3Text47").Value
                strBankAcctNumPrefix = rsttblPersistent3.Fields("fldPers3Text54").Value & ""

                ' Only mode 2 of intBR1_BPP2_ACH3 switches to day-first dates and the stricter
                ' DoNotImport rule. Modes 1, 3 and any other value keep month-first dates.
                If intBR1_BPP2_ACH3 = 2 Then
                    bolQBOisnotUSdate = True
                Else
                    bolQBOisnotUSdate = False
                End If

                ' The grid is unbound from the old records before the holding table is emptied and
                ' refilled, so it no longer points at data that is about to be replaced.
                daRecordsbrd.Dispose()
                dtableRecords.Dispose()
                Me.ugQBOEMain.DataSource = Nothing

                Try
                    ' For the Jet file, the connection is rebuilt from strdeskaccountpath on every
                    ' run. A failure here opens a help page in the default browser and shows the
                    ' error, but it is not rethrown, so execution continues to the delete below.
                    If intDatabase = 1 Then
                        cnnhomebrd.Close()
                        connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=br!1;"
                        If cnnhomebrd.State <> ConnectionState.Closed Then cnnhomebrd.Close()
                        cnnhomebrd.ConnectionString = connstrbrd
                        cnnhomebrd.Open()
                    End If

                Catch ex As Exception
                    Cursor.Current = Cursors.Default

                    If intDatabase = 1 Then
                        Process.Start("https://help.ledgerline.example/hc/en-us/articles/360033991234")
                        MsgBox("It appears that the data file (brd) may be corrupted.  Please 'Fix' and/or 'Restore' the file using the help page which just opened" & vbCrLf & vbCrLf & "Module: " & "frmQuickBooksOnline" & vbCrLf & "Procedure: " & "cmdDownloadRecords " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
                    Else
                        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdDownloadRecords " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
                    End If

                End Try

                'Clear out temp table
                If intDatabase = 1 Then

                    ' The holding table is emptied before each download, so afterwards it holds
                    ' only this run's rows. Jet accepts the DELETE * form, while SQL Server needs
                    ' a plain DELETE FROM.
                    commandbrd.Connection = cnnhomebrd
                    commandbrd.CommandText = "DELETE * FROM tblHoldingGLIntegration"
                    commandbrd.ExecuteNonQuery()

                Else

                    command2.CommandType = CommandType.Text
                    command2.Connection = cnnhome
                    command2.CommandText = "DELETE FROM tblHoldingGLIntegration"
                    command2.ExecuteNonQuery()

                End If

                'Set Tablename
                If intDatabase = 1 Then
                    ' The Jet SELECT has no [Date] column, so intDateIssueUse becomes 3 and dates
                    ' go into DateUse as Date values. The SQL Server SELECT includes [Date] and
                    ' sets 1, so dates go into Date as formatted text. Writing to Date on a Jet
                    ' row would fail because that column is not in its table.
                    strSQL = "Select text10, fldOriginationAccountText, Text8, Description, Debit, Credit, Text5, Text11, Text18, Amount, CheckNumber, Text9, DateUse, Text12, Text7, AmountUse, DebitUse, CreditUse, CheckUse, DoNotImport, Text14, Text19, Text20, Text21, sourceseq from tblHoldingGLIntegration"
                    intDateIssueUse = 3
                Else
                    strSQL = "Select text10, fldOriginationAccountText, Text8, Description, Debit, Credit, Text5, Text11, Text18, Amount, CheckNumber, Text9, DateUse, Text12, Text7, AmountUse, DebitUse, CreditUse, CheckUse, DoNotImport, Text14, Text19, Text20, Text21, sourceseq, [Date] from tblHoldingGLIntegration"
                    intDateIssueUse = 1
                End If


                'Set dataset
                If intDatabase = 1 Then 'dataset
                    ' Filling from the just-emptied table yields an empty DataTable shaped by the
                    ' SELECT. The OleDbCommandBuilder then supplies the INSERT that each
                    ' daRecordsbrd.Update runs for added rows.
                    commandbrd.Connection = cnnhomebrd
                    commandbrd.CommandType = CommandType.Text
                    commandbrd.CommandText = strSQL
                    dsrecordsbrd = New DataSet
                    daRecordsbrd.SelectCommand = commandbrd

                    daRecordsbrd.Fill(dsrecordsbrd)
                    cbqbOLEDB = New OleDbCommandBuilder(daRecordsbrd)
                Else  'dataset

                    command2.Connection = cnnhome
                    command2.CommandType = CommandType.Text
                    command2.CommandText = strSQL

                    'Start dataadapater

                    dsRecords = New DataSet

                    daRecords.SelectCommand = command2
                    ' FillSchema copies the source table's keys and column constraints into the
                    ' DataTable before Fill. The SqlCommandBuilder then supplies the INSERT that
                    ' each daRecords.Update sends for the rows added below.
                    daRecords.FillSchema(dsRecords, SchemaType.Source)

                    daRecords.Fill(dsRecords)

                    cbqb = New SqlClient.SqlCommandBuilder(daRecords)

                End If  'dataset

                Cursor.Current = Cursors.WaitCursor


                'This worked to get the account(s) in QBO
                Try
                    ' The same flag combination that chose which ID was validated above now
                    ' chooses which ID goes to the provider.
                    If bolSingle_Multiple_CompanyIDs = True Then
                        If bolUsecnnSample = True Then
                            qbConnectionString.CompanyId = strSamplePers3Text42
                        Else
                            qbConnectionString.CompanyId = strPers3Pers3Text42
                        End If
                    Else
                        qbConnectionString.CompanyId = strPers3Pers3Text42
                    End If

                    ' This first connection also tests the credentials. Listing Accounts fails at
                    ' once when the token or company ID is rejected, and the catch below turns any
                    ' such failure into the authenticate prompt.
                    Using conQBO = New QuickBooksOnlineConnection(qbConnectionString.ToString)

                        Cursor.Current = Cursors.WaitCursor
                        dtaccounts = New DataTable

                        Using da As New QuickBooksOnlineDataAdapter("SELECT * FROM Accounts", conQBO)
                            da.Fill(dtaccounts)
                        End Using

                        ' The bank list is rebuilt from scratch. Only accounts whose AccountType
                        ' is exactly "Bank" are added, each with Name, Id and AcctNum, and a
                        ' DBNull AcctNum shows as empty through the appended empty string.
                        ListViewBankAccounts.Items.Clear()
                        For Each account As DataRow In dtaccounts.Rows
                            Dim strThis As String = "" 'Ugh... can be a "loan from bank"... which is type "Bank"
                            strThis = account("AccountType")

                            If strThis = "Bank" Then
                                ListViewBankAccounts.Items.Add(New ListViewItem(New String() {account("Name"), account("Id"), account("AcctNum") & ""}))
                            End If
                        Next

                        ' Custom code 2002 shows the provider connection string built above in a
                        ' message box.
                        If intcustomcode = 2002 Then
                            System.Windows.Forms.MessageBox.Show(conQBO.ConnectionString)
                        End If
                    End Using


                Catch ex As Exception
                    ' Any error while connecting or reading accounts is treated as an
                    ' authentication problem. bolErrorInfoMax_Min decides whether the prompt
                    ' includes the error text or only the short tag "Msg #DR". The run is then
                    ' stopped.
                    Cursor.Current = Cursors.Default
                    If bolErrorInfoMax_Min = True Then
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab)." & vbCrLf & vbCrLf & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl(), MsgBoxStyle.YesNo, "Authenticate?")
                    Else
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab). Msg #DR", MsgBoxStyle.YesNo, "Authenticate?")
                    End If

                    If msgReturn = vbYes Then
                        cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                    Else
                        cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                        lblDisconnect.Enabled = False
                        bolLooksConnected_Yes_No = False
                    End If

                    bolStopTransactionProcess = True
                    Exit Sub
                End Try


                Cursor.Current = Cursors.WaitCursor



                Using conQBO = New QuickBooksOnlineConnection(qbConnectionString.ToString)

                    ' CreateTransactionListReport runs as a stored procedure that builds
                    ' TransactionListReport for dfrom to dto. bolPossibleConnectionIssue is True
                    ' only while it executes, so an exception escaping from this call reaches the
                    ' outer catch marked as a connection failure.
                    Dim cmd1 As New QuickBooksOnlineCommand("CreateTransactionListReport", conQBO)
                    cmd1.CommandType = CommandType.StoredProcedure

                    cmd1.Parameters.Add(New QuickBooksOnlineParameter("@ReportName", "TransactionListReport"))
                    cmd1.Parameters.Add(New QuickBooksOnlineParameter("@StartDate", dfrom))
                    cmd1.Parameters.Add(New QuickBooksOnlineParameter("@EndDate", dto))

                    bolPossibleConnectionIssue = True
                    cmd1.ExecuteNonQuery()
                    bolPossibleConnectionIssue = False

                    ' RESET SCHEMA CACHE makes the provider drop its cached metadata, so the
                    ' SELECT below sees the columns of the report that was just created.
                    Dim cmd2 As New QuickBooksOnlineCommand("RESET SCHEMA CACHE", conQBO)

                    cmd2.ExecuteNonQuery()

                    Dim cmd3 As New QuickBooksOnlineCommand("SELECT * FROM TransactionListReport", conQBO)
                    Dim dt As New DataTable()
                    ' If the report cannot be read, the user is told to exit and re-enter. dt then
                    ' stays empty, so the loop below adds nothing and the method goes on to the
                    ' entity downloads.
                    Try
                        dt.Load(cmd3.ExecuteReader)

                    Catch ex As Exception
                        Cursor.Current = Cursors.Default
                        msgReturn = MsgBox("Initial synchronization successful." & vbCrLf & vbCrLf & "Please exit the software and then re-enter.", MsgBoxStyle.OkCancel, "Please exit the software and then re-enter.")
                        ' Choosing OK shows only the first message. Choosing Cancel adds a second
                        ' message with the error description, number and line.
                        If msgReturn = vbCancel Then
                            MsgBox("Initial synchronization successful.  TransactionListReport rebuilt." & vbCrLf & vbCrLf & "Exit and re-enter to connect." & vbCrLf & Err.Description & vbCrLf & vbCrLf & "ENum: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd, , "Please exit the software and then re-enter.")
                        End If

                    End Try


                    'Download Checks, Credit Cards  11/2/22
                    '***************************************************************************************

                    Dim findaccount As String
                    Dim findaccountname As String = Trim(strBankAccountName)

                    Dim bolIncludethisrecord As Boolean
                    Dim strcheckaccountname As String = ""

                    Dim strTpcNewNum As String
                    Dim strSourceSeq As String
                    Dim strChecknumber As String
                    Dim strdescription As String

                    ' Each report row goes through three tests and, if it passes all of them, is
                    ' mapped onto one new holding row.
                    For Each row As DataRow In dt.Rows

                        bolIncludethisrecord = False
                        strcheckaccountname = ""
                        ' The Account column is read by name. If the column is absent or its value
                        ' is null, the read throws, and the method ends with a message about the
                        ' QBO language, leaving bolStopTransactionProcess False.
                        Try
                            strcheckaccountname = Trim(CStr(row("Account")))
                        Catch ex As Exception

                            MsgBox("It appears that you are using QuickBooks Online (QBO) in a language other than English." & vbCrLf & vbCrLf & "Ledgerline Systems only supports QuickBooks Online (QBO) while QBO is in English.  Please switch QBO to English while working with Ledgerline Systems (you can switch back while not working with Ledgerline Systems)." & vbCrLf & vbCrLf & "Procedure: " & "PRINEREX.frmQuickBooksOnline.cmdDownloadRecords " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
                            Exit Sub

                        End Try

                        ' With prefix "1010" and name "Checking", the target is "1010 Checking".
                        ' With no prefix, Trim turns " Checking" into "Checking". String.Equals
                        ' compares ordinally, so case and inner spacing must match exactly.
                        findaccount = Trim(strBankAcctNumPrefix & " " & findaccountname)

                        ' bolIncludethisrecord works in reverse: True means the row is skipped. A
                        ' row is staged only when its Account equals the target label, its
                        ' Transaction_Type is one of the five payroll or refund spellings listed,
                        ' and its Name is not empty.
                        If String.Equals(strcheckaccountname, findaccount) Then
                        Else

                            bolIncludethisrecord = True

                        End If

                        ' Both paycheck and paycheque spellings, with and without the space, are
                        ' accepted alongside Refund. Any other transaction type from the report is
                        ' skipped.
                        If row("Transaction_Type") = "Payroll Check" Or row("Transaction_Type") = "Pay cheque" Or row("Transaction_Type") = "Paycheck" Or row("Transaction_Type") = "Paycheque" Or row("Transaction_Type") = "Refund" Then
                        Else
                            bolIncludethisrecord = True
                        End If


                        If Len(row("Name")) < 1 Then
                            bolIncludethisrecord = True
                        End If

                        If bolIncludethisrecord = True Then
                            'No commands... we are skipping record
                        Else
                            ' The new row comes from the DataSet for the active database, so its
                            ' columns match the SELECT chosen earlier.
                            If intDatabase = 1 Then
                                rowAppended = dsrecordsbrd.Tables(0).NewRow
                            Else
                                rowAppended = dsRecords.Tables(0).NewRow
                            End If

                            rowAppended("DoNotImport") = False

                            ' The payee name fills text10, Description and text11 alike.
                            ' strdescription keeps it for the Text7 key built at the end of the
                            ' row.
                            rowAppended("text10") = row("Name") 'Name by Default

                            rowAppended("Description") = row("Name")
                            rowAppended("text11") = row("Name")

                            strdescription = row("Name") 'All by default

                            ' The report's account label is stored both as the origination account
                            ' and in Text9. Text8 keeps the transaction type and Text18 the
                            ' posting flag.
                            rowAppended("fldOriginationAccountText") = row("Account")
                            rowAppended("Text9") = row("Account")

                            rowAppended("Text8") = row("Transaction_Type")
                            rowAppended("Text18") = row("Posting")

                            ' A null or blank Amount becomes "0" in DebitUse and Amount, with a
                            ' key part of "0". A negative amount is a credit: -125.5 gives
                            ' CreditUse 125.5, Amount and AmountUse -125.5, and key part "125.5".
                            ' A positive or zero amount fills DebitUse instead. The key part is
                            ' always the absolute value.
                            If row("Amount") Is DBNull.Value Then
                                rowAppended("DebitUse") = "0"
                                rowAppended("Amount") = "0"
                                strSourceSeq = "0"
                            Else

                                If Len(row("Amount")) < 1 Then
                                    rowAppended("DebitUse") = "0"
                                    rowAppended("Amount") = "0"
                                    strSourceSeq = "0"
                                Else
                                    If Double.TryParse(row("Amount"), doubleAmount) Then

                                        If doubleAmount < 0 Then 'Credit
                                            rowAppended("CreditUse") = -doubleAmount
                                            rowAppended("Amount") = doubleAmount
                                            rowAppended("AmountUse") = doubleAmount
                                            strSourceSeq = Convert.ToString(Math.Abs(doubleAmount))

                                        Else

                                            rowAppended("DebitUse") = doubleAmount
                                            rowAppended("Amount") = doubleAmount
                                            rowAppended("AmountUse") = doubleAmount
                                            strSourceSeq = Convert.ToString(Math.Abs(doubleAmount))

                                        End If

                                    Else
                                        ' An amount that does not parse is shown in a message box
                                        ' for that row, and the row is still staged with zero
                                        ' amounts.
                                        MsgBox("Could not convert Amount #CashReceipts: " & row("Amount") & ", Type: " & row("Transaction_Type"))
                                        rowAppended("DebitUse") = "0"
                                        rowAppended("Amount") = "0"
                                        strSourceSeq = "0"
                                    End If

                                End If

                            End If

                            ' A Paycheque row always gets check number 0, whatever its Num holds.
                            ' Other types keep a numeric Num in CheckNumber, CheckUse and Text21,
                            ' while a Num that is not a number is kept as text only in Text21 and
                            ' the numeric fields get 0.
                            If row("Transaction_Type") = "Paycheque" Then

                                rowAppended("CheckNumber") = "0"
                                rowAppended("CheckUse") = "0"
                                strChecknumber = "0"
                                ' Under day-first dates, a row without a usable check number is
                                ' marked DoNotImport. Under month-first dates, the same row stays
                                ' importable with check number 0.
                                If bolQBOisnotUSdate = True Then
                                    rowAppended("DoNotImport") = True
                                End If
                            Else
                                If row("Num") Is DBNull.Value Then
                                    rowAppended("CheckNumber") = "0"
                                    rowAppended("CheckUse") = "0"
                                    strChecknumber = "0"
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DoNotImport") = True
                                    End If
                                Else

                                    If Len(row("Num")) < 1 Then
                                        rowAppended("CheckNumber") = "0"
                                        rowAppended("CheckUse") = "0"
                                        strChecknumber = "0"
                                        If bolQBOisnotUSdate = True Then
                                            rowAppended("DoNotImport") = True
                                        End If
                                    Else
                                        ' Double.TryParse uses the current culture with thousands
                                        ' separators allowed, so under a culture that groups with
                                        ' commas, "1,042" is stored as 1042.
                                        If Double.TryParse(row("Num"), doubleCheckNumber) Then
                                            rowAppended("CheckNumber") = doubleCheckNumber
                                            rowAppended("CheckUse") = doubleCheckNumber
                                            rowAppended("Text21") = doubleCheckNumber
                                            strChecknumber = Convert.ToString(doubleCheckNumber)
                                        Else


                                            rowAppended("CheckNumber") = "0"
                                            rowAppended("CheckUse") = "0"
                                            rowAppended("Text21") = row("Num") '"Wire... "

                                            strChecknumber = "0"
                                            If bolQBOisnotUSdate = True Then
                                                rowAppended("DoNotImport") = True
                                            End If

                                        End If

                                    End If
                                End If

                            End If

                            ' This repeated test also catches a Num that parsed to zero, such as
                            ' "0" or "000". The branches above store that value as a number
                            ' without marking the row DoNotImport.
                            If rowAppended("CheckUse") = "0" Then
                                If bolQBOisnotUSdate = True Then
                                    rowAppended("DoNotImport") = True
                                End If
                            End If

                            ' In case 1 (SQL Server), Date gets text in the chosen order: day 3 of
                            ' month 4 becomes "04/03/yyyy" month-first or "03/04/yyyy" day-first.
                            ' In case 3 (Jet), DateUse gets the parsed Date itself. Every case
                            ' puts the yyyyMMdd form in strTpcNewNum, and an unparseable date
                            ' falls back to today.
                            Select Case intDateIssueUse

                                Case Is = 1

                                    If Date.TryParse(row("Date"), dateTrans) Then

                                        If bolQBOisnotUSdate = True Then
                                            rowAppended("Date") = Format(dateTrans, "dd/MM/yyyy")
                                        Else
                                            rowAppended("Date") = Format(dateTrans, "MM/dd/yyyy")
                                        End If

                                        strTpcNewNum = Format(dateTrans, "yyyyMMdd")
                                    Else
                                        If bolQBOisnotUSdate = True Then
                                            rowAppended("Date") = Format(Date.Now, "dd/MM/yyyy")
                                        Else
                                            rowAppended("Date") = Format(Date.Now, "MM/dd/yyyy")
                                        End If

                                        strTpcNewNum = Format(Date.Now, "yyyyMMdd")
                                    End If

                                Case Is = 2

                                    If Date.TryParse(row("DateUse"), dateTrans) Then

                                        If bolQBOisnotUSdate = True Then
                                            rowAppended("DateUse") = Format(dateTrans, "dd/MM/yyyy")
                                        Else
                                            rowAppended("DateUse") = Format(dateTrans, "MM/dd/yyyy")
                                        End If

                                        strTpcNewNum = Format(dateTrans, "yyyyMMdd")
                                    Else
                                        If bolQBOisnotUSdate = True Then
                                            rowAppended("DateUse") = Format(Date.Now, "dd/MM/yyyy")
                                        Else
                                            rowAppended("DateUse") = Format(Date.Now, "MM/dd/yyyy")
                                        End If

                                        strTpcNewNum = Format(Date.Now, "yyyyMMdd")
                                    End If


                                Case Is = 3

                                    If Date.TryParse(row("Date"), dateTrans) Then
                                        rowAppended("DateUse") = dateTrans

                                        strTpcNewNum = Format(dateTrans, "yyyyMMdd")
                                    Else
                                        rowAppended("DateUse") = Date.Now
                                        strTpcNewNum = Format(Date.Now, "yyyyMMdd")
                                    End If

                            End Select

                            ' Text7 joins the date, the absolute amount, the check number and the
                            ' name with underscores, for example "yyyyMMdd_125.5_1042_Name". The
                            ' entity loops below use a type letter plus the QBO Id instead.
                            rowAppended("Text7") = strTpcNewNum & "_" & strSourceSeq & "_" & strChecknumber & "_" & strdescription

                            ' Each row is added and written to the database at once. Rows already
                            ' sent stay in the table if a later row or query throws.
                            If intDatabase = 1 Then

                                dsrecordsbrd.Tables(0).Rows.Add(rowAppended)
                                daRecordsbrd.Update(dsrecordsbrd)
                            Else

                                dsRecords.Tables(0).Rows.Add(rowAppended)
                                daRecords.Update(dsRecords)

                            End If

                        End If


                    Next

                End Using

                ' After the report rows, the Jet connection is closed and reopened with the same
                ' string. The adapter's command still refers to this connection object, so the
                ' later Updates run on the fresh session.
                If intDatabase = 1 Then
                    cnnhomebrd.Close()
                    connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=br!1;"
                    If cnnhomebrd.State <> ConnectionState.Closed Then cnnhomebrd.Close()
                    cnnhomebrd.ConnectionString = connstrbrd
                    cnnhomebrd.Open()
                End If

                '****************************************************************************************

                Select Case intNameToUse
                    ' intNameToUse picks the name stored for vendor rows. A value of 0 becomes 1
                    ' for modes 1 and 3 of intBR1_BPP2_ACH3 and 2 for any other mode. Values 1 to
                    ' 3 stay as they are, 4 only shows a message and stays 4, and anything else
                    ' becomes 1. The result is kept in the form-level field for later runs.
                    Case Is = 0
                        If intBR1_BPP2_ACH3 = 1 Or intBR1_BPP2_ACH3 = 3 Then
                            intNameToUse = 1
                        Else
                            intNameToUse = 2
                        End If

                    Case Is = 1
                        intNameToUse = 1
                    Case Is = 2
                        intNameToUse = 2
                    Case Is = 3
                        intNameToUse = 3
                    Case Is = 4
                        MsgBox("intNameToUse is #4: Ledgerline Systems programming issue (Cash Receipts)")
                    Case Else
                        intNameToUse = 1
                End Select

                Select Case intCNameToUse
                    ' The customer-name setting follows the same pattern without the mode test.
                    ' Both 0 and any unknown value become 1, and 4 shows the message and is left
                    ' unchanged.
                    Case Is = 0
                        intCNameToUse = 1

                    Case Is = 1
                        intCNameToUse = 1
                    Case Is = 2
                        intCNameToUse = 2
                    Case Is = 3
                        intCNameToUse = 3
                    Case Is = 4
                        MsgBox("intNameToUse is #4: Ledgerline Systems programming issue (Cash Receipts)")
                    Case Else
                        intCNameToUse = 1
                End Select

                dtVendors = New DataTable


                Dim rowsFound As DataRow()

                'Purchases (by default... unless you don't want it at some point)
                Using conQBO = New QuickBooksOnlineConnection(qbConnectionString.ToString)
                    Cursor.Current = Cursors.WaitCursor

                    ' Purchases dated within the range and tied to the chosen bank account are
                    ' read into dttemp1. The dates are placed in the SQL as default date text,
                    ' while the account ID goes in through the @AccountRef parameter.
                    strSQL = "SELECT * FROM Purchases WHERE (TxnDate >= '" & dfrom & "' and TxnDate <= '" & dto & "') AND (AccountRef = @AccountRef)"

                    Dim dttemp1 As New DataTable

                    Using daemp As New QuickBooksOnlineDataAdapter(strSQL, conQBO)

                        daemp.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
                        daemp.Fill(dttemp1)

                    End Using

                    ' Active vendors are loaded only when a name mode above 1 needs them.
                    ' dtVendors outlives this Using block, and the BillPayments loop relies on it,
                    ' so the two blocks must keep this order.
                    If intNameToUse > 1 Then

                        strSQL = "SELECT Id, DisplayName, CompanyName, PrintOnCheckName, Active FROM Vendors WHERE Active = True Order by Id"

                        Using da As New QuickBooksOnlineDataAdapter(strSQL, conQBO)

                            da.Fill(dtVendors)

                        End Using
                    End If

                    For Each rowitem As DataRow In dttemp1.Rows

                        If intDatabase = 1 Then
                            rowAppended = dsrecordsbrd.Tables(0).NewRow
                        Else
                            rowAppended = dsRecords.Tables(0).NewRow
                        End If

                        rowAppended("DoNotImport") = False
                        ' Here text10 takes the payee name, whereas the BillPayments,
                        ' SalesReceipts and Payments loops put the QBO Id in text10. The payment
                        ' type goes into Text8.
                        rowAppended("text10") = rowitem("EntityRef_Name")

                        rowAppended("fldOriginationAccountText") = rowitem("AccountRef_Name")
                        rowAppended("Text8") = rowitem("PaymentType")

                        rowAppended("Description") = rowitem("EntityRef_Name")
                        rowAppended("Text11") = rowitem("EntityRef_Name")

                        rowAppended("Text18") = rowitem("PrintStatus")
                        ' Besides being stored, Text19 is also the key for the vendor lookup
                        ' below.
                        rowAppended("Text19") = rowitem("EntityRef") 'unique Vendor ID from QBO
                        ' PrivateNote is cut to its first 253 characters, and a null note becomes
                        ' an empty string through the appended empty string.
                        rowAppended("Text5") = Strings.Left(rowitem("PrivateNote") & "", 253)

                        ' The vendor is found by Id in dtVendors. Mode 2 replaces Description with
                        ' PrintOnCheckName and mode 3 with CompanyName, and both move the QBO
                        ' display name into Text20. Mode 1 and unknown modes keep the display name
                        ' in Description. No match sets Text20 to empty, and any exception in the
                        ' lookup is ignored, so the row is still staged.
                        If intNameToUse > 1 Then

                            Dim strPrintOnCheckName As String = String.Empty
                            Dim strCompanyName As String = String.Empty

                            Try

                                rowsFound = dtVendors.Select("Id='" & rowitem("EntityRef") & "'")
                                If rowsFound.Length > 0 Then

                                    strPrintOnCheckName = rowsFound(0)("PrintOnCheckName").ToString
                                    strCompanyName = rowitem("EntityRef_Name")

                                    Dim strCompanyName2 As String = String.Empty

                                    strCompanyName2 = rowsFound(0)("CompanyName").ToString 'The legal Company Name


                                    Select Case intNameToUse
                                        Case Is = 0

                                        Case Is = 1

                                        Case Is = 2
                                            rowAppended("Description") = strPrintOnCheckName
                                            rowAppended("Text20") = strCompanyName
                                            'Just Add the Printed Name from QBO

                                        Case Is = 3
                                            rowAppended("Description") = strCompanyName2
                                            rowAppended("Text20") = strCompanyName
                                            'Add the Company Name (legally incorporated name)

                                        Case Else


                                    End Select


                                Else
                                    rowAppended("Text20") = ""
                                End If

                            Catch ex As Exception


                            End Try

                        End If
                        '****

                        If rowitem("TotalAmt") Is DBNull.Value Then
                            rowAppended("DebitUse") = "0"
                            rowAppended("Amount") = "0"

                        Else
                            If Len(rowitem("TotalAmt")) < 1 Then
                                rowAppended("DebitUse") = "0"
                                rowAppended("Amount") = "0"

                            Else

                                ' Purchases reverse the sign. A total of 250 is money leaving the
                                ' account, so CreditUse is 250, Amount is the text "-250" and
                                ' AmountUse is -250. Zero or negative totals fall into the debit
                                ' branch unchanged. Null, blank or unparseable totals become "0"
                                ' in DebitUse and Amount, with AmountUse left unset.
                                If Double.TryParse(rowitem("TotalAmt"), doubleAmount) Then


                                    If doubleAmount > 0 Then 'Credit
                                        rowAppended("CreditUse") = rowitem("TotalAmt")
                                        rowAppended("Amount") = "-" & rowitem("TotalAmt")
                                        'Had to add back negative (4/14/21)
                                        rowAppended("AmountUse") = doubleAmount * -1

                                    Else

                                        rowAppended("DebitUse") = rowitem("TotalAmt")
                                        rowAppended("Amount") = rowitem("TotalAmt")
                                        rowAppended("AmountUse") = doubleAmount

                                    End If

                                Else
                                    MsgBox("Could not convert Amount #JournalCreditsDebits: " & rowitem("TotalAmt") & ", Type: Non-Cash-Expenses")
                                    rowAppended("DebitUse") = "0"
                                    rowAppended("Amount") = "0"

                                End If

                            End If
                        End If

                        '****
                        If rowitem("DocNumber") Is DBNull.Value Then
                            ' DocNumber serves as the purchase's check number. Null or blank gives
                            ' 0. Numeric text is stored as a number in CheckNumber, CheckUse and
                            ' Text21. Other text, such as "DEBIT", is kept only in Text21 and
                            ' leaves the numbers at 0.
                            rowAppended("CheckNumber") = 0
                            rowAppended("CheckUse") = 0
                        Else
                            If Len(rowitem("DocNumber")) < 1 Then
                                rowAppended("CheckNumber") = 0
                                rowAppended("CheckUse") = 0
                            Else
                                If Double.TryParse(rowitem("DocNumber"), doubleCheckNumber) Then
                                    rowAppended("CheckNumber") = doubleCheckNumber
                                    rowAppended("CheckUse") = doubleCheckNumber
                                    rowAppended("Text21") = doubleCheckNumber
                                Else

                                    rowAppended("CheckNumber") = "0"
                                    rowAppended("CheckUse") = "0"
                                    rowAppended("Text21") = rowitem("DocNumber")

                                    ' Under day-first dates, a purchase whose document number is
                                    ' not numeric is marked DoNotImport, as in the report loop.
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DoNotImport") = True
                                    End If

                                End If

                            End If
                        End If

                        ' The zero test also marks, under day-first dates, purchases whose
                        ' DocNumber was null, blank or numerically zero.
                        If rowAppended("CheckUse") = "0" Then
                            If bolQBOisnotUSdate = True Then
                                rowAppended("DoNotImport") = True
                            End If
                        End If

                        rowAppended("Text9") = rowitem("AccountRef_Name")

                        ' Case 3 copies TxnDate exactly as the provider returned it, without
                        ' parsing, unlike the report loop. Cases 1 and 2 parse it and fall back to
                        ' today when parsing fails.
                        Select Case intDateIssueUse

                            Case Is = 1
                                If Date.TryParse(rowitem("TxnDate"), dateTPC) Then

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("Date") = Format(dateTPC, "dd/MM/yyyy")
                                    Else
                                        rowAppended("Date") = Format(dateTPC, "MM/dd/yyyy")
                                    End If


                                Else
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("Date") = Format(Date.Now, "dd/MM/yyyy")
                                    Else
                                        rowAppended("Date") = Format(Date.Now, "MM/dd/yyyy")
                                    End If


                                End If

                            Case Is = 2
                                If Date.TryParse(rowitem("TxnDate"), dateTPC) Then

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DateUse") = Format(dateTPC, "dd/MM/yyyy")
                                    Else
                                        rowAppended("DateUse") = Format(dateTPC, "MM/dd/yyyy")
                                    End If


                                Else
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DateUse") = Format(Date.Now, "dd/MM/yyyy")
                                    Else
                                        rowAppended("DateUse") = Format(Date.Now, "MM/dd/yyyy")
                                    End If

                                End If

                            Case Is = 3
                                rowAppended("DateUse") = rowitem("TxnDate")

                        End Select

                        ' text12 keeps the QBO Id, and Text7 prefixes it with a type letter, so a
                        ' purchase and a bill payment that both have Id 145 become "P145" and
                        ' "B145". Text14 holds the letter alone.
                        rowAppended("text12") = rowitem("Id").ToString

                        rowAppended("Text7") = "P" & rowitem("Id").ToString

                        rowAppended("Text14") = "P"  '("PurchaseEXPENSE")


                        ' As in the report loop, each purchase row is sent to the database as soon
                        ' as it is added.
                        If intDatabase = 1 Then

                            dsrecordsbrd.Tables(0).Rows.Add(rowAppended)
                            daRecordsbrd.Update(dsrecordsbrd)

                        Else

                            dsRecords.Tables(0).Rows.Add(rowAppended)
                            daRecords.Update(dsRecords)

                        End If

                    Next


                End Using


                'Billpayments (BillPay)

                strSQL = "SELECT * FROM Billpayments WHERE (TxnDate >= '" & dfrom & "' and TxnDate <= '" & dto & "') AND (CheckPayment_BankAccountRef = @AccountRef)"

                ' Bill payments are filtered on CheckPayment_BankAccountRef, so only payments
                ' whose check-payment bank account is the chosen one are returned. The date filter
                ' is written the same way as for purchases.
                Using conQBO = New QuickBooksOnlineConnection(qbConnectionString.ToString)

                    Dim dttemp1 As New DataTable

                    Using daemp As New QuickBooksOnlineDataAdapter(strSQL, conQBO)

                        daemp.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
                        daemp.Fill(dttemp1)

                    End Using


                    For Each rowitem As DataRow In dttemp1.Rows

                        If intDatabase = 1 Then
                            rowAppended = dsrecordsbrd.Tables(0).NewRow
                        Else
                            rowAppended = dsRecords.Tables(0).NewRow
                        End If

                        rowAppended("DoNotImport") = False

                        ' The origination account and Text9 come from the check-payment bank
                        ' account name, Text8 from PayType, Text18 from the check print status,
                        ' and Text19 from VendorRef, which is also the lookup key.
                        rowAppended("fldOriginationAccountText") = rowitem("CheckPayment_BankAccountRef_Name")
                        rowAppended("Text8") = rowitem("PayType")

                        rowAppended("Description") = rowitem("VendorRef_Name")
                        rowAppended("Text11") = rowitem("VendorRef_Name")
                        rowAppended("Text18") = rowitem("CheckPayment_PrintStatus")

                        rowAppended("Text19") = rowitem("VendorRef")

                        rowAppended("Text5") = Strings.Left(rowitem("PrivateNote") & "", 253)

                        ' This block uses dtVendors as filled in the Purchases block. Both blocks
                        ' test the same intNameToUse condition, so the table is loaded whenever
                        ' this lookup runs.
                        If intNameToUse > 1 Then

                            Dim strPrintOnCheckName As String = String.Empty
                            Dim strCompanyName As String = String.Empty

                            Try

                                rowsFound = dtVendors.Select("Id='" & rowitem("VendorRef") & "'")
                                If rowsFound.Length > 0 Then

                                    strPrintOnCheckName = rowsFound(0)("PrintOnCheckName").ToString
                                    strCompanyName = rowitem("VendorRef_Name")

                                    Dim strCompanyName2 As String = String.Empty

                                    strCompanyName2 = rowsFound(0)("CompanyName").ToString 'The legal Company Name


                                    Select Case intNameToUse
                                        Case Is = 0

                                        Case Is = 1

                                        Case Is = 2
                                            rowAppended("Description") = strPrintOnCheckName
                                            rowAppended("Text20") = strCompanyName
                                            'Just Add the Printed Name from QBO

                                        Case Is = 3
                                            rowAppended("Description") = strCompanyName2
                                            rowAppended("Text20") = strCompanyName
                                            'Add the Company Name (legally incorporated name)

                                        Case Else


                                    End Select


                                Else
                                    rowAppended("Text20") = ""
                                End If

                            Catch ex As Exception


                            End Try

                        End If


                        '****
                        If rowitem("TotalAmt") Is DBNull.Value Then
                            rowAppended("DebitUse") = "0"
                            rowAppended("Amount") = "0"

                        Else
                            If Len(rowitem("TotalAmt")) < 1 Then
                                rowAppended("DebitUse") = "0"
                                rowAppended("Amount") = "0"

                            Else

                                If Double.TryParse(rowitem("TotalAmt"), doubleAmount) Then


                                    ' Bill payments follow the Purchases sign rule. A positive
                                    ' total is a credit, with Amount as minus-prefixed text and
                                    ' AmountUse negated; other totals are debits.
                                    If doubleAmount > 0 Then 'Credit
                                        rowAppended("CreditUse") = rowitem("TotalAmt")
                                        rowAppended("Amount") = "-" & rowitem("TotalAmt")
                                        'Had to add back negative (4/14/21)
                                        rowAppended("AmountUse") = doubleAmount * -1

                                    Else

                                        rowAppended("DebitUse") = rowitem("TotalAmt")
                                        rowAppended("Amount") = rowitem("TotalAmt")
                                        rowAppended("AmountUse") = doubleAmount

                                    End If

                                Else
                                    MsgBox("Could not convert Amount #Billpayments: " & rowitem("TotalAmt") & ", Type: " & rowitem("PayType"))
                                    rowAppended("DebitUse") = "0"
                                    rowAppended("Amount") = "0"

                                End If

                            End If
                        End If

                        '****
                        If rowitem("DocNumber") Is DBNull.Value Then
                            ' DocNumber is handled as for purchases: null or blank gives 0,
                            ' numeric text fills all three fields, and other text is kept only in
                            ' Text21.
                            rowAppended("CheckNumber") = 0
                            rowAppended("CheckUse") = 0
                        Else
                            If Len(rowitem("DocNumber")) < 1 Then
                                rowAppended("CheckNumber") = 0
                                rowAppended("CheckUse") = 0
                            Else
                                If Double.TryParse(rowitem("DocNumber"), doubleCheckNumber) Then
                                    rowAppended("CheckNumber") = doubleCheckNumber
                                    rowAppended("CheckUse") = doubleCheckNumber
                                    rowAppended("Text21") = doubleCheckNumber
                                Else

                                    rowAppended("CheckNumber") = "0"
                                    rowAppended("CheckUse") = "0"
                                    rowAppended("Text21") = rowitem("DocNumber")

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DoNotImport") = True
                                    End If

                                End If

                            End If
                        End If

                        ' Under day-first dates, a bill payment left with check number 0 is marked
                        ' DoNotImport.
                        If rowAppended("CheckUse") = "0" Then
                            If bolQBOisnotUSdate = True Then
                                rowAppended("DoNotImport") = True
                            End If
                        End If

                        '****

                        rowAppended("Text9") = rowitem("CheckPayment_BankAccountRef_Name")

                        ' Dates follow the same three cases as purchases, with TxnDate copied
                        ' unparsed in case 3.
                        Select Case intDateIssueUse

                            Case Is = 1
                                If Date.TryParse(rowitem("TxnDate"), dateTPC) Then

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("Date") = Format(dateTPC, "dd/MM/yyyy")
                                    Else
                                        rowAppended("Date") = Format(dateTPC, "MM/dd/yyyy")
                                    End If


                                Else
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("Date") = Format(Date.Now, "dd/MM/yyyy")
                                    Else
                                        rowAppended("Date") = Format(Date.Now, "MM/dd/yyyy")
                                    End If


                                End If

                            Case Is = 2
                                If Date.TryParse(rowitem("TxnDate"), dateTPC) Then

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DateUse") = Format(dateTPC, "dd/MM/yyyy")
                                    Else
                                        rowAppended("DateUse") = Format(dateTPC, "MM/dd/yyyy")
                                    End If


                                Else
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DateUse") = Format(Date.Now, "dd/MM/yyyy")
                                    Else
                                        rowAppended("DateUse") = Format(Date.Now, "MM/dd/yyyy")
                                    End If

                                End If

                            Case Is = 3
                                rowAppended("DateUse") = rowitem("TxnDate")

                        End Select

                        ' For bill payments, text10 gets the QBO Id instead of the vendor name.
                        ' Text7 is "B" plus the Id, and Text14 holds "B".
                        rowAppended("text12") = rowitem("Id").ToString

                        rowAppended("text10") = rowitem("Id").ToString

                        rowAppended("text7") = "B" & rowitem("Id").ToString

                        rowAppended("Text14") = "B"  '("Billpayments")


                        ' Each bill payment row is written to the database as soon as it is added.
                        If intDatabase = 1 Then

                            dsrecordsbrd.Tables(0).Rows.Add(rowAppended)
                            daRecordsbrd.Update(dsrecordsbrd)

                        Else

                            dsRecords.Tables(0).Rows.Add(rowAppended)
                            daRecords.Update(dsRecords)

                        End If
                    Next
                End Using


                '***********************************************************************************************


                Dim dtCustomers As New DataTable

                'SalesReceipts
                strSQL = "SELECT * FROM SalesReceipts WHERE (TxnDate >= '" & dfrom & "' and TxnDate <= '" & dto & "') AND (DepositToAccountRef = @AccountRef)"

                ' dtCustomers is declared outside this Using block because the Payments block
                ' reuses it, and it is filled only when intCNameToUse is above 1. Sales receipts
                ' are matched on the account they were deposited to.
                Using conQBO = New QuickBooksOnlineConnection(qbConnectionString.ToString)

                    Dim dttemp1 As New DataTable

                    Using daemp As New QuickBooksOnlineDataAdapter(strSQL, conQBO)

                        daemp.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
                        daemp.Fill(dttemp1)

                    End Using

                    ' Active customers are loaded here for both the sales receipt and payment
                    ' lookups, so this block must run before Payments.
                    If intCNameToUse > 1 Then

                        strSQL = "SELECT Id, DisplayName, CompanyName, PrintOnCheckName, Active FROM Customers WHERE Active = True Order by Id"

                        Using da As New QuickBooksOnlineDataAdapter(strSQL, conQBO)

                            da.Fill(dtCustomers)


                        End Using
                    End If

                    For Each rowitem As DataRow In dttemp1.Rows

                        If intDatabase = 1 Then
                            rowAppended = dsrecordsbrd.Tables(0).NewRow
                        Else
                            rowAppended = dsRecords.Tables(0).NewRow
                        End If

                        rowAppended("DoNotImport") = False

                        ' Text8 takes the payment method name and Text18 the print status. The
                        ' origination account and Text9 use the deposit account name.
                        rowAppended("fldOriginationAccountText") = rowitem("DepositToAccountRef_Name")
                        rowAppended("Text8") = rowitem("PaymentMethodRef_Name")

                        rowAppended("Description") = rowitem("CustomerRef_Name")
                        rowAppended("Text11") = rowitem("CustomerRef_Name")
                        rowAppended("Text18") = rowitem("PrintStatus")

                        rowAppended("Text5") = Strings.Left(rowitem("PrivateNote") & "", 253)


                        ' The customer lookup mirrors the vendor lookup, using intCNameToUse and
                        ' CustomerRef. Modes 2 and 3 swap Description and keep the QBO name in
                        ' Text20, and lookup errors are ignored.
                        If intCNameToUse > 1 Then

                            Dim strPrintOnCheckName As String = String.Empty
                            Dim strCompanyName As String = String.Empty

                            Try

                                rowsFound = dtCustomers.Select("Id='" & rowitem("CustomerRef") & "'")
                                If rowsFound.Length > 0 Then

                                    strPrintOnCheckName = rowsFound(0)("PrintOnCheckName").ToString
                                    strCompanyName = rowitem("CustomerRef_Name")

                                    Dim strCompanyName2 As String = String.Empty

                                    strCompanyName2 = rowsFound(0)("CompanyName").ToString 'The legal Company Name


                                    Select Case intCNameToUse
                                        Case Is = 0

                                        Case Is = 1

                                        Case Is = 2
                                            rowAppended("Description") = strPrintOnCheckName
                                            rowAppended("Text20") = strCompanyName
                                            'Just Add the Printed Name from QBO

                                        Case Is = 3
                                            rowAppended("Description") = strCompanyName2
                                            rowAppended("Text20") = strCompanyName
                                            'Add the Company Name (legally incorporated name)

                                        Case Else


                                    End Select


                                Else
                                    rowAppended("Text20") = ""
                                End If

                            Catch ex As Exception


                            End Try

                        End If

                        '*****
                        If rowitem("TotalAmt") Is DBNull.Value Then
                            rowAppended("DebitUse") = "0"
                            rowAppended("Amount") = "0"

                        Else
                            If Len(rowitem("TotalAmt")) < 1 Then
                                rowAppended("DebitUse") = "0"
                                rowAppended("Amount") = "0"

                            Else

                                If Double.TryParse(rowitem("TotalAmt"), doubleAmount) Then


                                    ' Sales receipts keep the natural sign. A positive total such
                                    ' as 80 is a debit, with DebitUse, Amount and AmountUse all
                                    ' 80. Zero and negative totals go to the credit branch, where
                                    ' AmountUse is negated, so -80 gives 80.
                                    If doubleAmount > 0 Then
                                        rowAppended("DebitUse") = rowitem("TotalAmt")
                                        rowAppended("Amount") = rowitem("TotalAmt")
                                        rowAppended("AmountUse") = doubleAmount

                                    Else

                                        rowAppended("CreditUse") = rowitem("TotalAmt")
                                        rowAppended("Amount") = "-" & rowitem("TotalAmt")
                                        rowAppended("AmountUse") = doubleAmount * -1

                                    End If

                                Else
                                    MsgBox("Could not convert Amount #SalesReceipts: " & rowitem("TotalAmt") & ", Type: Non-Cash-Expenses")
                                    rowAppended("DebitUse") = "0"
                                    rowAppended("Amount") = "0"

                                End If

                            End If
                        End If

                        '****
                        If rowitem("DocNumber") Is DBNull.Value Then
                            ' DocNumber becomes the check number, with the same null, numeric and
                            ' text handling as the vendor-side sources.
                            rowAppended("CheckNumber") = 0
                            rowAppended("CheckUse") = 0
                        Else
                            If Len(rowitem("DocNumber")) < 1 Then
                                rowAppended("CheckNumber") = 0
                                rowAppended("CheckUse") = 0
                            Else
                                If Double.TryParse(rowitem("DocNumber"), doubleCheckNumber) Then
                                    rowAppended("CheckNumber") = doubleCheckNumber
                                    rowAppended("CheckUse") = doubleCheckNumber
                                    rowAppended("Text21") = doubleCheckNumber
                                Else

                                    rowAppended("CheckNumber") = "0"
                                    rowAppended("CheckUse") = "0"
                                    rowAppended("Text21") = rowitem("DocNumber")

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DoNotImport") = True
                                    End If

                                End If

                            End If
                        End If

                        ' Under day-first dates, a sales receipt without a usable numeric
                        ' reference is marked DoNotImport.
                        If rowAppended("CheckUse") = "0" Then
                            If bolQBOisnotUSdate = True Then
                                rowAppended("DoNotImport") = True
                            End If
                        End If

                        '****

                        rowAppended("Text9") = rowitem("DepositToAccountRef_Name")

                        ' Dates use the same three cases. Case 3 stores TxnDate unparsed in
                        ' DateUse for the Jet table.
                        Select Case intDateIssueUse

                            Case Is = 1

                                If Date.TryParse(rowitem("TxnDate"), dateTPC) Then

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("Date") = Format(dateTPC, "dd/MM/yyyy")
                                    Else
                                        rowAppended("Date") = Format(dateTPC, "MM/dd/yyyy")
                                    End If


                                Else
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("Date") = Format(Date.Now, "dd/MM/yyyy")
                                    Else
                                        rowAppended("Date") = Format(Date.Now, "MM/dd/yyyy")
                                    End If


                                End If

                            Case Is = 2
                                If Date.TryParse(rowitem("TxnDate"), dateTPC) Then

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DateUse") = Format(dateTPC, "dd/MM/yyyy")
                                    Else
                                        rowAppended("DateUse") = Format(dateTPC, "MM/dd/yyyy")
                                    End If


                                Else
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DateUse") = Format(Date.Now, "dd/MM/yyyy")
                                    Else
                                        rowAppended("DateUse") = Format(Date.Now, "MM/dd/yyyy")
                                    End If

                                End If

                            Case Is = 3
                                rowAppended("DateUse") = rowitem("TxnDate")

                        End Select

                        ' The Id fills text12 and text10. Text7 becomes "S" plus the Id, and
                        ' text14 holds "S".
                        rowAppended("text12") = rowitem("Id").ToString
                        rowAppended("text10") = rowitem("Id").ToString
                        rowAppended("text7") = "S" & rowitem("Id").ToString
                        rowAppended("text14") = "S"

                        ' Each sales receipt row is written to the database at once.
                        If intDatabase = 1 Then

                            dsrecordsbrd.Tables(0).Rows.Add(rowAppended)
                            daRecordsbrd.Update(dsrecordsbrd)

                        Else

                            dsRecords.Tables(0).Rows.Add(rowAppended)
                            daRecords.Update(dsRecords)

                        End If

                    Next

                    'CashReceipts
                    'Start:   Added 4/13/16

                End Using


                ' Customer payments deposited to the chosen account are read next. Unlike the
                ' other sources, the account name is taken from strBankAccountName rather than
                ' from the payment, and Text8 is fixed to "Receipt".
                strSQL = "SELECT * FROM Payments WHERE (TxnDate >= '" & dfrom & "' and TxnDate <= '" & dto & "') AND (DepositToAccountRef = @AccountRef)"

                Using conQBO = New QuickBooksOnlineConnection(qbConnectionString.ToString)

                    Dim dttemp1 As New DataTable

                    Using daemp As New QuickBooksOnlineDataAdapter(strSQL, conQBO)

                        daemp.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
                        daemp.Fill(dttemp1)

                    End Using

                    For Each rowitem As DataRow In dttemp1.Rows

                        If intDatabase = 1 Then
                            rowAppended = dsrecordsbrd.Tables(0).NewRow
                        Else
                            rowAppended = dsRecords.Tables(0).NewRow
                        End If

                        rowAppended("DoNotImport") = False

                        rowAppended("fldOriginationAccountText") = strBankAccountName
                        rowAppended("Text8") = "Receipt"

                        rowAppended("Description") = rowitem("CustomerRef_Name")
                        rowAppended("Text11") = rowitem("CustomerRef_Name")

                        rowAppended("Text5") = Strings.Left(rowitem("PrivateNote") & "", 253)

                        ' This block uses dtCustomers as filled in the SalesReceipts block. Both
                        ' blocks test the same intCNameToUse condition, so the table is loaded
                        ' whenever this lookup runs.
                        If intCNameToUse > 1 Then

                            Dim strPrintOnCheckName As String = String.Empty
                            Dim strCompanyName As String = String.Empty

                            Try

                                rowsFound = dtCustomers.Select("Id='" & rowitem("CustomerRef") & "'")
                                If rowsFound.Length > 0 Then

                                    strPrintOnCheckName = rowsFound(0)("PrintOnCheckName").ToString
                                    strCompanyName = rowitem("CustomerRef_Name")

                                    Dim strCompanyName2 As String = String.Empty

                                    strCompanyName2 = rowsFound(0)("CompanyName").ToString 'The legal Company Name


                                    Select Case intCNameToUse
                                        Case Is = 0

                                        Case Is = 1

                                        Case Is = 2
                                            rowAppended("Description") = strPrintOnCheckName
                                            rowAppended("Text20") = strCompanyName
                                            'Just Add the Printed Name from QBO

                                        Case Is = 3
                                            rowAppended("Description") = strCompanyName2
                                            rowAppended("Text20") = strCompanyName
                                            'Add the Company Name (legally incorporated name)

                                        Case Else


                                    End Select


                                Else
                                    rowAppended("Text20") = ""
                                End If

                            Catch ex As Exception


                            End Try

                        End If


                        '*****
                        If rowitem("TotalAmt") Is DBNull.Value Then
                            rowAppended("DebitUse") = "0"
                            rowAppended("Amount") = "0"

                        Else
                            If Len(rowitem("TotalAmt")) < 1 Then
                                rowAppended("DebitUse") = "0"
                                rowAppended("Amount") = "0"

                            Else

                                If Double.TryParse(rowitem("TotalAmt"), doubleAmount) Then


                                    ' Payments use the sales receipt sign rule: positive totals
                                    ' are debits, and other totals are credits with AmountUse
                                    ' negated.
                                    If doubleAmount > 0 Then
                                        rowAppended("DebitUse") = rowitem("TotalAmt")
                                        rowAppended("Amount") = rowitem("TotalAmt")
                                        rowAppended("AmountUse") = doubleAmount

                                    Else

                                        rowAppended("CreditUse") = rowitem("TotalAmt")
                                        rowAppended("Amount") = "-" & rowitem("TotalAmt")
                                        rowAppended("AmountUse") = doubleAmount * -1

                                    End If

                                Else
                                    MsgBox("Could not convert Amount #SalesReceipts: " & rowitem("TotalAmt") & ", Type: Non-Cash-Expenses")
                                    rowAppended("DebitUse") = "0"
                                    rowAppended("Amount") = "0"

                                End If

                            End If
                        End If

                        '****

                        If rowitem("PaymentRefNum") Is DBNull.Value Then
                            ' PaymentRefNum takes the place of DocNumber here, with the same null,
                            ' numeric and text handling and the same DoNotImport rule under
                            ' day-first dates.
                            rowAppended("CheckNumber") = 0
                            rowAppended("CheckUse") = 0
                        Else
                            If Len(rowitem("PaymentRefNum")) < 1 Then
                                rowAppended("CheckNumber") = 0
                                rowAppended("CheckUse") = 0
                            Else
                                If Double.TryParse(rowitem("PaymentRefNum"), doubleCheckNumber) Then
                                    rowAppended("CheckNumber") = doubleCheckNumber
                                    rowAppended("CheckUse") = doubleCheckNumber
                                    rowAppended("Text21") = doubleCheckNumber
                                Else

                                    rowAppended("CheckNumber") = "0"
                                    rowAppended("CheckUse") = "0"
                                    rowAppended("Text21") = rowitem("PaymentRefNum")

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DoNotImport") = True
                                    End If

                                End If

                            End If
                        End If

                        If rowAppended("CheckUse") = "0" Then
                            If bolQBOisnotUSdate = True Then
                                rowAppended("DoNotImport") = True
                            End If
                        End If


                        '****

                        rowAppended("Text9") = strBankAccountName

                        ' Dates use the same three cases as the other entity loops, driven by
                        ' intDateIssueUse.
                        Select Case intDateIssueUse

                            Case Is = 1
                                If Date.TryParse(rowitem("TxnDate"), dateTPC) Then

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("Date") = Format(dateTPC, "dd/MM/yyyy")
                                    Else
                                        rowAppended("Date") = Format(dateTPC, "MM/dd/yyyy")
                                    End If


                                Else
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("Date") = Format(Date.Now, "dd/MM/yyyy")
                                    Else
                                        rowAppended("Date") = Format(Date.Now, "MM/dd/yyyy")
                                    End If


                                End If

                            Case Is = 2
                                If Date.TryParse(rowitem("TxnDate"), dateTPC) Then

                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DateUse") = Format(dateTPC, "dd/MM/yyyy")
                                    Else
                                        rowAppended("DateUse") = Format(dateTPC, "MM/dd/yyyy")
                                    End If


                                Else
                                    If bolQBOisnotUSdate = True Then
                                        rowAppended("DateUse") = Format(Date.Now, "dd/MM/yyyy")
                                    Else
                                        rowAppended("DateUse") = Format(Date.Now, "MM/dd/yyyy")
                                    End If

                                End If

                            Case Is = 3
                                rowAppended("DateUse") = rowitem("TxnDate")

                        End Select

                        ' The Id fills text12 and text10. Text7 becomes "A" plus the Id, and
                        ' text14 holds "A", which marks these rows as customer payments.
                        rowAppended("text12") = rowitem("Id").ToString
                        rowAppended("text10") = rowitem("Id").ToString
                        rowAppended("text7") = "A" & rowitem("Id").ToString
                        rowAppended("text14") = "A"

                        ' Each payment row is written to the database at once. This is the last
                        ' source downloaded.
                        If intDatabase = 1 Then

                            dsrecordsbrd.Tables(0).Rows.Add(rowAppended)
                            daRecordsbrd.Update(dsrecordsbrd)

                        Else

                            dsRecords.Tables(0).Rows.Add(rowAppended)
                            daRecords.Update(dsRecords)

                        End If

                    Next


                End Using

                ' The Jet connection is reopened once more after all entity rows are written, in
                ' the same way as after the report loop.
                If intDatabase = 1 Then
                    cnnhomebrd.Close()
                    connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=br!1;"
                    If cnnhomebrd.State <> ConnectionState.Closed Then cnnhomebrd.Close()
                    cnnhomebrd.ConnectionString = connstrbrd
                    cnnhomebrd.Open()
                End If

                Cursor.Current = Cursors.Default


            End If

        Catch ex As Exception
            ' Any exception not handled above lands here. If bolPossibleConnectionIssue is still
            ' True, the failure came from CreateTransactionListReport and is treated as an
            ' authentication problem. Any other error gets the generic message built from
            ' strGlobalErrorString.
            Cursor.Current = Cursors.Default
            Dim eNumber As Integer
            eNumber = Err.Number

            If bolPossibleConnectionIssue = True Then
                bolPossibleConnectionIssue = False
                msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab)." & vbCrLf & vbCrLf & vbCrLf & "(Connection initialization failed)", MsgBoxStyle.YesNo, "Authenticate?")
                If msgReturn = vbYes Then
                    cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
                Else
                    ' Declining to authenticate resets the connect button and shows a second
                    ' prompt offering to wipe the stored connection. Declining that as well simply
                    ' returns.
                    Dim objectCoName1 As Object = My.Resources.ResourceManager
                    cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                    lblDisconnect.Enabled = False
                    bolLooksConnected_Yes_No = False
                    msgReturn = MsgBox("If you are repeatedly asked to Authenticate, can we reset your connection/token?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes, to clear your connection/token (recommended), or " & vbCrLf & vbCrLf & "--No, I'll wait a few minutes (account throttled by QuickBooks?) or clear the connection myself." & vbCrLf & vbCrLf & vbCrLf & Err.Description & ", Line #" & Erl(), MsgBoxStyle.YesNo, "Clear connection/token? (Yes recommended")
                    If msgReturn = vbYes Then

                        ' The recordset is reopened so the clearing acts on a fresh first row.
                        ' fldPers3bool31 is set to 0 and the form returns to single-company mode.
                        If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then rsttblPersistent3.Close()
                        rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)


                        rsttblPersistent3.Fields("fldPers3bool31").Value = 0


                        bolSingle_Multiple_CompanyIDs = False

                        ' The company ID, Text43, the bank account name, ID and prefix, and both
                        ' token fields are blanked, then saved with Update. The next download
                        ' therefore fails the company-ID length check and prompts for
                        ' authentication.
                        rsttblPersistent3.Fields("fldPers3Text42").Value = ""
                        rsttblPersistent3.Fields("fldPers3Text43").Value = ""  '07/28/20

                        rsttblPersistent3.Fields("fldPers3Text46").Value = ""
                        rsttblPersistent3.Fields("fldPers3Text47").Value = ""
                        rsttblPersistent3.Fields("fldPers3Text54").Value = ""

                        rsttblPersistent3.Fields("fldPers3Memo01").Value = ""
                        rsttblPersistent3.Fields("fldPers3Memo02").Value = ""

                        rsttblPersistent3.Update()
                        ' The screen fields, the bank list and the in-memory sample and main
                        ' copies are cleared too, so no old token or company ID survives in
                        ' variables.
                        txtBankAccount.Text = ""
                        txtCompanyID.Text = ""
                        bolErrorInfoMax_Min = False
                        ListViewBankAccounts.Items.Clear()

                        strGFTempCompanyID = ""
                        bolCompanyIDDuringAuthorization_Entered = True

                        strEncryption3Text44 = ""
                        strEncryption3Text45 = ""
                        oauthAccessTokenSecret = ""

                        Dim objectCoName2 = My.Resources.ResourceManager
                        cmdAuthorizeButton.Appearance.Image = My.Resources.ResourceManager.GetObject("QBO_Connect_274_48")
                        lblDisconnect.Enabled = False
                        bolLooksConnected_Yes_No = False

                        strSamplePers3Memo01 = ""
                        strSamplePers3Memo02 = ""
                        strSamplePers3Text42 = "" 'keep (intuit file id)


                        strPers3Pers3Memo01 = ""
                        strPers3Pers3Memo02 = ""
                        strPers3Pers3Text42 = ""

                        System.Windows.Forms.MessageBox.Show("Cleared" & vbCrLf & vbCrLf & "Click 'View Transactions' and you will be prompted to authenticate.")
                        Exit Sub

                    Else

                    End If

                    Exit Sub
                End If


                ' Reached only after choosing to authenticate. The decline paths return earlier
                ' without setting the stop flag.
                bolStopTransactionProcess = True
                Exit Sub
            Else
                ' Errors outside report creation end the run with the generic error text.
                ' bolStopTransactionProcess keeps whatever value it had.
                MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdDownloadRecords " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
                Exit Sub
            End If
        Finally
            ' Finally runs on every exit, including the Exit Sub returns inside the Try, so the
            ' wait cursor is reset whichever way the method leaves.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

End Class
