' Declares extra Infragistics controls and form-level state fields on a designer-generated Windows
' Forms partial class; it holds no methods, only storage.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.SqlClient
Imports Infragistics.Win.Printing
Imports PRINEREX.GlobalSettings
Imports PRINEREX.Cls_Logging
Imports Infragistics.Documents.Excel
Imports Infragistics.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in the class attach to these labels through Handles clauses,
    ''' and lets other code in the assembly reach them.
    ''' </summary>
    Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel16 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel15 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel14 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel13 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel17 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel21 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel20 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel19 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel18 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel24 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel23 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel22 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkEmailSetup As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdExportUsersToExcel As Infragistics.Win.Misc.UltraButton

    ''' <summary>
    ''' A class-level Dim is Private in Visual Basic, so this and the fields below are visible only
    ''' inside frmSecurity.
    ''' </summary>
    Dim strSecurityonLoad As String

    ''' <summary>
    ''' Numeric fields here, including lngUserSourceSeq and intusercheck, start at 0 when the form
    ''' is constructed.
    ''' </summary>
    Dim intgridsecuritylayout As Integer

    ''' <summary>
    ''' Until assigned, this holds DialogResult.None, the enum's zero value.
    ''' </summary>
    Dim dlgPermissionChangeCheck As DialogResult

    Dim lngUserSourceSeq As Long

    ''' <summary>
    ''' Each of these flags starts as False until code sets it.
    ''' </summary>
    Dim bolsecurityon As Boolean
    Dim bolrecorddeletions As Boolean
    Dim bolstorewindowsinfo As Boolean

    Dim bolUpdateExistingUsersRole As Boolean
    ''' <summary>
    ''' Starts as Nothing, so any reader must check it before touching its columns.
    ''' </summary>
    Dim drCheckRole As DataRow

    Dim intusercheck As Integer

End Class
