''' <summary>
''' QuickBooks Desktop write-back; email mark/unmark and send; migrate to SQL Server.
''' </summary>
Public Class JobTests
    Implements IClassFixture(Of SqlFixture)

    ''' <summary>
    ''' The one SqlFixture instance that xUnit shares across every test in this class, so rows
    ''' inserted or updated by one test stay visible to the tests that run after it.
    ''' </summary>
    Private ReadOnly db As SqlFixture

    ''' <summary>
    ''' xUnit injects the shared fixture here because the class implements IClassFixture(Of
    ''' SqlFixture).
    ''' </summary>
    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    <Fact>
    Public Sub QuickBooksDesktopWriteBackStopsAtTheLicenceCheck()
        ' These two tblPersistent3 settings are written before Host.Start, so they are already in
        ' the database when the program runs the write-back.
        db.Execute("UPDATE tblPersistent3 SET fldPers3bool19 = 1, fldPers3Text48 = 'ACH'")
        ' The GL row carries ACH_Log 31, the same 31 that is passed to WRITEQB below. Its Text12
        ' 'TXN-31-1' is the key that the Text21 check later looks up.
        db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], Amount, Description, ImportNo, Period, Audit, Summary, ACH_Log, Text8, Text12) " &
                   "VALUES ('g', 'Import', '2026-05-04', -80, 'Check to vendor', 3, 5, 0, 0, 31, 'Check', 'TXN-31-1')")
        ' The holding row repeats the master row's Description, Text8 and Text12. It is the only
        ' row this test puts in tblHoldingGLIntegration.
        db.Execute("INSERT INTO tblHoldingGLIntegration (Description, Text8, Text12) VALUES ('Check to vendor', 'Check', 'TXN-31-1')")
        Using p = Host.Start(db)
            ' The third argument is empty; the command is identified by the "WRITEQB" string and
            ' the log number "31".
            Ui.Run(Sub() p.Main.actionfromvb6ThreeStrings("WRITEQB", "31", ""))
            Assert.Contains(Ui.Messages, Function(m) m.Contains("No valid runtime license or installed license was found"))
            ' Text21 still being NULL shows the licence check ended the write-back before anything
            ' was written to the master row.
            Assert.True(IsDBNull(db.Scalar("SELECT Text21 FROM tblMasterBoth WHERE Text12 = 'TXN-31-1'")))
            ' The multi-currency lookup flags the holding rows of filter code 1, then stops at the same check.
            Ui.Run(Sub() p.Main.actionfromvb6MultiCurrency("", "1", "", "1"))
            ' A count of exactly 1 rests on the single holding row inserted above being the only
            ' one that filter code 1 flags.
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblHoldingGLIntegration WHERE Reason5_Invalid = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub EmailNoticeOfTransmissionIsWrittenToTheOutbox()
        ' Each email test uses its own folder under the fixture's DataDir, so .eml files from one
        ' test cannot reach another test's assertions.
        Dim outbox = Path.Combine(db.DataDir, "outbox")
        Directory.CreateDirectory(outbox)
        ' Environment variables are process-wide and outlive this test. That is why each later
        ' email test sets OUTLOOK_OUTBOX to its own folder again, while OUTLOOK_ACCOUNTS keeps the
        ' value set here.
        Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
        Environment.SetEnvironmentVariable("OUTLOOK_ACCOUNTS", "ach@sample.example")
        ' The From address comes from tblPersistent2, and the written mail must contain it, as
        ' checked below.
        db.Execute("UPDATE tblPersistent2 SET fldEmail_ACH_Recipients_From = 'treasury@sample.example'")
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Main.ByOutlookNotifyofTransmission())
            Ui.AssertNoError()
        End Using
        ' Single() throws on zero or several matches, so this line alone requires exactly one .eml
        ' in the outbox.
        Dim mail = File.ReadAllText(Directory.GetFiles(outbox, "*.eml").Single())
        Assert.Contains("treasury@sample.example", mail)
        Assert.Contains("Notice of transmission - Sample", mail)
    End Sub

    <Fact>
    Public Sub EmailWithoutAnAddressInTheSetupIsNotSent()
        ' This folder name differs from the one in the previous test, so its file would not break
        ' Assert.Empty below.
        Dim outbox = Path.Combine(db.DataDir, "outbox-empty")
        Directory.CreateDirectory(outbox)
        Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
        ' An empty From address is what triggers the setup message and stops the send.
        db.Execute("UPDATE tblPersistent2 SET fldEmail_ACH_Recipients_From = ''")
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Main.ByOutlookNotifyofTransmission())
            Ui.AssertNoError()
            Assert.Contains("Please enter the email address in the email setup before sending by Outlook.", Ui.Messages)
        End Using
        ' GetFiles without a pattern counts every file, not only .eml, so any output at all fails
        ' the test.
        Assert.Empty(Directory.GetFiles(outbox))
    End Sub

    <Fact>
    Public Sub EmailMarkButtonsSetTheStatusAndCreateSendsTheMarkedRecords()
        ' The folder is not created here. Directory.GetFiles at the end throws if it is missing,
        ' so the send itself must create it.
        Dim outbox = Path.Combine(db.DataDir, "outbox-marked")
        Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
        db.Execute("UPDATE tblPersistent2 SET fldEmail_ACH_Recipients_Active = 1, fldEmail_ACH_Recipients_From = 'treasury@sample.example', fldEmail_ACH_Recipients_Subject = 'Payment notice'")
        ' Each string is spliced in as Description and Email_Status. For example, "'Vendor to
        ' hold', 1" gives a row with Description 'Vendor to hold' and Email_Status 1. The three
        ' rows start at statuses 1, 3 and 5.
        For Each r In {"'Vendor to hold', 1", "'Emailed vendor', 3", "'Never vendor', 5"}
            db.Execute("INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], Amount, ImportNo, Period, Audit, Summary, ACH_Log, ACH_CheckingorSavings, Text3, Description, Email_Status) " &
                       "VALUES ('g', 'ACH', '2026-06-10', 45, 4, 6, 0, 0, 12, 0, 'ap@vendor.example', " & r & ")")
        Next
        ' Captured inside the handler because the status after Mark Hold is overwritten later by
        ' the closing edit. Only this copy shows the intermediate value, 2.
        Dim held As Integer
        Using p = Host.Start(db, ach:=True)
            ' The handler walks all three tabs in order: hold on the first, resend a 3-status row,
            ' send a 5-status row, then Create.
            Ui.OnShown("frmEmailMarkUnmarkNet", Sub(f)
                                                    Host.SelectRows(Member(f, "UltraGrid1"), "Description", "Vendor to hold")
                                                    Press(Member(f, "btnMarkHold"))
                                                    held = CInt(db.Scalar("SELECT Email_Status FROM tblMasterBoth WHERE Description = 'Vendor to hold'"))
                                                    ' The range 6/1–6/30 covers the rows' date
                                                    ' 2026-06-10; a range outside it would leave
                                                    ' ugReSend and ugNeverSend empty.
                                                    Member(f, "dtpRSStart").Value = #6/1/2026#
                                                    Member(f, "dtpRSEnd").Value = #6/30/2026#
                                                    Press(Member(f, "cmdShowRecords"))
                                                    Host.SelectRows(Member(f, "ugReSend"), "Description", "Emailed vendor")
                                                    Press(Member(f, "btnReSendMarkSend"))
                                                    Member(f, "dtpShowNeverStart").Value = #6/1/2026#
                                                    Member(f, "dtpShowNeverEnd").Value = #6/30/2026#
                                                    Press(Member(f, "cmdShowNever"))
                                                    Host.SelectRows(Member(f, "ugNeverSend"), "Description", "Never vendor")
                                                    Press(Member(f, "btnNeverSendMarkSend"))
                                                    ' Create sends the two rows marked on the resend and
                                                    ' never-sent tabs. The last three assertions expect
                                                    ' two .eml files, both rows at status 3, and one log
                                                    ' row with Emails_Sent 2.
                                                    Press(Member(f, "cmdCreate"))
                                                    ' An edit on the first tab is saved on closing.
                                                    For Each row In Member(f, "UltraGrid1").Rows
                                                        ' Every row left in the first grid is set to 5 and
                                                        ' saved when the form closes. This is why 'Vendor to
                                                        ' hold' ends at 5 although it was 2 after Mark Hold.
                                                        row.Cells("Email_Status").Value = 5
                                                    Next
                                                    f.Close()
                                                End Sub)
            Ui.Run(Sub() p.Tool("EmailMark"))
            Ui.AssertNoError()
        End Using
        Assert.Equal(2, held)
        Assert.Equal(5, CInt(db.Scalar("SELECT Email_Status FROM tblMasterBoth WHERE Description = 'Vendor to hold'")))
        Assert.Equal(2, db.Count("SELECT COUNT(*) FROM tblMasterBoth WHERE Description IN ('Emailed vendor', 'Never vendor') AND Email_Status = 3"))
        Assert.Equal(2, Directory.GetFiles(outbox, "*.eml").Length)
        Assert.Equal(1, db.Count("SELECT COUNT(*) FROM tblEmail_Log_Account WHERE Emails_Sent = 2"))
    End Sub

    <Fact>
    Public Sub MigrateTestsTheLoginAndFinishWritesTheServerIntoAccountsBrd()
        ' "host,port" is SQL Server's comma syntax for an explicit TCP port. Passed through
        ' SMO_SQLSERVERS, it should appear in the server list that auto-search fills.
        Dim server = "127.0.0.1," & db.Port
        Environment.SetEnvironmentVariable("SMO_SQLSERVERS", server)
        Dim listed As New List(Of String)
        Using p = Host.Start(db)
            Ui.OnShown("frmSQLConfigurationNET", Sub(f)
                                                     ' Auto-search is turned on before the first Next, so
                                                     ' cmbSelectServer is filled and its items can be
                                                     ' copied into listed.
                                                     Member(f, "chkAutoSearch").Checked = True
                                                     Press(Member(f, "cmdNext"))
                                                     For Each item In Member(f, "cmbSelectServer").Items
                                                         listed.Add(CStr(item))
                                                     Next
                                                     Member(f, "cmbSelectServer").Text = server
                                                     Press(Member(f, "cmdNext"))
                                                     Member(f, "rdSQLSecurity").Checked = True
                                                     Member(f, "txtSQLID").Text = "sa"
                                                     ' A wrong password is tried first to produce the
                                                     ' login-failed message. The correct sa password is
                                                     ' then entered before moving on.
                                                     Member(f, "txtSQLPWD").Text = "wrong"
                                                     Press(Member(f, "cmdTestLogin"))
                                                     Member(f, "txtSQLPWD").Text = SqlFixture.SaPassword
                                                     Press(Member(f, "cmdNext"))
                                                     ' Finish is expected to end with the MNUFILEEXIT
                                                     ' command, checked as the last entry of p.Commands.
                                                     Press(Member(f, "cmdFinish"))
                                                 End Sub)
            Ui.Run(Sub() p.Main.StartSQLMigration())
            Ui.AssertNoError()
            Assert.Contains(server, listed)
            Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Either the username or password was entered incorrectly.") AndAlso m.Contains("Login failed for user 'sa'"))
            Assert.Contains("Success.  Click OK to continue", Ui.Messages)
            Assert.Equal("MNUFILEEXIT", p.Commands.Last())
        End Using
        ' Reads tblSystemPersistent straight from the Accounts brd file through the Jet 4.0 OLE DB
        ' provider, independent of the program under test.
        Dim cn As New ADODB.Connection, brd As New ADODB.Recordset
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & db.AccountsBrd)
        brd.Open("SELECT fldSQLServerName, fldSQLServerID, fldSQLServer_MSDE FROM tblSystemPersistent", cn)
        ' fldSQLServer_MSDE goes through CInt then CStr, so a numeric or Boolean false both
        ' compare as "0". The expected 0 goes with the SQL-security login chosen above.
        Assert.Equal({server, "sa", "0"}, {CStr(brd.Fields(0).Value), CStr(brd.Fields(1).Value), CStr(CInt(brd.Fields(2).Value))})
        cn.Close()
    End Sub
End Class
