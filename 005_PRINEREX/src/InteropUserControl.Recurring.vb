''' <summary>
''' The report window's profile actions beside quick pay (InteropUserControl.22.vb): recurring
''' groups, pre-notes and change dates, and the follow-up field and grouping buttons of the grid.
''' </summary>
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

#Region "Recurring payment (Group 1/2)"

    ''' <summary>
    ''' Creates the recurring entries of the selected profile rows by frmRecurring's rule: group 1
    ''' takes fldCEVCurrency2/3, group 2 fldCEVCurrency4/5, effective intRecurringDays business
    ''' days from today.
    ''' </summary>
    Private Sub AddRecurringGroupTransactions(intGroup As Integer, intDays As Integer)
        ' Both values are kept in the control's fields as well as passed to frmRecurring, so they
        ' stay set after this call returns.
        intRecurringGroup = intGroup
        intRecurringDays = intDays
        ' The form is created only to run AddRecurringTransactions on UltraGrid1 and is never
        ' shown here. The Using block disposes it once the call returns.
        Using frm As New frmRecurring
            frm.AddRecurringTransactions(UltraGrid1, intRecurringGroup, intRecurringDays)
        End Using
    End Sub

    ''' <summary>
    ''' These ten handlers differ only in the group (1 or 2) and the day count (1 to 5) they pass.
    ''' Each one serves two menu items, one in each menu.
    ''' </summary>
    Private Sub mnuRecurGroup1NextDay_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroupNextDay.Click, mnuRecurGroup1NextDayToolStripMenuItem.Click
        AddRecurringGroupTransactions(1, 1)
    End Sub

    Private Sub mnuRecurGroup1TwoDays_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroupTwoDays.Click, mnuRecurGroup1TwoDaysToolStripMenuItem.Click
        AddRecurringGroupTransactions(1, 2)
    End Sub

    Private Sub mnuRecurGroup1ThreeDays_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroupThreeDays.Click, mnuRecurGroup1ThreeDaysToolStripMenuItem.Click
        AddRecurringGroupTransactions(1, 3)
    End Sub

    Private Sub mnuRecurGroup1FourDays_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroupFourDays.Click, mngRecurGroup1FourDaysToolStripMenuItem.Click
        AddRecurringGroupTransactions(1, 4)
    End Sub

    Private Sub mnuRecurGroup1FiveDays_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroupFiveDays.Click, mnuRecurGroup1FiveDaysToolStripMenuItem.Click
        AddRecurringGroupTransactions(1, 5)
    End Sub

    Private Sub mnuRecurGroup2NextDay_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroup2NextDay.Click, mnuRecurGroup2NextDayToolStripMenuItem.Click
        AddRecurringGroupTransactions(2, 1)
    End Sub

    Private Sub mnuRecurGroup2TwoDays_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroup2TwoDays.Click, mnuRecurGroup2TwoDaysToolStripMenuItem.Click
        AddRecurringGroupTransactions(2, 2)
    End Sub

    Private Sub mnuRecurGroup2ThreeDays_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroup2ThreeDays.Click, mnuRecurGroup2ThreeDaysToolStripMenuItem.Click
        AddRecurringGroupTransactions(2, 3)
    End Sub

    Private Sub mnuRecurGroup2FourDays_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroup2FourDays.Click, mnuRecurGroup2FourDaysToolStripMenuItem.Click
        AddRecurringGroupTransactions(2, 4)
    End Sub

    Private Sub mnuRecurGroup2FiveDays_Click(sender As Object, e As EventArgs) Handles mnuActionsRecurGroup2FiveDays.Click, mnuRecurGroup2FiveDaysToolStripMenuItem.Click
        AddRecurringGroupTransactions(2, 5)
    End Sub

#End Region

#Region "Pre-notes"

    Private Sub mnuDebitPreNote_Click(sender As Object, e As EventArgs) Handles mnuActionsDebitPreNote.Click, mnuDebitPreNoteToolStripMenuItem.Click
        ' prep_debit_prenote takes no parameter and reads this field, so the field must be set
        ' before the call. False gives "DR".
        bolPrenoteDebit_or_Credit = False
        prep_debit_prenote()
    End Sub

    Private Sub mnuCreditPreNote_Click(sender As Object, e As EventArgs) Handles mnuActionsCreditPreNote.Click, mnuCreditPreNoteToolStripMenuItem.Click
        ' True gives "CR" in ACH_PreNoteDRCR.
        bolPrenoteDebit_or_Credit = True
        prep_debit_prenote()
    End Sub

    ''' <summary>
    ''' Writes a zero-amount pre-note effective today for each selected profile row, "DR" in
    ''' ACH_PreNoteDRCR when bolPrenoteDebit_or_Credit is False and "CR" when True, with the
    ''' profile's routing, account and account type copied as quick pay copies them; the profile's
    ''' "Pre-Note Sent" (fldCEVBool2) is then set.
    ''' </summary>
    Public Sub prep_debit_prenote()
        Try
            ' Without a selection, nothing is written and no pre-note flag is set.
            If UltraGrid1.Selected.Rows.Count < 1 Then
                MessageBox.Show("Please select at least one record", "Select at least one record")
                Exit Sub
            End If
            ' Months are sorted ascending, so Rows(0) is the earliest period whose Month is today
            ' or later. If no such row exists, Rows(0) throws, and the Catch reports it before any
            ' insert.
            Dim drPeriod As DataRow = RunSQL("SELECT Period, Month FROM tblperiods WHERE Month >= @Month ORDER BY Month", True, Date.Today).Rows(0)
            For Each drow As Infragistics.Win.UltraWinGrid.UltraGridRow In UltraGrid1.Selected.Rows
                ' The profile is read again from tblachcev by the grid row's sourceseq. The
                ' inserted values therefore come from the database, not from the grid cells.
                Dim p As DataRow = RunSQL("SELECT * FROM tblachcev WHERE sourceseq = @sourceseq", True, drow.Cells("sourceseq").Value).Rows(0)
                ' Appending "" turns a DBNull into an empty string. For the same reason, Val on an
                ' empty field gives 0.
                Dim strAccount As String = p("ACH_Account") & ""
                Dim intPersCorp As Integer = Val(p("ACH_PersonalorCorporate") & "")
                ' Worked values: ACH_CheckingorSavings 0 gives Choose index 1, so "CHK", and 1
                ' gives "SAV". intPersCorp 0 gives "PPD" and any other value gives "CCD". An
                ' account "123456789" puts "6789" in Account4. The amount is always 0, and the
                ' create and modify stamps get the same time, user and machine.
                RunSQL("INSERT INTO tblmasterboth (BankorGL, fldOrigin, [Date], Amount, ImportNo, fldStatus, RecordType, Period, dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings, CHK_SAV, Text1, Description, Class_3_Letters, fldACHDescription, ACH_Status, Text10, fldImportSourceSeq, Account4, ACH_PersonalorCorporate, ACHCEV_Lookup, ACH_PreNoteDRCR, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername) " &
                       "VALUES ('g', 'G/L', @Date, 0, '1', 'Unmatched', '2', @Period, @dtPeriod, @ACH_Account, @ACH_Routing_ABA, @ACH_CheckingorSavings, @CHK_SAV, @Text1, @Description, @Class_3_Letters, 'ePay0001', '1', 'Untransmitted', '1', @Account4, @ACH_PersonalorCorporate, @ACHCEV_Lookup, @ACH_PreNoteDRCR, @d1, @u1, @c1, @d2, @u2, @c2)", False,
                       Date.Today, drPeriod("Period"), drPeriod("Month"), strAccount, p("ACH_Routing_ABA") & "", p("ACH_CheckingorSavings") & "", Choose(Val(p("ACH_CheckingorSavings") & "") + 1, "CHK", "SAV"),
                       p("Text1") & "", p("Description") & "", If(intPersCorp = 0, "PPD", "CCD"), Microsoft.VisualBasic.Right(strAccount, 4), intPersCorp, p("sourceseq"), If(bolPrenoteDebit_or_Credit, "CR", "DR"),
                       Now, Environment.UserName, Environment.MachineName, Now, Environment.UserName, Environment.MachineName)
                ' The flag is set row by row after that row's insert. If a later row throws, the
                ' rows already written keep their entries and flags.
                RunSQL("UPDATE tblachcev SET fldCEVBool2 = 1 WHERE sourceseq = @sourceseq", False, p("sourceseq"))
            Next
            ' This count is the number of selected rows. The message is reached only when every
            ' row was written without error.
            MessageBox.Show("You have created " & UltraGrid1.Selected.Rows.Count & " pre-note(s)." & vbCrLf & vbCrLf & "Create an ACH file in your usual process.", "Records created")
        Catch ex As Exception
            ' This method has no numeric labels, so Err.Erl reports 0 here.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.prep_debit_prenote " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

#End Region

#Region "Change dates, follow-up field, grouping"

    ''' <summary>
    ''' Asks for a new date (InputBox, as the follow-up notes do), holds it in dtNewChangeDate, puts
    ''' it in the Date of each selected record and saves the grid as its Save button does.
    ''' </summary>
    Private Sub mnuChangeDates_Click(sender As Object, e As EventArgs) Handles mnuChangeDates.Click, btnChangeDates.Click
        Try
            ' With no selection, no date is asked for and no save runs.
            If UltraGrid1.Selected.Rows.Count < 1 Then
                MessageBox.Show("Please select the records to change the date of.")
                Exit Sub
            End If
            ' The box opens with today's date filled in as MM/dd/yyyy.
            Dim strDate As String = InputBox("Enter the new date for the selected records", "Change Dates", Format(Date.Today, "MM/dd/yyyy"))
            ' Cancel returns an empty string, which fails IsDate. Cancel and any unreadable text
            ' both leave without changing a row.
            If Not IsDate(strDate) Then Exit Sub
            dtNewChangeDate = CDate(strDate)
            ' Nothing in this method sets the flag back to False.
            bolChangeDateApplyClicked = True
            For Each drow As Infragistics.Win.UltraWinGrid.UltraGridRow In UltraGrid1.Selected.Rows
                drow.Cells("Date").Value = dtNewChangeDate
            Next
            ' UpdateData commits the edited cells to the data source. Without it, the save that
            ' follows could miss the new dates.
            UltraGrid1.UpdateData()
            ' The save is started with this handler's own sender and e.
            btnSaveToolStripButton_Click(sender, e)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.mnuChangeDates_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Shows or hides the follow-up field (userdesc).</summary>
    Private Sub btnSplitFollowUp_Click(sender As Object, e As EventArgs) Handles btnSplitFollowUpDisplay.Click, btnSplitFollowUpSuppress.Click
        ' Only the Suppress button hides the column, and any other sender shows it.
        UltraGrid1.DisplayLayout.Bands(0).Columns("userdesc").Hidden = (sender Is btnSplitFollowUpSuppress)
    End Sub

    Private Sub btnHeader_Click(sender As Object, e As EventArgs) Handles btnHeaderDisplay.Click, btnHeaderSuppress.Click
        ' Only btnHeaderDisplay shows the headers, so btnHeaderSuppress hides them.
        UltraGrid1.DisplayLayout.Bands(0).ColHeadersVisible = (sender Is btnHeaderDisplay)
    End Sub

    ''' <summary>Groups the grid by StmtDescription (UltraGrid1_InitializeGroupByRow counts its rows).</summary>
    Private Sub btnBankGLDetail_Toggle_Group_On_Click(sender As Object, e As EventArgs) Handles btnBankGLDetail_Toggle_Group_On.Click
        ' The arguments add StmtDescription in ascending order, and True makes it a group-by
        ' column rather than only a sort.
        UltraGrid1.DisplayLayout.Bands(0).SortedColumns.Add("StmtDescription", False, True)
    End Sub

    Private Sub btnBankGLDetail_Toggle_Group_Off_Click(sender As Object, e As EventArgs) Handles btnBankGLDetail_Toggle_Group_Off.Click
        ' This removes every group-by column in the layout, not only StmtDescription.
        UltraGrid1.DisplayLayout.ClearGroupByColumns()
    End Sub

#End Region

End Class
