''' <summary>
''' ACH getting-started page, hosted in the right panel of frmMainNET. Each explorer item raises
''' frmGettingStartedEvent with the item name frmMainNET.GettingStartedEventHandler handles.
''' </summary>
Public Class frmGettingStartedACH
    Inherits frmGettingStartedPage

    Friend ACHGETTINGSTARTEDEXPLORERBAR As New ListBox
    Friend chkDisplayHomePageACH As New CheckBox

    Public Sub New()
        Build("frmGettingStartedACH", "Getting Started - ACH", ACHGETTINGSTARTEDEXPLORERBAR, chkDisplayHomePageACH, {{"Watch the ACH video", "SHOWACHVIDEO"}, {"Create and transmit a file", "SHOW_TRANSMIT"}, {"Use SQL Server", "SQLWIZARD"}, {"Go to the home page", "ShowHome"}})
    End Sub

    Public Sub FillACHGettingStartedExplorerBar()
        FillExplorer()
    End Sub
End Class
