Option Strict On
Option Explicit On

Imports Microsoft.Win32
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Documents

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "MISCELLANEOUS:  INTERMITTENT SUBS/METHODS"

    ''' <summary>
    ''' Hosts frmVideo2 inside the right-hand panel of SplitContainer1 in place of whatever the
    ''' panel held before. Controls.Clear removes the old children from the panel but does not
    ''' dispose them.
    ''' </summary>
    Public Sub ShowfrmVideo()
9584:
        ' TopLevel must be False before the form is added, because WinForms will not add a
        ' top-level form to another control's Controls collection. Any failure is reported in the
        ' same message-box layout as the other routines here, built from strGlobalErrorString,
        ' Err.Description, Err.Number, Err.Erl and strGlobalErrorStringEnd.
        Try
9586:       frmVideo2.TopLevel = False
9588:       frmVideo2.TopLevel = False
9590:       SplitContainer1.Panel2.Controls.Clear()
9592:       SplitContainer1.Panel2.Controls.Add(frmVideo2)
9594:       frmVideo2.Show()
9596:       frmVideo2.Dock = System.Windows.Forms.DockStyle.Fill
9598:
        Catch ex As Exception
9600:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ShowfrmVideo " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
9602:
        End Try
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub COVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub FenvivikToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FenvivikToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Builds the working table tblmasterboth2 for the period in lngperiod, then sets
    ''' strrptnamefrmmainNET to FENVIVIKCOV and calls SHOWRPTS. Each SQL step runs through a fresh
    ''' ADODB.Command on cnnHomeADODB, and the connection is detached from the command once it has
    ''' run. Each step relies on the result of the one before, so the order of the statements must
    ''' be kept.
    ''' </summary>
    Private Sub FenvivikCOVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FenvivikCOVToolStripMenuItem.Click
9604:
        ' After the copy, each row is matched to its 'B' row by both check number and amount. The
        ' matched row gets that row's date (SQL Server style 1, mm/dd/yy) in text1 and its amount
        ' in Amount2. Both amounts are then negated and Amount3 is set to Amount minus Amount2.
        ' For example, a 'G' amount of -150 with a matching 'B' amount of -150 becomes Amount 150,
        ' Amount2 150 and Amount3 0. A 'G' amount of +150 becomes -150, which the next step treats
        ' as a void: its Amount3 is set to 0 and its Date is copied into Text3. The void check
        ' numbers are collected in tblSummaryMatchingBank. Every row sharing one of those numbers,
        ' including the original issue, then has Amount3 set to 0. The temporary table is emptied
        ' again at the end. The negation must run before the Amount3 and void steps, because both
        ' of them test the sign it produces.
        Try
9606:       Cursor.Current = Cursors.WaitCursor
9608:       Dim cmFenvivikCOV0 As New ADODB.Command
9610:       strSQL = "DELETE FROM tblmasterboth2"
9612:       cmFenvivikCOV0 = New ADODB.Command
9614:       With cmFenvivikCOV0
9616:           .Name = "DeletetblMasterboth2Fenvivik2"
9618:           .ActiveConnection = cnnHomeADODB
9620:           .CommandText = strSQL
9622:           .Execute()
9624:
            End With
9626:       cmFenvivikCOV0.ActiveConnection = Nothing
9628:       strSQL = "INSERT INTO tblmasterboth2 ( CheckNumber, [Date], Description, Amount, Text2, BankorGL, Period ) " & "SELECT tblmasterboth.CheckNumber, tblmasterboth.Date, tblmasterboth.Description, tblmasterboth.Amount, " & _
                  "tblmasterboth.Text2, tblmasterboth.BankorGL, tblmasterboth.Period " & "FROM tblmasterboth " & _
                  "WHERE (((tblmasterboth.BankorGL)='G') AND ((tblmasterboth.CheckNumber)<>0) AND ((tblmasterboth.Period)=" & lngperiod & "));"
9630:       cmFenvivikCOV0 = New ADODB.Command
9632:       With cmFenvivikCOV0
9634:           .Name = "CopyFenvivikGL2"
9636:           .ActiveConnection = cnnHomeADODB
9638:           .CommandText = strSQL
9640:           .Execute()
9642:
            End With
9644:       cmFenvivikCOV0.ActiveConnection = Nothing
9646:       strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.text1 = convert(nvarchar(20), [tblmasterboth].[Date],1), " & _
                    "tblmasterboth2.Amount2 = [tblmasterboth].[Amount] " & "FROM tblmasterboth2 INNER JOIN tblmasterboth ON " & _
                    "(tblmasterboth.CheckNumber = tblmasterboth2.CheckNumber) AND (tblmasterboth.Amount = tblmasterboth2.Amount)" & _
                    " " & "WHERE (((tblmasterboth.BankorGL)='B'));"
9648:       cmFenvivikCOV0 = New ADODB.Command
9650:       With cmFenvivikCOV0
9652:           .Name = "UpdateWithCheckClearingInfo"
9654:           .ActiveConnection = cnnHomeADODB
9656:           .CommandText = strSQL
9658:           .Execute()
9660:
            End With
9662:       cmFenvivikCOV0.ActiveConnection = Nothing
9664:       strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.Amount = -[tblmasterboth2].[Amount], tblmasterboth2.Amount2 = -[tblmasterboth2].[Amount2];"
9666:       cmFenvivikCOV0 = New ADODB.Command
9668:       With cmFenvivikCOV0
9670:           .Name = "UpdateAmountsFenvivik"
9672:           .ActiveConnection = cnnHomeADODB
9674:           .CommandText = strSQL
9676:           .Execute()
9678:
            End With
9680:       cmFenvivikCOV0.ActiveConnection = Nothing
9682:       strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.Amount3 = [tblmasterboth2].[amount]-[tblmasterboth2].[amount2];"
9684:       cmFenvivikCOV0 = New ADODB.Command
9686:       With cmFenvivikCOV0
9688:           .Name = "OutstandingColumn"
9690:           .ActiveConnection = cnnHomeADODB
9692:           .CommandText = strSQL
9694:           .Execute()
9696:
            End With
9698:       cmFenvivikCOV0.ActiveConnection = Nothing
9700:       strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.Amount3 = 0, tblmasterboth2.Text3 = [tblmasterboth2].[Date] " & _
                    "WHERE (([tblmasterboth2].[Amount]<0));"
9702:       cmFenvivikCOV0 = New ADODB.Command
9704:       With cmFenvivikCOV0
9706:           .Name = "UpdateVoids"
9708:           .ActiveConnection = cnnHomeADODB
9710:           .CommandText = strSQL
9712:           .Execute()
9714:
            End With
9716:       cmFenvivikCOV0.ActiveConnection = Nothing
9718:       strSQL = "DELETE FROM tblSummaryMatchingBank"
9720:       cmFenvivikCOV0 = New ADODB.Command
9722:       With cmFenvivikCOV0
9724:           .Name = "DeleteTempChecks"
9726:           .ActiveConnection = cnnHomeADODB
9728:           .CommandText = strSQL
9730:           .Execute()
9732:
            End With
9734:       cmFenvivikCOV0.ActiveConnection = Nothing
9736:       strSQL = "INSERT INTO tblSummaryMatchingBank ( CheckNumber ) " & "Select tblmasterboth2.CheckNumber FROM tblmasterboth2 " & _
                    "WHERE (([tblmasterboth2].[amount]<0) AND ([tblmasterboth2].[checknumber]<>0))"
9738:       cmFenvivikCOV0 = New ADODB.Command
9740:       With cmFenvivikCOV0
9742:           .Name = "CopyVoidCheckNumbersToTemp"
9744:           .ActiveConnection = cnnHomeADODB
9746:           .CommandText = strSQL
9748:           .Execute()
9750:
            End With
9752:       cmFenvivikCOV0.ActiveConnection = Nothing
9754:       strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.Amount3 = 0 " & _
                    "FROM tblmasterboth2 INNER JOIN tblSummaryMatchingBank ON " & _
                    "tblSummaryMatchingBank.CheckNumber = tblmasterboth2.CheckNumber"
9756:       cmFenvivikCOV0 = New ADODB.Command
9758:       With cmFenvivikCOV0
9760:           .Name = "MakeIssuedVoids0InOutstanding"
9762:           .ActiveConnection = cnnHomeADODB
9764:           .CommandText = strSQL
9766:           .Execute()
9768:
            End With
9770:       cmFenvivikCOV0.ActiveConnection = Nothing
9772:       strSQL = "DELETE FROM tblSummaryMatchingBank"
9774:       cmFenvivikCOV0 = New ADODB.Command
9776:       With cmFenvivikCOV0
9778:           .Name = "DeleteTempChecks"
9780:           .ActiveConnection = cnnHomeADODB
9782:           .CommandText = strSQL
9784:           .Execute()
9786:
            End With
9788:       cmFenvivikCOV0.ActiveConnection = Nothing
9790:       Cursor.Current = Cursors.Default
9792:       strrptnamefrmmainNET = "FENVIVIKCOV"
9794:       SHOWRPTS()
9796:
        Catch ex As Exception
9798:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.FenvivikCOVToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
9800:
        End Try

    End Sub

    ''' <summary>
    ''' Writes the first intTimerCounter entries of arrTimer to timerNET.txt under the Reports
    ''' folder, one entry per line. Passing False to the StreamWriter replaces the file instead of
    ''' appending to it.
    ''' </summary>
    Sub WriteTimer()
9802:
        ' When intTimerCounter is 0 the loop body never runs, so the file is created or truncated
        ' and left empty.
        Try
9804:       Dim tWriter As System.IO.StreamWriter
9806:       tWriter = New System.IO.StreamWriter(globalstrdefaultdirVB + "Reports\timerNET.txt", False)
9808:       Dim i As Integer = 0
9810:       Do Until i = intTimerCounter
9812:           tWriter.Write(arrTimer(i))
9814:           tWriter.WriteLine()
9816:           i = i + 1
9818:
            Loop
9820:       tWriter.Close()
9822:
        Catch ex As Exception
9824:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.WriteTimer " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
9826:
        End Try

    End Sub

    ''' <summary>
    ''' Stores the role name passed in from the caller in the shared field strVB6RoleName, which
    ''' other members can read later.
    ''' </summary>
    Public Sub VB6UACVariables(ByVal strRoleName As String)
9828:
        Try
9830:       strVB6RoleName = strRoleName
9832:
        Catch ex As Exception
9834:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.VB6UACVariables " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
9836:
        End Try

    End Sub

    ''' <summary>
    ''' Shows the value of strVersionCodedEXE in a message box. That is the same string the update
    ''' routine turns into its archive suffix.
    ''' </summary>
    Public Sub ShowNETReportingVersion()
9838:
        Try
9840:       MessageBox.Show(strVersionCodedEXE)
9842:
        Catch ex As Exception
9844:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ShowNETReportingVersion " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
9846:
        End Try
    End Sub

    ''' <summary>
    ''' Makes the Infragistics status bar UltraStatusBar1 visible.
    ''' </summary>
    Public Sub ShowIGStatusBar()
9848:
        Try
9850:       UltraStatusBar1.Show()
9852:
        Catch ex As Exception
9854:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ShowIGStatusBar " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
9856:
        End Try
    End Sub

    ''' <summary>
    ''' Returns a readable Windows name chosen from Environment.OSVersion's platform and its major
    ''' and minor version numbers. It also resets bolWin810 and sets it to True only for the 6.2,
    ''' 6.3, other 6.x and major 10 cases. Before detection it records a timing entry in arrTimer,
    ''' the same array that WriteTimer later saves.
    ''' </summary>
    Public Function GetOSVersion() As String
        'GET OS THIS IS RUNNING AND RETURN A PRINTABLE REPRESENTATION
        bolWin810 = False
        ' The time of day is converted to a Date so it can be concatenated into the timing message
        ' below.
        tmStartupTimer10 = CDate(DateTime.Now.TimeOfDay.ToString)

        strTimerString = "Start of frmMainNet.GetOSVersion - counter = " & intTimerCounter & " time: " & tmStartupTimer10

        ' The entry is stored at the current counter position. When bolTimerMode is True it is
        ' also shown at once in a message box.
        arrTimer(intTimerCounter) = strTimerString
        If bolTimerMode = True Then MsgBox(strTimerString)
        ' Once the counter passes 30 it stops advancing, so every later call overwrites the same
        ' arrTimer element.
        If intTimerCounter > 30 Then
        Else
            intTimerCounter = intTimerCounter + 1
        End If
        strTimerString = ""

        ' For example, platform Win32NT with major 6 and minor 1 returns "Windows 7" and leaves
        ' bolWin810 False. Major 6 with minor 2 returns "Current" and sets the flag.
        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S : Return "Win 3.1"
            ' On the Win32Windows platform only the minor number is used to tell the versions
            ' apart.
            Case PlatformID.Win32Windows
                Select Case Environment.OSVersion.Version.Minor
                    Case 0 : Return "Win95"
                    Case 10 : Return "Win98"
                    Case 90 : Return "WinME"
                    Case Else : Return "Unknown"
                End Select
            Case PlatformID.Win32NT
                Select Case Environment.OSVersion.Version.Major
                    Case 3 : Return "NT 3.51"
                    Case 4 : Return "NT 4.0"
                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0 : Return "Win2000"
                            Case 1 : Return "WinXP"
                            Case 2 : Return "Win2003"
                            Case Else : Return "Unknown"
                        End Select
                    Case 6
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0 : Return "Vista/Win2008Server"
                            Case 1 : Return "Windows 7" 'Win7
                            Case 2 : bolWin810 = True : Return "Current"  'Win8
                            Case 3 : bolWin810 = True : Return "Windows 8.1"
                            ' Any 6.x minor above 3 is still counted in the bolWin810 group even
                            ' though the name returned is "Unknown".
                            Case Else : bolWin810 = True : Return "Unknown"

                        End Select
                    Case 10 : bolWin810 = True : Return "Windows 10"
                    ' Win32NT major numbers not listed here return "Unknown" with bolWin810 left
                    ' False.
                    Case Else : Return "Unknown"
                End Select
            Case PlatformID.WinCE : Return "Win CE"
        End Select
        ' This is reached for any platform value not handled above, such as Unix.
        Return "Unknown"
    End Function

    ''' <summary>
    ''' Downloads an update archive named after the running version, saves it under the Reports
    ''' folder and extracts it into strapppath. It then starts FinishUpdateNETLegacy.exe from the
    ''' startup folder and raises frmMainEvent2 with "MNUFILEEXIT".
    ''' </summary>
    Public Sub ReportsToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
9980:
        Try
9982:
9984:       Dim iDummy As String = Replace(strVersionCodedEXE, ".", "")
9986:       iDummy = LSet(iDummy, 6)
9988:
9990:       Dim sDummy As String = "http://downloads.example/updates/updates_" & iDummy & ".zip"
9992:       Dim fil As New System.IO.FileStream((strdefaultdir) & "Reports\updates_" & iDummy & ".zip", System.IO.FileMode.Create)
9994:       Http1.URL = sDummy
9996:       Http1.SetDownloadStream(fil)
9998:       Http1.Get(Http1.URL)
10000:      Zip1.ArchiveFile = strdefaultdir & "Reports\updates_" & iDummy & ".zip"
10002:      Zip1.ExtractToPath = strapppath
10004:      Zip1.ExtractAll()
10006:      Process.Start(Application.StartupPath & "\FinishUpdateNETLegacy.exe")
10008:      If LCase(strdefaultdir) = "c:\users\public\daldalix\" Then
10010:
            Else
10012:
10014:
10016:
10018:         Dim strCurrentBase As String = strdefaultdir & "Reports"
10020:         Dim strCommonBase As String = "c:\users\public\daldalix\reports"
10022:         Dim iVersion As String = iDummy
10024:
                ' This step runs only when strdefaultdir is not the shared public folder, compared
                ' case-insensitively through LCase. It copies each versioned file that exists in
                ' the current Reports folder into the shared Reports folder, overwriting any copy
                ' already there. Files that are absent are skipped without error. A failure here
                ' shows a permission hint instead of the general error box, and the routine still
                ' goes on to raise the exit event. The one-second pause comes after the copies and
                ' before the event is raised.
                Try
10026:              If System.IO.File.Exists(strCurrentBase & "\BRCOM_" & iVersion & ".exe") Then
10028:                  System.IO.File.Copy(strCurrentBase & "\BRCOM_" & iVersion & ".exe", strCommonBase & "\BRCOM_" & iVersion & ".exe", True)
10030:
                    End If
10032:              If System.IO.File.Exists(strCurrentBase & "\PRINEREX_" & iVersion & ".dll") Then
10034:                  System.IO.File.Copy(strCurrentBase & "\PRINEREX_" & iVersion & ".dll", strCommonBase & "\PRINEREX_" & iVersion & ".dll", True)
10036:
                    End If
10038:              If System.IO.File.Exists(strCurrentBase & "\PRINEREX_" & iVersion & ".pdb") Then
10040:                  System.IO.File.Copy(strCurrentBase & "\PRINEREX_" & iVersion & ".pdb", strCommonBase & "\PRINEREX_" & iVersion & ".pdb", True)
10042:
                    End If
10044:              If System.IO.File.Exists(strCurrentBase & "\PRINEREX_" & iVersion & ".xml") Then
10046:                  System.IO.File.Copy(strCurrentBase & "\PRINEREX_" & iVersion & ".xml", strCommonBase & "\PRINEREX_" & iVersion & ".xml", True)
10048:
                    End If
10050:              If System.IO.File.Exists(strCurrentBase & "\PRINEREX_" & iVersion & ".tlb") Then
10052:                  System.IO.File.Copy(strCurrentBase & "\PRINEREX_" & iVersion & ".tlb", strCommonBase & "\PRINEREX_" & iVersion & ".tlb", True)
10054:
                    End If
10056:              If System.IO.File.Exists(strCurrentBase & "\daldalix_email_" & iVersion & ".exe") Then
10058:                  System.IO.File.Copy(strCurrentBase & "\daldalix_email_" & iVersion & ".exe", strCommonBase & "\daldalix_email_" & iVersion & ".exe", True)
10060:
                    End If
10062:              System.Threading.Thread.Sleep(1000)
10064:
                Catch ex As Exception
10066:              MsgBox("It appears that the system may not have access to C:\Users\Public\DaldaLix\Reports.  If your system did not upgrade, please provide permission to this location, even if just temporarily.")
10068:
                End Try
10070:
            End If
10072:      RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
10074:
        Catch ex As Exception
10076:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ReportsToolStripMenuItem2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
10078:
        End Try
    End Sub

    ''' <summary>
    ''' Has an empty body, so a call to it does nothing.
    ''' </summary>
    Public Sub ExtractUpdateFiles()
    End Sub

#End Region


#Region "MAIN MENU BUTTONS"


#End Region

End Class
