' Holds test and disconnect handlers for the QuickBooks Online form, working against shared
' module-level state: ADO recordsets on tblPersistent3, encrypted OAuth token strings, company ids
' and several boolean switches. The report test and the disconnect build a CData
' QuickBooksOnlineConnectionStringBuilder the same way. Each decrypts the stored access token from
' either the sample or the persistent fields, and adds the refresh token only when refresh is not
' suppressed and the stored value is non-empty. Each then adds the client id and secret, plus the
' callback URL in the newer OAuth mode. The disconnect clears the in-memory token fields and
' resets the connect button, so a later connect must reload them. A password-gated link reveals
' the Testing tab.
Imports ADODB
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar.Controls
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Diagnostic that shows, in message boxes, the count and the latest and earliest DateUse of
    ''' importable rows whose Text14 is P, then the count of importable rows marked X.
    ''' </summary>
    Private Sub UltraButton1_Click_3(sender As Object, e As EventArgs)

        Dim MaxDateMatchingUse As Date
        Dim MinDateMatchingUse As Date
        Dim intMatchingFound As Integer
        Dim MaxDateMatchingDate As Date
        Dim MinDateMatchingDate As Date
        Dim intCheck14value As Integer

        Try

            'Connect the commandbrd object to the brd database
            commandbrd.Connection = cnnhomebrd
            commandbrd.CommandText = "Select count(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = False"
            intMatchingFound = CInt(commandbrd.ExecuteScalar())
            commandbrd.Connection = cnnhomebrd
            commandbrd.CommandText = "Select max(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = False"
            ' MAX over zero matching rows returns DBNull, and CDate on DBNull raises, so with no P
            ' rows execution jumps to the Catch before any message appears.
            MaxDateMatchingUse = CDate(commandbrd.ExecuteScalar())
            commandbrd.Connection = cnnhomebrd
            commandbrd.CommandText = "Select min(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = False"
            MinDateMatchingUse = CDate(commandbrd.ExecuteScalar())
            MessageBox.Show(intMatchingFound & "  " & MaxDateMatchingUse & "  " & MinDateMatchingUse)
            commandbrd.CommandType = CommandType.Text
            commandbrd.CommandText = "Select count(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'X' AND DoNotImport = False"
            commandbrd.Connection = cnnhomebrd
            ' The scalar query is executed twice, once for the DBNull test and again to read the
            ' value; on the Null branch intCheck14value stays 0 because an Integer local starts at
            ' 0.
            If commandbrd.ExecuteScalar() IsNot DBNull.Value Then
                intCheck14value = CInt(commandbrd.ExecuteScalar())
                If intCheck14value = 0 Then
                    MessageBox.Show("0")
                Else
                    MessageBox.Show(intCheck14value)
                End If
            Else
                MessageBox.Show("Null")
            End If
            ' Shows the X-row count next to the P-row date range, so with 5 X rows the text begins
            ' "5" followed by the max and min P dates.
            MessageBox.Show(intCheck14value & "  " & MaxDateMatchingUse & "  " & MinDateMatchingUse)

        Catch ex As Exception
            ' Errors are reported through the shared global header and footer text together with
            ' Err.Description and Err.Number.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdPopulateEmailDetails" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Report test: connects to QuickBooks Online with the stored tokens, asks the service to build
    ''' a TransactionListReport for the dates in dtQBOEStart and dtQBOEEnd, then loads that report
    ''' into ugProfiles3.
    ''' </summary>
    Private Sub UltraButton4_Click_1(sender As Object, e As EventArgs) Handles UltraButton4.Click

        Dim startdate As Date
        Dim enddate As Date

        Try
            ' Closing first lets the handler run on repeated clicks, because Open on an ADODB
            ' recordset that is already open raises an error.
            If rsttblPersistent3.State <> ObjectStateEnum.adStateClosed Then rsttblPersistent3.Close()
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic) 'can't use adoCommand.ActiveConnection with QBOE

            Dim connectionString As New QuickBooksOnlineConnectionStringBuilder
            connectionString.Offline = False
            connectionString.Location = strdefaultdir & "CustomOutput\"
            connectionString.CacheLocation = strdefaultdir & "CustomOutput\"

            Dim CryptKeeperObj As New CryptKeeper
            'Determine which company to pull the data from
            If bolSingle_Multiple_CompanyIDs = True Then
                If bolUsecnnSample = True Then
                    'Get the strings from the sample memo01 (access token) and memo02 (refresh token) fields in the sample database
                    strEncryption3Text44 = strSamplePers3Memo01
                    connectionString.OAuthAccessToken = CryptKeeperObj.Decrypt(strEncryption3Text44)
                    ' Without this block, or when the stored refresh value is empty, the
                    ' connection carries only the access token.
                    If bolSuppressTokenRefresh = False Then
                        strEncryption3Memo02 = strSamplePers3Memo02
                        If Len(strEncryption3Memo02) < 1 Then
                            'Not sure what to do if len=0
                        Else
                            connectionString.OAuthRefreshToken = CryptKeeperObj.Decrypt(strEncryption3Memo02)
                        End If
                    End If
                Else
                    'Get the strings from the persistent3 object in the brd database
                    strEncryption3Text44 = strPers3Pers3Memo01
                    connectionString.OAuthAccessToken = CryptKeeperObj.Decrypt(strEncryption3Text44)
                    If bolSuppressTokenRefresh = False Then
                        strEncryption3Memo02 = strPers3Pers3Memo02
                        If Len(strEncryption3Memo02) < 1 Then
                            'Not sure what to do if len=0
                        Else
                            connectionString.OAuthRefreshToken = CryptKeeperObj.Decrypt(strEncryption3Memo02)
                        End If
                    End If
                End If

            Else
                'Get the strings from the persistent3 object in the brd database
                strEncryption3Text44 = strPers3Pers3Memo01
                connectionString.OAuthAccessToken = CryptKeeperObj.Decrypt(strEncryption3Text44)
                If bolSuppressTokenRefresh = False Then
                    strEncryption3Memo02 = strPers3Pers3Memo02
                    If Len(strEncryption3Memo02) < 1 Then
                        'Not sure what to do if len=0
                    Else
                        connectionString.OAuthRefreshToken = CryptKeeperObj.Decrypt(strEncryption3Memo02)
                    End If
                End If
            End If

            ' Client id and secret are set on every path; the callback URL is set only when
            ' boloAuth_Old_Curent is False.
            connectionString.OAuthClientId = OAuthClientId
            connectionString.OAuthClientSecret = OAuthClientSecret
            If boloAuth_Old_Curent = True Then
                'Don't need to add anything.  Automatically uses “http://localhost:33333.”
                'Cannot specify a custom CallBack URL.
            Else
                'Insert my CallBack URL.
                connectionString.CallbackURL = OAuthCallBackRedirect
            End If

            'Determine which company to pull the data from
            If bolSingle_Multiple_CompanyIDs = True Then
                If bolUsecnnSample = True Then
                    connectionString.CompanyId = strSamplePers3Text42
                Else
                    connectionString.CompanyId = strPers3Pers3Text42

                End If
            Else
                connectionString.CompanyId = strPers3Pers3Text42
            End If

            startdate = CDate(Me.dtQBOEStart.Value)
            enddate = CDate(Me.dtQBOEEnd.Value)
            ' Using disposes the connection when the block exits, including when an exception
            ' leaves it.
            Using cn As New QuickBooksOnlineConnection(connectionString.ToString())
                Dim cmd As New QuickBooksOnlineCommand("CreateTransactionListReport", cn)

                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New QuickBooksOnlineParameter("@ReportName", "TransactionListReport"))
                cmd.Parameters.Add(New QuickBooksOnlineParameter("@StartDate", startdate))
                cmd.Parameters.Add(New QuickBooksOnlineParameter("@EndDate", enddate))

                ' Runs the CreateTransactionListReport stored procedure for the given range,
                ' producing the TransactionListReport table that is queried below.
                cmd.ExecuteNonQuery()

                ' Clears the driver's cached schema so the following SELECT is resolved against
                ' the report just created rather than a schema cached earlier.
                Dim crc As New QuickBooksOnlineCommand("RESET SCHEMA CACHE", cn)
                crc.ExecuteNonQuery()

                Dim _cmd As New QuickBooksOnlineCommand("SELECT * FROM TransactionListReport", cn)
                Dim _rdr As QuickBooksOnlineDataReader = _cmd.ExecuteReader()
                Dim dt As New DataTable()
                ' DataTable.Load reads the reader to the end; binding the table to the grid shows
                ' the report's columns as returned.
                dt.Load(_rdr)

                ugProfiles3.DataSource = dt

                Dim strTurnTrimStringBankAccountNameintoString As String
                Dim strHoldTrimmed As String
                Dim strHoldNEWQBOFullName As String
                Dim strHoldrowsaccount As String
                Dim strLastBalanceActually As String

                'Remove Space before any attempt to compare
                strTurnTrimStringBankAccountNameintoString = Trim(strBankAccountName)

                For Each row As DataRow In dt.Rows

                    Dim newQBOFullName As String
                    Dim bolFoundByAddBackSpecificAccounts As Boolean

                    bolFoundByAddBackSpecificAccounts = False
                    newQBOFullName = ""
                    ' Takes each row's Account column without surrounding spaces; if the report
                    ' has no Account column the indexer raises into the Catch.
                    newQBOFullName = Trim(row("Account"))

                Next
            End Using

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdPopulateEmailDetails" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the hidden Testing tab after a password prompt.
    ''' </summary>
    Private Sub cmdDisplayTestingTab_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdDisplayTestingTab.LinkClicked

        Dim strAsk As String

        Try

            'Get a password
            strAsk = InputBox("Enter the Password")
            Dim lenstrAsk As Integer
            Dim rightstrAsk As String
            lenstrAsk = Len(strAsk)
            rightstrAsk = Microsoft.VisualBasic.Right(strAsk, 1)
            ' The attempt counter rises on every click, before the password is checked, and is not
            ' reset here; clicks 1 to 3 are compared, and from click 4 on, every entry is refused,
            ' even a correct one.
            intcountofbadpasswordsQBOEView = intcountofbadpasswordsQBOEView + 1
            'Verify it is valid
            If intcountofbadpasswordsQBOEView > 3 Then
                MsgBox("Incorrect Password, attempts exceeded")
                Exit Sub
            End If

            ' InputBox returns an empty string on Cancel, which is compared like any other entry.
            If strAsk = strdatepwd Then
            Else
                MsgBox("Incorrect Password")
                Exit Sub
            End If

            ' Making the tab visible is the only effect of a correct password.
            Me.UltraTabControl1.Tabs.Item("Testing").Visible = True

        Catch Ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdPopulateEmailDetails" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
    ''' <summary>
    ''' Revokes the stored QuickBooks Online access token through the DisconnectOAuthAccessToken
    ''' procedure, sets a flag on the persistent record, and returns the form to its not-connected
    ''' state.
    ''' </summary>
    Public Sub LblDisconnect_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles LblDisconnect.LinkClicked

        Try

            Dim resources = My.Resources.ResourceManager

            ' The user is asked only when messages are not suppressed and the form already looks
            ' disconnected; answering No exits before anything changes.
            If bolSuppressQBODisconnectMessages = True Then
                'Don't and no message
            Else
                If bolLooksConnected_Yes_No = False Then
                    msgReturn = MsgBox("Do you need to disconnect?" & vbCrLf & "(it appears that you might already be disconnected)" & vbCrLf & vbCrLf & "--Yes, continue to disconnect, or " & vbCrLf & "--No to cancel", vbYesNo, "Do you need to disconnect?")

                    If msgReturn = vbYes Then
                    Else
                        Exit Sub
                    End If
                End If
            End If

            ' The wait cursor is put back to default both on the normal path and in the outer
            ' Catch.
            Cursor.Current = Cursors.WaitCursor

            Dim connectionString As New QuickBooksOnlineConnectionStringBuilder
            connectionString.Offline = False

            Dim CryptKeeperObj As New CryptKeeper

            'Get the current use of the database
            If bolQBOEUseDatabase_Variable = True Then
                If rsttblPersistent3.State <> ObjectStateEnum.adStateClosed Then rsttblPersistent3.Close()
                rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic) 'can't use adoCommand.ActiveConnection with QBOE

                'Use sampledb or live db
                If bolUsecnnSample = True Then
                    If rstSample.State <> ObjectStateEnum.adStateClosed Then rstSample.Close()
                    If cnnSampleADODB.State <> ObjectStateEnum.adStateClosed Then cnnSampleADODB.Close()

                    ' 1 opens the Jet sample file in the Data folder and 2 opens the Sample
                    ' catalog on the configured SQL server; any other value leaves cnnSampleADODB
                    ' closed, so rstSample.Open below raises into the outer Catch.
                    Select Case intDatabase
                        Case 1
                            Dim strdbsample As String
                            strdbsample = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdefaultdir & "Data\Sample.brd;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
                            cnnSampleADODB.Open(strdbsample)
                        Case 2
                            'Local SQLExpress working copy 
                            cnnSampleADODB.Provider = "SQLNCLI11"
                            cnnSampleADODB.Properties("DataTypeCompatibility").Value = 80
                            cnnSampleADODB.Properties("Data Source").Value = rsttblSystemPersistent.Fields("fldSQLServername").Value
                            cnnSampleADODB.Properties("Initial Catalog").Value = "Sample"
                            ' A SQL login is used unless bolsspi selects Windows integrated
                            ' security.
                            If bolsspi = False Then
                                cnnSampleADODB.Properties("User Id").Value = strSQLUserIDSample
                                cnnSampleADODB.Properties("Password").Value = strSQLPasswordSample
                            Else
                                cnnSampleADODB.Properties("Integrated Security").Value = "SSPI"
                            End If
                            cnnSampleADODB.Open()

                    End Select
                    rstSample.Open("SELECT * FROM tblPersistent3", cnnSampleADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic) 'can't use adoCommand.ActiveConnection with QBOE
                End If
            End If

            'Determine which company to pull the data from
            If bolSingle_Multiple_CompanyIDs = True Then
                If bolUsecnnSample = True Then
                    'Get the strings from the sample memo01 (access token) and memo02 (refresh token) fields in the sample database
                    strEncryption3Text44 = strSamplePers3Memo01
                    ' An empty access token leaves nothing to revoke: GoTo skips the disconnect
                    ' call and the bool54 update but still clears the fields, resets the UI and
                    ' shows the closing message, which reads "Disconnected" because blDisconn is
                    ' still False.
                    If Len(strEncryption3Text44) < 1 Then
                        'Nothing to decrypt.  Don't and no message
                        GoTo afteeverything
                    End If

                    ' Unlike the report test, the company id is set here together with the token,
                    ' from the same field set.
                    connectionString.OAuthAccessToken = CryptKeeperObj.Decrypt(strEncryption3Text44)
                    connectionString.CompanyId = strSamplePers3Text42
                    '12.14.21 Don't try to refresh if the OAuthSettings file was previously invalidated to the errors from IPWorks caching
                    If bolSuppressTokenRefresh = False Then
                        'This could create the above OAuthSettings file error if attempted again
                        strEncryption3Memo02 = strSamplePers3Memo02
                        If Len(strEncryption3Memo02) < 1 Then
                            'Not sure what to do if len=0
                        Else
                            connectionString.OAuthRefreshToken = CryptKeeperObj.Decrypt(strEncryption3Memo02)
                        End If
                    End If
                Else
                    'Get the strings from the persistent3 object in the brd database
                    strEncryption3Text44 = strPers3Pers3Memo01
                    If Len(strEncryption3Text44) < 1 Then
                        'Nothing to decrypt.  Don't and no message
                        GoTo afteeverything
                    End If

                    connectionString.OAuthAccessToken = CryptKeeperObj.Decrypt(strEncryption3Text44)
                    connectionString.CompanyId = strPers3Pers3Text42
                    '12.14.21 Don't try to refresh if the OAuthSettings file was previously invalidated to the errors from IPWorks caching
                    If bolSuppressTokenRefresh = False Then
                        'This could create the above OAuthSettings file error if attempted again
                        strEncryption3Memo02 = strPers3Pers3Memo02
                        If Len(strEncryption3Memo02) < 1 Then
                            'Not sure what to do if len=0
                        Else
                            connectionString.OAuthRefreshToken = CryptKeeperObj.Decrypt(strEncryption3Memo02)
                        End If
                    End If

                End If

            Else
                'Get the strings from the persistent3 object in the brd database
                strEncryption3Text44 = strPers3Pers3Memo01
                If Len(strEncryption3Text44) < 1 Then
                    'Nothing to decrypt.  Don't and no message
                    GoTo afteeverything
                End If

                connectionString.OAuthAccessToken = CryptKeeperObj.Decrypt(strEncryption3Text44)
                connectionString.CompanyId = strPers3Pers3Text42
                '12.14.21 Don't try to refresh if the OAuthSettings file was previously invalidated to the errors from IPWorks caching
                If bolSuppressTokenRefresh = False Then
                    'This could create the above OAuthSettings file error if attempted again
                    strEncryption3Memo02 = strPers3Pers3Memo02
                    If Len(strEncryption3Memo02) < 1 Then
                        'Not sure what to do if len=0
                    Else
                        connectionString.OAuthRefreshToken = CryptKeeperObj.Decrypt(strEncryption3Memo02)
                    End If
                End If
            End If

            If bolSuppressTokenRefresh = False Then
            End If

            connectionString.OAuthClientId = OAuthClientId
            connectionString.OAuthClientSecret = OAuthClientSecret

            If boloAuth_Old_Curent = True Then
                'Don't need to add anything.  Automatically uses “http://localhost:33333.”
                'Cannot specify a custom CallBack URL.
            Else
                'Insert my CallBack URL.
                connectionString.CallbackURL = OAuthCallBackRedirect
            End If

            connectionString.Offline = False

            Dim blDisconn As Boolean = False
            ' Any exception from opening the connection or running the procedure is caught here
            ' and only sets blDisconn; the handler then goes on to flag the record and reset the
            ' UI in either case.
            Try
                'Disconnect
                Using cn As New QuickBooksOnlineConnection(connectionString.ToString())
                    'Creates an override
                    Using cmd As New QuickBooksOnlineCommand("DisconnectOAuthAccessToken", cn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.ExecuteNonQuery()
                    End Using

                    'Test conn
                    If intcustomcode = 2002 Then
                        MessageBox.Show(cn.ConnectionString)
                    End If
                End Using
            Catch ex As Exception
                blDisconn = True
            End Try

            Try
                ' Sets fldPers3bool54 True on tblPersistent3 and saves it; any failure here, such
                ' as a recordset that is not open, is ignored.
                rsttblPersistent3.Fields("fldPers3bool54").Value = (True)
                rsttblPersistent3.Update()

            Catch ex As Exception

            End Try

' Reached both after the disconnect attempt and by GoTo when no access token is stored.
afteeverything:

            ' Clears the in-memory token and company strings of both the sample and the persistent
            ' sets, so a later connect must reload them before use.
            strSamplePers3Memo01 = ""
            strSamplePers3Memo02 = ""
            strSamplePers3Text42 = ""
            strPers3Pers3Memo01 = ""
            strPers3Pers3Memo02 = ""
            strPers3Pers3Text42 = ""

            ' Restores the connect image from resources and disables the disconnect link; with
            ' bolLooksConnected_Yes_No False, the next disconnect click asks for confirmation.
            Me.cmdAuthorizeButton.Appearance.Image = (resources.GetObject("QBO_Connect_274_48"))
            Me.lblDisconnect.Enabled = False

            bolLooksConnected_Yes_No = False

            Cursor.Current = Cursors.Default

            ' With messages suppressed, only custom code 2020 shows a marker; otherwise blDisconn
            ' True, set when the disconnect call raised, gives the "Disconnect confirmed" text,
            ' and a call that completed gives "Disconnected".
            If bolSuppressQBODisconnectMessages = True Then
                'don't and no message
                If intcustomcode = 2020 Then
                    MessageBox.Show("lblDisconnect")
                End If
            Else
                If blDisconn = True Then
                    MessageBox.Show("Disconnect confirmed.  You can connect as needed by clicking on the 'Connect To QuickBooks' button.")

                Else
                    MessageBox.Show("Disconnected")
                End If
            End If
        Catch ex As Exception

            Cursor.Current = Cursors.Default
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.lblDisconnect_LinkClicked" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try

    End Sub
    ''' <summary>
    ''' Applies only the UI part of a disconnect: restores the connect image and disables the
    ''' disconnect link, with no call to the service and no token fields cleared.
    ''' </summary>
    Private Sub lblTestCdataSupport_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblTestCdataSupport.LinkClicked

        Dim connectionString As QuickBooksOnlineConnectionStringBuilder

        Try

            Dim resources = My.Resources.ResourceManager

            Me.cmdAuthorizeButton.Appearance.Image = (resources.GetObject("QBO_Connect_274_48"))
            Me.lblDisconnect.Enabled = False

        Catch ex As Exception

            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.lblDisconnect_LinkClicked" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try

    End Sub


End Class
