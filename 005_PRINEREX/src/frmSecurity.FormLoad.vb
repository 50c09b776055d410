' Loads the security settings form by reading the fldRequireDesktopLogin,
' fldAllowDomainIDandPassword and fldDisableRecordDeletions flags from tblpersistent2. It turns
' them into one checked security radio button and sets whether the Users, Roles and Permissions
' tabs and the segregation controls are shown. The path depends on bolisregistered, intDatabase,
' intSystemBRBAFSetting, bolTransmittingwithACHorPosPay and the license counts, all set outside
' this method before the form loads. On a registered system whose license is too low for a stored
' login-required setting, it warns the user and writes all three flags back as false. It ends by
' recording the checked option in strSecurityonLoad.
Imports System.Drawing.Printing
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything runs inside a single Try, so any failure stops the remaining steps and lands in
    ''' the Catch, which shows strGlobalErrorString with the error description and number instead of
    ''' rethrowing. Examples are tblpersistent2 returning no rows, where Rows(0) throws, or a flag
    ''' column holding a null that cannot become a Boolean. A fresh dsturnonsecurity is created
    ''' first, so the one Fill on each path puts its table at index 0, which is why every branch
    ''' reads Tables(0).Rows(0) and only that first row. Any branch that checks no radio button
    ''' leaves the controls with whatever check state they already had.
    ''' </summary>
    Private Sub frmSecurity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
234:    Try
236:        dsturnonsecurity = New DataSet
238:        If bolisregistered = True Then
240:            Select Case intSystemBRBAFSetting
                ' For registered systems this first pass gates the role-based options by license
                ' before any flag is read. Bank (1) hides UltraTabControl2 and shows Roles and
                ' Permissions. Corporate (2) needs an intACHlicense of at least 3 when
                ' transmitting with ACH or positive pay, and otherwise an intBPPlicense of at
                ' least 2. For example, a non-transmitting corporate site with intBPPlicense 1
                ' gets Roles and Permissions hidden, and both UAC radios, UltraLabel5 and the two
                ' segregation pictures disabled and hidden. Among corporate paths only the
                ' licensed ones hide UltraTabControl2 here, and nothing later in this method shows
                ' it again.
                Case 1 'bank
242:                    UltraTabControl2.Visible = False

244:                    UltraTabControl1.Tabs("Roles").Visible = True

246:                    UltraTabControl1.Tabs("Permissions").Visible = True
248:                Case 2 'corporate
250:                    If bolTransmittingwithACHorPosPay = True Then
252:                        If intACHlicense >= 3 Then
254:                            UltraTabControl2.Visible = False

256:                            UltraTabControl1.Tabs("Roles").Visible = True

258:                            UltraTabControl1.Tabs("Permissions").Visible = True
260:                        Else
262:                            UltraTabControl1.Tabs("Roles").Visible = False

264:                            UltraTabControl1.Tabs("Permissions").Visible = False

266:                            rdUACPrompt.Enabled = False

268:                            rdUACWindowsAuth.Enabled = False

270:                            UltraLabel5.Visible = False
272:                            picSegregationIntegrated.Visible = False
274:                            picSegregationPrompt.Visible = False
276:                            rdUACPrompt.Visible = False
278:                            rdUACWindowsAuth.Visible = False

280:                        End If
282:                    Else
284:                        If intBPPlicense >= 2 Then
286:                            UltraTabControl2.Visible = False

288:                            UltraTabControl1.Tabs("Roles").Visible = True

290:                            UltraTabControl1.Tabs("Permissions").Visible = True
292:                        Else
294:                            UltraTabControl1.Tabs("Roles").Visible = False

296:                            UltraTabControl1.Tabs("Permissions").Visible = False

298:                            rdUACPrompt.Enabled = False

300:                            rdUACWindowsAuth.Enabled = False

302:                            UltraLabel5.Visible = False
304:                            picSegregationIntegrated.Visible = False
306:                            picSegregationPrompt.Visible = False
308:                            rdUACPrompt.Visible = False
310:                            rdUACWindowsAuth.Visible = False

312:                        End If
314:                    End If
316:            End Select
318:            Select Case intDatabase
                ' Registered with intDatabase 1: the settings row is read through
                ' cmdturnonsecurityBRD on cnnhomebrd. Only five flag combinations are recognised.
                ' Any other, such as a required login with fldDisableRecordDeletions False, falls
                ' through every ElseIf and changes no radio button or tab. The three combinations
                ' without a required login check rdNoSecurity, rdAccountPrompt or rdWindowsAuth
                ' and hide Roles and Permissions whatever the license. The two with a required
                ' login go on to the bank/corporate license checks below. If intSystemBRBAFSetting
                ' is neither 1 nor 2, those two combinations change nothing either.
                Case 1
320:                    cmdturnonsecurityBRD.Connection = cnnhomebrd
322:                    cmdturnonsecurityBRD.CommandText = "select fldRequireDesktopLogin, fldDisableRecordDeletions, " & _
                       "fldAllowDomainIDandPassword from tblpersistent2"
324:                    daturnonsecurityBRD.SelectCommand = cmdturnonsecurityBRD
326:                    daturnonsecurityBRD.Fill(dsturnonsecurity)
328:                    bolsecurityon = dsturnonsecurity.Tables(0).Rows(0).Item("fldRequireDesktopLogin")
330:                    bolstorewindowsinfo = dsturnonsecurity.Tables(0).Rows(0).Item("fldAllowDomainIDandPassword")
332:                    bolrecorddeletions = dsturnonsecurity.Tables(0).Rows(0).Item("fldDisableRecordDeletions")

334:                    If bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = False Then
336:                        rdNoSecurity.Checked = True
338:                        UltraTabControl1.Tabs("Roles").Visible = False

340:                        UltraTabControl1.Tabs("Permissions").Visible = False

342:                    ElseIf bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = True Then
344:                        rdAccountPrompt.Checked = True

346:                        UltraTabControl1.Tabs("Roles").Visible = False

348:                        UltraTabControl1.Tabs("Permissions").Visible = False

350:                    ElseIf bolsecurityon = False And bolstorewindowsinfo = True And bolrecorddeletions = True Then
352:                        rdWindowsAuth.Checked = True

354:                        UltraTabControl1.Tabs("Roles").Visible = False

356:                        UltraTabControl1.Tabs("Permissions").Visible = False

358:                    ElseIf bolsecurityon = True And bolstorewindowsinfo = False And bolrecorddeletions = True Then
360:                        Select Case intSystemBRBAFSetting
                            ' Login required without Windows credentials maps to rdUACPrompt. Bank
                            ' enables and checks it with no license test. Corporate repeats the
                            ' thresholds of the first pass, and licensed sites get UltraLabel5,
                            ' the segregation pictures and both UAC radios shown and enabled.
                            ' Example: a transmitting site with intACHlicense 2 fails 2 >= 3, so
                            ' the user is warned, rdNoSecurity is checked and an update sets all
                            ' three flags to False through the same command, still bound to
                            ' cnnhomebrd. The dataset is not re-read, so bolsecurityon and the
                            ' other two flags keep their pre-reset values for the rest of this
                            ' method.
                            Case 1  'bank
362:                                rdUACPrompt.Enabled = True

364:                                rdUACWindowsAuth.Enabled = True

366:                                rdUACPrompt.Checked = True

368:                                UltraTabControl1.Tabs("Roles").Visible = True

370:                                UltraTabControl1.Tabs("Permissions").Visible = True

372:                            Case 2  'corporate
374:                                If bolTransmittingwithACHorPosPay = True Then
376:                                    If intACHlicense >= 3 Then

378:                                        UltraLabel5.Visible = True

380:                                        picSegregationIntegrated.Visible = True

382:                                        picSegregationPrompt.Visible = True

384:                                        rdUACPrompt.Visible = True

386:                                        rdUACWindowsAuth.Visible = True

388:                                        rdUACPrompt.Enabled = True

390:                                        rdUACWindowsAuth.Enabled = True

392:                                        rdUACPrompt.Checked = True

394:                                        UltraTabControl1.Tabs("Roles").Visible = True

396:                                        UltraTabControl1.Tabs("Permissions").Visible = True

398:                                    Else
400:                                        MessageBox.Show("You have selected a security option that is not available with your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")

402:                                        rdUACPrompt.Checked = False

404:                                        rdNoSecurity.Checked = True

406:                                        UltraTabControl1.Tabs("Roles").Visible = False

408:                                        UltraTabControl1.Tabs("Permissions").Visible = False

410:                                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldAllowDomainIDandPassword = False, fldDisableRecordDeletions = False"

412:                                        cmdturnonsecurityBRD.ExecuteNonQuery()

414:                                    End If
416:                                Else
418:                                    If intBPPlicense >= 2 Then

420:                                        UltraLabel5.Visible = True

422:                                        picSegregationIntegrated.Visible = True

424:                                        picSegregationPrompt.Visible = True

426:                                        rdUACPrompt.Visible = True

428:                                        rdUACWindowsAuth.Visible = True

430:                                        rdUACPrompt.Enabled = True

432:                                        rdUACWindowsAuth.Enabled = True

434:                                        rdUACPrompt.Checked = True

436:                                        UltraTabControl1.Tabs("Roles").Visible = True

438:                                        UltraTabControl1.Tabs("Permissions").Visible = True

440:                                    Else
442:                                        MessageBox.Show("You have selected a security option that is not available with your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")

444:                                        rdUACPrompt.Checked = False

446:                                        rdNoSecurity.Checked = True

448:                                        UltraTabControl1.Tabs("Roles").Visible = False

450:                                        UltraTabControl1.Tabs("Permissions").Visible = False

452:                                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldAllowDomainIDandPassword = False, fldDisableRecordDeletions = False"

454:                                        cmdturnonsecurityBRD.ExecuteNonQuery()

456:                                    End If

458:                                End If

460:                        End Select
462:                    ElseIf bolsecurityon = True And bolstorewindowsinfo = True And bolrecorddeletions = True Then
464:                        Select Case intSystemBRBAFSetting
                            ' Login required with Windows credentials allowed maps to
                            ' rdUACWindowsAuth, with the same bank and corporate split as the
                            ' previous combination. Here the bank case also makes UltraLabel5,
                            ' both segregation pictures and both UAC radios visible, which the
                            ' previous combination's bank case does not do. Example: a
                            ' non-transmitting corporate site with intBPPlicense 2 passes 2 >= 2
                            ' and keeps rdUACWindowsAuth checked with Roles and Permissions shown.
                            ' An unlicensed corporate site gets the warning, rdNoSecurity and the
                            ' all-False update. On that path only rdUACPrompt is unchecked, since
                            ' rdUACWindowsAuth was never checked there.
                            Case 1  'bank
466:                                UltraLabel5.Visible = True

468:                                picSegregationIntegrated.Visible = True

470:                                picSegregationPrompt.Visible = True

472:                                rdUACPrompt.Visible = True

474:                                rdUACWindowsAuth.Visible = True

476:                                rdUACPrompt.Enabled = True

478:                                rdUACWindowsAuth.Enabled = True

480:                                rdUACPrompt.Enabled = True

482:                                rdUACWindowsAuth.Checked = True

484:                                UltraTabControl1.Tabs("Roles").Visible = True

486:                                UltraTabControl1.Tabs("Permissions").Visible = True

488:                            Case 2  'corporate
490:                                If bolTransmittingwithACHorPosPay = True Then
492:                                    If intACHlicense >= 3 Then
494:                                        UltraLabel5.Visible = True

496:                                        picSegregationIntegrated.Visible = True

498:                                        picSegregationPrompt.Visible = True

500:                                        rdUACPrompt.Visible = True

502:                                        rdUACWindowsAuth.Visible = True

504:                                        rdUACPrompt.Enabled = True

506:                                        rdUACWindowsAuth.Enabled = True

508:                                        rdUACPrompt.Enabled = True

510:                                        rdUACWindowsAuth.Checked = True

512:                                        UltraTabControl1.Tabs("Roles").Visible = True

514:                                        UltraTabControl1.Tabs("Permissions").Visible = True

516:                                    Else
518:                                        MessageBox.Show("You have selected a security option that is not available with your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")

520:                                        rdUACPrompt.Checked = False

522:                                        rdNoSecurity.Checked = True

524:                                        UltraTabControl1.Tabs("Roles").Visible = False

526:                                        UltraTabControl1.Tabs("Permissions").Visible = False

528:                                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldAllowDomainIDandPassword = False, fldDisableRecordDeletions = False"

530:                                        cmdturnonsecurityBRD.ExecuteNonQuery()

532:                                    End If
534:                                Else
536:                                    If intBPPlicense >= 2 Then
538:                                        UltraLabel5.Visible = True

540:                                        picSegregationIntegrated.Visible = True

542:                                        picSegregationPrompt.Visible = True

544:                                        rdUACPrompt.Visible = True

546:                                        rdUACWindowsAuth.Visible = True

548:                                        rdUACPrompt.Enabled = True

550:                                        rdUACWindowsAuth.Enabled = True

552:                                        rdUACPrompt.Enabled = True

554:                                        rdUACWindowsAuth.Checked = True

556:                                        UltraTabControl1.Tabs("Roles").Visible = True

558:                                        UltraTabControl1.Tabs("Permissions").Visible = True

560:                                    Else
562:                                        MessageBox.Show("You have selected a security option that is not available with your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")

564:                                        rdUACPrompt.Checked = False

566:                                        rdNoSecurity.Checked = True

568:                                        UltraTabControl1.Tabs("Roles").Visible = False

570:                                        UltraTabControl1.Tabs("Permissions").Visible = False

572:                                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldAllowDomainIDandPassword = False, fldDisableRecordDeletions = False"

574:                                        cmdturnonsecurityBRD.ExecuteNonQuery()

576:                                    End If
578:                                End If

580:                        End Select
582:                    End If
584:                Case 2
586:                    cmdturnonsecurity.Connection = cnnhome

588:                    UltraTabControl2.Visible = False
590:                    cmdturnonsecurity.CommandText = "select fldRequireDesktopLogin, fldDisableRecordDeletions, " & _
                       "fldAllowDomainIDandPassword from tblpersistent2"
592:                    daturnonsecurity.SelectCommand = cmdturnonsecurity
594:                    daturnonsecurity.Fill(dsturnonsecurity)
596:                    bolsecurityon = dsturnonsecurity.Tables(0).Rows(0).Item("fldRequireDesktopLogin")
598:                    bolstorewindowsinfo = dsturnonsecurity.Tables(0).Rows(0).Item("fldAllowDomainIDandPassword")
600:                    bolrecorddeletions = dsturnonsecurity.Tables(0).Rows(0).Item("fldDisableRecordDeletions")

602:                    Select Case intSystemBRBAFSetting
                        ' Registered with intDatabase 2: cmdturnonsecurity on cnnhome serves as
                        ' the select command and, when resetting, as the update command, because
                        ' daturnonsecurity.SelectCommand refers to that same object. Its
                        ' CommandText is reset to the select on every load before Fill.
                        ' UltraTabControl2 is hidden for every setting. Unlike the intDatabase 1
                        ' path, the license is tested first and the five-way flag mapping is
                        ' repeated inside each branch, with bank mapping all five with no license
                        ' test. Unlicensed corporate sites keep the three no-login options but
                        ' reset the two login-required ones to rdNoSecurity, writing 0 to the
                        ' three columns, then disable both UAC radios.
                        Case 1
604:                            If bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = False Then
606:                                rdNoSecurity.Checked = True

608:                                UltraTabControl1.Tabs("Roles").Visible = False

610:                                UltraTabControl1.Tabs("Permissions").Visible = False

612:                            ElseIf bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = True Then
614:                                rdAccountPrompt.Checked = True

616:                                UltraTabControl1.Tabs("Roles").Visible = False

618:                                UltraTabControl1.Tabs("Permissions").Visible = False

620:                            ElseIf bolsecurityon = False And bolstorewindowsinfo = True And bolrecorddeletions = True Then
622:                                rdWindowsAuth.Checked = True

624:                                UltraTabControl1.Tabs("Roles").Visible = False

626:                                UltraTabControl1.Tabs("Permissions").Visible = False

628:                            ElseIf bolsecurityon = True And bolstorewindowsinfo = False And bolrecorddeletions = True Then
630:                                rdUACPrompt.Checked = True

632:                                UltraTabControl1.Tabs("Roles").Visible = True

634:                                UltraTabControl1.Tabs("Permissions").Visible = True

636:                            ElseIf bolsecurityon = True And bolstorewindowsinfo = True And bolrecorddeletions = True Then
638:                                rdUACWindowsAuth.Checked = True

640:                                UltraTabControl1.Tabs("Roles").Visible = True

642:                                UltraTabControl1.Tabs("Permissions").Visible = True

644:                            End If
646:                        Case 2
648:                            If bolTransmittingwithACHorPosPay = True Then
650:                                If intACHlicense >= 3 Then
652:                                    If bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = False Then
654:                                        rdNoSecurity.Checked = True

656:                                        UltraTabControl1.Tabs("Roles").Visible = False

658:                                        UltraTabControl1.Tabs("Permissions").Visible = False

660:                                    ElseIf bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = True Then
662:                                        rdAccountPrompt.Checked = True

664:                                        UltraTabControl1.Tabs("Roles").Visible = False

666:                                        UltraTabControl1.Tabs("Permissions").Visible = False

668:                                    ElseIf bolsecurityon = False And bolstorewindowsinfo = True And bolrecorddeletions = True Then
670:                                        rdWindowsAuth.Checked = True

672:                                        UltraTabControl1.Tabs("Roles").Visible = False

674:                                        UltraTabControl1.Tabs("Permissions").Visible = False

676:                                    ElseIf bolsecurityon = True And bolstorewindowsinfo = False And bolrecorddeletions = True Then
678:                                        rdUACPrompt.Checked = True

680:                                        UltraTabControl1.Tabs("Roles").Visible = True

682:                                        UltraTabControl1.Tabs("Permissions").Visible = True

684:                                    ElseIf bolsecurityon = True And bolstorewindowsinfo = True And bolrecorddeletions = True Then
686:                                        rdUACWindowsAuth.Checked = True

688:                                        UltraTabControl1.Tabs("Roles").Visible = True

690:                                        UltraTabControl1.Tabs("Permissions").Visible = True

692:                                    End If
694:                                Else
696:                                    If bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = False Then
698:                                        rdNoSecurity.Checked = True

700:                                        UltraTabControl1.Tabs("Roles").Visible = False

702:                                        UltraTabControl1.Tabs("Permissions").Visible = False

704:                                    ElseIf bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = True Then
706:                                        rdAccountPrompt.Checked = True

708:                                        UltraTabControl1.Tabs("Roles").Visible = False

710:                                        UltraTabControl1.Tabs("Permissions").Visible = False

712:                                    ElseIf bolsecurityon = False And bolstorewindowsinfo = True And bolrecorddeletions = True Then
714:                                        rdWindowsAuth.Checked = True

716:                                        UltraTabControl1.Tabs("Roles").Visible = False

718:                                        UltraTabControl1.Tabs("Permissions").Visible = False
720:                                    ElseIf bolsecurityon = True And bolstorewindowsinfo = False And bolrecorddeletions = True Then
722:                                        MessageBox.Show("You have selected a security option that is not available with your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")

724:                                        rdUACPrompt.Checked = False

726:                                        rdNoSecurity.Checked = True

728:                                        UltraTabControl1.Tabs("Roles").Visible = False

730:                                        UltraTabControl1.Tabs("Permissions").Visible = False

732:                                        cmdturnonsecurity.CommandText = "Update tblpersistent2 set fldrequiredesktoplogin = 0, flddisablerecorddeletions = 0, fldallowdomainidandpassword = 0"

734:                                        cmdturnonsecurity.ExecuteNonQuery()

736:                                    ElseIf bolsecurityon = True And bolstorewindowsinfo = True And bolrecorddeletions = True Then
738:                                        MessageBox.Show("You have selected a security option that is not available with your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")

740:                                        rdUACWindowsAuth.Checked = False

742:                                        rdNoSecurity.Checked = True

744:                                        UltraTabControl1.Tabs("Roles").Visible = False

746:                                        UltraTabControl1.Tabs("Permissions").Visible = False

748:                                        cmdturnonsecurity.CommandText = "Update tblpersistent2 set fldrequiredesktoplogin = 0, flddisablerecorddeletions = 0, fldallowdomainidandpassword = 0"

750:                                        cmdturnonsecurity.ExecuteNonQuery()
752:                                    End If
754:                                    rdUACPrompt.Enabled = False

756:                                    rdUACWindowsAuth.Enabled = False

758:                                    UltraLabel5.Visible = False

760:                                    picSegregationIntegrated.Visible = False

762:                                    picSegregationPrompt.Visible = False

764:                                    rdUACPrompt.Visible = False

766:                                    rdUACWindowsAuth.Visible = False

768:                                End If
770:                            Else
772:                                If intBPPlicense >= 2 Then
774:                                    If bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = False Then
776:                                        rdNoSecurity.Checked = True

778:                                        UltraTabControl1.Tabs("Roles").Visible = False

780:                                        UltraTabControl1.Tabs("Permissions").Visible = False

782:                                    ElseIf bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = True Then
784:                                        rdAccountPrompt.Checked = True

786:                                        UltraTabControl1.Tabs("Roles").Visible = False

788:                                        UltraTabControl1.Tabs("Permissions").Visible = False

790:                                    ElseIf bolsecurityon = False And bolstorewindowsinfo = True And bolrecorddeletions = True Then
792:                                        rdWindowsAuth.Checked = True

794:                                        UltraTabControl1.Tabs("Roles").Visible = False

796:                                        UltraTabControl1.Tabs("Permissions").Visible = False

798:                                    ElseIf bolsecurityon = True And bolstorewindowsinfo = False And bolrecorddeletions = True Then
800:                                        rdUACPrompt.Checked = True

802:                                        UltraTabControl1.Tabs("Roles").Visible = True

804:                                        UltraTabControl1.Tabs("Permissions").Visible = True

806:                                    ElseIf bolsecurityon = True And bolstorewindowsinfo = True And bolrecorddeletions = True Then
808:                                        rdUACWindowsAuth.Checked = True

810:                                        UltraTabControl1.Tabs("Roles").Visible = True

812:                                        UltraTabControl1.Tabs("Permissions").Visible = True

814:                                    End If
816:                                Else
818:                                    If bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = False Then
820:                                        rdNoSecurity.Checked = True

822:                                        UltraTabControl1.Tabs("Roles").Visible = False

824:                                        UltraTabControl1.Tabs("Permissions").Visible = False

826:                                    ElseIf bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = True Then
828:                                        rdAccountPrompt.Checked = True

830:                                        UltraTabControl1.Tabs("Roles").Visible = False

832:                                        UltraTabControl1.Tabs("Permissions").Visible = False

834:                                    ElseIf bolsecurityon = False And bolstorewindowsinfo = True And bolrecorddeletions Then
836:                                        rdWindowsAuth.Checked = True

838:                                        UltraTabControl1.Tabs("Roles").Visible = False

840:                                        UltraTabControl1.Tabs("Permissions").Visible = False

842:                                    ElseIf bolsecurityon = True And bolstorewindowsinfo = False And bolrecorddeletions = True Then
844:                                        MessageBox.Show("You have selected a security option that is not available with your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")

846:                                        rdUACPrompt.Checked = False

848:                                        rdNoSecurity.Checked = True

850:                                        UltraTabControl1.Tabs("Roles").Visible = False

852:                                        UltraTabControl1.Tabs("Permissions").Visible = False

854:                                        cmdturnonsecurity.CommandText = "Update tblpersistent2 set fldrequiredesktoplogin = 0, flddisablerecorddeletions = 0, fldallowdomainidandpassword = 0"

856:                                        cmdturnonsecurity.ExecuteNonQuery()

858:                                    ElseIf bolsecurityon = True And bolstorewindowsinfo = True And bolrecorddeletions = True Then
860:                                        MessageBox.Show("You have selected a security option that is not available with your license.  Your Security Selection will be reset to 'None'", "Not licensed for Security selection")

862:                                        rdUACWindowsAuth.Checked = False

864:                                        rdNoSecurity.Checked = True

866:                                        UltraTabControl1.Tabs("Roles").Visible = False

868:                                        UltraTabControl1.Tabs("Permissions").Visible = False

870:                                        cmdturnonsecurity.CommandText = "Update tblpersistent2 set fldrequiredesktoplogin = 0, flddisablerecorddeletions = 0, fldallowdomainidandpassword = 0"

872:                                        cmdturnonsecurity.ExecuteNonQuery()

874:                                    End If
876:                                    rdUACPrompt.Enabled = False

878:                                    rdUACWindowsAuth.Enabled = False

880:                                End If
882:                            End If

884:                    End Select
886:            End Select

888:        Else
890:            Select Case intDatabase
                ' Unregistered systems skip every license check and never write to the database.
                ' The five combinations set both the radio button and the Users tab, which is
                ' hidden only for rdNoSecurity; Roles and Permissions appear only for the two
                ' login-required options. intDatabase 2 follows the same mapping over cnnhome,
                ' after an ExecuteScalar on fldRequireDesktopLogin whose result the Fill value
                ' replaces. For either database, fldPers2bool26 on the current record of
                ' rsttblPersistent2, which must already be open, alone decides whether
                ' UltraLabel5, the segregation pictures and both UAC radios are shown and enabled.
                ' When it is false, a checked rdUACPrompt stays checked but hidden.
                Case 1
892:                    UltraTabControl2.Visible = False
894:                    cmdturnonsecurityBRD.Connection = cnnhomebrd
896:                    cmdturnonsecurityBRD.CommandText = "select fldRequireDesktopLogin, fldDisableRecordDeletions, " & _
                       "fldAllowDomainIDandPassword from tblpersistent2"
898:                    daturnonsecurityBRD.SelectCommand = cmdturnonsecurityBRD
900:                    daturnonsecurityBRD.Fill(dsturnonsecurity)
902:                    bolsecurityon = dsturnonsecurity.Tables(0).Rows(0).Item("fldRequireDesktopLogin")
904:                    bolstorewindowsinfo = dsturnonsecurity.Tables(0).Rows(0).Item("fldAllowDomainIDandPassword")
906:                    bolrecorddeletions = dsturnonsecurity.Tables(0).Rows(0).Item("fldDisableRecordDeletions")
908:                    If bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = False Then
910:                        rdNoSecurity.Checked = True

912:                        UltraTabControl1.Tabs("Users").Visible = False

914:                        UltraTabControl1.Tabs("Roles").Visible = False

916:                        UltraTabControl1.Tabs("Permissions").Visible = False

918:                    ElseIf bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = True Then
920:                        rdAccountPrompt.Checked = True

922:                        UltraTabControl1.Tabs("Users").Visible = True

924:                        UltraTabControl1.Tabs("Roles").Visible = False

926:                        UltraTabControl1.Tabs("Permissions").Visible = False

928:                    ElseIf bolsecurityon = False And bolstorewindowsinfo = True And bolrecorddeletions = True Then
930:                        rdWindowsAuth.Checked = True

932:                        UltraTabControl1.Tabs("Users").Visible = True

934:                        UltraTabControl1.Tabs("Roles").Visible = False

936:                        UltraTabControl1.Tabs("Permissions").Visible = False

938:                    ElseIf bolsecurityon = True And bolstorewindowsinfo = False And bolrecorddeletions = True Then
940:                        rdUACPrompt.Checked = True

942:                        UltraTabControl1.Tabs("Users").Visible = True

944:                        UltraTabControl1.Tabs("Roles").Visible = True

946:                        UltraTabControl1.Tabs("Permissions").Visible = True
948:                    ElseIf bolsecurityon = True And bolstorewindowsinfo = True And bolrecorddeletions = True Then
950:                        rdUACWindowsAuth.Checked = True

952:                        UltraTabControl1.Tabs("Users").Visible = True

954:                        UltraTabControl1.Tabs("Roles").Visible = True

956:                        UltraTabControl1.Tabs("Permissions").Visible = True

958:                    End If
960:                Case 2
962:                    UltraTabControl2.Visible = False
964:                    cmdturnonsecurity.Connection = cnnhome
966:                    cmdturnonsecurity.CommandText = "Select fldRequireDesktopLogin from tblpersistent2"
968:                    bolsecurityon = cmdturnonsecurity.ExecuteScalar
970:                    cmdturnonsecurity.CommandText = "select fldRequireDesktopLogin, fldDisableRecordDeletions, " & _
                       "fldAllowDomainIDandPassword from tblpersistent2"
972:                    daturnonsecurity.SelectCommand = cmdturnonsecurity
974:                    daturnonsecurity.Fill(dsturnonsecurity)
976:                    bolsecurityon = dsturnonsecurity.Tables(0).Rows(0).Item("fldRequireDesktopLogin")
978:                    bolstorewindowsinfo = dsturnonsecurity.Tables(0).Rows(0).Item("fldAllowDomainIDandPassword")
980:                    bolrecorddeletions = dsturnonsecurity.Tables(0).Rows(0).Item("fldDisableRecordDeletions")
982:                    If bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = False Then
984:                        rdNoSecurity.Checked = True

986:                        UltraTabControl1.Tabs("Users").Visible = False

988:                        UltraTabControl1.Tabs("Roles").Visible = False

990:                        UltraTabControl1.Tabs("Permissions").Visible = False

992:                    ElseIf bolsecurityon = False And bolstorewindowsinfo = False And bolrecorddeletions = True Then
994:                        rdAccountPrompt.Checked = True

996:                        UltraTabControl1.Tabs("Users").Visible = True

998:                        UltraTabControl1.Tabs("Roles").Visible = False

1000:                       UltraTabControl1.Tabs("Permissions").Visible = False

1002:                   ElseIf bolsecurityon = False And bolstorewindowsinfo = True And bolrecorddeletions = True Then
1004:                       rdWindowsAuth.Checked = True

1006:                       UltraTabControl1.Tabs("Users").Visible = True

1008:                       UltraTabControl1.Tabs("Roles").Visible = False

1010:                       UltraTabControl1.Tabs("Permissions").Visible = False
1012:                   ElseIf bolsecurityon = True And bolstorewindowsinfo = False And bolrecorddeletions = True Then
1014:                       rdUACPrompt.Checked = True

1016:                       UltraTabControl1.Tabs("Users").Visible = True

1018:                       UltraTabControl1.Tabs("Roles").Visible = True

1020:                       UltraTabControl1.Tabs("Permissions").Visible = True

1022:                   ElseIf bolsecurityon = True And bolstorewindowsinfo = True And bolrecorddeletions = True Then
1024:                       rdUACWindowsAuth.Checked = True

1026:                       UltraTabControl1.Tabs("Users").Visible = True

1028:                       UltraTabControl1.Tabs("Roles").Visible = True

1030:                       UltraTabControl1.Tabs("Permissions").Visible = True

1032:                   End If
1034:           End Select
1036:           If rsttblPersistent2.Fields("fldPers2bool26").Value = True Then
1038:               UltraLabel5.Visible = True

1040:               picSegregationIntegrated.Visible = True

1042:               picSegregationPrompt.Visible = True

1044:               rdUACPrompt.Visible = True

1046:               rdUACWindowsAuth.Visible = True

1048:               UltraLabel5.Enabled = True

1050:               picSegregationIntegrated.Enabled = True

1052:               picSegregationPrompt.Enabled = True

1054:               rdUACPrompt.Enabled = True

1056:               rdUACWindowsAuth.Enabled = True

1058:           Else
1060:               UltraLabel5.Enabled = False

1062:               picSegregationIntegrated.Enabled = False

1064:               picSegregationPrompt.Enabled = False

1066:               rdUACPrompt.Enabled = False

1068:               rdUACWindowsAuth.Enabled = False
1070:               UltraLabel5.Visible = False

1072:               picSegregationIntegrated.Visible = False

1074:               picSegregationPrompt.Visible = False

1076:               rdUACPrompt.Visible = False

1078:               rdUACWindowsAuth.Visible = False
1080:           End If

1082:       End If

1084:       Select Case intSystemBRBAFSetting
            ' Runs for registered and unregistered systems alike and only picks which
            ' UltraTabControl2 tabs are visible, without changing whether the control itself is
            ' visible. Bank shows Matching and Reconcile. Transmitting corporate shows Profiles,
            ' DollarLimits and FileCreation, while non-transmitting corporate shows only
            ' FileCreation among the tabs it sets and leaves DollarLimits as it was. Any other
            ' setting changes no tab. Afterwards bolUpdateSecurityonAccount is cleared and
            ' strSecurityonLoad takes the name of the checked radio button. The checks run in
            ' order, so if several were checked rdUACWindowsAuth would win, and if none is checked
            ' strSecurityonLoad keeps its earlier value.
            Case 1
1086:               UltraTabControl2.Tabs("Matching").Visible = True

1088:               UltraTabControl2.Tabs("Reconcile").Visible = True

1090:               UltraTabControl2.Tabs("Profiles").Visible = False

1092:               UltraTabControl2.Tabs("DollarLimits").Visible = False

1094:               UltraTabControl2.Tabs("FileCreation").Visible = False
1096:           Case 2
1098:               If bolTransmittingwithACHorPosPay = True Then
1100:                   UltraTabControl2.Tabs("Matching").Visible = False

1102:                   UltraTabControl2.Tabs("Reconcile").Visible = False

1104:                   UltraTabControl2.Tabs("Profiles").Visible = True

1106:                   UltraTabControl2.Tabs("DollarLimits").Visible = True

1108:                   UltraTabControl2.Tabs("FileCreation").Visible = True
1110:               Else
1112:                   UltraTabControl2.Tabs("Profiles").Visible = False

1114:                   UltraTabControl2.Tabs("Matching").Visible = False

1116:                   UltraTabControl2.Tabs("Reconcile").Visible = False

1118:                   UltraTabControl2.Tabs("FileCreation").Visible = True
1120:               End If

1122:       End Select
1124:       bolUpdateSecurityonAccount = False
1126:       If rdNoSecurity.Checked = True Then
1128:           strSecurityonLoad = "rdNoSecurity"
1130:       End If

1132:       If rdAccountPrompt.Checked = True Then
1134:           strSecurityonLoad = "rdAccountPrompt"
1136:       End If

1138:       If rdWindowsAuth.Checked = True Then
1140:           strSecurityonLoad = "rdWindowsAuth"
1142:       End If

1144:       If rdUACPrompt.Checked = True Then
1146:           strSecurityonLoad = "rdUACPrompt"
1148:       End If

1150:       If rdUACWindowsAuth.Checked = True Then
1152:           strSecurityonLoad = "rdUACWindowsAuth"
1154:       End If

1156:   Catch ex As Exception
1158:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.frmSecurity_Load " & vbNewLine & _
              Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1160:   End Try
    End Sub

End Class
