' Sets up the unmatched bank grid's look and filtering when its layout is initialized, and keeps
' the GL selection totals current as the user selects rows in the GL grid. The bank grid setup
' first applies band-wide options. It then hides, captions and formats columns by key. Finally it
' lets form-level flags, the custom code values and a persistent system record override those
' defaults, so a later step wins over an earlier one for the same column. The GL handler sums the
' Amount of the selected GL rows, stores the bank-minus-GL difference and then calls
' EnableButtons; errors in either handler end in a message box.
Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

#Region "Bank Grid Init"

    ''' <summary>
    ''' Runs when the grid lays out its bound data, so every column key used here must exist in band
    ''' 0 at that moment. A missing key in the main body raises an error that skips every setting
    ''' after it and shows the message box, while the three inner Try blocks limit that loss to
    ''' their own group of columns.
    ''' </summary>
    Private Sub ugBankGrid_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugBankGrid.InitializeLayout

452:        Try
            ' Allow groupby
454:            ugBankGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
456:            ugBankGrid.DisplayLayout.Override.GroupByColumnsHidden = Infragistics.Win.DefaultableBoolean.True
458:            ugBankGrid.DisplayLayout.GroupByBox.Hidden = True

460:            ugBankGrid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
462:            ugBankGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
464:            ugBankGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
466:            ugBankGrid.DisplayLayout.Override.RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand

            ' set active row back to normal
468:            ugBankGrid.DisplayLayout.Override.ActiveRowAppearance.Reset()

470:            ugBankGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False

            ' Enable RowSummary
472:            ugBankGrid.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.True

474:            If rsttblSystemPersistent.Fields("fldSysPersBoolean01").Value = False Then
476:                ugBankGrid.DisplayLayout.Override.FilterUIProvider = Me.UltraGridFilterUIProvider2
478:
            Else
480:                ugBankGrid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
482:                ugBankGrid.DisplayLayout.Override.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.DropDownList
484:
            End If

486:            ugBankGrid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True

488:            ugBankGrid.DisplayLayout.Bands(0).Columns("Date").Format = "d"
490:            ugBankGrid.DisplayLayout.Bands(0).Columns("Date").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
492:            ugBankGrid.DisplayLayout.Bands(0).Columns("CheckNumber").Header.Caption = "Check"
494:            ugBankGrid.DisplayLayout.Bands(0).Columns("CheckNumber").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
496:            ugBankGrid.DisplayLayout.Bands(0).Columns("RecStmtCat").Hidden = True
498:            ugBankGrid.DisplayLayout.Bands(0).Columns("RecStmtCat").Header.Caption = "System RecStmtCat"
500:            ugBankGrid.DisplayLayout.Bands(0).Columns("recordtype").Hidden = True
502:            ugBankGrid.DisplayLayout.Bands(0).Columns("recordtype").Header.Caption = "Record Type"
504:            ugBankGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = True
506:            ugBankGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = True
508:            ugBankGrid.DisplayLayout.Bands(0).Columns("Description").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
510:            ugBankGrid.DisplayLayout.Bands(0).Columns("Amount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
512:            ugBankGrid.DisplayLayout.Bands(0).Columns("Amount").Format = "c"
514:            ugBankGrid.DisplayLayout.Bands(0).Columns("Text2").Hidden = True
516:            ugBankGrid.DisplayLayout.Bands(0).Columns("Text3").Hidden = True
518:            ugBankGrid.DisplayLayout.Bands(0).Columns("Text4").Hidden = True
520:            ugBankGrid.DisplayLayout.Bands(0).Columns("Text5").Hidden = True
522:            ugBankGrid.DisplayLayout.Bands(0).Columns("Text5").Header.Caption = "Category"
524:            ugBankGrid.DisplayLayout.Bands(0).Columns("BAI").Hidden = True
526:            ugBankGrid.DisplayLayout.Bands(0).Columns("bankorgl").Hidden = True
528:            ugBankGrid.DisplayLayout.Bands(0).Columns("bankorgl").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
530:            ugBankGrid.DisplayLayout.Bands(0).Columns("Audit").Hidden = True
532:            ugBankGrid.DisplayLayout.Bands(0).Columns("MatchStatus").Hidden = True
534:            ugBankGrid.DisplayLayout.Bands(0).Columns("MatchStatus").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
536:            ugBankGrid.DisplayLayout.Bands(0).Columns("Period").Hidden = True
538:            ugBankGrid.DisplayLayout.Bands(0).Columns("Period").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
540:            ugBankGrid.DisplayLayout.Bands(0).Columns("PeriodMatch").Hidden = True
542:            ugBankGrid.DisplayLayout.Bands(0).Columns("PeriodMatch").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
544:            ugBankGrid.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
546:            ugBankGrid.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record Number"
548:            ugBankGrid.DisplayLayout.Bands(0).Columns("amountreport").Hidden = True
550:            ugBankGrid.DisplayLayout.Bands(0).Columns("amountreport").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
552:            ugBankGrid.DisplayLayout.Bands(0).Columns("recrunlog").Hidden = True
554:            ugBankGrid.DisplayLayout.Bands(0).Columns("recrunlog").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
556:            ugBankGrid.DisplayLayout.Bands(0).Columns("amountgross").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
558:            ugBankGrid.DisplayLayout.Bands(0).Columns("amountgross").Hidden = True
560:            ugBankGrid.DisplayLayout.Bands(0).Columns("dtperiod").Hidden = True
562:            ugBankGrid.DisplayLayout.Bands(0).Columns("dtperiod").Header.Caption = "Period"
564:            ugBankGrid.DisplayLayout.Bands(0).Columns("Matchto").Hidden = True
566:            ugBankGrid.DisplayLayout.Bands(0).Columns("Matchto").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
568:            ugBankGrid.DisplayLayout.Bands(0).Columns("Date2").Hidden = True
570:            ugBankGrid.DisplayLayout.Bands(0).Columns("Date2").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
572:            ugBankGrid.DisplayLayout.Bands(0).Columns("userdesc").Hidden = True ' 100211 Follow_up on unmatchedGL
574:            ugBankGrid.DisplayLayout.Bands(0).Columns("fldOrigin").Hidden = True
576:            ugBankGrid.DisplayLayout.Bands(0).Columns("fldOrigin").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
578:            ugBankGrid.DisplayLayout.Bands(0).Columns("fldStatus").Hidden = True
580:            ugBankGrid.DisplayLayout.Bands(0).Columns("fldStatus").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
582:            ugBankGrid.DisplayLayout.Bands(0).Columns("ImportNo").Hidden = True

584:            ugBankGrid.DisplayLayout.Bands(0).Columns("SiteAN").Header.Caption = "Site A/N"
586:            ugBankGrid.DisplayLayout.Bands(0).Columns("Audit").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
588:            ugBankGrid.DisplayLayout.Bands(0).Columns("userdesc").Header.Caption = "Follow_up"
590:            ugBankGrid.DisplayLayout.Bands(0).Columns("userdesc").Hidden = False ' 100411 Follow_up on unmatchedGL

592:            If intcustomcode = 2074 Then
594:                ugBankGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Default
596:
            Else
598:                ugBankGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
600:
            End If

            ' --- Automatically sort the bank grid by the Date field

602:            ugBankGrid.DisplayLayout.Bands(0).SortedColumns.Add("Date", False, False)

604:            ugBankGrid.DisplayLayout.Bands(0).Columns("Description").Width = 150

            ' Altered the Grid Captions
606:            ugBankGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
608:            ugBankGrid.Text = "Unmatched Bank"

610:            ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Header.Caption = "Absolute_Amt"
612:            ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Hidden = True
614:            ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Format = "c"
616:            ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

618:            If bolTypesOn_Off = True Then
620:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text5").Header.Caption = "Category"
622:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text5").Hidden = False
624:
            End If

            ' If bolSitesOn_Off is true make Site and Site Number Visible
626:            If bolSitesOn_Off = True Then
628:                If bolSiteAN_orNUM = True Then
630:                    ugBankGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = True
632:                    ugBankGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = False
634:
                Else
636:                    ugBankGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = False
638:                    ugBankGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = True
640:
                End If

642:
            End If

644:            ugBankGrid.DisplayLayout.Bands(0).Columns("Text1").Header.Caption = "Matching Field (Text1)"

            ' Check custom code settings
646:            If intcustomcode = 324 Then

648:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text3").Hidden = False
650:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text3").Header.Caption = "Days Open"
652:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text1").Hidden = True
654:                ugBankGrid.DisplayLayout.Bands(0).Columns("CheckNumber").Hidden = True

656:
            End If

            ' Trans_Type column name depends on SystemCustomCode (242)
658:            If rsttblSystemPersistent.Fields("SystemCustomCode").Value = 242 Then
660:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text2").Header.Caption = "Trans_Type"
662:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text2").Hidden = False
664:                ugBankGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = False
666:
            End If

668:            Try
670:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text26").Header.Caption = "Suppress Automatch"
672:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text26").Hidden = True
674:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldMasterBothNumber1").Header.Caption = "Suppress Automatch (Nums)"
676:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldMasterBothNumber1").Hidden = True

                ' if  bolExcludeUnmatchedFromRematching is turned on, make Suppress state visible
678:                If bolExcludeUnmatchedFromRematching = True Then
680:                    ugBankGrid.DisplayLayout.Bands(0).Columns("Text26").Hidden = False
682:
                Else
684:                    ugBankGrid.DisplayLayout.Bands(0).Columns("Text26").Hidden = True
686:
                End If

688:
            Catch ex As Exception
                ' ignore if not exists
690:
            End Try

692:            Try
694:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldLastModify_Date").Header.Caption = "Last modified at"
696:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldLastModify_UserName").Header.Caption = "Last modified by"
698:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldLastModify_Computername").Header.Caption = "Last modified from"
700:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldLastModify_Date").Format = "MM/dd/yyyy hh:mm:ss tt"
702:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldLastModify_Date").Width = 140

704:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldLastModify_Date").Hidden = True
706:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldLastModify_UserName").Hidden = True
708:                ugBankGrid.DisplayLayout.Bands(0).Columns("fldLastModify_Computername").Hidden = True

710:
            Catch ex As Exception
                ' ignore if not exists
712:
            End Try

            ' hide the Text6-Text10 columns
714:            Try
716:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text6").Hidden = True
718:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text7").Hidden = True
720:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text8").Hidden = True
722:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text9").Hidden = True
724:                ugBankGrid.DisplayLayout.Bands(0).Columns("Text10").Hidden = True
726:
            Catch ex As Exception
                ' ignore if not exists
728:
            End Try

730:
        Catch ex As Exception

732:            MsgBox(strGlobalErrorString & vbCrLf &
                "Procedure: PRINEREX.frmManualMatchingNET.ugBankGrid_InitializeLayout " &
                vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number &
                vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

734:
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Recomputes the GL selection total on each selection change and compares it with the bank
    ''' total already in PVCurrencyBank. For example, selecting GL rows of 100.00 and -40.00 gives
    ''' 60.00; with a bank total of 75.00 the difference shown is 15.00.
    ''' </summary>
    Private Sub ugGLGrid_AfterSelectChange(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugGLGrid.AfterSelectChange
        ' S Aggregates of Selected Rows - GL Grid "Selected"

        Dim i As Infragistics.Win.UltraWinGrid.UltraGridRow
736:        Try

738:

740:            txtSelectedCountGL.Text = ugGLGrid.Selected.Rows.Count
742:            If ugGLGrid.Selected.Rows.Count > 0 Then
744:                If ugGLGrid.Selected.Rows.Count > 1 Then
746:                    dblGLSelectedRowAmounts = 0 ' add these so we don't keep adding the aggregates.
748:                    intGLSelectedRowCounter = 0 ' add these so we don't keep adding the aggregates.
750:                    Do Until intGLSelectedRowCounter = ugGLGrid.Selected.Rows.Count     'S Aggregates of Selected Rows - GL Grid "Selected"

752:                        i = ugGLGrid.Selected.Rows(intGLSelectedRowCounter)  ' need the index, starting with 0
754:                        dblGLSelectedRowAmounts += i.Cells("Amount").Value
756:                        intGLSelectedRowCounter += 1
758:
                    Loop
760:                    PVCurrencyGL.Value = dblGLSelectedRowAmounts

762:
                Else
764:                    i = ugGLGrid.Selected.Rows(0)
766:                    PVCurrencyGL.Value = CDec(i.Cells("Amount").Value)
768:
                End If

770:
            Else
772:                PVCurrencyGL.Value = 0
774:
            End If
776:            PVCurrencyDiff.Value = PVCurrencyBank.Value - PVCurrencyGL.Value
778:            EnableButtons()

780:
        Catch ex As Exception
782:            MsgBox(strGlobalErrorString & vbCrLf &
                "Procedure: PRINEREX.frmManualMatchingNET.ugGLGrid_AfterSelectChange " &
                vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number &
                vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
784:
        End Try
        ' E Aggregates of Selected Rows - GL Grid "Selected"

    End Sub

End Class
