''' <summary>
''' Home page of an account that uses both bank reconciliation and positive pay. Hosted in the right panel of frmMainNET; each button raises frmTransmitNET2 with an
''' action name the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmHomeBRBPP
    Inherits frmButtonPage

    Public Sub New()
        MyBase.New("frmHomeBRBPP", "Bank Reconciliation and Positive Pay", {{"Import Bank", "BRIMPORTBANK", ""}, {"Import GL", "BRIMPORTGL", ""}, {"Manual Matching", "BRSHOWNETMATCH", ""}, {"Matching Options", "BRMATCHOPTIONS", ""}, {"Import Check Issues", "BPPIMPORTGL", ""}, {"Create and Transmit File", "BPPTRANSMIT", ""}, {"Setup", "MODIFYSETTINGS", ""}})
    End Sub
End Class
