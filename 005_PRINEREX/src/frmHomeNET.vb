''' <summary>
''' Home page of the program. Hosted in the right panel of frmMainNET; each button raises frmTransmitNET2 with an
''' action name the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmHomeNET
    Inherits frmButtonPage

    Public Sub New()
        MyBase.New("frmHomeNET", "Home", {{"ACH Home", "SWITCHACCOUNTSACH", ""}, {"Positive Pay Home", "SWITCHACCOUNTSBPP", ""}, {"Bank Reconciliation Home", "SWITCHACCOUNTSBR", ""}})
    End Sub
End Class
