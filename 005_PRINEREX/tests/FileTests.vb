''' <summary>ATPEG confirmation files; file zip/encrypt/decrypt; unimportable export.</summary>
Public Class FileTests
    Implements IClassFixture(Of SqlFixture)

    ''' <summary>
    ''' Shared through IClassFixture, so every test in this class uses one server and one catalog.
    ''' Rows one test inserts stay there for the tests that follow.
    ''' </summary>
    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    <Fact>
    Public Sub ATPEGWritesAConfirmationFileForEachImportOfTheTransmission()
        ' The confirmation file name is built from FileNameNoPath: "batch100.csv" becomes
        ' "batch100.csvConfirmation.txt".
        db.Execute("INSERT INTO tblImportLogBank (importno, FileNameNoPath, fldACHorBRBPPImport) VALUES (100, 'batch100.csv', 0)")
        ' ACH_Log 7 ties this record to transmission 7, the number passed to ATPEGFileGen below.
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], Amount, Description, ImportNo, Period, Audit, Summary, ACH_Log, Text10, ACH_Routing_ABA, ACH_Account, ACH_CheckingorSavings, fldACHDetailSequenceNumber) " &
                   "VALUES ('g', 'Import', '2026-04-01', 12.5, 'Payroll Smith', 100, 4, 0, 0, 7, '0', '011000015', '12345', 0, 1)")
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Main.ATPEGFileGen(7))
            Ui.AssertNoError()
        End Using
        Dim file1 = Path.Combine(db.DataDir, "batch100.csvConfirmation.txt")
        Assert.True(File.Exists(file1), "no " & file1)
        ' Traces the record into the expected line: Text10 "0", routing "011000015", account
        ' "12345", CheckingorSavings 0 shown as "chk", 12.5 written as "12.50", the description,
        ' eight empty fields, detail sequence 1 and "Accepted".
        Assert.Equal("0,011000015,12345,chk,12.50,Payroll Smith,,,,,,,,1,Accepted", File.ReadAllLines(file1).Single())
    End Sub

    <Fact>
    Public Sub ATPEGWithAnUnknownTransmissionWritesNothing()
        Using p = Host.Start(db)
            ' No record carries ACH_Log 4242, so the program should report that and raise no
            ' error.
            Ui.Run(Sub() p.Main.ATPEGFileGen(4242))
            Ui.AssertNoError()
            Assert.Contains("No records with that transmission number", Ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub EncryptedZipRoundTripsOnlyWithItsPassword()
        Dim dir = Path.Combine(db.DataDir, "zip")
        Directory.CreateDirectory(dir)
        Dim source = Path.Combine(dir, "ach.txt")
        ' Plain-text marker, so the test can check that it does not appear inside the archive.
        File.WriteAllText(source, "101 ACH FILE HEADER 0123456789")
        Dim archive = Path.Combine(dir, "ach.zip")
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Main.actionfromvb6EncyptFile(source, archive, "S3cret!", "Maximum"))
            Ui.AssertNoError()
            Assert.True(File.Exists(archive))
            ' The archive's bytes, read as ASCII, must not contain the marker, so the content is
            ' not stored in clear.
            Assert.DoesNotContain("ACH FILE HEADER", Text.Encoding.ASCII.GetString(File.ReadAllBytes(archive)))

            Dim wrong = Path.Combine(dir, "wrong")
            Directory.CreateDirectory(wrong)
            ' A wrong password must end in an error message naming actionfromvb6DecryptFile.
            Ui.Run(Sub() p.Main.actionfromvb6DecryptFile(archive, wrong, "guess"))
            Assert.Contains(Ui.Errors, Function(m) m.Contains("actionfromvb6DecryptFile"))
            ' Passes when no file was written, or when the written file lacks the original text.
            Assert.False(File.Exists(Path.Combine(wrong, "ach.txt")) AndAlso File.ReadAllText(Path.Combine(wrong, "ach.txt")).Contains("HEADER"))

            Dim out = Path.Combine(dir, "out")
            Directory.CreateDirectory(out)
            ' The right password must restore the exact original content.
            Ui.Run(Sub() p.Main.actionfromvb6DecryptFile(archive, out, "S3cret!"))
            Assert.Equal("101 ACH FILE HEADER 0123456789", File.ReadAllText(Path.Combine(out, "ach.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub UnimportableRecordsOfAnImportRangeAreExportedToTheSetFolder()
        Dim folder = Path.Combine(db.DataDir, "unimportable")
        Directory.CreateDirectory(folder)
        ' fldPers2Text17 sets the export folder and fldPers2Text18 the "Unimp" part of the name,
        ' giving files that start "Sample_Unimp_5_5_" for range 5 to 5.
        db.Execute("UPDATE tblPersistent2 SET fldPers2bool5 = 0, fldPers2Text16 = '', fldPers2Text17 = @p0, fldPers2Text18 = 'Unimp', fldPers2Long1 = 0, fldPers2bool6 = 0, fldPers2bool7 = 0", folder)
        db.Execute("INSERT INTO tblHoldingGLUnimported (importno, Description, Amount) VALUES (5, 'Bad row five', 3.25)")
        ' Import 9 lies outside the range 5 to 5, so its row must not appear in the grid.
        db.Execute("INSERT INTO tblHoldingGLUnimported (importno, Description, Amount) VALUES (9, 'Bad row nine', 1)")
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       ' The grid is checked inside the same UI-thread step, because its controls
                       ' belong to that thread.
                       p.Main.AutoExportUnimportable(5, 5)
                       Dim rows = p.Reports.UltraGrid1.Rows
                       Assert.Equal(1, CInt(rows.Count))
                       Assert.Equal("Bad row five", CStr(rows(0).Cells("Description").Value))
                   End Sub)
            Ui.AssertNoError()
        End Using
        ' Single fails unless the folder holds exactly one file, so only one export was written.
        Dim xls = Directory.GetFiles(folder).Single()
        Assert.StartsWith("Sample_Unimp_5_5_", Path.GetFileName(xls))
        Assert.EndsWith(".xls", xls)
        ' An .xls workbook is an OLE2 compound file.
        Assert.Equal(New Byte() {&HD0, &HCF, &H11, &HE0}, File.ReadAllBytes(xls).Take(4).ToArray())
    End Sub
End Class
