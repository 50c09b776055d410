' Runs a tabbed wizard that takes the user through the Start, SelectServer, Credentials and Finish
' tabs to choose a SQL Server data source, then passes that choice to the host through events.
' cmdNext_Click and cmdBack_Click move between tabs by tab key. SelectedTabChanged fills the
' server list through SMO when auto-search is on. The SelectServer step turns the typed or picked
' name into strSQLServerSelected, then either tests a fixed-login Express connection or opens the
' Credentials tab, where cmdTestLogin_Click sets bolTestedConnection. Finished reads the
' form-level fields that the Next path filled in, raises the configuration event and then an exit
' request, so those fields must be set before Finish runs.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo

Public Class frmSQLConfigurationNET

    ''' <summary>
    ''' Signature of the second event. In the code shown it is raised only with 0, "MNUFILEEXIT" and
    ''' an empty string, by Finished and by one install link, to ask the host to exit.
    ''' </summary>
    Public Delegate Sub frmSQLConfigurationNET2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    ''' <summary>
    ''' Signature of the configuration event: a database number, the server name, user ID, password,
    ''' the Express flag and the SQL-authentication flag. Finished always passes 2 as the database
    ''' number.
    ''' </summary>
    Public Delegate Sub frmSQLConfigurationeventhandler(ByVal intSQLDatabase As Integer, ByVal strSQLServer As String, ByVal strSQLUserID As String, ByVal strSQLPwd As String, ByVal bolIsMSDE As Boolean, ByVal bolIsSQLAuth As Boolean)

    Public Event frmSQLConfigurationNET2 As frmSQLConfigurationNET2eventhandler
    Public Event frmSQLConfigurationNET As frmSQLConfigurationeventhandler

    ''' <summary>
    ''' Copied from chkAutoSearch when Next is pressed on Start. SelectedTabChanged reads it to
    ''' decide whether to enumerate servers or leave the list empty.
    ''' </summary>
    Dim bolAutoSearch As Boolean = True
    ''' <summary>
    ''' Set on the SelectServer step. It decides whether Next goes to Finish or to Credentials and
    ''' where Back returns from Finish, and it is passed to the configuration event.
    ''' </summary>
    Dim bolUseSQLExpress As Boolean = False
    Dim intPreviousTabIndex As Integer
    ''' <summary>
    ''' Server name after any leading "\\" is removed and, on the Express path, the instance suffix
    ''' is appended. Both connection tests and the configuration event use this value, not the raw
    ''' combo text.
    ''' </summary>
    Dim strSQLServerSelected As String = ""
    ''' <summary>
    ''' User ID reported on Finish. It is "sa" on the Express path, the text box value on the
    ''' Credentials path, and empty when custom code 2073 applies.
    ''' </summary>
    Dim strSQLSeverConfigID As String
    ''' <summary>
    ''' Password reported on Finish. Only the Credentials path and the custom code 2073 branch
    ''' assign it, so on the Express path it keeps whatever it held before, which is Nothing if
    ''' never set.
    ''' </summary>
    Dim strSQLServerConfigPWD As String
    ''' <summary>
    ''' Set True only when cmdTestLogin_Click opens a connection. cmdNext_Click reads it on the
    ''' Credentials tab to decide whether to continue.
    ''' </summary>
    Dim bolTestedConnection As Boolean = False
    ''' <summary>
    ''' Reset to False on Load and written by every outcome of the login test, alongside
    ''' bolTestedConnection.
    ''' </summary>
    Dim bolGoodConnection As Boolean = True

    ''' <summary>
    ''' Advances the wizard by one step based on the current tab key. Each branch checks its inputs
    ''' before it changes the tab. Exit Sub leaves the user on the current tab, and the catch block
    ''' shows the error without closing the form.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim intError As Integer

        intError = 10

        Try
            intError = 12
            Select Case UltraTabControl1.SelectedTab.Key
                Case "Start"
                    intError = 14
                    If chkAutoSearch.Checked = True Then
                        intError = 16
                        bolAutoSearch = True
                        intError = 18
                    Else
                        intError = 20
                        bolAutoSearch = False
                        intError = 22
                    End If

                    intError = 24
                    ' Changing the tab raises SelectedTabChanged at once, so bolAutoSearch must be
                    ' set above this line for the server list to be enumerated or cleared as
                    ' chosen.
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("SelectServer")

                    intError = 26
                    cmdBack.Enabled = True
                    intError = 28
                Case "SelectServer"
                    intError = 30
                    ' The prompt text is found by a case-insensitive substring match, so any entry
                    ' containing "select server" is rejected. Example: "Select Server" gives InStr
                    ' 1, not 0, and the message shows.
                    If InStr(LCase(cmbSelectServer.Text), "select server", CompareMethod.Text) <> 0 Then
                        intError = 32
                        MessageBox.Show("Please select a server." & vbNewLine & vbNewLine & _
                        "If you do not see your server listed, you can simply type in the name.")
                        intError = 34
                        Exit Sub
                    End If
                    intError = 38
                    ' A checked box forces the Express path. An unchecked box can still switch to
                    ' Express through the name check below.
                    If chkIsSQLExpress.Checked = True Then
                        intError = 40
                        bolUseSQLExpress = True
                        intError = 42
                    Else
                        intError = 44
                        bolUseSQLExpress = False
                        intError = 46
                        ' A name containing "dalrerex" anywhere, in any case, prompts the user to
                        ' switch to the Express path even though the box was unchecked.
                        If InStr(LCase(cmbSelectServer.Text), "dalrerex", CompareMethod.Text) <> 0 Then
                            intError = 48
                            intError = 50
                            Dim msgresult As DialogResult = MessageBox.Show("It appears you are connecting to a Ledgerline SQL Express Server.  Is this correct?", "SQL Express?", MessageBoxButtons.YesNo)
                            intError = 52
                            If msgresult = Windows.Forms.DialogResult.Yes Then
                                intError = 54
                                bolUseSQLExpress = True
                                intError = 56
                                ' Checking the box here makes the form match the choice, so the
                                ' box stays checked if the user comes back to this tab.
                                chkIsSQLExpress.Checked = True
                                intError = 58
                            Else
                                intError = 60
                                bolUseSQLExpress = False
                                intError = 62
                            End If
                            intError = 64
                        End If
                        intError = 66
                    End If
                    intError = 68
                    ' The license gate below applies only to the non-Express path. Express
                    ' connections skip straight to name normalisation.
                    If bolUseSQLExpress = False Then
                        intError = 70
                        If bolisregistered = True Then
                            intError = 72
                            ' Platform codes 1 and 5 stop the wizard. Codes 2 and 6 stop it unless
                            ' the custom code is 2062. Codes 3, 4, 7, 8 and any other value
                            ' continue.
                            Select Case intlicensedplatform

                                Case 1, 5
                                    intError = 74
                                    MessageBox.Show("Thank you.  You are currently on a desktop license.  Please obtain an Enterprise license to migrate to a SQL Server (or Workgroup to migrate to a SQL Express).")

                                    intError = 76
                                    Exit Sub

                                Case 2, 6
                                    intError = 80
                                    ' The empty branch lets custom code 2062 continue past the
                                    ' Workgroup restriction without a message.
                                    If intcustomcode = 2062 Then
                                        intError = 82
                                    Else
                                        intError = 84
                                        MessageBox.Show("Thank you.  Please note that you are currently on a Workgroup license that enables you to connect to SQL Express (not SQL Server)." & vbNewLine & vbNewLine & _
                                                        "Please either:" & vbNewLine & _
                                                        "--Select the Microsoft SQL Express database provided by Ledgerline named 'pellevia', or" & vbNewLine & _
                                                        "--Upgrade your license on the web page that will follow.")
                                        intError = 86


                                        ' Platform 2 always opens the first upgrade page. Platform
                                        ' 6 opens a different page only when intfuturelicense is
                                        ' 8, and otherwise the same page as platform 2.
                                        If intlicensedplatform = 2 Then
                                            intError = 88
                                            System.Diagnostics.Process.Start("https://www.daldalix.com/pricing/upgrade1000.aspx")
                                            intError = 90
                                        Else
                                            intError = 92
                                            If intfuturelicense = 8 Then
                                                intError = 94
                                                System.Diagnostics.Process.Start("https://daldalix.chargifypay.com/subscribe/6xm8ykc6jdc8/upgsub3995")
                                                intError = 96
                                            Else
                                                intError = 98
                                                System.Diagnostics.Process.Start("https://www.daldalix.com/pricing/upgrade1000.aspx")
                                                intError = 100
                                            End If
                                            intError = 102
                                        End If

                                        intError = 104
                                        ' The user stays on SelectServer after the browser opens,
                                        ' so they can tick the Express box and press Next again.
                                        Exit Sub
                                    End If

                                    intError = 108
                                Case 3, 4, 7, 8
                                    intError = 110
                                Case Else
                                    intError = 112
                            End Select
                            intError = 114
                        Else 'if we're running a matdat - v.4 or lower install
                            ' When the program is not registered, only a reminder shows and the
                            ' wizard continues to the name handling below.
                            intError = 116
                            MessageBox.Show("Thank you.  Please remember when licensing, please select an:" & vbNewLine & vbNewLine & _
                                            "Enterprise license.")
                            intError = 118
                        End If
                        intError = 120
                    End If

                    intError = 122
                    ' This strips a leading "\\" because the UNC prefix is not valid in a data
                    ' source. Example: "\\HOST\DALREREX" has length 15, so Mid(text, 3, 13) gives
                    ' "HOST\DALREREX".
                    If Microsoft.VisualBasic.Left(cmbSelectServer.Text, 2) = "\\" Then
                        intError = 124
                        ' Mid takes length minus 2 characters starting at position 3, which is
                        ' exactly the text after the two slashes. A plain "\\" gives an empty
                        ' name.
                        strSQLServerSelected = Mid(cmbSelectServer.Text, 3, Len(cmbSelectServer.Text) - 2) & ""
                        intError = 126
                    Else
                        intError = 128
                        ' The name is rebuilt from the combo text on every Next, so a retry after
                        ' a failed Express test does not append the instance suffix twice.
                        strSQLServerSelected = cmbSelectServer.Text & ""
                        intError = 130
                    End If

                    intError = 132
                    ' This second check runs for both paths, so desktop platforms 1 and 5 are also
                    ' blocked when Express was chosen, which the earlier gate does not cover.
                    If bolisregistered = True Then
                        intError = 134
                        Select Case intlicensedplatform
                            Case 1, 5
                                intError = 136
                                MessageBox.Show("Thank you.  You are currently on a desktop license.  Please obtain a multi-user license to migrate to a SQL Server (or Workgroup to migrate to a SQL Express).")

                                intError = 138
                                Exit Sub
                            Case Else

                        End Select
                        intError = 142
                    End If
                    intError = 144
                    ' Express path: the name gets the instance suffix and is tested with the fixed
                    ' login before the wizard may skip the Credentials tab.
                    If bolUseSQLExpress = True Then
                        intError = 146
                        Cursor = Cursors.WaitCursor

                        intError = 148
                        ' The DALREREX instance is appended only when the name does not already
                        ' end with it, compared without case. "HOST" becomes "HOST\DALREREX",
                        ' while "host\dalrerex" is left unchanged. An empty name becomes
                        ' "\DALREREX".
                        If LCase(Microsoft.VisualBasic.Right(strSQLServerSelected, 8)) <> "dalrerex" Then
                            intError = 150
                            strSQLServerSelected = strSQLServerSelected & "\DALREREX"
                            intError = 152
                        End If
                        Dim blntest As Boolean
                        intError = 154
                        intError = 156
                        ' True only when TestSQLExpressConnection opened and closed a connection.
                        ' Exceptions other than SqlException reach the catch block below, which
                        ' does not reset the wait cursor.
                        blntest = TestSQLExpressConnection(strSQLServerSelected)
                        intError = 158
                        If blntest = True Then
                            intError = 160
                            Cursor = Cursors.Default
                            intError = 162
                            MessageBox.Show("Connection Successful")
                            intError = 164
                        Else
                            intError = 166
                            Cursor = Cursors.Default
                            intError = 168
                            MessageBox.Show("Connection Failed")
                            intError = 170
                            ' A failed test keeps the user on SelectServer so they can change the
                            ' name or clear the Express box.
                            Exit Sub
                        End If
                        intError = 174
                        ' Only the user ID is set for Express. The password field is left as it
                        ' is.
                        strSQLSeverConfigID = "sa"
                        intError = 176
                        ' The Express path skips Credentials entirely, which is why Back from
                        ' Finish returns to SelectServer when bolUseSQLExpress is True.
                        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Finish")
                        intError = 178
                    Else
                        intError = 180
                        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Credentials")
                        intError = 182
                    End If

                    intError = 184
                    ' On Finish, the Finish button shows and Next is disabled. On Credentials,
                    ' Next stays enabled so that it can run the login test.
                    If bolUseSQLExpress = True Then
                        intError = 186
                        cmdFinish.Visible = True
                        intError = 188
                        cmdBack.Enabled = True
                        intError = 190
                        cmdNext.Enabled = False
                        intError = 192
                    Else
                        intError = 194
                        cmdFinish.Visible = False
                        intError = 196
                        cmdBack.Enabled = True
                        intError = 198
                    End If
                    intError = 200

                Case "Credentials"
                    intError = 202
                    ' Next always retests, so a server or credentials change made after an
                    ' earlier test is checked before the settings are stored.
                    bolTestedConnection = False
                    If bolTestedConnection = False Then
                        intError = 204
                        ' The test handler is a Sub, so its result comes back only through
                        ' bolTestedConnection. Its own message boxes explain any failure before
                        ' the message below.
                        cmdTestLogin_Click(sender, e)
                        intError = 206
                        If bolTestedConnection = False Then
                            intError = 208
                            MessageBox.Show("Please re-enter your credential information prior to continuing the Wizard", "Unable to make connection")
                            intError = 210
                            ' Selecting the tab the user is already on leaves them on Credentials
                            ' to correct the fields.
                            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Credentials")
                            intError = 212
                            Exit Sub
                        End If
                        intError = 216
                    Else
                        intError = 218
                    End If

                    intError = 220
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Finish")
                    intError = 222
                    ' Credentials are captured only after a successful test. They are copied even
                    ' under integrated security, where the text boxes are disabled but may still
                    ' hold text.
                    strSQLSeverConfigID = txtSQLID.Text
                    intError = 224
                    strSQLServerConfigPWD = txtSQLPWD.Text
                    intError = 226
                    cmdFinish.Visible = True
                    intError = 228
                    cmdNext.Enabled = False
                    intError = 230
                    cmdBack.Enabled = True
                    intError = 232

                Case "Finish"
                    intError = 234
                    ' Takes the same path as cmdFinish_Click.
                    Finished()
                    intError = 236

            End Select
            intError = 238

        Catch excep As Exception
            intError = 240
            ' Shows the shared error header and footer with the Err description and number. The
            ' exception is not rethrown, so the wizard stays on its current tab.
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdNext_Click " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 242
        End Try
    End Sub

    ''' <summary>
    ''' Starts the wizard on the Start tab, clears both connection flags and fills label texts. The
    ''' external flag bolWin810 decides whether the firewall help link is visible.
    ''' </summary>
    Private Sub frmSQLConfigurationNET_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intError As Integer

        intError = 244
        Try
            intError = 246
            ' Selecting Start raises SelectedTabChanged, whose Start case does nothing.
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Start")

            intError = 248
            bolTestedConnection = False

            intError = 250
            bolGoodConnection = False

            intError = 252
            Label1.Text = "We can auto-install SQL Express for you - and take care of all settings." & vbNewLine & "Use ours (free):"

            intError = 254
            If bolWin810 = True Then
                intError = 256
                lblWindows10UpdateFramework.Visible = True
                intError = 258
            Else
                intError = 260
                lblWindows10UpdateFramework.Visible = False
                intError = 262
            End If

            intError = 264
            Label7.Text = "Click 'Finish', then exit and re-enter the program initialize your changes."

            intError = 266
            lblTypeInSQLName.Text = "1. Try typing it in, ie. AccountingServer\DALREREX  Reminder: No leading \\" & vbNewLine & "     Note: May still need #2 SQL Native Client."

            intError = 268
            rdSQLSecurity.Text = "SQL Server Authentication - Enter login information below." & vbNewLine & "Stored/encrypted in Ledgerline."

            intError = 270

        Catch excep As Exception
            intError = 272
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.frmSQLConfigurationNET_Load " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 274
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every tab change, whether it comes from Next, Back, Load, Shown or the help links.
    ''' Only arriving on SelectServer does any work.
    ''' </summary>
    Private Sub UltraTabControl1_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControl1.SelectedTabChanged
        Dim intError As Integer

        intError = 276
        Try
            intError = 278
            Select Case e.Tab.Key.ToString
                Case "Start"

                Case "SelectServer"
                    intError = 280


                    ' Every arrival on SelectServer, including Back from Credentials, clears the
                    ' list and enumerates servers again when auto-search is on.
                    If bolAutoSearch = True Then
                        intError = 282
                        Cursor = Cursors.WaitCursor

                        intError = 284
                        cmbSelectServer.Items.Clear()

                        intError = 286
                        Dim sqlApp As New SmoApplication

                        intError = 288

                        intError = 290
                        Dim strActualServerName As String = ""

                        intError = 292
                        ' Passing False to EnumAvailableSqlServers asks SMO for servers on the
                        ' network, not only local ones. The call can be slow, hence the wait
                        ' cursor. Each row's Name column, such as "HOST\INSTANCE", becomes one
                        ' list item.
                        Dim theTable As DataTable = SmoApplication.EnumAvailableSqlServers(False)
                        intError = 294
                        For Each row As DataRow In theTable.Rows
                            intError = 296
                            cmbSelectServer.Items.Add(row("Name"))
                            intError = 298
                        Next
                        intError = 300
                        ' The cursor is restored here only on success. The catch block restores it
                        ' when enumeration throws.
                        Cursor = Cursors.Default
                        intError = 302

                    Else
                        intError = 304
                        ' With auto-search off, the list stays empty and the user types the server
                        ' name.
                        cmbSelectServer.Items.Clear()
                        intError = 306


                    End If
                    intError = 308

            End Select

        Catch excep As Exception
            intError = 310
            Cursor = Cursors.Default
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.UltraTabControl1_SelectedTabChanged " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 312
        End Try
    End Sub

    ''' <summary>
    ''' Closing here raises no events, so no settings reach the host.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim intError As Integer

        intError = 314
        Try
            intError = 316
            Close()
            intError = 318
        Catch excep As Exception
            intError = 320
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdCancel_Click " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 322
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the Next order. From Finish it returns to SelectServer on the Express path because
    ''' Credentials was skipped.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Dim intError As Integer

        intError = 324
        Try
            intError = 326
            Select Case UltraTabControl1.SelectedTab.Key
                Case "Start"
                    intError = 328
                Case "SelectServer"
                    intError = 330
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Start")
                    intError = 332
                    ' Back is disabled on Start because there is no earlier tab.
                    cmdBack.Enabled = False
                    intError = 334
                Case "Credentials"
                    intError = 336
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("SelectServer")
                    intError = 338
                Case "Finish"
                    intError = 340
                    If bolUseSQLExpress = True Then
                        intError = 342
                        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("SelectServer")
                        intError = 344
                    Else
                        intError = 346
                        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Credentials")
                        intError = 348
                    End If
                    intError = 350
                    ' Next was disabled when Finish was reached, so leaving Finish turns it back
                    ' on and hides the Finish button.
                    cmdFinish.Visible = False
                    intError = 352
                    cmdNext.Enabled = True
                    intError = 354
            End Select
            intError = 356
        Catch excep As Exception
            intError = 358
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdBack_Click " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 360
        End Try
    End Sub

    ''' <summary>
    ''' The two radio handlers keep each other opposite. Setting the other button's Checked fires
    ''' its handler, which sets this button to the value it already has, so no further change event
    ''' follows and the echo stops.
    ''' </summary>
    Private Sub rdIntegrated_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIntegrated.CheckedChanged
        Dim intError As Integer

        intError = 362
        Try
            intError = 364
            ' Integrated security takes the Windows identity, so the ID and password boxes are
            ' disabled while it is chosen.
            If rdIntegrated.Checked = True Then
                intError = 366
                txtSQLID.Enabled = False
                intError = 368
                txtSQLPWD.Enabled = False
                intError = 370
                rdSQLSecurity.Checked = False
                intError = 372
            Else
                intError = 374
                txtSQLID.Enabled = True
                intError = 376
                txtSQLPWD.Enabled = True
                intError = 378
                rdSQLSecurity.Checked = True
                intError = 380
            End If
            intError = 382
        Catch excep As Exception
            intError = 384
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.rdIntegrated_CheckedChanged " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 386
        End Try
    End Sub

    Private Sub rdSQLSecurity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSQLSecurity.CheckedChanged
        Dim intError As Integer

        intError = 388
        Try
            intError = 390
            If rdSQLSecurity.Checked = True Then
                intError = 392
                txtSQLID.Enabled = True
                intError = 394
                txtSQLPWD.Enabled = True
                intError = 396
                rdIntegrated.Checked = False
                intError = 398
            Else
                intError = 400
                txtSQLID.Enabled = False
                intError = 402
                txtSQLPWD.Enabled = False
                intError = 404
                rdIntegrated.Checked = True
                intError = 406
            End If
            intError = 408
        Catch excep As Exception
            intError = 410
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.rdSQLSecurity_CheckedChanged " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 412
        End Try
    End Sub

    ''' <summary>
    ''' Builds a connection string from the normalised server name and the chosen authentication,
    ''' opens it and reports the result. Both flags are set True only when the open succeeds.
    ''' cmdNext_Click also calls this directly.
    ''' </summary>
    Sub cmdTestLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestLogin.Click
        Dim intError As Integer

        intError = 414
        Try
            intError = 416
            Dim conn As New SqlClient.SqlConnection
            intError = 418
            Dim strConnString As String = ""
            intError = 420
            ' Unlike the substring check in cmdNext_Click, this matches only the exact prompt text
            ' or an empty box.
            If cmbSelectServer.Text = "Select Server" Or cmbSelectServer.Text = "" Then
                intError = 422
                MessageBox.Show("Please select a server on the previous screen prior to testing the connection", "No Server Selected")
                intError = 424
                Exit Sub
            Else

            End If
            intError = 428
            Cursor.Current = Cursors.WaitCursor
            intError = 430
            If rdIntegrated.Checked = True Then
                intError = 432
                Dim csbIntegrated As New SqlConnectionStringBuilder
                ' This uses the name already normalised on the SelectServer step, not the raw
                ' combo text. Example: "Data Source=HOST\DALREREX;Integrated Security=True".
                csbIntegrated.DataSource = strSQLServerSelected & ""
                csbIntegrated.IntegratedSecurity = True
                strConnString = csbIntegrated.ConnectionString
                intError = 434
            Else
                intError = 436
                Dim csbSQLAuth As New SqlConnectionStringBuilder
                csbSQLAuth.DataSource = strSQLServerSelected & ""
                ' With SQL authentication, the builder puts the typed user ID and password into
                ' the string. Appending an empty string turns Nothing into empty text.
                csbSQLAuth.UserID = txtSQLID.Text & ""
                csbSQLAuth.Password = txtSQLPWD.Text & ""
                strConnString = csbSQLAuth.ConnectionString
                intError = 438
            End If

            intError = 440
            Try
                intError = 442
                conn.ConnectionString = strConnString
                intError = 444
                ' A failed open throws SqlException, which the inner handler reports. Other
                ' exception types go to the outer catch, which leaves both flags as they were.
                conn.Open()
                intError = 446
                Cursor.Current = Cursors.Default
                intError = 448
                If conn.State = ConnectionState.Open Then
                    intError = 450
                    MessageBox.Show("Success.  Click OK to continue", "Connection Successful")
                    intError = 452
                    bolTestedConnection = True
                    intError = 454
                    bolGoodConnection = True
                    intError = 456
                End If
                intError = 458
                conn.Close()
                intError = 460
            Catch sX As SqlException
                intError = 462

                Cursor.Current = Cursors.Default

                intError = 464
                ' SqlExceptions with this error code are split by message text. Any other code
                ' gets the generic message.
                If sX.ErrorCode = -2146232060 Then
                    intError = 466
                    ' A login failure message from the server begins with "Login", for example
                    ' "Login failed for user ...", so the first five characters pick the
                    ' credentials message rather than the server-not-found one.
                    If Microsoft.VisualBasic.Left(sX.Message, 5) = "Login" Then
                        intError = 468
                        MessageBox.Show("Either the username or password was entered incorrectly.  Please check and try again." & vbNewLine & vbNewLine & sX.Message, "Login Failed")
                        intError = 470
                        bolTestedConnection = False
                        intError = 472
                        bolGoodConnection = False
                        intError = 474
                        conn.Close()
                        intError = 476
                        Exit Sub
                    Else
                        intError = 480
                        MessageBox.Show("Connection error to the Server specified.  Please check the selection and try again." & vbNewLine & vbNewLine & sX.Message, "Server not found")
                        intError = 482
                        bolTestedConnection = False
                        intError = 484
                        bolGoodConnection = False
                        intError = 486
                        Exit Sub
                    End If
                Else
                    intError = 494
                    MessageBox.Show("We were unable to connect to the server." & vbNewLine & vbNewLine & "Please check the server name and/or login credentials entered: " & vbNewLine & vbNewLine & sX.Message, "Error Occurred")
                    intError = 496
                    bolTestedConnection = False
                    intError = 498
                    bolGoodConnection = False
                    intError = 500
                    conn.Close()
                    intError = 502
                    Exit Sub
                End If
            End Try
            intError = 510
            ' Dispose is reached only on the success path. Every failure branch exits before it.
            conn.Dispose()
            intError = 512

        Catch excep As Exception
            intError = 514
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdTestLogin_Click " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 516
        End Try
    End Sub

    ''' <summary>
    ''' Sends the collected settings to the host, tells the user the program will close, asks the
    ''' host to exit, then closes the form. Custom code 2073 replaces the chosen server with the
    ''' external strRightNetworkServer and forces integrated, non-Express settings.
    ''' </summary>
    Sub Finished()

        Dim intError As Integer

        intError = 518

        Try

            intError = 520

            If intcustomcode = 2073 Then
                intError = 522
                strSQLServerSelected = strRightNetworkServer

                intError = 524

                strSQLSeverConfigID = ""

                intError = 526

                strSQLServerConfigPWD = ""

                intError = 528

                bolUseSQLExpress = False

                intError = 530

                ' Unchecking this radio button fires its handler, which checks rdIntegrated, so
                ' the event below reports False for SQL authentication.
                rdSQLSecurity.Checked = False

                intError = 532

            End If

            intError = 534

            ' The configuration event is raised before the exit request so that handlers store the
            ' settings before shutdown begins.
            RaiseEvent frmSQLConfigurationNET(2, strSQLServerSelected, strSQLSeverConfigID, strSQLServerConfigPWD, bolUseSQLExpress, rdSQLSecurity.Checked)

            intError = 536

            MessageBox.Show("The software will now close." & vbNewLine & vbNewLine & _
            "Please restart at your convenience.", "The software will close.  Please restart at your convenience.")

            intError = 538

            RaiseEvent frmSQLConfigurationNET2(0, "MNUFILEEXIT", "")

            intError = 540

            Me.Close()

            intError = 542

        Catch excep As Exception
            intError = 544
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.Finished " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 546
        End Try
    End Sub

    ''' <summary>
    ''' Tries to open the given server with the "sa" login and a fixed password. It returns True
    ''' only when open and close both succeed. A SqlException gives False, and any other exception
    ''' propagates to the caller.
    ''' </summary>
    Public Function TestSQLExpressConnection(ByVal strSQLExpressServer As String)
        Dim intError As Integer

        intError = 548
        Dim bolReturn As Boolean = False

        intError = 550
        Dim conn As New SqlClient.SqlConnection

        intError = 552
        Dim strConnString As String

        intError = 554

        Dim csbExpress As New SqlConnectionStringBuilder
        ' Appending an empty string turns a Nothing argument into an empty data source.
        csbExpress.DataSource = strSQLExpressServer & ""
        csbExpress.UserID = "sa"
        csbExpress.Password = "<SQL_EXPRESS_SA_PASSWORD>"
        strConnString = csbExpress.ConnectionString

        intError = 556

        conn.ConnectionString = strConnString

        intError = 558

        Try

            intError = 560

            conn.Open()

            intError = 562

            conn.Close()

            intError = 564

            conn.Dispose()

            intError = 566

            bolReturn = True

            intError = 568

        Catch sX As SqlException

            intError = 570

            bolReturn = False

            intError = 572

            ' Close and Dispose run on the failure path too, so the connection object is released
            ' either way.
            conn.Close()

            intError = 574

            conn.Dispose()

            intError = 576

        End Try

        intError = 578

        Return bolReturn

    End Function
    ''' <summary>
    ''' Delegates to Finished, the same routine that Next on the Finish tab runs.
    ''' </summary>
    Private Sub cmdFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFinish.Click
        Dim intError As Integer

        intError = 580
        Try
            intError = 582
            Finished()

            intError = 584
        Catch excep As Exception
            intError = 586
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdFinish_Click " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 588
        End Try
    End Sub

    ''' <summary>
    ''' Runs after Load and sets the starting button states: Back is disabled, Finish is hidden, and
    ''' the form returns to the Start tab.
    ''' </summary>
    Private Sub frmSQLConfigurationNET_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim intError As Integer

        intError = 590
        Try
            intError = 592
            cmdNext.Enabled = True
            intError = 594
            cmdCancel.Enabled = True
            intError = 596
            cmdBack.Enabled = False
            intError = 598
            cmdFinish.Visible = False

            intError = 600
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Start")
            intError = 602
        Catch excep As Exception
            intError = 604
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.frmSQLConfigurationNET_Shown " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 606
        End Try
    End Sub

    Private Sub cmbSelectServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectServer.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Asks whether the user has administrative rights. Only Yes opens the installer download in
    ''' the browser, and No stops with a message.
    ''' </summary>
    Private Sub cmdSQLExpress2005_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs)
        Dim intError As Integer

        intError = 608
        Try
            intError = 610
            intError = 612
            ' Setting with parameters.
            Dim result As DialogResult = MessageBox.Show("Do you have administrative rights to install?", "Do you have rights to install?", MessageBoxButtons.YesNo)

            intError = 614
            If result = Windows.Forms.DialogResult.Yes Then
                intError = 616
            Else
                intError = 618
                MessageBox.Show("You will need rights to install SQL Express.  Please contact your system administrator.")
                intError = 620
                Exit Sub
            End If
            intError = 624
            System.Diagnostics.Process.Start("https://www.daldalix.com/Setup/Setup_SQL_Express_Host.exe")

            intError = 626

        Catch excep As Exception
            intError = 628
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdSQLExpress2005_LinkClicked " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 630
        End Try
    End Sub

    ''' <summary>
    ''' Opens a help page in the browser, then returns the wizard to Start with Back disabled, the
    ''' same as a fresh start.
    ''' </summary>
    Private Sub lblWindows10UpdateFramework_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblWindows10UpdateFramework.LinkClicked
        Dim intError As Integer

        intError = 632
        Try
            intError = 634
            System.Diagnostics.Process.Start("https://help.daldalix.com/hc/en-us/articles/360063390713-SQL-Unable-to-Connect-to-SQL-Server-2-Firewall")

            intError = 636
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Start")

            intError = 638
            cmdBack.Enabled = False

            intError = 640

        Catch excep As Exception
            intError = 642
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.lblWindows10UpdateFramework_LinkClicked " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 644
        End Try
    End Sub

    ''' <summary>
    ''' Opens a help page and closes the form without raising any event, so no settings are stored.
    ''' </summary>
    Private Sub lblSQLNativeClient_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblSQLNativeClient.LinkClicked
        Dim intError As Integer

        intError = 646
        Try
            intError = 648
            System.Diagnostics.Process.Start("https://help.daldalix.com/hc/en-us/articles/4409433009303")
            intError = 650
            Me.Close()
            intError = 652

        Catch excep As Exception
            intError = 654
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.lblSQLNativeClient_LinkClicked " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 656
        End Try
    End Sub

    ''' <summary>
    ''' Works like the earlier install link, but it also warns that the program will close and,
    ''' after the download starts, raises the exit request to the host.
    ''' </summary>
    Private Sub cmdSQLExpress2005_LinkClicked_1(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdSQLExpressFuture.LinkClicked
        Dim intError As Integer

        intError = 658
        Try
            intError = 660
            intError = 662
            ' Setting with parameters.
            Dim result As DialogResult = MessageBox.Show("Do you have administrative rights to install?", "Do you have rights to install?", MessageBoxButtons.YesNo)

            intError = 664
            If result = Windows.Forms.DialogResult.Yes Then
                intError = 666
            Else
                intError = 668
                MessageBox.Show("You will need rights to install SQL Express.  Please contact your system administrator.")
                intError = 670
                Exit Sub
            End If
            intError = 674
            MessageBox.Show("Ledgerline will close when you start the downloading and installation process." & vbNewLine & vbNewLine & "You can restart the software when the installation is complete.")
            intError = 676
            System.Diagnostics.Process.Start("https://www.daldalix.com/Setup/Setup_SQL_Express_Host.exe")

            intError = 678
            RaiseEvent frmSQLConfigurationNET2(0, "MNUFILEEXIT", "")
            intError = 680
        Catch excep As Exception
            intError = 682
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdSQLExpress2005_LinkClicked " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 684
        End Try
    End Sub

    ''' <summary>
    ''' Tells the user which files to install, opens a downloads page in the browser, and resets the
    ''' wizard to the Start tab.
    ''' </summary>
    Private Sub UltraFormattedLinkLabel1_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles UltraFormattedLinkLabel1.LinkClicked
        Dim intError As Integer

        intError = 686
        Try
            intError = 688
            MsgBox("Please install both files in item #10 on the web page that follows" & vbNewLine & "(click OK)")
            intError = 690
            System.Diagnostics.Process.Start("https://www.daldalix.com/support/support-downloads.aspx#SMO")
            intError = 692
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Start")
            intError = 694
            cmdBack.Enabled = False
            intError = 696

        Catch excep As Exception
            intError = 698
            MsgBox(strGlobalErrorString & vbCrLf _
  & "Procedure: PRINEREX.frmSQLConfigurationNET.UltraFormattedLinkLabel1_LinkClicked " & vbCrLf _
  & Err.Description & vbCrLf _
  & "Error Number: " & Err.Number & vbCrLf _
  & "Line #: " & Err.Erl & vbCrLf _
  & strGlobalErrorStringEnd)
            intError = 700
        End Try
    End Sub
End Class
