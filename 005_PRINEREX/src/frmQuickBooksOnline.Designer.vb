Partial Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private commandbrd12 As New OleDb.OleDbCommand
    Private command12 As New SqlClient.SqlCommand
    Private daRecordsbrd12 As New OleDb.OleDbDataAdapter
    Private dtableRecords12 As New System.Data.DataTable
    Private daRecords12 As New System.Data.SqlClient.SqlDataAdapter
    Private commandProfilesSQL As New System.Data.SqlClient.SqlCommand
    Private dtAddProfiles As New System.Data.DataTable
    Private rsttblTEST As New ADODB.Recordset
    Private rsttblPersistent3 As New ADODB.Recordset
    Private rstSample As New ADODB.Recordset
End Class
