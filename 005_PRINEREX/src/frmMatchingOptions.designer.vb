Partial Class frmMatchingOptions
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

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

    Private rsttblPersistent3 As New ADODB.Recordset
    Private rsttblPersistent4 As New ADODB.Recordset

    Private pointbutton1 As New Point

    Private cmdBankMaxOrder As New SqlClient.SqlCommand

    Private cmdBankMaxOrderBRD As New OleDb.OleDbCommand

    Private cmdGLMaxOrder As New SqlClient.SqlCommand

    Private cmdGLMaxOrderBRD As New OleDb.OleDbCommand

    Private OrderActive As New Infragistics.Win.UltraWinGrid.UltraGridGroup
    Private Test As New Infragistics.Win.UltraWinGrid.UltraGridGroup
    Private IfCopying As New Infragistics.Win.UltraWinGrid.UltraGridGroup
    Private IfCategory As New Infragistics.Win.UltraWinGrid.UltraGridGroup
    Private cmdBankCatBRD As New System.Data.OleDb.OleDbCommand
    Private daBankCatBRD As New System.Data.OleDb.OleDbDataAdapter
    Private dsBankCat As New System.Data.DataSet
    Private cmdGLCatBRD As New System.Data.OleDb.OleDbCommand
    Private daGLCatBRD As New System.Data.OleDb.OleDbDataAdapter
    Private dsGLCat As New System.Data.DataSet
    Private cmdCCCatTypesBRD As New System.Data.OleDb.OleDbCommand
    Private daCCCatTypesBRD As New System.Data.OleDb.OleDbDataAdapter
    Private dsCCCatTypes As New System.Data.DataSet
    Private cmdBuilderBankBRD As New System.Data.OleDb.OleDbCommandBuilder

    Private cmdBankCat As New SqlClient.SqlCommand
    Private cmdGLCat As New SqlClient.SqlCommand
    Private cmdCCCatTypes As New SqlClient.SqlCommand

    Private daBankCat As New SqlClient.SqlDataAdapter
    Private daGLCat As New SqlClient.SqlDataAdapter
    Private daCCCatTypes As New SqlClient.SqlDataAdapter
    Private cmdBuilderBank As New SqlClient.SqlCommandBuilder

    Private cmdBuilderGLBRD As New System.Data.OleDb.OleDbCommandBuilder

    Private cmdBuilderGL As New SqlClient.SqlCommandBuilder
    Private cmdCLBankCatBRD As New System.Data.OleDb.OleDbCommand
    Private daCLBankCatBRD As New System.Data.OleDb.OleDbDataAdapter
    Private dsCLBankCat As New System.Data.DataSet
    Private cmdCLGLCatBRD As New System.Data.OleDb.OleDbCommand
    Private daCLGLCatBRD As New System.Data.OleDb.OleDbDataAdapter
    Private dsCLGLCat As New System.Data.DataSet

    Private cmdCLCCCatTypesBRD As New System.Data.OleDb.OleDbCommand
    Private daCLCCCatTypesBRD As New System.Data.OleDb.OleDbDataAdapter
    Private dsCLCCCatTypes As New System.Data.DataSet

    Private cmdCLBuilderBankBRD As New System.Data.OleDb.OleDbCommandBuilder
    Private cmdCLBankCat As New SqlClient.SqlCommand
    Private cmdCLGLCat As New SqlClient.SqlCommand
    Private cmdCLCCCatTypes As New SqlClient.SqlCommand
    Private daCLBankCat As New SqlClient.SqlDataAdapter
    Private daCLGLCat As New SqlClient.SqlDataAdapter

    Private daCLCCCatTypes As New SqlClient.SqlDataAdapter

    Private cmdCLBuilderBank As New SqlClient.SqlCommandBuilder
    Private cmdCLBuilderGLBRD As New System.Data.OleDb.OleDbCommandBuilder

    Private cmdCLBuilderGL As New SqlClient.SqlCommandBuilder

End Class
