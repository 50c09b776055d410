' Test helpers: the SQL Server stand-in with a fresh Sample catalog, one UI thread that runs every
' screen step, a closer for the program's message boxes and dialogs, the program started as the
' host starts it, and reflection for the members that only the program's own assembly reaches.
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.ExceptionServices

''' <summary>Starts stubs/SqlServer on a free loopback port over a fresh Sample catalog and accounts.brd.</summary>
Public NotInheritable Class SqlFixture
    Implements IDisposable

    Public ReadOnly Root As String = RepoRoot()
    Public ReadOnly Port As Integer = FreePort()
    ''' <summary>The program's data folder (strdefaultdir), ending in a separator; holds accounts.brd and the account folders.</summary>
    Public ReadOnly DataDir As String
    Public ReadOnly AccountsBrd As String
    Private ReadOnly server As Process

    Public Sub New()
        Dim dir = Path.Combine(Path.GetTempPath(), "prinerex-tests-" & Guid.NewGuid().ToString("N"))
        ' The account folders the program writes into, as start.sh makes them.
        For Each folder In {"Reports", Path.Combine("UserDefinedReports", "Temp"), "CustomOutput"}
            Directory.CreateDirectory(Path.Combine(dir, folder))
        Next
        DataDir = dir & Path.DirectorySeparatorChar
        AccountsBrd = Path.Combine(dir, "accounts.brd")
        Dim exe = Path.Combine(Root, "stubs", "SqlServer", "bin", "Release", "SqlServer.exe")
        If Not File.Exists(exe) Then exe = Path.Combine(Root, "stubs", "SqlServer", "bin", "Debug", "SqlServer.exe")
        Dim sqlData = Path.Combine(dir, "sql")
        Dim init = Mono(exe, "--data """ & sqlData & """ --init """ & Path.Combine(Root, "005_PRINEREX", "src", "Database") & """ --port " & Port & " --brd """ & AccountsBrd & """")
        If Not init.WaitForExit(120000) OrElse init.ExitCode <> 0 Then Throw New Exception("SqlServer --init failed")
        server = Mono(exe, "--port " & Port & " --data """ & sqlData & """ --sa-password " & SaPassword)
        Dim until = DateTime.Now.AddSeconds(30)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If DateTime.Now > until OrElse server.HasExited Then Throw New Exception("the SQL Server stand-in did not start")
                Thread.Sleep(100)
            End Try
        Loop
    End Sub

    ''' <summary>The sa password of the login accounts.brd names (fldSQLServer_MSDE: the program's own), as start.sh passes it.</summary>
    Public Const SaPassword As String = "SQL_SA_PASSWORD"

    Public ReadOnly Property ConnectionString As String
        Get
            Return "Data Source=127.0.0.1," & Port & ";Initial Catalog=Sample;User ID=sa;Password=" & SaPassword
        End Get
    End Property

    ''' <summary>The first value of a query on the Sample catalog, with @p0, @p1, ... for values.</summary>
    Public Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function Count(sql As String, ParamArray values() As Object) As Integer
        Return CInt(Scalar(sql, values))
    End Function

    Public Sub Execute(sql As String, ParamArray values() As Object)
        Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not server.HasExited Then server.Kill()
            server.WaitForExit(5000)
            Directory.Delete(DataDir, True)
        Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is IOException
        End Try
    End Sub

    Private Shared Function Mono(exe As String, args As String) As Process
        Dim p As New Process With {.StartInfo = New ProcessStartInfo("mono", """" & exe & """ " & args) With {
            .UseShellExecute = False, .RedirectStandardError = True}}
                AddHandler p.ErrorDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Console.Error.WriteLine(e.Data)
        p.Start()
        p.BeginErrorReadLine()
        KillOnExit(p)
        Return p
    End Function

    ''' <summary>Ends a server this run started when the run ends, also when the runner stops early.</summary>
    Public Shared Sub KillOnExit(p As Process)
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(s, e)
                                                            Try
                                                                If Not p.HasExited Then p.Kill()
                                                            Catch ex As InvalidOperationException
                                                            End Try
                                                        End Sub
    End Sub

    Public Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p = DirectCast(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    Public Shared Function RepoRoot() As String
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do While d IsNot Nothing AndAlso Not File.Exists(Path.Combine(d.FullName, "PRINEREX.sln"))
            d = d.Parent
        Loop
        If d Is Nothing Then Throw New DirectoryNotFoundException("PRINEREX.sln not found above the test folder")
        Return d.FullName
    End Function
End Class

''' <summary>
''' One STA thread with a message loop runs every screen step, so the program's modal message boxes
''' and dialogs run their loops there. A timer on it closes each message box (recording its text,
''' answering with Accept) and hands each expected dialog to the test's action.
''' </summary>
Public NotInheritable Class Ui
    Private Shared loopControl As Control
    Private Shared ReadOnly gate As New Object
    Private Shared ReadOnly shown As New List(Of String)
    Private Shared ReadOnly handlers As New Dictionary(Of String, Action(Of Form))
    Private Shared ReadOnly seen As New Dictionary(Of Form, DateTime)
    Private Shared ReadOnly programForms As New List(Of Form)
    ''' <summary>True answers OK/Yes, False answers Cancel/No.</summary>
    Public Shared Accept As Boolean = True

    ' Started on first use, not in a Shared Sub New: the UI thread reads this class's fields, which
    ' would wait for the type's initializer while it waits for the thread.
    Private Shared Sub EnsureStarted()
        SyncLock gate
            If loopControl IsNot Nothing Then Return
        End SyncLock
        Dim ready As New ManualResetEvent(False)
        Dim failed As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                                    AddHandler Application.ThreadException, Sub(s, e) Record("unhandled: " & e.Exception.ToString())
                                    Dim c As New Control()
                                    c.CreateControl()
                                    Dim h = c.Handle
                                    Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                                    AddHandler timer.Tick, AddressOf Tick
                                    timer.Start()
                                    SyncLock gate
                                        loopControl = c
                                    End SyncLock
                                Catch ex As Exception
                                    ' No display (run it under xvfb-run): the tests that need one fail with this.
                                    failed = ex
                                    Return
                                Finally
                                    ready.Set()
                                End Try
                                Application.Run()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.WaitOne()
        If failed IsNot Nothing Then Throw New InvalidOperationException("the UI thread did not start", failed)
    End Sub

    ''' <summary>Runs a step on the UI thread and waits for it; its exception is thrown here.</summary>
    Public Shared Sub Run(action As Action, Optional seconds As Integer = 300)
        EnsureStarted()
        Dim err As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        loopControl.BeginInvoke(New MethodInvoker(Sub()
                                               Try
                                                   action()
                                               Catch ex As Exception
                                                   err = ex
                                               Finally
                                                   done.Set()
                                               End Try
                                           End Sub))
        If Not done.WaitOne(seconds * 1000) Then Throw New TimeoutException("the screen step did not end; messages: " & String.Join(" | ", Messages))
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Public Shared Function Run(Of T)(f As Func(Of T)) As T
        Dim r As T
        Run(Sub() r = f())
        Return r
    End Function

    ''' <summary>When a form of this type name is shown, action gets it once (the test then closes it).</summary>
    Public Shared Sub OnShown(typeName As String, action As Action(Of Form))
        SyncLock gate
            handlers(typeName) = action
        End SyncLock
    End Sub

    ''' <summary>Texts of the message boxes closed so far (and unexpected dialogs and exceptions).</summary>
    Public Shared ReadOnly Property Messages As String()
        Get
            SyncLock gate
                Return shown.ToArray()
            End SyncLock
        End Get
    End Property

    ''' <summary>The messages of the program's error handlers ("Procedure: ...").</summary>
    Public Shared ReadOnly Property Errors As String()
        Get
            Return Messages.Where(Function(m) m.Contains("Procedure:") OrElse m.Contains("Error Number") OrElse m.StartsWith("unhandled") OrElse m.StartsWith("unexpected")).ToArray()
        End Get
    End Property

    Public Shared Sub Reset()
        SyncLock gate
            shown.Clear()
            handlers.Clear()
        End SyncLock
        Accept = True
    End Sub

    ' The program's forms seen on screen are disposed on the UI thread when a test ends: left to the
    ' finalizer at the end of the run, Mono's forms fail there (GDI+) and the run does not end cleanly.
    Public Shared Sub DisposeForms()
        For Each f In programForms.ToArray()
            If Not f.IsDisposed Then f.Dispose()
        Next
        programForms.Clear()
        seen.Clear()
    End Sub

    ''' <summary>Types text into the next InputBox of this title (on Mono a plain Form) and presses OK; run it on the UI thread before the click that opens the box.</summary>
    Public Shared Sub AnswerInputBox(title As String, text As String)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim box = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = title)
                               If box Is Nothing Then Return
                               t.Dispose()
                               box.Controls.OfType(Of TextBox)().First().Text = text
                               box.DialogResult = DialogResult.OK
                           End Sub
        t.Start()
    End Sub

    Public Shared Sub AssertNoError()
        Assert.True(Errors.Length = 0, "error messages: " & String.Join(" || ", Errors))
    End Sub

    Private Shared Sub Record(text As String)
        SyncLock gate
            shown.Add(text)
        End SyncLock
    End Sub

    Private Shared Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.IsDisposed OrElse Not f.Visible Then Continue For
            Dim t = f.GetType()
            If t.Assembly Is Reach.Program AndAlso Not programForms.Contains(f) Then programForms.Add(f)
            If t.FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                Dim text = CStr(t.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                Dim buttons = CType(t.GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), MessageBoxButtons)
                Record(text)
                Select Case buttons
                    Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel
                        f.DialogResult = If(Accept, DialogResult.Yes, DialogResult.No)
                    Case MessageBoxButtons.OKCancel
                        f.DialogResult = If(Accept, DialogResult.OK, DialogResult.Cancel)
                    Case MessageBoxButtons.RetryCancel
                        f.DialogResult = DialogResult.Cancel
                    Case Else
                        f.DialogResult = DialogResult.OK
                End Select
                f.Close()
                Continue For
            End If
            Dim action As Action(Of Form) = Nothing
            SyncLock gate
                If handlers.TryGetValue(t.Name, action) Then handlers.Remove(t.Name)
            End SyncLock
            If action IsNot Nothing Then
                Dim form = f
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        action(form)
                                                    Catch ex As Exception
                                                        Record("unhandled: in the dialog step for " & form.GetType().Name & ": " & ex.ToString())
                                                        form.Close()
                                                    End Try
                                                End Sub))
                Continue For
            End If
            ' A modal form nobody expects would stop the run: record it and close it after 5 s.
            If f.Modal Then
                If Not seen.ContainsKey(f) Then seen(f) = DateTime.Now
                If DateTime.Now - seen(f) > TimeSpan.FromSeconds(5) Then
                    seen.Remove(f)
                    Record("unexpected dialog: " & t.Name & " """ & f.Text & """")
                    f.Close()
                End If
            End If
        Next
    End Sub
End Class

''' <summary>Members of the program that its own assembly reaches (Friend, Private, module globals).</summary>
Public Module Reach
    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Public ReadOnly Program As Assembly = GetType(Global.PRINEREX.frmMainNET).Assembly

    ''' <summary>A property (WithEvents members are properties) or field of o.</summary>
    Public Function Member(o As Object, name As String) As Object
        Dim t = o.GetType()
        Do While t IsNot Nothing
            Dim p = t.GetProperty(name, Any Or BindingFlags.DeclaredOnly Or BindingFlags.IgnoreCase)
            If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return p.GetValue(o)
            Dim f = t.GetField(name, Any Or BindingFlags.DeclaredOnly Or BindingFlags.IgnoreCase)
            If f Is Nothing Then f = t.GetField("_" & name, Any Or BindingFlags.DeclaredOnly Or BindingFlags.IgnoreCase)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(o.GetType().Name, name)
    End Function

    ''' <summary>Calls a method of o by name (the handlers the program reaches through its controls' events).</summary>
    Public Function Invoke(o As Object, name As String, ParamArray args() As Object) As Object
        Dim t = o.GetType()
        Do While t IsNot Nothing
            Dim m = t.GetMethods(Any Or BindingFlags.DeclaredOnly).FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso x.GetParameters().Length = args.Length)
            If m IsNot Nothing Then
                Try
                    Return m.Invoke(o, args)
                Catch ex As TargetInvocationException
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            End If
            t = t.BaseType
        Loop
        Throw New MissingMethodException(o.GetType().Name, name)
    End Function

    ''' <summary>Clicks a control or tool strip item as a user does: its Click event runs the program's handler.</summary>
    Public Sub Press(o As Object)
        If TypeOf o Is ToolStripItem Then
            DirectCast(o, ToolStripItem).PerformClick()
        Else
            Invoke(o, "OnClick", EventArgs.Empty)
        End If
    End Sub

    Private Function GlobalField(name As String) As FieldInfo
        For Each t In Program.GetTypes()
            If t.IsClass AndAlso t.IsSealed AndAlso t.Namespace = "PRINEREX" Then
                Dim f = t.GetField(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.IgnoreCase)
                If f IsNot Nothing Then Return f
            End If
        Next
        Throw New MissingFieldException("PRINEREX module", name)
    End Function

    ''' <summary>A variable of the program's modules (Module1, modGlobalVariables, ...).</summary>
    Public Function GlobalValue(name As String) As Object
        Return GlobalField(name).GetValue(Nothing)
    End Function

End Module

''' <summary>
''' The program started as the host (005_PRINEREX/host) starts it: frmMainNET docked in a window, an
''' unregistered copy, the Sample account of the fixture and the accounts file's list, the menus and the
''' bank rec (or ACH) ribbon.
''' Everything here runs on the UI thread.
''' </summary>
Public NotInheritable Class Host
    Implements IDisposable

    Public ReadOnly Window As Form
    Public ReadOnly Main As Global.PRINEREX.frmMainNET
    Public ReadOnly Commands As New List(Of String)

    Private Sub New(db As SqlFixture, account As String, ach As Boolean)
        Window = New Form With {.Text = "PRINEREX - " & account, .Width = 1280, .Height = 860}
        Main = New Global.PRINEREX.frmMainNET With {.Dock = DockStyle.Fill}
        AddHandler Main.frmMainEvent2, Sub(seq As Integer, command As String, report As String) Commands.Add(command)
        Window.Controls.Add(Main)
        Window.Show()
        Main.PassLicenseInfo(False, 0, 0, 0, 0, 0, "", "", 0, 0)
        Main.PassAccountLoaded(True, 0)
        Main.VB6UACVariables("Admin")
        Main.LoginName("admin")
        ' Bank rec is product 1; ACH is product 2 transmitting with ACH (the host's two starts).
        Main.frmMaingetconnections(account, db.DataDir, db.AccountsBrd, If(ach, 2, 1), ach, 600)
        Main.PopulateAccounts(db.AccountsBrd)
        Main.updatemenus()
        If ach Then Main.BuildACHRibbonBar() Else Main.BuildBankRecRibbonBar()
        Application.DoEvents()
    End Sub

    ''' <summary>Starts the program on the UI thread; the message list starts empty.</summary>
    Public Shared Function Start(db As SqlFixture, Optional account As String = "Sample", Optional ach As Boolean = False) As Host
        Ui.Reset()
        Return Ui.Run(Function() New Host(db, account, ach))
    End Function

    ''' <summary>Clicks a ribbon tool of frmMainNET by its key (on the UI thread).</summary>
    Public Sub Tool(key As String)
        Member(Main, "UltraToolbarsManager1").Tools(key).PerformClick()
    End Sub

    ''' <summary>The reports control (frmrpts) inside frmMainNET.</summary>
    Public ReadOnly Property Reports As Global.PRINEREX.InteropUserControl
        Get
            Return DirectCast(Member(Main, "frmrpts"), Global.PRINEREX.InteropUserControl)
        End Get
    End Property

    ''' <summary>Chooses a report in Combo1 for the dates given and clicks Run.</summary>
    Public Sub RunReport(name As String, Optional from As Date = #1/1/2026#, Optional until As Date = #12/31/2026#)
        Dim r = Reports
        Member(r, "Combo1").Text = name
        Member(r, "UltraDateTimeEditorFrom").Value = from
        Member(r, "UltraDateTimeEditorTo").Value = until
        Press(Member(r, "cmdRun"))
    End Sub

    ''' <summary>Selects the grid rows whose column has the value.</summary>
    Public Shared Sub SelectRows(grid As Object, column As String, value As Object)
        For Each row In grid.Rows
            If Not TypeOf row Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Object.Equals(Convert.ToString(row.Cells(column).Value), Convert.ToString(value)) Then row.Selected = True
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub()
                   Ui.DisposeForms()
                   Window.Close()
                   Window.Dispose()
               End Sub)
    End Sub
End Class
