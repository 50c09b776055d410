''' <summary>
''' Utilities page: the free conversion and listing tools. Hosted in the right panel of frmMainNET; each button raises frmTransmitNET2 with an
''' action name the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmWelcomeUtilities
    Inherits frmButtonPage

    Public Sub New()
        MyBase.New("frmWelcomeUtilities", "Utilities", {{"ABA Listing", "ABALISTING", "SAMPLE"}, {"ACH to Excel", "ACH2EXCEL", "SAMPLE"}, {"BAI to Excel", "BAI2EXCEL", "SAMPLE"}, {"ACH Merge", "ACHMERGE", "SAMPLE"}, {"Back", "BackToWelcomeNEW", ""}})
    End Sub
End Class
