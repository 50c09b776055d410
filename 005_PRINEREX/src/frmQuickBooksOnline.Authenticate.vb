' Authenticates the form against QuickBooks Online and saves the returned company ID and tokens.
' The click handler first checks the user's role permission in whichever database intDatabase
' selects. It then reopens the tblPersistent3 recordsets and asks the QuickBooks Online provider
' for an OAuth access token. It stores the company ID and the encrypted tokens in module-level
' strings, and also in the recordset when bolQBOEUseDatabase_Variable is set. Finally it refreshes
' the list and shows the connected state. Failures of the token request itself are retried by the
' handler calling itself, and intCounterRetryAuthentication caps this at three attempts in total.
Imports System.Security.Cryptography
Imports Infragistics.Win.Misc
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Documents.Excel

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the Company ID box with a fixed test value so a tester does not have to type one in.
    ''' </summary>
    Private Sub cmdEnterTestCompID_LinkClicked_1(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdEnterTestCompID.LinkClicked
        Const THISPROCEDURE As String = "frmQuickBooksOnline.cmdEnterTestCompID_LinkClicked "
        Try
            txtCompanyID.Text = "<TEST_COMPANY_ID>"
        Catch ex As Exception
            ' Uses the same error report format as the rest of the form. Err.Erl reports a line
            ' number only for numbered lines, so here it shows 0.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & THISPROCEDURE & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub
    ''' <summary>
    ''' Only a failure inside ExecuteReader can trigger a retry. That is the only stretch where
    ''' bolGoBackAfterException is True, so errors from the permission check, the recordsets or
    ''' saving the tokens go straight to the message box.
    ''' </summary>
    Public Sub cmdAuthenticate2_Click_1(sender As Object, e As EventArgs) Handles cmdAuthenticate2.Click
        Const THISPROCEDURE As String = "frmQuickBooksOnline.cmdAuthenticate2_Click_1 "
        Dim bolGoBackAfterException As Boolean
        Try
            bolGoBackAfterException = False
            ' The permission row is looked up by role name. With no matching row, Rows(0) throws,
            ' and the catch block reports the error instead of retrying.
            If bolUsingUACSecurity Then
                Select Case intDatabase
                    Case 1
                        dsCheckSecurityPermissions.Clear()
                        cmdCheckSecurityBRD.Connection = cnnhomebrd
                        ' Doubling any apostrophe in the role name keeps a name such as O'Neil
                        ' inside the SQL string literal.
                        cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                        daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                        daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                        ' A False value in disablefeature40 denies the user, and the handler exits
                        ' before any connection or recordset is touched.
                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
                            MessageBox.Show("You do not have appropriate permissions to update the Company ID." & vbCrLf & "(Ledgerwise Access Control - located in the Settings tab)", "Permission Denied")
                            Exit Sub
                        Else
                        End If
                    ' Case 2 makes the same check through cnnhome and its own command and adapter
                    ' objects. Any other intDatabase value skips the check.
                    Case 2
                        dsCheckSecurityPermissions.Clear()
                        cmdCheckSecurityPermissions.Connection = cnnhome
                        cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                        daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                        daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
                            MessageBox.Show("You do not have appropriate permission to update Company ID." & vbCrLf & "(Ledgerwise Access Control - located in the Settings tab)", "Permission Denied")
                            Exit Sub
                        Else
                        End If
                End Select
            End If
            ' The recordset is closed first when it is already open, because ADODB raises an error
            ' when Open is called on an open recordset.
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rsttblPersistent3.Close()
            End If
            ' A keyset cursor with optimistic locking lets the Fields(...).Value assignments and
            ' Update calls below write back to the first tblPersistent3 record.
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If bolUsecnnSample = True Then
                If rstSample.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    rstSample.Close()
                End If
                ' The sample connection gets its own tblPersistent3 recordset, which is used
                ' whenever the single/multiple company flag and bolUsecnnSample are both set.
                rstSample.Open("SELECT * FROM tblPersistent3", cnnSampleADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            End If

            bolCompanyIDDuringAuthorization_Entered = True  'Use for keeping track if the person decides to enter a Company ID before connecting
            If bolCompanyIDDuringAuthorization_Entered = False Then
                If Len(txtCompanyID.Text) < 4 Then
                    MessageBox.Show("Please enter your Company ID")
                    Exit Sub
                End If
                txtCompanyID.Text = Replace(txtCompanyID.Text, " ", "")

                ''BEGIN 2020-09-10 Remove Non-numerical Characters
                Dim strCompanyIDText As String
                Dim intLength As Integer
                Dim intCounterX As Integer = 0
                strCompanyIDText = txtCompanyID.Text
                intLength = Len(strCompanyIDText)
                Do Until intCounterX = intLength
                    intCounterX = intCounterX + 1
                    Dim strTempVariable As String
                    strTempVariable = Mid(strCompanyIDText, intCounterX, 1)
                    If IsNumeric(strTempVariable) Then
                    Else
                        txtCompanyID.Text = Strings.Left(strCompanyIDText, intCounterX - 1)
                        intCounterX = intLength
                    End If
                Loop
            End If

            Dim connectionStringBuilder As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder()
            connectionStringBuilder.OAuthClientId = OAuthClientId
            connectionStringBuilder.OAuthClientSecret = OAuthClientSecret
            connectionStringBuilder.Offline = False
            ' When boloAuth_Old_Curent is True, no CallbackURL is added to the connection string.
            If boloAuth_Old_Curent = True Then
                'do nothing
            Else
                connectionStringBuilder.CallbackURL = OAuthCallBackRedirect
            End If
            If bolSuppressTokenRefresh = True Then
                'do nothing
            Else
            End If
            ' With the flag True, CompanyId is left out of the connection string. The company then
            ' comes from the CompanyId column that the token call returns.
            If bolCompanyIDDuringAuthorization_Entered = True Then
            Else
                connectionStringBuilder.CompanyId = Trim(txtCompanyID.Text)
            End If

            Me.Cursor = Cursors.WaitCursor
            'use the using blocks to auto dispose of the appropriate objects
            Using connection As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnection(connectionStringBuilder.ToString)
                ' GetOAuthAccessToken runs as a stored procedure. The first row it returns
                ' supplies the CompanyId, OAuthAccessToken and OAuthRefreshToken columns read
                ' below.
                Using command As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineCommand("GetOAuthAccessToken", connection)
                    'this will work for web and desktop as we have set the CallbackURL
                    command.Parameters.Add(New System.Data.CData.QuickBooksOnline.QuickBooksOnlineParameter("@Authmode", "APP"))
                    command.CommandType = CommandType.StoredProcedure

                    ' The counter goes up once per attempt. Trace: 0 becomes 1 and fails, so there
                    ' is a retry; 1 becomes 2 and fails, so there is another retry; 2 becomes 3
                    ' and fails, and since 3 < 3 is false the error is finally shown.
                    intCounterRetryAuthentication = intCounterRetryAuthentication + 1
                    bolGoBackAfterException = True
                    Using reader As System.Data.CData.QuickBooksOnline.QuickBooksOnlineDataReader = command.ExecuteReader()
                        bolGoBackAfterException = False
                        If reader.Read() Then
                            strGFTempCompanyID = reader("CompanyId")


                            ' Three flags pick where the company ID is saved. With single/multiple
                            ' and bolUsecnnSample both set, it goes to the sample recordset and
                            ' strSamplePers3Text42; otherwise it goes to tblPersistent3 and
                            ' strPers3Pers3Text42. The field is written only when
                            ' bolQBOEUseDatabase_Variable is True, while the string is always set.
                            If bolSingle_Multiple_CompanyIDs = True Then
                                If bolUsecnnSample = True Then
                                    If bolQBOEUseDatabase_Variable = True Then
                                        rstSample.Fields("fldPers3Text42").Value = Trim(strGFTempCompanyID)
                                        ' This Update commits the company ID immediately, ahead of
                                        ' the token fields written later.
                                        rstSample.Update()
                                        strSamplePers3Text42 = Trim(strGFTempCompanyID)
                                    Else
                                        strSamplePers3Text42 = Trim(strGFTempCompanyID)
                                    End If
                                Else
                                    If bolQBOEUseDatabase_Variable = True Then
                                        rsttblPersistent3.Fields("fldPers3Text42").Value = Trim(strGFTempCompanyID)
                                        rsttblPersistent3.Update()
                                        strPers3Pers3Text42 = Trim(strGFTempCompanyID)
                                    Else
                                        strPers3Pers3Text42 = Trim(strGFTempCompanyID)
                                    End If
                                End If
                            Else
                                If bolQBOEUseDatabase_Variable = True Then
                                    rsttblPersistent3.Fields("fldPers3Text42").Value = Trim(strGFTempCompanyID)
                                    rsttblPersistent3.Update()
                                    strPers3Pers3Text42 = Trim(strGFTempCompanyID)
                                Else
                                    strPers3Pers3Text42 = Trim(strGFTempCompanyID)
                                End If
                            End If

                            ' Tokens are passed through o.Encrypt before they are stored. Both the
                            ' recordset fields and the module strings therefore hold the Encrypt
                            ' output rather than the raw token text.
                            Dim o As New CryptKeeper

                            If bolSingle_Multiple_CompanyIDs = True Then
                                If bolUsecnnSample = True Then
                                    strEncryption3Text44 = reader("OAuthAccessToken")
                                    If bolQBOEUseDatabase_Variable = True Then
                                        rstSample.Fields("fldPers3Memo01").Value = o.Encrypt(strEncryption3Text44)
                                        strSamplePers3Memo01 = o.Encrypt(strEncryption3Text44)
                                    Else
                                        strSamplePers3Memo01 = o.Encrypt(strEncryption3Text44)
                                    End If

                                    ' When bolSuppressTokenRefresh is set, the refresh token is
                                    ' not read, and the stored refresh token keeps its previous
                                    ' value.
                                    If bolSuppressTokenRefresh = True Then
                                    Else
                                        strEncryption3Memo02 = reader("OAuthRefreshToken")
                                        ' An empty refresh token is skipped, so an earlier stored
                                        ' refresh token is not overwritten with a blank.
                                        If Len(strEncryption3Memo02) < 1 Then
                                        Else
                                            If bolQBOEUseDatabase_Variable = True Then
                                                rstSample.Fields("fldPers3Memo02").Value = o.Encrypt(strEncryption3Memo02)
                                                strSamplePers3Memo02 = o.Encrypt(strEncryption3Memo02)
                                            Else
                                                strSamplePers3Memo02 = o.Encrypt(strEncryption3Memo02)
                                            End If
                                        End If
                                    End If
                                    ' Update is called even when bolQBOEUseDatabase_Variable is
                                    ' False. In that case no field was changed in this block, so
                                    ' only values set earlier on the record are committed.
                                    rstSample.Update()
                                Else
                                    strEncryption3Text44 = reader("OAuthAccessToken")
                                    If bolQBOEUseDatabase_Variable = True Then
                                        rsttblPersistent3.Fields("fldPers3Memo01").Value = o.Encrypt(strEncryption3Text44)
                                        strPers3Pers3Memo01 = o.Encrypt(strEncryption3Text44)
                                    Else
                                        strPers3Pers3Memo01 = o.Encrypt(strEncryption3Text44)
                                    End If

                                    If bolSuppressTokenRefresh = True Then
                                    Else
                                        strEncryption3Memo02 = reader("OAuthRefreshToken")
                                        If Len(strEncryption3Memo02) < 1 Then
                                        Else
                                            If bolQBOEUseDatabase_Variable = True Then
                                                rsttblPersistent3.Fields("fldPers3Memo02").Value = o.Encrypt(strEncryption3Memo02)
                                                strPers3Pers3Memo02 = o.Encrypt(strEncryption3Memo02)
                                            Else
                                                strPers3Pers3Memo02 = o.Encrypt(strEncryption3Memo02)
                                            End If
                                        End If
                                    End If
                                    rsttblPersistent3.Update()
                                End If
                            Else
                                ' This branch mirrors the non-sample branch above: the access
                                ' token goes to fldPers3Memo01 and strPers3Pers3Memo01, and the
                                ' refresh token goes to fldPers3Memo02 and strPers3Pers3Memo02.
                                strEncryption3Text44 = reader("OAuthAccessToken")
                                If bolQBOEUseDatabase_Variable = True Then
                                    rsttblPersistent3.Fields("fldPers3Memo01").Value = o.Encrypt(strEncryption3Text44)
                                    strPers3Pers3Memo01 = o.Encrypt(strEncryption3Text44)
                                Else
                                    strPers3Pers3Memo01 = o.Encrypt(strEncryption3Text44)
                                End If

                                If bolSuppressTokenRefresh = True Then
                                Else
                                    strEncryption3Memo02 = reader("OAuthRefreshToken")
                                    If Len(strEncryption3Memo02) < 1 Then
                                    Else
                                        If bolQBOEUseDatabase_Variable = True Then
                                            rsttblPersistent3.Fields("fldPers3Memo02").Value = o.Encrypt(strEncryption3Memo02)
                                            strPers3Pers3Memo02 = o.Encrypt(strEncryption3Memo02)
                                        Else
                                            strPers3Pers3Memo02 = o.Encrypt(strEncryption3Memo02)
                                        End If
                                    End If
                                End If
                                rsttblPersistent3.Update()
                            End If

                        Else
                            ' A call that returns no row leaves every stored company ID and token
                            ' untouched.
                            MessageBox.Show("Connection failed.  Please check your credentials and your Company ID")
                        End If
                    End Using
                End Using
            End Using

            ' The refresh handler is called directly, with no sender, so the list reloads using
            ' the newly stored values.
            cmdRefreshList4_Click(Nothing, EventArgs.Empty)

            ' Resetting the counter after success means the next authentication again gets three
            ' attempts.
            intCounterRetryAuthentication = 0
            Dim resources As Object = My.Resources.ResourceManager
            ' The button image is fetched by name from the project resources to show the connected
            ' state.
            cmdAuthorizeButton.Appearance.Image = resources.GetObject("QBOEConnectedB")
            lblDisconnect.Enabled = True

            bolLooksConnected_Yes_No = True

            Try
                ' Clears fldPers3bool54 on the current tblPersistent3 record if it is set. The
                ' empty catch keeps a failure here from turning an already completed
                ' authentication into an error report.
                If rsttblPersistent3.Fields("fldPers3bool54").Value = True Then
                    rsttblPersistent3.Fields("fldPers3bool54").Value = False
                    rsttblPersistent3.Update()    'Updates the record
                End If
            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Retrying is done by calling the handler recursively. The two-second pause runs only
            ' after the nested attempt has returned, and then this call exits without showing its
            ' own error.
            If bolGoBackAfterException = True Then
                If intCounterRetryAuthentication < 3 Then
                    cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)

                    System.Threading.Thread.Sleep(2000)
                    Exit Sub
                End If
            End If
            ' This report is reached either for a non-retryable error or on the third failed token
            ' request.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & THISPROCEDURE & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        Finally
            ' Each nested retry runs its own Finally block, so the cursor is already back to
            ' default before an outer call's pause.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
