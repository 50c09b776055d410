''' <summary>The report grid (Run, a record delete, Excel and PDF export) and delete last import.</summary>
Public Class ReportTests
    Implements IClassFixture(Of SqlFixture)

    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    <Fact>
    Public Sub RunFillsTheGridAndDeleteRemovesTheSelectedRecordFromTblMasterBoth()
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       p.RunReport("All Records")
                       ' Every row in tblMasterBoth is expected in the grid, with no filtering.
                       Assert.Equal(db.Count("SELECT COUNT(*) FROM tblMasterBoth"), CInt(p.Reports.UltraGrid1.Rows.Count))

                       p.RunReport("Unmatched Items thru current")
                       ' The record is selected by its sourceseq rather than by description, so
                       ' exactly one row can match.
                       Dim seq = CInt(db.Scalar("SELECT sourceseq FROM tblMasterBoth WHERE Description = 'Deposit'"))
                       Host.SelectRows(p.Reports.UltraGrid1, "sourceseq", seq)
                       ' Exactly one selected row must be confirmed before the press, or the
                       ' delete assertions would not prove which rows were removed.
                       Assert.Equal(1, CInt(p.Reports.UltraGrid1.Selected.Rows.Count))
                       Press(Member(p.Reports, "btnDelete"))
                   End Sub)
            Ui.AssertNoError()
            Assert.Contains("1 row(s) deleted.", Ui.Messages)
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Deposit'"))
            ' The other unmatched record survives, which shows the delete removed only the
            ' selected row.
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Customer receipt'"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelledFollowUpNotesKeepTheRecordsNotes()
        ' Notes are seeded so the test can show that an empty answer does not overwrite them.
        db.Execute("UPDATE tblMasterBoth SET userdesc = 'call the bank' WHERE Description = 'Customer receipt'")
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       p.RunReport("Unmatched Items thru current")
                       Host.SelectRows(p.Reports.UltraGrid1, "Description", "Customer receipt")
                       ' Cancel gives the empty answer, as an emptied box does.
                       Ui.AnswerInputBox("Follow up Notes", "")
                       Press(Member(p.Reports, "AddNotesToolStripMenuItem"))
                   End Sub)
            Ui.AssertNoError()
            ' The empty answer leaves userdesc unchanged instead of blanking it.
            Assert.Equal("call the bank", CStr(db.Scalar("SELECT userdesc FROM tblMasterBoth WHERE Description = 'Customer receipt'")))
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheGridToARealXlsxAndPdf()
        Using p = Host.Start(db)
            ' This is the folder where the export is expected to place its files.
            Dim reports = Path.Combine(db.DataDir, "Reports")
            Ui.Run(Sub()
                       p.RunReport("General Ledger Only")
                       ' The option to open the file in its program after the export is off.
                       Member(p.Reports, "OpenExcelToolStripMenuItem").Checked = False
                       Press(Member(p.Reports, "btnExportToExcel"))
                       Press(Member(p.Reports, "btnExportPDF"))
                   End Sub)
            Ui.AssertNoError()
            ' Single requires exactly one .xlsx file anywhere under DataDir, so an extra or
            ' missing export fails the test.
            Dim xlsx = Directory.GetFiles(db.DataDir, "*", SearchOption.AllDirectories).Single(Function(f) f.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase))
            ' The file name must begin with the report name followed by "_Sample_".
            Assert.StartsWith(Path.Combine(reports, "General Ledger Only_Sample_"), xlsx)
            Using zip As New IO.Compression.ZipArchive(File.OpenRead(xlsx))
                ' An .xlsx file is a zip archive. The first entry under xl/worksheets/ is read as
                ' the sheet's XML.
                Dim sheet = zip.Entries.First(Function(en) en.FullName.StartsWith("xl/worksheets/"))
                Using r As New StreamReader(sheet.Open())
                    Dim xml = r.ReadToEnd()
                    Dim strings = zip.GetEntry("xl/sharedStrings.xml")
                    ' Text cells may be stored in the shared strings part rather than inline, so
                    ' that part is appended before the text is searched.
                    If strings IsNot Nothing Then xml &= New StreamReader(strings.Open()).ReadToEnd()
                    Assert.Contains("Office supplies", xml)
                End Using
            End Using
            Dim pdf = Directory.GetFiles(db.DataDir, "*", SearchOption.AllDirectories).Single(Function(f) f.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase))
            Dim head = File.ReadAllBytes(pdf).Take(5).ToArray()
            ' A real PDF begins with the five ASCII bytes "%PDF-".
            Assert.Equal("%PDF-", Text.Encoding.ASCII.GetString(head))
        End Using
    End Sub

    <Fact>
    Public Sub RunWithoutAChosenReportAsksForOne()
        Using p = Host.Start(db)
            ' "Select a Report" is the list's placeholder entry. Running it gives the prompt, not
            ' a grid.
            Ui.Run(Sub() p.RunReport("Select a Report"))
            Assert.Contains("Please select a report.", Ui.Messages)
            Ui.AssertNoError()
        End Using
    End Sub

    <Fact>
    Public Sub DeleteOfAMatchedBankRecordIsRefused()
        ' Audit 99 marks Check 1001 as matched for this test only. The Finally block restores 0
        ' because the fixture's database is shared with the class's other tests.
        db.Execute("UPDATE tblMasterBoth SET Audit = 99 WHERE Description = 'Check 1001'")
        Try
            Using p = Host.Start(db)
                Ui.Run(Sub()
                           p.RunReport("Bank Only")
                           Host.SelectRows(p.Reports.UltraGrid1, "Description", "Check 1001")
                           Press(Member(p.Reports, "btnDelete"))
                       End Sub)
                Ui.AssertNoError()
                Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Your selection includes matched records."))
                ' The refused delete leaves the record in place.
                Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Check 1001'"))
            End Using
        Finally
            db.Execute("UPDATE tblMasterBoth SET Audit = 0 WHERE Description = 'Check 1001'")
        End Try
    End Sub

    Private Shared Function Shown(p As Host, item As String) As Boolean
        ' Available is the item's own shown-or-hidden setting, so it can be checked even while the
        ' report form is not on screen.
        Return DirectCast(Member(p.Reports, item), ToolStripItem).Available
    End Function

    Private Shared Function Column(p As Host, name As String) As String()
        ' Each row's cell is read through Convert.ToString, which turns a null or DBNull value
        ' into an empty string, in grid row order.
        Return p.Reports.UltraGrid1.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToArray()
    End Function

    <Fact>
    Public Sub StatementReportsSumThePeriodsRecordsAndDrillDownToThem()
        ' This check is -200 and the lockbox is 500, both in period 12 with Audit 0. The Summary
        ' report is expected to show exactly these amounts.
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, [Date], CheckNumber, Amount, Description, ImportNo, Period, Audit, Summary) VALUES ('b', '2026-12-03', 2001, -200, 'Check 2001', 0, 12, 0, 0)")
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, [Date], CheckNumber, Amount, Description, ImportNo, Period, Audit, Summary) VALUES ('b', '2026-12-04', 0, 500, 'Lockbox 12', 0, 12, 0, 0)")
        ' The statement balance is 310 against a period net of 300.
        db.Execute("UPDATE tblPeriods SET BankStmt = 310 WHERE Period = 12")
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       p.RunReport("Bank Statement Summary")
                       ' The helper finds the row whose recordtype is t and reads Amount from the
                       ' same position. A missing type gives index -1 and throws.
                       Dim amount = Function(t As String) CDec(Column(p, "Amount")(Array.IndexOf(Column(p, "recordtype"), t)))
                       ' recordtype 8 shows 10, which is 310 minus the period's net of -200 + 500
                       ' = 300.
                       Assert.Equal({-200D, 500D, 10D}, {amount("1"), amount("2"), amount("8")})
                       ' The Summary report shows the G/L detail button but hides the follow-up
                       ' item.
                       Assert.True(Shown(p, "btnGLDetail") AndAlso Not Shown(p, "ToolFollowup"))
                       Host.SelectRows(p.Reports.UltraGrid1, "recordtype", 1)
                       ' Drilling down from the recordtype 1 line lists only that line's records,
                       ' here the single check.
                       Press(Member(p.Reports, "command1"))
                       Assert.Equal({"Check 2001"}, Column(p, "Description"))
                       Assert.False(Shown(p, "btnGLDetail"))
                       p.RunReport("Bank Statement Detail")
                       Press(Member(p.Reports, "btnSplitFollowUpSuppress"))
                       ' Follow-up suppression hides the userdesc column.
                       Assert.True(p.Reports.UltraGrid1.DisplayLayout.Bands(0).Columns("userdesc").Hidden)
                       ' Header suppression turns off column headers for band 0.
                       Press(Member(p.Reports, "btnHeaderSuppress"))
                       Assert.False(p.Reports.UltraGrid1.DisplayLayout.Bands(0).ColHeadersVisible)
                       ' Grouping on produces group-by rows, and the checks and the deposits land
                       ' in separate groups.
                       Press(Member(p.Reports, "btnBankGLDetail_Toggle_Group_On"))
                       Dim groups = p.Reports.UltraGrid1.Rows.OfType(Of Infragistics.Win.UltraWinGrid.UltraGridGroupByRow)().Select(Function(g) Convert.ToString(g.Value)).ToArray()
                       Assert.Contains("Checks", groups)
                       Assert.Contains("Deposits", groups)
                       Press(Member(p.Reports, "btnBankGLDetail_Toggle_Group_Off"))
                       ' Grouping off removes every group-by row.
                       Assert.Empty(p.Reports.UltraGrid1.Rows.OfType(Of Infragistics.Win.UltraWinGrid.UltraGridGroupByRow)())
                       p.RunReport("Reconciliation Report Out of Balance")
                       ' The bank side's difference of 10 appears among the out-of-balance lines,
                       ' and every line is recordtype 6.
                       Assert.Contains(10D, Column(p, "Amount").Select(Function(a) CDec(a)))
                       Assert.All(Column(p, "recordtype"), Sub(t) Assert.Equal("6", t))
                       ' A balanced bank side drops its difference line; the G/L side is now out of balance.
                       db.Execute("UPDATE tblPeriods SET BankStmt = 300, GLStmt = 273.5 WHERE Period = 12")
                       p.RunReport("Reconciliation Report Out of Balance")
                       ' With the bank side at 300 the difference line is dropped, and only
                       ' category 1005 remains.
                       Assert.Equal({"1005"}, Column(p, "RecStmtCat"))
                   End Sub)
            Ui.AssertNoError()
        End Using
    End Sub

    <Fact>
    Public Sub QuickPayCreatesATransactionForTheAmountTypedOnAProfile()
        ' The profile has no fldRecurringAmount, so the amount can only come from the value typed
        ' into the grid.
        db.Execute("INSERT INTO tblACHCEV (Description, ACH_Routing_ABA, ACH_Account, fldActive, fldInternalStatus, fldtaxformat, Text1, ACH_CheckingorSavings, ACH_PersonalorCorporate) VALUES ('Quick Vendor', '011000015', '12345', 1, 0, 0, 'QV', '0', '0')")
        ' A period the effective date (a day or more ahead) falls in.
        db.Execute("INSERT INTO tblPeriods (Period, Month, Reconciled) VALUES (99, '2099-12-31', 0)")
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       p.RunReport("Quick Pay")
                       ' The Quick Pay report shows its own transaction menu and hides the bank
                       ' summary button.
                       Assert.True(Shown(p, "mnuQuickPayTransactions"))
                       Assert.False(Shown(p, "btnBankSummary"))
                       Host.SelectRows(p.Reports.UltraGrid1, "Description", "Quick Vendor")
                       ' The amount is typed into fldCEVCurrency2 of the selected row, as a user
                       ' would enter it in the grid.
                       p.Reports.UltraGrid1.Selected.Rows(0).Cells("fldCEVCurrency2").Value = 125D
                       Press(Member(p.Reports, "mnuNextDayQuickPay"))
                   End Sub)
            Ui.AssertNoError()
            ' The typed 125 becomes the new transaction's amount, with ACH_Status 1.
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Quick Vendor' AND Amount = 125 AND ACH_Status = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub PreNotesFromTheRibbonShowThePreNoteItemsInsteadOfTheRecurringOnes()
        Using p = Host.Start(db, ach:=True)
            Ui.Run(Sub()
                       ' Opening the report through the ribbon tool shows the pre-note items and
                       ' hides the recurring-group items.
                       p.Tool("PreNotes")
                       Assert.Equal("Recurring & Pre-note Transactions", Member(p.Reports, "Combo1").Text)
                       Assert.True(Shown(p, "mnuPrenotesToolStripMenuItem") AndAlso Shown(p, "mnuActionsCreditPreNote"))
                       Assert.False(Shown(p, "mnuRecurringToolStripMenuItem") OrElse Shown(p, "mnuActionsRecurGroup"))
                       ' Chosen again from the report list, it shows the recurring-group items.
                       p.RunReport("Recurring & Pre-note Transactions")
                       ' The same report chosen from the list switches both menu sets the other
                       ' way round.
                       Assert.True(Shown(p, "mnuRecurringToolStripMenuItem") AndAlso Shown(p, "mnuActionsRecurGroup"))
                       Assert.False(Shown(p, "mnuPrenotesToolStripMenuItem") OrElse Shown(p, "mnuActionsCreditPreNote"))
                   End Sub)
            Ui.AssertNoError()
        End Using
    End Sub

    <Fact>
    Public Sub AddSiteOnTheSiteListingStoresTheSiteAndListsIt()
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       p.RunReport("Site Listing")
                       Assert.True(Shown(p, "AddSiteToolStripMenuItem"))
                       ' The site number is queued before the press so the input box raised by Add
                       ' Site receives it.
                       Ui.AnswerInputBox("Site number", "42")
                       Press(Member(p.Reports, "AddSiteToolStripMenuItem"))
                       ' After adding, the grid is refreshed and lists the new site.
                       Assert.Contains("42", Column(p, "fldsite"))
                   End Sub)
            Ui.AssertNoError()
            ' The site is stored with merchant number '0'.
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblCreditCardLookup WHERE fldsite = '42' AND fldMerchantnumber = '0'"))
        End Using
    End Sub

    <Fact>
    Public Sub InProcessRowsAreDeletedFromTblHoldingGLIntegration()
        ' This row exists only in the holding table, which the "In process" report lists.
        db.Execute("INSERT INTO tblHoldingGLIntegration (Description) VALUES ('Pending invoice')")
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       p.RunReport("In process - integration only")
                       Host.SelectRows(p.Reports.UltraGrid1, "Description", "Pending invoice")
                       Press(Member(p.Reports, "btnDelete"))
                   End Sub)
            Ui.AssertNoError()
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblHoldingGLIntegration WHERE Description = 'Pending invoice'"))
        End Using
    End Sub

    <Fact>
    Public Sub ReturnFileReportsSplitReturnsFromNotificationsOfChange()
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, [Date], Amount, Description, Period, Audit, Summary, ReturnNOC_Code) VALUES ('b', '2026-05-02', -40, 'Return of Smith', 5, 0, 0, 'R01')")
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, [Date], Amount, Description, Period, Audit, Summary, ReturnNOC_Code) VALUES ('b', '2026-05-03', 0, 'Change for Jones', 5, 0, 0, 'C01')")
        Using p = Host.Start(db)
            ' The three report kinds run in this order. Each run's descriptions are joined with
            ' commas, so the assertion checks both which rows appear and their order.
            Dim names = Ui.Run(Function() {"Returns Only", "Changes Only", "All Records"}.Select(Function(kind)
                                                                                                   p.RunReport("ACH Return Files - " & kind)
                                                                                                   Return String.Join(",", Column(p, "Description"))
                                                                                               End Function).ToArray())
            Ui.AssertNoError()
            ' A return code (R01) lands in Returns Only, a change code (C01) in Changes Only, and
            ' All Records lists both.
            Assert.Equal({"Return of Smith", "Change for Jones", "Return of Smith,Change for Jones"}, names)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteOfAnEntireImportRemovesItsRecordsAndItsLog()
        ' Import 7 has a log row and one record, so the test can check that both are removed.
        db.Execute("INSERT INTO tblImportLogBank (importno, FileNameNoPath, fldACHorBRBPPImport, fldorigin) VALUES (7, 'june_bank.csv', 0, 'b')")
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, [Date], Amount, Description, ImportNo, Period, Audit, Summary) VALUES ('b', '2026-06-02', 90, 'June deposit', 7, 6, 0, 0)")
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       p.RunReport("Import Logs")
                       ' Selecting the log row by importno makes the delete act on the whole
                       ' import.
                       Host.SelectRows(p.Reports.UltraGrid1, "importno", 7)
                       Press(Member(p.Reports, "btnDelete"))
                   End Sub)
            Ui.AssertNoError()
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE ImportNo = 7"))
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblImportLogBank WHERE importno = 7"))
        End Using
    End Sub

    <Fact>
    Public Sub SavedUserLayoutIsRecordedWithACopyOfTheGridLayoutAndLoadsItsReport()
        Using p = Host.Start(db)
            ' The save dialog is filled in with a name and a period choice and then confirmed.
            Ui.OnShown("frmUserReports", Sub(f)
                                              Member(f, "txtUserReport").Text = "My ledger"
                                              Member(f, "ComboBox1").Text = "All Periods"
                                              Press(Member(f, "Button1"))
                                          End Sub)
            Ui.Run(Sub()
                       p.RunReport("General Ledger Only")
                       Press(Member(p.Reports, "SaveUserReportToolStripMenuItem"))
                   End Sub)
            Ui.AssertNoError()
            ' The stored layout path uses backslashes. They are replaced with the local separator
            ' before the file is checked.
            Dim layout = CStr(db.Scalar("SELECT fldlayoutpath FROM tblUserReports WHERE fldReportName = 'My ledger'"))
            Assert.True(File.Exists(layout.Replace("\", Path.DirectorySeparatorChar)))
            Ui.Run(Sub()
                       p.RunReport("All Records")
                       ' Loading is done from a different report so that the switch back to
                       ' General Ledger Only can be seen.
                       Press(Member(p.Reports, "ManageUserReportsToolStripMenuItem"))
                       Host.SelectRows(p.Reports.UltraGrid1, "fldReportName", "My ledger")
                       Press(Member(p.Reports, "LoadUserReportToolStripMenuItem"))
                       ' Loading the saved layout reselects its report in Combo1 and reruns it.
                       Assert.Equal("General Ledger Only", Member(p.Reports, "Combo1").Text)
                       Assert.Contains("Office supplies", Column(p, "Description"))
                   End Sub)
            Ui.AssertNoError()
        End Using
    End Sub
End Class

''' <summary>Delete last import (the host calls DeleteLastImport).</summary>
Public Class ImportTests
    Implements IClassFixture(Of SqlFixture)

    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    <Fact>
    Public Sub DeleteLastImportRemovesTheNewestImportAndItsRecords()
        Using p = Host.Start(db)
            ' The sample data holds imports 1 and 2 with 2 records each, and import 2 is the
            ' newest.
            Ui.Run(Sub() p.Main.DeleteLastImport())
            Ui.AssertNoError()
            ' The confirmation reports the newest import's record count before anything is
            ' deleted.
            Assert.Contains("You are about to delete 2 records.  Click OK to Continue, Cancel to Exit", Ui.Messages)
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE ImportNo = 2"))
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblImportLogBank WHERE ImportNo = 2"))
            ' The older import's records are untouched.
            Assert.Equal(2, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE ImportNo = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteLastImportCancelledKeepsEverything()
        Using p = Host.Start(db)
            Dim before = db.Count("SELECT COUNT(*) FROM tblMasterBoth")
            ' Setting Accept to False answers the confirmation with Cancel.
            Ui.Accept = False
            Ui.Run(Sub() p.Main.DeleteLastImport())
            Ui.AssertNoError()
            ' After the cancel the table holds exactly as many records as before.
            Assert.Equal(before, db.Count("SELECT COUNT(*) FROM tblMasterBoth"))
        End Using
    End Sub
End Class
