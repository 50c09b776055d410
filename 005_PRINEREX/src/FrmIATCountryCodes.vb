''' <summary>
''' ISO country codes (for IAT entries), from the ISO data of the .NET region tables.
''' </summary>
Public Class FrmIATCountryCodes
    Inherits frmGridList

    Public Sub New()
        MyBase.New("FrmIATCountryCodes", "IAT Country Codes", New Size(460, 520))
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub FrmIATCountryCodes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dgvList.DataSource = RegionCodes("Country", Function(ri) ri.TwoLetterISORegionName, Function(ri) ri.EnglishName)
    End Sub
End Class
