''' <summary>
''' Opening the QuickBooks Online window: the settings the three save buttons
''' (cmdSaveQBOECommonSettings, cmdSaveQBOEProfileNames, cmdSaveSecurity) write to tblPersistent3
''' are read back into their options and into intNameToUse / intCNameToUse.
''' </summary>
Partial Public Class frmQuickBooksOnline

    Private Sub frmQuickBooksOnline_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo UI_ErrorHandler
        ' The app's QuickBooks Online sign-in credentials come from the environment, not the repository.
        OAuthClientId = Environment.GetEnvironmentVariable("QBO_OAUTH_CLIENT_ID")
        OAuthClientSecret = Environment.GetEnvironmentVariable("QBO_OAUTH_CLIENT_SECRET")
        OAuthCallBackRedirect = Environment.GetEnvironmentVariable("QBO_OAUTH_CALLBACK_URL")
        If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rsttblPersistent3.Close()
        End If
        rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If rsttblPersistent3.BOF And rsttblPersistent3.EOF Then GoTo UI_ErrorHandlerExit

        ' 3 = latest, 2 = transaction server, 1 = QuickBooks; any other value checks none.
        Select Case Val(rsttblPersistent3.Fields("fldPers3Long09").Value & "")
            Case 3
                optDateQBOELatest.Checked = True
            Case 2
                optDateQBOE_TS.Checked = True
            Case 1
                optDateQBOE_QB.Checked = True
        End Select
        If Not IsDBNull(rsttblPersistent3.Fields("fldPers3bool39").Value) Then
            If CBool(rsttblPersistent3.Fields("fldPers3bool39").Value) Then optQBOECreateManual.Checked = True Else optQBOECreateAuto.Checked = True
        End If

        ' 1 = display name, 2 = name on checks, 3 = company name (0 lets the download pick).
        intNameToUse = Val(rsttblPersistent3.Fields("fldPers3Curr08").Value & "")
        optNameDisplay.Checked = (intNameToUse = 1)
        optNameonChecks.Checked = (intNameToUse = 2)
        optNameCompany.Checked = (intNameToUse = 3)
        intCNameToUse = Val(rsttblPersistent3.Fields("fldPers3Curr09").Value & "")
        optNameDisplayC.Checked = (intCNameToUse = 1)
        optNameonChecksC.Checked = (intCNameToUse = 2)
        optNameCompanyC.Checked = (intCNameToUse = 3)

        chkCheckforAnotherUser.Checked = Not IsDBNull(rsttblPersistent3.Fields("fldPers3bool37").Value) AndAlso CBool(rsttblPersistent3.Fields("fldPers3bool37").Value)
        ' Stored inverted: 0 means use the system defaults.
        chkQBOEUseSystemSecurityDefaults.Checked = IsDBNull(rsttblPersistent3.Fields("fldPers3bool38").Value) OrElse Not CBool(rsttblPersistent3.Fields("fldPers3bool38").Value)

UI_ErrorHandlerExit:
        Exit Sub
UI_ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.frmQuickBooksOnline_Load" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Resume UI_ErrorHandlerExit
    End Sub

End Class
