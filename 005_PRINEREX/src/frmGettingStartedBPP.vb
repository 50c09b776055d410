''' <summary>
''' Positive Pay getting-started page, hosted in the right panel of frmMainNET. Each explorer item raises
''' frmGettingStartedEvent with the item name frmMainNET.GettingStartedEventHandler handles.
''' </summary>
Public Class frmGettingStartedBPP
    Inherits System.Windows.Forms.Form

    Public Event frmGettingStartedEvent(ByVal strGettingStartedItem As String)

    Friend WithEvents BPPGETTINGSTARTEDEXPLORERBAR As New ListBox
    Friend lblAccountName As New Label
    Friend WithEvents chkDisplayHomePagePosPay As New CheckBox

    Private ReadOnly strExplorerItems(,) As String = {{"Watch the positive pay video", "SHOWBPPVIDEO"}, {"Create and transmit a file", "SHOW_TRANSMIT"}, {"Use SQL Server", "SQLWIZARD"}, {"Go to the home page", "ShowHome"}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmGettingStartedBPP"
        Me.Text = "Getting Started - Positive Pay"
        Me.BackColor = Color.White
        lblAccountName.SetBounds(20, 10, 600, 24)
        BPPGETTINGSTARTEDEXPLORERBAR.SetBounds(20, 40, 400, 300)
        chkDisplayHomePagePosPay.SetBounds(20, 350, 400, 24)
        chkDisplayHomePagePosPay.Text = "Display the home page at start instead of this page"
        Me.Controls.AddRange(New Control() {lblAccountName, BPPGETTINGSTARTEDEXPLORERBAR, chkDisplayHomePagePosPay})
        Me.ResumeLayout(False)
    End Sub

    Public Sub FillBPPGettingStartedExplorerBar()
        BPPGETTINGSTARTEDEXPLORERBAR.Items.Clear()
        For i As Integer = 0 To strExplorerItems.GetUpperBound(0)
            BPPGETTINGSTARTEDEXPLORERBAR.Items.Add(strExplorerItems(i, 0))
        Next
    End Sub

    Private Sub BPPGETTINGSTARTEDEXPLORERBAR_DoubleClick(sender As Object, e As EventArgs) Handles BPPGETTINGSTARTEDEXPLORERBAR.DoubleClick
        If BPPGETTINGSTARTEDEXPLORERBAR.SelectedIndex < 0 Then Exit Sub
        RaiseEvent frmGettingStartedEvent(strExplorerItems(BPPGETTINGSTARTEDEXPLORERBAR.SelectedIndex, 1))
    End Sub

    ''' <summary>Checked means the home page is shown instead of getting started.</summary>
    Private Sub chkDisplayHomePagePosPay_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayHomePagePosPay.CheckedChanged
        bolShowGettingStarted = Not chkDisplayHomePagePosPay.Checked
    End Sub
End Class
