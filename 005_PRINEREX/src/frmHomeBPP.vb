''' <summary>
''' Bank positive pay home page, hosted in the right panel of frmMainNET. Its buttons and
''' explorer list raise frmTransmitNET2 with the action names the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmHomeBPP
    Inherits frmExplorerHome

    Friend BPPEXPLORERBAR As New ListBox
    Friend cmdBPPImportGL As New Button
    Friend cmdBPPTransmit As New Button
    Friend cmdBPPReports As New Button
    Friend cmdBPPSetup As New Button
    Friend cmdBPPHomeHelp As New Button

    Public Sub New()
        Me.SuspendLayout()
        Dim buttons() As Button = {cmdBPPImportGL, cmdBPPTransmit, cmdBPPReports, cmdBPPSetup, cmdBPPHomeHelp}
        Build("frmHomeBPP", "Positive Pay Home", BPPEXPLORERBAR, {{"Import Check Issues", "BPPIMPORTGL"}, {"Create and Transmit File", "BPPTRANSMIT"},
            {"Change File Location", "CHANGELOCATION"}, {"View Last File Created", "LASTFILECREATED"}, {"Setup", "MODIFYSETTINGS"}, {"Video", "SHOWBPPVIDEO"}},
            buttons, {"BPPIMPORTGL", "BPPTRANSMIT", "LASTFILECREATED", "MODIFYSETTINGS", "SHOWBPPVIDEO"})
        AddTileButtons(buttons, {"Import Check Issues", "Create File", "Last File Created", "Setup", "Help"})
        Me.Controls.Add(SplitContainer1)
        Me.ResumeLayout(False)
    End Sub

    Public Sub BPPFILLEXPLORERBAR()
        FillExplorer()
    End Sub
End Class
