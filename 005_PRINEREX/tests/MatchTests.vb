''' <summary>Job 4: manual matching; job 5: matching options; job 20: change period.</summary>
Public Class MatchTests
    Implements IClassFixture(Of SqlFixture)

    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    ''' <summary>Opens manual matching as the host does, selects one bank and one GL row by description and clicks Match.</summary>
    Private Sub Match(p As Host, bank As String, gl As String)
        Ui.Run(Sub()
                   p.Main.ShowBankRecManualMatching()
                   Dim form = Member(p.Main, "frmManualMatchingNET2")
                   Host.SelectRows(Member(form, "ugBankGrid"), "Description", bank)
                   Host.SelectRows(Member(form, "ugGLGrid"), "Description", gl)
                   Press(Member(form, "cmdMatchBanktoGL"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ManualMatchGivesTheBankAndGLRowOneAuditNumber()
        Using p = Host.Start(db)
            Match(p, "Check 1001", "Office supplies")
            Ui.AssertNoError()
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
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN) " &
                   "VALUES ('g', 'Import', '2026-03-06', 0, 10.00, 'Bank fee accrual', 2, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 3, 1, 'A1')")
        Using p = Host.Start(db)
            Match(p, "Deposit", "Bank fee accrual")
            Ui.AssertNoError()
            Assert.Contains("Bank and GL Amounts must net to zero before matching.", Ui.Messages)
            Assert.Equal(0, CInt(db.Scalar("SELECT Audit FROM tblMasterBoth WHERE Description = 'Deposit'")))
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
            Ui.Run(Sub() p.Main.ShowBankRecOptions())
            Ui.AssertNoError()
            Assert.Contains("Saved Settings/Utilities", Ui.Messages)
            Assert.Equal(1, CInt(db.Scalar("SELECT fldPers2Long18 FROM tblPersistent2")))
        End Using
    End Sub
End Class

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
                                              Member(f, "cboPeriod").SelectedIndex = 4
                                              Press(Member(f, "cmdOK"))
                                          End Sub)
            Ui.Run(Sub() Press(Member(p.Reports, "ChangeAndSaveCurrentPeriodToolStripMenuItem")))
            Ui.AssertNoError()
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
                                              Member(f, "cboPeriod").SelectedIndex = 1
                                              Press(Member(f, "cmdOK"))
                                          End Sub)
            Ui.Run(Sub() Press(Member(p.Reports, "ChangeCurrentPeriodToolStripMenuItem")))
            Ui.AssertNoError()
            Assert.Equal(2, CInt(GlobalValue("lngperiod")))
            Assert.Equal(stored, CInt(db.Scalar("SELECT fldlngperiod FROM tbllngperiod")))
        End Using
    End Sub
End Class
