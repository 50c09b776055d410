''' <summary>
''' The create button of the recurring entries window.
''' </summary>
Partial Public Class frmRecurring
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' AddRecurringTransactions checks the grid, shows the date and totals for confirmation and
    ''' writes the entries of the selected rows.
    ''' </summary>
    Private Sub cmdCreateRecurringEntries_Click(sender As Object, e As EventArgs) Handles cmdCreateRecurringEntries.Click
        AddRecurringTransactions()
    End Sub

End Class
