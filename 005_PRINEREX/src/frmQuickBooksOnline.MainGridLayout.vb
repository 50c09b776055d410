' Sets up how the main transactions grid looks and behaves once its layout is initialized. It
' applies grid-wide rules first, then picks the date column, then sets captions, makes cells
' read-only, hides columns and sets widths and formats. Several choices depend on form-level
' settings that this code only reads: the date mode, the day-first flag, the suppress-column flag,
' the mode value where 3 adds the ACH columns, and the two name settings. Later assignments
' overwrite earlier ones, so the ACH captions and widths must come after the defaults. Any failure
' outside the inner name block is shown in one message box.
#Region "Imports"
Imports System.IO
Imports nsoftware.IPWorks
Imports System.Math
Imports Microsoft.VisualBasic
Imports Microsoft.InteropFormTools
Imports ADODB
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing.Color
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinStatusBar
Imports System.Data.CData.QuickBooksOnline
#End Region

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Runs when the grid raises InitializeLayout. Each Columns("key") lookup expects that column
    ''' in band 0, so a missing key throws and goes to the outer Catch, which skips all settings
    ''' after that point.
    ''' </summary>
    Private Sub ugQBOEMain_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugQBOEMain.InitializeLayout
3598:
        Try
3600:
            ' Users may add summary rows, but they cannot add or delete data rows. Multi-cell
            ' operations such as copy are allowed.
            ugQBOEMain.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.True
3602:
            ugQBOEMain.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
3604:
            ugQBOEMain.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
3606:
            ugQBOEMain.DisplayLayout.Override.AllowMultiCellOperations = Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.All
3608:
            ugQBOEMain.DisplayLayout.Bands(0).CardView = False
3610:
            ugQBOEMain.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
3612:
            ugQBOEMain.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

3614:
            ' Clears any active-row styling, so the selected row is drawn like the other rows
            ' apart from its row selector.
            ugQBOEMain.DisplayLayout.Override.ActiveRowAppearance.Reset()

3616:
            ugQBOEMain.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False

3618:
            ' A value of 1 uses the "Date" column with a fixed short format. A value of 2 or 3
            ' uses "DateUse" and gives it no format. Any other value leaves both date columns as
            ' the grid's defaults.
            Select Case intDateIssueUse
                Case 1
3620:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("Date").Header.Caption = "Date"
3622:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("Date").CellActivation = Activation.NoEdit
3624:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("Date").Width = 75
3626:
                    ' When the flag is True, dates show day first (dd/MM/yy); otherwise they show
                    ' month first (MM/dd/yy). Only the order of the day and month changes; the
                    ' two-digit year stays the same.
                    If bolQBOisnotUSdate = True Then
3628:
                        ugQBOEMain.DisplayLayout.Bands(0).Columns("Date").Format = "dd/MM/yy"
3630:
                    Else
3632:
                        ugQBOEMain.DisplayLayout.Bands(0).Columns("Date").Format = "MM/dd/yy"
3634:
                    End If
3636:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("Date").CellAppearance.TextHAlign = HAlign.Right
3638:
                Case 2, 3
3640:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").Header.Caption = "Date"
3642:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").CellActivation = Activation.NoEdit
3644:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").Width = 75

3646:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").CellAppearance.TextHAlign = HAlign.Right
3648:
            End Select

3650:
            ' Captions are set for every display column, including "Amount", which is hidden
            ' further down. The ACH branch later replaces the Debit and Credit captions.
            ugQBOEMain.DisplayLayout.Bands(0).Columns("text21").Header.Caption = "QB Ref #"
3652:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CheckNumber").Header.Caption = "Ref #"
3654:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("text9").Header.Caption = "Account"
3656:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("text8").Header.Caption = "Type"
3658:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"
3660:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").Header.Caption = "Amount"
3662:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Header.Caption = "Debit"
3664:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Header.Caption = "Credit"
3666:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Text5").Header.Caption = "Memo"
3668:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Text3").Header.Caption = "Email"
3670:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Header.Caption = "Suppress / prior"
3672:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").Header.Caption = "Missing banking profile info"


3674:
            ' Every visible data column is made read-only, so the grid only displays and selects
            ' data and never edits values.
            ugQBOEMain.DisplayLayout.Bands(0).Columns("text21").CellActivation = Activation.NoEdit
3676:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CheckNumber").CellActivation = Activation.NoEdit
3678:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("text9").CellActivation = Activation.NoEdit
3680:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("text8").CellActivation = Activation.NoEdit
3682:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Description").CellActivation = Activation.NoEdit
3684:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").CellActivation = Activation.NoEdit
3686:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").CellActivation = Activation.NoEdit
3688:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").CellActivation = Activation.NoEdit
3690:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Text5").CellActivation = Activation.NoEdit
3692:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Text3").CellActivation = Activation.NoEdit
3694:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").CellActivation = Activation.NoEdit
3696:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("PriorInvalid").CellActivation = Activation.NoEdit
3698:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").CellActivation = Activation.NoEdit
3700:
            ' These columns stay out of view. The widths, right alignment and currency format set
            ' later for "Amount" therefore apply to a column that is hidden.
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Text7").Hidden = True

3702:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("AmountUse").Hidden = True
3704:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").Hidden = True

3706:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True

3708:
            ' "DoNotImport" shows only when this setting is on; otherwise it is hidden.
            If bolDisplayField_DoNotImport Then
3710:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False
3712:
            Else
3714:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = True
3716:
            End If

3718:
            ' "PriorInvalid" is always hidden here, although its cells were also made read-only
            ' above.
            ugQBOEMain.DisplayLayout.Bands(0).Columns("PriorInvalid").Hidden = True
3720:
            ' In mode 3, the missing-profile column and the Email column appear. In any other
            ' mode, both are hidden.
            If intBR1_BPP2_ACH3 = 3 Then
3722:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").Hidden = False
3724:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("Text3").Hidden = False
3726:
            Else
3728:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").Hidden = True
3730:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("Text3").Hidden = True
3732:
            End If

3734:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("BAIInvalid").Hidden = True

3736:
            ' These are the default widths. In mode 3, the block below changes Debit and Credit
            ' again.
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Description").Width = 220
3738:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Text9").Width = 140
3740:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CheckNumber").Width = 70
3742:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").Width = 70
3744:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Width = 70
3746:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Width = 70
3748:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").Width = 100
3750:
            ' In mode 3, this replaces the Debit and Credit captions and widths set above. For
            ' example, Debit goes from 70 to 110 and Credit from 70 to 130 so the longer captions
            ' fit. Moving this block above the defaults would undo it.
            If intBR1_BPP2_ACH3 = 3 Then
3752:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Header.Caption = "Debit - Collect (Customers)"
3754:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Header.Caption = "Credit - Pay out (Employees, Vendors)"
3756:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Width = 110
3758:
                ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Width = 130
3760:
            End If

3762:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").CellAppearance.TextHAlign = HAlign.Right
3764:
            ' "c" formats the value as currency using the current culture's symbol and number of
            ' decimals.
            ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").Format = "c"
3766:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").CellAppearance.TextHAlign = HAlign.Right
3768:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Format = "c"
3770:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").CellAppearance.TextHAlign = HAlign.Right
3772:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Format = "c"
3774:
            ugQBOEMain.DisplayLayout.Bands(0).Columns("CheckNumber").CellAppearance.TextHAlign = HAlign.Right
3776:
            ' This inner Try swallows any error in the name settings. A failure here shows no
            ' message and leaves "Text20" as it was.
            Try
3778:
                ' If either name setting is 2 or 3, "Text20" is shown and "Description" is
                ' relabeled. For example, intNameToUse = 1 with intCNameToUse = 3 still shows it.
                ' Only when neither setting is 2 or 3 is "Text20" hidden and "Description" kept as
                ' "Name".
                If intNameToUse = 2 Or intNameToUse = 3 Or intCNameToUse = 2 Or intCNameToUse = 3 Then
3780:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("Text20").Hidden = False
3782:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("Text20").Header.Caption = "Display Name" & " (QBO)"
3784:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Print in File Name" & " (QBO)"
3786:
                Else
3788:
                    ugQBOEMain.DisplayLayout.Bands(0).Columns("Text20").Hidden = True
3790:
                End If
3792:
            Catch ex As Exception
3794:
            End Try

3796:
        Catch ex As Exception
3798:
            ' The message wraps the error in the global prefix and suffix strings. It also gives
            ' the procedure name, the error description and number, and the value of Err.Erl,
            ' which is the most recent numeric label reached before the failure.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.ugQBOEMain_InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
3800:
        End Try
    End Sub
End Class
