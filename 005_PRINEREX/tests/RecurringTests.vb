''' <summary>
''' Recurring entries (the recurring window and the report grid's group items share one
''' path); the grid's pre-notes and change dates.
''' </summary>
Public Class RecurringTests
    Implements IClassFixture(Of SqlFixture)

    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
        ' A period the effective dates (today and a few business days ahead) fall in, whatever today is.
        If db.Count("SELECT COUNT(*) FROM tblPeriods WHERE Period = 99") = 0 Then db.Execute("INSERT INTO tblPeriods (Period, Month, Reconciled) VALUES (99, '2099-12-31', 0)")
    End Sub

    <Fact>
    Public Sub RecurringEntriesOfTheWindowCarryTheProfilesAmountsAndTheChosenEffectiveDate()
        ' Office Rent (2250.75) has CTX printing off. Cleaning (-310) has fldCTX_Print_4 = 1 plus
        ' CTX data and texts, so only Cleaning should pick up CTX fields.
        db.Execute("INSERT INTO tblACHCEV (Description, ACH_Routing_ABA, ACH_Account, fldActive, Account4, fldInternalStatus, fldtaxformat, fldCEV_type, ACH_CheckingorSavings, ACH_PersonalorCorporate, fldRecurringAmount, fldCTX_Print_4, fldCTX_Data_4, fldCTX_Data_5, fldCEVBool5, fldCEVText6, fldCEVText7) " &
                   "VALUES ('Office Rent', '021000021', '556677', 1, '6677', 0, 0, 3, '0', '22', 2250.75, 0, NULL, NULL, 0, NULL, NULL), ('Cleaning', '021000021', '889900', 1, '9900', 0, 0, 3, '0', '3', -310, 1, 'INV [AMOUNT]', 'yyMMdd', 1, 'REF6', 'REF7')")
        Using p = Host.Start(db, ach:=True)
            Ui.OnShown("frmRecurring", Sub(f)
                                           ' The "3 Days" choice is checked below against
                                           ' BusinessDays(3).
                                           Member(f, "cmbEffectiveDate").SelectedItem = "3 Days"
                                           Host.SelectRows(Member(f, "ugRecurring"), "Description", "Office Rent")
                                           Host.SelectRows(Member(f, "ugRecurring"), "Description", "Cleaning")
                                           Press(Member(f, "cmdCreateRecurringEntries"))
                                           f.Close()
                                       End Sub)
            Ui.Run(Sub() p.Tool("Recurring"))
            Ui.AssertNoError()
            ' The total in the confirmation is 2250.75 + (-310) = 1940.75 over the 2 selected
            ' profiles, formatted as currency with 2 decimals.
            Assert.Contains(Ui.Messages, Function(m) m.StartsWith("You are about to create 2 transaction(s) totaling " & FormatCurrency(1940.75, 2)))
            ' Each amount is copied from the profile's fldRecurringAmount with its sign kept.
            Assert.Equal(2250.75D, CDec(db.Scalar("SELECT Amount FROM tblMasterBoth WHERE Description = 'Office Rent' AND ACH_Status = 1")))
            Assert.Equal(-310D, CDec(db.Scalar("SELECT Amount FROM tblMasterBoth WHERE Description = 'Cleaning' AND ACH_Status = 1")))
            ' Only the date part is compared, so any time stored with the entry does not matter.
            Assert.Equal(BusinessDays(3), CDate(db.Scalar("SELECT [Date] FROM tblMasterBoth WHERE Description = 'Office Rent'")).Date)
            ' Only the row with CTX printing (Cleaning, made first) carries CTX texts; the later row takes none from it.
            Assert.Equal("REF7REF6", CStr(db.Scalar("SELECT Text15 + Text16 FROM tblMasterBoth WHERE Description = 'Cleaning'")))
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Office Rent' AND ISNULL(Text15, '') = '' AND ISNULL(Text16, '') = '' AND CurrentEntryNeeded = 0"))
        End Using
    End Sub

    <Fact>
    Public Sub RecurringEntryWeeksAheadSkipsEveryWeekendAndKeepsAnIATSavingsAccountAsSavings()
        db.Execute("INSERT INTO tblACHCEV (Description, ACH_Routing_ABA, ACH_Account, fldActive, Account4, fldInternalStatus, fldtaxformat, fldCEV_type, ACH_CheckingorSavings, ACH_PersonalorCorporate, fldRecurringAmount) " &
                   "VALUES ('Overseas Rent', '021000021', '774411', 1, '4411', 0, 0, 3, '50', '22', 500)")
        Using p = Host.Start(db, ach:=True)
            Ui.OnShown("frmRecurring", Sub(f)
                                           ' Twenty weekdays ahead always spans at least three
                                           ' full weekends, so every skipped Saturday and Sunday
                                           ' shows in the date.
                                           Member(f, "cmbEffectiveDate").SelectedItem = "20 Days"
                                           Host.SelectRows(Member(f, "ugRecurring"), "Description", "Overseas Rent")
                                           Press(Member(f, "cmdCreateRecurringEntries"))
                                           f.Close()
                                       End Sub)
            Ui.Run(Sub() p.Tool("Recurring"))
            Ui.AssertNoError()
            Assert.Equal(BusinessDays(20), CDate(db.Scalar("SELECT [Date] FROM tblMasterBoth WHERE Description = 'Overseas Rent'")).Date)
            Assert.Equal("SAV", CStr(db.Scalar("SELECT CHK_SAV FROM tblMasterBoth WHERE Description = 'Overseas Rent'")))
        End Using
    End Sub

    <Fact>
    Public Sub SameDayFromAFridayIsThatFriday()
        ' The form is created and disposed inside Ui.Run, and only its CalcBusinessDays is called,
        ' so no window is shown.
        Dim d = Ui.Run(Function()
                           Using f As New Global.PRINEREX.frmRecurring()
                               ' 12/18/2026 is a Friday. With zero days ahead the result must be
                               ' that same Friday, not the following Monday.
                               Return CDate(f.CalcBusinessDays(0, #12/18/2026#))
                           End Using
                       End Function)
        Assert.Equal(#12/18/2026#, d)
    End Sub

    <Fact>
    Public Sub RecurringGroup2ItemOfTheReportGridTakesTheGroup2AmountAndItsDayCount()
        ' fldRecurringAmount is 0 and fldCEVCurrency5 is 45.5, so a correct amount can only come
        ' from the group 2 value.
        db.Execute("INSERT INTO tblACHCEV (Description, ACH_Routing_ABA, ACH_Account, fldActive, Account4, fldInternalStatus, fldtaxformat, fldCEV_type, ACH_CheckingorSavings, ACH_PersonalorCorporate, fldRecurringAmount, fldCEVCurrency2, fldCEVCurrency3, fldCEVCurrency4, fldCEVCurrency5) " &
                   "VALUES ('Lawn Care', '021000021', '112233', 1, '2233', 0, 0, 3, '0', '22', 0, 99, 0, 0, 45.5)")
        Using p = Host.Start(db, ach:=True)
            Ui.Run(Sub()
                       p.RunReport("All Profiles")
                       Host.SelectRows(Member(p.Reports, "UltraGrid1"), "Description", "Lawn Care")
                       ' This menu item creates the entry five business days ahead, which is
                       ' checked against BusinessDays(5).
                       Press(Member(p.Reports, "mnuRecurGroup2FiveDaysToolStripMenuItem"))
                   End Sub)
            Ui.AssertNoError()
            ' The positive 45.5 on the profile is expected to be stored as -45.5.
            Assert.Equal(-45.5D, CDec(db.Scalar("SELECT Amount FROM tblMasterBoth WHERE Description = 'Lawn Care' AND ACH_Status = 1")))
            Assert.Equal(BusinessDays(5), CDate(db.Scalar("SELECT [Date] FROM tblMasterBoth WHERE Description = 'Lawn Care'")).Date)
        End Using
    End Sub

    <Fact>
    Public Sub DebitAndCreditPreNotesAreWrittenForTheSelectedProfiles()
        ' Acme Supplies has checking/savings '0' and is expected as CHK. Payroll Smith has '1' and
        ' is expected as SAV.
        db.Execute("INSERT INTO tblACHCEV (Description, ACH_Routing_ABA, ACH_Account, fldActive, Account4, fldInternalStatus, fldtaxformat, fldCEV_type, ACH_CheckingorSavings, ACH_PersonalorCorporate, fldRecurringAmount) " &
                   "VALUES ('Acme Supplies', '011000015', '99887766', 1, '7766', 0, 0, 1, '0', '1', 0), ('Payroll Smith', '011000015', '4455667788', 1, '7788', 0, 0, 2, '1', '0', 0)")
        Using p = Host.Start(db, ach:=True)
            Ui.Run(Sub()
                       p.RunReport("All Profiles")
                       Dim grid = Member(p.Reports, "UltraGrid1")
                       Host.SelectRows(grid, "Description", "Acme Supplies")
                       Press(Member(p.Reports, "mnuActionsDebitPreNote"))
                       ' The selection is cleared so that the credit pre-note is written only for
                       ' Payroll Smith, not for Acme Supplies as well.
                       grid.Selected.Rows.Clear()
                       Host.SelectRows(grid, "Description", "Payroll Smith")
                       Press(Member(p.Reports, "mnuCreditPreNoteToolStripMenuItem"))
                   End Sub)
            Ui.AssertNoError()
            ' A debit pre-note carries a zero amount, the profile's routing and account numbers,
            ' and ACH_Status 1.
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Acme Supplies' AND ACH_PreNoteDRCR = 'DR' AND Amount = 0 AND ACH_Routing_ABA = '011000015' AND ACH_Account = '99887766' AND CHK_SAV = 'CHK' AND ACH_Status = 1"))
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Payroll Smith' AND ACH_PreNoteDRCR = 'CR' AND Amount = 0 AND ACH_Account = '4455667788' AND CHK_SAV = 'SAV'"))
            ' Writing a pre-note also sets fldCEVBool2 on each profile it was written for.
            Assert.Equal(2, db.Count("SELECT COUNT(*) FROM tblACHCEV WHERE fldCEVBool2 = 1 AND Description IN ('Acme Supplies', 'Payroll Smith')"))
        End Using
    End Sub

    <Fact>
    Public Sub ChangeDatesMovesTheSelectedUntransmittedRecordsToTheDateEntered()
        ' Both records start untransmitted on 2026-05-04, and only Vendor A is selected below.
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], Amount, Description, ImportNo, Period, Audit, ACH_Status, Text10) " &
                   "VALUES ('g', 'G/L', '2026-05-04', -80, 'Vendor A', 1, 5, 0, 1, 'Untransmitted'), ('g', 'G/L', '2026-05-04', -90, 'Vendor B', 1, 5, 0, 1, 'Untransmitted')")
        Using p = Host.Start(db, ach:=True)
            Ui.Run(Sub()
                       p.RunReport("Untransmitted Records")
                       Host.SelectRows(Member(p.Reports, "UltraGrid1"), "Description", "Vendor A")
                       ' The answer is queued before the menu press so that the input box raised
                       ' by the press receives it.
                       Ui.AnswerInputBox("Change Dates", "06/15/2026")
                       Press(Member(p.Reports, "mnuChangeDates"))
                   End Sub)
            Ui.AssertNoError()
            Assert.Equal(#6/15/2026#, CDate(db.Scalar("SELECT [Date] FROM tblMasterBoth WHERE Description = 'Vendor A'")).Date)
            ' The unselected record keeps its original date.
            Assert.Equal(#5/4/2026#, CDate(db.Scalar("SELECT [Date] FROM tblMasterBoth WHERE Description = 'Vendor B'")).Date)
        End Using
    End Sub

    ''' <summary>Today moved on by n weekdays.</summary>
    Private Shared Function BusinessDays(n As Integer) As Date
        ' Counting starts from today without counting today itself. When n is 0 the result is
        ' today, even on a weekend.
        Dim d = Date.Today
        Do While n > 0
            d = d.AddDays(1)
            ' Only Monday to Friday use up n, and holidays are not skipped. For example, from a
            ' Friday with n = 3 the days go Sat, Sun (skipped), Mon 1, Tue 2, Wed 3, giving
            ' Wednesday.
            If d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday Then n -= 1
        Loop
        Return d
    End Function

End Class
