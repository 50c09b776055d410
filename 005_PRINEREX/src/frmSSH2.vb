' Holds the designer-side declarations of a Windows Forms dialog: its controls are fields declared
' WithEvents, alongside private state fields, two database commands and one public event. The
' constructor calls InitializeComponent, and Dispose releases the components container before
' handing off to the base form.
Imports System.Data.OleDb
Imports TS_CLASSES.ModuleTransmissionInterface
Imports Infragistics.Win.UltraWinGrid
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports TS_CLASSES
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSSH2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, any method with a Handles clause on one of these controls receives its
    ''' events, and assigning a new control to the field moves that wiring to it.
    ''' </summary>
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents txtfolder As Windows.Forms.TextBox
    Friend WithEvents txtfilename As Windows.Forms.TextBox
    Friend WithEvents lblRemoteFolder As Windows.Forms.Label
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents cmdUp As Windows.Forms.Button
    Friend WithEvents cmdRoot As Windows.Forms.Button
    Friend WithEvents cmdDisconnect As Windows.Forms.Button
    Friend WithEvents cmdBrowseforLocalFile As Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As Windows.Forms.SaveFileDialog
    Friend WithEvents lblRequiresLicense As Windows.Forms.Label
    Friend WithEvents chkSSHLogFileOpen As Windows.Forms.CheckBox
    Friend WithEvents chkSSHLogFileCreate As Windows.Forms.CheckBox
    Friend WithEvents chkSSHBinary_ASCII As Windows.Forms.CheckBox
    Friend WithEvents cmdPopulateTestSettings As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents Label13 As Windows.Forms.Label
    Friend WithEvents txtpassword2nd As Windows.Forms.TextBox
    Friend WithEvents chkSSHSuppressTransmissionWindow As Windows.Forms.CheckBox
    Friend WithEvents chkVerboseLogging As Windows.Forms.CheckBox
    Friend WithEvents cmdadvancednavigation As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents optRemoteFolderExact As Windows.Forms.RadioButton
    Friend WithEvents optRemoteFolderLegacy As Windows.Forms.RadioButton
    Friend WithEvents optAuthTypeAdvanced As Windows.Forms.RadioButton
    Friend WithEvents optAuthTypeCommonKey As Windows.Forms.RadioButton
    Friend WithEvents optAuthTypeCommonPasswordOnly As Windows.Forms.RadioButton
    Friend WithEvents cmdHelpSTFP As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel

    ''' <summary>
    ''' Both commands are created during construction, so neither field is Nothing when form code
    ''' first reads it.
    ''' </summary>
    Private cmdGetTransmitFile As New OleDbCommand
    Private cmdGetTransmitFileSQL As New SqlClient.SqlCommand
    ''' <summary>
    ''' These flags start False and the string starts as Nothing until code assigns them.
    ''' </summary>
    Private bolActiveConnection As Boolean
    Private bolSuppressTestConnectionText As Boolean
    Private strSSHStatusHolding As String
    Private bolSuppressInteractiveMessage As Boolean
    ''' <summary>
    ''' Handlers for this event must match the frmSSH2EventHandler delegate, and the event shares
    ''' its name with the class.
    ''' </summary>
    Public Event frmSSH2 As frmSSH2EventHandler

    ''' <summary>
    ''' Every control field stays Nothing until InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base cleanup run even if disposing the container throws.
        Try
            ' When disposing is False, managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
