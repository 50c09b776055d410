''' <summary>
''' Bank positive pay home page, hosted in the right panel of frmMainNET. Its buttons and
''' explorer list raise frmTransmitNET2 with the action names the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmHomeBPP
    Inherits System.Windows.Forms.Form

    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend WithEvents SplitContainer1 As New SplitContainer
    Friend WithEvents BPPEXPLORERBAR As New ListBox
    Friend UltraLabel2 As New Label
    Friend WithEvents cmdBPPImportGL As New Button
    Friend WithEvents cmdBPPTransmit As New Button
    Friend WithEvents cmdBPPReports As New Button
    Friend WithEvents cmdBPPSetup As New Button
    Friend WithEvents cmdBPPHomeHelp As New Button

    Private ReadOnly strExplorerItems(,) As String = {{"Import Check Issues", "BPPIMPORTGL"}, {"Create and Transmit File", "BPPTRANSMIT"},
        {"Change File Location", "CHANGELOCATION"}, {"View Last File Created", "LASTFILECREATED"}, {"Setup", "MODIFYSETTINGS"}, {"Video", "SHOWBPPVIDEO"}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmHomeBPP"
        Me.Text = "Positive Pay Home"
        Me.BackColor = Color.White
        SplitContainer1.Size = New Size(1000, 700)
        SplitContainer1.SplitterDistance = 200
        SplitContainer1.Dock = DockStyle.Fill
        BPPEXPLORERBAR.Dock = DockStyle.Fill
        SplitContainer1.Panel1.Controls.Add(BPPEXPLORERBAR)
        UltraLabel2.SetBounds(30, 20, 600, 30)
        UltraLabel2.Font = New Font("Segoe UI", 14)
        cmdBPPImportGL.SetBounds(30, 90, 180, 120) : cmdBPPImportGL.Text = "Import Check Issues"
        cmdBPPTransmit.SetBounds(260, 90, 180, 120) : cmdBPPTransmit.Text = "Create File"
        cmdBPPReports.SetBounds(145, 315, 180, 120) : cmdBPPReports.Text = "Last File Created"
        cmdBPPSetup.SetBounds(30, 460, 130, 40) : cmdBPPSetup.Text = "Setup"
        cmdBPPHomeHelp.SetBounds(300, 460, 130, 40) : cmdBPPHomeHelp.Text = "Help"
        SplitContainer1.Panel2.Controls.AddRange(New Control() {UltraLabel2, cmdBPPImportGL, cmdBPPTransmit, cmdBPPReports, cmdBPPSetup, cmdBPPHomeHelp})
        Me.Controls.Add(SplitContainer1)
        Me.ResumeLayout(False)
    End Sub

    Public Sub BPPFILLEXPLORERBAR()
        BPPEXPLORERBAR.Items.Clear()
        For i As Integer = 0 To strExplorerItems.GetUpperBound(0)
            BPPEXPLORERBAR.Items.Add(strExplorerItems(i, 0))
        Next
    End Sub

    Private Sub BPPEXPLORERBAR_DoubleClick(sender As Object, e As EventArgs) Handles BPPEXPLORERBAR.DoubleClick
        If BPPEXPLORERBAR.SelectedIndex < 0 Then Exit Sub
        RaiseEvent frmTransmitNET2(0, strExplorerItems(BPPEXPLORERBAR.SelectedIndex, 1), "")
    End Sub

    Private Sub cmd_Click(sender As Object, e As EventArgs) Handles cmdBPPImportGL.Click, cmdBPPTransmit.Click, cmdBPPReports.Click, cmdBPPSetup.Click, cmdBPPHomeHelp.Click
        Try
            Dim strAction As String = ""
            Select Case True
                Case sender Is cmdBPPImportGL : strAction = "BPPIMPORTGL"
                Case sender Is cmdBPPTransmit : strAction = "BPPTRANSMIT"
                Case sender Is cmdBPPReports : strAction = "LASTFILECREATED"
                Case sender Is cmdBPPSetup : strAction = "MODIFYSETTINGS"
                Case sender Is cmdBPPHomeHelp : strAction = "SHOWBPPVIDEO"
            End Select
            RaiseEvent frmTransmitNET2(0, strAction, "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBPP.cmd_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
