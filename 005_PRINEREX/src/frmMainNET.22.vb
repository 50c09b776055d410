Partial Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds the ribbon only while bolFirstRibbon is False: it clears the manager's tabs and
    ''' tools, registers every tool by key in UltraToolbarsManager1.Tools, then places instances by
    ''' that key into the QAT, popups, ribbon groups and the application menu, so each AddTool or
    ''' Tools(key) string must match a registered key exactly. SharedProps values, such as the
    ''' Enabled flags set near the end, apply to every placement of a tool, while
    ''' PreferredSizeOnRibbon is set per placement, so one tool can be large in one group and normal
    ''' in another. Any exception is reported in a single message box.
    ''' </summary>
    Public Sub BuildBPPRibbonBar()
        ' Index into stracctnames for the Recent Accounts list. As a local Integer it starts
        ' at 0 on every call. The loop adds stracctnames(0) up to stracctnames(intacctcounter
        ' - 1). With intacctcounter 3 it adds three items; with 0 it adds none, and the popup
        ' shows only its label. The loop stops only when the index equals intacctcounter
        ' exactly, so intacctcounter must be 0 or more and no larger than the number of
        ' entries in stracctnames. Each name is used as both the item's key and its text.
        Dim intacctindex As Integer

17732:      Try
17734:          If bolFirstRibbon = False Then

17736:              UltraToolbarsManager1.BeginUpdate()

                'first, clear any old tabs
17738:              UltraToolbarsManager1.Ribbon.Tabs.Clear()

                'clear the tools collection
17740:              UltraToolbarsManager1.Tools.Clear()

                'turn on the ribbon
17742:              UltraToolbarsManager1.Ribbon.Visible = True

17744:              UltraToolbarsManager1.ImageListLarge = ilistAlphaLarge32

17746:              UltraToolbarsManager1.ImageListSmall = ilistAlphaSmall16

                'handle the QAT
17748:              If bolSuppressQAT Then
17750:                  UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = False
17752:
                Else
17754:                  UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = True
17756:
                End If

17758:              UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = Infragistics.Win.UltraWinToolbars.QuickAccessToolbarLocation.BelowRibbon

                'HOME BUTTON
17760:              Dim buttonHomeBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("HomeQAT")
17762:              buttonHomeBPP.SharedProps.Caption = "Home"
17764:              buttonHomeBPP.SharedProps.AppearancesSmall.Appearance.Image = 119 'pad 32
17766:              UltraToolbarsManager1.Tools.Add(buttonHomeBPP)
17768:              UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("HomeQAT")

                'left arrow
17770:              Dim buttonLeftBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("LeftQAT")
17772:              buttonLeftBPP.SharedProps.Caption = "Navigate Back"
17774:              buttonLeftBPP.SharedProps.AppearancesSmall.Appearance.Image = 110 'pad 32
17776:              UltraToolbarsManager1.Tools.Add(buttonLeftBPP)
17778:              UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("LeftQAT")

                'right arrow
17780:              Dim buttonRightBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("RightQAT")
17782:              buttonRightBPP.SharedProps.Caption = "Navigate Forward"
17784:              buttonRightBPP.SharedProps.AppearancesSmall.Appearance.Image = 111 'pad 32
17786:              UltraToolbarsManager1.Tools.Add(buttonRightBPP)
17788:              UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("RightQAT")

                'let's reset the QAT Location to above the ribbon
17790:              UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = Infragistics.Win.UltraWinToolbars.QuickAccessToolbarLocation.AboveRibbon

                '--------------------------------------------
                'FILE
                '--------------------------------------------
17792:              Dim btnMenuBPP_New As New Infragistics.Win.UltraWinToolbars.ButtonTool("New Account")
17794:              btnMenuBPP_New.SharedProps.Caption = "New Account"
17796:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_New)
17798:              Dim btnMenuBPP_Open As New Infragistics.Win.UltraWinToolbars.ButtonTool("OpenAccount")
17800:              btnMenuBPP_Open.SharedProps.Caption = "Open Account"
17802:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_Open)
17804:              Dim btnMenuBPP_Delete As New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteAccount")
17806:              btnMenuBPP_Delete.SharedProps.Caption = "Delete Account"
17808:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_Delete)
17810:              Dim btnMenuBPP_Clone As New Infragistics.Win.UltraWinToolbars.ButtonTool("AppClone")
17812:              btnMenuBPP_Clone.SharedProps.Caption = "Upsize / Copy Account"
17814:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_Clone)
17816:              Dim btnMenuBPP_Backup As New Infragistics.Win.UltraWinToolbars.ButtonTool("AppBackup")
17818:              btnMenuBPP_Backup.SharedProps.Caption = "Backup"
17820:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_Backup)
17822:              Dim btnMenuBPP_Restore As New Infragistics.Win.UltraWinToolbars.ButtonTool("AppRestore")
17824:              btnMenuBPP_Restore.SharedProps.Caption = "Restore"
17826:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_Restore)
17828:              Dim btnMenuBPP_Fix As New Infragistics.Win.UltraWinToolbars.ButtonTool("AppFix")
17830:              btnMenuBPP_Fix.SharedProps.Caption = "Fix"
17832:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_Fix)
17834:              Dim btnMenuBPP_License As New Infragistics.Win.UltraWinToolbars.ButtonTool("AppEnterLicense")
17836:              btnMenuBPP_License.SharedProps.Caption = "Enter / Remove License Codes"
17838:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_License)
17840:              Dim btnMenuBPP_Options As New Infragistics.Win.UltraWinToolbars.ButtonTool("AppOptions")
17842:              btnMenuBPP_Options.SharedProps.Caption = "Options"
17844:              btnMenuBPP_Options.SharedProps.AppearancesSmall.Appearance.Image = 36 'pad 32
17846:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_Options)
17848:              UltraToolbarsManager1.Tools("AppOptions").SharedProps.AppearancesLarge.Appearance.Image = 36 'pad 32

17850:              Dim btnMenuBPP_Quit As New Infragistics.Win.UltraWinToolbars.ButtonTool("ExitSoftware")
17852:              btnMenuBPP_Quit.SharedProps.Caption = "Exit"
17854:              UltraToolbarsManager1.Tools.Add(btnMenuBPP_Quit)

                '================
                'SETTINGS TAB
                '================
17856:              Dim btnSettingsBPP_TransmitOptions As New Infragistics.Win.UltraWinToolbars.ButtonTool("TransmitToBank")
17858:              btnSettingsBPP_TransmitOptions.SharedProps.Caption = "Transmission Options"
17860:              btnSettingsBPP_TransmitOptions.SharedProps.AppearancesLarge.Appearance.Image = 310 'pad 32
17862:              UltraToolbarsManager1.Tools.Add(btnSettingsBPP_TransmitOptions)
17864:              UltraToolbarsManager1.Tools("TransmitToBank").SharedProps.AppearancesLarge.Appearance.Image = 310 'pad 32

                'HELP>>OPTIONS ------------------
17866:              Dim optimport As New Infragistics.Win.UltraWinToolbars.ButtonTool("OptionsGeneral")
17868:              optimport.SharedProps.Caption = "Import, System"
17870:              optimport.SharedProps.AppearancesSmall.Appearance.Image = 216 'pad 32
17872:              UltraToolbarsManager1.Tools.Add(optimport)
17874:              UltraToolbarsManager1.Tools("OptionsGeneral").SharedProps.AppearancesSmall.Appearance.Image = 216 'pad 32

17876:              Dim btntoolmaint2 As New Infragistics.Win.UltraWinToolbars.ButtonTool("Maintenance")
17878:              btntoolmaint2.SharedProps.Caption = "Maintenance"
17880:              btntoolmaint2.SharedProps.AppearancesSmall.Appearance.Image = 217
17882:              UltraToolbarsManager1.Tools.Add(btntoolmaint2)
17884:              UltraToolbarsManager1.Tools("Maintenance").SharedProps.AppearancesSmall.Appearance.Image = 217

17886:              Dim btnarchive As New Infragistics.Win.UltraWinToolbars.ButtonTool("Archive")
17888:              btnarchive.SharedProps.Caption = "Archive/Restore"
17890:              btnarchive.SharedProps.AppearancesSmall.Appearance.Image = 219
17892:              UltraToolbarsManager1.Tools.Add(btnarchive)
17894:              UltraToolbarsManager1.Tools("Archive").SharedProps.AppearancesSmall.Appearance.Image = 219

                '--------------------
                'BuyNow
                '--------------------
17896:              Dim btntoolBuyNowBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("BuyNowBPP")
17898:              btntoolBuyNowBPP.SharedProps.Caption = "Buy Now"
17900:              btntoolBuyNowBPP.SharedProps.AppearancesLarge.Appearance.Image = 302 'pad 32
17902:              UltraToolbarsManager1.Tools.Add(btntoolBuyNowBPP)
17904:              UltraToolbarsManager1.Tools("BuyNowBPP").SharedProps.AppearancesLarge.Appearance.Image = 302 'pad 32

17906:              Dim btnWebsite2 As New Infragistics.Win.UltraWinToolbars.ButtonTool("Website2")
17908:              btnWebsite2.SharedProps.Caption = "Website"
17910:              btnWebsite2.SharedProps.AppearancesLarge.Appearance.Image = 126 'pad 32
17912:              UltraToolbarsManager1.Tools.Add(btnWebsite2)
17914:              UltraToolbarsManager1.Tools("Website2").SharedProps.AppearancesLarge.Appearance.Image = 126 'pad 32

                '---------------------------------------------------
                'BACKTODEFAULT
17916:              Dim btnWelcomePage As New Infragistics.Win.UltraWinToolbars.ButtonTool("BackToWelcome")
17918:              btnWelcomePage.SharedProps.Caption = "Back to Welcome"
17920:              btnWelcomePage.SharedProps.AppearancesLarge.Appearance.Image = 347 'pad 32
17922:              UltraToolbarsManager1.Tools.Add(btnWelcomePage)
17924:              UltraToolbarsManager1.Tools("BackToWelcome").SharedProps.AppearancesLarge.Appearance.Image = 347 'pad 32

17926:              Dim btnEncrypt As New Infragistics.Win.UltraWinToolbars.ButtonTool("Encrypt")
17928:              btnEncrypt.SharedProps.Caption = "Encrypt"
17930:              UltraToolbarsManager1.Tools.Add(btnEncrypt)

                '=======================================
                'POPUP MENU PAD TOOLS
                '=======================================
17932:              Dim popupImport As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ImportMainGL")
17934:              UltraToolbarsManager1.Tools.Add(popupImport)
17936:              popupImport.SharedProps.AppearancesLarge.Appearance.Image = 292 'pad 32
17938:              popupImport.SharedProps.Caption = "Import Transactions"
17940:              popupImport.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
17942:              popupImport.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
17944:              popupImport.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

                'DEFAULT SETUP
17946:              Dim importdefaultbpp As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportDefaultGL")
17948:              UltraToolbarsManager1.Tools.Add(importdefaultbpp)
17950:              importdefaultbpp.SharedProps.Caption = "Import Excel, comma/csv and tab delimited files (default)"
17952:              importdefaultbpp.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
17954:              importdefaultbpp.SharedProps.AppearancesSmall.Appearance.Image = 90 'pad 32
17956:              popupImport.Tools.AddTool("ImportDefaultGL")

                'ACH SETUP
17958:              Dim importachbpp As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportACHGL")
17960:              UltraToolbarsManager1.Tools.Add(importachbpp)
17962:              importachbpp.SharedProps.Caption = "Import ACH Files"
17964:              importachbpp.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
17966:              importachbpp.SharedProps.AppearancesSmall.Appearance.Image = 92 'pad 32
17968:              popupImport.Tools.AddTool("ImportACHGL")

                'BAI SETUP
17970:              Dim importbaibpp As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportBAIGL")
17972:              UltraToolbarsManager1.Tools.Add(importbaibpp)
17974:              importbaibpp.SharedProps.Caption = "Import BAI Files"
17976:              importbaibpp.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
17978:              importbaibpp.SharedProps.AppearancesSmall.Appearance.Image = 93 'pad 32
17980:              popupImport.Tools.AddTool("ImportBAIGL")

17982:              Dim btnExportExcelBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportExcel")
17984:              btnExportExcelBPP.SharedProps.Caption = "Export to Excel"
17986:              btnExportExcelBPP.SharedProps.AppearancesSmall.Appearance.Image = 2 'pad 16
17988:              UltraToolbarsManager1.Tools.Add(btnExportExcelBPP)

                '---------------
                'DEFAULT IMPORT
                '---------------
17990:              Dim btnImportDefaultBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("Import CSV or Excel With Profiles")
17992:              btnImportDefaultBPP.SharedProps.Caption = "Excel/csv using profiles"
17994:              btnImportDefaultBPP.SharedProps.AppearancesLarge.Appearance.Image = 0
17996:              UltraToolbarsManager1.Tools.Add(btnImportDefaultBPP)
17998:              UltraToolbarsManager1.Tools("Import CSV or Excel With Profiles").SharedProps.AppearancesLarge.Appearance.Image = 0

                '------------------
                'DEFAULT IMPORT GF
                '------------------
18000:              Dim btnImportBAIGF As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportGF")
18002:              btnImportBAIGF.SharedProps.Caption = "Excel/csv using profiles"
18004:              btnImportBAIGF.SharedProps.AppearancesLarge.Appearance.Image = 0
18006:              UltraToolbarsManager1.Tools.Add(btnImportBAIGF)
18008:              UltraToolbarsManager1.Tools("ImportGF").SharedProps.AppearancesLarge.Appearance.Image = 0

18010:              Dim btnViewUnTransmitted As New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit or Delete RecordsBPP")
18012:              btnViewUnTransmitted.SharedProps.Caption = "Untransmitted Records"
18014:              btnViewUnTransmitted.SharedProps.AppearancesLarge.Appearance.Image = 294 'pad 32
18016:              UltraToolbarsManager1.Tools.Add(btnViewUnTransmitted)
18018:              UltraToolbarsManager1.Tools("Edit or Delete RecordsBPP").SharedProps.AppearancesLarge.Appearance.Image = 294 'pad 32

18020:              Dim btnDeleteEntireImport As New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteEntireImport")
18022:              btnDeleteEntireImport.SharedProps.Caption = "Delete Entire Import"
18024:              btnDeleteEntireImport.SharedProps.AppearancesLarge.Appearance.Image = 1 'pad 32
18026:              UltraToolbarsManager1.Tools.Add(btnDeleteEntireImport)
18028:              UltraToolbarsManager1.Tools("DeleteEntireImport").SharedProps.AppearancesLarge.Appearance.Image = 1 'pad 32

18030:              Dim btnImportBAIFile As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportBAIFile")
18032:              btnImportBAIFile.SharedProps.Caption = "Import BAI File"
18034:              btnImportBAIFile.SharedProps.AppearancesSmall.Appearance.Image = 0
18036:              UltraToolbarsManager1.Tools.Add(btnImportBAIFile)
18038:              UltraToolbarsManager1.Tools("ImportBAIFile").SharedProps.AppearancesSmall.Appearance.Image = 0
                '---------------
                'MANUAL ENTRY
                '---------------
18040:              Dim btnAddManualRegular As New Infragistics.Win.UltraWinToolbars.ButtonTool("AddManualRegular")
18042:              btnAddManualRegular.SharedProps.Caption = "Add a Record"
18044:              btnAddManualRegular.SharedProps.AppearancesLarge.Appearance.Image = 293 'pad 32
18046:              UltraToolbarsManager1.Tools.Add(btnAddManualRegular)
18048:              UltraToolbarsManager1.Tools("AddManualRegular").SharedProps.AppearancesLarge.Appearance.Image = 293 'pad 32

18050:              Dim btnCreateACHFile As New Infragistics.Win.UltraWinToolbars.ButtonTool("CreateACHFile")
18052:              btnCreateACHFile.SharedProps.Caption = "Create Positive Pay File"
18054:              btnCreateACHFile.SharedProps.AppearancesLarge.Appearance.Image = 102 'pad 32
18056:              UltraToolbarsManager1.Tools.Add(btnCreateACHFile)
18058:              UltraToolbarsManager1.Tools("CreateACHFile").SharedProps.AppearancesLarge.Appearance.Image = 102 'pad 32

18060:              Dim btnCreateFilePage As New Infragistics.Win.UltraWinToolbars.ButtonTool("CreateACHFilePage")
18062:              btnCreateFilePage.SharedProps.Caption = "Go To Create File Page"
18064:              btnCreateFilePage.SharedProps.AppearancesLarge.Appearance.Image = 296 'pad 32
18066:              UltraToolbarsManager1.Tools.Add(btnCreateFilePage)
18068:              UltraToolbarsManager1.Tools("CreateACHFilePage").SharedProps.AppearancesLarge.Appearance.Image = 296 'pad 32

18070:              Dim btnQuickStartBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("QuickStartBPP")
18072:              btnQuickStartBPP.SharedProps.Caption = "Quick Start"
18074:              btnQuickStartBPP.SharedProps.AppearancesLarge.Appearance.Image = 291 'pad 32
18076:              UltraToolbarsManager1.Tools.Add(btnQuickStartBPP)
18078:              UltraToolbarsManager1.Tools("QuickStartBPP").SharedProps.AppearancesLarge.Appearance.Image = 291 'pad 32
                '-------------
                'MAIN
                '-------------
18080:              Dim btn_PostBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("Home")
18082:              btn_PostBPP.SharedProps.Caption = "Home"
18084:              btn_PostBPP.SharedProps.AppearancesLarge.Appearance.Image = 289 'pad32
18086:              UltraToolbarsManager1.Tools.Add(btn_PostBPP)
18088:              UltraToolbarsManager1.Tools("Home").SharedProps.AppearancesLarge.Appearance.Image = 289 'pad32

                ''---------------------------------------------------
                ''POSTING
18090:              Dim btn_PostReportsBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("HomeReports")
18092:              btn_PostReportsBPP.SharedProps.Caption = "All Reports"
18094:              btn_PostReportsBPP.SharedProps.AppearancesLarge.Appearance.Image = 297 'pad 32
18096:              UltraToolbarsManager1.Tools.Add(btn_PostReportsBPP)
18098:              UltraToolbarsManager1.Tools("HomeReports").SharedProps.AppearancesLarge.Appearance.Image = 297 'pad 32

18100:              Dim btn_PostReportsView As New Infragistics.Win.UltraWinToolbars.ButtonTool("Reports")
18102:              btn_PostReportsView.SharedProps.Caption = "All Reports"
18104:              btn_PostReportsView.SharedProps.AppearancesLarge.Appearance.Image = 297 'pad 32
18106:              UltraToolbarsManager1.Tools.Add(btn_PostReportsView)
18108:              UltraToolbarsManager1.Tools("Reports").SharedProps.AppearancesLarge.Appearance.Image = 297 'pad 32

18110:              Dim btn_PostSIK As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK")
18112:              btn_PostSIK.SharedProps.Caption = "Software Integration Kit"
18114:              btn_PostSIK.SharedProps.AppearancesLarge.Appearance.Image = 314 'pad 32
18116:              UltraToolbarsManager1.Tools.Add(btn_PostSIK)
18118:              UltraToolbarsManager1.Tools("SIK").SharedProps.AppearancesLarge.Appearance.Image = 314 'pad 32

                '============================================================================
                'Automation 2013
                '============================================================================
18120:              Dim btn_GA As New Infragistics.Win.UltraWinToolbars.ButtonTool("GlobalAutomation")
18122:              btn_GA.SharedProps.Caption = "Automate Across Accounts"
18124:              btn_GA.SharedProps.AppearancesLarge.Appearance.Image = 29 'pad 32
18126:              UltraToolbarsManager1.Tools.Add(btn_GA)
18128:              UltraToolbarsManager1.Tools("GlobalAutomation").SharedProps.AppearancesLarge.Appearance.Image = 29 'pad 32

18130:              Dim btn_CP As New Infragistics.Win.UltraWinToolbars.ButtonTool("CP")
18132:              btn_CP.SharedProps.Caption = "Basic"
18134:              btn_CP.SharedProps.AppearancesLarge.Appearance.Image = 193 'pad 32
18136:              UltraToolbarsManager1.Tools.Add(btn_CP)
18138:              UltraToolbarsManager1.Tools("CP").SharedProps.AppearancesLarge.Appearance.Image = 193 'pad 32

                '============================================================
18140:              Dim btnSecurityAdmin As New Infragistics.Win.UltraWinToolbars.ButtonTool("SecurityAdmin")
18142:              btnSecurityAdmin.SharedProps.Caption = "Access Control"
18144:              btnSecurityAdmin.SharedProps.AppearancesLarge.Appearance.Image = 344 'pad 32

18146:              UltraToolbarsManager1.Tools.Add(btnSecurityAdmin)
18148:              UltraToolbarsManager1.Tools("SecurityAdmin").SharedProps.AppearancesLarge.Appearance.Image = 344 'pad 32

18150:              Dim btntoolencryptfile As New Infragistics.Win.UltraWinToolbars.ButtonTool("EncryptFile")
18152:              btntoolencryptfile.SharedProps.Caption = "Encrypt File"
18154:              btntoolencryptfile.SharedProps.AppearancesSmall.Appearance.Image = 214
18156:              UltraToolbarsManager1.Tools.Add(btntoolencryptfile)
18158:              UltraToolbarsManager1.Tools("EncryptFile").SharedProps.AppearancesSmall.Appearance.Image = 214
18160:              Dim btntoolchangeuserpsw As New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeUserPWD")
18162:              btntoolchangeuserpsw.SharedProps.Caption = "Change Password"
18164:              btntoolchangeuserpsw.SharedProps.AppearancesSmall.Appearance.Image = 215
18166:              UltraToolbarsManager1.Tools.Add(btntoolchangeuserpsw)
18168:              UltraToolbarsManager1.Tools("ChangeUserPWD").SharedProps.AppearancesSmall.Appearance.Image = 215
                '----------------
                'ADMIN
18170:              Dim btn_MigrateToSQL As New Infragistics.Win.UltraWinToolbars.ButtonTool("MigrateToSQL")
18172:              btn_MigrateToSQL.SharedProps.Caption = "Migrate to SQL Express, SQL Server"
18174:              btn_MigrateToSQL.SharedProps.AppearancesLarge.Appearance.Image = 311 'pad 32
18176:              UltraToolbarsManager1.Tools.Add(btn_MigrateToSQL)
18178:              UltraToolbarsManager1.Tools("MigrateToSQL").SharedProps.AppearancesLarge.Appearance.Image = 311 'pad 32

18180:              Dim btn_MigrateToRDP As New Infragistics.Win.UltraWinToolbars.ButtonTool("MigrateToCitrix")
18182:              btn_MigrateToRDP.SharedProps.Caption = "Migrate to Remote Desktop, Citrix"
18184:              btn_MigrateToRDP.SharedProps.AppearancesLarge.Appearance.Image = 312 'pad 32
18186:              UltraToolbarsManager1.Tools.Add(btn_MigrateToRDP)
18188:              UltraToolbarsManager1.Tools("MigrateToCitrix").SharedProps.AppearancesLarge.Appearance.Image = 312 'pad 32

18190:              Dim btn_CitrixMaint As New Infragistics.Win.UltraWinToolbars.ButtonTool("CitrixMaint")
18192:              btn_CitrixMaint.SharedProps.Caption = "Citrix Maint"
18194:              btn_CitrixMaint.SharedProps.AppearancesLarge.Appearance.Image = 313 'pad 32
18196:              UltraToolbarsManager1.Tools.Add(btn_CitrixMaint)
18198:              UltraToolbarsManager1.Tools("CitrixMaint").SharedProps.AppearancesLarge.Appearance.Image = 313 'pad 32

18200:              Dim btnCopySettings As New Infragistics.Win.UltraWinToolbars.ButtonTool("CopySettings")
18202:              btnCopySettings.SharedProps.Caption = "Copy / Clone"
18204:              btnCopySettings.SharedProps.AppearancesLarge.Appearance.Image = 37
18206:              UltraToolbarsManager1.Tools.Add(btnCopySettings)
18208:              UltraToolbarsManager1.Tools("CopySettings").SharedProps.AppearancesLarge.Appearance.Image = 37

18210:              Dim btnbackup As New Infragistics.Win.UltraWinToolbars.ButtonTool("Backup")
18212:              btnbackup.SharedProps.Caption = "Backup"
18214:              btnbackup.SharedProps.AppearancesLarge.Appearance.Image = 38
18216:              UltraToolbarsManager1.Tools.Add(btnbackup)
18218:              UltraToolbarsManager1.Tools("Backup").SharedProps.AppearancesLarge.Appearance.Image = 38

18220:              Dim btnrestore As New Infragistics.Win.UltraWinToolbars.ButtonTool("Restore")
18222:              btnrestore.SharedProps.Caption = "Restore"
18224:              btnrestore.SharedProps.AppearancesLarge.Appearance.Image = 39
18226:              UltraToolbarsManager1.Tools.Add(btnrestore)
18228:              UltraToolbarsManager1.Tools("Restore").SharedProps.AppearancesLarge.Appearance.Image = 39

18230:              Dim btnfix As New Infragistics.Win.UltraWinToolbars.ButtonTool("Fix")
18232:              btnfix.SharedProps.Caption = "Fix"
18234:              btnfix.SharedProps.AppearancesLarge.Appearance.Image = 58
18236:              UltraToolbarsManager1.Tools.Add(btnfix)
18238:              UltraToolbarsManager1.Tools("Fix").SharedProps.AppearancesLarge.Appearance.Image = 58

                '-------------------
                'INVISIBLE TOOLS
                '-------------------
18240:              Dim btnPeriodControlImportBPP As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportPeriodList")
18242:              btnPeriodControlImportBPP.SharedProps.Caption = "Import Period List"
18244:              UltraToolbarsManager1.Tools.Add(btnPeriodControlImportBPP)

18246:              Dim btnImportMapping As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportMapping")
18248:              btnImportMapping.SharedProps.Caption = "Import Mapping"
18250:              UltraToolbarsManager1.Tools.Add(btnImportMapping)

18252:              Dim btnButtonPopupOrigAdd As New Infragistics.Win.UltraWinToolbars.ButtonTool("MultOrigAdd")
18254:              btnButtonPopupOrigAdd.SharedProps.Caption = "Add"
18256:              btnButtonPopupOrigAdd.SharedProps.AppearancesLarge.Appearance.Image = 5
18258:              UltraToolbarsManager1.Tools.Add(btnButtonPopupOrigAdd)
18260:              UltraToolbarsManager1.Tools("MultOrigAdd").SharedProps.AppearancesLarge.Appearance.Image = 5

18262:              Dim btnButtonPopupOrigView As New Infragistics.Win.UltraWinToolbars.ButtonTool("MultOrigView")
18264:              btnButtonPopupOrigView.SharedProps.Caption = "View/ Edit"
18266:              btnButtonPopupOrigView.SharedProps.AppearancesLarge.Appearance.Image = 17
18268:              UltraToolbarsManager1.Tools.Add(btnButtonPopupOrigView)
18270:              UltraToolbarsManager1.Tools("MultOrigView").SharedProps.AppearancesLarge.Appearance.Image = 17

                '-------------------
                'REPORTS
                '-------------------
18272:              Dim btnViewPast3Months As New Infragistics.Win.UltraWinToolbars.ButtonTool("Past3Months")
18274:              btnViewPast3Months.SharedProps.Caption = "Past 3 Months"
18276:              btnViewPast3Months.SharedProps.AppearancesLarge.Appearance.Image = 303 'pad 32
18278:              UltraToolbarsManager1.Tools.Add(btnViewPast3Months)
18280:              UltraToolbarsManager1.Tools("Past3Months").SharedProps.AppearancesLarge.Appearance.Image = 303

18282:              Dim btnViewImportLogs As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportLogs")
18284:              btnViewImportLogs.SharedProps.Caption = "Import Logs"
18286:              btnViewImportLogs.SharedProps.AppearancesLarge.Appearance.Image = 304 'pad 32
18288:              UltraToolbarsManager1.Tools.Add(btnViewImportLogs)
18290:              UltraToolbarsManager1.Tools("ImportLogs").SharedProps.AppearancesLarge.Appearance.Image = 304

18292:              Dim btnTransmittalLogs As New Infragistics.Win.UltraWinToolbars.ButtonTool("TransmittalLogs")
18294:              btnTransmittalLogs.SharedProps.Caption = "Transmittal Logs"
18296:              btnTransmittalLogs.SharedProps.AppearancesLarge.Appearance.Image = 305 'pad 32
18298:              UltraToolbarsManager1.Tools.Add(btnTransmittalLogs)
18300:              UltraToolbarsManager1.Tools("TransmittalLogs").SharedProps.AppearancesLarge.Appearance.Image = 305

18302:              Dim btnViewZIPFiles As New Infragistics.Win.UltraWinToolbars.ButtonTool("LastFileCreated")
18304:              btnViewZIPFiles.SharedProps.Caption = "Last File Created"
18306:              btnViewZIPFiles.SharedProps.AppearancesLarge.Appearance.Image = 306 'pad 32
18308:              UltraToolbarsManager1.Tools.Add(btnViewZIPFiles)
18310:              UltraToolbarsManager1.Tools("LastFileCreated").SharedProps.AppearancesLarge.Appearance.Image = 306

                'archive folder

18312:              Dim btnViewArchiveFolder As New Infragistics.Win.UltraWinToolbars.ButtonTool("ViewArchiveFolder")
18314:              btnViewArchiveFolder.SharedProps.Caption = "View Archive Folder"
18316:              btnViewArchiveFolder.SharedProps.AppearancesLarge.Appearance.Image = 307 'pad 32
18318:              UltraToolbarsManager1.Tools.Add(btnViewArchiveFolder)
18320:              UltraToolbarsManager1.Tools("ViewArchiveFolder").SharedProps.AppearancesLarge.Appearance.Image = 307

                '============================================================================
                'QBO
                '============================================================================
18322:              Dim btnQBPremierTransactions As New Infragistics.Win.UltraWinToolbars.ButtonTool("QBTransactions")
18324:              btnQBPremierTransactions.SharedProps.Caption = "Pro, Premier, Enterprise"
18326:              btnQBPremierTransactions.SharedProps.AppearancesLarge.Appearance.Image = 348 'pad 32
18328:              UltraToolbarsManager1.Tools.Add(btnQBPremierTransactions)
18330:              UltraToolbarsManager1.Tools("QBTransactions").SharedProps.AppearancesLarge.Appearance.Image = 348 'pad 32

18332:              Dim btnQBOnlineEdition As New Infragistics.Win.UltraWinToolbars.ButtonTool("QBOE")
18334:              btnQBOnlineEdition.SharedProps.Caption = "Online Edition"
18336:              btnQBOnlineEdition.SharedProps.AppearancesLarge.Appearance.Image = 349 'pad 32
18338:              UltraToolbarsManager1.Tools.Add(btnQBOnlineEdition)
18340:              UltraToolbarsManager1.Tools("QBOE").SharedProps.AppearancesLarge.Appearance.Image = 349 'pad 32

                '-------------------
                'SUPPORT
                '-------------------
18342:              Dim btnHelpTopics As New Infragistics.Win.UltraWinToolbars.ButtonTool("HelpTopics")
18344:              btnHelpTopics.SharedProps.Caption = "Help Center: Help Topics, FAQs, Search and Videos"
18346:              btnHelpTopics.SharedProps.AppearancesLarge.Appearance.Image = 317 'pad 32
18348:              UltraToolbarsManager1.Tools.Add(btnHelpTopics)
18350:              UltraToolbarsManager1.Tools("HelpTopics").SharedProps.AppearancesLarge.Appearance.Image = 317 'pad 32

18352:              Dim btnHelpStartMeeting As New Infragistics.Win.UltraWinToolbars.ButtonTool("StartOnlineMeeting")
18354:              btnHelpStartMeeting.SharedProps.Caption = "Start Online Meeting"
18356:              btnHelpStartMeeting.SharedProps.AppearancesLarge.Appearance.Image = 320 'pad 32
18358:              UltraToolbarsManager1.Tools.Add(btnHelpStartMeeting)
18360:              UltraToolbarsManager1.Tools("StartOnlineMeeting").SharedProps.AppearancesLarge.Appearance.Image = 320 'pad 32

18362:              Dim btnWebsite As New Infragistics.Win.UltraWinToolbars.ButtonTool("Website")
18364:              btnWebsite.SharedProps.Caption = "Installing, Reinstalling, Moving and Upgrading Checklists"
18366:              btnWebsite.SharedProps.AppearancesLarge.Appearance.Image = 318 'pad 32
18368:              UltraToolbarsManager1.Tools.Add(btnWebsite)
18370:              UltraToolbarsManager1.Tools("Website").SharedProps.AppearancesLarge.Appearance.Image = 318 'pad 32

18372:              Dim btnVideosFAQs As New Infragistics.Win.UltraWinToolbars.ButtonTool("VideosFAQs")
18374:              btnVideosFAQs.SharedProps.Caption = "Videos and FAQ's"
18376:              btnVideosFAQs.SharedProps.AppearancesLarge.Appearance.Image = 123
18378:              UltraToolbarsManager1.Tools.Add(btnVideosFAQs)
18380:              UltraToolbarsManager1.Tools("VideosFAQs").SharedProps.AppearancesLarge.Appearance.Image = 123 'pad 32

18382:              Dim btnEmailQuestion As New Infragistics.Win.UltraWinToolbars.ButtonTool("EmailQuestion")
18384:              btnEmailQuestion.SharedProps.Caption = "Contact Us"
18386:              btnEmailQuestion.SharedProps.AppearancesLarge.Appearance.Image = 319 'pad 32
18388:              UltraToolbarsManager1.Tools.Add(btnEmailQuestion)
18390:              UltraToolbarsManager1.Tools("EmailQuestion").SharedProps.AppearancesLarge.Appearance.Image = 319 'pad 32

                '-----------------------------
                'UPDATES>>Software
                '-----------------------------
18392:              Dim btntoolselfextractsp As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("UpdateServicePack")
18394:              UltraToolbarsManager1.Tools.Add(btntoolselfextractsp)
18396:              btntoolselfextractsp.SharedProps.AppearancesLarge.Appearance.Image = 315 'pad 32
18398:              btntoolselfextractsp.SharedProps.Caption = "Software"
18400:              btntoolselfextractsp.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18402:              btntoolselfextractsp.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
18404:              btntoolselfextractsp.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

18406:              Dim btntoolauto As New Infragistics.Win.UltraWinToolbars.ButtonTool("UpdateServicePack1")
18408:              UltraToolbarsManager1.Tools.Add(btntoolauto)
18410:              btntoolauto.SharedProps.Caption = "One-click Update"
18412:              btntoolauto.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18414:              btntoolauto.SharedProps.AppearancesSmall.Appearance.Image = 142 'pad 32
18416:              btntoolselfextractsp.Tools.AddTool("UpdateServicePack1")

18418:              Dim btntoolmanual As New Infragistics.Win.UltraWinToolbars.ButtonTool("UpdateServicePackManual")
18420:              UltraToolbarsManager1.Tools.Add(btntoolmanual)
18422:              btntoolmanual.SharedProps.Caption = "Manual Update"
18424:              btntoolmanual.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18426:              btntoolmanual.SharedProps.AppearancesSmall.Appearance.Image = 141 'pad 32
18428:              btntoolselfextractsp.Tools.AddTool("UpdateServicePackManual")

18430:              Dim btntoolabaupdate As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ABAUpdateAuto")
18432:              UltraToolbarsManager1.Tools.Add(btntoolabaupdate)
18434:              btntoolabaupdate.SharedProps.AppearancesLarge.Appearance.Image = 122 'pad 32
18436:              btntoolabaupdate.SharedProps.Caption = "ABA Listing"
18438:              btntoolabaupdate.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18440:              btntoolabaupdate.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
18442:              btntoolabaupdate.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

18444:              Dim btntoolabaauto As New Infragistics.Win.UltraWinToolbars.ButtonTool("ABAUpdate1")
18446:              UltraToolbarsManager1.Tools.Add(btntoolabaauto)
18448:              btntoolabaauto.SharedProps.Caption = "One-click Update"
18450:              btntoolabaauto.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18452:              btntoolabaauto.SharedProps.AppearancesSmall.Appearance.Image = 142 'pad 32
18454:              btntoolabaupdate.Tools.AddTool("ABAUpdate1")

18456:              Dim btntoolabamanual As New Infragistics.Win.UltraWinToolbars.ButtonTool("ABAUpdateManual")
18458:              UltraToolbarsManager1.Tools.Add(btntoolabamanual)
18460:              btntoolabamanual.SharedProps.Caption = "Manual Update"
18462:              btntoolabamanual.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18464:              btntoolabamanual.SharedProps.AppearancesSmall.Appearance.Image = 141 'pad 32
18466:              btntoolabaupdate.Tools.AddTool("ABAUpdateManual")

                'BP only Button Label
18468:              Dim btntoolAbout As New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
18470:              btntoolAbout.SharedProps.Caption = "About Bank Positive Pay"
18472:              btntoolAbout.SharedProps.AppearancesLarge.Appearance.Image = 321 'pad 32
18474:              UltraToolbarsManager1.Tools.Add(btntoolAbout)
18476:              UltraToolbarsManager1.Tools("About").SharedProps.AppearancesLarge.Appearance.Image = 321 'pad 32

18478:              Dim btntoolLicense As New Infragistics.Win.UltraWinToolbars.ButtonTool("EnterLicenseCodes")
18480:              btntoolLicense.SharedProps.Caption = "Enter License Codes"
18482:              btntoolLicense.SharedProps.AppearancesLarge.Appearance.Image = 335 'pad 32
18484:              UltraToolbarsManager1.Tools.Add(btntoolLicense)
18486:              UltraToolbarsManager1.Tools("EnterLicenseCodes").SharedProps.AppearancesLarge.Appearance.Image = 335 'pad 32

18488:              Dim btntoolordering As New Infragistics.Win.UltraWinToolbars.ButtonTool("OrderingInfo")
18490:              btntoolordering.SharedProps.Caption = "Ordering Info"
18492:              btntoolordering.SharedProps.AppearancesSmall.Appearance.Image = 221
18494:              UltraToolbarsManager1.Tools.Add(btntoolordering)
18496:              UltraToolbarsManager1.Tools("OrderingInfo").SharedProps.AppearancesSmall.Appearance.Image = 221

18498:              Dim btntooleula2 As New Infragistics.Win.UltraWinToolbars.ButtonTool("EULA")
18500:              btntooleula2.SharedProps.Caption = "License Agreement (EULA)"
18502:              btntooleula2.SharedProps.AppearancesSmall.Appearance.Image = 222
18504:              UltraToolbarsManager1.Tools.Add(btntooleula2)
18506:              UltraToolbarsManager1.Tools("EULA").SharedProps.AppearancesSmall.Appearance.Image = 222

18508:              Dim btntoolupdatecreditcard As New Infragistics.Win.UltraWinToolbars.ButtonTool("UpdateCreditCard")
18510:              btntoolupdatecreditcard.SharedProps.Caption = "Update Credit Card"
18512:              btntoolupdatecreditcard.SharedProps.AppearancesSmall.Appearance.Image = 242
18514:              UltraToolbarsManager1.Tools.Add(btntoolupdatecreditcard)
18516:              UltraToolbarsManager1.Tools("UpdateCreditCard").SharedProps.AppearancesSmall.Appearance.Image = 242

                'Add a process for Multiple Origination Files
18518:              Dim toolBPPACH2Excel As New Infragistics.Win.UltraWinToolbars.ButtonTool("ACH2Excel")
18520:              toolBPPACH2Excel.SharedProps.Caption = "ACH-2-Excel"
18522:              toolBPPACH2Excel.SharedProps.AppearancesSmall.Appearance.Image = 98
18524:              UltraToolbarsManager1.Tools.Add(toolBPPACH2Excel)
18526:              UltraToolbarsManager1.Tools("ACH2Excel").SharedProps.AppearancesSmall.Appearance.Image = 98

18528:              Dim btntoolmultorigimport As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportMultOrig")
18530:              btntoolmultorigimport.SharedProps.Caption = "Import"
18532:              btntoolmultorigimport.SharedProps.AppearancesLarge.Appearance.Image = 262 'pad 32
18534:              UltraToolbarsManager1.Tools.Add(btntoolmultorigimport)
18536:              UltraToolbarsManager1.Tools("ImportMultOrig").SharedProps.AppearancesLarge.Appearance.Image = 262 'pad 32
                ''---------------------------------------------------------------------------
18538:              Dim btnRetransmit As New Infragistics.Win.UltraWinToolbars.ButtonTool("Retransmit")
18540:              btnRetransmit.SharedProps.Caption = "Retransmit"
18542:              btnRetransmit.SharedProps.AppearancesLarge.Appearance.Image = 10 'pad 32
18544:              UltraToolbarsManager1.Tools.Add(btnRetransmit)
18546:              UltraToolbarsManager1.Tools("Retransmit").SharedProps.AppearancesLarge.Appearance.Image = 10 'pad 32

18548:
                'BPP
18550:              Dim boxIcon As Integer = 226
18552:              Dim btnSIK01 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK01")
18554:              btnSIK01.SharedProps.Caption = strCaptionSIK01
18556:              btnSIK01.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18558:              UltraToolbarsManager1.Tools.Add(btnSIK01)
18560:              UltraToolbarsManager1.Tools("SIK01").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18562:              Dim btnSIK02 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK02")
18564:              btnSIK02.SharedProps.Caption = strCaptionSIK02
18566:              btnSIK02.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18568:              UltraToolbarsManager1.Tools.Add(btnSIK02)
18570:              UltraToolbarsManager1.Tools("SIK02").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18572:              Dim btnSIK03 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK03")
18574:              btnSIK03.SharedProps.Caption = strCaptionSIK03
18576:              btnSIK03.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18578:              UltraToolbarsManager1.Tools.Add(btnSIK03)
18580:              UltraToolbarsManager1.Tools("SIK03").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18582:              Dim btnSIK04 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK04")
18584:              btnSIK04.SharedProps.Caption = strCaptionSIK04
18586:              btnSIK04.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18588:              UltraToolbarsManager1.Tools.Add(btnSIK04)
18590:              UltraToolbarsManager1.Tools("SIK04").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18592:              Dim btnSIK05 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK05")
18594:              btnSIK05.SharedProps.Caption = strCaptionSIK05
18596:              btnSIK05.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18598:              UltraToolbarsManager1.Tools.Add(btnSIK05)
18600:              UltraToolbarsManager1.Tools("SIK05").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18602:              Dim btnSIK06 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK06")
18604:              btnSIK06.SharedProps.Caption = strCaptionSIK06
18606:              btnSIK06.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18608:              UltraToolbarsManager1.Tools.Add(btnSIK06)
18610:              UltraToolbarsManager1.Tools("SIK06").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18612:              Dim btnSIK07 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK07")
18614:              btnSIK07.SharedProps.Caption = strCaptionSIK07
18616:              btnSIK07.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18618:              UltraToolbarsManager1.Tools.Add(btnSIK07)
18620:              UltraToolbarsManager1.Tools("SIK07").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18622:              Dim btnSIK08 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK08")
18624:              btnSIK08.SharedProps.Caption = strCaptionSIK08
18626:              btnSIK08.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18628:              UltraToolbarsManager1.Tools.Add(btnSIK08)
18630:              UltraToolbarsManager1.Tools("SIK08").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18632:              Dim btnSIK09 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK09")
18634:              btnSIK09.SharedProps.Caption = strCaptionSIK09
18636:              btnSIK09.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18638:              UltraToolbarsManager1.Tools.Add(btnSIK09)
18640:              UltraToolbarsManager1.Tools("SIK09").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18642:              Dim btnSIK10 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK10")
18644:              btnSIK10.SharedProps.Caption = strCaptionSIK10
18646:              btnSIK10.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18648:              UltraToolbarsManager1.Tools.Add(btnSIK10)
18650:              UltraToolbarsManager1.Tools("SIK10").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18652:              Dim btnSIK11 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK11")
18654:              btnSIK11.SharedProps.Caption = strCaptionSIK11
18656:              btnSIK11.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18658:              UltraToolbarsManager1.Tools.Add(btnSIK11)
18660:              UltraToolbarsManager1.Tools("SIK11").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18662:              Dim btnSIK12 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK12")
18664:              btnSIK12.SharedProps.Caption = strCaptionSIK12
18666:              btnSIK12.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18668:              UltraToolbarsManager1.Tools.Add(btnSIK12)
18670:              UltraToolbarsManager1.Tools("SIK12").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18672:              Dim btnSIK13 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK13")
18674:              btnSIK13.SharedProps.Caption = strCaptionSIK13
18676:              btnSIK13.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18678:              UltraToolbarsManager1.Tools.Add(btnSIK13)
18680:              UltraToolbarsManager1.Tools("SIK13").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18682:              Dim btnSIK14 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK14")
18684:              btnSIK14.SharedProps.Caption = strCaptionSIK14
18686:              btnSIK14.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18688:              UltraToolbarsManager1.Tools.Add(btnSIK14)
18690:              UltraToolbarsManager1.Tools("SIK14").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18692:              Dim btnSIK15 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK15")
18694:              btnSIK15.SharedProps.Caption = strCaptionSIK15
18696:              btnSIK15.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18698:              UltraToolbarsManager1.Tools.Add(btnSIK15)
18700:              UltraToolbarsManager1.Tools("SIK15").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18702:              Dim btnSIK16 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK16")
18704:              btnSIK16.SharedProps.Caption = strCaptionSIK16
18706:              btnSIK16.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18708:              UltraToolbarsManager1.Tools.Add(btnSIK16)
18710:              UltraToolbarsManager1.Tools("SIK16").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18712:              Dim btnSIK17 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK17")
18714:              btnSIK17.SharedProps.Caption = strCaptionSIK17
18716:              btnSIK17.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18718:              UltraToolbarsManager1.Tools.Add(btnSIK17)
18720:              UltraToolbarsManager1.Tools("SIK17").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18722:              Dim btnSIK18 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK18")
18724:              btnSIK18.SharedProps.Caption = strCaptionSIK18
18726:              btnSIK18.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18728:              UltraToolbarsManager1.Tools.Add(btnSIK18)
18730:              UltraToolbarsManager1.Tools("SIK18").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18732:              Dim btnSIK19 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK19")
18734:              btnSIK19.SharedProps.Caption = strCaptionSIK19
18736:              btnSIK19.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18738:              UltraToolbarsManager1.Tools.Add(btnSIK19)
18740:              UltraToolbarsManager1.Tools("SIK19").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

18742:              Dim btnSIK20 As New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK20")
18744:              btnSIK20.SharedProps.Caption = strCaptionSIK20
18746:              btnSIK20.SharedProps.AppearancesSmall.Appearance.Image = boxIcon
18748:              UltraToolbarsManager1.Tools.Add(btnSIK20)
18750:              UltraToolbarsManager1.Tools("SIK20").SharedProps.AppearancesSmall.Appearance.Image = boxIcon

                '-------------------------
                'IMPORT TRANSACTIONS
                '-------------------------
18752:              Dim btnTransRecordsDelete As New Infragistics.Win.UltraWinToolbars.ButtonTool("TransRecordsDelete")
18754:              btnTransRecordsDelete.SharedProps.Caption = "Delete Records"
18756:              btnTransRecordsDelete.SharedProps.AppearancesSmall.Appearance.Image = 238
18758:              UltraToolbarsManager1.Tools.Add(btnTransRecordsDelete)
18760:              UltraToolbarsManager1.Tools("TransRecordsDelete").SharedProps.AppearancesSmall.Appearance.Image = 238

18762:              Dim btnTransDeleteEntireImport As New Infragistics.Win.UltraWinToolbars.ButtonTool("TransDeleteEntireImport")
18764:              btnTransDeleteEntireImport.SharedProps.Caption = "Delete Entire Import"
18766:              btnTransDeleteEntireImport.SharedProps.AppearancesSmall.Appearance.Image = 239
18768:              UltraToolbarsManager1.Tools.Add(btnTransDeleteEntireImport)
18770:              UltraToolbarsManager1.Tools("TransDeleteEntireImport").SharedProps.AppearancesSmall.Appearance.Image = 239

18772:              Dim btnTransmarkToResend As New Infragistics.Win.UltraWinToolbars.ButtonTool("TransmarkToResend")
18774:              btnTransmarkToResend.SharedProps.Caption = "Mark Records To Resend"
18776:              btnTransmarkToResend.SharedProps.AppearancesSmall.Appearance.Image = 213
18778:              UltraToolbarsManager1.Tools.Add(btnTransmarkToResend)
18780:              UltraToolbarsManager1.Tools("TransmarkToResend").SharedProps.AppearancesSmall.Appearance.Image = 213

                '-------------
                'SHORTCUT BAR
                '-------------
18782:              Dim btnLegacyMainMenu As New Infragistics.Win.UltraWinToolbars.ButtonTool("DisplayMainMenu")
18784:              btnLegacyMainMenu.SharedProps.Caption = "Legacy Main Menu"
18786:              btnLegacyMainMenu.SharedProps.AppearancesSmall.Appearance.Image = 133
18788:              UltraToolbarsManager1.Tools.Add(btnLegacyMainMenu)
18790:              UltraToolbarsManager1.Tools("DisplayMainMenu").SharedProps.AppearancesSmall.Appearance.Image = 133

18792:              Dim btnToggleRibbonDisplay As New Infragistics.Win.UltraWinToolbars.ButtonTool("HideRibonBar")
18794:              btnToggleRibbonDisplay.SharedProps.Caption = "Hide Ribbon Bar"
18796:              btnToggleRibbonDisplay.SharedProps.AppearancesSmall.Appearance.Image = 136
18798:              UltraToolbarsManager1.Tools.Add(btnToggleRibbonDisplay)
18800:              UltraToolbarsManager1.Tools("HideRibonBar").SharedProps.AppearancesSmall.Appearance.Image = 136

18802:              Dim btnShortcutBarDisplay As New Infragistics.Win.UltraWinToolbars.ButtonTool("LeftShortcutBar")
18804:              btnShortcutBarDisplay.SharedProps.Caption = "Left Shortcut Bar"
18806:              btnShortcutBarDisplay.SharedProps.AppearancesSmall.Appearance.Image = 135
18808:              UltraToolbarsManager1.Tools.Add(btnShortcutBarDisplay)
18810:              UltraToolbarsManager1.Tools("LeftShortcutBar").SharedProps.AppearancesSmall.Appearance.Image = 135

18812:              Dim btnToggleRibbon As New Infragistics.Win.UltraWinToolbars.ButtonTool("RibbonMinMax")
18814:              btnToggleRibbon.SharedProps.Caption = "Ribbon Bar Min/Max"
18816:              btnToggleRibbon.SharedProps.AppearancesSmall.Appearance.Image = 132
18818:              UltraToolbarsManager1.Tools.Add(btnToggleRibbon)
18820:              UltraToolbarsManager1.Tools("RibbonMinMax").SharedProps.AppearancesSmall.Appearance.Image = 132

                ''============================================================================
                ''Transmit to Bank Tab
18822:              Dim btnBAIUtilities As New Infragistics.Win.UltraWinToolbars.ButtonTool("BAIUtilities")
18824:              btnBAIUtilities.SharedProps.Caption = "BAI Utilities"
18826:              btnBAIUtilities.SharedProps.AppearancesLarge.Appearance.Image = 300
18828:              UltraToolbarsManager1.Tools.Add(btnBAIUtilities)
18830:              UltraToolbarsManager1.Tools("BAIUtilities").SharedProps.AppearancesLarge.Appearance.Image = 300

18832:              Dim toolEnterBankExpressCode As New Infragistics.Win.UltraWinToolbars.ButtonTool("EnterBankExpressCode")
18834:              toolEnterBankExpressCode.SharedProps.Caption = "Enter Bank Express Code"
18836:              toolEnterBankExpressCode.SharedProps.AppearancesLarge.Appearance.Image = 309
18838:              UltraToolbarsManager1.Tools.Add(toolEnterBankExpressCode)
18840:              UltraToolbarsManager1.Tools("EnterBankExpressCode").SharedProps.AppearancesLarge.Appearance.Image = 309

18842:              Dim toolUpdateBankExpressCodes As New Infragistics.Win.UltraWinToolbars.ButtonTool("UpdateBankExpressCodes")
18844:              toolUpdateBankExpressCodes.SharedProps.Caption = "Bank Express Codes"
18846:              toolUpdateBankExpressCodes.SharedProps.AppearancesLarge.Appearance.Image = 316
18848:              UltraToolbarsManager1.Tools.Add(toolUpdateBankExpressCodes)
18850:              UltraToolbarsManager1.Tools("UpdateBankExpressCodes").SharedProps.AppearancesLarge.Appearance.Image = 316

18852:              Dim btnPPFileConsoliation As New Infragistics.Win.UltraWinToolbars.ButtonTool("PPFileConsoliation")
18854:              btnPPFileConsoliation.SharedProps.Caption = "Transmission File Consolidation"
18856:              btnPPFileConsoliation.SharedProps.AppearancesLarge.Appearance.Image = 301 'pad 32
18858:              UltraToolbarsManager1.Tools.Add(btnPPFileConsoliation)
18860:              UltraToolbarsManager1.Tools("PPFileConsoliation").SharedProps.AppearancesLarge.Appearance.Image = 301 'pad 32
                ''============================================================================
                ''MultipleOrigin
18862:              Dim btnACHMultOrigAcctsQB As New Infragistics.Win.UltraWinToolbars.ButtonTool("PPMultOrigAcctsQB")
18864:              btnACHMultOrigAcctsQB.SharedProps.Caption = "Multiple Accounts"
18866:              btnACHMultOrigAcctsQB.SharedProps.AppearancesSmall.Appearance.Image = 218 'pad 16
18868:              UltraToolbarsManager1.Tools.Add(btnACHMultOrigAcctsQB)
18870:              UltraToolbarsManager1.Tools("PPMultOrigAcctsQB").SharedProps.AppearancesSmall.Appearance.Image = 218 'pad 16
                ''------------------------------------------------------------------------------
18872:              Dim popup_ach_newclone As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("jktestpopup")
18874:              UltraToolbarsManager1.Tools.Add(popup_ach_newclone)
18876:              popup_ach_newclone.SharedProps.Caption = "Pop Up Testing"
18878:              popup_ach_newclone.SharedProps.AppearancesSmall.Appearance.Image = 10
18880:              UltraToolbarsManager1.Tools("jktestpopup").SharedProps.AppearancesLarge.Appearance.Image = 10
18882:              popup_ach_newclone.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18884:              popup_ach_newclone.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
18886:              popup_ach_newclone.Settings.PopupStyle = Infragistics.Win.UltraWinToolbars.PopupStyle.Menu
18888:              Dim btn111 As New Infragistics.Win.UltraWinToolbars.ButtonTool("button111")
18890:              btn111.SharedProps.AppearancesSmall.Appearance.Image = 7
18892:              UltraToolbarsManager1.Tools.Add(btn111)
18894:              UltraToolbarsManager1.Tools("button111").SharedProps.AppearancesLarge.Appearance.Image = 7
18896:              btn111.SharedProps.AppearancesSmall.Appearance.BackColor = Color.Aquamarine
18898:              btn111.SharedProps.Caption = "testing of item on drop down"
18900:              btn111.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18902:              popup_ach_newclone.Tools.AddTool("button111")

18904:              Dim popup2 As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("test2")
18906:              UltraToolbarsManager1.Tools.Add(popup2)
18908:              popup2.SharedProps.AppearancesLarge.Appearance.Image = 11
18910:              popup2.SharedProps.Caption = "testing 2"
18912:              popup2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18914:              popup2.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
18916:              popup2.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

18918:              Dim btn_3 As New Infragistics.Win.UltraWinToolbars.ButtonTool("test3")
18920:              UltraToolbarsManager1.Tools.Add(btn_3)
18922:              btn_3.SharedProps.Caption = "this is on a drop down"
18924:              btn_3.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
18926:              btn_3.SharedProps.AppearancesSmall.Appearance.Image = 2
                'test for creating the group within the popup menu
18928:              popup2.Tools.AddTool("test3")

                'recent accounts
18930:              Dim popup_JPKmenu As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ALVOLINMenuPopup")
18932:              popup_JPKmenu.SharedProps.Caption = "Recent Accounts"
18934:              popup_JPKmenu.Settings.PopupStyle = Infragistics.Win.UltraWinToolbars.PopupStyle.Menu
18936:              UltraToolbarsManager1.Tools.Add(popup_JPKmenu)

18938:              Dim LabelToolALVOLIN As New Infragistics.Win.UltraWinToolbars.LabelTool("ALVOLINLabel")
18940:              LabelToolALVOLIN.SharedProps.Caption = "Recent Accounts"
18942:              UltraToolbarsManager1.Tools.Add(LabelToolALVOLIN)
18944:              Dim ListToolmajors As New Infragistics.Win.UltraWinToolbars.ListTool("RecentAccounts")
18946:
18948:              Do Until intacctindex = intacctcounter
18950:
18952:                  Dim s As String = stracctnames(intacctindex)
18954:                  ListToolmajors.ListToolItems.Add(s, s)
18956:                  intacctindex = intacctindex + 1
18958:
                Loop

18960:              UltraToolbarsManager1.Tools.Add(ListToolmajors)

18962:              popup_JPKmenu.Tools.AddTool("ALVOLINLabel")
18964:              popup_JPKmenu.Tools.AddTool("RecentAccounts")

                '-----------------------
                'handle each tab
                'HOME TAB
                '----------------------
18966:              homeTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("HOME")
18968:              UltraToolbarsManager1.Ribbon.Tabs.Add(homeTab)

18970:              reportsTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("REPORTS")
18972:              UltraToolbarsManager1.Ribbon.Tabs.Add(reportsTab)

18974:              Dim SettingsTab As New Infragistics.Win.UltraWinToolbars.RibbonTab("Setup")
18976:              SettingsTab.Caption = "SETTINGS"
18978:              UltraToolbarsManager1.Ribbon.Tabs.Add(SettingsTab)

18980:              Dim AutomationSamplesTab As New Infragistics.Win.UltraWinToolbars.RibbonTab("AutomationSamplesTab")
18982:              AutomationSamplesTab.Caption = "AUTOMATION"
18984:              UltraToolbarsManager1.Ribbon.Tabs.Add(AutomationSamplesTab)
18986:              If bolShowSIK01 = False And _
                    bolShowSIK02 = False And _
                    bolShowSIK03 = False And _
                    bolShowSIK04 = False And _
                    bolShowSIK05 = False And _
                    bolShowSIK06 = False And _
                    bolShowSIK07 = False And _
                    bolShowSIK08 = False And _
                    bolShowSIK09 = False And _
                    bolShowSIK10 = False And _
                    bolShowSIK11 = False And _
                    bolShowSIK12 = False And _
                    bolShowSIK13 = False And _
                    bolShowSIK14 = False And _
                    bolShowSIK15 = False And _
                    bolShowSIK16 = False And _
                    bolShowSIK17 = False And _
                    bolShowSIK18 = False And _
                    bolShowSIK19 = False And _
                    bolShowSIK20 = False Then

18988:                  AutomationSamplesTab.Visible = False
18990:
                Else
18992:                  AutomationSamplesTab.Visible = True
18994:
                End If

                'HELP TAB
18996:              Dim HelpTab As New Infragistics.Win.UltraWinToolbars.RibbonTab("HELP")
18998:              UltraToolbarsManager1.Ribbon.Tabs.Add(HelpTab)

                '---------------------------
                'HOME GROUPS
19000:              Dim group1 As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Navigation")
19002:              group1.Caption = "Navigation"
19004:              homeTab.Groups.Add(group1)

19006:              Dim group2 As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Common Activities")
19008:              group2.Caption = "Common Activities"
19010:              homeTab.Groups.Add(group2)
19012:              Dim groupQBO As New Infragistics.Win.UltraWinToolbars.RibbonGroup("QuickBooks")
19014:              groupQBO.Caption = "QuickBooks Integration"
19016:              homeTab.Groups.Add(groupQBO)

19018:              Dim Group5 As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Reversals")
19020:              Group5.Caption = "Ooooops"
19022:              homeTab.Groups.Add(Group5)
19024:              Dim group4 As New Infragistics.Win.UltraWinToolbars.RibbonGroup("TransUtilities")
19026:              group4.Caption = "Utilities"
19028:              homeTab.Groups.Add(group4)

19030:              Dim groupBuyNowBPP As New Infragistics.Win.UltraWinToolbars.RibbonGroup("BuyNow")
19032:              groupBuyNowBPP.Caption = "Licenses"
19034:              homeTab.Groups.Add(groupBuyNowBPP)

                'tab4
19036:              Dim groupAutomation1 As New Infragistics.Win.UltraWinToolbars.RibbonGroup("AutomationSET")
19038:              groupAutomation1.Caption = "Create / Edit"
19040:              AutomationSamplesTab.Groups.Add(groupAutomation1)

19042:              Dim groupAutomation2 As New Infragistics.Win.UltraWinToolbars.RibbonGroup("AutomationRUN")
19044:              groupAutomation2.Caption = "Click to Run"
19046:              AutomationSamplesTab.Groups.Add(groupAutomation2)

19048:              If AutomationSamplesTab.Visible = True Then
19050:                  groupAutomation1.Visible = True
19052:                  groupAutomation2.Visible = True
19054:
                Else
19056:                  groupAutomation1.Visible = False
19058:                  groupAutomation2.Visible = False
19060:
                End If

                '========================
                'REPORTS
                '========================
19062:              Dim groupView As New Infragistics.Win.UltraWinToolbars.RibbonGroup("All Reports")
19064:              groupView.Caption = "Reports"
19066:              reportsTab.Groups.Add(groupView)

19068:              Dim groupViewWork As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Quick View")
19070:              groupViewWork.Caption = "Quick View"
19072:              reportsTab.Groups.Add(groupViewWork)

19074:              Dim groupViewNavigation As New Infragistics.Win.UltraWinToolbars.RibbonGroup("ViewNavigation")
19076:              groupViewNavigation.Caption = "Navigation"
19078:              reportsTab.Groups.Add(groupViewNavigation)

                '=================================
                'SETUP INSTRUCTIONS
                '================================
                'SECURITY
19080:              Dim groupSecurity As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Security")
19082:              groupSecurity.Caption = "Security"
19084:              SettingsTab.Groups.Add(groupSecurity)

19086:              Dim groupSettings As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Settings")
19088:              groupSettings.Caption = "Transmission File Settings"
19090:              SettingsTab.Groups.Add(groupSettings)

19092:              Dim groupMultiUser As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Multiuser")
19094:              groupMultiUser.Caption = "Multi-User"
19096:              SettingsTab.Groups.Add(groupMultiUser)

19098:              Dim groupAdvancedSettings As New Infragistics.Win.UltraWinToolbars.RibbonGroup("AdvancedSettings")
19100:              groupAdvancedSettings.Caption = "Advanced"
19102:              SettingsTab.Groups.Add(groupAdvancedSettings)

19104:              Dim groupSettingsAutomation As New Infragistics.Win.UltraWinToolbars.RibbonGroup("SettingsAutomation")
19106:              groupSettingsAutomation.Caption = "Automation"
19108:              SettingsTab.Groups.Add(groupSettingsAutomation)

                '=========================
                'UPDATES
19110:              Dim groupUpdates As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Updates")
19112:              groupUpdates.Caption = "Updates"
19114:              HelpTab.Groups.Add(groupUpdates)

                '======================
                'SUPPORT
19116:              Dim groupSupport As New Infragistics.Win.UltraWinToolbars.RibbonGroup("Support")
19118:              groupSupport.Caption = "Support"
19120:              HelpTab.Groups.Add(groupSupport)

19122:              Dim groupLicense As New Infragistics.Win.UltraWinToolbars.RibbonGroup("License")
19124:              groupLicense.Caption = "License"
19126:              HelpTab.Groups.Add(groupLicense)

                ''===================================
                'TOOLS TO GROUPS
                '===================================
                'HOME TAB
19128:              group1.Tools.AddTool("Home")
19130:              group1.Tools("Home").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

19132:              group1.Tools.AddTool("BackToWelcome")
19134:              group1.Tools("BackToWelcome").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

19136:              group1.Tools.AddTool("QuickStartBPP")
19138:              group1.Tools("QuickStartBPP").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

19140:              group2.Tools.AddTool("ImportMainGL")
19142:              group2.Tools("ImportMainGL").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19144:              group2.Tools.AddTool("AddManualRegular")
19146:              group2.Tools("AddManualRegular").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19148:              group2.Tools.AddTool("Edit or Delete RecordsBPP")
19150:              group2.Tools("Edit or Delete RecordsBPP").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19152:              group2.Tools.AddTool("CreateACHFilePage")
19154:              group2.Tools("CreateACHFilePage").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19156:              group2.Tools.AddTool("HomeReports")
19158:              group2.Tools("HomeReports").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

19160:              groupQBO.Tools.AddTool("QBTransactions")
19162:              groupQBO.Tools("QBTransactions").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19164:              groupQBO.Tools.AddTool("QBOE")
19166:              groupQBO.Tools("QBOE").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19168:              Group5.Tools.AddTool("TransRecordsDelete")
19170:              Group5.Tools.AddTool("TransDeleteEntireImport")
19172:              Group5.Tools.AddTool("TransmarkToResend")

                'UTILIITES GROUP
19174:              group4.Tools.AddTool("BAIUtilities")
19176:              group4.Tools("BAIUtilities").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19178:              group4.Tools.AddTool("PPFileConsoliation")
19180:              group4.Tools("PPFileConsoliation").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

                'BUY NOW GROUP
19182:              If bolisregistered = True Then
19184:                  groupBuyNowBPP.Visible = False
19186:
                Else
19188:                  groupBuyNowBPP.Visible = True
19190:                  groupBuyNowBPP.Tools.AddTool("BuyNowBPP")
19192:                  groupBuyNowBPP.Tools("BuyNowBPP").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19194:
                End If

19196:              groupAutomation1.Tools.AddTool("SIK")
19198:              groupAutomation1.Tools("SIK").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
                'hide/show automation
19200:              Try
19202:                  If rsttblPersistent2.Fields("fldPers2bool23").Value Is DBNull.Value Then
19204:
                    Else
19206:                      If rsttblPersistent2.Fields("fldPers2bool23").Value = True Then
19208:                          groupAutomation1.Tools.AddTool("GlobalAutomation")
19210:                          groupAutomation1.Tools("GlobalAutomation").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19212:
                        Else
19214:
                        End If
19216:
                    End If
19218:
                Catch ex As Exception
19220:
                End Try

                'Customer Portal
19222:              If intcustomcode = 832 Then
19224:                  groupAutomation1.Tools.AddTool("CP")
19226:                  groupAutomation1.Tools("CP").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19228:
                End If

19230:              If bolShowSIK01 = True Then
19232:                  groupAutomation2.Tools.AddTool("SIK01")
19234:                  groupAutomation2.Tools("SIK01").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19236:
                End If

19238:              If bolShowSIK02 = True Then
19240:                  groupAutomation2.Tools.AddTool("SIK02")
19242:                  groupAutomation2.Tools("SIK02").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19244:
                End If

19246:              If bolShowSIK03 = True Then
19248:                  groupAutomation2.Tools.AddTool("SIK03")
19250:                  groupAutomation2.Tools("SIK03").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19252:
                End If

19254:              If bolShowSIK04 = True Then
19256:                  groupAutomation2.Tools.AddTool("SIK04")
19258:                  groupAutomation2.Tools("SIK04").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19260:
                End If

19262:              If bolShowSIK05 = True Then
19264:                  groupAutomation2.Tools.AddTool("SIK05")
19266:                  groupAutomation2.Tools("SIK05").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19268:
                End If

19270:              If bolShowSIK06 = True Then
19272:                  groupAutomation2.Tools.AddTool("SIK06")
19274:                  groupAutomation2.Tools("SIK06").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19276:
                End If

19278:              If bolShowSIK07 = True Then
19280:                  groupAutomation2.Tools.AddTool("SIK07")
19282:                  groupAutomation2.Tools("SIK07").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19284:
                End If

19286:              If bolShowSIK08 = True Then
19288:                  groupAutomation2.Tools.AddTool("SIK08")
19290:                  groupAutomation2.Tools("SIK08").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19292:
                End If

19294:              If bolShowSIK09 = True Then
19296:                  groupAutomation2.Tools.AddTool("SIK09")
19298:                  groupAutomation2.Tools("SIK09").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19300:
                End If

19302:              If bolShowSIK10 = True Then
19304:                  groupAutomation2.Tools.AddTool("SIK10")
19306:                  groupAutomation2.Tools("SIK10").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19308:
                End If

19310:              If bolShowSIK11 = True Then
19312:                  groupAutomation2.Tools.AddTool("SIK11")
19314:                  groupAutomation2.Tools("SIK11").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19316:
                End If

19318:              If bolShowSIK12 = True Then
19320:                  groupAutomation2.Tools.AddTool("SIK12")
19322:                  groupAutomation2.Tools("SIK12").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19324:
                End If

19326:              If bolShowSIK13 = True Then
19328:                  groupAutomation2.Tools.AddTool("SIK13")
19330:                  groupAutomation2.Tools("SIK13").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19332:
                End If

19334:              If bolShowSIK14 = True Then
19336:                  groupAutomation2.Tools.AddTool("SIK14")
19338:                  groupAutomation2.Tools("SIK14").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19340:
                End If

19342:              If bolShowSIK15 = True Then
19344:                  groupAutomation2.Tools.AddTool("SIK15")
19346:                  groupAutomation2.Tools("SIK15").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19348:
                End If

19350:              If bolShowSIK16 = True Then
19352:                  groupAutomation2.Tools.AddTool("SIK16")
19354:                  groupAutomation2.Tools("SIK16").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19356:
                End If

19358:              If bolShowSIK17 = True Then
19360:                  groupAutomation2.Tools.AddTool("SIK17")
19362:                  groupAutomation2.Tools("SIK17").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19364:
                End If

19366:              If bolShowSIK18 = True Then
19368:                  groupAutomation2.Tools.AddTool("SIK18")
19370:                  groupAutomation2.Tools("SIK18").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19372:
                End If

19374:              If bolShowSIK19 = True Then
19376:                  groupAutomation2.Tools.AddTool("SIK19")
19378:                  groupAutomation2.Tools("SIK19").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19380:
                End If

19382:              If bolShowSIK20 = True Then
19384:                  groupAutomation2.Tools.AddTool("SIK20")
19386:                  groupAutomation2.Tools("SIK20").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19388:
                End If

                'REPORTS TAB
                'QUICK VIEW GROUP
19390:              groupView.Tools.AddTool("Reports")
19392:              groupView.Tools("Reports").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19394:              groupView.Tools.AddTool("Edit or Delete RecordsBPP")
19396:              groupView.Tools("Edit or Delete RecordsBPP").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19398:              groupView.Tools.AddTool("Past3Months")
19400:              groupView.Tools("Past3Months").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19402:              groupView.Tools.AddTool("ImportLogs")
19404:              groupView.Tools("ImportLogs").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19406:              groupView.Tools.AddTool("TransmittalLogs")
19408:              groupView.Tools("TransmittalLogs").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19410:              groupViewWork.Tools.AddTool("LastFileCreated")
19412:              groupViewWork.Tools("LastFileCreated").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19414:              groupViewWork.Tools.AddTool("ViewArchiveFolder")
19416:              groupViewWork.Tools("ViewArchiveFolder").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19418:              groupViewNavigation.Tools.AddTool("DisplayMainMenu")
19420:              groupViewNavigation.Tools("DisplayMainMenu").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19422:              groupViewNavigation.Tools.AddTool("HideRibonBar")
19424:              groupViewNavigation.Tools("HideRibonBar").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19426:              groupViewNavigation.Tools.AddTool("RibbonMinMax")
19428:              groupViewNavigation.Tools("RibbonMinMax").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal

19430:              If intcustomcode = 834 Then
19432:                  groupViewNavigation.Visible = True
19434:
                Else
19436:                  groupViewNavigation.Visible = False
19438:
                End If

                'SETTINGS TAB
19440:              groupSettings.Tools.AddTool("EnterBankExpressCode")
19442:              groupSettings.Tools("EnterBankExpressCode").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19444:              groupSettings.Tools.AddTool("TransmitToBank")
19446:              groupSettings.Tools("TransmitToBank").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19448:              groupSecurity.Tools.AddTool("SecurityAdmin")
19450:              groupSecurity.Tools("SecurityAdmin").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19452:              groupSecurity.Tools.AddTool("EncryptFile")
19454:              groupSecurity.Tools("EncryptFile").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19456:              groupSecurity.Tools.AddTool("ChangeUserPWD")
19458:              groupSecurity.Tools("ChangeUserPWD").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19460:              groupMultiUser.Tools.AddTool("MigrateToSQL")
19462:              groupMultiUser.Tools("MigrateToSQL").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19464:              groupMultiUser.Tools.AddTool("MigrateToCitrix")
19466:              groupMultiUser.Tools("MigrateToCitrix").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19468:              groupMultiUser.Tools.AddTool("CitrixMaint")
19470:              groupMultiUser.Tools("CitrixMaint").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19472:              groupAdvancedSettings.Tools.AddTool("OptionsGeneral")
19474:              groupAdvancedSettings.Tools("OptionsGeneral").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19476:              groupAdvancedSettings.Tools.AddTool("Maintenance")
19478:              groupAdvancedSettings.Tools("Maintenance").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19480:              groupAdvancedSettings.Tools.AddTool("PPMultOrigAcctsQB")
19482:              groupAdvancedSettings.Tools("PPMultOrigAcctsQB").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19484:              groupAdvancedSettings.Tools.AddTool("Archive")
19486:              groupAdvancedSettings.Tools("Archive").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal

                'AUTOMATION GROUP
19488:              groupSettingsAutomation.Tools.AddTool("SIK")
19490:              groupSettingsAutomation.Tools("SIK").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

                'Customer Portal
19492:              If intcustomcode = 832 Then
19494:                  groupSettingsAutomation.Tools.AddTool("CP")
19496:                  groupSettingsAutomation.Tools("CP").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19498:
                End If

                'HELP
                'UPDATES
19500:              groupUpdates.Tools.AddTool("UpdateServicePack")
19502:              groupUpdates.Tools("UpdateServicePack").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19504:              groupUpdates.Tools.AddTool("UpdateBankExpressCodes")
19506:              groupUpdates.Tools("UpdateBankExpressCodes").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
                'SUPPORT
19508:              groupSupport.Tools.AddTool("HelpTopics")
19510:              groupSupport.Tools("HelpTopics").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19512:              groupSupport.Tools.AddTool("Website")
19514:              groupSupport.Tools("Website").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19516:              groupSupport.Tools.AddTool("EmailQuestion")
19518:              groupSupport.Tools("EmailQuestion").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19520:              groupSupport.Tools.AddTool("StartOnlineMeeting")
19522:              groupSupport.Tools("StartOnlineMeeting").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large

                'LICENSE
19524:              groupLicense.Tools.AddTool("About")
19526:              groupLicense.Tools("About").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19528:              groupLicense.Tools.AddTool("EnterLicenseCodes")
19530:              groupLicense.Tools("EnterLicenseCodes").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
19532:              groupLicense.Tools.AddTool("OrderingInfo")
19534:              groupLicense.Tools("OrderingInfo").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19536:              groupLicense.Tools.AddTool("EULA")
19538:              groupLicense.Tools("EULA").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
19540:              groupLicense.Tools.AddTool("UpdateCreditCard")
19542:              groupLicense.Tools("UpdateCreditCard").InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal

                'NAV TOOLS
                '===============
                'LAUNCH MENU
                '===============
19544:              ACHApplicationMenu = UltraToolbarsManager1.Ribbon.ApplicationMenu2010
19546:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("New Account")
19548:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("OpenAccount")
19550:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("DeleteAccount")
19552:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("ALVOLINMenuPopup")
19554:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppClone")
19556:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppBackup")
19558:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppRestore")
19560:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppFix")
19562:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppEnterLicense")
19564:              ACHApplicationMenu.NavigationMenu.Tools.AddTool("ExitSoftware")

19566:              If bolisregistered = True Then
19568:                  If intBPPlicense > 1 Then
19570:                      If strregplatform = 1 Or strregplatform = 5 Then
19572:                          If intBRlicense = 8 Or intBRlicense = 9 Then
19574:                              btn_PostSIK.SharedProps.Enabled = False
19576:
                            Else
19578:                              btn_PostSIK.SharedProps.Enabled = True
                            End If
19580:
                        Else
19582:                          btn_PostSIK.SharedProps.Enabled = True
19584:
                        End If
19586:
                    Else
19588:                      btn_PostSIK.SharedProps.Enabled = False
19590:
                    End If

19592:                  Select Case strregplatform
                        ' Platforms 1 and 5 turn off both migration tools and Citrix Maint.
                        ' This applies only to a registered copy. The bolisCitrix check below
                        ' can turn Citrix Maint back on while keeping Migrate to Remote
                        ' Desktop off. Database type 2 keeps Migrate to SQL off no matter what
                        ' is set here. The same platform values, together with intBRlicense 8
                        ' or 9, also decide above whether Software Integration Kit is
                        ' disabled.
                        Case 1, 5
19594:                          btn_MigrateToRDP.SharedProps.Enabled = False
19596:                          btn_CitrixMaint.SharedProps.Enabled = False
19598:                          btn_MigrateToSQL.SharedProps.Enabled = False
19600:
                        ' Every other platform enables all three migration tools, so for a
                        ' registered copy only platforms 1 and 5 start with them off. The
                        ' Citrix and database checks that follow still override these values.
                        ' For example, platform 2 on Citrix ends with Migrate to Remote
                        ' Desktop disabled.
                        Case Else
19602:                          btn_MigrateToRDP.SharedProps.Enabled = True
19604:                          btn_CitrixMaint.SharedProps.Enabled = True
19606:                          btn_MigrateToSQL.SharedProps.Enabled = True
19608:
                    End Select
                Else
                    'reset back to default if they get unregistered, otherwise it stays in the file once found
19610:                  btn_MigrateToRDP.SharedProps.Enabled = True
19612:                  btn_CitrixMaint.SharedProps.Enabled = True
19614:                  btn_MigrateToSQL.SharedProps.Enabled = True
19616:                  btn_PostSIK.SharedProps.Enabled = True
19618:
                End If
19620:              If bolisCitrix = True Then
19622:                  btn_MigrateToRDP.SharedProps.Enabled = False
19624:                  btn_CitrixMaint.SharedProps.Enabled = True
19626:
                End If
19628:              Select Case intDatabase
                    ' Database type 1 changes nothing, so the migration and Fix tools keep
                    ' whatever state the licence, platform and Citrix checks gave them. A
                    ' database value with no matching case likewise changes nothing.
                    Case 1
                        'can join or switch to SQL
19630:
                    ' Database type 2 is the last step that touches these tools, so it
                    ' overrides every earlier enable. Migrate to SQL and the ribbon Fix tool
                    ' end up disabled even for an unregistered copy or for a platform other
                    ' than 1 and 5. The application menu's Fix entry (AppFix) is hidden rather
                    ' than disabled, and it is the only tool hidden on this path.
                    Case 2
19632:                      btn_MigrateToSQL.SharedProps.Enabled = False
19634:                      btnfix.SharedProps.Enabled = False
19636:                      btnMenuBPP_Fix.SharedProps.Visible = False
19638:
                End Select
                'determine startup tab
19640:              If bolShowViewTabonRestart = True Then
19642:                  UltraToolbarsManager1.Ribbon.SelectedTab = reportsTab
19644:
                Else
19646:                  UltraToolbarsManager1.Ribbon.SelectedTab = homeTab
19648:
                End If
19650:              UltraToolbarsManager1.CreationFilter = New CustomCreationFilter(ArrowRemoving.Remove)

19652:              UltraToolbarsManager1.EndUpdate()

19654:
            End If

19656:
        Catch ex As Exception
19658:          MsgBox(strGlobalErrorString & vbCrLf & _
                          "Procedure: PRINEREX.frmMainNET.BuildBPPRibbonBar " & vbCrLf & _
                          Err.Description & vbCrLf & _
                          "Error Number: " & CStr(Err.Number) & vbCrLf & _
                          "Line #: " & CStr(Err.Erl) & vbCrLf & _
                          strGlobalErrorStringEnd)
19660:
        End Try

    End Sub

End Class
