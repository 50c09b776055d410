''' <summary>
''' Bank reconciliation page hosted in frmMainNET's right panel: each period of tblPeriods with its statement balances and whether it is reconciled.
''' </summary>
Public Class frmReconciliationNET
    Inherits System.Windows.Forms.Form

    Friend dgvList As New DataGridView
    Friend WithEvents cmdRefresh As New Button

    Public Sub New()
        Me.Name = "frmReconciliationNET"
        Me.Text = "Reconciliation"
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ClientSize = New Size(700, 450)
        cmdRefresh.Text = "Refresh" : cmdRefresh.Dock = DockStyle.Bottom
        dgvList.Dock = DockStyle.Fill
        dgvList.ReadOnly = True : dgvList.AllowUserToAddRows = False
        dgvList.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.Controls.Add(dgvList)
        Me.Controls.Add(cmdRefresh)
    End Sub

    Private Sub frmReconciliationNET_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged, cmdRefresh.Click
        If Not Me.Visible Then Exit Sub
        Try
            dgvList.DataSource = RunSQL("SELECT Period, [Month], BankStmt, GLStmt, Reconciled FROM tblPeriods ORDER BY Period", True)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmReconciliationNET_VisibleChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Runs strSQLText on the account database (intDatabase 1: cnnhomebrd, 2: cnnhome) with the
    ''' values for its @ parameters in order, and returns the rows (or Nothing when bolQuery is False).
    ''' </summary>
    Private Function RunSQL(strSQLText As String, bolQuery As Boolean, ParamArray objValues() As Object) As DataTable
        Dim dt As New DataTable
        Dim cmd As System.Data.Common.DbCommand
        If intDatabase = 1 Then
            cmd = New OleDb.OleDbCommand(System.Text.RegularExpressions.Regex.Replace(strSQLText, "@\w+", "?"), cnnhomebrd)
        Else
            cmd = New SqlClient.SqlCommand(strSQLText, cnnhome)
        End If
        Dim ms As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(strSQLText, "@\w+")
        For i As Integer = 0 To objValues.Length - 1
            Dim prm As System.Data.Common.DbParameter = cmd.CreateParameter()
            prm.ParameterName = ms(i).Value
            prm.Value = If(objValues(i) Is Nothing, DBNull.Value, objValues(i))
            cmd.Parameters.Add(prm)
        Next
        If cmd.Connection.State = ConnectionState.Closed Then cmd.Connection.Open()
        If bolQuery Then
            dt.Load(cmd.ExecuteReader())
            Return dt
        End If
        cmd.ExecuteNonQuery()
        Return Nothing
    End Function
End Class
