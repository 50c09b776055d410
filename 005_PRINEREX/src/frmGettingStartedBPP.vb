''' <summary>
''' Positive Pay getting-started page, hosted in the right panel of frmMainNET. Each explorer item raises
''' frmGettingStartedEvent with the item name frmMainNET.GettingStartedEventHandler handles.
''' </summary>
Public Class frmGettingStartedBPP
    Inherits frmGettingStartedPage

    Friend BPPGETTINGSTARTEDEXPLORERBAR As New ListBox
    Friend chkDisplayHomePagePosPay As New CheckBox

    Public Sub New()
        Build("frmGettingStartedBPP", "Getting Started - Positive Pay", BPPGETTINGSTARTEDEXPLORERBAR, chkDisplayHomePagePosPay, {{"Watch the positive pay video", "SHOWBPPVIDEO"}, {"Create and transmit a file", "SHOW_TRANSMIT"}, {"Use SQL Server", "SQLWIZARD"}, {"Go to the home page", "ShowHome"}})
    End Sub

    Public Sub FillBPPGettingStartedExplorerBar()
        FillExplorer()
    End Sub
End Class
