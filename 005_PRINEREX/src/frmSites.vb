''' <summary>
''' The sites (and site account numbers) the account's records carry, with their record counts and totals.
''' </summary>
Public Class frmSites
    Inherits frmGridList

    Public Sub New()
        MyBase.New("frmSites", "Sites", New Size(700, 450), "SELECT Site, SiteAN, COUNT(*) AS Records, SUM(Amount) AS Total FROM tblmasterboth GROUP BY Site, SiteAN ORDER BY Site, SiteAN")
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
