''' <summary>QuickBooks Online connect, download into tblHoldingGLIntegration and process, against stubs/QuickBooksOnline and its sample company.</summary>
Public Class QboTests
    Implements IClassFixture(Of SqlFixture), IDisposable

    Private ReadOnly db As SqlFixture
    ''' <summary>
    ''' Holds the stub service process for this test instance; Dispose kills it if it is still
    ''' running.
    ''' </summary>
    Private ReadOnly service As Process

    Public Sub New(db As SqlFixture)
        Me.db = db
        ' A new free port is taken for each construction, and that same port is given both to the
        ' stub's command line and to QBO_CUSTOMBASEURL.
        Dim port = SqlFixture.FreePort()
        Dim company = Path.Combine(db.DataDir, "qbo-company.json")
        ' Overwrite is true, so each construction starts from the untouched sample company,
        ' whatever an earlier run wrote into the copy in DataDir.
        File.Copy(Path.Combine(db.Root, "stubs", "QuickBooksOnline", "sample-company.json"), company, True)
        Dim exe = Path.Combine(db.Root, "stubs", "QuickBooksOnline", "bin", "Release", "QuickBooksOnline.exe")
        ' The Release build is preferred. The Debug path is taken without checking that it exists,
        ' and the wait loop below then reports a failed start.
        If Not File.Exists(exe) Then exe = Path.Combine(db.Root, "stubs", "QuickBooksOnline", "bin", "Debug", "QuickBooksOnline.exe")
        ' Both paths are quoted so that spaces in them survive. UseShellExecute must be False to
        ' start mono directly with these arguments.
        service = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --port " & port & " --data """ & company & """") With {.UseShellExecute = False})
        SqlFixture.KillOnExit(service)
        ' The provider reaches the service at the address of this setting (QBO_CUSTOMBASEURL).
        Environment.SetEnvironmentVariable("QBO_CUSTOMBASEURL", "http://127.0.0.1:" & port)
        ' The app's sign-in credentials (any client is accepted by the stand-in).
        Environment.SetEnvironmentVariable("QBO_OAUTH_CLIENT_ID", "test-client")
        Environment.SetEnvironmentVariable("QBO_OAUTH_CLIENT_SECRET", "test-secret")
        Environment.SetEnvironmentVariable("QBO_OAUTH_CALLBACK_URL", "http://localhost:33333")
        ' The deadline for the stub to accept connections is 20 seconds from now.
        Dim until = DateTime.Now.AddSeconds(20)
        Do
            Try
                ' This is a connect-and-close probe. Getting past it means the stub is listening
                ' on the port.
                Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException
                ' The loop gives up at the deadline, or as soon as the process has exited, so a
                ' stub that crashes does not cost the full 20 seconds.
                If DateTime.Now > until OrElse service.HasExited Then Throw New Exception("the QuickBooks Online stand-in did not start")
                Thread.Sleep(100)
            End Try
        Loop
    End Sub

    <Fact>
    Public Sub ConnectDownloadViewAndProcessHandsTheHostQBOE()
        ' The bank account chosen on the settings tab (name in fldPers3Text46, Id in fldPers3Text47): Checking (Id 35) of the company file.
        db.Execute("UPDATE tblPersistent3 SET fldPers3Text46 = 'Checking', fldPers3Text47 = '35'")
        Dim shown As Integer
        Using p = Host.Start(db)
            Ui.OnShown("frmQuickBooksOnline", Sub(f)
                                                  ' The connection must be made before either download
                                                  ' button is pressed.
                                                  Press(Member(f, "cmdAuthenticate2"))
                                                  ' A reversed range first: refused, and the next View still shows its rows.
                                                  Member(f, "dtQBOEStart").Value = #2/28/2026#
                                                  Member(f, "dtQBOEEnd").Value = #2/1/2026#
                                                  ' This press uses the reversed range and is expected
                                                  ' to be refused with the message asserted after the
                                                  ' run.
                                                  Press(Member(f, "cmdDownloadandProcess"))
                                                  Member(f, "dtQBOEStart").Value = #2/1/2026#
                                                  Member(f, "dtQBOEEnd").Value = #2/28/2026#
                                                  Press(Member(f, "cmdViewTransactions"))
                                                  ' The row count is read inside the handler because
                                                  ' the form is closed a few lines further on.
                                                  shown = Member(f, "ugQBOEMain").Rows.Count
                                                  Press(Member(f, "cmdProcess"))
                                                  f.Close()
                                              End Sub)
            Ui.Run(Sub() p.Tool("QBOEBR"))
            Ui.AssertNoError()
            Assert.Contains("The 'From' date is more current than the 'To' date.  Please revisit.", Ui.Messages)
            ' The five rows viewed for February match the five rows that processing leaves in
            ' tblHoldingGLIntegration, which is counted after the host is disposed.
            Assert.Equal(5, shown)
            ' Processing must end with QBOE as the last command handed to the host.
            Assert.Equal("QBOE", p.Commands.Last())
        End Using
        Assert.Equal(5, db.Count("SELECT COUNT(*) FROM tblHoldingGLIntegration"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing the variables keeps later tests in the same process from reaching a service
        ' that Dispose is about to stop.
        Environment.SetEnvironmentVariable("QBO_CUSTOMBASEURL", Nothing)
        For Each v In {"QBO_OAUTH_CLIENT_ID", "QBO_OAUTH_CLIENT_SECRET", "QBO_OAUTH_CALLBACK_URL"}
            Environment.SetEnvironmentVariable(v, Nothing)
        Next
        If Not service.HasExited Then service.Kill()
    End Sub
End Class
