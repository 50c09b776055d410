''' <summary>SFTP transmission (frmSSHTransmit2) to an OpenSSH server this test starts on 127.0.0.1.</summary>
Public Class SftpTests
    Implements IClassFixture(Of SqlFixture), IDisposable

    Private ReadOnly db As SqlFixture
    Private ReadOnly dir As String
    ''' <summary>
    ''' The free port is chosen once per test-class instance and is used both in sshd_config and in
    ''' the saved port setting.
    ''' </summary>
    Private ReadOnly port As Integer = SqlFixture.FreePort()
    ''' <summary>
    ''' It is set only by StartServer, and Dispose kills the process if it is still running.
    ''' </summary>
    Private sshd As Process

    Public Sub New(db As SqlFixture)
        Me.db = db
        ' The "remote" folder under the fixture's data directory is the upload target that sshd
        ' serves.
        dir = Path.Combine(db.DataDir, "sftp")
        Directory.CreateDirectory(Path.Combine(dir, "remote"))
    End Sub

    ''' <summary>
    ''' Runs a command-line tool and throws with its stderr on a non-zero exit code; stdout is read
    ''' to the end before WaitForExit so a full output pipe cannot block the tool.
    ''' </summary>
    Private Shared Sub RunTool(file As String, args As String)
        Using p = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception(file & " " & args & ": " & p.StandardError.ReadToEnd())
        End Using
    End Sub

    ''' <summary>sshd with its own host key, allowing only the client key made here; sftp inside the server.</summary>
    Private Sub StartServer()
        RunTool("ssh-keygen", "-q -t rsa -b 2048 -N """" -f """ & Path.Combine(dir, "host") & """")
        ' The client key is written in PEM format with no passphrase, and its path is what the app
        ' is given as the key file.
        RunTool("ssh-keygen", "-q -t rsa -b 2048 -m PEM -N """" -f """ & Path.Combine(dir, "client") & """")
        ' Only this client's public key is authorized to log in.
        File.Copy(Path.Combine(dir, "client.pub"), Path.Combine(dir, "authorized_keys"))
        File.WriteAllText(Path.Combine(dir, "sshd_config"), String.Join(vbLf,
            "Port " & port, "ListenAddress 127.0.0.1", "HostKey " & Path.Combine(dir, "host"),
            "AuthorizedKeysFile " & Path.Combine(dir, "authorized_keys"), "PubkeyAuthentication yes",
            "PasswordAuthentication no", "KbdInteractiveAuthentication no", "PermitRootLogin prohibit-password",
            "StrictModes no", "UsePAM no", "PidFile " & Path.Combine(dir, "sshd.pid"), "Subsystem sftp internal-sftp") & vbLf)
        ' OpenSSH's sshd requires this privilege-separation directory to exist before it starts.
        Directory.CreateDirectory("/run/sshd")
        ' -D keeps sshd in the foreground so this Process is the server itself, and -e sends its
        ' log to stderr, which is echoed to the test output.
        sshd = Process.Start(New ProcessStartInfo("/usr/sbin/sshd", "-D -e -f """ & Path.Combine(dir, "sshd_config") & """") With {.UseShellExecute = False, .RedirectStandardError = True})
        AddHandler sshd.ErrorDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Console.Error.WriteLine("sshd: " & e.Data)
        sshd.BeginErrorReadLine()
        SqlFixture.KillOnExit(sshd)
        ' Polls the port every 100 ms for up to 15 s, and gives up early if sshd exits, for
        ' example on a bad config.
        Dim until = DateTime.Now.AddSeconds(15)
        Do
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException
                If DateTime.Now > until OrElse sshd.HasExited Then Throw New Exception("sshd did not start")
                Thread.Sleep(100)
            End Try
        Loop
    End Sub

    <Fact>
    Public Sub TransmissionUploadsTheFileWithTheSavedKeyAndHostKey()
        StartServer()
        ' The upload is checked under the same file name in the remote folder.
        Dim local = Path.Combine(dir, "PP20260315.txt")
        File.WriteAllText(local, "positive pay issue file")
        ' The SFTP setup (frmSSH2) saves these: server, user, PEM key file, server host key, folder, port.
        db.Execute("UPDATE tblPersistent3 SET fldPers3Text01 = '127.0.0.1', fldPers3Text02 = @p0, fldPers3Text03 = @p1, fldPers3Text04 = '', " &
                   "fldPers3Text05 = @p2, fldPers3Text06 = @p3, fldPers3Long01 = 1, fldPers3Long02 = @p4, fldPers3Curr06 = 0",
                   Environment.UserName, Path.Combine(dir, "client"), Path.Combine(dir, "host.pub"), Path.Combine(dir, "remote"), port)
        ' The issue-file setting points at the local file that SSHTransmit sends.
        db.Execute("UPDATE tblPersistent SET PosPayDefIssueFileName = @p0", local)
        Using p = Host.Start(db)
            ' The transmit form is closed as soon as it appears, so the run does not wait on it.
            Ui.OnShown("frmSSHTransmit2", Sub(f) f.Close())
            Dim failed = Ui.Run(Function() CStr(p.Main.SSHTransmit(db.DataDir)))
            Ui.AssertNoError()
            ' SSHTransmit returns a failure flag, and "False" means the transmission did not fail.
            Assert.Equal("False", failed)
        End Using
        ' The file's content on the server side proves that the upload happened.
        Assert.Equal("positive pay issue file", File.ReadAllText(Path.Combine(dir, "remote", "PP20260315.txt")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If sshd IsNot Nothing AndAlso Not sshd.HasExited Then sshd.Kill()
    End Sub
End Class
