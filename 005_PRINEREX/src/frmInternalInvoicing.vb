''' <summary>
''' Internal invoicing: the records of a date range totalled per customer (Text1 and
''' Description), to bill from; the totals can be saved as a CSV file.
''' </summary>
Public Class frmInternalInvoicing
    Inherits System.Windows.Forms.Form

    Friend dtpFrom As New DateTimePicker With {.Format = DateTimePickerFormat.Short}
    Friend dtpTo As New DateTimePicker With {.Format = DateTimePickerFormat.Short}
    Friend dgvInvoice As New DataGridView
    Friend WithEvents cmdRun As New Button
    Friend WithEvents cmdExport As New Button
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        Me.Name = "frmInternalInvoicing"
        Me.Text = "Internal Invoicing"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(700, 450)
        dtpFrom.SetBounds(10, 10, 110, 24) : dtpTo.SetBounds(130, 10, 110, 24)
        ' Defaults to the previous calendar month: From is day 1 of last month and To is the day
        ' before the 1st of this month; in January both fall in December of the prior year.
        dtpFrom.Value = New Date(Today.Year, Today.Month, 1).AddMonths(-1) : dtpTo.Value = New Date(Today.Year, Today.Month, 1).AddDays(-1)
        cmdRun.SetBounds(250, 8, 80, 28) : cmdRun.Text = "Run"
        cmdExport.SetBounds(340, 8, 100, 28) : cmdExport.Text = "Save as CSV"
        cmdClose.SetBounds(610, 8, 80, 28) : cmdClose.Text = "Close"
        dgvInvoice.SetBounds(10, 45, 680, 395)
        dgvInvoice.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ' The grid is display only; its rows come solely from Run.
        dgvInvoice.ReadOnly = True : dgvInvoice.AllowUserToAddRows = False
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {dtpFrom, dtpTo, cmdRun, cmdExport, cmdClose, dgvInvoice})
    End Sub

    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
        Try
            ' Returns one row per Text1 and Description pair with its record count and amount
            ' total; both date bounds are inclusive, and .Date drops the pickers' time of day.
            dgvInvoice.DataSource = RunSQL("SELECT Text1, Description, COUNT(*) AS Records, SUM(Amount) AS Total FROM tblmasterboth WHERE [Date] >= @from AND [Date] <= @to GROUP BY Text1, Description ORDER BY Text1, Description",
                                           True, dtpFrom.Value.Date, dtpTo.Value.Date)
        Catch ex As Exception
            ShowFormError("frmInternalInvoicing.cmdRun_Click")
        End Try
    End Sub

    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
        Try
            ' Export needs a table bound by Run; before that, TryCast gives Nothing and the click
            ' does nothing.
            Dim dt As DataTable = TryCast(dgvInvoice.DataSource, DataTable)
            If dt Is Nothing Then Exit Sub
            Dim dlg As New SaveFileDialog With {.Filter = "CSV files (*.csv)|*.csv", .FileName = "Invoicing.csv"}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            Dim sb As New System.Text.StringBuilder
            ' The header row uses the column names unquoted.
            sb.AppendLine(String.Join(",", dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
            For Each dr As DataRow In dt.Rows
                ' Every value is wrapped in quotes and inner quotes are doubled, so Main "A" is
                ' written as "Main ""A"""; a null value becomes an empty quoted field.
                sb.AppendLine(String.Join(",", dr.ItemArray.Select(Function(v) """" & Replace(v.ToString, """", """""") & """")))
            Next
            ' An existing file of that name is overwritten.
            System.IO.File.WriteAllText(dlg.FileName, sb.ToString)
        Catch ex As Exception
            ShowFormError("frmInternalInvoicing.cmdExport_Click")
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
