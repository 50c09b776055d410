' Routes action strings raised by child forms and the reports viewer either to screen changes
' inside this control or on to the host through frmMainEvent2. One handler, frmTransmit2, is
' subscribed to events from twenty-four sources and switches on the action string. Each branch
' does one of four things: swaps the form shown in the right pane of SplitContainer1, rebuilds the
' accounts group in the explorer bar, opens a dialog, or re-raises frmMainEvent2 with the same or
' a renamed action. Any action not matched is forwarded unchanged, so the host can handle new
' actions without a change here. Some branches reset a shared flag, raise the event and then read
' the flag, which relies on RaiseEvent running handlers synchronously before the next line. Every
' exception, including one thrown inside a host handler, is caught and shown in a message box.
#Region "Namespaces to import"
Imports System.IO
Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports ADODB
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinToolbars

#End Region

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Matching on the action string is exact. Most branches forward all three arguments unchanged.
    ''' Some replace them with 0 and empty strings, or rename the action, so the host receives the
    ''' new name instead: "REFRESHALL" arrives as "RefreshAll", and "ImportSitesMerchantAccounts"
    ''' arrives as "ImportMerchantNumbers".
    ''' </summary>
    Public Sub frmTransmit2(lngsourceseqNET As Integer, stractionfromNET As String, strNETreportname As String) Handles frmtransmitNET2.frmTransmitNET2, frmwelcome2.frmTransmitNET2, frmwelcome3a.frmTransmitNET2, frmwelcomeUtilitiesa.frmTransmitNET2, frmhomenet2.frmTransmitNET2, frmhomeACH2.frmTransmitNET2, frmhomebr2.frmTransmitNET2, frmhomebpp2.frmTransmitNET2, frmhomebrbpp2.frmTransmitNET2, frmabaupdate2.frmTransmitNET2, frmVideo2.frmTransmitNET2, frmQuickPay2.frmTransmitNET2, frmOptionsNet30.frmTransmitNET2, frmQuickBooksOnline2.frmTransmitNET2, frmmatchingoptions2.frmMatchingOptions, frmManualMatchingNET2.frmManualMatchingNET, frmSSH2a.frmSSH2, frmSecurity2.frmSecurity, frmChangePassword2.frmChangePassword, frmSQLConfigurationNET2.frmSQLConfigurationNET2, frmEmailMarkUnmarkNet2.frmEmailMarkUnmarkNet, frmcategorizerecordsvb5.frmcategorizerecordsvb, frmCategoryTypes5.frmCategoryTypes, frmrpts.CEVEvent

        Try
            ' These placeholder sender and EventArgs values let the change-location, BAI
            ' conversion and ACH merge branches call click handlers directly.
            Dim senderx As New Object
            Dim e As New System.EventArgs
            Select Case stractionfromNET
                Case "BackToWelcomeNEW"
                    ' Clearing Panel2 before the Add keeps only one child form in the pane.
                    ' TopLevel must be False first, because WinForms refuses to add a top-level
                    ' form as a child control.
                    SplitContainer1.Panel2.Controls.Clear()
                    frmwelcome3a.TopLevel = False
                    SplitContainer1.Panel2.Controls.Add(frmwelcome3a)
                    ' The welcome page uses a 350-pixel splitter distance, while the utilities
                    ' page uses 200.
                    SplitContainer1.SplitterDistance = 350
                    frmwelcome3a.Show()
                    frmwelcome3a.Dock = DockStyle.Fill
                Case "Welcomeutilities11"
                    SplitContainer1.Panel2.Controls.Clear()
                    frmwelcomeUtilitiesa.TopLevel = False
                    SplitContainer1.Panel2.Controls.Add(frmwelcomeUtilitiesa)
                    SplitContainer1.SplitterDistance = 200
                    frmwelcomeUtilitiesa.Show()
                    frmwelcomeUtilitiesa.Dock = DockStyle.Fill
                Case "QBVB6EncryptRUN_ENC"
                    ' The four encryption actions are renamed to the host's QBVB6 action names
                    ' before forwarding.
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "QBVB6ENCRYPT", strNETreportname)
                Case "QBVB6EncryptRUN_DEC"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "QBVB6DECRYPT", strNETreportname)
                Case "QBVB6EncryptLISTING"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "QBVB6LISTING", strNETreportname)
                Case "QBVB6EncryptWIZARD"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "QBVB6WIZARD", strNETreportname)
                Case "MNUFILEEXIT"
                    RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
                Case "SendEmails"
                    SendEmails()
                Case "MNUFILEMAINTENANCE"
                    RaiseEvent frmMainEvent2(0, "MNUFILEMAINTENANCE", "")
                Case "ImportSitesMerchantAccounts"
                    RaiseEvent frmMainEvent2(0, "ImportMerchantNumbers", "")
                Case "UseExistingFromWelcome"
                    UltraToolbarsManager1.Ribbon.SelectedTab = homeTab
                Case "UseAnExistingAccountFileTab"
                    ' Opening the ribbon's 2010-style application menu lets the user pick an
                    ' account file.
                    ACHApplicationMenu = Me.UltraToolbarsManager1.Ribbon.ApplicationMenu2010
                    ACHApplicationMenu.DropDown()
                Case "UseAnExistingAccount"
                    ' A setting of 1 runs the bank reconciliation steps. A setting of 2 runs the
                    ' ACH steps when transmitting with ACH or positive pay, and the BPP steps
                    ' otherwise. Any other value skips step setup but still rebuilds the account
                    ' list below.
                    Select Case intglobalbrbafsetting
                        Case 1
                            BREASYSTEPS()
                        Case 2
                            If bolglobaltransmittingwithachorpospay Then
                                ACHEASYSteps()
                            Else
                                BPPEASYSTEPS()
                            End If
                    End Select
                    ' All explorer bar groups are removed, so afterwards the bar holds only the
                    ' single "ACCTS" group built here.
                    UltraExplorerBar1.Groups.Clear()
                    grp2 = New UltraExplorerBarGroup()
                    grp2.Items.Clear()
                    grp2.Key = "ACCTS"
                    grp2.Text = "Accounts"
                    grp2.Settings.Style = CType(2, GroupStyle)
                    UltraExplorerBar1.Groups.Add(grp2)
                    Dim intacctloop As Integer
                    intacctloop = 0
                    ' Items are added for stracctnames indexes 0 through intacctcounter minus 1. A
                    ' counter of 0 leaves the group empty. A counter larger than the array raises
                    ' an index error, which the Catch reports after the groups have already been
                    ' cleared.
                    Do Until intacctloop = intacctcounter
                        Dim strnameexpander As String
                        Dim ueItem As UltraExplorerBarItem
                        strnameexpander = stracctnames(intacctloop)
                        ueItem = New UltraExplorerBarItem
                        ueItem.Key = strnameexpander
                        ueItem.Text = strnameexpander
                        grp2.Items.Add(ueItem)
                        intacctloop = intacctloop + 1
                    Loop

                    ' All ten forward and back string fields are emptied before the account menu
                    ' opens.
                    strForward00 = ""
                    strForward01 = ""
                    strForward02 = ""
                    strForward03 = ""
                    strForward04 = ""
                    strBack00 = ""
                    strBack01 = ""
                    strBack02 = ""
                    strBack03 = ""
                    strBack04 = ""

                    ACHApplicationMenu = Me.UltraToolbarsManager1.Ribbon.ApplicationMenu2010
                    ACHApplicationMenu.DropDown()
                Case "SHOW_TRANSMIT"
                    ShowTransmit()
                Case "GF_POPULATE_ACCOUNTS"
                    ' The populate step receives the accounts database path held in
                    ' straccountsbrd.
                    PopulateAccounts(straccountsbrd)
                Case "CHANGELOCATION"
                    ' The transmit form's change-location click handler runs as if its button had
                    ' been clicked, using the placeholder sender and arguments.
                    frmtransmitNET2.cmdChangeFileLocation_Click(senderx, e)
                Case "LASTFILECREATED"
                    Dim strfinalpath As String = ""
                    ' If the recordset is closed or the field is
                    ' null, strfinalpath stays empty, File.Exists returns False and the message is
                    ' shown.
                    If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                        If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is DBNull.Value Then
                        Else
                            strfinalpath = CStr(rsttblPersistent.Fields("PosPayDefIssueFileName").Value)
                        End If
                    End If
                    ' The existence check keeps a missing or empty path from reaching
                    ' Process.Start. Instead of an exception landing in the Catch, the user sees a
                    ' plain message.
                    If System.IO.File.Exists(strfinalpath) = True Then
                        System.Diagnostics.Process.Start(strfinalpath)
                    Else
                        MessageBox.Show("The system was unable to locate the file.  Please create a file before attempting to view.", "File does not exist")
                    End If
                Case "GF_QB"
                    RaiseEvent frmMainEvent2(0, "QBTEST", "")
                ' "ACHTRANS" and "BPPTRANSMIT" open the same transmit page as "SHOW_TRANSMIT".
                Case "ACHTRANS"
                    ShowTransmit()
                Case "BPPTRANSMIT"
                    ShowTransmit()
                Case "ACHIMPORT"
                    ' The home page is redrawn only after the host has finished the import,
                    ' because the raise completes first. The GL, bank and BPP imports and
                    ' "MODIFYSETTINGS" follow the same order.
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                    ShowHOME()
                Case "UNTRANSACHRECSA"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                Case "BRIMPORTGL"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                    ShowHOME()
                Case "BRIMPORTBANK"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                    ShowHOME()
                Case "BPPIMPORTGL"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                    ShowHOME()
                Case "MNUEDITACHADDRECORD"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                Case "MODIFYSETTINGS"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                    ShowHOME()
                Case "COMPRESSSAMPLE"
                    RaiseEvent frmMainEvent2(0, "COMPRESSSAMPLE", "")
                Case "ABALISTING"
                    ' The ACH sample account is switched in first. The report name is assigned
                    ' before SHOWRPTS so it is in place when that call runs.
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
                    strrptnamefrmmainNET = "ABALISTING"
                    SHOWRPTS()
                Case "BAI2EXCEL"
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBPP", "Sample")
                    BAIFileConversionToolStripMenuItem_Click(senderx, e)
                Case "ACH2EXCEL"
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
                    RaiseEvent frmMainEvent2(0, "MNUFILEACHFILECONVERSION", "")
                Case "ACHMERGE"
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
                    ACHMergeToolStripMenuItem1_Click(senderx, e)
                Case "SWITCHACCOUNTSACH"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                    If strNETreportname = "SAMPLE" Then
                        If bolShowGettingStarted Then
                        End If
                    End If
                Case "SWITCHACCOUNTSBPP"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                    If strNETreportname = "SAMPLE" Then
                        If bolShowGettingStarted Then
                        End If
                    End If
                Case "SWITCHACCOUNTSBR"
                    ' After the host switches accounts, the getting-started page is shown only
                    ' when the report name is exactly "SAMPLE" and bolShowGettingStarted is set.
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
                    If strNETreportname = "SAMPLE" Then
                        If bolShowGettingStarted Then
                            ShowGettingStarted("BR")
                        End If
                    End If
                Case "BRSHOWNETMATCH"
                    Call ShowBankRecManualMatching()
                Case "VIDEOFOCUS"
                    Me.Focus()

                Case "RETURN_2_QUICK_START"
                    ' strVideoRequestedFrom decides which page the user returns to after a video.
                    ' "HomePage" and any unrecognised value both lead to the home page.
                    Select Case strVideoRequestedFrom
                        Case "GettingStarted_ACH"
                            Call ShowGettingStarted("ACH")
                        Case "GettingStarted_BPP"
                            Call ShowGettingStarted("BPP")
                        Case "GettingStarted_BR"
                            Call ShowGettingStarted("BR")
                        Case "HomePage"
                            Call ShowHOME()
                        Case Else
                            Call ShowHOME()
                    End Select
                Case "RETURN_2_QUICK_START_ACH"
                    Call ShowGettingStarted("ACH")
                Case "BRMATCHOPTIONS"
                    ShowBankRecOptions()
                Case "SHOWACHVIDEO"
                    Call GettingStartedEventHandler("SHOWACHVIDEO")
                Case "SHOWBPPVIDEO"
                    Call GettingStartedEventHandler("SHOWBPPVIDEO")
                Case "SHOWBRVIDEO"
                    Call GettingStartedEventHandler("SHOWBRVIDEO")
                Case "REFRESHALL"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "RefreshAll", strNETreportname)
                Case "REFRESHP"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "REFRESHP", strNETreportname)
                Case "REFRESHP2"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "REFRESHP2", strNETreportname)
                Case "REFRESHP3"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "REFRESHP3", strNETreportname)
                Case "REFRESHACH"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "REFRESHACH", strNETreportname)
                Case "TURNONENCRYPTION"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "TURNONENCRYPTION", strNETreportname)
                Case "REFRESHSYSTEMP"
                    RaiseEvent frmMainEvent2(lngsourceseqNET, "REFRESHSYSTEMP", strNETreportname)
                Case "CallUpdateCanada_US"
                    ' Both the ACH home form and the transmit form are refreshed before
                    ' bolCanada_US is read to choose the EFT or ACH caption for the ribbon button.
                    frmhomeACH2.UpdateCanda_US()
                    frmtransmitNET2.UpdateCanda_USTransmit()
                    If bolCanada_US Then
                        btnCreateACHFilePage.SharedProps.Caption = "Go To Create EFT File Page"
                    Else
                        btnCreateACHFilePage.SharedProps.Caption = "Go To Create ACH File Page"
                    End If
                Case "DisplayQBOE"
                    Cursor.Current = Cursors.WaitCursor
                    ' Only mode 3 of intBR1_BPP2_ACH3 requires the one-time online confirmation.
                    ' Other modes go straight to the encryption check.
                    If intBR1_BPP2_ACH3 = 3 Then
                        Dim boluseonlineammend As Boolean
                        Dim strPassword As String
                        ' An already-open accounts connection is reused, and only a closed one is
                        ' opened.
                        If cnnAccounts.State = ObjectStateEnum.adStateClosed Then
                            cnnAccounts.Open("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountsbrd & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;")
                        End If         ' open the database connection
                        ' The flag is read from the first row of Keynumbers. If the table has no
                        ' rows, reading the field raises an error, which the Catch reports.
                        rstKeyNumbers.Open("Select * from Keynumbers", cnnAccounts, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                        boluseonlineammend = False
                        ' A null flag counts as False, so only a stored True skips the
                        ' confirmation prompts.
                        If rstKeyNumbers.Fields("fldKeyNumBoolean01").Value Is DBNull.Value Then
                            boluseonlineammend = False 'set the variable boluseonlineammend to false
                        Else
                            If rstKeyNumbers.Fields("fldKeyNumBoolean01").Value = True Then
                                boluseonlineammend = True ' set the variable boluseonlineammend = true
                            Else
                                boluseonlineammend = False
                            End If
                        End If
                        rstKeyNumbers.Close()

                        If boluseonlineammend = False Then
                            ' Cancel is the default button, so pressing Enter leaves the branch
                            ' without configuring anything.
                            msgReturn = MsgBox("The system will perform a one-time update to secure the QuickBooks Online data into your 'My Documents' folder." & vbCrLf & vbCrLf & "Cancel - If using QuickBooks Pro, Premier or Enterprise click 'Cancel'.", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, "Ok to configure for QuickBooks Online?")
                            If msgReturn = MsgBoxResult.Cancel Then Exit Sub

                            strPassword = InputBox("Please confirm you're using QuickBooks Online.  If you are not using it - or are unsure, simply press cancel." & vbCrLf & vbCrLf & "If using QuickBooks Online, type (in uppercase) ONLINE", "Are you sure? Only if you are using QuickBooks Online")
                            If strPassword Is DBNull.Value Or Len(strPassword) < 1 Then
                                Exit Sub
                            End If
                            ' The typed word must equal "ONLINE" exactly. For example, "online" or
                            ' "Online" exits, and so does a cancelled InputBox, which returns an
                            ' empty string.
                            If (strPassword = "ONLINE") Then
                                'OK - proceed
                            Else
                                Exit Sub
                            End If
                        End If
                    End If
                    ' bolQBOERestart is set to False before "QBOEMyDocs" is raised. A handler that
                    ' sets it to True stops this branch before the QuickBooks Online dialog opens.
                    RaiseEvent frmMainEvent2(0, "QBOCheckForEncryption", "")
                    bolQBOERestart = False
                    RaiseEvent frmMainEvent2(0, "QBOEMyDocs", "")
                    If bolQBOERestart Then Exit Sub
                    ' After the modal dialog closes, bolQBOEProcess chooses whether the host
                    ' receives "QBOE" or "QBOEUsed".
                    frmQuickBooksOnline2.ShowDialog()
                    If bolQBOEProcess Then
                        RaiseEvent frmMainEvent2(0, "QBOE", "")
                    Else
                        RaiseEvent frmMainEvent2(0, "QBOEUsed", "")
                    End If
                Case "CanadianHome", "CanadianFormat"
                    ' Permissions are checked only when UAC security is on. intDatabase 1 queries
                    ' through cnnhomebrd and 2 through cnnhome, while any other value skips the
                    ' check.
                    If bolUsingUACSecurity Then
                        Select Case intDatabase
                            Case 1
                                dsCheckSecurityPermissions.Clear()
                                cmdCheckSecurityBRD.Connection = cnnhomebrd
                                ' Single quotes in the role name are doubled for the SQL literal.
                                ' For example, O'Neil becomes O''Neil.
                                cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                                daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                                daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                                ' The first returned row decides access, and a False in
                                ' disablefeature40 denies it. If the role has no row, Rows(0)
                                ' raises an error, which the Catch reports, so the dialog is not
                                ' shown.
                                If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
                                    MessageBox.Show("You do not have appropriate permission to access Canadian setup.", "Permission Denied (Contoso Segregation of Duties)")
                                    Exit Sub
                                End If
                            Case 2
                                dsCheckSecurityPermissions.Clear()
                                cmdCheckSecurityPermissions.Connection = cnnhome
                                cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                                daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                                daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                                If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
                                    MessageBox.Show("You do not have appropriate permission to access Canadian setup.", "Permission Denied (Contoso Segregation of Duties)")
                                    Exit Sub
                                End If
                        End Select
                    End If

                    ' strPassOptionFormConfig is set to "CAN" only while the modal options dialog
                    ' is open. It is reset afterwards so later openings of that form do not start
                    ' in Canadian setup.
                    strPassOptionFormConfig = "CAN"
                    frmOptionsNet30.ShowDialog()
                    strPassOptionFormConfig = ""
                Case Else
                    ' Unmatched actions are forwarded with their original arguments.
                    RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
            End Select
        Catch ex As Exception
            ' The message joins the global prefix and suffix strings with this procedure's name,
            ' Err.Description and Err.Number. This applies to failures from every branch,
            ' including handlers of frmMainEvent2.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.frmTransmit2 " & vbCrLf & Err.Description & vbCrLf & _
                            "Error Number: " & Err.Number & vbCrLf & _
                            "Line #: " & Err.Erl & _
                            vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
