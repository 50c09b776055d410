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
        AddRecurringTransactions(ugRecurring, intRecurGroup, intRecurDays)
    End Sub

    ''' <summary>
    ''' The chosen group (group 1 unless Group 2 is chosen, so also where the group box is hidden) and
    ''' day count: "Same Day" is item 1 (0 days), "Next Day" item 2 (1 day), ...; the prompt item
    ''' counts as the same day.
    ''' </summary>
    Private Sub rdGroup_CheckedChanged(sender As Object, e As EventArgs) Handles rdGroup1.CheckedChanged, rdGroup2.CheckedChanged, cmbEffectiveDate.SelectedIndexChanged
        intRecurGroup = If(rdGroup2.Checked, 2, 1)
        intRecurDays = Math.Max(cmbEffectiveDate.SelectedIndex - 1, 0)
    End Sub

End Class
