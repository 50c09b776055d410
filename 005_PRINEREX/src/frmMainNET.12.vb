' Lets a VB6 host push values into the shared fields of the frmMainNET user control, and sends
' menu commands back to the host by raising frmMainEvent2 with a command string. Most Pass methods
' only copy their arguments into fields that other code reads later. PassLicenseInfo also derives
' flags from the license levels, and CHANGECURRENTPERIODTONET and PassDisplaySetupNotComplete
' update controls on other forms right away. The remaining public methods configure and show the
' desktop alert components UltraDesktopAlertMAIN and UGAlert. Every method wraps its body in
' Try/Catch; the catch shows a message box with the procedure name and the Err details and does
' not rethrow, so callers never see the exception.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabControl
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Acts only when VBstr1 is exactly "Suspect Records"; any other string matches no Case, so the
    ''' call does nothing. The two integers are treated as the last reconciled source sequence
    ''' numbers for the bank side and the GL side.
    ''' </summary>
    Public Sub PassVBVariablestoNET(ByVal VBstr1 As String, ByVal VBint1 As Integer, ByVal VBint2 As Integer, ByVal VBdate1 As Date)
7330:   Try
7332:       Select Case VBstr1
                ' Both sequence fields are set before LoadRPTVB6 runs, so the report it loads
                ' reads the values from this call rather than values left by an earlier one.
                Case "Suspect Records"
7334:               lngLastSourceseqReconciledBank = VBint1
7336:               lngLastSourceseqReconciledGL = VBint2
7338:               Call LoadRPTVB6(VBstr1)
7340:       End Select
        Catch ex As Exception
7342:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.PassVBVariablestoNET " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7344:   End Try
    End Sub

    ''' <summary>
    ''' Only stores the restart flag in bolQBOERestart for other code to read later; nothing else
    ''' happens here.
    ''' </summary>
    Public Sub PassQBOERestart(ByVal bolPassRestart As Boolean)
7346:   Try
7348:       bolQBOERestart = bolPassRestart
7350:   Catch ex As Exception
7352:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.PassQBOERestar " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7354:   End Try
    End Sub

    ''' <summary>
    ''' Stores the host's choice about the legacy users' public directory in
    ''' bolUseLegacyUsersPublicDirectory; other code that builds paths reads this field.
    ''' </summary>
    Public Sub PassUsersPublicFolder(ByVal boluserspublic As Boolean)
7356:   Try
7358:       bolUseLegacyUsersPublicDirectory = boluserspublic
7360:   Catch ex As Exception
7362:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.PassUsersPublicFolder " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7364:   End Try
    End Sub

    ''' <summary>
    ''' Stores the flag and then sets cmdNotSetup's visibility on frmtransmitNET2 from it, so that
    ''' button appears exactly when the flag is True.
    ''' </summary>
    Public Sub PassDisplaySetupNotComplete(ByVal bolpassDisplaySetupNotComplete As Boolean)
7366:   Try
7368:       bolDisplaySetupNotComplete = bolpassDisplaySetupNotComplete
7370:       frmtransmitNET2.cmdNotSetup.Visible = bolDisplaySetupNotComplete
7372:   Catch ex As Exception
7374:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.PassDisplaySetupNotComplete " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7376:   End Try
    End Sub

    ''' <summary>
    ''' Logs a startup timing entry, copies the license values into fields, and then derives two
    ''' flags from them. The timing counter goes up only while it is 30 or less. For example, a call
    ''' at 30 writes arrTimer(30) and moves the counter to 31; every later call overwrites
    ''' arrTimer(31) and leaves the counter at 31. The email flag is True only when the ACH level is
    ''' 1 and the BR level is 9. bolPermanentOrSubscription is False only when the platform is not 2
    ''' and the future level is 8. So platform 1 with future level 8 gives False, and platform 2
    ''' with future level 8 gives True. strregplatform takes the first character of the password
    ''' argument.
    ''' </summary>
    Public Sub PassLicenseInfo(ByVal bollicensed As Boolean, ByVal intbrlevel As Integer, ByVal intbpplevel As Integer, ByVal intachlevel As Integer, ByVal intfuturelevel As Integer, ByVal intnumaccts As Integer, ByVal strregid As String, ByVal strregpwd As String, ByVal intlicenseplatfrom As Integer, ByVal intServicePackNumber As Integer)
7378:   Try
7380:       tmStartupTimer12 = System.DateTime.Now.TimeOfDay.ToString
7382:       strTimerString = "Start of frmMainNet.PassLicenseInfo - counter = " & intTimerCounter & " time: " & tmStartupTimer12
7384:       arrTimer(intTimerCounter) = strTimerString
7386:       If bolTimerMode = True Then
7388:           MsgBox(strTimerString)
7390:       End If
7392:       If intTimerCounter > 30 Then
7394:       Else
7396:           intTimerCounter = intTimerCounter + 1
7398:       End If
7400:       strTimerString = ""
7402:       bolisregistered = bollicensed
7404:       intBRlicense = intbrlevel
7406:       intBPPlicense = intbpplevel
7408:       intACHlicense = intachlevel
7410:       intfuturelicense = intfuturelevel
7412:       intlicenseaccts = intnumaccts
7414:       strlicenseid = strregid
7416:       strlicensepwd = strregpwd
7418:       intServicePackNumberGlobal = intServicePackNumber
7420:       intlicensedplatform = intlicenseplatfrom
7422:       bolEmailAddedToStandardACH = False
7424:       If intACHlicense = 1 And intBRlicense = 9 Then
7426:           bolEmailAddedToStandardACH = True
7428:       Else
7430:           bolEmailAddedToStandardACH = False
7432:       End If
7434:       strregplatform = Strings.Left(strregpwd, 1)
7436:       If intlicensedplatform = 2 Then
7438:           bolPermanentOrSubscription = True
7440:       Else
7442:           If intfuturelicense = 8 Then
7444:               bolPermanentOrSubscription = False
7446:           Else
7448:               bolPermanentOrSubscription = True
7450:           End If
7452:       End If
7454:   Catch ex As Exception
7456:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.PassLicenseInfo " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7458:   End Try
    End Sub

    ''' <summary>
    ''' Only copies the argument into bolSSHNETCloseFormGLOBAL; the form is not closed here.
    ''' </summary>
    Public Sub PassSSHNETCloseForm(ByVal bolSSHNETCloseForm As Boolean)
7460:   Try
7462:       bolSSHNETCloseFormGLOBAL = bolSSHNETCloseForm
7464:   Catch ex As Exception
7466:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.PassSSHNETCloseForm " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7468:   End Try
    End Sub

    ''' <summary>
    ''' Records whether an account is loaded and how many trial days are left, in bolisaccountloaded
    ''' and inttrialdaysleft. No check links the two values.
    ''' </summary>
    Public Sub PassAccountLoaded(ByVal bolacctloaded As Boolean, ByVal intdaysleft As Integer)
7470:   Try
7472:       bolisaccountloaded = bolacctloaded
7474:       inttrialdaysleft = intdaysleft
7476:   Catch ex As Exception
7478:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.PassAccountLoaded " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7480:   End Try
    End Sub

    'start new reporting menu code
    Private Sub ClassicReportingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClassicReportingToolStripMenuItem.Click
7482:   Try
7484:   Catch ex As Exception
7486:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.ClassicReportingToolStripMenuItem_Click " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7488:   End Try
    End Sub

    'MNURECONCILIATIONREPORT
    Private Sub ReconciliationReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReconciliationReportToolStripMenuItem.Click
7490:   Try
7492:       RaiseEvent frmMainEvent2(0, "MNURECONCILIATIONREPORT", "")
7494:   Catch ex As Exception
7496:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.ReconciliationReportToolStripMenuItem_Click " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7498:   End Try
    End Sub

    'MNURECONCILIATION1STPERIODWIZARD
    Private Sub StPeriodOutOfBalanceWizardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StPeriodOutOfBalanceWizardToolStripMenuItem.Click
7500:   Try
7502:       RaiseEvent frmMainEvent2(0, "MNURECONCILIATION1STPERIODWIZARD", "")
7504:   Catch ex As Exception
7506:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.StPeriodOutOfBalanceWizardToolStripMenuItem_Click " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7508:   End Try
    End Sub

    ''' <summary>
    ''' Sets up a modal-style import warning. Turning off AutoClose, moving and the close button
    ''' means the user cannot dismiss the alert, so it stays until IMPORTPOPUPOFF runs. These
    ''' settings and the red background stay on UltraDesktopAlertMAIN after this call and affect any
    ''' later alert shown through it.
    ''' </summary>
    Public Sub IMPORTPOPUPON()
7510:   Try
7512:       igalertimport.ScreenPosition = ScreenPosition.MiddleCenter
7514:       igalertimport.Caption = "Please do not switch applications until the Import has finished."
7516:       UltraDesktopAlertMAIN.AutoClose = DefaultableBoolean.False
7518:       UltraDesktopAlertMAIN.AllowMove = DefaultableBoolean.False
7520:       UltraDesktopAlertMAIN.CloseButtonVisible = DefaultableBoolean.False
7522:       UltraDesktopAlertMAIN.Appearance.BackColor = Color.Red
7524:       UltraDesktopAlertMAIN.Show(igalertimport)
7526:   Catch ex As Exception
7528:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.IMPORTPOPUPON " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7530:   End Try
    End Sub

    ''' <summary>
    ''' Closes every alert window open on UltraDesktopAlertMAIN, not just the import warning. Pair
    ''' each IMPORTPOPUPON with a call to this method.
    ''' </summary>
    Public Sub IMPORTPOPUPOFF()
7532:   Try
7534:       UltraDesktopAlertMAIN.CloseAll()
7536:   Catch ex As Exception
7538:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.IMPORTPOPUPOFF " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7540:   End Try
    End Sub

    ''' <summary>
    ''' Sends the control panel command to the host through frmMainEvent2, with 0 and an empty
    ''' string as the other arguments.
    ''' </summary>
    Private Sub CP2TestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CP2TestToolStripMenuItem.Click
7542:   Try
7544:       RaiseEvent frmMainEvent2(0, "MNUCONTROLPANEL", "")
7546:   Catch ex As Exception
7548:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.CP2TestToolStripMenuItem_Click " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7550:   End Try
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause. It calls frmMainKillEverything first, then passes the
    ''' global account, directory, path and transmit settings plus intcommandtimeout to
    ''' frmrpts.GetConnections, so the connections are set up after the teardown rather than before.
    ''' </summary>
    Private Sub GLENNToolStripMenuItem_Click(sender As Object, e As EventArgs)
7552:   Try
7554:       frmMainKillEverything()
7556:       frmrpts.GetConnections(globalstraccount, globalstrdefaultdirVB, globalstrpathbrd, globalVB6intbrbafsetting, globalVB6boltransmittingwithachorpospay, intcommandtimeout)
7558:   Catch ex As Exception
7560:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.GLENNToolStripMenuItem_Click " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7562:   End Try
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause. It opens the folder dialog at a fixed starting path and
    ''' shows whatever string ShowFolderDialogFromVB6 returns in a MessageBox.
    ''' </summary>
    Public Sub JOHNToolStripMenuItem_Click(sender As Object, e As EventArgs)
7564:   Try
7566:       Dim directo As String = "C:\aaavb\1000\Reports"
7568:       Dim result As String
7570:       result = ShowFolderDialogFromVB6(directo)
7572:       MessageBox.Show(result)
7574:   Catch ex As Exception
7576:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.JOHNToolStripMenuItem_Click " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7578:   End Try
    End Sub

    ''' <summary>
    ''' Stores the period number and month from the host. The menu item on frmrpts then gets the
    ''' month as its Text through an implicit Date-to-String conversion, so the text follows that
    ''' conversion's date format.
    ''' </summary>
    Public Sub CHANGECURRENTPERIODTONET(ByVal lngVB6Period As Integer, ByVal dtVB6Month As Date)
7580:   Try
7582:       lngperiod = lngVB6Period
7584:       dtMonth = dtVB6Month
7586:       frmrpts.DtpToolStripMenuItem.Text = dtMonth
7588:   Catch ex As Exception
7590:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.CHANGECURRENTPERIODTONET " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7592:   End Try
    End Sub

    ''' <summary>
    ''' Shows a centred alert with no image, through the UGAlert component and the UGAlertgeneric
    ''' window info that STARTUGALERTMATCH also uses. When bolalertclose is True, intalerttime
    ''' becomes AutoCloseDelay. When it is False, only AutoClose is turned off and any earlier delay
    ''' stays set. ImageSize is set to 0 by 0 so that an image left by STARTUGALERTMATCH does not
    ''' show.
    ''' </summary>
    Public Sub STARTUGALERT(ByVal stralertCaption As String, ByVal stralerttext As String, ByVal bolalertclose As Boolean, ByVal intalerttime As Integer)
7594:   Try
7596:       UGAlertgeneric.Caption = stralertCaption
7598:       UGAlertgeneric.ScreenPosition = ScreenPosition.MiddleCenter
7600:       UGAlertgeneric.Text = stralerttext
7602:       UGAlertgeneric.FooterText = ""
7604:       If bolalertclose = True Then
7606:           UGAlert.AutoClose = DefaultableBoolean.True
7608:           UGAlert.AutoCloseDelay = intalerttime
7610:       Else
7612:           UGAlert.AutoClose = DefaultableBoolean.False
7614:       End If
7616:       UGAlert.ImageSize = New Size(0, 0)
7618:       UGAlert.Show(UGAlertgeneric)
7620:   Catch ex As Exception
7622:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.STARTUGALERT " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7624:   End Try
    End Sub

    ''' <summary>
    ''' Works like STARTUGALERT, but sets image 136 from ilistAlphaLarge32 at 32 by 32 on the shared
    ''' UGAlert appearance. That image stays assigned after this call, which is why STARTUGALERT
    ''' hides it by shrinking ImageSize. An image list with fewer than 137 images makes the indexer
    ''' fail, and the catch reports the error.
    ''' </summary>
    Public Sub STARTUGALERTMATCH(ByVal stralertCaption As String, ByVal stralerttext As String, ByVal bolalertclose As Boolean, ByVal intalerttime As Integer)
7626:   Try
7628:       UGAlertgeneric.Caption = stralertCaption
7630:       UGAlertgeneric.ScreenPosition = ScreenPosition.MiddleCenter
7632:       UGAlertgeneric.Text = stralerttext
7634:       UGAlertgeneric.FooterText = ""
7636:       If bolalertclose = True Then
7638:           UGAlert.AutoClose = DefaultableBoolean.True
7640:           UGAlert.AutoCloseDelay = intalerttime
7642:       Else
7644:           UGAlert.AutoClose = DefaultableBoolean.False
7646:       End If
7648:       UGAlert.Appearance.Image = ilistAlphaLarge32.Images(136)
7650:       UGAlert.ImageSize = New Size(32, 32)
7652:       UGAlert.Show(UGAlertgeneric)
7654:   Catch ex As Exception
7656:       MsgBox(strGlobalErrorString & vbCrLf & _
              "Procedure: PRINEREX.frmMainNET.STARTUGALERTMATCH " & vbCrLf & _
             Err.Description & vbCrLf & _
             "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
             strGlobalErrorStringEnd)
7658:   End Try
    End Sub
End Class
