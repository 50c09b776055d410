' Handles clicks on the explorer bar by reading the active item's group key and item key and
' routing the click through two Select Case blocks. The group switch handles account switching and
' the advanced setup steps, and it blocks most other groups until an account is loaded. The item
' switch then raises frmMainEvent2 commands for the host or opens local screens such as home,
' reports, transmit and matching. Report items share strrptnamefrmmainNET with SHOWRPTS. Any error
' that escapes is shown in a message box built from the global error strings.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.InteropFormTools

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The active item is read from UltraExplorerBar1.ActiveItem rather than from the event args.
    ''' Video playback is stopped before any routing happens.
    ''' </summary>
    Private Sub UltraExplorerBar1_ItemClick(sender As Object, e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles UltraExplorerBar1.ItemClick
262:    Try
264:        frmVideo2.StopVideo()
266:
268:        Dim item As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = UltraExplorerBar1.ActiveItem
270:
272:
274:        Dim intGroup As Integer = item.Group.Index
276:        Dim intitem As Integer = item.Index
278:
280:
282:        Dim strgroup As String = item.Group.Key
284:        Dim stritem As String = item.Key
286:        Select Case strgroup
                ' Nothing is done here, so sample items go straight on to the item switch without
                ' the loaded-account check.
                Case "SAMPLEGRP"
288:
                ' The item key is passed as the account name to switch to. Exit Sub keeps these
                ' clicks out of the item switch.
                Case "ACCTS"
290:                Try
292:                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", stritem)
294:
                    Catch ex As System.Runtime.InteropServices.COMException
296:                    If ex.ErrorCode = &H800A9C68 Then
298:                        Application.Exit()
300:
                        Else
                            ' Other COM errors are rethrown, so the outer Catch shows them. The
                            ' single matched error code closes the application instead.
                            Throw
                        End If
302:
                    End Try
304:                Me.Focus()
306:                Exit Sub
308:
                ' The setup steps are chosen by intglobalbrbafsetting. With 1, BREASYSTEPS runs.
                ' With 2, the ACH-or-positive-pay flag chooses ACH or BPP steps. Any other value
                ' does nothing.
                Case "ADVANCED"
310:                Select Case intglobalbrbafsetting
                        Case 1
312:                        BREASYSTEPS()
314:
                        Case 2
316:                        If bolglobaltransmittingwithachorpospay Then
318:                            ACHEASYSteps()
320:
                            Else
322:                            BPPEASYSTEPS()
324:
                            End If
326:
                    End Select
328:
                ' Every other group needs a loaded account. Without one, the user is prompted and
                ' the item switch is skipped.
                Case Else
330:                If bolisaccountloaded = True Then
332:
                    Else
334:                    MessageBox.Show("Please select an account.")
336:                    Exit Sub
338:
                    End If
340:
            End Select
342:        Select Case stritem
                ' Sample items ask the host to switch to the sample account for their product.
                Case "ACHUniversalSample"
344:                RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
346:
                Case "BankReconciliationSample"
348:                RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBR", "Sample")
350:
                Case "BankPositivePaySample"
352:                RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBPP", "Sample")
354:
                ' After the setup steps run, the bar is rebuilt with a single Accounts group
                ' holding one item per name. Item key and text both come from stracctnames at
                ' indexes 0 to intacctcounter minus 1. For example, a counter of 3 adds names 0, 1
                ' and 2, and a counter of 0 leaves the group empty. Because these items have the
                ' group key ACCTS, clicking one later switches to that account.
                Case "ADVANCEDITEM"
356:                Select Case intglobalbrbafsetting
                        Case 1
358:                        BREASYSTEPS()
360:
                        Case 2
362:                        If bolglobaltransmittingwithachorpospay Then
364:                            ACHEASYSteps()
366:
                            Else
368:                            BPPEASYSTEPS()
370:
                            End If
372:
                    End Select
374:                Me.UltraExplorerBar1.Groups.Clear()
376:                grp2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
378:                grp2.Items.Clear()
380:                grp2.Key = "ACCTS"
382:                grp2.Text = "Accounts"
384:                grp2.Settings.Style = 2
386:                Me.UltraExplorerBar1.Groups.Add(grp2)
388:
390:                Dim intacct As Integer = 0
392:                Do Until intacct = intacctcounter
394:
396:                    Dim stracctname As String = stracctnames(intacct)
398:                    Dim itmacct As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
400:                    itmacct.Key = stracctname
402:                    itmacct.Text = stracctname
404:                    grp2.Items.Add(itmacct)
406:                    intacct += 1
408:
                    Loop
410:
                Case "ACHHOME"
412:                ShowHOME()
414:
                ' The persistent record's fldCTX_EDI_Import flag selects the CTX import command
                ' over the plain ACH import. Home is then shown either way.
                Case "ACHIMPORT"
416:                If rsttblPersistent("fldCTX_EDI_Import").Value = True Then
418:                    RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONSCTX", "")
420:
                    Else
422:                    RaiseEvent frmMainEvent2(0, "ACHIMPORT", "")
424:
                    End If
426:                ShowHOME()
428:
                Case "ACHTRANS"
430:                ShowTransmit()
432:
                ' The same CTX flag picks which add-record command is raised.
                Case "ADDRECORD"
434:                If rsttblPersistent("fldCTX_EDI_Import").Value = True Then
436:                    RaiseEvent frmMainEvent2(0, "UNTRANSCTXRECSA", "")
438:
                    Else
440:                    RaiseEvent frmMainEvent2(0, "UNTRANSACHRECSA", "")
442:
                    End If
444:
                ' The report name is set before SHOWRPTS, which reads it from the shared field.
                Case "DEBITS"
446:                strrptnamefrmmainNET = "ACHDEBITS"
448:                SHOWRPTS()
450:
                Case "CREDITS"
452:                strrptnamefrmmainNET = "ACHCREDITS"
454:                SHOWRPTS()
456:
                ' The CTX flag picks between the CTX and ACH untransmitted report names.
                Case "UNTRANS"
458:                If rsttblPersistent("fldCTX_EDI_Import").Value = True Then
460:                    strrptnamefrmmainNET = "Untransmitted CTX Records"
462:
                    Else
464:                    strrptnamefrmmainNET = "ACHUNTRANS"
466:
                    End If
468:                SHOWRPTS()
470:
                Case "ACHReports"
472:                strrptnamefrmmainNET = "REPORTS"
474:                SHOWRPTS()
476:
                Case "BRHome"
478:                ShowHOME()
480:
                Case "BRImportGL"
482:                RaiseEvent frmMainEvent2(0, "BRIMPORTGL", "")
484:                ShowHOME()
486:
                Case "BRImportBank"
488:                RaiseEvent frmMainEvent2(0, "BRIMPORTBANK", "")
490:                ShowHOME()
492:
                ' The flag is set to True just before the test, so this branch always opens
                ' ShowBankRecManualMatching. The flag also stays True for later BRPPMATCHING
                ' clicks.
                Case "BRMatchRecords"
494:                bolUseBankRecNET = True
496:                If bolUseBankRecNET = False Then
498:                    RaiseEvent frmMainEvent2(0, "BRMATCHRECORDS", "")
500:
                    Else
502:                    ShowBankRecManualMatching()
504:
                    End If
506:
                Case "BRAddRecord"
508:                RaiseEvent frmMainEvent2(0, "BRADDRECORD", "")
510:                ShowHOME()
512:
                ' The site drop-down on frmrpts is hidden. The report name is left unchanged, so
                ' SHOWRPTS uses whatever name was set last.
                Case "BRReports"
514:                frmrpts.ddsitelisting.Visible = False
516:                SHOWRPTS()
518:
                Case "BRUNMATCHED"
520:                strrptnamefrmmainNET = "BRUNMATCHED"
522:                SHOWRPTS()
524:
                Case "BPPHome"
526:                ShowHOME()
528:
                ' This item has no action.
                Case "BPPGatherData"
530:
                Case "BPPImportGL"
532:                RaiseEvent frmMainEvent2(0, "BPPIMPORTGL", "")
534:                ShowHOME()
536:
                ' When the persistent CustomCode equals 273, an instruction message is shown
                ' instead of raising the add-record command.
                Case "BPPADDRECORD"
538:                If rsttblPersistent("CustomCode").Value = 273 Then
540:                    MessageBox.Show("To add a record: off the top menu, select Import > Tran 073 File Format.", "Use Import > Tran 073 File Format")
542:
                    Else
544:                    RaiseEvent frmMainEvent2(0, "BPPADDRECORD", "")
546:
                    End If
548:
                Case "BPPTransmitToBank"
550:                ShowTransmit()
552:
                ' No report name is set here, so the previous value of strrptnamefrmmainNET is
                ' used.
                Case "BPPReports"
554:                SHOWRPTS()
556:
                Case "BRPPHOME"
558:                ShowHOME()
560:
                Case "BRPPADDRECORD"
562:                RaiseEvent frmMainEvent2(0, "BRPPADDRECORD", "")
564:                ShowHOME()
566:
                ' Unlike the BR import items, these imports do not return to the home screen
                ' afterward.
                Case "BRPPIMPORTBANK"
568:                RaiseEvent frmMainEvent2(0, "BRPPIMPORTBANK", "")
570:
                ' The command raised is named BRPIMPORTGL.
                Case "BRPPIMPORTGL"
572:                RaiseEvent frmMainEvent2(0, "BRPIMPORTGL", "")
574:
                ' Unlike BRMatchRecords, this item honours the current value of bolUseBankRecNET.
                Case "BRPPMATCHING"
576:                If bolUseBankRecNET = False Then
578:                    RaiseEvent frmMainEvent2(0, "BRPPMATCHING", "")
580:
                    Else
582:                    ShowBankRecManualMatching()
584:
                    End If
586:
                ' The unmatched report name for this product is BRBPPUNMATCHED.
                Case "BRPPUNMATCHED"
588:                strrptnamefrmmainNET = "BRBPPUNMATCHED"
590:                SHOWRPTS()
592:
                ' No report name is set, so the previous value is used.
                Case "BRPPREPORTS"
594:                SHOWRPTS()
596:
                Case "BRPPTRANSMIT"
598:                ShowTransmit()
600:
                Case "Back to Welcome"
602:                back2welcome()
604:
                ' Each getting-started item passes a product code to ShowGettingStarted: ACH, BR
                ' or BPP.
                Case "ACHGettingStarted"
606:                ShowGettingStarted("ACH")
608:
                Case "BRGettingStarted"
610:                ShowGettingStarted("BR")
612:
                Case "BPPGettingStarted"
614:                ShowGettingStarted("BPP")
616:
            End Select
        Catch ex As Exception
618:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.UltraExplorerBar1_ItemClick " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
620:
        End Try

    End Sub

End Class
