''' <summary>
''' ISO currency codes (for IAT entries), from the ISO data of the .NET region tables.
''' </summary>
Public Class frmIATCurrencyCodes
    Inherits frmGridList

    Public Sub New()
        MyBase.New("frmIATCurrencyCodes", "IAT Currency Codes", New Size(460, 520))
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frmIATCurrencyCodes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dgvList.DataSource = RegionCodes("Currency", Function(ri) ri.ISOCurrencySymbol, Function(ri) ri.CurrencyEnglishName)
    End Sub
End Class
