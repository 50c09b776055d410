' Clears the stored QuickBooks Online connection data, runs a test query against QuickBooks
' Online, and exports the test grid to Excel. The clear handler blanks fields in tblPersistent3
' and the in-memory strings and flags that the test handler later reads to build its connection.
' So a test run after a clear uses empty token and company ID values. Each handler reports
' exceptions in a message box rather than passing them on.
Imports ADODB
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for confirmation, then blanks the saved connection fields and resets the authorization
    ''' controls.
    ''' </summary>
    Public Sub lblClearConnectionInfo_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblClearConnectionInfo.LinkClicked
8564:   Try
8566:       msgReturn = MsgBox("This will clear your current QuickBooks connection information.  Click Ok to continue", MsgBoxStyle.OkCancel, "Reset QuickBooks connection information?")
8568:       If msgReturn = MsgBoxResult.Ok Then
8570:
            Else
8572:           Exit Sub
            End If
8576:       If rsttblPersistent3.State Then
8578:           rsttblPersistent3.Close()
8580:
            End If
8582:       rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
8584:       rsttblPersistent3.Fields("fldPers3bool31").Value = 0
8586:       bolSingle_Multiple_CompanyIDs = False
8588:       rsttblPersistent3.Fields("fldPers3Text42").Value = ""
8590:       rsttblPersistent3.Fields("fldPers3Text43").Value = ""
8592:       rsttblPersistent3.Fields("fldPers3Text46").Value = ""
8594:       rsttblPersistent3.Fields("fldPers3Text47").Value = ""
8596:       rsttblPersistent3.Fields("fldPers3Text54").Value = ""
8598:       rsttblPersistent3.Fields("fldPers3Memo01").Value = ""
8600:       rsttblPersistent3.Fields("fldPers3Memo02").Value = ""
8602:       rsttblPersistent3.Update()
8604:       txtBankAccount.Text = ""
8606:       txtCompanyID.Text = ""
8608:       bolErrorInfoMax_Min = False
8610:       ListViewBankAccounts.Items.Clear()
8612:       strGFTempCompanyID = ""
8614:       bolCompanyIDDuringAuthorization_Entered = True
8616:       strEncryption3Text44 = ""
8618:       strEncryption3Text45 = ""
8620:       oauthAccessTokenSecret = ""
8622:       Dim rm As Object = My.Resources.ResourceManager
8624:       cmdAuthorizeButton.Appearance.Image = rm.GetObject("QBO_Connect_274_48")
8626:       lblDisconnect.Enabled = False
8628:       bolLooksConnected_Yes_No = False
8630:       strSamplePers3Memo01 = ""
8632:       strSamplePers3Memo02 = ""
8634:       strSamplePers3Text42 = ""
8636:       strPers3Pers3Memo01 = ""
8638:       strPers3Pers3Memo02 = ""
8640:       strPers3Pers3Text42 = ""
8642:       MessageBox.Show("Cleared")
8644:
        Catch ex As Exception
8646:       MsgBox(strGlobalErrorString & vbNewLine &
            "Procedure: " & "PrineRex.frmQuickBooksOnline.lblClearConnectionInfo_LinkClicked" & vbNewLine &
            Err.Description & vbNewLine &
            "Error Number: " & CStr(Err.Number) & vbNewLine &
            "Line #: " & CStr(Err.Erl) & vbNewLine &
            strGlobalErrorStringEnd)
8648:
        End Try
    End Sub

    Private Sub UltraButton1_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub UltraButton2_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub UltraButton1_Click_2(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Builds a QuickBooks Online connection from the saved tokens and settings, queries the table
    ''' named in the test text box, and binds the rows to ugProfiles3.
    ''' </summary>
    Private Sub cmdTestMay2019A_Click(sender As Object, e As EventArgs) Handles cmdTestMay2019A.Click
8650:   Try
8652:       If rsttblPersistent3.State Then
8654:           rsttblPersistent3.Close()
8656:
            End If
8658:       rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
8660:       Dim cnnStrBuildertest2 As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder()
8662:       cnnStrBuildertest2.Offline = False
8664:       Dim crypemptekeeper As CryptKeeper = New CryptKeeper()
8666:       strEncryption3Text44 = strPers3Pers3Memo01
8668:       cnnStrBuildertest2.OAuthAccessToken = crypemptekeeper.Decrypt(strEncryption3Text44)
8670:       If bolSuppressTokenRefresh = False Then
8672:           strEncryption3Memo02 = strPers3Pers3Memo02
8674:           cnnStrBuildertest2.OAuthRefreshToken = crypemptekeeper.Decrypt(strEncryption3Memo02)
8676:
            End If
8678:       cnnStrBuildertest2.OAuthClientId = OAuthClientId
8680:       cnnStrBuildertest2.OAuthClientSecret = OAuthClientSecret
8682:       If boloAuth_Old_Curent = True Then
8684:
            Else
8686:           cnnStrBuildertest2.CallbackURL = OAuthCallBackRedirect
8688:
            End If
8690:       If bolSingle_Multiple_CompanyIDs = True Then
8692:           If bolUsecnnSample = True Then
8694:               cnnStrBuildertest2.CompanyId = strSamplePers3Text42
8696:
                Else
8698:               cnnStrBuildertest2.CompanyId = strPers3Pers3Text42
8700:
                End If
8702:
            Else
8704:           cnnStrBuildertest2.CompanyId = strPers3Pers3Text42 'Has to be the key selected at time of authorization - OK
8706:
            End If
8708:
8710:       Dim sSQLTestQBOnline As String = "SELECT * FROM " & txtTestMar2019.Text
8712:       Cursor.Current = Cursors.WaitCursor
8714:       Using Connection = New QuickBooksOnlineConnection(cnnStrBuildertest2.ToString())
8716:           Dim tableTestQBOnline As New DataTable
8718:           Using Adapter = New QuickBooksOnlineDataAdapter(sSQLTestQBOnline, Connection)
8720:               Adapter.Fill(tableTestQBOnline)
8722:               ugProfiles3.DataSource = tableTestQBOnline
8724:
                End Using
8726:
            End Using
8728:
        Catch ex As Exception
8730:       MsgBox(strGlobalErrorString & vbNewLine &
                    "Procedure: " & "frmQuickBooksOnline.cmdRun " & vbNewLine &
                    Err.Description & vbNewLine &
                    "Error Number: " & CStr(Err.Number) & vbNewLine &
                    "Line #: " & CStr(Err.Erl) & vbNewLine &
                    strGlobalErrorStringEnd)
8732:
        Finally
8734:       Cursor.Current = Cursors.Default
8736:
        End Try
    End Sub

    ''' <summary>
    ''' The chosen root is joined straight onto "Reports\", so strRemoteReportsDirectory and
    ''' strdefaultdir must end in a backslash. "HH" is a 24-hour hour, so 14:05:09 stamps as 140509.
    ''' Process.Start opens the new file with whatever program the shell associates with .xlsx.
    ''' </summary>
    Private Sub cmdExportToExcelTestTab_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelTestTab.Click
8738:   Try
8740:       Dim strReportDateStamp As String
8742:       strReportDateStamp = Format(Date.Now, "yyyyMMdd") & "_" & Format(Now, "HHmmss")
8744:       If boluseRemoteReportsDirectories = True Then
8746:           Me.UltraGridExcelExporter1.Export(ugProfiles3, strRemoteReportsDirectory & "Reports\QuickBooks_Online_Listing_" & strReportDateStamp & ".xlsx")
8748:           MessageBox.Show("File exported to: " & strRemoteReportsDirectory & "Reports\QuickBooks_Online_Listing_" & strReportDateStamp & ".xlsx")
8750:           System.Diagnostics.Process.Start(strRemoteReportsDirectory & "Reports\QuickBooks_Online_Listing_" & strReportDateStamp & ".xlsx")
8752:
            Else
8754:           Me.UltraGridExcelExporter1.Export(ugProfiles3, strdefaultdir & "Reports\QuickBooks_Online_Listing_" & strReportDateStamp & ".xlsx")
8756:           MessageBox.Show("File exported to: " & strdefaultdir & "Reports\QuickBooks_Online_Listing_" & strReportDateStamp & ".xlsx")
8758:           System.Diagnostics.Process.Start(strdefaultdir & "Reports\QuickBooks_Online_Listing_" & strReportDateStamp & ".xlsx")
8760:
            End If
8762:
        Catch ex As Exception
8764:       MsgBox(strGlobalErrorString & vbNewLine &
            "Procedure: " & "PrineRex.frmQuickBooksOnline.cmdExportToExcelTestTab_Click" & vbNewLine &
            Err.Description & vbNewLine &
            "Error Number: " & CStr(Err.Number) & vbNewLine &
            "Line #: " & CStr(Err.Erl) & vbNewLine &
            strGlobalErrorStringEnd)
8766:
        End Try
    End Sub

    Private Sub ToolStrip3_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip3.ItemClicked

    End Sub

End Class
