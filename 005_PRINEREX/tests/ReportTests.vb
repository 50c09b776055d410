''' <summary>Job 2: the report grid (Run, a record delete, Excel and PDF export) and job 3: delete last import.</summary>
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
                       Assert.Equal(db.Count("SELECT COUNT(*) FROM tblMasterBoth"), CInt(p.Reports.UltraGrid1.Rows.Count))

                       p.RunReport("Unmatched Items thru current")
                       Dim seq = CInt(db.Scalar("SELECT sourceseq FROM tblMasterBoth WHERE Description = 'Deposit'"))
                       Host.SelectRows(p.Reports.UltraGrid1, "sourceseq", seq)
                       Assert.Equal(1, CInt(p.Reports.UltraGrid1.Selected.Rows.Count))
                       Press(Member(p.Reports, "btnDelete"))
                   End Sub)
            Ui.AssertNoError()
            Assert.Contains("1 row(s) deleted.", Ui.Messages)
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Deposit'"))
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Customer receipt'"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheGridToARealXlsxAndPdf()
        Using p = Host.Start(db)
            Dim reports = Path.Combine(db.DataDir, "Reports")
            Ui.Run(Sub()
                       p.RunReport("General Ledger Only")
                       ' The option to open the file in its program after the export is off.
                       Member(p.Reports, "OpenExcelToolStripMenuItem").Checked = False
                       Press(Member(p.Reports, "btnExportToExcel"))
                       Press(Member(p.Reports, "btnExportPDF"))
                   End Sub)
            Ui.AssertNoError()
            Dim xlsx = Directory.GetFiles(db.DataDir, "*", SearchOption.AllDirectories).Single(Function(f) f.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase))
            Assert.StartsWith(Path.Combine(reports, "General Ledger Only_Sample_"), xlsx)
            Using zip As New IO.Compression.ZipArchive(File.OpenRead(xlsx))
                Dim sheet = zip.Entries.First(Function(en) en.FullName.StartsWith("xl/worksheets/"))
                Using r As New StreamReader(sheet.Open())
                    Dim xml = r.ReadToEnd()
                    Dim strings = zip.GetEntry("xl/sharedStrings.xml")
                    If strings IsNot Nothing Then xml &= New StreamReader(strings.Open()).ReadToEnd()
                    Assert.Contains("Office supplies", xml)
                End Using
            End Using
            Dim pdf = Directory.GetFiles(db.DataDir, "*", SearchOption.AllDirectories).Single(Function(f) f.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase))
            Dim head = File.ReadAllBytes(pdf).Take(5).ToArray()
            Assert.Equal("%PDF-", Text.Encoding.ASCII.GetString(head))
        End Using
    End Sub

    <Fact>
    Public Sub RunWithoutAChosenReportAsksForOne()
        Using p = Host.Start(db)
            Ui.Run(Sub() p.RunReport("Select a Report"))
            Assert.Contains("Please select a report.", Ui.Messages)
            Ui.AssertNoError()
        End Using
    End Sub

    <Fact>
    Public Sub DeleteOfAMatchedBankRecordIsRefused()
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
                Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description = 'Check 1001'"))
            End Using
        Finally
            db.Execute("UPDATE tblMasterBoth SET Audit = 0 WHERE Description = 'Check 1001'")
        End Try
    End Sub
End Class

''' <summary>Job 3: delete last import (the host calls DeleteLastImport).</summary>
Public Class ImportTests
    Implements IClassFixture(Of SqlFixture)

    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    <Fact>
    Public Sub DeleteLastImportRemovesTheNewestImportAndItsRecords()
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Main.DeleteLastImport())
            Ui.AssertNoError()
            Assert.Contains("You are about to delete 2 records.  Click OK to Continue, Cancel to Exit", Ui.Messages)
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE ImportNo = 2"))
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM tblImportLogBank WHERE ImportNo = 2"))
            Assert.Equal(2, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE ImportNo = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteLastImportCancelledKeepsEverything()
        Using p = Host.Start(db)
            Dim before = db.Count("SELECT COUNT(*) FROM tblMasterBoth")
            Ui.Accept = False
            Ui.Run(Sub() p.Main.DeleteLastImport())
            Ui.AssertNoError()
            Assert.Equal(before, db.Count("SELECT COUNT(*) FROM tblMasterBoth"))
        End Using
    End Sub
End Class
