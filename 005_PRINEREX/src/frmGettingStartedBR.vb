''' <summary>
''' Bank Reconciliation getting-started page, hosted in the right panel of frmMainNET. Each explorer item raises
''' frmGettingStartedEvent with the item name frmMainNET.GettingStartedEventHandler handles.
''' </summary>
Public Class frmGettingStartedBR
    Inherits System.Windows.Forms.Form

    Public Event frmGettingStartedEvent(ByVal strGettingStartedItem As String)

    Friend WithEvents BRGETTINGSTARTEDEXPLORERBAR As New ListBox
    Friend lblAccountName As New Label
    Friend WithEvents chkDisplayHomePage As New CheckBox

    Private ReadOnly strExplorerItems(,) As String = {{"Watch the bank reconciliation video", "SHOWBRVIDEO"}, {"Import sites and merchant accounts", "ImportSitesMerchantAccounts"}, {"Use SQL Server", "SQLWIZARD"}, {"Go to the home page", "ShowHome"}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmGettingStartedBR"
        Me.Text = "Getting Started - Bank Reconciliation"
        Me.BackColor = Color.White
        lblAccountName.SetBounds(20, 10, 600, 24)
        BRGETTINGSTARTEDEXPLORERBAR.SetBounds(20, 40, 400, 300)
        chkDisplayHomePage.SetBounds(20, 350, 400, 24)
        chkDisplayHomePage.Text = "Display the home page at start instead of this page"
        Me.Controls.AddRange(New Control() {lblAccountName, BRGETTINGSTARTEDEXPLORERBAR, chkDisplayHomePage})
        Me.ResumeLayout(False)
    End Sub

    Public Sub FillBRGettingStartedExplorerBar()
        BRGETTINGSTARTEDEXPLORERBAR.Items.Clear()
        For i As Integer = 0 To strExplorerItems.GetUpperBound(0)
            BRGETTINGSTARTEDEXPLORERBAR.Items.Add(strExplorerItems(i, 0))
        Next
    End Sub

    Private Sub BRGETTINGSTARTEDEXPLORERBAR_DoubleClick(sender As Object, e As EventArgs) Handles BRGETTINGSTARTEDEXPLORERBAR.DoubleClick
        If BRGETTINGSTARTEDEXPLORERBAR.SelectedIndex < 0 Then Exit Sub
        RaiseEvent frmGettingStartedEvent(strExplorerItems(BRGETTINGSTARTEDEXPLORERBAR.SelectedIndex, 1))
    End Sub

    ''' <summary>Checked means the home page is shown instead of getting started.</summary>
    Private Sub chkDisplayHomePage_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayHomePage.CheckedChanged
        bolShowGettingStarted = Not chkDisplayHomePage.Checked
    End Sub
End Class
