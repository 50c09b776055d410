' Declares the state of a Windows form used for manual matching of bank and GL rows, along with
' its constructor and disposal. The fields hold two parallel sets of bank and GL data objects, one
' on OleDb (the BRD-suffixed fields) and one on SqlClient, each with an adapter, command, command
' builder and, for the SqlClient side, a DataSet. The remaining fields are per-side selection
' counts and Decimal totals, period bounds, audit, rounding and permission-check objects, and
' match-mode flags. Every field with an initializer is created when the form is constructed, and
' Dispose releases the designer's component container.
Imports System.Data
Imports System.Data.OleDb
Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.VisualBasic.CompilerServices
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Both last-row trackers start explicitly at zero rather than relying on the Long default,
    ''' which is also zero.
    ''' </summary>
    Private lngLastBankRow As Long = 0L
    Private lngLastGLRow As Long = 0L
    Private bolSiteClicked As Boolean
    ''' <summary>
    ''' A frmForceMatch instance is created eagerly with every instance of this form, not on demand.
    ''' </summary>
    Private frmForceMatch2 As frmForceMatch = New frmForceMatch()
    Private daBankManMatchingBRD As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter()
    Private daGLManMatchingBRD As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter()
    Private daBankManMatching As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter()
    Private daGLManMatching As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter()
    Private cmdBankManMatchingBRD As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()
    Private cmdGLManMatchingBRD As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()
    Private cmdBankManMatching As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand()
    Private cmdGLManMatching As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand()
    Private cmdbuilderBankManMatching As System.Data.SqlClient.SqlCommandBuilder = New System.Data.SqlClient.SqlCommandBuilder()
    Private cmdbuilderGLManMatching As System.Data.SqlClient.SqlCommandBuilder = New System.Data.SqlClient.SqlCommandBuilder()
    Private dsBankManMatching As System.Data.DataSet = New System.Data.DataSet()
    Private dsGLManMatching As System.Data.DataSet = New System.Data.DataSet()
    ''' <summary>
    ''' Selected-row amounts are Decimal, so summing currency values keeps exact decimal digits
    ''' instead of accumulating binary floating-point error; each side's counter pairs with its own
    ''' amount field.
    ''' </summary>
    Private dblBankSelectedRowAmounts As Decimal
    Private intBankSelectedRowCounter As Integer
    Private intGLSelectedRowCounter As Integer
    Private dblGLSelectedRowAmounts As Decimal
    Private cmdbuilderBankManMatchingBRD As System.Data.OleDb.OleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder()
    Private cmdbuilderGLManMatchingBRD As System.Data.OleDb.OleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder()
    Private dbEarliestPeriodBank As Double
    Private dbLatestPeriodBank As Double
    Private dbEarliestPeriodGL As Double
    Private dbLatestPeriodGL As Double
    Private ugRowBank As Infragistics.Win.UltraWinGrid.UltraGridRow
    Private ugRowGL As Infragistics.Win.UltraWinGrid.UltraGridRow
    Private dbLatestPeriodBOTH As Double
    Private dbMaxPeriodBank As Double
    Private dbMaxPeriodGL As Double
    Private cmdtblAuditCounterBRD As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()
    Private cmdtblAuditCounter As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand()
    Private dblLastAudit As Double
    Private intManMatchCounter As Integer
    Private cmdCheckPermissions As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand()
    Private daCheckPermissions As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter()
    Private dsCheckPermissions As System.Data.DataSet = New System.Data.DataSet()
    ''' <summary>
    ''' These hold a grid InitializeLayout event's arguments and a sender, typed so they can be kept
    ''' beyond the handler that received them.
    ''' </summary>
    Private eUGarg As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs
    Private sender2 As Object
    Private roundDate As Date
    Private roundCheck As Long
    Private roundPeriod As Integer
    Private rounddtPeriod As Date
    Private roundSite As Long
    Private roundANSite As String
    Private roundTranType As String
    Private roundRecordType As Long
    Private cmdPeriodReconcileCheck As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand()
    Private daPeriodReconcileCheck As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter()
    Private dsPeriodReconcileCheck As System.Data.DataSet = New System.Data.DataSet()
    ''' <summary>
    ''' The two match-mode flags start False explicitly; the pass-through flags below get the same
    ''' False value from the Boolean default.
    ''' </summary>
    Private bolIsBankOnlyMatch As Boolean = False
    Private bolIsGLOnlyMatch As Boolean = False
    Private bolPassingBankOnlyGF As Boolean
    Private bolPassingGLOnlyGF As Boolean

    ''' <summary>
    ''' VB runs field initializers right after the implicit base constructor call, so every adapter,
    ''' command, DataSet and the frmForceMatch instance already exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False on the finalizer path, where managed components must not be
            ' touched, so the container is disposed only on an explicit Dispose call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form's disposal still runs even if disposing the
            ' component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
