''' <summary>
''' ACH home page, hosted in the right panel of frmMainNET. Its buttons and explorer list raise
''' frmTransmitNET2 with the action names the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmHomeACH
    Inherits System.Windows.Forms.Form

    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend WithEvents SplitContainer1 As New SplitContainer
    Friend WithEvents ACHEXPLORERBAR As New ListBox
    Friend UltraLabel2 As New Label
    Friend WithEvents cmdACHImport As New Button
    Friend WithEvents cmdACHSetup As New Button
    Friend WithEvents cmdACHCREATEFILE As New Button
    Friend WithEvents cmdACHADD As New Button
    Friend WithEvents cmdACHHomeHelp As New Button
    Friend WithEvents cmdHomeQBOE As New Button
    Friend lblGettingStarted2 As New Label
    Friend WithEvents cmdQBLogo2 As New Button
    Friend WithEvents cmdQBOLogo2 As New Button
    Friend WithEvents cmdExcelLogo2 As New Button
    Friend WithEvents cmdCanadianLogo2 As New Button
    Friend WithEvents cmdGettingStartedSetupCall As New Button
    Friend lblQBGettingStarted As New Label
    Friend lblQBOGettingStarted2 As New Label
    Friend lblExcelGettingStarted As New Label
    Friend lblGettingStartedSetupCall As New Label
    Friend lblGettingStartedCanadian As New Label

    ' Explorer items: caption and the router action each raises.
    Private ReadOnly strExplorerItems(,) As String = {{"Import ACH Records", "ACHIMPORT"}, {"Add ACH Record", "MNUEDITACHADDRECORD"},
        {"Create ACH File", "ACHTRANS"}, {"Change File Location", "CHANGELOCATION"}, {"View Last File Created", "LASTFILECREATED"},
        {"ACH Setup", "MODIFYSETTINGS"}, {"Getting Started", "RETURN_2_QUICK_START_ACH"}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmHomeACH"
        Me.Text = "ACH Home"
        Me.BackColor = Color.White
        SplitContainer1.Size = New Size(1000, 700)
        SplitContainer1.SplitterDistance = 200
        SplitContainer1.Dock = DockStyle.Fill
        ACHEXPLORERBAR.Dock = DockStyle.Fill
        SplitContainer1.Panel1.Controls.Add(ACHEXPLORERBAR)
        UltraLabel2.SetBounds(30, 20, 600, 30)
        UltraLabel2.Font = New Font("Segoe UI", 14)
        Dim x As Integer = 30
        For Each b As Button In New Button() {cmdACHImport, cmdACHADD, cmdACHCREATEFILE, cmdACHSetup, cmdACHHomeHelp, cmdHomeQBOE}
            b.SetBounds(x, 90, 130, 60)
            x += 140
        Next
        cmdACHImport.Text = "Import" : cmdACHADD.Text = "Add Record" : cmdACHCREATEFILE.Text = "Create ACH File"
        cmdACHSetup.Text = "Setup" : cmdACHHomeHelp.Text = "Help" : cmdHomeQBOE.Text = "QuickBooks Online"
        lblGettingStarted2.SetBounds(30, 180, 400, 20) : lblGettingStarted2.Text = "Getting Started"
        Dim y As Integer = 210
        For Each p As Object() In New Object()() {New Object() {cmdQBLogo2, lblQBGettingStarted, "QuickBooks Desktop"},
            New Object() {cmdQBOLogo2, lblQBOGettingStarted2, "QuickBooks Online"}, New Object() {cmdExcelLogo2, lblExcelGettingStarted, "Excel / CSV import"},
            New Object() {cmdCanadianLogo2, lblGettingStartedCanadian, "Canadian EFT (CPA 005)"}, New Object() {cmdGettingStartedSetupCall, lblGettingStartedSetupCall, "Schedule a Setup Call (free)"}}
            Dim b As Button = p(0), l As Label = p(1)
            b.SetBounds(30, y, 60, 30) : b.Text = "Go" : b.Visible = False
            l.SetBounds(100, y, 400, 30) : l.Text = p(2) : l.Visible = False
            y += 40
        Next
        lblGettingStarted2.Visible = False
        SplitContainer1.Panel2.Controls.AddRange(New Control() {UltraLabel2, cmdACHImport, cmdACHADD, cmdACHCREATEFILE, cmdACHSetup, cmdACHHomeHelp, cmdHomeQBOE,
            lblGettingStarted2, cmdQBLogo2, lblQBGettingStarted, cmdQBOLogo2, lblQBOGettingStarted2, cmdExcelLogo2, lblExcelGettingStarted,
            cmdCanadianLogo2, lblGettingStartedCanadian, cmdGettingStartedSetupCall, lblGettingStartedSetupCall})
        Me.Controls.Add(SplitContainer1)
        Me.ResumeLayout(False)
    End Sub

    Public Sub FillExplorerBar()
        ACHEXPLORERBAR.Items.Clear()
        For i As Integer = 0 To strExplorerItems.GetUpperBound(0)
            ACHEXPLORERBAR.Items.Add(strExplorerItems(i, 0))
        Next
        UpdateCanda_US()
    End Sub

    ''' <summary>Shows ACH or EFT wording as bolCanada_US says.</summary>
    Public Sub UpdateCanda_US()
        Dim strFile As String = If(bolCanada_US, "EFT", "ACH")
        cmdACHCREATEFILE.Text = "Create " & strFile & " File"
        For i As Integer = 0 To ACHEXPLORERBAR.Items.Count - 1
            ACHEXPLORERBAR.Items(i) = strExplorerItems(i, 0).Replace("ACH", strFile)
        Next
    End Sub

    Private Sub ACHEXPLORERBAR_DoubleClick(sender As Object, e As EventArgs) Handles ACHEXPLORERBAR.DoubleClick
        If ACHEXPLORERBAR.SelectedIndex < 0 Then Exit Sub
        RaiseEvent frmTransmitNET2(0, strExplorerItems(ACHEXPLORERBAR.SelectedIndex, 1), "")
    End Sub

    Private Sub cmd_Click(sender As Object, e As EventArgs) Handles cmdACHImport.Click, cmdACHADD.Click, cmdACHCREATEFILE.Click, cmdACHSetup.Click,
        cmdACHHomeHelp.Click, cmdHomeQBOE.Click, cmdQBLogo2.Click, cmdQBOLogo2.Click, cmdExcelLogo2.Click, cmdCanadianLogo2.Click, cmdGettingStartedSetupCall.Click
        Try
            Dim strAction As String = ""
            Select Case True
                Case sender Is cmdACHImport, sender Is cmdExcelLogo2 : strAction = "ACHIMPORT"
                Case sender Is cmdACHADD : strAction = "MNUEDITACHADDRECORD"
                Case sender Is cmdACHCREATEFILE : strAction = "ACHTRANS"
                Case sender Is cmdACHSetup : strAction = "MODIFYSETTINGS"
                Case sender Is cmdACHHomeHelp : strAction = "SHOWACHVIDEO"
                Case sender Is cmdHomeQBOE, sender Is cmdQBOLogo2 : strAction = "DisplayQBOE"
                Case sender Is cmdQBLogo2 : strAction = "GF_QB"
                Case sender Is cmdCanadianLogo2 : strAction = "CanadianHome"
                Case sender Is cmdGettingStartedSetupCall : strAction = "RETURN_2_QUICK_START_ACH"
            End Select
            RaiseEvent frmTransmitNET2(0, strAction, "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeACH.cmd_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
