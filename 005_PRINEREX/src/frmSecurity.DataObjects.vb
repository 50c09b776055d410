' Declares the data-access objects of the security form. For each query area (security, features,
' turning security on, role-name-change checks, user-role checks, group numbers) there is a
' SqlClient command and adapter, plus a parallel OleDb set whose names end in BRD. DataSets hold
' the results, and command builders can generate update statements once attached to an adapter.
' All fields are created with the form and shared across the partial class. The constructor then
' builds the designer controls, and Dispose releases the designer's components.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors


Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private cmdSecurity As New System.Data.SqlClient.SqlCommand
    Private daSecurity As New System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' OleDb twin of cmdSecurity and daSecurity. Keep the SqlClient and BRD members in step when
    ''' changing either side.
    ''' </summary>
    Private cmdSecurityBRD As New System.Data.OleDb.OleDbCommand
    Private daSecurityBRD As New System.Data.OleDb.OleDbDataAdapter
    Private dsSecurity As New System.Data.DataSet
    ''' <summary>
    ''' A command builder only generates insert, update and delete commands after its DataAdapter
    ''' property is set to an adapter whose select command is already defined.
    ''' </summary>
    Private cmdbuildersecurity As New System.Data.SqlClient.SqlCommandBuilder
    Private cmdbuildersecuritybrd As New System.Data.OleDb.OleDbCommandBuilder
    ''' <summary>
    ''' Both child forms are constructed when this form is, so each frmSecurity owns one instance of
    ''' each for its whole lifetime.
    ''' </summary>
    Private frmRole2 As New PRINEREX.frmAddEditRoles
    Private frmUser2 As New PRINEREX.frmAddEditUsers
    Private cmdSecurityFeatures As New System.Data.SqlClient.SqlCommand
    Private daSecurityFeatures As New System.Data.SqlClient.SqlDataAdapter
    Private cmdSecurityFeaturesBRD As New System.Data.OleDb.OleDbCommand
    Private daSecurityFeaturesBRD As New System.Data.OleDb.OleDbDataAdapter
    Private dsSecurityFeatures As New System.Data.DataSet
    Private cmdbuilderfeatures As New System.Data.SqlClient.SqlCommandBuilder
    Private cmdbuilderfeaturesBRD As New System.Data.OleDb.OleDbCommandBuilder
    Private cmdturnonsecurity As New System.Data.SqlClient.SqlCommand
    Private daturnonsecurity As New System.Data.SqlClient.SqlDataAdapter
    Private cmdturnonsecurityBRD As New System.Data.OleDb.OleDbCommand
    Private daturnonsecurityBRD As New System.Data.OleDb.OleDbDataAdapter
    Private cmdbuilderturnonsecurityBRD As New System.Data.OleDb.OleDbCommandBuilder
    Private dsturnonsecurity As New System.Data.DataSet
    Private cmdCheckRoleNameChange As New System.Data.SqlClient.SqlCommand
    Private daCheckRoleNameChange As New System.Data.SqlClient.SqlDataAdapter
    Private cmdCheckRoleNameChangeBRD As New System.Data.OleDb.OleDbCommand
    Private daCheckRoleNameChangeBRD As New System.Data.OleDb.OleDbDataAdapter
    Private cmdbuildercheckrolenamebrd As New System.Data.OleDb.OleDbCommandBuilder
    Private cmdbuildercheckrolename As New System.Data.SqlClient.SqlCommandBuilder
    Private dsCheckRoleNameChange As New System.Data.DataSet
    ''' <summary>
    ''' A class-level Dim is a private field; it starts False for every new form.
    ''' </summary>
    Dim bolUpdateSecurityonAccount As Boolean = False
    Private daCheckForUsersRole As New System.Data.SqlClient.SqlDataAdapter
    Private dsCheckForUsersRole As New System.Data.DataSet
    Private cmdGetGroupNumber As New System.Data.SqlClient.SqlCommand
    Private cmdGetGroupNumber2 As New System.Data.SqlClient.SqlCommand
    Private daCheckForUsersRoleBRD As New System.Data.OleDb.OleDbDataAdapter
    Private cmdGetGroupNumberBRD As New System.Data.OleDb.OleDbCommand
    Private cmdGetGroupNumberBRD2 As New System.Data.OleDb.OleDbCommand


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run before any designer control is touched.
    ''' </summary>
    Public Sub New()
        'Required for Windows Form Designer support
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block guarantees the base form is disposed even if releasing components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
