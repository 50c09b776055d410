''' <summary>
''' ACH home page, hosted in the right panel of frmMainNET. Its buttons and explorer list raise
''' frmTransmitNET2 with the action names the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmHomeACH
    Inherits frmExplorerHome

    Friend ACHEXPLORERBAR As New ListBox
    Friend cmdACHImport As New Button
    Friend cmdACHSetup As New Button
    Friend cmdACHCREATEFILE As New Button
    Friend cmdACHADD As New Button
    Friend cmdACHHomeHelp As New Button
    Friend cmdHomeQBOE As New Button
    Friend lblGettingStarted2 As New Label
    Friend cmdQBLogo2 As New Button
    Friend cmdQBOLogo2 As New Button
    Friend cmdExcelLogo2 As New Button
    Friend cmdCanadianLogo2 As New Button
    Friend cmdGettingStartedSetupCall As New Button
    Friend lblQBGettingStarted As New Label
    Friend lblQBOGettingStarted2 As New Label
    Friend lblExcelGettingStarted As New Label
    Friend lblGettingStartedSetupCall As New Label
    Friend lblGettingStartedCanadian As New Label

    ''' <summary>
    ''' Lays out the page: the explorer list and its actions, the six tile buttons across the top,
    ''' and a hidden getting-started block below them.
    ''' </summary>
    Public Sub New()
        Me.SuspendLayout()
        ' The button array and the action-name array both have 11 entries in the same order, so
        ' cmdExcelLogo2 shares ACHIMPORT with cmdACHImport, and cmdHomeQBOE and cmdQBOLogo2 both
        ' get DisplayQBOE; keep the two arrays in step when adding or moving a button.
        Build("frmHomeACH", "ACH Home", ACHEXPLORERBAR, {{"Import ACH Records", "ACHIMPORT"}, {"Add ACH Record", "MNUEDITACHADDRECORD"},
            {"Create ACH File", "ACHTRANS"}, {"Change File Location", "CHANGELOCATION"}, {"View Last File Created", "LASTFILECREATED"},
            {"ACH Setup", "MODIFYSETTINGS"}, {"Getting Started", "RETURN_2_QUICK_START_ACH"}},
            {cmdACHImport, cmdExcelLogo2, cmdACHADD, cmdACHCREATEFILE, cmdACHSetup, cmdACHHomeHelp, cmdHomeQBOE, cmdQBOLogo2, cmdQBLogo2, cmdCanadianLogo2, cmdGettingStartedSetupCall},
            {"ACHIMPORT", "ACHIMPORT", "MNUEDITACHADDRECORD", "ACHTRANS", "MODIFYSETTINGS", "SHOWACHVIDEO", "DisplayQBOE", "DisplayQBOE", "GF_QB", "CanadianHome", "RETURN_2_QUICK_START_ACH"})
        ' Tiles are 130 wide with a 10-pixel gap, giving left edges 30, 170, 310, 450, 590 and
        ' 730.
        Dim x As Integer = 30
        For Each b As Button In New Button() {cmdACHImport, cmdACHADD, cmdACHCREATEFILE, cmdACHSetup, cmdACHHomeHelp, cmdHomeQBOE}
            b.SetBounds(x, 90, 130, 60)
            x += 140
        Next
        cmdACHImport.Text = "Import" : cmdACHADD.Text = "Add Record" : cmdACHCREATEFILE.Text = "Create ACH File"
        cmdACHSetup.Text = "Setup" : cmdACHHomeHelp.Text = "Help" : cmdHomeQBOE.Text = "QuickBooks Online"
        lblGettingStarted2.SetBounds(30, 180, 400, 20) : lblGettingStarted2.Text = "Getting Started"
        Dim y As Integer = 210
        ' Each entry holds a button, its label and the label text; rows start at 210 and step 40,
        ' so the five rows sit at 210, 250, 290, 330 and 370.
        For Each p As Object() In New Object()() {New Object() {cmdQBLogo2, lblQBGettingStarted, "QuickBooks Desktop"},
            New Object() {cmdQBOLogo2, lblQBOGettingStarted2, "QuickBooks Online"}, New Object() {cmdExcelLogo2, lblExcelGettingStarted, "Excel / CSV import"},
            New Object() {cmdCanadianLogo2, lblGettingStartedCanadian, "Canadian EFT (CPA 005)"}, New Object() {cmdGettingStartedSetupCall, lblGettingStartedSetupCall, "Schedule a Setup Call (free)"}}
            Dim b As Button = p(0), l As Label = p(1)
            ' Both the Go button and its label start hidden, as does the heading after the loop.
            b.SetBounds(30, y, 60, 30) : b.Text = "Go" : b.Visible = False
            l.SetBounds(100, y, 400, 30) : l.Text = p(2) : l.Visible = False
            y += 40
        Next
        lblGettingStarted2.Visible = False
        ' UltraLabel2 and SplitContainer1 come from the base page; all these controls go into
        ' Panel2.
        SplitContainer1.Panel2.Controls.AddRange(New Control() {UltraLabel2, cmdACHImport, cmdACHADD, cmdACHCREATEFILE, cmdACHSetup, cmdACHHomeHelp, cmdHomeQBOE,
            lblGettingStarted2, cmdQBLogo2, lblQBGettingStarted, cmdQBOLogo2, lblQBOGettingStarted2, cmdExcelLogo2, lblExcelGettingStarted,
            cmdCanadianLogo2, lblGettingStartedCanadian, cmdGettingStartedSetupCall, lblGettingStartedSetupCall})
        Me.Controls.Add(SplitContainer1)
        Me.ResumeLayout(False)
    End Sub

    Public Sub FillExplorerBar()
        ' Wording is applied after FillExplorer so it acts on the items just loaded.
        FillExplorer()
        UpdateCanda_US()
    End Sub

    ''' <summary>Shows ACH or EFT wording as bolCanada_US says.</summary>
    Public Sub UpdateCanda_US()
        ' Rebuilds each item from its caption in strExplorerItems rather than from the current
        ' text, so switching back and forth works: "Import ACH Records" becomes "Import EFT
        ' Records" and back again, and "Getting Started" stays as it is.
        Dim strFile As String = If(bolCanada_US, "EFT", "ACH")
        cmdACHCREATEFILE.Text = "Create " & strFile & " File"
        ' The loop expects strExplorerItems to have a row for every list item.
        For i As Integer = 0 To ACHEXPLORERBAR.Items.Count - 1
            ACHEXPLORERBAR.Items(i) = strExplorerItems(i, 0).Replace("ACH", strFile)
        Next
    End Sub
End Class
