' Runs a QuickBooks Online transaction list report and computes the debit and credit totals shown
' on the form. cmdReport_Click checks the stored sign-in state in tblPersistent3 and offers to
' authenticate if it is missing. Otherwise it builds a CData connection from decrypted tokens,
' empties tblHoldingGLIntegration, reloads that table's columns into a DataSet, and has the
' provider build and read a TransactionListReport table. UpdateTotals_Desktop walks the rows of
' dsQPRecords and fills the totals group box and warning labels. All procedures work through
' form-level fields and connections, and each one reports its own exceptions in a message box.
Imports ADODB
Imports Microsoft.InteropFormTools
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports System.Security.AccessControl
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.Misc
Imports Infragistics.Win.SupportDialogs
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.CData.QuickBooksOnline
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Microsoft.SqlServer.Management.Smo
Imports System.Drawing.Color
Imports System.Security
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    'run report 
    Private Sub cmdReport_Click(sender As System.Object, e As System.EventArgs) Handles cmdReport.Click
        'RUN REPORT
        Dim intEventID As Integer = 3802
        Try

            intEventID = 3804
            intEventID = 3806
            intEventID = 3808

            ' The start and end dates are read from the two date pickers. Nothing below passes
            ' them to the report.
            Dim dtucStart As Date = dtQBOEStart.Value
            intEventID = 3810
            Dim dtucEnd As Date = dtQBOEEnd.Value
            intEventID = 3812

            ' Only the current cursor is set here. Nothing in this procedure sets it back.
            Cursor.Current = Cursors.WaitCursor

            'WE ARE NEEDING TO GET THE NAME OF THE QB Account USED IN THE H202 MACROS!
            'Check from the optionsHeader tabsheet the BankAccountName to get the corresponding fldOriginationAccountText from tblBanksHelper to get the straccountname to use in the H202 macro!

            intEventID = 3814
            ' A non-zero State means the shared recordset is still open from an earlier use. It is
            ' closed first because ADODB raises an error when Open is called on a recordset that
            ' is already open.
            If rsttblPersistent3.State Then
                intEventID = 3816
                rsttblPersistent3.Close()
                intEventID = 3818
            End If

            intEventID = 3820
            ' A keyset, optimistic-lock recordset over the whole table. Every later field read
            ' comes from the row it is positioned on after opening, which is the first row.
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            intEventID = 3822

            ' The resource manager is held as Object, so the later GetObject call for the button
            ' image is late-bound.
            Dim Bmds As Object = My.Resources.ResourceManager 'Reference to Resources

            intEventID = 3824
            ' A null fldPers3Text42 means the stored sign-in was never completed. The null case is
            ' tested first, with the same prompt as the short-value case below, and the procedure
            ' exits whatever the user answers.
            If rsttblPersistent3.Fields("fldPers3Text42").Value Is System.DBNull.Value Then
                intEventID = 3826
                ' The form-level stop flag is raised before the user is asked anything, so it
                ' stays set on both the Yes and No paths.
                bolStopTransactionProcess = True
                intEventID = 3828
                msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" + vbCrLf + vbCrLf + "Click" + vbCrLf + "--Yes to authenticate (recommended/typical), or " + vbCrLf + "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                intEventID = 3830
                If msgReturn = MsgBoxResult.Yes Then
                    intEventID = 3832
                    ' Authentication is started by calling the button handler directly with no
                    ' sender. The procedure still exits afterwards, so the report must be run
                    ' again once sign-in is done.
                    cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)
                    intEventID = 3834
                Else 'no
                    intEventID = 3836
                    ' Declining restores the Connect image, disables the disconnect label, and
                    ' marks the form as not connected.
                    cmdAuthorizeButton.Appearance.Image = Bmds.GetObject("QBO_Connect_274_48")
                    intEventID = 3838
                    lblDisconnect.Enabled = False
                    intEventID = 3840
                    bolLooksConnected_Yes_No = False
                    intEventID = 3842
                End If

                intEventID = 3844
                Exit Sub
            End If

            intEventID = 3848
            ' A stored value shorter than four characters is also treated as not authenticated.
            ' For example, "abc" has length 3, so the prompt is shown and the procedure exits
            ' before any connection is attempted.
            If Len(rsttblPersistent3.Fields("fldPers3Text42").Value) < 4 Then 'prevents error if not yet authenticated
                intEventID = 3850
                bolStopTransactionProcess = True
                intEventID = 3852
                msgReturn = MsgBox("The system needs to Authenticate with QuickBooks.  Ok to do so?" + vbCrLf + vbCrLf + "Click" + vbCrLf + "--Yes to authenticate (recommended/typical), or " + vbCrLf + "--No (check the settings tab).", MsgBoxStyle.YesNo, "Authenticate?")
                intEventID = 3854
                If msgReturn = MsgBoxResult.Yes Then
                    intEventID = 3856
                    cmdAuthenticate2_Click_1(Nothing, EventArgs.Empty)
                    intEventID = 3858
                Else 'no
                    intEventID = 3860
                    cmdAuthorizeButton.Appearance.Image = Bmds.GetObject("QBO_Connect_274_48")
                    intEventID = 3862
                    lblDisconnect.Enabled = False
                    intEventID = 3864
                    bolLooksConnected_Yes_No = False
                    intEventID = 3866
                End If

                intEventID = 3868
                Exit Sub
            End If

            intEventID = 3872
            ' The connection string is assembled property by property and later passed to the
            ' connection through ToString.
            Dim qbCS As New QuickBooksOnlineConnectionStringBuilder
            intEventID = 3874
            qbCS.Offline = False 'added for Offline mode
            intEventID = 3876
            Dim decrypt_1 As New CryptKeeper
            'QuickBooks Online requires you to provide these OAuth values for authentication.
            'These values can all be found in the project created within the developer portal.
            'Save your OAuth application values in the settings to easily apply repeated coneciton values.
            intEventID = 3878
            ' Appending "" turns a DBNull memo into an empty string before it is decrypted. The
            ' access token is kept in fldPers3Memo01 and passes through strEncryption3Text44.
            strEncryption3Text44 = rsttblPersistent3.Fields("fldPers3Memo01").Value & ""
            intEventID = 3880
            qbCS.OAuthAccessToken = decrypt_1.Decrypt(strEncryption3Text44) 'DECRYPTED

            intEventID = 3882
            ' The refresh token, from fldPers3Memo02, is only decrypted and supplied when token
            ' refresh is not suppressed. When refresh is suppressed, the connection gets the
            ' access token alone.
            If bolSuppressTokenRefresh = False Then
                intEventID = 3884
                strEncryption3Memo02 = rsttblPersistent3.Fields("fldPers3Memo02").Value & ""
                intEventID = 3886

                qbCS.OAuthRefreshToken = decrypt_1.Decrypt(strEncryption3Memo02) 'DECRYPTED

                intEventID = 3888
            End If

            intEventID = 3890
            ' Client ID and secret come from form-level values rather than from tblPersistent3.
            qbCS.OAuthClientId = OAuthClientId
            intEventID = 3892
            qbCS.OAuthClientSecret = OAuthClientSecret

            'The callback URL is the redirect URL value configured in the project in the developer portal.
            'It can be any publicly called resource as long as it is set in the project.
            'It is 'beneficial to note that QBO will not navigate or call the redirect URL - It will simply redirect
            'the browser to that location.You can point it Google.com as long as it's in the Redirect URLs.'
            intEventID = 3894
            ' When boloAuth_Old_Curent is True, no callback URL is put on the connection string.
            ' Otherwise the configured redirect value is used.
            If boloAuth_Old_Curent = True Then 'We are authorizing with our stable APP's Client ID and Client Secret
                'do nothing
                intEventID = 3896
            Else
                intEventID = 3898
                qbCS.CallbackURL = OAuthCallBackRedirect
                intEventID = 3900

            End If
            intEventID = 3902
            ' The QuickBooks bank account ID is taken from fldPers3Text47 of the same first row
            ' and kept in a form-level field.
            strBankAccountID = rsttblPersistent3.Fields("fldPers3Text47").Value 'the QB Bank Account ID Number; I chose fldPers3Text47 ob Debit Description with What Register in H201 macro.
            intEventID = 3904

            'truncate the desktop table
            If intDatabase = 1 Then
                ' intDatabase = 1 selects the OleDb connection, and the Access-style "DELETE *"
                ' syntax is used there. Any other value goes through SqlClient with standard
                ' DELETE syntax.
                intEventID = 3906
                commandbrd.Connection = cnnhomebrd
                intEventID = 3908
                commandbrd.CommandText = "DELETE * FROM tblHoldingGLIntegration"
                intEventID = 3910
                commandbrd.ExecuteNonQuery()
                intEventID = 3912
            Else
                intEventID = 3914
                command2.CommandType = CommandType.Text
                intEventID = 3916
                command2.Connection = cnnhome
                intEventID = 3918
                command2.CommandText = "DELETE FROM tblHoldingGLIntegration"
                intEventID = 3920
                command2.ExecuteNonQuery()
                intEventID = 3922
            End If
            intEventID = 3924
            'https://api.cdata.com/QB-Online/v22/templates/transactionListReport
            intEventID = 3926
            intEventID = 3928
            intEventID = 3930
            intEventID = 3932
            ' The holding table was emptied just above, so this fill normally brings back only the
            ' 15 listed columns with no rows. The same branch choice on intDatabase applies here.
            If intDatabase = 1 Then
                intEventID = 3934
                commandbrd.Connection = cnnhomebrd
                intEventID = 3936
                commandbrd.CommandType = CommandType.Text
                intEventID = 3938
                commandbrd.CommandText = "Select text10, fldOriginationAccountText, Text8, Description, Debit, Credit, Text5, Text11, Text18, Amount, CheckNumber, Text9, DateUse, Text12, Text7 from tblHoldingGLIntegration"
                intEventID = 3940
                dsrecordsbrd = New DataSet
                intEventID = 3942
                daRecordsbrd.SelectCommand = commandbrd
                intEventID = 3944
                daRecordsbrd.Fill(dsrecordsbrd)
                intEventID = 3946
                ' Building a command builder over the adapter lets it generate insert, update and
                ' delete commands from the select, for use when the DataSet is written back.
                Dim cb As New OleDbCommandBuilder(daRecordsbrd)
                intEventID = 3948
            Else
                intEventID = 3950
                command2.Connection = cnnhome
                intEventID = 3952
                command2.CommandType = CommandType.Text
                intEventID = 3954
                command2.CommandText = "Select text10, fldOriginationAccountText, Text8, Description, Debit, Credit, Text5, Text11, Text18, Amount, CheckNumber, Text9, DateUse, Text12, Text7 from tblHoldingGLIntegration"
                intEventID = 3956
                dsRecords = New DataSet
                intEventID = 3958
                daRecords.SelectCommand = command2
                intEventID = 3960
                ' Only the SQL Server path loads the source schema (keys and constraints) before
                ' filling. The OleDb path fills without it.
                daRecords.FillSchema(dsRecords, SchemaType.Source)
                intEventID = 3962
                daRecords.Fill(dsRecords)
                intEventID = 3964
                Dim cbSQL As New SqlCommandBuilder(daRecords)
                intEventID = 3966
            End If
            intEventID = 3968

            ' The connection is opened from the builder's string. The nested Using blocks dispose
            ' the reader, both commands and the connection even if an exception is thrown.
            Using qbConnection1 As New QuickBooksOnlineConnection(qbCS.ToString)
                intEventID = 3970
                'CREATE PROCEDURE generates a data table that matches the columns and rows in a standard PrineRex report
                Dim sqlstr As String = "EXECUTE CreateTransactionListReport ReportName = @p1;"
                Using qbCommand1 As New QuickBooksOnlineCommand(sqlstr, qbConnection1)
                    'Execute the stored procedure, which will create a table with the options set here.
                    intEventID = 3972
                    ' The command is marked as a stored procedure. The provider's
                    ' CreateTransactionListReport procedure then builds a table, named by
                    ' ReportName, inside this connection.
                    qbCommand1.CommandType = CommandType.StoredProcedure
                    intEventID = 3974
                    qbCommand1.Parameters.Add(New QuickBooksOnlineParameter("@p1", "TransactionListReport"))
                    intEventID = 3976
                    ' This must run before the SELECT below, because the TransactionListReport
                    ' table only exists after this call on the same connection.
                    qbCommand1.ExecuteNonQuery()
                    intEventID = 3978

                    'Use the generated table like normal.
                    'where clauses are optional like in standard SQL

                    Using qbCommand2 = New QuickBooksOnlineCommand("SELECT * FROM TransactionListReport", qbConnection1)
                        intEventID = 3980
                        qbCommand2.CommandType = CommandType.Text
                        intEventID = 3982
                        Using qbReader1 = qbCommand2.ExecuteReader()
                            intEventID = 3984
                            ' For each report row, every column is written to the console as "name
                            ' --> value", with a blank line between rows. The rows are only
                            ' printed here; they are not added to the DataSet loaded above.
                            While qbReader1.Read()
                                intEventID = 3986
                                For i = 0 To qbReader1.FieldCount - 1
                                    intEventID = 3988
                                    Console.WriteLine(qbReader1.GetName(i) & " --> " & qbReader1(i))
                                    intEventID = 3990
                                Next
                                intEventID = 3992
                                Console.WriteLine()
                                intEventID = 3994
                            End While
                            intEventID = 3996
                        End Using
                    End Using
                End Using
            End Using

            intEventID = 3998
        Catch ex As Exception
            intEventID = 4000
            ' The message combines the global header and footer strings, the procedure name, and
            ' the Err description, number and Erl values. intEventID itself is not part of the
            ' message.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.cmdReport_Click" & vbCrLf &
                    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intEventID = 4002
        End Try
    End Sub

    ''' <summary>
    ''' Loads voided rows that were previously marked invalid from the holding table. The query only
    ''' runs on the OleDb database (intDatabase = 1).
    ''' </summary>
    Private Sub Void_Desktop()
        Dim intEventID As Integer = 4004
        Try

            intEventID = 4006

            intEventID = 4008

            intEventID = 4010

            ' Rows qualify only when both conditions hold: PriorInvalid is True and Text5 is
            ' exactly 'Voided'.
            strSQL = "Select * from tblHoldingGLIntegration WHERE PriorInvalid = True AND Text5 = 'Voided'" 'see readme.txt # 4452
            intEventID = 4012

            ' When intDatabase is not 1, only strSQL is set and nothing is queried.
            If intDatabase = 1 Then
                intEventID = 4014
                commandbrd.Connection = cnnhomebrd
                intEventID = 4016
                commandbrd.CommandType = CommandType.Text
                intEventID = 4018
                commandbrd.CommandText = strSQL
                intEventID = 4020
                ' A new DataTable replaces whatever dtableRecords held before. Its contents are
                ' the result of this query alone.
                dtableRecords = New DataTable
                intEventID = 4022
                daRecordsbrd.SelectCommand = commandbrd
                intEventID = 4024
                daRecordsbrd.Fill(dtableRecords)
                intEventID = 4026
                ' The command builder is attached to the shared OleDb adapter, so the adapter can
                ' generate update commands for this select.
                Dim cb As New OleDbCommandBuilder(daRecordsbrd)
                intEventID = 4028

            End If
            intEventID = 4030

            intEventID = 4032

        Catch ex As Exception
            intEventID = 4034
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.Void_Desktop" & vbCrLf &
                    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intEventID = 4036
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same error-reporting shape as the other procedures but does nothing inside the
    ''' Try, so calling it has no effect.
    ''' </summary>
    Private Sub Void_SQL()
        Dim intEventID As Integer = 4038
        Try
            intEventID = 4040

        Catch ex As Exception
            intEventID = 4042
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.Void_SQL" & vbCrLf &
                    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intEventID = 4044
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the debit and credit counts and sums from dsQPRecords' "Table" rows, then shows
    ''' them in the totals group box and sets the warning labels.
    ''' </summary>
    Private Sub UpdateTotals_Desktop()
        Dim intEventID As Integer = 4046
        Try
            intEventID = 4048

            ' Every counter and sum is reset first. Without this, calling the procedure again
            ' would add onto the previous run's totals.
            dbShowAddProfiles = 0.0 'Our sml tables record holder counter
            intEventID = 4050

            intCountDebit = 0.0
            intEventID = 4052

            intCountCredit = 0.0
            intEventID = 4054

            intCountTotal = 0.0
            intEventID = 4056

            decSumDebit = 0.0
            intEventID = 4058

            decSumCredit = 0.0
            intEventID = 4060

            decSumTotal = 0.0
            intEventID = 4062

            ' This flag only becomes True if the QuickBooks branch below finds a row with
            ' NotOnFile_Invalid set.
            bolDisplaylblMissingProfiles = False
            intEventID = 4064

            intEventID = 4066
            ' Mode 3 is QuickBooks. In that mode, rows are skipped when either DoNotImport or
            ' NotOnFile_Invalid is True.
            If intBR1_BPP2_ACH3 = 3 Then 'quickbooks
                intEventID = 4068
                For Each dRow As System.Data.DataRow In dsQPRecords.Tables("Table").Rows
                    intEventID = 4070
                    If dRow("DoNotImport") = True Or dRow("NotOnFile_Invalid") = True Then
                        intEventID = 4072
                        ' Skipped rows that are NotOnFile_Invalid are still counted in
                        ' dbShowAddProfiles and raise the missing-profile flag. Rows skipped only
                        ' for DoNotImport leave no trace.
                        If dRow("NotOnFile_Invalid") = True Then
                            intEventID = 4074
                            dbShowAddProfiles += 1
                            intEventID = 4076
                            bolDisplaylblMissingProfiles = True
                            intEventID = 4078
                        End If
                        intEventID = 4080
                    Else
                        intEventID = 4082
                        ' A negative AmountUse counts as a credit. Zero and positive amounts count
                        ' as debits.
                        If dRow("AmountUse") < 0 Then
                            intEventID = 4084
                            ' Both sums add absolute values and never go negative. For example,
                            ' amounts 50, -20 and 30 give debits 80 (2 rows) and credits 20 (1
                            ' row).
                            decSumCredit = Math.Abs(decSumCredit) + Math.Abs(dRow("AmountUse"))
                            intEventID = 4086
                            intCountCredit += 1
                            intEventID = 4088
                        Else
                            intEventID = 4090
                            decSumDebit = Math.Abs(decSumDebit) + Math.Abs(dRow("AmountUse"))
                            intEventID = 4092
                            intCountDebit += 1
                            intEventID = 4094
                        End If
                        intEventID = 4096
                    End If
                    intEventID = 4098
                Next
                intEventID = 4100
            Else
                intEventID = 4102
                ' Outside QuickBooks mode, only DoNotImport decides whether a row is skipped.
                ' NotOnFile_Invalid is not read.
                For Each dRow As System.Data.DataRow In dsQPRecords.Tables("Table").Rows
                    intEventID = 4104
                    If dRow("DoNotImport") = False Then
                        intEventID = 4106
                        If dRow("AmountUse") < 0 Then
                            intEventID = 4108
                            decSumCredit = Math.Abs(decSumCredit) + Math.Abs(dRow("AmountUse"))
                            intEventID = 4110
                            intCountCredit += 1
                            intEventID = 4112
                        Else
                            intEventID = 4114
                            decSumDebit = Math.Abs(decSumDebit) + Math.Abs(dRow("AmountUse"))
                            intEventID = 4116
                            intCountDebit += 1
                            intEventID = 4118
                        End If
                        intEventID = 4120
                    End If
                    intEventID = 4122
                Next
                intEventID = 4124
            End If

            intEventID = 4126
            ' The net total is debits minus credits. For the 50, -20, 30 example this gives 60,
            ' with a row count of 3.
            decSumTotal = decSumDebit - decSumCredit
            intEventID = 4128
            intCountTotal = intCountDebit + intCountCredit
            GroupBoxTotals.Visible = True
            intEventID = 4130
            ' Two decimals are shown, digits are grouped, and negatives appear in parentheses. For
            ' example, a net of -15 displays as ($15.00) under a US culture.
            txtAmountDebit.Text = FormatCurrency(decSumDebit, 2, TriState.UseDefault, True, True)
            intEventID = 4132
            txtAmountCredit.Text = FormatCurrency(decSumCredit, 2, TriState.UseDefault, True, True)
            intEventID = 4134
            txtAmountTotal.Text = FormatCurrency(decSumTotal, 2, TriState.UseDefault, True, True)
            intEventID = 4136
            txtCountDebit.Text = CStr(intCountDebit)
            intEventID = 4138
            txtCountCredit.Text = CStr(intCountCredit)
            intEventID = 4140
            txtCountTotal.Text = CStr(intCountTotal)
            intEventID = 4142
            If intBR1_BPP2_ACH3 = 3 Then 'quickbooks
                intEventID = 4144
                ' The warning label is shown only in QuickBooks mode when the account name is
                ' "sample", compared without regard to case.
                If LCase(straccountname) = "sample" Then
                    intEventID = 4146
                    lblDoNOTusethisaccount.Visible = True
                    intEventID = 4148
                Else
                    intEventID = 4150
                    lblDoNOTusethisaccount.Visible = False
                    intEventID = 4152
                End If
                intEventID = 4154
            Else
                intEventID = 4156
                lblDoNOTusethisaccount.Visible = False
                intEventID = 4158
            End If
            intEventID = 4160
            ' The missing-header label is hidden first. It is shown again only in QuickBooks mode,
            ' for a non-sample account, when bolDisplaylblMissingHeaderInfo is True and
            ' bolCanada_US is False.
            lblMissingHeaderInfo.Visible = False
            intEventID = 4162
            If intBR1_BPP2_ACH3 = 3 Then
                intEventID = 4164
                If LCase(straccountname) = "sample" Then
                    intEventID = 4166
                    lblMissingHeaderInfo.Visible = False
                    intEventID = 4168
                Else
                    intEventID = 4170
                    If bolDisplaylblMissingHeaderInfo = True Then
                        intEventID = 4172
                        lblMissingHeaderInfo.Visible = True
                        intEventID = 4174
                    End If
                    intEventID = 4176
                    ' bolCanada_US being True overrides the show decision made just above, so the
                    ' label stays hidden.
                    If bolCanada_US = True Then
                        intEventID = 4178
                        lblMissingHeaderInfo.Visible = False
                        intEventID = 4180
                    Else
                        intEventID = 4182
                    End If
                    intEventID = 4184
                End If
                intEventID = 4186

            End If
            intEventID = 4188

            If dbShowAddProfiles > 0 Then
                intEventID = 4190
            End If

            intEventID = 4192
        Catch ex As Exception
            intEventID = 4194
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.UpdateTotals_Desktop" & vbCrLf &
                    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intEventID = 4196
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same error-reporting shape as UpdateTotals_Desktop but runs nothing inside the
    ''' Try, so the totals are left as they are.
    ''' </summary>
    Private Sub UpdateTotals_SQL()
        Dim intEventID As Integer = 4198
        Try
            intEventID = 4200

        Catch ex As Exception
            intEventID = 4202
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.UpdateTotals_SQL" & vbCrLf &
                    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intEventID = 4204
        End Try
    End Sub

End Class
