''' <summary>
''' Welcome page: choose a product and open its sample account, or the utilities. Hosted in the right panel of frmMainNET; each button raises frmTransmitNET2 with an
''' action name the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmWelcome3
    Inherits frmButtonPage

    Public Sub New()
        MyBase.New("frmWelcome3", "Welcome", {{"ACH Universal", "SWITCHACCOUNTSACH", "SAMPLE"}, {"Bank Positive Pay", "SWITCHACCOUNTSBPP", "SAMPLE"}, {"Bank Reconciliation", "SWITCHACCOUNTSBR", "SAMPLE"}, {"Use an Existing Account", "UseExistingFromWelcome", ""}, {"Utilities", "Welcomeutilities11", ""}})
    End Sub
End Class
