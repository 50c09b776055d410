' The start. The outside desktop program that creates and drives frmMainNET is not part of this
' project; this does its part and no more: it docks frmMainNET in a window, hands it the licence
' state of an unregistered copy, the account and its folders and the accounts file's list, builds
' the menus and the ribbon, and writes every command the control sends back (frmMainEvent2) to the
' console.
'
'   PRINEREX.Host.exe [--account Sample] [--data DIR] [--accounts DIR/accounts.brd]
'                     [--mode 1|2] [--transmitting] [--timeout 600] [--role Admin] [--login NAME]
Module Program

    <STAThread>
    Sub Main(args As String())
        Dim account = Setting(args, "--account", "Sample")
        Dim dataDir = Setting(args, "--data", Path.Combine(Environment.CurrentDirectory, "data"))
        Dim accountsBrd = Setting(args, "--accounts", Path.Combine(dataDir, "accounts.brd"))
        ' The program appends its folder names to this one directly.
        If Not dataDir.EndsWith(Path.DirectorySeparatorChar) Then dataDir &= Path.DirectorySeparatorChar
        Dim mode = CInt(Setting(args, "--mode", "1"))
        Dim achOrPosPay = Array.IndexOf(args, "--transmitting") >= 0

        Application.EnableVisualStyles()
        Dim window As New Form With {.Text = "PRINEREX - " & account, .Width = 1280, .Height = 860}
        Dim main As New Global.PRINEREX.frmMainNET With {.Dock = DockStyle.Fill}
        AddHandler main.frmMainEvent2, Sub(seq As Integer, command As String, report As String)
                                           Console.WriteLine("frmMainEvent2" & vbTab & seq & vbTab & command & vbTab & report)
                                       End Sub
        window.Controls.Add(main)

        ' An unregistered copy: not licensed, every level 0, no registration id or password.
        main.PassLicenseInfo(False, 0, 0, 0, 0, 0, "", "", 0, 0)
        main.PassAccountLoaded(True, 0)
        main.VB6UACVariables(Setting(args, "--role", "Admin"))
        main.LoginName(Setting(args, "--login", Environment.UserName))
        main.frmMaingetconnections(account, dataDir, accountsBrd, mode, achOrPosPay, CInt(Setting(args, "--timeout", "600")))
        ' The explorer bar's Accounts group lists the accounts file's accounts.
        main.PopulateAccounts(accountsBrd)
        main.updatemenus()
        ' The ribbon of the product: 1 is bank rec; 2 is ACH when transmitting, else positive pay.
        If mode = 1 Then
            main.BuildBankRecRibbonBar()
        ElseIf achOrPosPay Then
            main.BuildACHRibbonBar()
        Else
            main.BuildBPPRibbonBar()
        End If

        Application.Run(window)
    End Sub

    ''' <summary>The value after a command-line option, else the default.</summary>
    Private Function Setting(args As String(), name As String, fallback As String) As String
        Dim i = Array.IndexOf(args, name)
        Return If(i >= 0 AndAlso i + 1 < args.Length, args(i + 1), fallback)
    End Function

End Module
