' Loads the QuickBooks Online accounts that can receive deposits into ListViewBankAccounts, and
' restores the home database connections when the form closes. The refresh handler reopens the
' tblPersistent3 recordset(s) and checks that a stored company ID exists. If it is missing, it
' offers to run cmdAuthenticate2_Click_1. Otherwise it decrypts the stored OAuth tokens with
' CryptKeeper into a CData connection string builder, reads the Accounts table and keeps only bank
' and selected current-asset rows. The flags bolSingle_Multiple_CompanyIDs and bolUsecnnSample
' choose between the sample and home stored values, and that same choice is repeated three times,
' so the branches must stay in step. The close handler closes those recordsets and, when
' intDatabase is 1, reopens the home Jet connection and its recordsets.
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.OleDb
Imports System.Globalization.CultureInfo
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Data.CData
Imports System.Data.CData.QuickBooksOnline
Imports Microsoft
Imports Infragistics.Win.UltraWinStatusBar
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Microsoft.SqlServer.Management.Smo
Imports System.Data.SqlClient

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches the tab control to the tab keyed "Settings", which is the tab the authentication
    ''' prompt's "No" answer points the user to.
    ''' </summary>
    Private Sub cmdTabTest_Click(sender As Object, e As EventArgs) Handles cmdTabTest.Click
        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs.Item("Settings")
    End Sub


    ''' <summary>
    ''' Rebuilds the deposit-account list. intAccount counts the rows added, and that count later
    ''' decides whether the scroll-bar hint label is shown. The numeric labels give Err.Erl a value
    ''' to report in the error messages.
    ''' </summary>
    Private Sub cmdRefreshList4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRefreshList4.Click
7322:
        Dim intAccount As Integer
        Try
7324:
7326:
            ' The count restarts at zero on each refresh because the list is cleared and refilled
            ' below.
            intAccount = 0
7328:
            ' The Finally block puts the cursor back on every path, including the early Exit Sub
            ' returns. Each prompt also resets it first, so the message box is not shown under a
            ' busy cursor.
            Cursor.Current = Cursors.WaitCursor
            ' ================================================== QuickBooks Enterprise (Payment)  ==================================================
7330:
            ' An ADODB recordset must be closed before Open can be called on it again, so an
            ' already-open recordset is closed first.
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
7332:
                rsttblPersistent3.Close()
7334:
            End If
7336:
            ' The checks below read the strPers3Pers3... and strSample... variables rather than
            ' this recordset's fields.
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
7338:
            ' The sample recordset is only touched when the sample connection is in use, which
            ' matches the close handler.
            If bolUsecnnSample = True Then
7340:
                If rstSample.State <> ADODB.ObjectStateEnum.adStateClosed Then
7342:
                    rstSample.Close()
7344:
                End If
7346:
                rstSample.Open("SELECT * FROM tblPersistent3", cnnSampleADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
7348:
            End If
7350:
            ' Held as Object, so GetObject below is late-bound. It is used to put the "Connect"
            ' image back on the authorize button.
            Dim resources As Object = My.Resources.ResourceManager
7352:
            ' Picks the company ID source. The sample value is used only when both flags are True.
            ' In every other case strPers3Pers3Text42 is used.
            If bolSingle_Multiple_CompanyIDs = True Then
7354:
                If bolUsecnnSample = True Then
7356:
                    ' Each source gets two checks, first DBNull and then length. A missing ID
                    ' sends the user to authentication instead of building a connection with no
                    ' company.
                    If strSamplePers3Text42 Is DBNull.Value Then
7358:
                        Cursor.Current = Cursors.Default
7360:
                        ' Answering Yes runs the authentication handler directly, and the method
                        ' then exits, so the account list is not loaded during this click.
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
7362:
                        If msgReturn = vbYes Then
7364:
                            cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)
7366:
                        Else
7368:
                            ' Answering No puts the button back in its disconnected look and
                            ' records that the app does not look connected.
                            Me.cmdAuthorizeButton.Appearance.Image = resources.GetObject("QBO_Connect_274_48")
7370:
                            Me.lblDisconnect.Enabled = False
7372:
                            bolLooksConnected_Yes_No = False
7374:
                        End If
7376:
                        ' Leaving here still runs Finally, so the cursor is reset.
                        Exit Sub
                    End If
7380:
                    ' Len returns 0 for Nothing as well as for an empty string. An ID such as
                    ' "123" (length 3) triggers the prompt, while "1234" passes on to the token
                    ' step.
                    If Len(strSamplePers3Text42) < 4 Then
7382:
                        Cursor.Current = Cursors.Default
7384:
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
7386:
                        If msgReturn = vbYes Then
                            ' Click "Yes" to Authenticate if not yet authenticated.  (Select "No" to Diagnosis, etc.)
7388:
                            cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)
7390:
                        Else
7392:
                            Me.cmdAuthorizeButton.Appearance.Image = resources.GetObject("QBO_Connect_274_48")
7394:
                            Me.lblDisconnect.Enabled = False
7396:
                            bolLooksConnected_Yes_No = False
7398:
                        End If
7400:
                        Exit Sub
                    Else
7404:
                    End If
                Else
7406:
                    ' This is the multiple-company mode without the sample connection, so the home
                    ' persistent values are checked.
                    If strPers3Pers3Text42 Is DBNull.Value Then
7408:
                        Cursor.Current = Cursors.Default
7410:
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
7412:
                        If msgReturn = vbYes Then
7414:
                            cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)
7416:
                        Else
7418:
                            Me.cmdAuthorizeButton.Appearance.Image = resources.GetObject("QBO_Connect_274_48")
7420:
                            Me.lblDisconnect.Enabled = False
7422:
                            bolLooksConnected_Yes_No = False
7424:
                        End If
7426:
                        Exit Sub
                    End If
7430:
                    If Len(strPers3Pers3Text42) < 4 Then
7432:
                        Cursor.Current = Cursors.Default
7434:
                        msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
7436:
                        If msgReturn = vbYes Then
7438:
                            cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)
7440:
                        Else
7442:
                            Me.cmdAuthorizeButton.Appearance.Image = resources.GetObject("QBO_Connect_274_48")
7444:
                            Me.lblDisconnect.Enabled = False
7446:
                            bolLooksConnected_Yes_No = False
7448:
                        End If
7450:
                        Exit Sub
                    End If
7454:
                End If
7456:
            Else
7458:
                ' In single-company mode only the home persistent company ID is checked, whatever
                ' bolUsecnnSample says.
                If strPers3Pers3Text42 Is DBNull.Value Then
7460:
                    Cursor.Current = Cursors.Default
7462:
                    msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
7464:
                    If msgReturn = vbYes Then
7466:
                        cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)
7468:
                    Else
7470:
                        Me.cmdAuthorizeButton.Appearance.Image = resources.GetObject("QBO_Connect_274_48")
7472:
                        Me.lblDisconnect.Enabled = False
7474:
                        bolLooksConnected_Yes_No = False
7476:
                    End If
7478:
                    Exit Sub
                End If
7482:
                If Len(strPers3Pers3Text42) < 4 Then
7484:
                    Cursor.Current = Cursors.Default
7486:
                    msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" & vbCrLf & vbCrLf & "Click" & vbCrLf & "--Yes to authenticate (recommended/typical), or " & vbCrLf & "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
7488:
                    If msgReturn = vbYes Then
7490:
                        cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)
7492:
                    Else
7494:
                        Me.cmdAuthorizeButton.Appearance.Image = resources.GetObject("QBO_Connect_274_48")
7496:
                        Me.lblDisconnect.Enabled = False
7498:
                        bolLooksConnected_Yes_No = False
7500:
                    End If
7502:
                    Exit Sub
                End If
7506:
            End If
7508:
            ' Connection settings are collected here and turned into the connection string when
            ' the QuickBooksOnlineConnection is created.
            Dim builder As New QuickBooksOnlineConnectionStringBuilder()
7510:
            builder.Offline = False
7512:
            ' Both stored tokens are held encrypted and go through this object's Decrypt before
            ' reaching the builder.
            Dim crypt3 As New CryptKeeper
7514:
            If bolSingle_Multiple_CompanyIDs = True Then
7516:
                If bolUsecnnSample = True Then
7518:
                    ' strEncryption3Text44 is a shared variable and is overwritten with the
                    ' selected source's stored access token on each refresh.
                    strEncryption3Text44 = strSamplePers3Memo01
7520:
                    builder.OAuthAccessToken = crypt3.Decrypt(strEncryption3Text44)
7522:
                    ' A refresh token is passed only when refresh is not suppressed and the stored
                    ' value is non-empty. Otherwise OAuthRefreshToken stays unset and only the
                    ' access token is sent.
                    If bolSuppressTokenRefresh = False Then
7524:
                        strEncryption3Memo02 = strSamplePers3Memo02
7526:
                        If Len(strEncryption3Memo02) < 1 Then
7528:
                        Else
7530:
                            builder.OAuthRefreshToken = crypt3.Decrypt(strEncryption3Memo02)
7532:
                        End If
7534:
                    End If
7536:
                Else
7538:
                    ' The token source follows the same flag choice as the company ID checks
                    ' above.
                    strEncryption3Text44 = strPers3Pers3Memo01
7540:
                    builder.OAuthAccessToken = crypt3.Decrypt(strEncryption3Text44)
7542:
                    If bolSuppressTokenRefresh = False Then
7544:
                        strEncryption3Memo02 = strPers3Pers3Memo02
7546:
                        If Len(strEncryption3Memo02) < 1 Then
7548:
                        Else
7550:
                            builder.OAuthRefreshToken = crypt3.Decrypt(strEncryption3Memo02)
7552:
                        End If
7554:
                    End If
7556:
                End If
7558:
            Else
7560:
                ' In single-company mode the tokens always come from the home persistent values.
                strEncryption3Text44 = strPers3Pers3Memo01
7562:
                builder.OAuthAccessToken = crypt3.Decrypt(strEncryption3Text44)
7564:
                If bolSuppressTokenRefresh = False Then
7566:
                    strEncryption3Memo02 = strPers3Pers3Memo02
7568:
                    If Len(strEncryption3Memo02) < 1 Then
7570:
                    Else
7572:
                        builder.OAuthRefreshToken = crypt3.Decrypt(strEncryption3Memo02)
7574:
                    End If
7576:
                End If
7578:
            End If
7580:
            If bolSuppressTokenRefresh = False Then
7582:
            End If
7584:
            ' The client ID and secret come from form-level values rather than from the
            ' per-company stored rows.
            builder.OAuthClientId = OAuthClientId
7586:
            builder.OAuthClientSecret = OAuthClientSecret
7588:
            ' A callback URL is set only when boloAuth_Old_Curent is False.
            If boloAuth_Old_Curent = True Then
7590:
            Else
7592:
                builder.CallbackURL = OAuthCallBackRedirect
7594:
            End If
7596:
            builder.Offline = False
7598:
            ' A non-empty strGFTempCompanyID overrides the stored company ID. For example, if it
            ' holds "987" that ID is queried; if it is "", the ID chosen by the flags is used.
            If Len(strGFTempCompanyID) < 1 Then
7600:
                If bolSingle_Multiple_CompanyIDs = True Then
7602:
                    If bolUsecnnSample = True Then
7604:
                        builder.CompanyId = strSamplePers3Text42
7606:
                    Else
7608:
                        builder.CompanyId = strPers3Pers3Text42
7610:
                    End If
7612:
                Else
7614:
                    builder.CompanyId = strPers3Pers3Text42
7616:
                End If
7618:
            Else
7620:
                builder.CompanyId = strGFTempCompanyID
7622:
            End If
7624:
            ' The Using block disposes the connection when the list has been built, including when
            ' an exception is raised.
            Using cnn As New QuickBooksOnlineConnection(builder.ToString())
7626:
                Dim tbl As New DataTable
7628:
                ' A failed Fill shows its own message, but the catch does not exit. The code below
                ' then runs with whatever rows tbl holds, so the list is cleared and may stay
                ' empty.
                Using adapter As New QuickBooksOnlineDataAdapter("SELECT * FROM Accounts", cnn)
7630:
                    Try
7632:
                        adapter.Fill(tbl)
7634:
                    Catch ex As Exception
7636:
                        MessageBox.Show("Unable to connect to the Company ID entered" & vbCrLf & vbCrLf & _
                                        "Please verify your Company ID and QuickBooks Online login credentials." & vbCrLf & vbCrLf & _
                                        "Procedure: PrineRex.frmQuickBooksOnline" & vbCrLf & _
                                        Err.Description & vbCrLf & _
                                        "Error Number: " & CStr(Err.Number) & vbCrLf & _
                                        "Line #: " & Err.Erl & vbCrLf & _
                                        strGlobalErrorStringEnd)
7638:
                    End Try
7640:
                End Using
7642:
7644:
7646:
                ' Clearing first keeps repeated refreshes from adding duplicate entries.
                ListViewBankAccounts.Items.Clear()
7648:
                ' The account types tested are mutually exclusive and the names differ, so each
                ' row adds at most one entry. The columns are Name, Id, AcctNum in that order.
                ' Concatenating AcctNum with "" turns a DBNull number into an empty string before
                ' CStr.
                For Each rowItem As DataRow In tbl.Rows
7650:
                    Dim strAccountType_A As String = ""
7652:
                    strAccountType_A = CStr(rowItem("AccountType"))
7654:
                    ' Every Bank account is listed, whatever its name.
                    If strAccountType_A = "Bank" Then
7656:
                        ListViewBankAccounts.Items.Add(New ListViewItem(New String() {CStr(rowItem("Name")), CStr(rowItem("Id")), CStr(rowItem("AcctNum") & "")}))
7658:
                        intAccount = intAccount + 1
7660:
                    End If
7662:
                    ' Under "Other Current Asset" only the account named exactly "Undeposited
                    ' Funds" is kept. The "Current Asset" check below lowercases the name first.
                    If strAccountType_A = "Other Current Asset" Then
7664:
                        If rowItem("Name") = "Undeposited Funds" Then
7666:
                            ListViewBankAccounts.Items.Add(New ListViewItem(New String() {CStr(rowItem("Name")), CStr(rowItem("Id")), CStr(rowItem("AcctNum") & "")}))
7668:
                            intAccount = intAccount + 1
7670:
                        End If
7672:
                    End If
7674:
                    If strAccountType_A = "Current Asset" Then
                        ' Puts "Undeposited Funds" and "undeposited funds" in the drop-down list.
7676:
                        If LCase(rowItem("Name")) = "undeposited funds" Then
7678:
                            ListViewBankAccounts.Items.Add(New ListViewItem(New String() {CStr(rowItem("Name")), CStr(rowItem("Id")), CStr(rowItem("AcctNum") & "")}))
7680:
                            intAccount = intAccount + 1
7682:
                        End If
7684:
                    End If
7686:
                    ' The same pair of checks, exact-name and lowercased, is repeated for
                    ' "Payments to Deposit".
                    If strAccountType_A = "Other Current Asset" Then
7688:
                        If rowItem("Name") = "Payments to Deposit" Then
7690:
                            ListViewBankAccounts.Items.Add(New ListViewItem(New String() {CStr(rowItem("Name")), CStr(rowItem("Id")), CStr(rowItem("AcctNum") & "")}))
7692:
                            intAccount = intAccount + 1
7694:
                        End If
7696:
                    End If
7698:
                    If strAccountType_A = "Current Asset" Then
7700:
                        If LCase(rowItem("Name")) = "payments to deposit" Then
7702:
                            ListViewBankAccounts.Items.Add(New ListViewItem(New String() {CStr(rowItem("Name")), CStr(rowItem("Id")), CStr(rowItem("AcctNum") & "")}))
7704:
                            intAccount = intAccount + 1
7706:
                        End If
7708:
                    End If
7710:
                Next
7712:
                ' When intcustomcode is 2002, the full connection string built above is shown in a
                ' message box.
                If intcustomcode = 2002 Then
7714:
                    MessageBox.Show(cnn.ConnectionString)
7716:
                End If
7718:
            End Using
7720:
            ' The hint label appears only past six entries. For example, 7 accounts shows it and 6
            ' hides it.
            If intAccount > 6 Then
7722:
                lblDisplayScrollBarsinAcctListing.Visible = True
7724:
            Else
7726:
                lblDisplayScrollBarsinAcctListing.Visible = False
7728:
            End If
7730:
        Catch ex As Exception
7732:
            ' Any failure outside the Fill lands here and is reported with Err's description,
            ' number and the last label reached. The method then ends without changing the scroll
            ' hint.
            MsgBox(strGlobalErrorString & vbCrLf & _
                    "Procedure: frmQuickBooksOnline.cmdRefreshList4" & vbCrLf & _
                    Err.Description & vbCrLf & _
                    "Error Number: " & CStr(Err.Number) & vbCrLf & _
                    "Line #: " & Err.Erl & vbCrLf & _
                    strGlobalErrorStringEnd)
7734:
        Finally
7736:
            ' This runs after both normal completion and every Exit Sub, so the wait cursor never
            ' persists.
            Cursor.Current = Cursors.Default
7738:
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the refresh handler, and neither argument is read by it.
    ''' </summary>
    Private Sub cmdCallTest2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdRefreshList4_Click(Nothing, EventArgs.Empty)       ' passes in Nothing and an empty event for the unused arguments
    End Sub

    ''' <summary>
    ''' On close, this releases this form's recordsets and then puts the home Jet connection and its
    ''' standard recordsets back into an open state.
    ''' </summary>
    Private Sub frmQuickBooksOnline_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
7742:
        Try
7744:
            ' The sample recordset and connection are closed only when they were in use, which
            ' mirrors the refresh handler.
            If bolUsecnnSample = True Then
7746:
                If rstSample.State <> ADODB.ObjectStateEnum.adStateClosed Then
7748:
                    rstSample.Close()
7750:
                End If
7752:
                If cnnSampleADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then
7754:
                    cnnSampleADODB.Close()
7756:
                End If
7758:
            End If

            ' ================================================== QuickBooks Enterprise (Payment)  ==================================================
7760:
            ' The tblPersistent3 recordset opened by the refresh handler is closed whether or not
            ' a refresh happened.
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
7762:
                rsttblPersistent3.Close()
7764:
            End If
7766:
            ' When intDatabase is 1, the OleDb connection is rebuilt from strdeskaccountpath using
            ' the Jet 4.0 provider and then reopened.
            If intDatabase = 1 Then
7768:
                cnnhomebrd.Close()
7770:
                connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=<DB_PASSWORD>;"
7772:
                If cnnhomebrd.State <> ConnectionState.Closed Then
7774:
                    cnnhomebrd.Close()
7776:
                End If
7778:
                cnnhomebrd.ConnectionString = connstrbrd
7780:
                cnnhomebrd.Open()
7782:
            End If
7784:
            ' The ADODB connection must be closed before its ConnectionString can be changed. It
            ' is then reopened before the four recordsets, since each Open needs a live
            ' connection.
            If intDatabase = 1 Then
7786:
                If rsttblACH.State <> ADODB.ObjectStateEnum.adStateClosed Then
7788:
                    rsttblACH.Close()
7790:
                End If
7792:
                connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=<DB_PASSWORD>;"
7794:
                If cnnhomeADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then
7796:
                    cnnhomeADODB.Close()
7798:
                End If
7800:
                cnnhomeADODB.ConnectionString = connstrbrd
7802:
                cnnhomeADODB.Open()
7804:
                ' The same keyset cursor and optimistic locking used for tblPersistent3 in the
                ' refresh handler is used for each reopened table.
                rsttblACH.Open("SELECT * FROM tblACH", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
7806:
                rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
7808:
                rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                ' ================================================== QuickBooks Enterprise (Payment)  ==================================================
7810:
                rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
7812:
            End If
7814:
            ' Blocks the closing thread for one second after the reconnection.
            System.Threading.Thread.Sleep(1000)
7816:

        Catch ex As Exception
7818:
            ' Errors during closing are only shown, not rethrown, so the form still finishes
            ' closing.
            MsgBox(strGlobalErrorString & vbCrLf & _
                      "Procedure: PrineRex.frmQuickBooksOnline.frmQuickBooksOnline_FormClosed" & vbCrLf & _
                      Err.Description & vbCrLf & _
                      "Error Number: " & CStr(Err.Number) & vbCrLf & _
                      "Line #: " & Err.Erl & vbCrLf & _
                     strGlobalErrorStringEnd)
7820:
        End Try
    End Sub

End Class
