''' <summary>Manual matching; matching options; categorise records; change period.</summary>
Public Class MatchTests
    Implements IClassFixture(Of SqlFixture)

    ''' <summary>
    ''' The fixture instance that xUnit shares across every test in this class; rows inserted by one
    ''' test remain for later ones.
    ''' </summary>
    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    ''' <summary>
    ''' Opens the matching window from the ribbon, selects bank and GL rows by description and presses
    ''' the button (Match Bank to GL unless another is named).
    ''' </summary>
    Private Sub Match(p As Host, bank As String, gl As String, Optional button As String = "cmdMatchBanktoGL")
        ' The whole open-select-press sequence runs inside one Ui.Run call. The assertion also
        ' fails the test if the matching window is not docked in SplitContainer1.Panel2.
        Ui.Run(Sub()
                   p.Tool("MatchingWindow")
                   Dim form As Form = Member(p.Main, "frmManualMatchingNET2")
                   Assert.True(form.Visible AndAlso form.Parent Is Member(p.Main, "SplitContainer1").Panel2, "the matching window is not shown in the panel")
                   Host.SelectRows(Member(form, "ugBankGrid"), "Description", bank)
                   Host.SelectRows(Member(form, "ugGLGrid"), "Description", gl)
                   Press(Member(form, button))
               End Sub)
    End Sub

    <Fact>
    Public Sub ManualMatchGivesTheBankAndGLRowOneAuditNumber()
        Using p = Host.Start(db)
            ' Neither description is inserted by this test, so both rows must come from the
            ' fixture's seeded data.
            Match(p, "Check 1001", "Office supplies")
            Ui.AssertNoError()
            ' A non-zero Audit shared by the bank and GL rows is what ties them together as one
            ' match.
            Dim bankAudit = CInt(db.Scalar("SELECT Audit FROM tblMasterBoth WHERE Description = 'Check 1001'"))
            Assert.NotEqual(0, bankAudit)
            Assert.Equal(bankAudit, CInt(db.Scalar("SELECT Audit FROM tblMasterBoth WHERE Description = 'Office supplies'")))
            Assert.Equal("M", CStr(db.Scalar("SELECT MatchStatus FROM tblMasterBoth WHERE Description = 'Check 1001'")))
            ' The counter keeps the number for the next match.
            Assert.Equal(bankAudit + 1, CInt(db.Scalar("SELECT Audit FROM tblAuditCounter")))
        End Using
    End Sub

    <Fact>
    Public Sub ManualMatchOfAmountsThatDoNotNetToZeroIsRefused()
        ' This 10.00 GL row is paired with the seeded 'Deposit' row. The two amounts do not net to
        ' zero, so the match must be refused.
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN) " &
                   "VALUES ('g', 'Import', '2026-03-06', 0, 10.00, 'Bank fee accrual', 2, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 3, 1, 'A1')")
        Using p = Host.Start(db)
            Match(p, "Deposit", "Bank fee accrual")
            Ui.AssertNoError()
            Assert.Contains("Bank and GL Amounts must net to zero before matching.", Ui.Messages)
            ' Deposit's Audit staying 0 shows the refused match wrote nothing.
            Assert.Equal(0, CInt(db.Scalar("SELECT Audit FROM tblMasterBoth WHERE Description = 'Deposit'")))
        End Using
    End Sub

    <Fact>
    Public Sub ForceMatchWritesTheOffsetRecordForTheDifference()
        ' Two pairs are inserted. 100.00 against 99.99 leaves 0.01. 50.00 against 49.98 leaves
        ' 0.02, with the bank row in period 4 and the GL row in period 3.
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN) " &
                   "VALUES ('b', 'Import', '2026-03-09', 0, 100.00, 'Wire in', 1, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 2, 1, 'A1'), " &
                   "('g', 'Import', '2026-03-09', 0, 99.99, 'Wire receipt', 2, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 2, 1, 'A1'), " &
                   "('b', 'Import', '2026-04-02', 0, 50.00, 'Late wire in', 1, 4, '2026-04-30', 0, 0, 'Unmatched', 0, 2, 1, 'A1'), " &
                   "('g', 'Import', '2026-03-30', 0, 49.98, 'Late wire receipt', 2, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 2, 1, 'A1')")
        Using p = Host.Start(db)
            ' Continue on frmForceMatch is pressed through a handler registered before each force
            ' match, so the confirmation does not block Ui.Run.
            Ui.OnShown("frmForceMatch", Sub(f) Press(Member(f, "cmdContinue")))
            Match(p, "Wire in", "Wire receipt", "cmdForceMatch")
            Ui.AssertNoError()
            Dim audit = CInt(db.Scalar("SELECT Audit FROM tblMasterBoth WHERE Description = 'Wire in'"))
            Assert.NotEqual(0, audit)
            ' The offset record is found by RecStmtCat 490 and the Audit it shares with the
            ' matched pair. Its amount is the difference 100.00 − 99.99 = 0.01.
            Assert.Equal(0.01D, CDec(db.Scalar("SELECT Amount FROM tblMasterBoth WHERE RecStmtCat = 490 AND Audit = @p0", audit)))
            Assert.Equal("Offset Record: Wire in", CStr(db.Scalar("SELECT Description FROM tblMasterBoth WHERE RecStmtCat = 490 AND Audit = @p0", audit)))
            ' Bank row in period 4, GL row in period 3: the offset record goes in the later period.
            Ui.OnShown("frmForceMatch", Sub(f) Press(Member(f, "cmdContinue")))
            Match(p, "Late wire in", "Late wire receipt", "cmdForceMatch")
            Ui.AssertNoError()
            audit = CInt(db.Scalar("SELECT Audit FROM tblMasterBoth WHERE Description = 'Late wire in'"))
            ' The bank row is in period 4 and the GL row in period 3, so the later period, 4, is
            ' expected on the offset record.
            Assert.Equal(4, CInt(db.Scalar("SELECT Period FROM tblMasterBoth WHERE RecStmtCat = 490 AND Audit = @p0", audit)))
        End Using
    End Sub

    <Fact>
    Public Sub RuleButtonTurnsItsRuleOnAndTheSavedOptionComesBackOnReopening()
        Using p = Host.Start(db)
            ' The checkbox state is read before the rule button is pressed, so the test holds
            ' whatever the saved option was and does not assume it starts off.
            Dim before As Boolean
            Ui.OnShown("frmMatchingOptions", Sub(f)
                                                 before = Member(f, "chkChecktoCheck").Checked
                                                 Press(Member(f, "cmdChecktoCheck"))
                                                 Press(Member(f, "cmdSaveandClose"))
                                             End Sub)
            Ui.Run(Sub() p.Tool("MatchingRules"))
            ' The stored option must be the opposite of the state read before the button was
            ' pressed.
            Assert.Equal(Not before, CBool(db.Scalar("SELECT fldMO_chkChecktoCheck FROM tblPersistent2")))
            ' after starts equal to before, so if the second handler never ran, the NotEqual check
            ' would fail.
            Dim after As Boolean = before
            Ui.OnShown("frmMatchingOptions", Sub(f)
                                                 after = Member(f, "chkChecktoCheck").Checked
                                                 f.Close()
                                             End Sub)
            Ui.Run(Sub() p.Tool("MatchingRules"))
            Ui.AssertNoError()
            Assert.NotEqual(before, after)
        End Using
    End Sub

    <Fact>
    Public Sub CategoryRuleAddedThroughTheMenuIsSavedToTblCreditCardsAndRerun()
        Using p = Host.Start(db)
            Ui.OnShown("frmCategorizeRecordsvb", Sub(f)
                                                     Press(Member(f, "mnuAddBankRow"))
                                                     Dim rules = Member(f, "ugCCBank").Rows
                                                     ' The last grid row is taken as the one
                                                     ' mnuAddBankRow just added.
                                                     Dim rule = rules(rules.Count - 1)
                                                     rule.Cells("ActiveCC").Value = True
                                                     rule.Cells("fldCatInt08").Value = 1
                                                     rule.Cells("TextBank").Value = "Staples"
                                                     rule.Cells("RecordType").Value = 10
                                                     Press(Member(f, "cmdSaveandRerun"))
                                                     f.Close()
                                                 End Sub)
            Ui.Run(Sub() p.Tool("Rules"))
            Ui.AssertNoError()
            ' fldCatInt07 is never set in the grid. The assertion expects the save to write 1
            ' there, beside the TextBank and RecordType values entered.
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblCreditCards WHERE BankorGL = 'b' AND TextBank = 'Staples' AND RecordType = 10 AND fldCatInt07 = 1"))
            ' The rules switch, turned on at the save's question, is kept.
            Assert.True(CBool(db.Scalar("SELECT fldPers2bool49 FROM tblPersistent2")))
            ' Assert.Equal on the filtered sequence needs exactly these two RERUN commands, Bank
            ' before GL, and no others.
            Assert.Equal({"RERUN_BR_CATEGORIES_Bank", "RERUN_BR_CATEGORIES_GL"}, p.Commands.Where(Function(c) c.StartsWith("RERUN")))
        End Using
    End Sub

    <Fact>
    Public Sub DeletedCategoryRuleIsRemovedFromTblCreditCardsOnSave()
        ' This rule is inserted with fldCatInt07 5 and ActiveCC 1, so it shows in ugCCBank for the
        ' delete.
        db.Execute("INSERT INTO tblCreditCards (BankorGL, fldCatInt07, ActiveCC, fldCatInt08, TextBank, RecordType) VALUES ('b', 5, 1, 1, 'Old rule', 10)")
        Using p = Host.Start(db)
            Ui.OnShown("frmCategorizeRecordsvb", Sub(f)
                                                     Host.SelectRows(Member(f, "ugCCBank"), "TextBank", "Old rule")
                                                     Press(Member(f, "mnuDeleteBankRow"))
                                                     Press(Member(f, "mnuBankSaveChanges"))
                                                     f.Close()
                                                 End Sub)
            Ui.Run(Sub() p.Tool("Rules"))
            Ui.AssertNoError()
            ' Zero rows shows the delete is saved to tblCreditCards, not only removed from the
            ' grid.
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblCreditCards WHERE TextBank = 'Old rule'"))
        End Using
    End Sub

    <Fact>
    Public Sub MatchingOptionsSaveWritesTblPersistent2()
        Using p = Host.Start(db)
            Ui.OnShown("frmMatchingOptions", Sub(f)
                                                 Member(f, "chkCopyToDescriptionCatList").Checked = True
                                                 Press(Member(f, "cmdSaveCategorySettingsRare_v2"))
                                                 f.Close()
                                             End Sub)
            ' ShowBankRecOptions opens the same frmMatchingOptions form that the MatchingRules
            ' tool opens.
            Ui.Run(Sub() p.Main.ShowBankRecOptions())
            Ui.AssertNoError()
            Assert.Contains("Saved Settings/Utilities", Ui.Messages)
            ' The checked box is stored as 1 in the long-valued field fldPers2Long18.
            Assert.Equal(1, CInt(db.Scalar("SELECT fldPers2Long18 FROM tblPersistent2")))
        End Using
    End Sub
End Class

''' <summary>
''' Period tests take their own SqlFixture, since xUnit creates one class fixture instance per test
''' class.
''' </summary>
Public Class PeriodTests
    Implements IClassFixture(Of SqlFixture)

    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    <Fact>
    Public Sub ChangeAndSaveCurrentPeriodStoresTheChosenPeriod()
        Using p = Host.Start(db)
            Ui.OnShown("frmChangePeriod", Sub(f)
                                              ' SelectedIndex is zero-based. Index 4 picks the
                                              ' fifth entry, which the assertions below read back
                                              ' as period 5 with month end 5/31/2026.
                                              Member(f, "cboPeriod").SelectedIndex = 4
                                              Press(Member(f, "cmdOK"))
                                          End Sub)
            Ui.Run(Sub() Press(Member(p.Reports, "ChangeAndSaveCurrentPeriodToolStripMenuItem")))
            Ui.AssertNoError()
            ' GlobalValue reads the program's in-memory period, checked apart from the stored
            ' tbllngperiod row.
            Assert.Equal(5, CInt(GlobalValue("lngperiod")))
            Assert.Equal(5, CInt(db.Scalar("SELECT fldlngperiod FROM tbllngperiod")))
            Assert.Equal(#5/31/2026#, CDate(db.Scalar("SELECT fldmonth FROM tbllngperiod")).Date)
        End Using
    End Sub

    <Fact>
    Public Sub ChangePeriodWithoutSaveLeavesTheStoredPeriod()
        Using p = Host.Start(db)
            Dim stored = CInt(db.Scalar("SELECT fldlngperiod FROM tbllngperiod"))
            Ui.OnShown("frmChangePeriod", Sub(f)
                                              ' Index 1 is the second entry, so the in-memory
                                              ' period becomes 2.
                                              Member(f, "cboPeriod").SelectedIndex = 1
                                              Press(Member(f, "cmdOK"))
                                          End Sub)
            Ui.Run(Sub() Press(Member(p.Reports, "ChangeCurrentPeriodToolStripMenuItem")))
            Ui.AssertNoError()
            Assert.Equal(2, CInt(GlobalValue("lngperiod")))
            ' Change without save moves only the in-memory period, so tbllngperiod keeps the value
            ' read at the start.
            Assert.Equal(stored, CInt(db.Scalar("SELECT fldlngperiod FROM tbllngperiod")))
        End Using
    End Sub

    <Fact>
    Public Sub UnmarkReconciledClearsTheHighlightedPeriodNotTheActiveRow()
        ' Period 3 is marked reconciled before the run. The Finally block clears every period, so
        ' later tests in this class start with none reconciled even if an assertion fails.
        db.Execute("UPDATE tblPeriods SET Reconciled = 1 WHERE Period = 3")
        Try
            Using p = Host.Start(db)
                Ui.Run(Sub()
                           p.RunReport("Unmark Reconciled Periods")
                           ' The active row stays on period 1; period 3 is the one highlighted.
                           Host.SelectRows(p.Reports.UltraGrid1, "Period", 3)
                           Press(Member(p.Reports, "command1"))
                       End Sub)
                Ui.AssertNoError()
                ' A count of 0 shows period 3 was unmarked and no other period was left
                ' reconciled.
                Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblPeriods WHERE Reconciled = 1"))
            End Using
        Finally
            db.Execute("UPDATE tblPeriods SET Reconciled = 0")
        End Try
    End Sub
End Class
