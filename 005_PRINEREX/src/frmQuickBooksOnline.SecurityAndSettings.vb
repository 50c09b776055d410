' Holds the security, settings and test handlers of the QuickBooks Online form. Saves from the
' settings tab reopen the shared recordset rsttblPersistent3 over tblPersistent3 on cnnhomeADODB,
' write option values into its current record and commit with Update. DidAnotherUserLogin compares
' the newest Sourceseq in tblMasterBothManualAddSecurity with lngMyCurrentSession to report a
' login made elsewhere. Grid and date requests go out through the frmTransmitNET2 event, and the
' handler then reads back any shared global the listener fills. Errors in most handlers go to a
' message box built from the global error strings and then to the exit label.
Imports System.Web.UI.Design
Imports Microsoft.SqlServer
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports ADODB
Imports nsoftware.IPWorksZip
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinTabControl
Imports nsoftware.IPWorksSSH
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Data.ConnectionUI

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature of the frmTransmitNET2 event raised below: a sequence number (always 0 here), an
    ''' action code such as "CEVQBOE" or "GETCALCDATEFORQBOE", and a text argument.
    ''' </summary>
    Public Delegate Sub frmTransmitNET2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    ''' <summary>
    ''' Runs the login check when intDatabase is 2, then authenticates unless the form already looks
    ''' connected. It moves to the Transactions tab only when txtBankAccount holds at least two
    ''' characters, so a single character stays on the current tab.
    ''' </summary>
    Private Sub cmdAuthorizeButton_Click(sender As Object, e As EventArgs) Handles cmdAuthorizeButton.Click
        On Error GoTo UI_ErrorHandler
        If intDatabase = 2 Then
            DidAnotherUserLogin()
        End If
        ' Stops before re-authenticating, so a second click on a connected form does nothing
        ' beyond the login check.
        If bolLooksConnected_Yes_No Then Exit Sub
        cmdAuthenticate2_Click_1(Nothing, System.EventArgs.Empty)
        If Len(txtBankAccount.Text) > 1 Then
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs.Item("Transactions")
        End If
        '
UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdAuthorizeButton_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit
    End Sub

    ''' <summary>
    ''' Needs exactly one highlighted grid row: zero and several rows each get their own prompt. The
    ''' row's Description text is passed with action "CEVQBOE". A DBNull Description fails the
    ''' String assignment and goes to the error handler.
    ''' </summary>
    Private Sub btnProfilesTransactionsTab_Click(sender As Object, e As EventArgs) Handles btnProfilesTransactionsTab.Click
        On Error GoTo UI_ErrorHandler
        Dim i2 As Integer
        Dim str1 As String
        If ugQBOEMain.Selected.Rows.Count = 0 Then
            MessageBox.Show("Please select a record by clicking on the left margin to highlight the record.")
            Exit Sub
        End If
        If ugQBOEMain.Selected.Rows.Count > 1 Then
            MessageBox.Show("Please only select one record when editing.")
            Exit Sub
        End If
        '
        str1 = ugQBOEMain.Selected.Rows(0).Cells("Description").Value
        RaiseEvent frmTransmitNET2(0, "CEVQBOE", str1)
UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.btnProfilesTransactionsTab_Click_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit
    End Sub

    Private Sub UltraLabel8_Click(sender As Object, e As EventArgs) Handles UltraLabel8.Click

    End Sub

    ''' <summary>
    ''' Creates a frmSecurity instance only to call its method, without showing the form.
    ''' </summary>
    Private Sub cmdTestSecurity_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdTestSecurity.LinkClicked
        Dim frm1 As New frmSecurity
        Call frm1.CmdAddCurrentUserAsAdminIntegratedQBO()
    End Sub

    ''' <summary>
    ''' Reports a newer entry in tblMasterBothManualAddSecurity than this session has seen. For
    ''' example, with lngMyCurrentSession = 40 and a maximum Sourceseq of 42, row 42's user,
    ''' computer and date are shown and the session becomes 42. A later call that still finds 42
    ''' exits quietly, so each new login is announced once.
    ''' </summary>
    Public Sub DidAnotherUserLogin()
        On Error GoTo UI_ErrorHandler
        Dim bolTestReturn As Boolean
        Dim rsttblManualAddSeq As ADODB.Recordset
        Dim rsttblManualAddSeq2 As ADODB.Recordset
        Dim lngMaxSourceSeq As Long
        ' The caller already checks intDatabase, but this method is Public, so it repeats the
        ' check for other callers.
        If intDatabase <> 2 Then Exit Sub
        If bolTestReturn = True Then Exit Sub
        rsttblManualAddSeq = New ADODB.Recordset
        strSQL = "SELECT Max(tblMasterBothManualAddSecurity.Sourceseq) AS MaxOfSourceseq FROM tblMasterBothManualAddSecurity"
        If rsttblManualAddSeq.State = ADODB.ObjectStateEnum.adStateClosed Then
            rsttblManualAddSeq.Open(strSQL, cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        End If
        If rsttblManualAddSeq.BOF And rsttblManualAddSeq.EOF Then
            rsttblManualAddSeq.Close()
            Exit Sub
        End If
        lngMaxSourceSeq = rsttblManualAddSeq.Fields("MaxOfSourceSeq").Value
        rsttblManualAddSeq.Close()
        ' An equal value means the newest entry is the one already known, so there is nothing to
        ' report.
        If lngMaxSourceSeq <= lngMyCurrentSession Then Exit Sub
        '
        rsttblManualAddSeq2 = New ADODB.Recordset
        ' The sequence number comes straight from the first query, so it is concatenated as a
        ' number with no quoting.
        strSQL = "Select sourceseq, fldUsername, fldComputerName, fldDate FROM tblMasterBothManualAddSecurity WHERE sourceseq = " & lngMaxSourceSeq
        If rsttblManualAddSeq2.State = ADODB.ObjectStateEnum.adStateClosed Then
            rsttblManualAddSeq2.Open(strSQL, cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        End If
        If rsttblManualAddSeq2.BOF And rsttblManualAddSeq2.EOF Then
            rsttblManualAddSeq2.Close()
            ' Leaves lngMyCurrentSession unchanged, so the same sequence is looked up again on the
            ' next call.
            GoTo UI_ErrorHandlerExit
        End If
        MsgBox("Another user has logged into this account:" & vbCrLf & "User " & rsttblManualAddSeq2.Fields("fldUsername").Value & vbCrLf & "Computer: " & rsttblManualAddSeq2.Fields("fldComputerName").Value & vbCrLf & "Date/time: " & rsttblManualAddSeq2.Fields("flddate").Value)
        rsttblManualAddSeq2.Close()
        ' Advances the session marker only after the message has been shown.
        lngMyCurrentSession = lngMaxSourceSeq
UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.btnProfilesTransactionsTab_Click_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit
    End Sub

    ''' <summary>
    ''' Rewrites two security flags on the first record of tblPersistent3. fldPers3bool37 follows
    ''' the checkbox directly, but fldPers3bool38 is inverted: checked stores 0 and unchecked stores
    ''' 1. Nothing in memory changes here, which is why the message asks the user to close the
    ''' window to re-initialize. If the table has no rows, the field writes raise an error that the
    ''' handler reports.
    ''' </summary>
    Private Sub cmdSaveSecurity_Click(sender As Object, e As EventArgs) Handles cmdSaveSecurity.Click
        On Error GoTo UI_ErrorHandler
        ' ADO raises an error when Open is called on a recordset that is already open, so the
        ' shared recordset is closed first.
        If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rsttblPersistent3.Close()
        End If
        rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        '
        If chkCheckforAnotherUser.Checked = True Then
            rsttblPersistent3.Fields("fldPers3bool37").Value = True
        Else
            rsttblPersistent3.Fields("fldPers3bool37").Value = False
        End If
        If chkQBOEUseSystemSecurityDefaults.Checked = True Then
            rsttblPersistent3.Fields("fldPers3bool38").Value = 0
        Else
            rsttblPersistent3.Fields("fldPers3bool38").Value = 1
        End If
        ' Only this Update commits the edits. Any error before it leaves the table unchanged.
        rsttblPersistent3.Update()
        '
        MessageBox.Show("Saved" & vbCrLf & vbCrLf & "Remember to make these selections in each account." & vbCrLf & vbCrLf & "Close this QuickBooks Integration window to re-initialize.")
        '
UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdSaveSecurity" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit

    End Sub

    Private Sub cmdAdvancedOptionsDisplay_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdAdvancedOptionsDisplay.LinkClicked
        On Error GoTo UI_ErrorHandler

UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdAdvancedOptionsDisplay_LinkClicked" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit

    End Sub

    ''' <summary>
    ''' Stores the date-source choice in fldPers3Long09 (3, 2 or 1) and the create mode in
    ''' fldPers3bool39 (False for automatic, True for manual). If no option in a group is checked,
    ''' that field keeps its stored value.
    ''' </summary>
    Private Sub cmdSaveQBOECommonSettings_Click_1(sender As Object, e As EventArgs) Handles cmdSaveQBOECommonSettings.Click
        On Error GoTo UI_ErrorHandler
        If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rsttblPersistent3.Close()
        End If
        rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)


        If optDateQBOELatest.Checked = True Then rsttblPersistent3.Fields("fldPers3Long09").Value = 3     'latest
        If optDateQBOE_TS.Checked = True Then rsttblPersistent3.Fields("fldPers3Long09").Value = 2         'transaction server
        If optDateQBOE_QB.Checked = True Then rsttblPersistent3.Fields("fldPers3Long09").Value = 1          'quickbooks
        If optQBOECreateAuto.Checked = True Then rsttblPersistent3.Fields("fldPers3bool39").Value = False
        If optQBOECreateManual.Checked = True Then rsttblPersistent3.Fields("fldPers3bool39").Value = True

        rsttblPersistent3.Update()
        MessageBox.Show("Saved")

UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdSaveQBOECommonSettings_Click_1" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit

    End Sub

    ''' <summary>
    ''' RaiseEvent runs every handler before returning. A listener for "GETCALCDATEFORQBOE" is
    ''' expected to fill strPassQBOEDATEBACKGLOBAL, which is read right after.
    ''' </summary>
    Private Sub lblViewACHDateQBOE_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblViewACHDateQBOE.LinkClicked
        On Error GoTo UI_ErrorHandler

        RaiseEvent frmTransmitNET2(0, "GETCALCDATEFORQBOE", "")
        '
        If Len(strPassQBOEDATEBACKGLOBAL) < 1 Then
            MessageBox.Show("You can change the default date in The ACH Setup Wizard (screen 5 of 7)")
        Else
            MessageBox.Show("The ACH Universal default date is " & strPassQBOEDATEBACKGLOBAL & vbCrLf & vbCrLf &
                            "You can change the default date in The ACH Setup Wizard (screen 5 of 7)")
        End If

UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.lblViewACHDateQBOE_LinkClicked" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit
    End Sub

    ''' <summary>
    ''' Shows the en-US short date pattern twice. useUserOverride False gives the culture's built-in
    ''' pattern. True lets the user's regional overrides apply when en-US is the current user
    ''' culture, so any difference between the two boxes comes from those settings.
    ''' </summary>
    Private Sub cmdDateTest_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdDateTest.LinkClicked
        Dim dateTimeFormats As Globalization.CultureInfo
        dateTimeFormats = New System.Globalization.CultureInfo("en-US", False)
        MsgBox(dateTimeFormats.DateTimeFormat.ShortDatePattern)

        dateTimeFormats = New System.Globalization.CultureInfo("en-US", True)
        MsgBox(dateTimeFormats.DateTimeFormat.ShortDatePattern)

    End Sub

    ''' <summary>
    ''' Round-trip test: encrypts the input box into the output box with a fresh CryptKeeper.
    ''' </summary>
    Private Sub cmdTestEncrypt_Click(sender As Object, e As EventArgs) Handles cmdTestEncrypt.Click
        On Error GoTo UI_ErrorHandler
        '
        Dim mobjCryptKeeperaes As New CryptKeeper
        txtTestEncryptTo.Text = mobjCryptKeeperaes.Encrypt(txtTestEncryptFrom.Text)

        MsgBox("Done")
UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.lblViewACHDateQBOE_LinkClicked" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit
    End Sub

    ''' <summary>
    ''' Reverses the test above. Text that the decryptor rejects ends in the error handler, and the
    ''' output box is left as it was.
    ''' </summary>
    Private Sub cmdTestDecrypt_Click(sender As Object, e As EventArgs) Handles cmdTestDecrypt.Click
        On Error GoTo UI_ErrorHandler
        '
        Dim mobjCryptKeeperaes As New CryptKeeper
        txtTestDecryptTo.Text = mobjCryptKeeperaes.Decrypt(txtTestDecryptFrom.Text)

        MsgBox("Done")
UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.lblViewACHDateQBOE_LinkClicked" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit
    End Sub

    ''' <summary>
    ''' Writes the display-name choice for one group into fldPers3Curr08 and for the "C" group into
    ''' fldPers3Curr09, both as 1, 2 or 3. Unlike the security save, it also updates intNameToUse
    ''' and intCNameToUse at once, so the form uses the new choice without reopening.
    ''' </summary>
    Private Sub cmdSaveQBOEProfileNames_Click(sender As Object, e As EventArgs) Handles cmdSaveQBOEProfileNames.Click
        On Error GoTo UI_ErrorHandler
        If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rsttblPersistent3.Close()
        End If
        rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)


        If optNameDisplay.Checked = True Then
            rsttblPersistent3.Fields("fldPers3Curr08").Value = 1
            ' The in-memory value is set before Update. If Update fails, the form keeps the new
            ' choice while the table keeps the old one.
            intNameToUse = 1
        End If
        If optNameonChecks.Checked = True Then
            rsttblPersistent3.Fields("fldPers3Curr08").Value = 2
            intNameToUse = 2
        End If
        If optNameCompany.Checked = True Then
            rsttblPersistent3.Fields("fldPers3Curr08").Value = 3
            intNameToUse = 3
        End If

        If optNameDisplayC.Checked = True Then
            rsttblPersistent3.Fields("fldPers3Curr09").Value = 1
            intCNameToUse = 1
        End If
        If optNameonChecksC.Checked = True Then
            rsttblPersistent3.Fields("fldPers3Curr09").Value = 2
            intCNameToUse = 2
        End If
        If optNameCompanyC.Checked = True Then
            rsttblPersistent3.Fields("fldPers3Curr09").Value = 3
            intCNameToUse = 3
        End If

        ' Commits both name fields together in one update.
        rsttblPersistent3.Update()
        MessageBox.Show("Saved")

UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdSaveQBOEProfileNames_Click_1" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit

    End Sub

End Class
