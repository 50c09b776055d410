''' <summary>The host's start and the account connect (GetConnections).</summary>
Public Class StartTests
    Implements IClassFixture(Of SqlFixture)

    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    <Fact>
    Public Sub BothComClassControlsAreCreatedUnderTheDisplay()
        Ui.Run(Sub()
                   ' Both controls are created and disposed inside the same Run call.
                   Using main As New Global.PRINEREX.frmMainNET, reports As New Global.PRINEREX.InteropUserControl
                       ' After construction, the main form's frmrpts member must already be an
                       ' InteropUserControl.
                       Assert.IsType(Of Global.PRINEREX.InteropUserControl)(Member(main, "frmrpts"))
                       Assert.NotEmpty(main.Controls)
                       Assert.NotNull(reports.UltraGrid1)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub StartConnectsTheSampleAccountOnSqlServerAndLoadsItsReportsAndPeriod()
        Using p = Host.Start(db)
            Ui.AssertNoError()
            ' The test expects 2 here after starting against the SQL Server sample account.
            Assert.Equal(2, CInt(GlobalValue("intDatabase")))
            Ui.Run(Sub()
                       Dim home As SqlConnection = GlobalValue("cnnhome")
                       Assert.Equal(ConnectionState.Open, home.State)
                       Assert.Equal("Sample", home.Database)
                       ' The current period comes from tbllngperiod of the catalog.
                       Assert.Equal(12, CInt(GlobalValue("lngperiod")))
                       Assert.Equal(#12/31/2026#, CDate(GlobalValue("dtMonth")).Date)
                       Dim reports As ComboBox = Member(p.Reports, "Combo1")
                       Assert.Contains("All Records", reports.Items.Cast(Of Object).Select(Function(x) CStr(x)))
                       Assert.Equal("Sample", CStr(GlobalValue("straccountnamelabel")))
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AnAccountNotInTheAccountListIsRefusedWithTheReenterMessage()
        ' "Nowhere" is not in the account list, so the start shows a refusal message, matched here
        ' by one fragment, and still raises no error.
        Using p = Host.Start(db, "Nowhere")
            Assert.Contains(Ui.Messages, Function(m) m.Contains("see an updated account list"))
            Ui.AssertNoError()
        End Using
    End Sub
End Class
