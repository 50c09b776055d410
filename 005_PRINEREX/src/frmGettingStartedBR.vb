''' <summary>
''' Bank Reconciliation getting-started page, hosted in the right panel of frmMainNET. Each explorer item raises
''' frmGettingStartedEvent with the item name frmMainNET.GettingStartedEventHandler handles.
''' </summary>
Public Class frmGettingStartedBR
    Inherits frmGettingStartedPage

    Friend BRGETTINGSTARTEDEXPLORERBAR As New ListBox
    Friend chkDisplayHomePage As New CheckBox

    Public Sub New()
        Build("frmGettingStartedBR", "Getting Started - Bank Reconciliation", BRGETTINGSTARTEDEXPLORERBAR, chkDisplayHomePage, {{"Watch the bank reconciliation video", "SHOWBRVIDEO"}, {"Import sites and merchant accounts", "ImportSitesMerchantAccounts"}, {"Use SQL Server", "SQLWIZARD"}, {"Go to the home page", "ShowHome"}})
    End Sub

    Public Sub FillBRGettingStartedExplorerBar()
        FillExplorer()
    End Sub
End Class
