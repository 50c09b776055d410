''' <summary>
''' The site filter beside the totals: FillBankGrid and FillGLGrid add the cmbSite parameter while
''' bolSiteClicked is set.
''' </summary>
Partial Class frmManualMatchingNET

    Private Sub cmdFilterSites_Click(sender As Object, e As EventArgs) Handles cmdFilterSites.Click
        bolSiteClicked = True
        RefreshGrids()
    End Sub

    Private Sub cmdFilterSitesClear_Click(sender As Object, e As EventArgs) Handles cmdFilterSitesClear.Click
        bolSiteClicked = False
        cmbSite.Text = ""
        RefreshGrids()
    End Sub

End Class
