' Keeps the report's From and To dates in step with the period choice in Combo2. When a choice is
' made, the grid's data source is cleared and bolRanReport reset. The two editors are then filled
' from stored period boundaries, from today's date, or left for the user, and locked where the
' range is fixed. Writing to UltraDateTimeEditorFrom.Value raises its ValueChanged handler, which
' clears the grid again and copies the box into datefrom. Both handlers report errors in a message
' box that includes Err.Erl, the last numeric label passed before the failure.
Imports ADODB
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinExplorerBar

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Grid holding report results; both handlers set its DataSource to Nothing so rows from an
    ''' earlier range are never left showing against a new one.
    ''' </summary>
    Public WithEvents UltraGrid1 As Infragistics.Win.UltraWinGrid.UltraGrid

    ''' <summary>
    ''' Text not matched by any Case leaves both editors enabled with their previous values.
    ''' </summary>
    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

10720:
        Try

10722:
            UltraGrid1.DataSource = Nothing
10724:
            ' Resetting the flag means the report has to be run again for the newly chosen range.
            bolRanReport = False
10726:
10728:
10730:
10732:
            Dim strRangeStart As String, MonthCheck As Integer, strYEnd As Integer, dt As Date
            dt = Nothing
10734:
            ' Both boxes are re-enabled first, so a choice that locks nothing leaves them editable
            ' after one that locked them.
            UltraDateTimeEditorFrom.Enabled = True
10736:
            UltraDateTimeEditorTo.Enabled = True
10738:
            Select Case Combo2.Text

                Case "Current Period Ending"
10740:
                    ' The four stored-period cases copy fixed boundaries and lock both boxes so
                    ' the range cannot drift from them.
                    UltraDateTimeEditorFrom.Value = dtPeriodBeginning
10742:
                    UltraDateTimeEditorTo.Value = dtPeriodEnding
10744:
                    UltraDateTimeEditorFrom.Enabled = False
10746:
                    UltraDateTimeEditorTo.Enabled = False
10748:

                Case "Prior Period Ending"
10750:
                    UltraDateTimeEditorFrom.Value = dtPeriodMinus1Beginning
10752:
                    UltraDateTimeEditorTo.Value = dtPeriodMinus1Ending
10754:
                    UltraDateTimeEditorFrom.Enabled = False
10756:
                    UltraDateTimeEditorTo.Enabled = False
10758:

                Case "2 Periods Prior Ending"
10760:
                    UltraDateTimeEditorFrom.Value = dtPeriodMinus2Beginning
10762:
                    UltraDateTimeEditorTo.Value = dtPeriodMinus2Ending
10764:
                    UltraDateTimeEditorFrom.Enabled = False
10766:
                    UltraDateTimeEditorTo.Enabled = False
10768:

                Case "3 Periods Prior Ending"
10770:
                    UltraDateTimeEditorFrom.Value = dtPeriodMinus3Beginning
10772:
                    UltraDateTimeEditorTo.Value = dtPeriodMinus3Ending
10774:
                    UltraDateTimeEditorFrom.Enabled = False
10776:
                    UltraDateTimeEditorTo.Enabled = False
10778:

                Case "Change Current Period Ending"
10780:
                    ' Both change choices only prompt; the dates stay as they were and both boxes
                    ' remain editable from the top of the handler.
                    MsgBox("Select the Period Ending Date in the 'To' date box and then click 'Run'.")
10782:

                Case "Change and Save Current Period Ending"
10784:
                    MsgBox("Select the Period Ending Date in the 'To' date box and then click 'Run'.")
10786:

                Case "Last Month"
10788:
                    ' Formatting to a short date drops the time of day before the month
                    ' arithmetic.
                    datetoday = FormatDateTime(DateTime.Now, DateFormat.ShortDate)
10790:
                    datelast = datetoday.AddMonths(-1)
10792:
                    strYEnd = datetoday.Year
10794:
                    MonthCheck = datetoday.Month
10796:
                    ' From month 9 on, the year end moves forward: in month 10 of year Y the To
                    ' box gets 31 December of Y+1, in month 8 it gets 31 December of Y.
                    If MonthCheck >= 9 Then
10798:
                        strYEnd += 1
10800:
                    End If
10802:
                    ' bolisnotUSdate picks day-first or month-first order so the string reads as
                    ' 31 December when the editor converts it.
                    If bolisnotUSdate Then
10804:
                        strRangeStart = "31/12/" & strYEnd
10806:
                        UltraDateTimeEditorTo.Value = strRangeStart
10808:
                    Else
10810:
                        strRangeStart = "12/31/" & strYEnd
10812:
                        UltraDateTimeEditorTo.Value = strRangeStart
10814:
                    End If
10816:
                    UltraDateTimeEditorFrom.Value = datelast
10818:
                    ' Only To is locked here; From keeps the computed start but stays editable.
                    UltraDateTimeEditorTo.Enabled = False
10820:
                    ' datelast and datetoday are not declared in this method, so they are cleared
                    ' after each use.
                    datelast = Nothing
10822:
                    datetoday = Nothing
10824:

                Case "Last 3 Months"
10826:
                    datetoday = FormatDateTime(DateTime.Now, DateFormat.ShortDate)
10828:
                    datelast = datetoday.AddMonths(-3)
10830:
                    strYEnd = datetoday.Year
10832:
                    MonthCheck = datetoday.Month
10834:
                    If MonthCheck >= 9 Then
10836:
                        strYEnd += 1
10838:
                    End If
10840:
                    ' These ranges add ten more years: month 10 of year Y gives 31 December of
                    ' Y+11, month 3 gives Y+10.
                    strYEnd += 10
10842:
                    If bolisnotUSdate Then
10844:
                        strRangeStart = "31/12/" & strYEnd
10846:
                    Else
10848:
                        strRangeStart = "12/31/" & strYEnd
10850:
                    End If
10852:
                    UltraDateTimeEditorTo.Value = strRangeStart
10854:
                    UltraDateTimeEditorTo.Enabled = False
10856:
                    UltraDateTimeEditorFrom.Value = datelast
10858:
                    datelast = Nothing
10860:
                    datetoday = Nothing
10862:

                Case "Last 6 Months"
10864:
                    datetoday = FormatDateTime(DateTime.Now, DateFormat.ShortDate)
10866:
                    ' Six months back from today; To follows the same rule as Last 3 Months.
                    datelast = datetoday.AddMonths(-6)
10868:
                    strYEnd = datetoday.Year
10870:
                    MonthCheck = datetoday.Month
10872:
                    If MonthCheck >= 9 Then
10874:
                        strYEnd += 1
10876:
                    End If
10878:
                    strYEnd += 10
10880:
                    If bolisnotUSdate Then
10882:
                        strRangeStart = "31/12/" & strYEnd
10884:
                    Else
10886:
                        strRangeStart = "12/31/" & strYEnd
10888:
                    End If
10890:
                    UltraDateTimeEditorTo.Value = strRangeStart
10892:
                    UltraDateTimeEditorTo.Enabled = False
10894:
                    UltraDateTimeEditorFrom.Value = datelast
10896:
                    datelast = Nothing
10898:
                    datetoday = Nothing
10900:

                Case "Last Year"
10902:
                    datetoday = FormatDateTime(DateTime.Now, DateFormat.ShortDate)
10904:
                    ' AddYears keeps day and month, so From is the same day one year earlier; To
                    ' uses the year-end rule without the ten-year offset.
                    datelast = datetoday.AddYears(-1)
10906:
                    strYEnd = datetoday.Year
10908:
                    MonthCheck = datetoday.Month
10910:
                    If MonthCheck >= 9 Then
10912:
                        strYEnd += 1
10914:
                    End If
10916:
                    If bolisnotUSdate Then
10918:
                        strRangeStart = "31/12/" & strYEnd
10920:
                    Else
10922:
                        strRangeStart = "12/31/" & strYEnd
10924:
                    End If
10926:
                    UltraDateTimeEditorTo.Value = strRangeStart
10928:
                    UltraDateTimeEditorTo.Enabled = False
10930:
                    UltraDateTimeEditorFrom.Value = datelast
10932:
                    datelast = Nothing
10934:
                    datetoday = Nothing
10936:

                Case "User Defined Date Range"
10938:
                    UltraDateTimeEditorFrom.Enabled = True
10940:
                    UltraDateTimeEditorTo.Enabled = True
10942:
                    ' Both boxes start at today and stay editable for the user.
                    UltraDateTimeEditorTo.Value = FormatDateTime(DateTime.Today, DateFormat.ShortDate)
10944:
                    UltraDateTimeEditorFrom.Value = FormatDateTime(DateTime.Today, DateFormat.ShortDate)
10946:

                Case "All Periods"
10948:
                    ' A fixed earliest start with dtPeriodLast as the end spans every stored
                    ' period; both boxes are then locked.
                    UltraDateTimeEditorFrom.Value = #1/1/1990#
10950:
                    UltraDateTimeEditorTo.Value = dtPeriodLast
10952:
                    UltraDateTimeEditorFrom.Enabled = False
10954:
                    UltraDateTimeEditorTo.Enabled = False
10956:

            End Select

10958:

        Catch ex As Exception
10960:
            ' Err.Erl reports the last numeric label reached, so the labels through this method
            ' must stay numeric for this message to locate the failure.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.Combo2_SelectedIndexChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
10962:
        End Try

    End Sub

    Private Sub UltraDateTimeEditorFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraDateTimeEditorFrom.ValueChanged

10964:
        ' Cleared before the Try, so the grid is emptied even if reading the value fails.
        UltraGrid1.DataSource = Nothing
10966:
        bolRanReport = False
10968:
        Try
10970:
            ' datefrom follows the From box on every change, including those made by
            ' Combo2_SelectedIndexChanged.
            datefrom = UltraDateTimeEditorFrom.Value
10972:
        Catch ex As Exception
10974:
            ' A value that cannot be assigned to datefrom is reported here instead of escaping the
            ' event.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PrineRex.Form1.UltraDateTimeEditorFrom_ValueChanged" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
10976:
        End Try

    End Sub

End Class
