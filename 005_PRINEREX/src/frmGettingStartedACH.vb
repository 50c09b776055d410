''' <summary>
''' ACH getting-started page, hosted in the right panel of frmMainNET. Each explorer item raises
''' frmGettingStartedEvent with the item name frmMainNET.GettingStartedEventHandler handles.
''' </summary>
Public Class frmGettingStartedACH
    Inherits System.Windows.Forms.Form

    Public Event frmGettingStartedEvent(ByVal strGettingStartedItem As String)

    Friend WithEvents ACHGETTINGSTARTEDEXPLORERBAR As New ListBox
    Friend lblAccountName As New Label
    Friend WithEvents chkDisplayHomePageACH As New CheckBox

    Private ReadOnly strExplorerItems(,) As String = {{"Watch the ACH video", "SHOWACHVIDEO"}, {"Create and transmit a file", "SHOW_TRANSMIT"}, {"Use SQL Server", "SQLWIZARD"}, {"Go to the home page", "ShowHome"}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmGettingStartedACH"
        Me.Text = "Getting Started - ACH"
        Me.BackColor = Color.White
        lblAccountName.SetBounds(20, 10, 600, 24)
        ACHGETTINGSTARTEDEXPLORERBAR.SetBounds(20, 40, 400, 300)
        chkDisplayHomePageACH.SetBounds(20, 350, 400, 24)
        chkDisplayHomePageACH.Text = "Display the home page at start instead of this page"
        Me.Controls.AddRange(New Control() {lblAccountName, ACHGETTINGSTARTEDEXPLORERBAR, chkDisplayHomePageACH})
        Me.ResumeLayout(False)
    End Sub

    Public Sub FillACHGettingStartedExplorerBar()
        ACHGETTINGSTARTEDEXPLORERBAR.Items.Clear()
        For i As Integer = 0 To strExplorerItems.GetUpperBound(0)
            ACHGETTINGSTARTEDEXPLORERBAR.Items.Add(strExplorerItems(i, 0))
        Next
    End Sub

    Private Sub ACHGETTINGSTARTEDEXPLORERBAR_DoubleClick(sender As Object, e As EventArgs) Handles ACHGETTINGSTARTEDEXPLORERBAR.DoubleClick
        If ACHGETTINGSTARTEDEXPLORERBAR.SelectedIndex < 0 Then Exit Sub
        RaiseEvent frmGettingStartedEvent(strExplorerItems(ACHGETTINGSTARTEDEXPLORERBAR.SelectedIndex, 1))
    End Sub

    ''' <summary>Checked means the home page is shown instead of getting started.</summary>
    Private Sub chkDisplayHomePageACH_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayHomePageACH.CheckedChanged
        bolShowGettingStarted = Not chkDisplayHomePageACH.Checked
    End Sub
End Class
