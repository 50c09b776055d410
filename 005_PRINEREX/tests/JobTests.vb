''' <summary>
''' Job 11: QuickBooks Desktop write-back; job 15: email mark/unmark and send; job 18: migrate to SQL Server.
''' </summary>
Public Class JobTests
    Implements IClassFixture(Of SqlFixture)

    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    <Fact>
    Public Sub QuickBooksDesktopWriteBackStopsAtTheLicenceCheck()
        db.Execute("UPDATE tblPersistent3 SET fldPers3bool19 = 1, fldPers3Text48 = 'ACH'")
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], Amount, Description, ImportNo, Period, Audit, Summary, ACH_Log, Text8, Text12) " &
                   "VALUES ('g', 'Import', '2026-05-04', -80, 'Check to vendor', 3, 5, 0, 0, 31, 'Check', 'TXN-31-1')")
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Main.actionfromvb6ThreeStrings("WRITEQB", "31", ""))
            Assert.Contains(Ui.Messages, Function(m) m.Contains("No valid runtime license or installed license was found"))
            Assert.True(IsDBNull(db.Scalar("SELECT Text21 FROM tblMasterBoth WHERE Text12 = 'TXN-31-1'")))
        End Using
    End Sub

    <Fact>
    Public Sub EmailNoticeOfTransmissionIsWrittenToTheOutbox()
        Dim outbox = Path.Combine(db.DataDir, "outbox")
        Directory.CreateDirectory(outbox)
        Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
        Environment.SetEnvironmentVariable("OUTLOOK_ACCOUNTS", "ach@sample.example")
        db.Execute("UPDATE tblPersistent2 SET fldEmail_ACH_Recipients_From = 'treasury@sample.example'")
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Main.ByOutlookNotifyofTransmission())
            Ui.AssertNoError()
        End Using
        Dim mail = File.ReadAllText(Directory.GetFiles(outbox, "*.eml").Single())
        Assert.Contains("treasury@sample.example", mail)
        Assert.Contains("Notice of transmission - Sample", mail)
    End Sub

    <Fact>
    Public Sub EmailWithoutAnAddressInTheSetupIsNotSent()
        Dim outbox = Path.Combine(db.DataDir, "outbox-empty")
        Directory.CreateDirectory(outbox)
        Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
        db.Execute("UPDATE tblPersistent2 SET fldEmail_ACH_Recipients_From = ''")
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Main.ByOutlookNotifyofTransmission())
            Ui.AssertNoError()
            Assert.Contains("Please enter the email address in the email setup before sending by Outlook.", Ui.Messages)
        End Using
        Assert.Empty(Directory.GetFiles(outbox))
    End Sub

    <Fact>
    Public Sub EmailMarkForReSendSetsTheRecordBackToNotSent()
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], Amount, Description, ImportNo, Period, Audit, Summary, ACH_Log, Email_Status) " &
                   "VALUES ('g', 'ACH', '2026-06-10', 45, 'Emailed vendor', 4, 6, 0, 0, 12, 3)")
        Using p = Host.Start(db, ach:=True)
            Ui.OnShown("frmEmailMarkUnmarkNet", Sub(f)
                                                    Member(f, "dtpRSStart").Value = #6/1/2026#
                                                    Member(f, "dtpRSEnd").Value = #6/30/2026#
                                                    Press(Member(f, "cmdShowRecords"))
                                                    Host.SelectRows(Member(f, "ugReSend"), "Description", "Emailed vendor")
                                                    Press(Member(f, "btnReSendMarkSend"))
                                                    f.Close()
                                                End Sub)
            Ui.Run(Sub() p.Tool("EmailMark"))
            Ui.AssertNoError()
            Assert.Contains("1 record(s) marked to be re-sent.", Ui.Messages)
            Assert.Equal(1, CInt(db.Scalar("SELECT Email_Status FROM tblMasterBoth WHERE Description = 'Emailed vendor'")))
        End Using
    End Sub

    <Fact>
    Public Sub MigrateListsTheServersAndTestsTheLogin()
        Dim server = "127.0.0.1," & db.Port
        Environment.SetEnvironmentVariable("SMO_SQLSERVERS", server)
        Dim listed As New List(Of String)
        Using p = Host.Start(db)
            Ui.OnShown("frmSQLConfigurationNET", Sub(f)
                                                     Member(f, "chkAutoSearch").Checked = True
                                                     Press(Member(f, "cmdNext"))
                                                     For Each item In Member(f, "cmbSelectServer").Items
                                                         listed.Add(CStr(item))
                                                     Next
                                                     Member(f, "cmbSelectServer").Text = server
                                                     Press(Member(f, "cmdNext"))
                                                     Member(f, "rdSQLSecurity").Checked = True
                                                     Member(f, "txtSQLID").Text = "sa"
                                                     Member(f, "txtSQLPWD").Text = "x"
                                                     Press(Member(f, "cmdTestLogin"))
                                                     f.Close()
                                                 End Sub)
            Ui.Run(Sub() p.Main.StartSQLMigration())
            Ui.AssertNoError()
            Assert.Contains(server, listed)
            Assert.Contains("Success.  Click OK to continue", Ui.Messages)
        End Using
    End Sub
End Class
