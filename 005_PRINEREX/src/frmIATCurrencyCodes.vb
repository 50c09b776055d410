''' <summary>
''' ISO currency codes (for IAT entries), from the ISO data of the .NET region tables.
''' </summary>
Public Class frmIATCurrencyCodes
    Inherits System.Windows.Forms.Form

    Friend dgvCodes As New DataGridView

    Public Sub New()
        Me.Name = "frmIATCurrencyCodes"
        Me.Text = "IAT Currency Codes"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(460, 520)
        dgvCodes.Dock = DockStyle.Fill
        dgvCodes.ReadOnly = True : dgvCodes.AllowUserToAddRows = False
        dgvCodes.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.Controls.Add(dgvCodes)
    End Sub

    Private Sub frmIATCurrencyCodes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        dt.Columns.Add("Code") : dt.Columns.Add("Currency")
        Dim seen As New HashSet(Of String)
        For Each ci As Globalization.CultureInfo In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures)
            Try
                Dim ri As New Globalization.RegionInfo(ci.Name)
                If seen.Add(ri.ISOCurrencySymbol) Then dt.Rows.Add(ri.ISOCurrencySymbol, ri.CurrencyEnglishName)
            Catch ex As ArgumentException
            End Try
        Next
        dt.DefaultView.Sort = "Code"
        dgvCodes.DataSource = dt.DefaultView
    End Sub
End Class
