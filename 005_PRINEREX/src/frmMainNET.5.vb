' Hosts the reports form inside the right-hand panel of the main control and, when a report key is
' set in strrptnamefrmmainNET, preselects that report's choices and runs it at once. SHOWRPTS
' clears Panel2 of SplitContainer1 and may ask the host, through frmMainEvent2, to handle
' "RUNATM". It then re-hosts frmrpts docked to fill the panel. Two persistent recordsets supply
' settings: rsttblPersistent is read as if already open, while rsttblPersistent2 is opened on
' first need and left open for later calls. Before each step a progress code is stored in ercMain,
' so the error message can name the step that failed.
Imports System.EventArgs
Imports System.IO
Imports System.Runtime.InteropServices.ComTypes
Imports Microsoft.SqlServer.Management.Smo
Imports System.ComponentModel
Imports System.Threading
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinStatusBar
Imports Timer = System.Timers.Timer

Partial Public Class frmMainNET
    Inherits UserControl


#Region "SHOWRPTS"

    ''' <summary>
    ''' Shows frmrpts in Panel2 of SplitContainer1, sets two menu items on it from stored settings,
    ''' then maps strrptnamefrmmainNET to a report choice (Combo1) and period (Combo2) and calls
    ''' cmdRun_Click. An unrecognised key shows the form with placeholder choices and runs nothing.
    ''' Callers set strrptnamefrmmainNET before calling, because it is only read here. The same
    ''' frmrpts instance is reused on each call, so its combos and menu visibility carry over from
    ''' the previous call unless a branch below overwrites them.
    ''' </summary>
    Sub SHOWRPTS()
        ' ercMain is a breadcrumb. It is set to a new code before each step, so when an exception
        ' is caught its value identifies the last step started. Codes rise in steps of two from
        ' 3502.
        Dim ercMain As Integer = 3502

        Try

            ercMain = 3504
            ' Clearing first removes whatever view was hosted in Panel2, so frmrpts is the only
            ' control left there. If a later step throws before the Parent assignment (before code
            ' 3520), the panel stays empty, because the Catch block shows a message only and
            ' restores nothing.
            SplitContainer1.Panel2.Controls.Clear()

            ercMain = 3506
            ' The reversals menu item is hidden on every call. None of the branches below turns it
            ' back on, so it stays hidden for any report started from here.
            frmrpts.mnuReversalsToolStripMenuItem.Visible = False

            ercMain = 3508
            ' Or is not short-circuited in VB, so both comparisons are evaluated. This is harmless
            ' here because both operands are plain integer tests. Only settings 1 and 3 reach the
            ' ATM check. For example, with a setting of 2 the persistent field is never read.
            If intSystemBRBAFSetting = 1 Or intSystemBRBAFSetting = 3 _
                Then

                ercMain = 3510
                ' rsttblPersistent is not opened here, so it must already be open with a current
                ' row. Otherwise reading Fields throws and the Catch reports code 3510.
                If rsttblPersistent.Fields("fldrunatmreportwindow").Value = True Then

                    ercMain = 3512
                    ' The event is raised before frmrpts is shown, so any handler of frmMainEvent2
                    ' finishes its "RUNATM" work before the reports form is hosted and before any
                    ' report runs.
                    RaiseEvent frmMainEvent2(0, "RUNATM", "")

                    ercMain = 3514
                End If

                ercMain = 3516
            End If

            ercMain = 3518
            ' Show, then Parent, then Dock happen in that order so the form is visible and already
            ' inside Panel2 when DockStyle.Fill sizes it to the panel.
            frmrpts.Show()

            ercMain = 3520
            frmrpts.Parent = SplitContainer1.Panel2

            ercMain = 3522
            frmrpts.Dock = DockStyle.Fill

            ercMain = 3524
            ' setsplit is called only after the form is parented and docked, so it sees the form
            ' at its hosted size.
            frmrpts.setsplit()

            ercMain = 3526
            ' The recordset is opened lazily. Later calls find it open and skip the query, so
            ' fldPers2bool25 is read from the same open recordset each time. The keyset cursor and
            ' optimistic locking allow it to be updated elsewhere through this same object.
            If rsttblPersistent2.State = ADODB.ObjectStateEnum.adStateClosed Then

                ercMain = 3528
                rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB,
                                       ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ercMain = 3530
            End If

            ercMain = 3532
            ' ToolStripMenuItem7 is driven both ways by the stored flag. Because frmrpts is
            ' reused, setting it False explicitly keeps a True value from an earlier call from
            ' lingering.
            If rsttblPersistent2.Fields("fldPers2bool25").Value = True Then

                ercMain = 3534
                frmrpts.ToolStripMenuItem7.Visible = True

                ercMain = 3536
            Else

                ercMain = 3538
                frmrpts.ToolStripMenuItem7.Visible = False

                ercMain = 3540
            End If

            ercMain = 3542
            ' cmdRun_Click is called directly as a method, not through a real click. A fresh
            ' Object and an empty EventArgs stand in for the usual handler arguments, so the
            ' handler must not depend on what sender is.
            Dim eventSender As Object = New Object()

            ercMain = 3544
            Dim eventArgs As EventArgs = New EventArgs()

            ercMain = 3546
            ' Each key fixes the report text placed in Combo1 and, for most keys, a period in
            ' Combo2, and then runs. The first Case whose label equals the key wins, and the
            ' comparison follows the project's string-compare setting. For example, "ACHDEBITS"
            ' selects "Untransmitted ACH Debits" over "All Periods" and runs. Branches that leave
            ' Combo2 alone run with whatever period Combo2 already shows.
            Select Case strrptnamefrmmainNET

                ' Upper-case keys in this first group assign Combo1.Text and Combo2.Text. Later,
                ' mixed-case keys mostly assign SelectedItem instead, which selects an existing
                ' list entry rather than writing free text.
                Case "Past3Months"

                    ercMain = 3548
                    frmrpts.Combo1.Text = "All Records"

                    ercMain = 3550
                    frmrpts.Combo2.Text = "Last 3 Months"

                    ercMain = 3552
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3554
                Case "ACHUNTRANS"

                    ercMain = 3556
                    frmrpts.Combo1.Text = "Untransmitted ACH Records"

                    ercMain = 3558
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3560
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3562
                Case "ACHDEBITS"

                    ercMain = 3564
                    frmrpts.Combo1.Text = "Untransmitted ACH Debits"

                    ercMain = 3566
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3568
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3570
                Case "ACHCREDITS"

                    ercMain = 3572
                    frmrpts.Combo1.Text = "Untransmitted ACH Credits"

                    ercMain = 3574
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3576
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3578
                Case "CEV"

                    ercMain = 3580
                    frmrpts.Combo1.Text = "Customers, Employees, and Vendors"

                    ercMain = 3582
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3584
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3586
                Case "Audit Profile Changes"

                    ercMain = 3588
                    frmrpts.Combo1.Text = "Audit Profile Changes"

                    ercMain = 3590
                    frmrpts.Combo2.Text = "Last 6 Months"

                    ercMain = 3592
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3594
                Case "Audit New Profiles"

                    ercMain = 3596
                    frmrpts.Combo1.Text = "Audit New Profiles"

                    ercMain = 3598
                    frmrpts.Combo2.Text = "Last 6 Months"

                    ercMain = 3600
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3602
                Case "ALLPROFILES"

                    ercMain = 3604
                    frmrpts.Combo1.Text = "All Profiles"

                    ercMain = 3606
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3608
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3610
                Case "ALLPROFILES_C"

                    ercMain = 3612
                    frmrpts.Combo1.Text = "Customers"

                    ercMain = 3614
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3616
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3618
                Case "ALLPROFILES_E"

                    ercMain = 3620
                    frmrpts.Combo1.Text = "Employees"

                    ercMain = 3622
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3624
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3626
                Case "ALLPROFILES_V"

                    ercMain = 3628
                    frmrpts.Combo1.Text = "Vendors"

                    ercMain = 3630
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3632
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3634
                Case "TXPGOVT"

                    ercMain = 3636
                    frmrpts.Combo1.Text = "TXP - Government Agencies"

                    ercMain = 3638
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3640
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3642
                Case "RETRANSMIT"

                    ercMain = 3644
                    frmrpts.Combo1.Text = "Re-Transmit a File"

                    ercMain = 3646
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3648
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3650
                Case "MULTORIGACCTS"

                    ercMain = 3652
                    frmrpts.Combo1.Text = "Multiple Origination Accounts"

                    ercMain = 3654
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3656
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3658
                Case "UNMATCHRECS"

                    ercMain = 3660
                    ' Same report as "Past3Months" (All Records) but limited to last month's
                    ' period.
                    frmrpts.Combo1.Text = "All Records"

                    ercMain = 3662
                    frmrpts.Combo2.Text = "Last Month"

                    ercMain = 3664
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3666
                Case "BRUNMATCHED"

                    ercMain = 3668
                    frmrpts.Combo1.Text = "Unmatched Items thru current"

                    ercMain = 3670
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3672
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3674
                Case "BPPUNTRANS"

                    ercMain = 3676
                    frmrpts.Combo1.Text = "Untransmitted Records"

                    ercMain = 3678
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3680
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3682
                Case "BRPPUNMATCHED"

                    ercMain = 3684
                    frmrpts.Combo1.Text = "Unmatched Records"

                    ercMain = 3686
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3688
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3690
                Case "BRQUICKFIND"

                    ercMain = 3692
                    ' Combo1 is set to the placeholder first so the following assignment is a real
                    ' change of value, even when Combo1 already held "Quick Find". Combo2 is not
                    ' set, so Quick Find runs with the current period choice.
                    frmrpts.Combo1.Text = "Select a Report"
                    frmrpts.Combo1.Text = "Quick Find"

                    ercMain = 3694
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3696
                Case "BRMATCHEDONLY"

                    ercMain = 3698
                    frmrpts.Combo1.Text = "Matched Only"

                    ercMain = 3700
                    frmrpts.Combo2.Text = "3 Periods Prior Ending"

                    ercMain = 3702
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3704
                Case "BRCONDITIONAL"

                    ercMain = 3706
                    frmrpts.Combo1.Text = "Conditional Matches to Review"

                    ercMain = 3708
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3710
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3712
                Case "BRREVERTCONDITIONAL"

                    ercMain = 3714
                    frmrpts.Combo1.Text = "Conditional Matches Accepted"

                    ercMain = 3716
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3718
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3720
                ' Only the report is chosen. Any period already in Combo2 is passed through to
                ' cmdRun_Click unchanged.
                Case "PERIODS"

                    ercMain = 3722
                    frmrpts.Combo1.Text = "Periods"

                    ercMain = 3724
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3726
                ' Like "PERIODS", this key sets no period, so the run uses the period Combo2
                ' already holds.
                Case "Unmark Reconciled Periods"

                    ercMain = 3728
                    frmrpts.Combo1.Text = "Unmark Reconciled Periods"

                    ercMain = 3730
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3732
                Case "DELETEIMPORT"

                    ercMain = 3734
                    frmrpts.Combo1.Text = "Import Logs"

                    ercMain = 3736
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3738
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3740
                Case "FENVIVIKNET"

                    ercMain = 3742
                    frmrpts.Combo1.Text = "Fenvivik - Balance by account"

                    ercMain = 3744
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3746
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3748
                Case "FENVIVIKCOV"

                    ercMain = 3750
                    frmrpts.Combo1.Text = "Fenvivik COV Monthly"

                    ercMain = 3752
                    frmrpts.Combo2.Text = "Current Period Ending"

                    ercMain = 3754
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3756
                ' The rows to show depend on the system setting. A setting of 1 lists all records
                ' from last month. A setting of 2 lists untransmitted ACH records when
                ' bolTransmittingwithACHorPosPay is True, otherwise all records for all periods.
                ' Any other value, such as 3, matches no inner Case, so nothing is selected or run
                ' and the form is left as shown.
                Case "DELETERECORDS"

                    ercMain = 3758
                    Select Case intSystemBRBAFSetting

                        Case 1

                            ercMain = 3760
                            frmrpts.Combo1.Text = "All Records"

                            ercMain = 3762
                            frmrpts.Combo2.Text = "Last Month"

                            ercMain = 3764
                            frmrpts.cmdRun_Click(eventSender, eventArgs)

                            ercMain = 3766
                        Case 2

                            ercMain = 3768
                            ' The flag is read at the moment of this call. Changing
                            ' bolTransmittingwithACHorPosPay afterwards does not affect a report
                            ' that has already run.
                            If bolTransmittingwithACHorPosPay = True Then

                                ercMain = 3770
                                frmrpts.Combo1.Text = "Untransmitted ACH Records"

                                ercMain = 3772
                                frmrpts.Combo2.Text = "All Periods"

                                ercMain = 3774
                                frmrpts.cmdRun_Click(eventSender, eventArgs)

                                ercMain = 3776
                            Else

                                ercMain = 3778
                                frmrpts.Combo1.Text = "All Records"

                                ercMain = 3780
                                frmrpts.Combo2.Text = "All Periods"

                                ercMain = 3782
                                frmrpts.cmdRun_Click(eventSender, eventArgs)

                                ercMain = 3784
                            End If

                            ercMain = 3786
                    End Select

                    ercMain = 3788
                Case "CIMSETUP"

                    ercMain = 3790
                    frmrpts.Combo1.Text = "Custom Menus"

                    ercMain = 3792
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3794
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3796
                Case "EDITTRANSFERS"

                    ercMain = 3798
                    frmrpts.Combo1.Text = "Corp Accts (Transfers Only)"

                    ercMain = 3800
                    frmrpts.Combo2.Text = "All Periods"

                    ercMain = 3802
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3804
                ' This label differs from "PERIODS" above only by case, and it picks the report
                ' through SelectedItem rather than Text. Which of the two branches runs for a
                ' given key depends on how the project compares strings.
                Case "Periods"

                    ercMain = 3806
                    frmrpts.Combo1.SelectedItem = "Periods"

                    ercMain = 3808
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3810
                ' The label uses a dash that is not the ASCII hyphen. The key must match it
                ' exactly, or control falls through to Case Else.
                Case "Profiles – Information Missing"

                    ercMain = 3818
                    frmrpts.Combo1.SelectedItem = "Profiles – Information Missing"

                    ercMain = 3820
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3822
                Case "Reconciliation Report"

                    ercMain = 3824
                    frmrpts.Combo1.SelectedItem = "Reconciliation Report"

                    ercMain = 3826
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3828
                Case "Reconciliation Report Out of Balance"

                    ercMain = 3830
                    frmrpts.Combo1.SelectedItem = "Reconciliation Report Out of Balance"

                    ercMain = 3832
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3834
                Case "Site Reconciliation Details"

                    ercMain = 3836
                    frmrpts.Combo1.SelectedItem = "Site Reconciliation Details"

                    ercMain = 3838
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3840
                Case "Store Cash Rec. Details"

                    ercMain = 3842
                    frmrpts.Combo1.SelectedItem = "Store Cash Rec. Details"

                    ercMain = 3844
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3846
                Case "AP Operating Details"

                    ercMain = 3848
                    frmrpts.Combo1.SelectedItem = "AP Operating Details"

                    ercMain = 3850
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3852
                ' Mixed-case counterpart of "DELETERECORDS", but it does not look at
                ' intSystemBRBAFSetting. It always selects all records for all periods.
                Case "DeleteRecords"

                    ercMain = 3854
                    frmrpts.Combo1.SelectedItem = "All Records"

                    ercMain = 3856
                    frmrpts.Combo2.SelectedItem = "All Periods"

                    ercMain = 3858
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3860
                ' Unlike "DELETEIMPORT", this branch sets no period, so Import Logs runs with the
                ' current Combo2 value.
                Case "DeleteImport"

                    ercMain = 3862
                    frmrpts.Combo1.SelectedItem = "Import Logs"

                    ercMain = 3864
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3866
                Case "GovtAgency"

                    ercMain = 3868
                    frmrpts.Combo1.SelectedItem = "TXP - Government Agencies"

                    ercMain = 3870
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3872
                Case "CorpTransferAccts"

                    ercMain = 3874
                    frmrpts.Combo1.SelectedItem = "Corp Accts (Transfers Only)"

                    ercMain = 3876
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3878
                Case "TXPFORMS"

                    ercMain = 3880
                    frmrpts.Combo1.SelectedItem = "Tax Forms (TXP)"

                    ercMain = 3882
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3884
                Case "OriginationAccounts"

                    ercMain = 3886
                    frmrpts.Combo1.SelectedItem = "Multiple Origination Accounts"

                    ercMain = 3888
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3890
                Case "Untransmitted ACH Records"

                    ercMain = 3892
                    frmrpts.Combo1.SelectedItem = "Untransmitted ACH Records"

                    ercMain = 3894
                    frmrpts.Combo2.SelectedItem = "All Periods"

                    ercMain = 3896
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3898
                Case "Untransmitted CTX Records"

                    ercMain = 3900
                    frmrpts.Combo1.SelectedItem = "Untransmitted CTX Records"

                    ercMain = 3902
                    frmrpts.Combo2.SelectedItem = "All Periods"

                    ercMain = 3904
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3906
                ' Both SelectedItem and Text are set. If "Transmittal Log" is not an entry in
                ' Combo1's list, the Text assignment still puts the name in the box before the
                ' run.
                Case "Transmittal Log"                           'V 6.00.00.134

                    ercMain = 3908
                    frmrpts.Combo1.SelectedItem = "Transmittal Log"

                    ercMain = 3910
                    frmrpts.Combo1.Text = "Transmittal Log"

                    ercMain = 3912
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3914
                Case "Untransmitted Records"

                    ercMain = 3916
                    frmrpts.Combo1.SelectedItem = "Untransmitted Records"

                    ercMain = 3918
                    frmrpts.Combo2.SelectedItem = "All Periods"

                    ercMain = 3920
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3922
                Case "Import Logs"

                    ercMain = 3924
                    ' Same double assignment as "Transmittal Log", so Combo1 shows "Import Logs"
                    ' whether or not the list holds that entry. No period is set here either.
                    frmrpts.Combo1.SelectedItem = "Import Logs"

                    ercMain = 3926
                    frmrpts.Combo1.Text = "Import Logs"

                    ercMain = 3928
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3930
                Case "Re-Transmit"

                    ercMain = 3932
                    frmrpts.Combo1.SelectedItem = "Re-Transmit a File"

                    ercMain = 3934
                    frmrpts.Combo2.SelectedItem = "All Periods"

                    ercMain = 3936
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3938
                    ' This branch alone shows command1, and it does so only after the run
                    ' finishes. Because frmrpts is reused and nothing here hides command1, it
                    ' stays visible on later calls until other code hides it.
                    frmrpts.command1.Visible = True

                    ercMain = 3940
                Case "CustomMenus"

                    ercMain = 3942
                    frmrpts.Combo1.SelectedItem = "Custom Menus"

                    ercMain = 3944
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3946
                ' "rerun" changes no selection. It repeats cmdRun_Click with whatever Combo1 and
                ' Combo2 already hold, typically the choices from the previous call.
                Case "rerun"

                    ercMain = 3948
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3950
                ' This key runs the All Records report for the current period ending. The
                ' upper-case keys earlier pair the same report with other periods, for example
                ' last month under "UNMATCHRECS".
                Case "All Records"

                    ercMain = 3952
                    frmrpts.Combo1.SelectedItem = "All Records"

                    ercMain = 3954
                    frmrpts.Combo2.SelectedItem = "Current Period Ending"

                    ercMain = 3956
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3958
                Case "Unmatched Items thru current"

                    ercMain = 3960
                    frmrpts.Combo1.SelectedItem = "Unmatched Items thru current"

                    ercMain = 3962
                    frmrpts.Combo2.SelectedItem = "All Periods"

                    ercMain = 3964
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3966
                Case "Reserve"

                    ercMain = 3968
                    frmrpts.Combo1.SelectedItem = "Reserve"

                    ercMain = 3970
                    frmrpts.Combo2.SelectedItem = "Current Period Ending"

                    ercMain = 3972
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3974
                Case "Matched - Out of Balance"

                    ercMain = 3976
                    frmrpts.Combo1.SelectedItem = "Matched - Out of Balance"

                    ercMain = 3978
                    frmrpts.Combo2.SelectedItem = "All Periods"

                    ercMain = 3980
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3982
                Case "Suspect Records"

                    ercMain = 3984
                    frmrpts.Combo1.SelectedItem = "Suspect Records"

                    ercMain = 3986
                    frmrpts.Combo2.SelectedItem = "Current Period Ending"

                    ercMain = 3988
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3990
                ' The statement summary and detail branches set only the report, so each runs with
                ' the period already in Combo2.
                Case "Bank Statement Summary"

                    ercMain = 3992
                    frmrpts.Combo1.SelectedItem = "Bank Statement Summary"

                    ercMain = 3994
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 3996
                Case "GL Statement Summary"

                    ercMain = 3998
                    frmrpts.Combo1.SelectedItem = "GL Statement Summary"

                    ercMain = 4000
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4002
                Case "Bank Statement Detail"

                    ercMain = 4004
                    frmrpts.Combo1.SelectedItem = "Bank Statement Detail"

                    ercMain = 4006
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4008
                Case "GL Statement Detail"

                    ercMain = 4010
                    frmrpts.Combo1.SelectedItem = "GL Statement Detail"

                    ercMain = 4012
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4014
                ' The security reports are chosen through Text and have no period set, like the
                ' ABA listings that follow.
                Case "Security - Users"                          'V 6.00.00.210

                    ercMain = 4016
                    frmrpts.Combo1.Text = "Security - Users"

                    ercMain = 4018
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4020
                Case "Security - Roles"                          'V 6.00.00.210

                    ercMain = 4022
                    frmrpts.Combo1.Text = "Security - Roles"

                    ercMain = 4024
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4026
                Case "ABALISTING"

                    ercMain = 4028
                    frmrpts.Combo1.Text = "ABA Numbers (by ABA Number)"

                    ercMain = 4030
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4032
                ' This is the only branch in this group that also sets a period, limiting the ACH
                ' return files to last month.
                Case "VIEWRETURNS"

                    ercMain = 4034
                    frmrpts.Combo1.Text = "ACH Return Files - All Records"

                    ercMain = 4036
                    frmrpts.Combo2.Text = "Last Month"

                    ercMain = 4038
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4040
                Case "ABANUMS"

                    ercMain = 4042
                    frmrpts.Combo1.Text = "ABA Numbers (by Bank Name)"

                    ercMain = 4044
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4046
                Case "RECURPRENOTES"

                    ercMain = 4048
                    frmrpts.Combo1.Text = "Recurring & Pre-note Transactions"

                    ercMain = 4050
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4052
                Case "REVERSALS"

                    ercMain = 4054
                    frmrpts.Combo1.Text = "Reversals"

                    ercMain = 4056
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4058
                Case "QUICKPAY"

                    ercMain = 4060
                    frmrpts.Combo1.Text = "Quick Pay"

                    ercMain = 4062
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4064
                Case "FRESNORPT"

                    ercMain = 4066
                    frmrpts.Combo1.Text = "Gartera Detail"

                    ercMain = 4068
                    frmrpts.cmdRun_Click(eventSender, eventArgs)

                    ercMain = 4070
                ' An unmatched key, or an empty one, leaves the form showing the placeholders and
                ' does not call cmdRun_Click, so the user picks the report and date by hand.
                Case Else

                    ercMain = 4072
                    frmrpts.Combo1.Text = "Select a Report"

                    ercMain = 4074
                    frmrpts.Combo2.Text = "<Select date below>"

                    ercMain = 4076
            End Select

            ercMain = 4078
        Catch ex As Exception

            ' The step code is copied before ercMain is overwritten below, so the message reports
            ' the step that failed rather than code 4080.
            Dim ercFailed As Integer = ercMain

            ercMain = 4080
            ' The error is shown to the user and then swallowed. SHOWRPTS returns normally, and
            ' the caller cannot tell that hosting or the report run failed. Err.Description and
            ' Err.Number reflect the caught exception because the Catch block updates the Err
            ' object.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SHOWRPTS " & vbNewLine _
                   & Err.Description &
                   vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & ercFailed & vbNewLine &
                   strGlobalErrorStringEnd)

            ercMain = 4082
        End Try

    End Sub

#End Region


End Class
