' Loads one role's disabled-feature settings into the security form's checkboxes and amount
' controls, prints the role and user grids, and flags the form as edited when certain checkboxes
' change. PopulateFeaturesDS takes the role name from ddroles and queries tbldisablefeature
' through OLE DB or SQL Server, chosen by intDatabase. It fills a fresh dsSecurityFeatures,
' attaches a command builder to the adapter, and copies the first row's columns onto the controls.
' bolSecurityOptionChanged is shared state: the loader clears it as its last step, and the
' CheckedChanged handlers set it. Every method reports errors in a message box instead of
' rethrowing.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Math
Imports Microsoft.VisualBasic.DateAndTime
Imports InteropFormTools
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports nsoftware.IPWorksZip
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only row 0 of table 0 is read. If no tbldisablefeature row matches the role, Rows(0) throws
    ''' and the Catch shows the error, so every control keeps the value it had before. If
    ''' intDatabase is neither 1 nor 2, no query runs and the dataset from the previous call, if
    ''' any, is read again.
    ''' </summary>
    Public Sub PopulateFeaturesDS()
2492:
        Try
2494:
            Dim strGroup As String
2496:
            ' The role's display text is the filter value, so it must equal fldgroupname exactly
            ' for a row to be found.
            strGroup = ddroles.Text
2498:
            ' Case 1 builds an OleDbCommandBuilder on the adapter and Case 2 a SqlCommandBuilder,
            ' so the two branches use different provider objects and connections.
            Select Case intDatabase
                Case 1
2500:
                    cmdSecurityFeaturesBRD.Connection = cnnhomebrd
2502:
                    ' OLE DB binds the ? placeholder by position, so the name given to the
                    ' parameter below is not used for matching. The command builder derives its
                    ' write-back statements from this column list, so any column that must be
                    ' saved has to be listed here.
                    cmdSecurityFeaturesBRD.CommandText = "Select sourceseq, disablefeature3, disablefeature5, disablefeature6, disablefeature25, disablefeature18, disablefeature7, disablefeature11, disablefeature86, disablefeature200, disablefeature87, disablefeature201, disablefeature88, disablefeature202, disablefeature89, disablefeature203, disablefeature22, disablefeature23, disablefeature38, disablefeature40, disablefeature41, disablefeature42, disablefeature45, disablefeature49, disablefeature59, disablefeature73, disablefeature91, disablefeature15, disablefeature16, disablefeature17, disablefeature92, disablefeature93, disablefeature154 from tbldisablefeature where fldgroupname = ?"
                    ' The command object is reused on every call. Without Clear, each role change
                    ' would append another parameter, and the first, stale value would still bind
                    ' to the placeholder.
                    cmdSecurityFeaturesBRD.Parameters.Clear()
                    cmdSecurityFeaturesBRD.Parameters.AddWithValue("@fldgroupname", strGroup)
2504:
                    daSecurityFeaturesBRD.SelectCommand = cmdSecurityFeaturesBRD
2506:
                    ' A new DataSet keeps Fill from adding this role's row after an earlier role's
                    ' rows in the same table. Otherwise Rows(0) would still return the first role
                    ' loaded.
                    dsSecurityFeatures = New DataSet
2508:
                    daSecurityFeaturesBRD.Fill(dsSecurityFeatures)
2510:
                    ' Nothing in this method calls Update. The builder is kept so that later code
                    ' can call Update on this adapter and write dsSecurityFeatures back.
                    cmdbuilderfeaturesBRD = New OleDbCommandBuilder(daSecurityFeaturesBRD)
2512:
                Case 2
2514:
                    cmdSecurityFeatures.Connection = cnnhome
2516:
                    ' SqlClient binds parameters by name, so the name added below must match
                    ' @fldgroupname in this text.
                    cmdSecurityFeatures.CommandText = "Select * from tbldisablefeature where fldgroupname = @fldgroupname"
                    cmdSecurityFeatures.Parameters.Clear()
                    cmdSecurityFeatures.Parameters.AddWithValue("@fldgroupname", strGroup)
2518:
                    daSecurityFeatures.SelectCommand = cmdSecurityFeatures
2520:
                    dsSecurityFeatures = New DataSet
2522:
                    daSecurityFeatures.Fill(dsSecurityFeatures)
2524:
                    cmdbuilderfeatures = New SqlClient.SqlCommandBuilder(daSecurityFeatures)
2526:
            End Select
2528:
            ' Each flag column is compared to True through late binding. A DBNull value fails that
            ' comparison and jumps to the Catch, leaving this and every later control unchanged. A
            ' checked box means the column for that feature is True for the role.
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature3") = True Then
2530:
                chkAccountAccess.Checked = True
2532:
            Else
2534:
                chkAccountAccess.Checked = False
2536:
            End If
2538:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature5") = True Then
2540:
                chkImportTransactions.Checked = True
2542:
            Else
2544:
                chkImportTransactions.Checked = False
2546:
            End If
2548:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature6") = True Then
2550:
                chkManualAdd.Checked = True
2552:
            Else
2554:
                chkManualAdd.Checked = False
2556:
            End If
2558:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature25") = True Then
2560:
                chkEnterABA.Checked = True
2562:
            Else
2564:
                chkEnterABA.Checked = False
2566:
            End If
2568:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature18") = True Then
2570:
                chkCorpTransfer.Checked = True
2572:
            Else
2574:
                chkCorpTransfer.Checked = False
2576:
            End If
2578:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature7") = True Then
2580:
                chkFileCreation.Checked = True
2582:
            Else
2584:
                chkFileCreation.Checked = False
2586:
            End If
2588:
            ' Columns 86 to 89 drive checkboxes, and columns 200 to 203, which follow each of them
            ' in the select list, are read into value controls further down.
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature86") = True Then
2590:
                chkManAddDebit.Checked = True
2592:
            Else
2594:
                chkManAddDebit.Checked = False
2596:
            End If
2598:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature87") = True Then
2600:
                chkManAddCredit.Checked = True
2602:
            Else
2604:
                chkManAddCredit.Checked = False
2606:
            End If
2608:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature88") = True Then
2610:
                chkImportDebit.Checked = True
2612:
            Else
2614:
                chkImportDebit.Checked = False
2616:
            End If
2618:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature89") = True Then
2620:
                chkImportCredit.Checked = True
2622:
            Else
2624:
                chkImportCredit.Checked = False
2626:
            End If
2628:
            ' Columns 200 to 203 are assigned straight to the controls' Value, not compared to
            ' True as the flag columns are.
            curManAddDebit.Value = dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature200")
2630:
            curManAddCredits.Value = dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature201")
2632:
            curImportDebit.Value = dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature202")
2634:
            curImportCredit.Value = dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature203")
2636:
            ' Columns 22, 23 and 38 to 59 follow the same pattern: True checks the box, and any
            ' other non-null value clears it.
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature22") = True Then
2638:
                chkProfileImport.Checked = True
2640:
            Else
2642:
                chkProfileImport.Checked = False
2644:
            End If
2646:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature23") = True Then
2648:
                chkManageProfiles.Checked = True
2650:
            Else
2652:
                chkManageProfiles.Checked = False
2654:
            End If
2656:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature38") = True Then
2658:
                chkCreateAccount.Checked = True
2660:
            Else
2662:
                chkCreateAccount.Checked = False
2664:
            End If
2666:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature40") = True Then
2668:
                chkACHSetup.Checked = True
2670:
            Else
2672:
                chkACHSetup.Checked = False
2674:
            End If
2676:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature41") = True Then
2678:
                chkGeneralOptions.Checked = True
2680:
            Else
2682:
                chkGeneralOptions.Checked = False
2684:
            End If
2686:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature42") = True Then
2688:
                chkTransmitOptions.Checked = True
2690:
            Else
2692:
                chkTransmitOptions.Checked = False
2694:
            End If
2696:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature45") = True Then
2698:
                chkMaintenance.Checked = True
2700:
            Else
2702:
                chkMaintenance.Checked = False
2704:
            End If
2706:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature49") = True Then
2708:
                chkSwitchPrograms.Checked = True
2710:
            Else
2712:
                chkSwitchPrograms.Checked = False
2714:
            End If
2716:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature59") = True Then
2718:
                chkArchiveRestore.Checked = True
2720:
            Else
2722:
                chkArchiveRestore.Checked = False
2724:
            End If
2726:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature91") = True Then
2728:
                chkControlPanel.Checked = True
2730:
            Else
2732:
                chkControlPanel.Checked = False
2734:
            End If
2736:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature154") = True Then
2738:
                chkEmailSetup.Checked = True
2740:
            Else
2742:
                chkEmailSetup.Checked = False
2744:
            End If
2746:
            If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature73") = True Then
2748:
                chkOriginationAccounts.Checked = True
2750:
            Else
2752:
                chkOriginationAccounts.Checked = False
2754:
            End If
2756:
            ' The columns 92, 11, 15, 16 and 17 are applied only when intSystemBRBAFSetting is 1.
            ' For any other setting these five checkboxes keep their previous state, for example
            ' from a role loaded earlier.
            If intSystemBRBAFSetting = 1 Then
2758:
                If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature92") = True Then
2760:
                    chkUnmarkReconciled.Checked = True
2762:
                Else
2764:
                    chkUnmarkReconciled.Checked = False
2766:
                End If
2768:
                If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature11") = True Then
2770:
                    chkManMatching.Checked = True
2772:
                Else
2774:
                    chkManMatching.Checked = False
2776:
                End If
2778:
                If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature15") = True Then
2780:
                    chkForceOutofBalance.Checked = True
2782:
                Else
2784:
                    chkForceOutofBalance.Checked = False
2786:
                End If
2788:
                If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature16") = True Then
2790:
                    chkRunReconWizard.Checked = True
2792:
                Else
2794:
                    chkRunReconWizard.Checked = False
2796:
                End If
2798:
                If dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature17") = True Then
2800:
                    chkAlterRounding.Checked = True
2802:
                Else
2804:
                    chkAlterRounding.Checked = False
2806:
                End If
2808:
            End If

2810:
            ' This must stay after every Checked assignment. Each assignment that changes a value
            ' can raise a CheckedChanged handler, which sets the flag, so the form would look
            ' edited straight after loading. If an exception occurs above, this line is skipped
            ' and the flag may remain True.
            bolSecurityOptionChanged = False

2812:
        Catch ex As Exception
2814:
            ' The message includes the procedure name and Err's description and number taken from
            ' the caught exception. Execution then continues with the form partly populated.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.PopulateFeaturesDS " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2816:
        End Try
    End Sub
    ''' <summary>
    ''' The Handles clause ties this to cmdPrintRoles, whatever the method is called. It shares
    ''' UltraGridPrintDocument1 with the users print handler, so Grid is set again on each click
    ''' before the preview opens.
    ''' </summary>
    Private Sub UltraButton7_Click(sender As Object, e As EventArgs) Handles cmdPrintRoles.Click
2818:
        Try
2820:
            UltraGridPrintDocument1.Grid = UltraGrid1
2822:
            UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1
2824:
            ' The preview is modal and owned by this form, so the form stays blocked until the
            ' dialog closes.
            UltraPrintPreviewDialog1.ShowDialog(Me)
2826:
        Catch ex As Exception
2828:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.UltraButton7_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2830:
        End Try
    End Sub

    ''' <summary>
    ''' This is the users counterpart of the roles print handler, pointing the same print document
    ''' at UltraGrid2 instead.
    ''' </summary>
    Private Sub UltraButton8_Click(sender As Object, e As EventArgs) Handles cmdPrintUsers.Click
2832:
        Try
2834:
            UltraGridPrintDocument1.Grid = UltraGrid2
2836:
            UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1
2838:
            UltraPrintPreviewDialog1.ShowDialog(Me)
2840:
        Catch ex As Exception
2842:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.UltraButton8_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2844:
        End Try
    End Sub

    ''' <summary>
    ''' This fires for user clicks and for the assignments in PopulateFeaturesDS. Only
    ''' PopulateFeaturesDS, on completing without error, clears the flag again.
    ''' </summary>
    Private Sub chkImportTransactions_CheckedChanged(sender As Object, e As EventArgs) Handles chkImportTransactions.CheckedChanged
2846:
        Try
2848:
            bolSecurityOptionChanged = True
2850:
        Catch ex As Exception
2852:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkImportTransactions_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2854:
        End Try
    End Sub

    ''' <summary>
    ''' This sets the same shared flag as the other CheckedChanged handlers and has no per-checkbox
    ''' state.
    ''' </summary>
    Private Sub chkManualAdd_CheckedChanged(sender As Object, e As EventArgs) Handles chkManualAdd.CheckedChanged
2856:
        Try
2858:
            bolSecurityOptionChanged = True
2860:
        Catch ex As Exception
2862:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkManualAdd_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2864:
        End Try
    End Sub

    ''' <summary>
    ''' Repeated changes leave the flag True, and unchecking a box back to its loaded value does not
    ''' clear it.
    ''' </summary>
    Private Sub chkEnterABA_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnterABA.CheckedChanged
2866:
        Try
2868:
            bolSecurityOptionChanged = True
2870:
        Catch ex As Exception
2872:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkEnterABA_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2874:
        End Try
    End Sub

    ''' <summary>
    ''' As with the other handlers, the change is only recorded in the shared flag, not in
    ''' dsSecurityFeatures.
    ''' </summary>
    Private Sub chkCorpTransfer_CheckedChanged(sender As Object, e As EventArgs) Handles chkCorpTransfer.CheckedChanged
2876:
        Try
2878:
            bolSecurityOptionChanged = True
2880:
        Catch ex As Exception
2882:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkCorpTransfer_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2884:
        End Try
    End Sub

    ''' <summary>
    ''' The assignment cannot realistically fail, so the Catch is reached only in unusual
    ''' conditions.
    ''' </summary>
    Private Sub chkFileCreation_CheckedChanged(sender As Object, e As EventArgs) Handles chkFileCreation.CheckedChanged
2886:
        Try
2888:
            bolSecurityOptionChanged = True
2890:
        Catch ex As Exception
2892:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkFileCreation_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2894:
        End Try
    End Sub

    ''' <summary>
    ''' This marks the form edited for the profile import checkbox, loaded from disablefeature22.
    ''' </summary>
    Private Sub chkProfileImport_CheckedChanged(sender As Object, e As EventArgs) Handles chkProfileImport.CheckedChanged
2896:
        Try
2898:
            bolSecurityOptionChanged = True
2900:
        Catch ex As Exception
2902:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkProfileImport_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2904:
        End Try
    End Sub

    ''' <summary>
    ''' This marks the form edited for the manage profiles checkbox, loaded from disablefeature23.
    ''' </summary>
    Private Sub chkManageProfiles_CheckedChanged(sender As Object, e As EventArgs) Handles chkManageProfiles.CheckedChanged
2906:
        Try
2908:
            bolSecurityOptionChanged = True
2910:
        Catch ex As Exception
2912:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkManageProfiles_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2914:
        End Try
    End Sub

End Class
