''' <summary>
''' The options window frmMainNET opens as UltraResources7 (frmOptionsNet30) is frmOptionsNET2.
''' </summary>
Public Class UltraResources7
    Inherits frmOptionsNET2
End Class
