''' <summary>
''' Bank reconciliation home page, hosted in the right panel of frmMainNET. Its buttons and
''' explorer list raise frmTransmitNET2 with the action names the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmHomeBR
    Inherits frmExplorerHome

    Friend BREXPLORERBAR As New ListBox
    Friend cmdBRImportBank As New Button
    Friend cmdBRImportGL As New Button
    Friend cmdBRMatch As New Button
    Friend cmdBRSetup As New Button
    Friend cmdBRHomeHelp As New Button

    Public Sub New()
        Me.SuspendLayout()
        Dim buttons() As Button = {cmdBRImportBank, cmdBRImportGL, cmdBRMatch, cmdBRSetup, cmdBRHomeHelp}
        Build("frmHomeBR", "Bank Reconciliation Home", BREXPLORERBAR, {{"Import Bank", "BRIMPORTBANK"}, {"Import GL", "BRIMPORTGL"},
            {"Manual Matching", "BRSHOWNETMATCH"}, {"Matching Options", "BRMATCHOPTIONS"}, {"Setup", "MODIFYSETTINGS"}, {"Video", "SHOWBRVIDEO"}},
            buttons, {"BRIMPORTBANK", "BRIMPORTGL", "BRSHOWNETMATCH", "MODIFYSETTINGS", "SHOWBRVIDEO"})
        AddTileButtons(buttons, {"Import Bank", "Import GL", "Match", "Setup", "Help"})
        Me.Controls.Add(SplitContainer1)
        Me.ResumeLayout(False)
    End Sub

    Public Sub BRFILLEXPLORERBAR()
        FillExplorer()
    End Sub
End Class
