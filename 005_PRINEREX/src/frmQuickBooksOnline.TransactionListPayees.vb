' Pulls a transaction list report from QuickBooks Online for the dates in the two pickers and a
' stored account, then appends each report row's payee name as a new record in the local records
' table. It first checks for stored credentials in the persistent settings recordset. If none are
' found, it offers to run the authentication handler and stops either way. Otherwise it decrypts
' the stored tokens, builds a connection string, runs the report-creating stored procedure and
' then reads that report back over the same connection.
Imports ADODB
Imports IxraRa
Imports System.Data.CData.QuickBooksOnline
Imports Infragistics.Win.FormattedLinkLabel
Imports Infragistics.Win
Imports Infragistics.Win.Misc

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    Private Sub cmdCdataSampleMon_Click(sender As Object, e As EventArgs) Handles cmdCdataSampleMon.Click
        '   GET ENCRYPTED PERSONAL INFO FROM USER    '
        If rsttblPersistent3.State Then rsttblPersistent3.Close()
        rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        Dim rm As Object = My.Resources.ResourceManager

        ' A null here counts as having no credentials. bolStopTransactionProcess is set and the
        ' method exits whether or not the user authenticates, so the report needs another click
        ' after authenticating.
        If rsttblPersistent3.Fields("fldPers3Text42").Value Is DBNull.Value Then
            bolStopTransactionProcess = True
            msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", vbYesNo, "Authenticate?")
            If msgReturn = MsgBoxResult.Yes Then
                cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
            Else

                ' On No, the button goes back to the connect image and disconnecting is disabled,
                ' marking the form as not connected.
                cmdAuthorizeButton.Appearance.Image = rm.GetObject("QBO_Connect_274_48")
                lblDisconnect.Enabled = False
                bolLooksConnected_Yes_No = False

            End If
            Exit Sub
        End If

        ' Same handling for a value under four characters; an empty string, length 0, lands here.
        If Len(rsttblPersistent3.Fields("fldPers3Text42").Value) < 4 Then
            bolStopTransactionProcess = True
            msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", vbYesNo, "Authenticate?")
            If msgReturn = MsgBoxResult.Yes Then
                cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
            Else

                cmdAuthorizeButton.Appearance.Image = rm.GetObject("QBO_Connect_274_48")
                lblDisconnect.Enabled = False
                bolLooksConnected_Yes_No = False

            End If
            Exit Sub
        End If


        Dim ccsb As New QuickBooksOnlineConnectionStringBuilder()
        ccsb.Offline = False
        ccsb.Location = "C:\Users\Public\DaldaLix\"
        ccsb.CacheLocation = "C:\Users\Public\DaldaLix\"


        Dim CryptKeeper3 As New CryptKeeper


        ' Appending "" turns a null memo into an empty string before it is decrypted.
        strEncryption3Text44 = rsttblPersistent3.Fields("fldPers3Memo01").Value & ""
        ccsb.OAuthAccessToken = CryptKeeper3.Decrypt(strEncryption3Text44)

        ' consider the case where we have a new connectionstring/access token/refresh token and we want to preserve it in memory and avoid a refresh militating against its validity.
        If bolSuppressTokenRefresh Then
            ' I do not want to refresh now since in main form I just now acquired new credentials and populated ccsb with fresh parameters already including Token.
        Else
            ' The refresh token is loaded only when bolSuppressTokenRefresh is false; otherwise it
            ' is left unset on this builder.
            strEncryption3Memo02 = rsttblPersistent3.Fields("fldPers3Memo02").Value & ""
            ccsb.OAuthRefreshToken = CryptKeeper3.Decrypt(strEncryption3Memo02)
        End If

        '-- set the app parameters:
        ccsb.OAuthClientId = OAuthClientId
        ccsb.OAuthClientSecret = OAuthClientSecret


        '-- the redirection address:
        If boloAuth_Old_Curent Then
        Else
            ' CallbackURL is set only when boloAuth_Old_Curent is false.
            ccsb.CallbackURL = OAuthCallBackRedirect
        End If


        strBankAccountID = rsttblPersistent3.Fields("fldPers3Text47").Value


        Dim StartDate As Date = dtQBOEStart.Value
        Dim EndDate As Date = dtQBOEEnd.Value
        Dim AccountName As String = strBankAccountID


        Using conn As New QuickBooksOnlineConnection(ccsb.ToString())

            ' This must run before the SELECT below, since it creates the TransactionListReport
            ' table that the SELECT reads through the same connection.
            Dim cmd2 As New QuickBooksOnlineCommand("CreateTransactionListReport", conn)
            cmd2.CommandType = CommandType.StoredProcedure
            cmd2.Parameters.Add(New QuickBooksOnlineParameter("@ReportName", "TransactionListReport"))
            cmd2.Parameters.Add(New QuickBooksOnlineParameter("@StartDate", StartDate))
            cmd2.Parameters.Add(New QuickBooksOnlineParameter("@EndDate", EndDate))
            cmd2.Parameters.Add(New QuickBooksOnlineParameter("@Account", AccountName))
            cmd2.ExecuteNonQuery()

            Dim cmd3 As New QuickBooksOnlineCommand("SELECT * FROM TransactionListReport", conn)

            Dim rdr3 As QuickBooksOnlineDataReader = cmd3.ExecuteReader()


            Dim dt3 As New DataTable()


            ' Load reads every report row into memory before any insert happens.
            dt3.Load(rdr3)

            For Each myRows4 As DataRow In dt3.Rows
                Dim drinsert As DataRow
                ' An intDatabase of 1 selects dsrecordsbrd and daRecordsbrd; any other value
                ' selects dsRecords and daRecords.
                If intDatabase = 1 Then
                    drinsert = dsrecordsbrd.Tables(0).NewRow
                Else
                    drinsert = dsRecords.Tables(0).NewRow
                End If
                ' Only EntityRef_Name is copied, into text10; the new row's other columns keep
                ' their defaults.
                drinsert("text10") = myRows4("EntityRef_Name")


                If intDatabase = 1 Then
                    dsrecordsbrd.Tables(0).Rows.Add(drinsert)
                    ' Update runs once per row, so three report rows mean three inserts and three
                    ' Update calls, and a failure mid-loop leaves the earlier rows saved.
                    daRecordsbrd.Update(dsrecordsbrd)

                Else
                    dsRecords.Tables(0).Rows.Add(drinsert)
                    daRecords.Update(dsRecords)
                End If

            Next myRows4

            ' Shown after the loop even when the report returned no rows.
            MessageBox.Show("Done")

        End Using

    End Sub

End Class
