Partial Class frmMainNET
	Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	Public Sub New()
		InitializeComponent()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Private btnCreateACHFilePage As New Infragistics.Win.UltraWinToolbars.ButtonTool("CreateACHFilePage")
	Private form22 As New Form3
	
    Private frmOptionNET33 As New frmCategorizeRecordsvb
    Private WithEvents frmhomenet2 As New frmHomeNET
	Private WithEvents frmtransmitNET2 As New frmTransmitNET
	Private WithEvents frmrpts As New InteropUserControl
	Private WithEvents frmwelcome2 As New frmWelcomeNET
	Private WithEvents frmwelcome3a As New frmWelcome3
	Private WithEvents frmwelcomeUtilitiesa As New frmWelcomeUtilities
	Private WithEvents frmhomeACH2 As New frmHomeACH
	Private WithEvents frmhomebr2 As New frmHomeBR
	Private WithEvents frmhomebpp2 As New frmHomeBPP
	Private WithEvents frmabaupdate2 As New frmABAUpdate
	Private WithEvents frmUnimportableOptions2 As New frmUnimportableNotification
    Private WithEvents frmhomebrbpp2 As New frmHomeBRBPP
    Private WithEvents frmmatchingoptions2 As New frmMatchingOptions
	Private grp2 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
	Private rstpopulateaccounts As New ADODB.Recordset
	Private rstpopulateaccounts2 As New ADODB.Recordset
	Private cnnpopulateaccounts As New ADODB.Connection
	Private UGAlertgeneric As New Infragistics.Win.Misc.UltraDesktopAlertShowWindowInfo
	Private WithEvents frmGettingStartedACH2 As New frmGettingStartedACH
	Private WithEvents frmGettingStartedBR2 As New frmGettingStartedBR
	Private WithEvents frmGettingStartedBPP2 As New frmGettingStartedBPP
	Private WithEvents frmManualMatchingNET2 As New frmManualMatchingNET
	Private WithEvents frmReconciliationNET2 As New frmReconciliationNET
	Private WithEvents frmVideo2 As New frmVideo
	Private WithEvents frmQuickPay2 As New frmQuickPay
	Private WithEvents frmRecurring2 As New frmRecurring
	Private WithEvents frmSites2 As New frmSites
	Private WithEvents frmSSH2a As New frmSSH2
	Private WithEvents frmInternalInvoicing2 As New frmInternalInvoicing
	Private WithEvents frmSSHTransmit2a As New frmSSHTransmit2
	Private WithEvents frmFTPa As New frmFTP
	Private WithEvents frmServicePackUpdate2 As New frmServicePackUpdate
	Private WithEvents frmSecurity2 As New frmSecurity
	Private WithEvents frmChangePassword2 As New frmChangePassword
	Private WithEvents frmSQLConfigurationNET2 As New frmSQLConfigurationNET
	Private WithEvents frmEmailMarkUnmarkNet2 As New frmEmailMarkUnmarkNet
	Private WithEvents frmcategorizerecordsvb5 As New frmCategorizeRecordsvb
	Private WithEvents frmCategoryTypes5 As New frmCategoryTypes
	Private WithEvents frmOptionsNet30 As New UltraResources7
    Private WithEvents frmMultCompIDs2 As New frmMultCompIDs
    Private WithEvents frmQuickBooksOnline2 As New frmQuickBooksOnline
#End Region
End Class
