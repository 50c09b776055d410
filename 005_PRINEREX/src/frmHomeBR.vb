''' <summary>
''' Bank reconciliation home page, hosted in the right panel of frmMainNET. Its buttons and
''' explorer list raise frmTransmitNET2 with the action names the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmHomeBR
    Inherits System.Windows.Forms.Form

    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend WithEvents SplitContainer1 As New SplitContainer
    Friend WithEvents BREXPLORERBAR As New ListBox
    Friend UltraLabel2 As New Label
    Friend WithEvents cmdBRImportBank As New Button
    Friend WithEvents cmdBRImportGL As New Button
    Friend WithEvents cmdBRMatch As New Button
    Friend WithEvents cmdBRSetup As New Button
    Friend WithEvents cmdBRHomeHelp As New Button

    Private ReadOnly strExplorerItems(,) As String = {{"Import Bank", "BRIMPORTBANK"}, {"Import GL", "BRIMPORTGL"},
        {"Manual Matching", "BRSHOWNETMATCH"}, {"Matching Options", "BRMATCHOPTIONS"}, {"Setup", "MODIFYSETTINGS"}, {"Video", "SHOWBRVIDEO"}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmHomeBR"
        Me.Text = "Bank Reconciliation Home"
        Me.BackColor = Color.White
        SplitContainer1.Size = New Size(1000, 700)
        SplitContainer1.SplitterDistance = 200
        SplitContainer1.Dock = DockStyle.Fill
        BREXPLORERBAR.Dock = DockStyle.Fill
        SplitContainer1.Panel1.Controls.Add(BREXPLORERBAR)
        UltraLabel2.SetBounds(30, 20, 600, 30)
        UltraLabel2.Font = New Font("Segoe UI", 14)
        cmdBRImportBank.SetBounds(30, 90, 180, 120) : cmdBRImportBank.Text = "Import Bank"
        cmdBRImportGL.SetBounds(260, 90, 180, 120) : cmdBRImportGL.Text = "Import GL"
        cmdBRMatch.SetBounds(145, 315, 180, 120) : cmdBRMatch.Text = "Match"
        cmdBRSetup.SetBounds(30, 460, 130, 40) : cmdBRSetup.Text = "Setup"
        cmdBRHomeHelp.SetBounds(300, 460, 130, 40) : cmdBRHomeHelp.Text = "Help"
        SplitContainer1.Panel2.Controls.AddRange(New Control() {UltraLabel2, cmdBRImportBank, cmdBRImportGL, cmdBRMatch, cmdBRSetup, cmdBRHomeHelp})
        Me.Controls.Add(SplitContainer1)
        Me.ResumeLayout(False)
    End Sub

    Public Sub BRFILLEXPLORERBAR()
        BREXPLORERBAR.Items.Clear()
        For i As Integer = 0 To strExplorerItems.GetUpperBound(0)
            BREXPLORERBAR.Items.Add(strExplorerItems(i, 0))
        Next
    End Sub

    Private Sub BREXPLORERBAR_DoubleClick(sender As Object, e As EventArgs) Handles BREXPLORERBAR.DoubleClick
        If BREXPLORERBAR.SelectedIndex < 0 Then Exit Sub
        RaiseEvent frmTransmitNET2(0, strExplorerItems(BREXPLORERBAR.SelectedIndex, 1), "")
    End Sub

    Private Sub cmd_Click(sender As Object, e As EventArgs) Handles cmdBRImportBank.Click, cmdBRImportGL.Click, cmdBRMatch.Click, cmdBRSetup.Click, cmdBRHomeHelp.Click
        Try
            Dim strAction As String = ""
            Select Case True
                Case sender Is cmdBRImportBank : strAction = "BRIMPORTBANK"
                Case sender Is cmdBRImportGL : strAction = "BRIMPORTGL"
                Case sender Is cmdBRMatch : strAction = "BRSHOWNETMATCH"
                Case sender Is cmdBRSetup : strAction = "MODIFYSETTINGS"
                Case sender Is cmdBRHomeHelp : strAction = "SHOWBRVIDEO"
            End Select
            RaiseEvent frmTransmitNET2(0, strAction, "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBR.cmd_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
