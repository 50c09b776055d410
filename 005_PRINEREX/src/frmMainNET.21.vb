Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports IPWorks
Imports ADODB
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.ComponentModel
Imports System.IO.File
Imports System.IO
Imports System.Management
Imports PrineRex_UTILITY_APPLICATION
Imports System.Data.CData.QuickBooksOnline
Imports System.Net.NetworkInformation
Imports System.Diagnostics.Eventing
Imports System.Security.Cryptography
Imports IPWorksZip
Imports SIK

Imports InfragisticsVB6Interop7
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Builds the whole bank reconciliation ribbon. This covers the quick access buttons, the
    ''' application menu, every tool, and the HOME, REPORTS, SETTINGS, AUTOMATION and HELP tabs with
    ''' their groups. It then enables, hides and sizes tools by license platform, Citrix, database
    ''' type, custom code and stored settings. It does nothing unless bolFirstRibbon is False.
    ''' </summary>
    Public Sub BuildBankRecRibbonBar()
        'RIBBON BAR
        Dim intlocation As Integer = 15544
        ' bolUpdateBegun records whether BeginUpdate has been called without its matching
        ' EndUpdate. The Catch at the bottom reads it, so a failure part way through the build
        ' still ends the update exactly once. The normal path clears it right after its own
        ' EndUpdate, so the Catch never calls EndUpdate a second time.
        Dim bolUpdateBegun As Boolean = False

        ' One Try covers the whole build, so a failure in any tool add, key lookup or database
        ' read lands in the single Catch below, which reports the last intlocation reached. For
        ' example, if adding the tool keyed "LeftQAT" fails, the message shows 15588, the value
        ' set just before that Add.
        Try
            ' Each step assigns intlocation first, rising by 2, so its value marks the last step
            ' reached.
            intlocation = 15546
            ' The whole build runs only while bolFirstRibbon is False. When it is True, the method
            ' returns with the ribbon untouched. This method never sets the flag itself.
            If Module1.bolFirstRibbon = False Then

                intlocation = 15548
                ' Updates are suspended until EndUpdate at the end of this block, so the many adds
                ' below do not repaint one by one. The EndUpdate call must stay paired with this
                ' one.
                UltraToolbarsManager1.BeginUpdate()
                ' The flag is raised only after BeginUpdate has returned. If BeginUpdate itself
                ' threw, the flag stays False and the Catch does not call an EndUpdate that has no
                ' BeginUpdate to pair with.
                bolUpdateBegun = True

                'DIFFERENT REPORTS
                'Ribbon Bottom bar contains the different reports
                intlocation = 15550
                ' Tabs and tools are cleared before rebuilding. Every tool below is added under a
                ' fixed key, so a key left over from an earlier build would collide with the new
                ' one.
                UltraToolbarsManager1.Ribbon.Tabs.Clear()
                ' Tools.Clear runs after Tabs.Clear and before any Tools.Add, so every keyed add
                ' below starts from an empty tool collection on each run.
                intlocation = 15552
                UltraToolbarsManager1.Tools.Clear()
                intlocation = 15554
                ' Visible is set True on every build, so a ribbon that was hidden before this call
                ' is shown again once the rebuild finishes.
                UltraToolbarsManager1.Ribbon.Visible = True


                intlocation = 15556
                ' The Image values set on appearances below are indexes into these lists:
                ' AppearancesLarge into ilistAlphaLarge32 and AppearancesSmall into
                ' ilistAlphaSmall16. Assigning a different list changes every icon.
                UltraToolbarsManager1.ImageListLarge = ilistAlphaLarge32

                intlocation = 15558
                UltraToolbarsManager1.ImageListSmall = ilistAlphaSmall16

                intlocation = 15560
                ' bolSuppressQAT only hides the quick access toolbar. Its three buttons are still
                ' created and attached below.
                If Module1.bolSuppressQAT = True Then
                    intlocation = 15562
                    UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = False
                    intlocation = 15564
                Else
                    intlocation = 15566
                    ' The quick access toolbar is shown whenever bolSuppressQAT is anything other
                    ' than True, including its default of False.
                    UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = True
                    intlocation = 15568
                End If

                intlocation = 15570
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = Infragistics.Win.UltraWinToolbars.QuickAccessToolbarLocation.BelowRibbon

                'QUICK ACCESS TOOL BAR GOES RIGHT HERE
                'home
                intlocation = 15572
                ' The quick access buttons use their own keys (HomeQAT, LeftQAT, RightQAT),
                ' separate from the ribbon "Home" tool added later, because one key can name only
                ' one tool.
                Dim tool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("HomeQAT")
                intlocation = 15574
                ' Only a caption and a small image are set here. None of the three quick access
                ' buttons is given a large image.
                tool8.SharedProps.Caption = "Home"
                intlocation = 15576
                tool8.SharedProps.AppearancesSmall.Appearance.Image = 119
                intlocation = 15578
                ' Each quick access button goes through the same steps in this order: create it
                ' with its key, set its caption and image, add it to UltraToolbarsManager1.Tools,
                ' and only then attach it to the bar by key.
                UltraToolbarsManager1.Tools.Add(tool8)

                intlocation = 15580
                ' AddTool looks the tool up by key in UltraToolbarsManager1.Tools. So every tool
                ' must be added to the manager before any group, menu or toolbar refers to it.
                ' Keys must match exactly, including spellings such as "HideRibonBar" and
                ' "RevetBackToConditional".
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("HomeQAT")
                'back button
                intlocation = 15582
                ' Anything that has to identify this button must use the key "LeftQAT". The
                ' caption "Navigate Back" is display text only and does not match the key.
                Dim tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LeftQAT")
                intlocation = 15584
                tool1.SharedProps.Caption = "Navigate Back"
                intlocation = 15586
                tool1.SharedProps.AppearancesSmall.Appearance.Image = 110
                intlocation = 15588
                UltraToolbarsManager1.Tools.Add(tool1)

                intlocation = 15590
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("LeftQAT")
                'forward button
                intlocation = 15592
                Dim tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RightQAT")
                intlocation = 15594
                tool2.SharedProps.Caption = "Navigate Forward"
                intlocation = 15596
                tool2.SharedProps.AppearancesSmall.Appearance.Image = 111
                intlocation = 15598
                UltraToolbarsManager1.Tools.Add(tool2)

                intlocation = 15600
                ' Attaching RightQAT last gives the bar the order HomeQAT, LeftQAT, RightQAT,
                ' because the bar lists its tools in the order of the AddTool calls.
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("RightQAT")

                intlocation = 15602
                ' This later assignment is the one in effect. The BelowRibbon setting above is
                ' replaced before the ribbon is shown.
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = Infragistics.Win.UltraWinToolbars.QuickAccessToolbarLocation.AboveRibbon

                'create a new account
                intlocation = 15604
                ' The tools from here down to ExitSoftware feed the application menu. Their keys,
                ' including the space in "New Account", must be repeated exactly in the
                ' NavigationMenu AddTool calls near the end. Apart from AppOptions, none of the
                ' tools in this run is given an image.
                Dim tool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("New Account")
                intlocation = 15606
                tool21.SharedProps.Caption = "New Account"
                intlocation = 15608
                UltraToolbarsManager1.Tools.Add(tool21)


                intlocation = 15610
                ' OpenAccount sits second in the application menu and DeleteAccount third. The
                ' Recent Accounts popup is inserted right after DeleteAccount near the end.
                Dim tool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("OpenAccount")
                intlocation = 15612
                tool22.SharedProps.Caption = "Open Account"
                intlocation = 15614
                UltraToolbarsManager1.Tools.Add(tool22)


                intlocation = 15616
                Dim tool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteAccount")
                intlocation = 15618
                tool23.SharedProps.Caption = "Delete Account"
                intlocation = 15620
                UltraToolbarsManager1.Tools.Add(tool23)

                intlocation = 15622
                ' The key "AppClone" does not follow its caption "Upsize / Copy Account", so code
                ' acting on this entry must look it up by the key.
                Dim tool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AppClone")
                intlocation = 15624
                tool24.SharedProps.Caption = "Upsize / Copy Account"
                intlocation = 15626
                UltraToolbarsManager1.Tools.Add(tool24)

                intlocation = 15628
                ' AppBackup, AppRestore and AppFix are menu twins of the tools keyed "Backup",
                ' "Restore" and "Fix" created further down. Each pair is two tools with separate
                ' SharedProps, so enabling or hiding one leaves the other as it is. The
                ' intDatabase 2 branch near the end relies on this when it disables "Fix" and
                ' hides "AppFix" separately.
                Dim tool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AppBackup")
                intlocation = 15630
                tool25.SharedProps.Caption = "Backup"
                intlocation = 15632
                UltraToolbarsManager1.Tools.Add(tool25)

                intlocation = 15634
                Dim tool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AppRestore")
                intlocation = 15636
                tool26.SharedProps.Caption = "Restore"
                intlocation = 15638
                UltraToolbarsManager1.Tools.Add(tool26)

                intlocation = 15640
                Dim tool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AppFix")
                intlocation = 15642
                tool27.SharedProps.Caption = "Fix"
                intlocation = 15644
                UltraToolbarsManager1.Tools.Add(tool27)

                intlocation = 15646
                ' AppEnterLicense is the application-menu entry. EnterLicenseCodes, created later
                ' with a different caption, is the tool placed in the HELP tab's License group.
                ' They are two separate tools.
                Dim tool2x As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AppEnterLicense")
                intlocation = 15648
                tool2x.SharedProps.Caption = "Enter / Remove License Codes"
                intlocation = 15650
                UltraToolbarsManager1.Tools.Add(tool2x)

                'this replaces the setup menu
                intlocation = 15652
                ' Unlike the account tools around it, AppOptions gets an image, index 36, in both
                ' the small and the large list.
                Dim tool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AppOptions")
                intlocation = 15654
                tool34.SharedProps.Caption = "Options"
                intlocation = 15656
                tool34.SharedProps.AppearancesSmall.Appearance.Image = 36
                intlocation = 15658
                UltraToolbarsManager1.Tools.Add(tool34)

                intlocation = 15660
                ' Tools("AppOptions") returns the tool just added. This sets its large image; the
                ' small one was set through the local variable above.
                UltraToolbarsManager1.Tools("AppOptions").SharedProps.AppearancesLarge.Appearance.Image = 36

                intlocation = 15662
                ' ExitSoftware is placed last in the application menu, directly after
                ' AppEnterLicense.
                Dim tool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExitSoftware")
                intlocation = 15664
                tool33.SharedProps.Caption = "Exit"
                intlocation = 15666
                UltraToolbarsManager1.Tools.Add(tool33)


                'reports
                intlocation = 15668
                ' The key "TransmitToBank" differs from the caption "Transmission Options". Only
                ' the large image is set for this tool.
                Dim toolbase1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("TransmitToBank")
                intlocation = 15670
                toolbase1.SharedProps.Caption = "Transmission Options"
                intlocation = 15672
                toolbase1.SharedProps.AppearancesLarge.Appearance.Image = 113
                intlocation = 15674
                UltraToolbarsManager1.Tools.Add(toolbase1)
                intlocation = 15676
                ' The lookup by key returns the same tool just added, so this repeats the image
                ' set two lines up. Most tools below follow the same pattern, and either write
                ' lands on the same SharedProps.
                UltraToolbarsManager1.Tools("TransmitToBank").SharedProps.AppearancesLarge.Appearance.Image = 113

                'options general
                intlocation = 15678
                ' OptionsGeneral, Maintenance and Archive get only a small image. They are placed
                ' at Normal size in the SETTINGS tab's Advanced Settings group, where the small
                ' image is the one drawn.
                Dim tool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("OptionsGeneral")
                intlocation = 15680
                tool17.SharedProps.Caption = "Import, Matching, System"
                intlocation = 15682
                tool17.SharedProps.AppearancesSmall.Appearance.Image = 216
                intlocation = 15684
                UltraToolbarsManager1.Tools.Add(tool17)
                intlocation = 15686
                UltraToolbarsManager1.Tools("OptionsGeneral").SharedProps.AppearancesSmall.Appearance.Image = 216


                intlocation = 15688
                Dim tool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Maintenance")
                intlocation = 15690
                tool28.SharedProps.Caption = "Maintenance"
                intlocation = 15692
                tool28.SharedProps.AppearancesSmall.Appearance.Image = 217
                'force it to show up
                intlocation = 15694
                UltraToolbarsManager1.Tools.Add(tool28)
                intlocation = 15696
                UltraToolbarsManager1.Tools("Maintenance").SharedProps.AppearancesSmall.Appearance.Image = 217


                intlocation = 15698
                Dim tool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Archive")
                intlocation = 15700
                tool35.SharedProps.Caption = "Archive/Restore"
                intlocation = 15702
                tool35.SharedProps.AppearancesSmall.Appearance.Image = 219
                intlocation = 15704
                UltraToolbarsManager1.Tools.Add(tool35)
                intlocation = 15706
                UltraToolbarsManager1.Tools("Archive").SharedProps.AppearancesSmall.Appearance.Image = 219


                'buy now
                intlocation = 15708
                ' BuyNowBR and Website2 carry large images only. Their keys do not match their
                ' captions ("Online Store" and "Website"), and a different tool further down holds
                ' the plain key "Website".
                Dim toolj As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("BuyNowBR")
                intlocation = 15710
                toolj.SharedProps.Caption = "Online Store"
                intlocation = 15712
                toolj.SharedProps.AppearancesLarge.Appearance.Image = 258
                intlocation = 15714
                UltraToolbarsManager1.Tools.Add(toolj)
                intlocation = 15716
                UltraToolbarsManager1.Tools("BuyNowBR").SharedProps.AppearancesLarge.Appearance.Image = 258


                'website 2
                intlocation = 15718
                Dim toolm As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Website2")
                intlocation = 15720
                toolm.SharedProps.Caption = "Website"
                intlocation = 15722
                toolm.SharedProps.AppearancesLarge.Appearance.Image = 126
                intlocation = 15724
                UltraToolbarsManager1.Tools.Add(toolm)
                intlocation = 15726
                UltraToolbarsManager1.Tools("Website2").SharedProps.AppearancesLarge.Appearance.Image = 126


                'Back to welcome
                intlocation = 15728
                ' BackToWelcome is placed second in the HOME tab's Navigation group, between Home
                ' and QuickStartBR, at Large size.
                Dim toolk As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("BackToWelcome")
                intlocation = 15730
                toolk.SharedProps.Caption = "Back to Welcome"
                intlocation = 15732
                toolk.SharedProps.AppearancesLarge.Appearance.Image = 347
                intlocation = 15734
                UltraToolbarsManager1.Tools.Add(toolk)
                intlocation = 15736
                UltraToolbarsManager1.Tools("BackToWelcome").SharedProps.AppearancesLarge.Appearance.Image = 347

                'Encrypt
                intlocation = 15738
                ' The Encrypt tool gets a caption but no image. It is a separate tool from
                ' "EncryptFile", which the Security group uses.
                Dim tooll As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Encrypt")
                intlocation = 15740
                tooll.SharedProps.Caption = "Encrypt"
                intlocation = 15742
                UltraToolbarsManager1.Tools.Add(tooll)


                'Activities
                intlocation = 15744
                ' This is a PopupMenuTool with a segmented arrow. Its items are ordinary buttons:
                ' each is added to the manager first, then attached by key in the order it should
                ' appear.
                Dim poptoolone As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ImportMainBRBank")
                intlocation = 15746
                ' The popup is added to the manager before its caption and image are set. The
                ' writes that follow reach it through the key lookup, which returns this same
                ' object; its arrow style and ribbon size are then set through the local variable.
                UltraToolbarsManager1.Tools.Add(poptoolone)
                intlocation = 15748
                UltraToolbarsManager1.Tools("ImportMainBRBank").SharedProps.AppearancesLarge.Appearance.Image = 338
                intlocation = 15750
                UltraToolbarsManager1.Tools("ImportMainBRBank").SharedProps.Caption = "Import Bank"
                intlocation = 15752
                UltraToolbarsManager1.Tools("ImportMainBRBank").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 15754
                poptoolone.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
                intlocation = 15756
                ' This Large size is set on the popup held in the manager's collection. When the
                ' popup is placed in Common Activities, that group's own instance is set to Large
                ' again.
                poptoolone.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large


                intlocation = 15758
                Dim toolaaab1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportDefaultBRBank")
                intlocation = 15760
                ' Each menu item is added to the manager before its caption, display style and
                ' image are set through the key lookup. The Add has to come before
                ' poptoolone.Tools.AddTool refers to the key.
                UltraToolbarsManager1.Tools.Add(toolaaab1)

                intlocation = 15762
                ' The caption matches ImportDefaultGL below. The bank and G/L menus still need
                ' separate keys for matching items, since each key names one tool.
                UltraToolbarsManager1.Tools("ImportDefaultBRBank").SharedProps.Caption = "Import Excel, comma/csv and tab delimited files (default)"
                intlocation = 15764
                ' ImageAndText makes the drop-down entry show both its small image and its
                ' caption.
                UltraToolbarsManager1.Tools("ImportDefaultBRBank").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 15766
                UltraToolbarsManager1.Tools("ImportDefaultBRBank").SharedProps.AppearancesSmall.Appearance.Image = 90

                intlocation = 15768
                ' The bank menu lists its items in AddTool order: the default delimited-file
                ' import first, then ACH, then BAI.
                poptoolone.Tools.AddTool("ImportDefaultBRBank")

                intlocation = 15770
                ' The ACH and BAI items use small images 92 and 93, the same indexes as their G/L
                ' counterparts below. Both menus therefore look alike while their keys stay apart.
                Dim toolaab12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportACHBRBank")
                intlocation = 15772
                UltraToolbarsManager1.Tools.Add(toolaab12)
                intlocation = 15774
                UltraToolbarsManager1.Tools("ImportACHBRBank").SharedProps.Caption = "Import ACH Files"
                intlocation = 15776
                UltraToolbarsManager1.Tools("ImportACHBRBank").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 15778
                UltraToolbarsManager1.Tools("ImportACHBRBank").SharedProps.AppearancesSmall.Appearance.Image = 92

                intlocation = 15780
                poptoolone.Tools.AddTool("ImportACHBRBank")

                intlocation = 15782
                Dim toolaacb13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportBAIBRBank")
                intlocation = 15784
                UltraToolbarsManager1.Tools.Add(toolaacb13)
                intlocation = 15786
                UltraToolbarsManager1.Tools("ImportBAIBRBank").SharedProps.Caption = "Import BAI Files"
                intlocation = 15788
                UltraToolbarsManager1.Tools("ImportBAIBRBank").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 15790
                UltraToolbarsManager1.Tools("ImportBAIBRBank").SharedProps.AppearancesSmall.Appearance.Image = 93

                intlocation = 15792
                poptoolone.Tools.AddTool("ImportBAIBRBank")

                'Activities
                intlocation = 15794
                ' The G/L popup repeats the bank popup's structure, with large image 339 instead
                ' of 338. Its three items reuse the bank items' captions and small images but have
                ' their own keys. The BAI item's key is "ImportBAIBRGL", and lookups must use that
                ' exact spelling.
                Dim poptooltwo As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ImportMainGL")
                intlocation = 15796
                UltraToolbarsManager1.Tools.Add(poptooltwo)
                intlocation = 15798
                UltraToolbarsManager1.Tools("ImportMainGL").SharedProps.AppearancesLarge.Appearance.Image = 339

                intlocation = 15800
                UltraToolbarsManager1.Tools("ImportMainGL").SharedProps.Caption = "Import G/L"
                intlocation = 15802
                UltraToolbarsManager1.Tools("ImportMainGL").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 15804
                poptooltwo.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
                intlocation = 15806
                poptooltwo.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large


                intlocation = 15808
                Dim toolaaa As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportDefaultGL")
                intlocation = 15810
                UltraToolbarsManager1.Tools.Add(toolaaa)

                intlocation = 15812
                UltraToolbarsManager1.Tools("ImportDefaultGL").SharedProps.Caption = "Import Excel, comma/csv and tab delimited files (default)"
                intlocation = 15814
                UltraToolbarsManager1.Tools("ImportDefaultGL").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 15816
                UltraToolbarsManager1.Tools("ImportDefaultGL").SharedProps.AppearancesSmall.Appearance.Image = 90

                intlocation = 15818
                ' Items appear in this menu in the same order as in the bank menu: default, ACH,
                ' BAI.
                poptooltwo.Tools.AddTool("ImportDefaultGL")

                intlocation = 15820
                Dim toolaab1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportACHGL")
                intlocation = 15822
                UltraToolbarsManager1.Tools.Add(toolaab1)
                intlocation = 15824
                UltraToolbarsManager1.Tools("ImportACHGL").SharedProps.Caption = "Import ACH Files"
                intlocation = 15826
                UltraToolbarsManager1.Tools("ImportACHGL").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 15828
                UltraToolbarsManager1.Tools("ImportACHGL").SharedProps.AppearancesSmall.Appearance.Image = 92

                intlocation = 15830
                poptooltwo.Tools.AddTool("ImportACHGL")

                intlocation = 15832
                Dim toolaacb1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportBAIBRGL")
                intlocation = 15834
                UltraToolbarsManager1.Tools.Add(toolaacb1)
                intlocation = 15836
                UltraToolbarsManager1.Tools("ImportBAIBRGL").SharedProps.Caption = "Import BAI Files"
                intlocation = 15838
                UltraToolbarsManager1.Tools("ImportBAIBRGL").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 15840
                UltraToolbarsManager1.Tools("ImportBAIBRGL").SharedProps.AppearancesSmall.Appearance.Image = 93

                intlocation = 15842
                poptooltwo.Tools.AddTool("ImportBAIBRGL")

                intlocation = 15844
                ' MatchingWindowATM is created before MatchingWindow, yet Common Activities shows
                ' MatchingWindow first. Order within a group comes from the AddTool calls further
                ' down, not from the order in which tools enter the manager.
                Dim tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MatchingWindowATM")
                intlocation = 15846
                tool6.SharedProps.Caption = "Run System Matching"
                intlocation = 15848
                tool6.SharedProps.AppearancesLarge.Appearance.Image = 362
                intlocation = 15850
                UltraToolbarsManager1.Tools.Add(tool6)
                intlocation = 15852
                UltraToolbarsManager1.Tools("MatchingWindowATM").SharedProps.AppearancesLarge.Appearance.Image = 362

                intlocation = 15854
                Dim tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MatchingWindow")
                intlocation = 15856
                tool5.SharedProps.Caption = "Matching Window"
                intlocation = 15858
                tool5.SharedProps.AppearancesLarge.Appearance.Image = 366
                intlocation = 15860
                UltraToolbarsManager1.Tools.Add(tool5)
                intlocation = 15862
                UltraToolbarsManager1.Tools("MatchingWindow").SharedProps.AppearancesLarge.Appearance.Image = 366

                'Home Reports

                intlocation = 15864
                ' HomeReports and Reports share a caption and an image but are distinct tools.
                ' HomeReports goes on the HOME tab and Reports on the REPORTS tab.
                Dim tool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("HomeReports")
                intlocation = 15866
                tool11.SharedProps.Caption = "All Reports"
                intlocation = 15868
                tool11.SharedProps.AppearancesLarge.Appearance.Image = 297
                intlocation = 15870
                UltraToolbarsManager1.Tools.Add(tool11)
                intlocation = 15872
                UltraToolbarsManager1.Tools("HomeReports").SharedProps.AppearancesLarge.Appearance.Image = 297

                'Matching Rules
                intlocation = 15874
                Dim toolaaa1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MatchingRules")
                intlocation = 15876
                toolaaa1.SharedProps.Caption = "Matching Rules"
                intlocation = 15878
                toolaaa1.SharedProps.AppearancesLarge.Appearance.Image = 341
                intlocation = 15880
                UltraToolbarsManager1.Tools.Add(toolaaa1)
                intlocation = 15882
                UltraToolbarsManager1.Tools("MatchingRules").SharedProps.AppearancesLarge.Appearance.Image = 341

                'transaction types
                intlocation = 15884
                ' The key "CategoryTypes" differs from the caption "Transaction Types", so lookups
                ' must use the key. Only a small image is set for this tool.
                Dim toolland As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CategoryTypes")
                intlocation = 15886
                toolland.SharedProps.Caption = "Transaction Types"
                intlocation = 15888
                toolland.SharedProps.AppearancesSmall.Appearance.Image = 237
                intlocation = 15890
                UltraToolbarsManager1.Tools.Add(toolland)
                intlocation = 15892
                UltraToolbarsManager1.Tools("CategoryTypes").SharedProps.AppearancesSmall.Appearance.Image = 237

                'Site and Type Rules
                intlocation = 15894
                Dim toolapp As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Rules")
                intlocation = 15896
                toolapp.SharedProps.Caption = "Site and Type Rules"
                intlocation = 15898
                toolapp.SharedProps.AppearancesLarge.Appearance.Image = 342
                intlocation = 15900
                UltraToolbarsManager1.Tools.Add(toolapp)
                intlocation = 15902
                UltraToolbarsManager1.Tools("Rules").SharedProps.AppearancesLarge.Appearance.Image = 342

                'Sites
                intlocation = 15904
                ' Sites uses small image 235, the same index later given to PPMultOrigAcctsQB, so
                ' the two show the same icon. Both are placed at Normal size.
                Dim toolaap1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Sites")
                intlocation = 15906
                toolaap1.SharedProps.Caption = "Site Index"
                intlocation = 15908
                toolaap1.SharedProps.AppearancesSmall.Appearance.Image = 235
                intlocation = 15910
                UltraToolbarsManager1.Tools.Add(toolaap1)
                intlocation = 15912
                UltraToolbarsManager1.Tools("Sites").SharedProps.AppearancesSmall.Appearance.Image = 235


                'import sites (merchant numbers)
                intlocation = 15914
                ' The key "ImportMerchantNumbers" carries the caption "Import Site Index". The
                ' Matching Setup group further down refers to this tool by the key.
                Dim toolksk As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportMerchantNumbers")
                intlocation = 15916
                toolksk.SharedProps.Caption = "Import Site Index"
                intlocation = 15918
                toolksk.SharedProps.AppearancesSmall.Appearance.Image = 236
                intlocation = 15920
                UltraToolbarsManager1.Tools.Add(toolksk)
                intlocation = 15922
                UltraToolbarsManager1.Tools("ImportMerchantNumbers").SharedProps.AppearancesSmall.Appearance.Image = 236


                intlocation = 15924
                ' ExportExcel sets its small image only through the local variable and has no
                ' second write through the lookup. Both paths reach the same SharedProps, so the
                ' result matches the pattern used for the other tools.
                Dim tool99 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportExcel")
                intlocation = 15926
                tool99.SharedProps.Caption = "Export to Excel"
                intlocation = 15928
                tool99.SharedProps.AppearancesSmall.Appearance.Image = 2
                intlocation = 15930
                UltraToolbarsManager1.Tools.Add(tool99)

                'New Import CSV or EXCEL
                intlocation = 15932
                ' This key contains spaces, so any lookup must match it exactly, spaces included.
                ' This tool and ImportGF both carry the caption "Excel/csv using profiles" and
                ' large image 0, so on screen they look the same; only their keys differ.
                Dim tool66 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import CSV or Excel With Profiles")
                intlocation = 15934
                tool66.SharedProps.Caption = "Excel/csv using profiles"
                intlocation = 15936
                tool66.SharedProps.AppearancesLarge.Appearance.Image = 0
                intlocation = 15938
                UltraToolbarsManager1.Tools.Add(tool66)
                intlocation = 15940
                UltraToolbarsManager1.Tools("Import CSV or Excel With Profiles").SharedProps.AppearancesLarge.Appearance.Image = 0
                'Import Order File

                intlocation = 15942
                Dim toolorderfile1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportGF")
                intlocation = 15944
                toolorderfile1.SharedProps.Caption = "Excel/csv using profiles"
                intlocation = 15946
                toolorderfile1.SharedProps.AppearancesLarge.Appearance.Image = 0
                intlocation = 15948
                UltraToolbarsManager1.Tools.Add(toolorderfile1)
                intlocation = 15950
                UltraToolbarsManager1.Tools("ImportGF").SharedProps.AppearancesLarge.Appearance.Image = 0


                intlocation = 15952
                ' UnmatchedRecords, ending in "ed", is placed on both the HOME and REPORTS tabs.
                ' It is a different tool from "UnmatchRecords", which is created further down for
                ' the Reversals group. The two keys differ by two letters only.
                Dim toola1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnmatchedRecords")
                intlocation = 15954
                toola1.SharedProps.Caption = "Unmatched Records"
                intlocation = 15956
                toola1.SharedProps.AppearancesLarge.Appearance.Image = 363
                intlocation = 15958
                UltraToolbarsManager1.Tools.Add(toola1)
                intlocation = 15960
                UltraToolbarsManager1.Tools("UnmatchedRecords").SharedProps.AppearancesLarge.Appearance.Image = 363

                'Reports - Reconciliation Report
                intlocation = 15962
                ' RecReport leads the REPORTS tab's Reconciliation group and is followed by
                ' UnmarkPeriod. Both are at Large size.
                Dim toolq As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RecReport")
                intlocation = 15964
                toolq.SharedProps.Caption = "Reconciliation Report"
                intlocation = 15966
                toolq.SharedProps.AppearancesLarge.Appearance.Image = 357
                intlocation = 15968
                UltraToolbarsManager1.Tools.Add(toolq)
                intlocation = 15970
                UltraToolbarsManager1.Tools("RecReport").SharedProps.AppearancesLarge.Appearance.Image = 357


                'Activities
                'ActivitiesTab periods
                intlocation = 15972
                ' UnmarkPeriod and RevetBackToConditional share large image 360.
                Dim toolmonth As New Infragistics.Win.UltraWinToolbars.ButtonTool("UnmarkPeriod")
                intlocation = 15974
                toolmonth.SharedProps.Caption = "Unmark a Reconciled Period"
                intlocation = 15976
                toolmonth.SharedProps.AppearancesLarge.Appearance.Image = 360
                intlocation = 15978
                UltraToolbarsManager1.Tools.Add(toolmonth)
                intlocation = 15980
                UltraToolbarsManager1.Tools("UnmarkPeriod").SharedProps.AppearancesLarge.Appearance.Image = 360


                intlocation = 15982
                ' DisplayPeriods is placed last in the REPORTS tab's Reports group, after
                ' ImportLogs.
                Dim toolper1 As New Infragistics.Win.UltraWinToolbars.ButtonTool("DisplayPeriods")
                intlocation = 15984
                toolper1.SharedProps.Caption = "Periods"
                intlocation = 15986
                toolper1.SharedProps.AppearancesLarge.Appearance.Image = 361
                intlocation = 15988
                UltraToolbarsManager1.Tools.Add(toolper1)
                intlocation = 15990
                UltraToolbarsManager1.Tools("DisplayPeriods").SharedProps.AppearancesLarge.Appearance.Image = 361
                'Activities - reversals - delete entire import

                intlocation = 15992
                ' DeleteEntireImport shares its caption with TransDeleteEntireImport but uses
                ' large image 1 where the other uses small image 239. The Reversals group on HOME
                ' uses the Trans version.
                Dim tooldef As New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteEntireImport")
                intlocation = 15994
                tooldef.SharedProps.Caption = "Delete Entire Import"
                intlocation = 15996
                tooldef.SharedProps.AppearancesLarge.Appearance.Image = 1
                intlocation = 15998
                UltraToolbarsManager1.Tools.Add(tooldef)
                intlocation = 16000
                UltraToolbarsManager1.Tools("DeleteEntireImport").SharedProps.AppearancesLarge.Appearance.Image = 1


                intlocation = 16002
                ' ImportACHFile and ImportBAIFile both use small image 0. They are separate tools
                ' from the ImportACHBRBank and ImportBAIBRBank items on the Import Bank menu.
                Dim toolhij As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportACHFile")
                intlocation = 16004
                toolhij.SharedProps.Caption = "ACH File"
                intlocation = 16006
                toolhij.SharedProps.AppearancesSmall.Appearance.Image = 0
                intlocation = 16008
                UltraToolbarsManager1.Tools.Add(toolhij)
                intlocation = 16010
                UltraToolbarsManager1.Tools("ImportACHFile").SharedProps.AppearancesSmall.Appearance.Image = 0

                intlocation = 16012
                Dim toolhid8 As New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportBAIFile")
                intlocation = 16014
                toolhid8.SharedProps.Caption = "Import BAI File"
                intlocation = 16016
                toolhid8.SharedProps.AppearancesSmall.Appearance.Image = 0
                intlocation = 16018
                UltraToolbarsManager1.Tools.Add(toolhid8)
                intlocation = 16020
                UltraToolbarsManager1.Tools("ImportBAIFile").SharedProps.AppearancesSmall.Appearance.Image = 0


                intlocation = 16022
                ' AddManualRegular is placed third in Common Activities, right after the two
                ' import popups.
                Dim manbr1 As New Infragistics.Win.UltraWinToolbars.ButtonTool("AddManualRegular")
                intlocation = 16024
                manbr1.SharedProps.Caption = "Add a Record"
                intlocation = 16026
                manbr1.SharedProps.AppearancesLarge.Appearance.Image = 293
                intlocation = 16028
                UltraToolbarsManager1.Tools.Add(manbr1)
                intlocation = 16030
                UltraToolbarsManager1.Tools("AddManualRegular").SharedProps.AppearancesLarge.Appearance.Image = 293


                intlocation = 16032
                ' QuickStartBR is the last tool in the Navigation group on HOME.
                Dim tool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("QuickStartBR")
                intlocation = 16034
                tool9.SharedProps.Caption = "Quick Start"
                intlocation = 16036
                tool9.SharedProps.AppearancesLarge.Appearance.Image = 291
                intlocation = 16038
                UltraToolbarsManager1.Tools.Add(tool9)
                intlocation = 16040
                UltraToolbarsManager1.Tools("QuickStartBR").SharedProps.AppearancesLarge.Appearance.Image = 291

                intlocation = 16042
                ' Only a large image is set on this "Home" tool, and the Navigation group shows it
                ' at Large size. The quick access bar uses its own "HomeQAT" instead.
                Dim tool101 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Home")
                intlocation = 16044
                tool101.SharedProps.Caption = "Home"


                intlocation = 16046
                tool101.SharedProps.AppearancesLarge.Appearance.Image = 289
                intlocation = 16048
                UltraToolbarsManager1.Tools.Add(tool101)
                intlocation = 16050
                UltraToolbarsManager1.Tools("Home").SharedProps.AppearancesLarge.Appearance.Image = 289

                intlocation = 16052
                Dim toolx4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Reports")
                intlocation = 16054
                toolx4.SharedProps.Caption = "All Reports"
                intlocation = 16056
                toolx4.SharedProps.AppearancesLarge.Appearance.Image = 297
                intlocation = 16058
                UltraToolbarsManager1.Tools.Add(toolx4)
                intlocation = 16060
                UltraToolbarsManager1.Tools("Reports").SharedProps.AppearancesLarge.Appearance.Image = 297

                intlocation = 16062
                ' ACHSetup uses large image 10. QBSplitCreate, Retransmit and EnterBankExpressCode
                ' use the same large index.
                Dim tool52 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ACHSetup")
                intlocation = 16064
                tool52.SharedProps.Caption = "ACH File Setup"
                intlocation = 16066
                tool52.SharedProps.AppearancesLarge.Appearance.Image = 10
                intlocation = 16068
                UltraToolbarsManager1.Tools.Add(tool52)
                intlocation = 16070
                UltraToolbarsManager1.Tools("ACHSetup").SharedProps.AppearancesLarge.Appearance.Image = 10


                intlocation = 16072
                ' SIK is placed first in the AUTOMATION tab's Automation group at Large size,
                ' ahead of GlobalAutomation and CP whenever those are placed.
                Dim toolsik As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK")
                intlocation = 16074
                toolsik.SharedProps.Caption = "Software Integration Kit"
                intlocation = 16076
                toolsik.SharedProps.AppearancesLarge.Appearance.Image = 314
                intlocation = 16078
                UltraToolbarsManager1.Tools.Add(toolsik)
                intlocation = 16080
                UltraToolbarsManager1.Tools("SIK").SharedProps.AppearancesLarge.Appearance.Image = 314

                intlocation = 16082
                ' GlobalAutomation shares index 29 with QBPreNote. Here it is a large image and
                ' QBPreNote's is small, so the two pictures come from different lists.
                Dim toolab As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("GlobalAutomation")
                intlocation = 16084
                toolab.SharedProps.Caption = "Automate Across Accounts"
                intlocation = 16086
                toolab.SharedProps.AppearancesLarge.Appearance.Image = 29
                intlocation = 16088
                UltraToolbarsManager1.Tools.Add(toolab)
                intlocation = 16090
                UltraToolbarsManager1.Tools("GlobalAutomation").SharedProps.AppearancesLarge.Appearance.Image = 29


                intlocation = 16092
                ' In the AUTOMATION tab's Utilities group, QBTransactions comes before QBOEBR and
                ' both follow BAIUtilities. All three are at Large size.
                Dim toolpp As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("QBOEBR")
                intlocation = 16094
                toolpp.SharedProps.Caption = "QuickBooks Online Import G/L"
                intlocation = 16096
                toolpp.SharedProps.AppearancesLarge.Appearance.Image = 349
                intlocation = 16098
                UltraToolbarsManager1.Tools.Add(toolpp)
                intlocation = 16100
                UltraToolbarsManager1.Tools("QBOEBR").SharedProps.AppearancesLarge.Appearance.Image = 349

                intlocation = 16102
                Dim toolCP As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CP")
                intlocation = 16104
                toolCP.SharedProps.Caption = "Basic"
                intlocation = 16106
                toolCP.SharedProps.AppearancesLarge.Appearance.Image = 193
                intlocation = 16108
                UltraToolbarsManager1.Tools.Add(toolCP)
                intlocation = 16110
                UltraToolbarsManager1.Tools("CP").SharedProps.AppearancesLarge.Appearance.Image = 193

                intlocation = 16112
                ' SecurityAdmin is the only Large tool in the SETTINGS tab's Security group.
                ' EncryptFile and ChangeUserPWD sit beside it at Normal size.
                Dim toolsecurity As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SecurityAdmin")
                intlocation = 16114
                toolsecurity.SharedProps.Caption = "Access Control"
                intlocation = 16116
                toolsecurity.SharedProps.AppearancesLarge.Appearance.Image = 344
                intlocation = 16118
                UltraToolbarsManager1.Tools.Add(toolsecurity)
                intlocation = 16120
                UltraToolbarsManager1.Tools("SecurityAdmin").SharedProps.AppearancesLarge.Appearance.Image = 344


                'encrypt file
                intlocation = 16122
                Dim toolog As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EncryptFile")
                intlocation = 16124
                toolog.SharedProps.Caption = "Encrypt File"
                intlocation = 16126
                toolog.SharedProps.AppearancesSmall.Appearance.Image = 230
                intlocation = 16128
                UltraToolbarsManager1.Tools.Add(toolog)
                intlocation = 16130
                UltraToolbarsManager1.Tools("EncryptFile").SharedProps.AppearancesSmall.Appearance.Image = 230

                'password
                intlocation = 16132
                Dim toolog2z As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeUserPWD")
                intlocation = 16134
                toolog2z.SharedProps.Caption = "Change Password"
                intlocation = 16136
                toolog2z.SharedProps.AppearancesSmall.Appearance.Image = 215
                intlocation = 16138
                UltraToolbarsManager1.Tools.Add(toolog2z)
                intlocation = 16140
                UltraToolbarsManager1.Tools("ChangeUserPWD").SharedProps.AppearancesSmall.Appearance.Image = 215

                'migrate to SQL
                intlocation = 16142
                ' toolm1z, toolm14z and toolcmx stay in use to the end of the method. The
                ' registration, bolisCitrix and intDatabase passes set Enabled on them directly
                ' through these variables rather than by key lookup.
                Dim toolm1z As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MigrateToSQL")
                intlocation = 16144
                toolm1z.SharedProps.Caption = "Migrate to SQL Express, SQL Server"
                intlocation = 16146
                toolm1z.SharedProps.AppearancesLarge.Appearance.Image = 311
                intlocation = 16148
                UltraToolbarsManager1.Tools.Add(toolm1z)
                intlocation = 16150
                UltraToolbarsManager1.Tools("MigrateToSQL").SharedProps.AppearancesLarge.Appearance.Image = 311

                'migrate to Citrix
                intlocation = 16152
                Dim toolm14z As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MigrateToCitrix")
                intlocation = 16154
                toolm14z.SharedProps.Caption = "Migrate to Remote Desktop, Citrix"
                intlocation = 16156
                toolm14z.SharedProps.AppearancesLarge.Appearance.Image = 312
                intlocation = 16158
                UltraToolbarsManager1.Tools.Add(toolm14z)
                intlocation = 16160
                UltraToolbarsManager1.Tools("MigrateToCitrix").SharedProps.AppearancesLarge.Appearance.Image = 312

                'citrix maint
                intlocation = 16162
                Dim toolcmx As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CitrixMaint")
                intlocation = 16164
                toolcmx.SharedProps.Caption = "Citrix Maint"
                intlocation = 16166
                toolcmx.SharedProps.AppearancesLarge.Appearance.Image = 313
                intlocation = 16168
                UltraToolbarsManager1.Tools.Add(toolcmx)
                intlocation = 16170
                UltraToolbarsManager1.Tools("CitrixMaint").SharedProps.AppearancesLarge.Appearance.Image = 313


                'copy settings
                intlocation = 16172
                Dim toolo6z As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopySettings")
                intlocation = 16174
                toolo6z.SharedProps.Caption = "Copy / Clone"
                intlocation = 16176
                toolo6z.SharedProps.AppearancesLarge.Appearance.Image = 37
                intlocation = 16178
                UltraToolbarsManager1.Tools.Add(toolo6z)
                intlocation = 16180
                UltraToolbarsManager1.Tools("CopySettings").SharedProps.AppearancesLarge.Appearance.Image = 37


                'backup
                intlocation = 16182
                Dim toolo16z As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Backup")
                intlocation = 16184
                toolo16z.SharedProps.Caption = "Backup"
                intlocation = 16186
                toolo16z.SharedProps.AppearancesLarge.Appearance.Image = 38
                intlocation = 16188
                UltraToolbarsManager1.Tools.Add(toolo16z)
                intlocation = 16190
                UltraToolbarsManager1.Tools("Backup").SharedProps.AppearancesLarge.Appearance.Image = 38

                'restore
                intlocation = 16192
                Dim toolo18z As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Restore")
                intlocation = 16194
                toolo18z.SharedProps.Caption = "Restore"
                intlocation = 16196
                toolo18z.SharedProps.AppearancesLarge.Appearance.Image = 39
                intlocation = 16198
                UltraToolbarsManager1.Tools.Add(toolo18z)
                intlocation = 16200
                UltraToolbarsManager1.Tools("Restore").SharedProps.AppearancesLarge.Appearance.Image = 39

                'fix
                intlocation = 16202
                ' toolo1z is kept for the intDatabase 2 branch near the end, which disables this
                ' tool through the variable.
                Dim toolo1z As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Fix")
                intlocation = 16204
                toolo1z.SharedProps.Caption = "Fix"
                intlocation = 16206
                toolo1z.SharedProps.AppearancesLarge.Appearance.Image = 58
                intlocation = 16208
                UltraToolbarsManager1.Tools.Add(toolo1z)
                intlocation = 16210
                UltraToolbarsManager1.Tools("Fix").SharedProps.AppearancesLarge.Appearance.Image = 58


                intlocation = 16212
                ' ImportPeriodList and ImportMapping get captions only. No image index is set for
                ' either.
                Dim toolsp As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportPeriodList")
                intlocation = 16214
                toolsp.SharedProps.Caption = "Import Period List"
                intlocation = 16216
                UltraToolbarsManager1.Tools.Add(toolsp)
                intlocation = 16218
                Dim toolsp2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportMapping")
                intlocation = 16220
                toolsp2.SharedProps.Caption = "Import Mapping"
                intlocation = 16222
                UltraToolbarsManager1.Tools.Add(toolsp2)

                'ADD
                intlocation = 16224
                ' ProfileAddCEV and ProfileImportCEV are set up like the import popups above:
                ' segmented arrow, image and text, and Large size on the ribbon.
                Dim poptooladd As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ProfileAddCEV")
                intlocation = 16226
                UltraToolbarsManager1.Tools.Add(poptooladd)
                intlocation = 16228
                UltraToolbarsManager1.Tools("ProfileAddCEV").SharedProps.AppearancesLarge.Appearance.Image = 5
                intlocation = 16230
                UltraToolbarsManager1.Tools("ProfileAddCEV").SharedProps.Caption = "Add"
                intlocation = 16232
                UltraToolbarsManager1.Tools("ProfileAddCEV").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16234
                poptooladd.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
                intlocation = 16236
                poptooladd.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 16238

                'IMPORT
                Dim poptoolimport As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ProfileImportCEV")
                intlocation = 16240
                UltraToolbarsManager1.Tools.Add(poptoolimport)
                intlocation = 16242
                UltraToolbarsManager1.Tools("ProfileImportCEV").SharedProps.AppearancesLarge.Appearance.Image = 0
                intlocation = 16244
                UltraToolbarsManager1.Tools("ProfileImportCEV").SharedProps.Caption = "Import"
                intlocation = 16246
                UltraToolbarsManager1.Tools("ProfileImportCEV").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16248
                poptoolimport.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
                intlocation = 16250
                poptoolimport.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 16252
                ' MultOrigAdd reuses the caption "Add" and large image 5 of the ProfileAddCEV
                ' popup, but it is a plain button with its own key.
                Dim toolmultorigadd As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MultOrigAdd")
                intlocation = 16254
                toolmultorigadd.SharedProps.Caption = "Add"
                intlocation = 16256
                toolmultorigadd.SharedProps.AppearancesLarge.Appearance.Image = 5
                intlocation = 16258
                UltraToolbarsManager1.Tools.Add(toolmultorigadd)
                intlocation = 16260
                UltraToolbarsManager1.Tools("MultOrigAdd").SharedProps.AppearancesLarge.Appearance.Image = 5

                intlocation = 16262
                Dim tooladdrecord2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MultOrigView")
                intlocation = 16264
                tooladdrecord2.SharedProps.Caption = "View/ Edit"
                intlocation = 16266
                tooladdrecord2.SharedProps.AppearancesLarge.Appearance.Image = 17
                intlocation = 16268
                UltraToolbarsManager1.Tools.Add(tooladdrecord2)
                intlocation = 16270
                UltraToolbarsManager1.Tools("MultOrigView").SharedProps.AppearancesLarge.Appearance.Image = 17

                'All Records
                intlocation = 16272
                ' The key "Past3Months" is what the REPORTS group refers to. The caption "All
                ' Records (3 Months)" is display text only.
                Dim toolAll14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Past3Months")
                intlocation = 16274
                toolAll14.SharedProps.Caption = "All Records (3 Months)"
                intlocation = 16276
                toolAll14.SharedProps.AppearancesLarge.Appearance.Image = 356
                intlocation = 16278
                UltraToolbarsManager1.Tools.Add(toolAll14)
                intlocation = 16280
                UltraToolbarsManager1.Tools("Past3Months").SharedProps.AppearancesLarge.Appearance.Image = 356

                intlocation = 16282
                Dim toolMatch As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MatchedOnly")
                intlocation = 16284
                toolMatch.SharedProps.Caption = "Matched Only"
                intlocation = 16286
                toolMatch.SharedProps.AppearancesLarge.Appearance.Image = 359
                intlocation = 16288
                UltraToolbarsManager1.Tools.Add(toolMatch)
                intlocation = 16290
                UltraToolbarsManager1.Tools("MatchedOnly").SharedProps.AppearancesLarge.Appearance.Image = 359

                intlocation = 16292
                ' Conditional and RevetBackToConditional go into the Conditional Matches group,
                ' whose visibility is read from fldPers3bool53 further down. The tools are created
                ' whatever that setting is.
                Dim toolCondi As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Conditional")
                intlocation = 16294
                toolCondi.SharedProps.Caption = "Approve Conditional Matches"
                intlocation = 16296
                toolCondi.SharedProps.AppearancesLarge.Appearance.Image = 364
                intlocation = 16298
                UltraToolbarsManager1.Tools.Add(toolCondi)
                intlocation = 16300
                UltraToolbarsManager1.Tools("Conditional").SharedProps.AppearancesLarge.Appearance.Image = 364

                intlocation = 16302
                Dim toolCondiRev As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RevetBackToConditional")
                intlocation = 16304
                toolCondiRev.SharedProps.Caption = "Unmark Approved Matches"
                intlocation = 16306
                toolCondiRev.SharedProps.AppearancesLarge.Appearance.Image = 360
                intlocation = 16308
                UltraToolbarsManager1.Tools.Add(toolCondiRev)
                intlocation = 16310
                UltraToolbarsManager1.Tools("RevetBackToConditional").SharedProps.AppearancesLarge.Appearance.Image = 360

                intlocation = 16312
                ' Find is the only tool in the REPORTS tab's "Search All Transactions" group,
                ' where it is placed at Large size.
                Dim toolPa As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Find")
                intlocation = 16314
                toolPa.SharedProps.Caption = "Find"
                intlocation = 16316
                toolPa.SharedProps.AppearancesLarge.Appearance.Image = 365
                intlocation = 16318
                UltraToolbarsManager1.Tools.Add(toolPa)
                intlocation = 16320
                UltraToolbarsManager1.Tools("Find").SharedProps.AppearancesLarge.Appearance.Image = 365

                intlocation = 16322
                ' ImportLogs goes into the Reports group after MatchedOnly. Its AddTool comes
                ' after the Conditional Matches group is filled, but that does not change its
                ' place within its own group.
                Dim toolImLo As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportLogs")
                intlocation = 16324
                toolImLo.SharedProps.Caption = "Import Logs"
                intlocation = 16326
                toolImLo.SharedProps.AppearancesLarge.Appearance.Image = 358
                intlocation = 16328
                UltraToolbarsManager1.Tools.Add(toolImLo)
                intlocation = 16330
                UltraToolbarsManager1.Tools("ImportLogs").SharedProps.AppearancesLarge.Appearance.Image = 358

                intlocation = 16332
                Dim toolTra As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("TransmittalLogs")
                intlocation = 16334
                toolTra.SharedProps.Caption = "Transmittal Logs"
                intlocation = 16336
                toolTra.SharedProps.AppearancesLarge.Appearance.Image = 23
                intlocation = 16338
                UltraToolbarsManager1.Tools.Add(toolTra)
                intlocation = 16340
                UltraToolbarsManager1.Tools("TransmittalLogs").SharedProps.AppearancesLarge.Appearance.Image = 23

                intlocation = 16342
                Dim toolSu As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ABANumbersByBank")
                intlocation = 16344
                toolSu.SharedProps.Caption = "ABA Numbers By Bank"
                intlocation = 16346
                toolSu.SharedProps.AppearancesLarge.Appearance.Image = 130
                intlocation = 16348
                UltraToolbarsManager1.Tools.Add(toolSu)
                intlocation = 16350
                UltraToolbarsManager1.Tools("ABANumbersByBank").SharedProps.AppearancesLarge.Appearance.Image = 130

                intlocation = 16352
                Dim toolABANumber As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ABANumbersByNumber")
                intlocation = 16354
                toolABANumber.SharedProps.Caption = "ABA Numbers By Number"
                intlocation = 16356
                toolABANumber.SharedProps.AppearancesLarge.Appearance.Image = 27
                intlocation = 16358
                UltraToolbarsManager1.Tools.Add(toolABANumber)
                intlocation = 16360
                UltraToolbarsManager1.Tools("ABANumbersByNumber").SharedProps.AppearancesLarge.Appearance.Image = 27

                intlocation = 16362
                Dim toolQBP As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("QBTransactions")
                intlocation = 16364
                toolQBP.SharedProps.Caption = "QuickBooks Import G/L"
                intlocation = 16366
                toolQBP.SharedProps.AppearancesLarge.Appearance.Image = 348
                intlocation = 16368
                UltraToolbarsManager1.Tools.Add(toolQBP)
                intlocation = 16370
                UltraToolbarsManager1.Tools("QBTransactions").SharedProps.AppearancesLarge.Appearance.Image = 348


                intlocation = 16372
                Dim tooltrans As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("QBPreNote")
                intlocation = 16374
                tooltrans.SharedProps.Caption = "Create Pre-Notes"
                intlocation = 16376
                tooltrans.SharedProps.AppearancesSmall.Appearance.Image = 29
                intlocation = 16378
                UltraToolbarsManager1.Tools.Add(tooltrans)
                intlocation = 16380
                UltraToolbarsManager1.Tools("QBPreNote").SharedProps.AppearancesSmall.Appearance.Image = 29

                intlocation = 16382
                Dim toolpn2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("QBSplitCreate")
                intlocation = 16384
                toolpn2.SharedProps.Caption = "Create Payroll Split Deposits"
                intlocation = 16386
                toolpn2.SharedProps.AppearancesLarge.Appearance.Image = 10
                intlocation = 16388
                UltraToolbarsManager1.Tools.Add(toolpn2)
                intlocation = 16390
                UltraToolbarsManager1.Tools("QBSplitCreate").SharedProps.AppearancesLarge.Appearance.Image = 10

                intlocation = 16392
                ' QBSplitManage uses small image 10 while QBSplitCreate uses large image 10. The
                ' same number points into different image lists, so the two icons need not match.
                Dim toolpn3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("QBSplitManage")
                intlocation = 16394
                toolpn3.SharedProps.Caption = "Manage Split Deposits"
                intlocation = 16396
                toolpn3.SharedProps.AppearancesSmall.Appearance.Image = 10
                intlocation = 16398
                UltraToolbarsManager1.Tools.Add(toolpn3)
                intlocation = 16400
                UltraToolbarsManager1.Tools("QBSplitManage").SharedProps.AppearancesSmall.Appearance.Image = 10


                'help topics
                intlocation = 16402
                ' HelpTopics heads the HELP tab's Support group, followed by Website,
                ' EmailQuestion and StartOnlineMeeting, all at Large size.
                Dim tool1jk As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("HelpTopics")
                intlocation = 16404
                tool1jk.SharedProps.Caption = "Help Topics, FAQs, Search & Videos"
                intlocation = 16406
                tool1jk.SharedProps.AppearancesLarge.Appearance.Image = 317
                intlocation = 16408
                UltraToolbarsManager1.Tools.Add(tool1jk)
                intlocation = 16410
                UltraToolbarsManager1.Tools("HelpTopics").SharedProps.AppearancesLarge.Appearance.Image = 317

                'Online Meeting
                intlocation = 16412
                Dim tool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("StartOnlineMeeting")
                intlocation = 16414
                tool12.SharedProps.Caption = "Start Online Meeting"
                intlocation = 16416
                tool12.SharedProps.AppearancesLarge.Appearance.Image = 320
                intlocation = 16418
                UltraToolbarsManager1.Tools.Add(tool12)
                intlocation = 16420
                UltraToolbarsManager1.Tools("StartOnlineMeeting").SharedProps.AppearancesLarge.Appearance.Image = 320

                intlocation = 16422
                ' The key "Website" belongs to this checklists tool, not to the tool captioned
                ' "Website", whose key is "Website2". A lookup by the word shown on screen would
                ' find the wrong tool.
                Dim tool22zz As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Website")
                intlocation = 16424
                tool22zz.SharedProps.Caption = "Reinstalling, Moving and Upgrading Checklists"
                intlocation = 16426
                tool22zz.SharedProps.AppearancesLarge.Appearance.Image = 318
                intlocation = 16428
                UltraToolbarsManager1.Tools.Add(tool22zz)
                intlocation = 16430
                UltraToolbarsManager1.Tools("Website").SharedProps.AppearancesLarge.Appearance.Image = 318

                intlocation = 16432
                Dim tool23zz As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("VideosFAQs")
                intlocation = 16434
                tool23zz.SharedProps.Caption = "Videos and FAQ's"
                intlocation = 16436
                tool23zz.SharedProps.AppearancesLarge.Appearance.Image = 123
                intlocation = 16438
                UltraToolbarsManager1.Tools.Add(tool23zz)
                intlocation = 16440
                UltraToolbarsManager1.Tools("VideosFAQs").SharedProps.AppearancesLarge.Appearance.Image = 123

                intlocation = 16442
                ' EmailQuestion's caption reads "Contact Us". The key is what the Support group
                ' uses.
                Dim tool24zz As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EmailQuestion")
                intlocation = 16444
                tool24zz.SharedProps.Caption = "Contact Us"
                intlocation = 16446
                tool24zz.SharedProps.AppearancesLarge.Appearance.Image = 319
                intlocation = 16448
                UltraToolbarsManager1.Tools.Add(tool24zz)
                intlocation = 16450
                UltraToolbarsManager1.Tools("EmailQuestion").SharedProps.AppearancesLarge.Appearance.Image = 319

                intlocation = 16452
                ' The popup keyed "UpdateServicePack" holds UpdateServicePack1 and
                ' UpdateServicePackManual. Placing the popup in UpdatesGroup brings both items
                ' with it.
                Dim SoftwareVersionsMenu = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("UpdateServicePack")
                intlocation = 16454
                ' The popup is added to the manager first. Its caption, image and arrow settings
                ' are then set through the local variable, which refers to the same object, so no
                ' key lookup is needed here.
                UltraToolbarsManager1.Tools.Add(SoftwareVersionsMenu)
                intlocation = 16456
                SoftwareVersionsMenu.SharedProps.AppearancesLarge.Appearance.Image = 315
                intlocation = 16458
                SoftwareVersionsMenu.SharedProps.Caption = "Software"
                intlocation = 16460
                SoftwareVersionsMenu.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16462
                SoftwareVersionsMenu.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
                intlocation = 16464
                SoftwareVersionsMenu.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'checkforupgrade1 1-Click Update
                intlocation = 16466
                Dim toolcheckforupgrade1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UpdateServicePack1")
                intlocation = 16468
                UltraToolbarsManager1.Tools.Add(toolcheckforupgrade1)
                intlocation = 16470
                ' The two update items are attached in this order, so the Software menu lists
                ' One-click Update above Manual Update. Their small images, 142 and 141, are
                ' shared with the matching items of the ABA Listing menu below.
                UltraToolbarsManager1.Tools("UpdateServicePack1").SharedProps.Caption = "One-click Update"
                intlocation = 16472
                UltraToolbarsManager1.Tools("UpdateServicePack1").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16474
                UltraToolbarsManager1.Tools("UpdateServicePack1").SharedProps.AppearancesSmall.Appearance.Image = 142
                intlocation = 16476
                SoftwareVersionsMenu.Tools.AddTool("UpdateServicePack1")

                intlocation = 16478
                'checkforupgrade2
                Dim toolcheckforupgrade2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UpdateServicePackManual")
                intlocation = 16480
                UltraToolbarsManager1.Tools.Add(toolcheckforupgrade2)
                intlocation = 16482
                UltraToolbarsManager1.Tools("UpdateServicePackManual").SharedProps.Caption = "Manual Update"
                intlocation = 16484
                UltraToolbarsManager1.Tools("UpdateServicePackManual").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16486
                UltraToolbarsManager1.Tools("UpdateServicePackManual").SharedProps.AppearancesSmall.Appearance.Image = 141

                intlocation = 16488
                SoftwareVersionsMenu.Tools.AddTool("UpdateServicePackManual")

                'ABA VERSION
                intlocation = 16490
                ' ABAUpdateAuto follows the same pattern as the Software popup. The popup is set
                ' up first, then its two items, ABAUpdate1 and ABAUpdateManual, are attached in
                ' that order.
                Dim ABAVersionsMenu = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ABAUpdateAuto")
                intlocation = 16492
                UltraToolbarsManager1.Tools.Add(ABAVersionsMenu)
                intlocation = 16494
                ABAVersionsMenu.SharedProps.AppearancesLarge.Appearance.Image = 122
                intlocation = 16496
                ABAVersionsMenu.SharedProps.Caption = "ABA Listing"
                intlocation = 16498
                ABAVersionsMenu.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16500
                ABAVersionsMenu.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
                intlocation = 16502
                ABAVersionsMenu.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'one-click
                intlocation = 16504
                Dim toolabaoneclickupdate1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ABAUpdate1")
                intlocation = 16506
                UltraToolbarsManager1.Tools.Add(toolabaoneclickupdate1)
                intlocation = 16508
                UltraToolbarsManager1.Tools("ABAUpdate1").SharedProps.Caption = "One-click Update"
                intlocation = 16510
                UltraToolbarsManager1.Tools("ABAUpdate1").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16512
                UltraToolbarsManager1.Tools("ABAUpdate1").SharedProps.AppearancesSmall.Appearance.Image = 142
                intlocation = 16514
                ABAVersionsMenu.Tools.AddTool("ABAUpdate1")

                intlocation = 16516
                'ABAUpdateManual
                Dim toolabaoneclickupdate2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ABAUpdateManual")
                intlocation = 16518
                UltraToolbarsManager1.Tools.Add(toolabaoneclickupdate2)
                intlocation = 16520
                UltraToolbarsManager1.Tools("ABAUpdateManual").SharedProps.Caption = "Manual Update"
                intlocation = 16522
                UltraToolbarsManager1.Tools("ABAUpdateManual").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16524
                UltraToolbarsManager1.Tools("ABAUpdateManual").SharedProps.AppearancesSmall.Appearance.Image = 141
                intlocation = 16526
                ABAVersionsMenu.Tools.AddTool("ABAUpdateManual")

                'about
                intlocation = 16528
                ' About leads the HELP tab's License group at Large size. EnterLicenseCodes
                ' follows at Large size, then OrderingInfo, EULA and UpdateCreditCard at Normal
                ' size.
                Dim toolln As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
                intlocation = 16530
                toolln.SharedProps.Caption = "About"
                intlocation = 16532
                toolln.SharedProps.AppearancesLarge.Appearance.Image = 321
                intlocation = 16534
                UltraToolbarsManager1.Tools.Add(toolln)
                intlocation = 16536
                UltraToolbarsManager1.Tools("About").SharedProps.AppearancesLarge.Appearance.Image = 321

                'Enter License Codes
                intlocation = 16538
                Dim toolel As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EnterLicenseCodes")
                intlocation = 16540
                toolel.SharedProps.Caption = "Enter License Codes"
                intlocation = 16542
                toolel.SharedProps.AppearancesLarge.Appearance.Image = 335
                intlocation = 16544
                UltraToolbarsManager1.Tools.Add(toolel)
                intlocation = 16546
                UltraToolbarsManager1.Tools("EnterLicenseCodes").SharedProps.AppearancesLarge.Appearance.Image = 335

                intlocation = 16548
                ' OrderingInfo, EULA and UpdateCreditCard get small images only, which suits the
                ' Normal size they are given in the License group.
                Dim toolo14z As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("OrderingInfo")
                intlocation = 16550
                toolo14z.SharedProps.Caption = "Ordering Info"
                intlocation = 16552
                toolo14z.SharedProps.AppearancesSmall.Appearance.Image = 221
                intlocation = 16554
                UltraToolbarsManager1.Tools.Add(toolo14z)
                intlocation = 16556
                UltraToolbarsManager1.Tools("OrderingInfo").SharedProps.AppearancesSmall.Appearance.Image = 221

                intlocation = 16558
                Dim tool55 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EULA")
                intlocation = 16560
                tool55.SharedProps.Caption = "License Agreement (EULA)"
                intlocation = 16562
                tool55.SharedProps.AppearancesSmall.Appearance.Image = 222
                intlocation = 16564
                UltraToolbarsManager1.Tools.Add(tool55)
                intlocation = 16566
                UltraToolbarsManager1.Tools("EULA").SharedProps.AppearancesSmall.Appearance.Image = 222

                intlocation = 16568
                Dim toolo14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UpdateCreditCard")
                intlocation = 16570
                toolo14.SharedProps.Caption = "Update Credit Card"
                intlocation = 16572
                toolo14.SharedProps.AppearancesSmall.Appearance.Image = 242
                intlocation = 16574
                UltraToolbarsManager1.Tools.Add(toolo14)
                intlocation = 16576
                UltraToolbarsManager1.Tools("UpdateCreditCard").SharedProps.AppearancesSmall.Appearance.Image = 242

                intlocation = 16578
                Dim tool588 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ACH2Excel")
                intlocation = 16580
                ' The caption is set before the Add, and the image is chosen after it by the
                ' bolOffice2013 branch below. Either way, the tool is in the manager before any
                ' lookup by its key.
                tool588.SharedProps.Caption = "ACH-2-Excel"
                intlocation = 16582
                UltraToolbarsManager1.Tools.Add(tool588)

                intlocation = 16584
                If bolOffice2013 = True Then
                    intlocation = 16586
                    ' The ACH-2-Excel and ACH-Merge icons depend on bolOffice2013, which chooses
                    ' between two indexes in the small image list.
                    tool588.SharedProps.AppearancesSmall.Appearance.Image = 98
                    intlocation = 16588
                    UltraToolbarsManager1.Tools("ACH2Excel").SharedProps.AppearancesSmall.Appearance.Image = 98
                    intlocation = 16590
                Else
                    intlocation = 16592
                    ' With bolOffice2013 False, ACH2Excel takes small image 33 and ACHMerge takes
                    ' 34. With it True they take 98 and 97. Both tools read the same flag, so
                    ' their icons switch together.
                    tool588.SharedProps.AppearancesSmall.Appearance.Image = 33
                    intlocation = 16594
                    UltraToolbarsManager1.Tools("ACH2Excel").SharedProps.AppearancesSmall.Appearance.Image = 33
                    intlocation = 16596
                End If

                intlocation = 16598
                Dim tool589 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ACHMerge")
                intlocation = 16600
                tool589.SharedProps.Caption = "ACH-Merge"
                intlocation = 16602
                UltraToolbarsManager1.Tools.Add(tool589)

                intlocation = 16604
                If bolOffice2013 = True Then
                    intlocation = 16606
                    tool589.SharedProps.AppearancesSmall.Appearance.Image = 97
                    intlocation = 16608
                    UltraToolbarsManager1.Tools("ACHMerge").SharedProps.AppearancesSmall.Appearance.Image = 97
                    intlocation = 16610
                Else
                    intlocation = 16612
                    tool589.SharedProps.AppearancesSmall.Appearance.Image = 34
                    intlocation = 16614
                    UltraToolbarsManager1.Tools("ACHMerge").SharedProps.AppearancesSmall.Appearance.Image = 34
                    intlocation = 16616
                End If

                intlocation = 16618
                'ImportMultOrig
                Dim toolImportMultOrig As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportMultOrig")
                intlocation = 16620
                ' ImportMultOrig has the same caption, "Import", and the same large image, 0, as
                ' the ProfileImportCEV popup, but it is a plain button with its own key.
                toolImportMultOrig.SharedProps.Caption = "Import"
                intlocation = 16622
                toolImportMultOrig.SharedProps.AppearancesLarge.Appearance.Image = 0
                intlocation = 16624
                UltraToolbarsManager1.Tools.Add(toolImportMultOrig)
                intlocation = 16626
                UltraToolbarsManager1.Tools("ImportMultOrig").SharedProps.AppearancesLarge.Appearance.Image = 0


                intlocation = 16628
                'ACHRetransmit
                Dim toolACHRetransmit As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Retransmit")
                intlocation = 16630
                toolACHRetransmit.SharedProps.Caption = "Retransmit"
                intlocation = 16632
                toolACHRetransmit.SharedProps.AppearancesLarge.Appearance.Image = 10
                intlocation = 16634
                UltraToolbarsManager1.Tools.Add(toolACHRetransmit)
                intlocation = 16636
                UltraToolbarsManager1.Tools("Retransmit").SharedProps.AppearancesLarge.Appearance.Image = 10

                intlocation = 16638

                intlocation = 16640
                ' All twenty custom buttons, SIK01 to SIK20, share this one small image.
                Dim intsikimage As Integer = 226

                intlocation = 16642
                ' tool20 is declared and constructed in two statements, which gives the same
                ' result as the one-line form used elsewhere. The digits in the key, in
                ' strCaptionSIKnn and in bolShowSIKnn must agree for each of the twenty buttons.
                Dim tool20 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool20 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK01")
                intlocation = 16644
                ' The captions are read from strCaptionSIK01 to strCaptionSIK20 as they stand when
                ' this runs. Later changes to those strings show only after this method runs
                ' again.
                tool20.SharedProps.Caption = strCaptionSIK01
                intlocation = 16646
                tool20.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16648
                UltraToolbarsManager1.Tools.Add(tool20)
                intlocation = 16650
                UltraToolbarsManager1.Tools("SIK01").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16652
                ' From here to SIK20 the blocks repeat the SIK01 pattern. Only the key, the
                ' caption variable and the local variable change, and every block uses
                ' intsikimage.
                Dim tool202 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool202 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK02")
                intlocation = 16654
                tool202.SharedProps.Caption = strCaptionSIK02
                intlocation = 16656
                tool202.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16658
                UltraToolbarsManager1.Tools.Add(tool202)
                intlocation = 16660
                UltraToolbarsManager1.Tools("SIK02").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16662
                Dim tool203 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool203 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK03")
                intlocation = 16664
                tool203.SharedProps.Caption = strCaptionSIK03
                intlocation = 16666
                tool203.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16668
                UltraToolbarsManager1.Tools.Add(tool203)
                intlocation = 16670
                UltraToolbarsManager1.Tools("SIK03").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16672
                Dim tool204 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool204 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK04")
                intlocation = 16674
                tool204.SharedProps.Caption = strCaptionSIK04
                intlocation = 16676
                tool204.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16678
                UltraToolbarsManager1.Tools.Add(tool204)
                intlocation = 16680
                UltraToolbarsManager1.Tools("SIK04").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16682
                Dim tool205 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool205 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK05")
                intlocation = 16684
                tool205.SharedProps.Caption = strCaptionSIK05
                intlocation = 16686
                tool205.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16688
                UltraToolbarsManager1.Tools.Add(tool205)
                intlocation = 16690
                UltraToolbarsManager1.Tools("SIK05").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16692
                Dim tool206 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool206 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK06")
                intlocation = 16694
                tool206.SharedProps.Caption = strCaptionSIK06
                intlocation = 16696
                tool206.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16698
                UltraToolbarsManager1.Tools.Add(tool206)
                intlocation = 16700
                UltraToolbarsManager1.Tools("SIK06").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16702
                Dim tool207 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool207 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK07")
                intlocation = 16704
                tool207.SharedProps.Caption = strCaptionSIK07
                intlocation = 16706
                tool207.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16708
                UltraToolbarsManager1.Tools.Add(tool207)
                intlocation = 16710
                UltraToolbarsManager1.Tools("SIK07").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16712
                Dim tool208 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool208 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK08")
                intlocation = 16714
                tool208.SharedProps.Caption = strCaptionSIK08
                intlocation = 16716
                tool208.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16718
                UltraToolbarsManager1.Tools.Add(tool208)
                intlocation = 16720
                UltraToolbarsManager1.Tools("SIK08").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16722
                Dim tool209 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool209 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK09")
                intlocation = 16724
                tool209.SharedProps.Caption = strCaptionSIK09
                intlocation = 16726
                tool209.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16728
                UltraToolbarsManager1.Tools.Add(tool209)
                intlocation = 16730
                UltraToolbarsManager1.Tools("SIK09").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16732
                Dim tool210 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool210 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK10")
                intlocation = 16734
                tool210.SharedProps.Caption = strCaptionSIK10
                intlocation = 16736
                tool210.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16738
                UltraToolbarsManager1.Tools.Add(tool210)
                intlocation = 16740
                UltraToolbarsManager1.Tools("SIK10").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16742
                Dim tool211 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool211 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK11")
                intlocation = 16744
                tool211.SharedProps.Caption = strCaptionSIK11
                intlocation = 16746
                tool211.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16748
                UltraToolbarsManager1.Tools.Add(tool211)
                intlocation = 16750
                UltraToolbarsManager1.Tools("SIK11").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16752
                Dim tool212 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool212 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK12")
                intlocation = 16754
                tool212.SharedProps.Caption = strCaptionSIK12
                intlocation = 16756
                tool212.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16758
                UltraToolbarsManager1.Tools.Add(tool212)
                intlocation = 16760
                UltraToolbarsManager1.Tools("SIK12").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16762
                Dim tool213 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool213 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK13")
                intlocation = 16764
                tool213.SharedProps.Caption = strCaptionSIK13
                intlocation = 16766
                tool213.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16768
                UltraToolbarsManager1.Tools.Add(tool213)
                intlocation = 16770
                UltraToolbarsManager1.Tools("SIK13").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16772
                Dim tool214 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool214 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK14")
                intlocation = 16774
                tool214.SharedProps.Caption = strCaptionSIK14
                intlocation = 16776
                tool214.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16778
                UltraToolbarsManager1.Tools.Add(tool214)
                intlocation = 16780
                UltraToolbarsManager1.Tools("SIK14").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16782
                Dim tool215 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool215 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK15")
                intlocation = 16784
                tool215.SharedProps.Caption = strCaptionSIK15
                intlocation = 16786
                tool215.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16788
                UltraToolbarsManager1.Tools.Add(tool215)
                intlocation = 16790
                UltraToolbarsManager1.Tools("SIK15").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16792
                Dim tool216 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool216 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK16")
                intlocation = 16794
                tool216.SharedProps.Caption = strCaptionSIK16
                intlocation = 16796
                tool216.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16798
                UltraToolbarsManager1.Tools.Add(tool216)
                intlocation = 16800
                UltraToolbarsManager1.Tools("SIK16").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16802
                Dim tool217 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool217 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK17")
                intlocation = 16804
                tool217.SharedProps.Caption = strCaptionSIK17
                intlocation = 16806
                tool217.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16808
                UltraToolbarsManager1.Tools.Add(tool217)
                intlocation = 16810
                UltraToolbarsManager1.Tools("SIK17").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16812
                Dim tool218 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool218 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK18")
                intlocation = 16814
                tool218.SharedProps.Caption = strCaptionSIK18
                intlocation = 16816
                tool218.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16818
                UltraToolbarsManager1.Tools.Add(tool218)
                intlocation = 16820
                UltraToolbarsManager1.Tools("SIK18").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16822
                Dim tool219 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool219 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK19")
                intlocation = 16824
                tool219.SharedProps.Caption = strCaptionSIK19
                intlocation = 16826
                tool219.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16828
                UltraToolbarsManager1.Tools.Add(tool219)
                intlocation = 16830
                UltraToolbarsManager1.Tools("SIK19").SharedProps.AppearancesSmall.Appearance.Image = intsikimage


                intlocation = 16832
                ' SIK20 is the last custom button. Keys are two-digit and zero-padded, so the
                ' ninth is "SIK09"; a lookup for "SIK9" would match no key created here.
                Dim tool220 As Infragistics.Win.UltraWinToolbars.ButtonTool
                tool220 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SIK20")
                intlocation = 16834
                tool220.SharedProps.Caption = strCaptionSIK20
                intlocation = 16836
                tool220.SharedProps.AppearancesSmall.Appearance.Image = intsikimage
                intlocation = 16838
                UltraToolbarsManager1.Tools.Add(tool220)
                intlocation = 16840
                UltraToolbarsManager1.Tools("SIK20").SharedProps.AppearancesSmall.Appearance.Image = intsikimage

                intlocation = 16842
                ' The Reversals group on HOME, captioned "Ooooops", holds this tool,
                ' TransDeleteEntireImport and UnmatchRecords, in that order.
                Dim toolredeletebr As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("TransRecordsDelete")
                intlocation = 16844
                toolredeletebr.SharedProps.Caption = "Edit/Delete Records"
                intlocation = 16846
                toolredeletebr.SharedProps.AppearancesSmall.Appearance.Image = 238
                intlocation = 16848
                UltraToolbarsManager1.Tools.Add(toolredeletebr)
                intlocation = 16850
                UltraToolbarsManager1.Tools("TransRecordsDelete").SharedProps.AppearancesSmall.Appearance.Image = 238

                intlocation = 16852
                Dim toolredeleteentireimportbr As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("TransDeleteEntireImport")
                intlocation = 16854
                toolredeleteentireimportbr.SharedProps.Caption = "Delete Entire Import"
                intlocation = 16856
                toolredeleteentireimportbr.SharedProps.AppearancesSmall.Appearance.Image = 239
                intlocation = 16858
                UltraToolbarsManager1.Tools.Add(toolredeleteentireimportbr)
                intlocation = 16860
                UltraToolbarsManager1.Tools("TransDeleteEntireImport").SharedProps.AppearancesSmall.Appearance.Image = 239

                'open the unmatch records
                intlocation = 16862
                Dim toolunmatchentry1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnmatchRecords")
                intlocation = 16864
                toolunmatchentry1.SharedProps.Caption = "Unmatch Records"
                intlocation = 16866
                toolunmatchentry1.SharedProps.AppearancesSmall.Appearance.Image = 213
                intlocation = 16868
                UltraToolbarsManager1.Tools.Add(toolunmatchentry1)
                intlocation = 16870
                UltraToolbarsManager1.Tools("UnmatchRecords").SharedProps.AppearancesSmall.Appearance.Image = 213

                'Display the main menu(legacy main menu)
                intlocation = 16872
                Dim tool44 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DisplayMainMenu")
                intlocation = 16874
                tool44.SharedProps.Caption = "Legacy Main Menu"
                intlocation = 16876
                tool44.SharedProps.AppearancesSmall.Appearance.Image = 133
                intlocation = 16878
                UltraToolbarsManager1.Tools.Add(tool44)
                intlocation = 16880
                UltraToolbarsManager1.Tools("DisplayMainMenu").SharedProps.AppearancesSmall.Appearance.Image = 133

                'Ribbon Bar
                'hide the ribbon bar
                intlocation = 16882
                Dim tool46 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("HideRibonBar")
                intlocation = 16884
                tool46.SharedProps.Caption = "Hide Ribbon Bar"
                intlocation = 16886
                tool46.SharedProps.AppearancesSmall.Appearance.Image = 136
                intlocation = 16888
                UltraToolbarsManager1.Tools.Add(tool46)
                intlocation = 16890
                UltraToolbarsManager1.Tools("HideRibonBar").SharedProps.AppearancesSmall.Appearance.Image = 136

                'LEFT SHORT CUT BAR
                intlocation = 16892
                Dim toollsc As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LeftShortcutBar")
                intlocation = 16894
                toollsc.SharedProps.Caption = "Left Shortcut Bar"
                intlocation = 16896
                toollsc.SharedProps.AppearancesSmall.Appearance.Image = 135
                intlocation = 16898
                UltraToolbarsManager1.Tools.Add(toollsc)
                intlocation = 16900
                UltraToolbarsManager1.Tools("LeftShortcutBar").SharedProps.AppearancesSmall.Appearance.Image = 135

                intlocation = 16902
                Dim tool482 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RibbonMinMax")
                intlocation = 16904
                tool482.SharedProps.Caption = "Ribbon Bar Min/Max"
                intlocation = 16906
                tool482.SharedProps.AppearancesSmall.Appearance.Image = 132
                intlocation = 16908
                UltraToolbarsManager1.Tools.Add(tool482)
                intlocation = 16910
                UltraToolbarsManager1.Tools("RibbonMinMax").SharedProps.AppearancesSmall.Appearance.Image = 132

                intlocation = 16912
                Dim toolsftp As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SFTP")
                intlocation = 16914
                toolsftp.SharedProps.Caption = "SFTP"
                intlocation = 16916
                toolsftp.SharedProps.AppearancesSmall.Appearance.Image = 56
                intlocation = 16918
                UltraToolbarsManager1.Tools.Add(toolsftp)
                intlocation = 16920
                UltraToolbarsManager1.Tools("SFTP").SharedProps.AppearancesSmall.Appearance.Image = 56


                intlocation = 16922
                ' BAIUtilities leads the Utilities group on the AUTOMATION tab at Large size.
                Dim toolbai As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("BAIUtilities")
                intlocation = 16924
                toolbai.SharedProps.Caption = "BAI Utilities"
                intlocation = 16926
                toolbai.SharedProps.AppearancesLarge.Appearance.Image = 277
                intlocation = 16928
                UltraToolbarsManager1.Tools.Add(toolbai)
                intlocation = 16930
                UltraToolbarsManager1.Tools("BAIUtilities").SharedProps.AppearancesLarge.Appearance.Image = 277

                intlocation = 16932
                ' EnterBankExpressCode and UpdateBankExpressCodes use large images 10 and 122.
                ' Index 122 is also the large image of the ABA Listing popup.
                Dim toolBankExpress As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EnterBankExpressCode")
                intlocation = 16934
                toolBankExpress.SharedProps.Caption = "Enter Bank Express Code"
                intlocation = 16936
                toolBankExpress.SharedProps.AppearancesLarge.Appearance.Image = 10
                intlocation = 16938
                UltraToolbarsManager1.Tools.Add(toolBankExpress)
                intlocation = 16940
                UltraToolbarsManager1.Tools("EnterBankExpressCode").SharedProps.AppearancesLarge.Appearance.Image = 10

                intlocation = 16942
                Dim toolBankExpressCodes As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UpdateBankExpressCodes")
                intlocation = 16944
                toolBankExpressCodes.SharedProps.Caption = "Bank Express Codes"
                intlocation = 16946
                toolBankExpressCodes.SharedProps.AppearancesLarge.Appearance.Image = 122
                intlocation = 16948
                UltraToolbarsManager1.Tools.Add(toolBankExpressCodes)
                intlocation = 16950
                UltraToolbarsManager1.Tools("UpdateBankExpressCodes").SharedProps.AppearancesLarge.Appearance.Image = 122

                intlocation = 16952
                ' PPMultOrigAcctsQB carries the caption "Multiple Accounts". It sits third in
                ' Advanced Settings, between Maintenance and Archive.
                Dim tooliQBOMORG As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PPMultOrigAcctsQB")
                intlocation = 16954
                tooliQBOMORG.SharedProps.Caption = "Multiple Accounts"
                intlocation = 16956
                tooliQBOMORG.SharedProps.AppearancesSmall.Appearance.Image = 235
                intlocation = 16958
                UltraToolbarsManager1.Tools.Add(tooliQBOMORG)
                intlocation = 16960
                UltraToolbarsManager1.Tools("PPMultOrigAcctsQB").SharedProps.AppearancesSmall.Appearance.Image = 235


                'testing of a pop up
                intlocation = 16962
                ' This popup uses PopupStyle.Menu and a segmented arrow. Its single item,
                ' button111, is added to the manager before the AddTool that attaches it,
                ' following the same rule as every other item.
                Dim popuptestjk As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("jktestpopup")
                intlocation = 16964
                UltraToolbarsManager1.Tools.Add(popuptestjk)
                intlocation = 16966
                popuptestjk.SharedProps.Caption = "Pop Up Testing"
                intlocation = 16968
                popuptestjk.SharedProps.AppearancesSmall.Appearance.Image = 10
                intlocation = 16970
                UltraToolbarsManager1.Tools("jktestpopup").SharedProps.AppearancesLarge.Appearance.Image = 10
                intlocation = 16972
                UltraToolbarsManager1.Tools("jktestpopup").SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16974
                popuptestjk.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
                intlocation = 16976
                popuptestjk.Settings.PopupStyle = Infragistics.Win.UltraWinToolbars.PopupStyle.Menu

                intlocation = 16978
                Dim buttontestjk1 As New Infragistics.Win.UltraWinToolbars.ButtonTool("button111")
                intlocation = 16980
                buttontestjk1.SharedProps.AppearancesSmall.Appearance.Image = 7
                intlocation = 16982
                UltraToolbarsManager1.Tools.Add(buttontestjk1)
                intlocation = 16984
                UltraToolbarsManager1.Tools("button111").SharedProps.AppearancesLarge.Appearance.Image = 7
                intlocation = 16986
                ' button111 is the only tool in this method given a BackColor, and the color is
                ' set on its small appearance only.
                buttontestjk1.SharedProps.AppearancesSmall.Appearance.BackColor = Color.Aquamarine
                intlocation = 16988
                buttontestjk1.SharedProps.Caption = "testing of item on drop down"
                intlocation = 16990
                buttontestjk1.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 16992
                popuptestjk.Tools.AddTool("button111")

                intlocation = 16994
                ' test2 is set to Large size on the ribbon like the import popups. It holds the
                ' single item test3, which is added to the manager before being attached.
                Dim popuptestjk2 As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("test2")
                intlocation = 16996
                UltraToolbarsManager1.Tools.Add(popuptestjk2)
                intlocation = 16998
                popuptestjk2.SharedProps.AppearancesLarge.Appearance.Image = 11
                intlocation = 17000
                popuptestjk2.SharedProps.Caption = "testing 2"
                intlocation = 17002
                popuptestjk2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 17004
                popuptestjk2.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
                intlocation = 17006
                popuptestjk2.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17008
                Dim buttontestjk12 As New Infragistics.Win.UltraWinToolbars.ButtonTool("test3")
                intlocation = 17010
                UltraToolbarsManager1.Tools.Add(buttontestjk12)
                intlocation = 17012
                buttontestjk12.SharedProps.Caption = "this is on a drop down"
                intlocation = 17014
                buttontestjk12.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
                intlocation = 17016
                buttontestjk12.SharedProps.AppearancesSmall.Appearance.Image = 2
                intlocation = 17018
                popuptestjk2.Tools.AddTool("test3")

                intlocation = 17020
                ' JPKMenuPopup is the popup behind the "Recent Accounts" entry of the application
                ' menu. Its caption is what that entry shows, and its PopupStyle is set before it
                ' is added to the manager.
                Dim tooljkpopupmenuaccounts As New Infragistics.Win.UltraWinToolbars.PopupMenuTool("JPKMenuPopup")
                intlocation = 17022
                tooljkpopupmenuaccounts.SharedProps.Caption = "Recent Accounts"
                intlocation = 17024
                tooljkpopupmenuaccounts.Settings.PopupStyle = Infragistics.Win.UltraWinToolbars.PopupStyle.Menu

                intlocation = 17026
                ' The popup enters the manager before the label and list it will hold. Its own
                ' AddTool calls wait until both of those are in Tools.
                UltraToolbarsManager1.Tools.Add(tooljkpopupmenuaccounts)
                intlocation = 17028
                ' The label gives the popup a heading with the same text as the popup's caption.
                Dim LabelToolJK As New Infragistics.Win.UltraWinToolbars.LabelTool("JPKLabel")
                intlocation = 17030
                LabelToolJK.SharedProps.Caption = "Recent Accounts"
                intlocation = 17032
                UltraToolbarsManager1.Tools.Add(LabelToolJK)
                intlocation = 17034
                ' The list tool is filled before it is added to the manager. Its entries are list
                ' items rather than tools, so they need no Tools.Add of their own.
                Dim listToolJK As New Infragistics.Win.UltraWinToolbars.ListTool("RecentAccounts")
                intlocation = 17036
                ' The counter starts at 0 to match the first index of Module1.stracctnames.
                Dim intsiknumberaccount1 As Integer = 0
                intlocation = 17038
                ' The loop reads the first intacctcounter entries of Module1.stracctnames,
                ' starting at index 0. intacctcounter must be zero or more and no larger than the
                ' array length. Zero leaves the Recent Accounts list empty.
                While intsiknumberaccount1 <> Module1.intacctcounter
                    intlocation = 17040
                    intlocation = 17042
                    ' For example, with intacctcounter at 3 the loop reads indexes 0, 1 and 2 and
                    ' stops once the counter reaches 3. The list then shows those three names in
                    ' array order.
                    Dim straccountname As String = Module1.stracctnames(intsiknumberaccount1)
                    intlocation = 17044
                    ' The account name serves as both the item key and its display text.
                    listToolJK.ListToolItems.Add(straccountname, straccountname)
                    intlocation = 17046
                    ' Each name is also the item's key, so the first intacctcounter entries of
                    ' stracctnames need to be distinct from one another.
                    intsiknumberaccount1 = intsiknumberaccount1 + 1
                    intlocation = 17048
                End While

                intlocation = 17050
                ' The list is added to the manager only after it is filled. It must be in Tools
                ' before the popup refers to it by key below.
                UltraToolbarsManager1.Tools.Add(listToolJK)
                intlocation = 17052
                ' The label goes in first and the list second, so the caption sits above the names
                ' in the popup. The popup reaches the user only through the application menu entry
                ' added further down.
                tooljkpopupmenuaccounts.Tools.AddTool("JPKLabel")
                intlocation = 17054
                tooljkpopupmenuaccounts.Tools.AddTool("RecentAccounts")

                'Create the tabs
                'Home tab
                intlocation = 17056
                ' homeTab and reportsTab are kept in Module1 fields, while the other tabs are
                ' locals. The two kept tabs are used again at the end to pick the selected tab.
                ' Tab order on the ribbon follows the order of these Add calls.
                Module1.homeTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("HOME")
                intlocation = 17058
                UltraToolbarsManager1.Ribbon.Tabs.Add(homeTab)

                'reports
                intlocation = 17060
                Module1.reportsTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("REPORTS")
                intlocation = 17062
                UltraToolbarsManager1.Ribbon.Tabs.Add(reportsTab)

                'Setup tab
                intlocation = 17064
                ' The key stays "Setup" while the caption reads SETTINGS, so lookups by key must
                ' use "Setup".
                Dim setupTab As New Infragistics.Win.UltraWinToolbars.RibbonTab("Setup")
                intlocation = 17066
                setupTab.Caption = "SETTINGS"
                intlocation = 17068
                UltraToolbarsManager1.Ribbon.Tabs.Add(setupTab)

                'Sample tab
                intlocation = 17070
                Dim SampleTab As New Infragistics.Win.UltraWinToolbars.RibbonTab("AutomationSamplesTab")
                intlocation = 17072
                SampleTab.Caption = "AUTOMATION"
                intlocation = 17074
                UltraToolbarsManager1.Ribbon.Tabs.Add(SampleTab)
                intlocation = 17076
                ' Only SampleTab is set visible explicitly; the other tabs keep their default.
                SampleTab.Visible = True

                'Help tab
                intlocation = 17078
                Dim helpTab As New Infragistics.Win.UltraWinToolbars.RibbonTab("HELP")
                intlocation = 17080
                ' HELP is added last, so the five tabs read HOME, REPORTS, SETTINGS, AUTOMATION,
                ' HELP.
                UltraToolbarsManager1.Ribbon.Tabs.Add(helpTab)

                'Create the tab groups
                'Home tab - Navigation tab group
                intlocation = 17082
                Dim navigationGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Navigation")
                intlocation = 17084
                navigationGroup.Caption = "Navigation"
                intlocation = 17086
                ' Groups appear on a tab in the order they are added. On HOME that order is
                ' Navigation, Common Activities, Reversals, then Matching Setup.
                homeTab.Groups.Add(navigationGroup)
                'reconcile bank statement tab groups

                'common activities
                intlocation = 17088
                Dim HomeCommonActivities As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Common Activities")
                intlocation = 17090
                HomeCommonActivities.Caption = "Common Activities"
                intlocation = 17092
                homeTab.Groups.Add(HomeCommonActivities)

                'reversals tab
                intlocation = 17094
                Dim ReversalsCommonActivities As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Reversals")
                intlocation = 17096
                ' The group's key is "Reversals" while the caption shown is "Ooooops", so code
                ' that finds this group must use the key.
                ReversalsCommonActivities.Caption = "Ooooops"
                intlocation = 17098
                homeTab.Groups.Add(ReversalsCommonActivities)

                'settings
                intlocation = 17100
                Dim settingsgroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Settings")
                intlocation = 17102
                ' This HOME group is keyed "Settings" but captioned "Matching Setup". It is not
                ' the SETTINGS tab, whose key is "Setup".
                settingsgroup.Caption = "Matching Setup"
                intlocation = 17104
                homeTab.Groups.Add(settingsgroup)

                'sample tab SETUP GROUPS
                intlocation = 17106
                Dim AutomationSetup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("AutomationSET")
                intlocation = 17108
                AutomationSetup.Caption = "Automation"
                intlocation = 17110
                ' The AUTOMATION tab's groups appear as Automation, Utilities, then the
                ' custom-button group AutomationRUN.
                SampleTab.Groups.Add(AutomationSetup)

                intlocation = 17112
                Dim Utilities As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("TransUtilities")
                intlocation = 17114
                Utilities.Caption = "Utilities"
                intlocation = 17116
                SampleTab.Groups.Add(Utilities)

                intlocation = 17118
                Dim AutomationRUN As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("AutomationRUN")
                intlocation = 17120
                ' The caption is a single space, so the group shows a blank title.
                AutomationRUN.Caption = " "
                intlocation = 17122
                SampleTab.Groups.Add(AutomationRUN)

                intlocation = 17124
                ' Of the three AUTOMATION groups, only AutomationRUN's visibility depends on
                ' settings. The Automation group is always shown.
                AutomationSetup.Visible = True

                intlocation = 17126
                ' These twenty flags must match the twenty If blocks that fill AutomationRUN
                ' further down. The group is hidden only when none of SIK01 to SIK20 will be
                ' placed in it, so it never shows empty. A new custom button needs its flag here,
                ' a tool above and a placing block below.
                If bolShowSIK01 = False And bolShowSIK02 = False And bolShowSIK03 = False And bolShowSIK04 = False And bolShowSIK05 = False And bolShowSIK06 = False And bolShowSIK07 = False And bolShowSIK08 = False And bolShowSIK09 = False And bolShowSIK10 = False And bolShowSIK11 = False And bolShowSIK12 = False And bolShowSIK13 = False And bolShowSIK14 = False And bolShowSIK15 = False And bolShowSIK16 = False And bolShowSIK17 = False And bolShowSIK18 = False And bolShowSIK19 = False And bolShowSIK20 = False Then
                    intlocation = 17128
                    ' For example, with all twenty flags False the group is hidden. With only
                    ' bolShowSIK07 True it is shown and later holds the single button SIK07.
                    AutomationRUN.Visible = False
                    intlocation = 17130
                Else
                    intlocation = 17132
                    AutomationRUN.Visible = True
                    intlocation = 17134
                End If

                'reports tab
                intlocation = 17136
                Dim reportstabrpt1 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("All Reports")
                intlocation = 17138
                ' The group key "All Reports" contains a space and differs from the caption
                ' "Reports".
                reportstabrpt1.Caption = "Reports"
                intlocation = 17140
                reportsTab.Groups.Add(reportstabrpt1)

                intlocation = 17142
                Dim reportstabrpt2 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("ViewConditional")
                intlocation = 17144
                reportstabrpt2.Caption = "Conditional Matches"
                intlocation = 17146
                reportsTab.Groups.Add(reportstabrpt2)

                intlocation = 17148
                ' A new recordset is used for this single read, separate from rsttblPersistent2,
                ' which the Automation block reads later.
                Dim rststckyInformationn = New ADODB.Recordset
                intlocation = 17150
                If rststckyInformationn.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    intlocation = 17152
                    If rststckyInformationn.EditMode = ADODB.EditModeEnum.adEditInProgress Then
                        intlocation = 17154
                        rststckyInformationn.CancelUpdate()
                        intlocation = 17156
                    End If

                    intlocation = 17158
                    rststckyInformationn.Close()
                    intlocation = 17160
                End If

                intlocation = 17162
                ' Only the first row of tblPersistent3 is read, and the table needs at least one
                ' row. On an empty table the Fields access fails and the build drops into the
                ' outer Catch.
                rststckyInformationn.Open("SELECT fldPers3bool53 FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                ' This Try begins after the Open, so if the Open itself fails the Finally does not
                ' run. The error then goes straight to the outer Catch, reporting 17162.
                Try
                intlocation = 17164
                ' The field is compared with True under Option Strict Off. A value that compares
                ' unequal to True takes the Else branch and hides the group.
                If rststckyInformationn.Fields("fldPers3bool53").Value = True Then
                    intlocation = 17166
                    ' When shown, this group holds Conditional and RevetBackToConditional, which
                    ' are added further down. Hiding the group hides both without touching the
                    ' tools themselves.
                    reportstabrpt2.Visible = True
                    intlocation = 17168
                Else
                    intlocation = 17170
                    reportstabrpt2.Visible = False
                    intlocation = 17172
                End If
                ' 17174 marks a read that finished. The Close in Finally runs whether or not the
                ' read threw, and an exception from the read still reaches the outer Catch after
                ' that Close.
                intlocation = 17174
                Finally
                ' The recordset is closed straight after the read so its keyset cursor does not
                ' stay open on cnnhomeADODB.
                rststckyInformationn.Close()
                End Try

                intlocation = 17176
                ' The REPORTS groups appear as Reports, Conditional Matches, Navigation,
                ' Reconciliation, then Search All Transactions, following the order of their
                ' Groups.Add calls.
                Dim reportstabrpt3 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("ViewNavigation")
                intlocation = 17178
                reportstabrpt3.Caption = "Navigation"
                intlocation = 17180
                reportsTab.Groups.Add(reportstabrpt3)

                'report tab group
                intlocation = 17182
                Dim reportstabgroup1 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Reconciliation")
                intlocation = 17184
                reportstabgroup1.Caption = "Reconciliation"
                intlocation = 17186
                reportsTab.Groups.Add(reportstabgroup1)

                intlocation = 17188
                Dim reportstabgroup2 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("ReportUtilities")
                intlocation = 17190
                reportstabgroup2.Caption = "Search All Transactions"
                intlocation = 17192
                reportsTab.Groups.Add(reportstabgroup2)

                'security
                intlocation = 17194
                Dim SecurityGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Security")
                intlocation = 17196
                SecurityGroup.Caption = "Security"
                intlocation = 17198
                ' SETTINGS holds Security, Multi-User and Advanced Settings, added in that order.
                setupTab.Groups.Add(SecurityGroup)

                'multiuser
                intlocation = 17200
                Dim MultiUserGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Multiuser")
                intlocation = 17202
                MultiUserGroup.Caption = "Multi-User"
                intlocation = 17204
                setupTab.Groups.Add(MultiUserGroup)

                'AcctAdvanced
                intlocation = 17206
                Dim AcctAdvancedGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("AcctAdvanced")
                intlocation = 17208
                AcctAdvancedGroup.Caption = "Advanced Settings"
                intlocation = 17210
                setupTab.Groups.Add(AcctAdvancedGroup)

                'updates tab
                intlocation = 17212
                Dim UpdatesGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Updates")
                intlocation = 17214
                UpdatesGroup.Caption = "Updates"
                intlocation = 17216
                ' HELP holds Updates, Support and License, added in that order.
                helpTab.Groups.Add(UpdatesGroup)

                intlocation = 17218
                Dim SupportGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Support")
                intlocation = 17220
                SupportGroup.Caption = "Support"
                intlocation = 17222
                helpTab.Groups.Add(SupportGroup)

                intlocation = 17224
                Dim LicenseGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("License")
                intlocation = 17226
                LicenseGroup.Caption = "License"
                intlocation = 17228
                helpTab.Groups.Add(LicenseGroup)

                'Add tools to the groups
                'home navigation group
                intlocation = 17230
                ' Placement begins only here, after every tool and group exists. Each AddTool
                ' below puts a new instance of an already added tool into a group.
                navigationGroup.Tools.AddTool("Home")
                intlocation = 17232
                ' PreferredSizeOnRibbon is set on this group's own instance, found by the key just
                ' added.
                navigationGroup.Tools("Home").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17234
                navigationGroup.Tools.AddTool("BackToWelcome")
                intlocation = 17236
                navigationGroup.Tools("BackToWelcome").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17238
                navigationGroup.Tools.AddTool("QuickStartBR")
                intlocation = 17240
                navigationGroup.Tools("QuickStartBR").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'reconcile bank statement home tab group - commonactivities 
                intlocation = 17242
                ' Common Activities reads Import Bank, Import G/L, Add a Record, Matching Window,
                ' Run System Matching, Unmatched Records, All Reports, following the AddTool order
                ' below.
                HomeCommonActivities.Tools.AddTool("ImportMainBRBank")
                intlocation = 17244
                ' This Large size is set on the group's instance, separate from the size set on
                ' the popup when it was created.
                HomeCommonActivities.Tools("ImportMainBRBank").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17246
                HomeCommonActivities.Tools.AddTool("ImportMainGL")
                intlocation = 17248
                HomeCommonActivities.Tools("ImportMainGL").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17250
                HomeCommonActivities.Tools.AddTool("AddManualRegular")
                intlocation = 17252
                HomeCommonActivities.Tools("AddManualRegular").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17254
                HomeCommonActivities.Tools.AddTool("MatchingWindow")
                intlocation = 17256
                HomeCommonActivities.Tools("MatchingWindow").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17258
                HomeCommonActivities.Tools.AddTool("MatchingWindowATM")
                intlocation = 17260
                HomeCommonActivities.Tools("MatchingWindowATM").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17262
                HomeCommonActivities.Tools.AddTool("UnmatchedRecords")
                intlocation = 17264
                HomeCommonActivities.Tools("UnmatchedRecords").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17266
                HomeCommonActivities.Tools.AddTool("HomeReports")
                intlocation = 17268
                HomeCommonActivities.Tools("HomeReports").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'reversals delete the entire import
                intlocation = 17270
                ' No PreferredSizeOnRibbon is set on these three instances, so they keep the
                ' default size.
                ReversalsCommonActivities.Tools.AddTool("TransRecordsDelete")
                intlocation = 17272
                ReversalsCommonActivities.Tools.AddTool("TransDeleteEntireImport")
                intlocation = 17274
                ReversalsCommonActivities.Tools.AddTool("UnmatchRecords")

                'settings tools
                intlocation = 17276
                settingsgroup.Tools.AddTool("MatchingRules")
                intlocation = 17278
                settingsgroup.Tools("MatchingRules").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17280
                settingsgroup.Tools.AddTool("Sites")
                intlocation = 17282
                ' Normal size keeps Sites and ImportMerchantNumbers smaller beside the large
                ' MatchingRules button.
                settingsgroup.Tools("Sites").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                intlocation = 17284
                settingsgroup.Tools.AddTool("ImportMerchantNumbers")
                intlocation = 17286
                settingsgroup.Tools("ImportMerchantNumbers").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

                'sample tab setup group
                intlocation = 17288
                ' SIK is added first, so it stays leftmost in the Automation group whichever of
                ' GlobalAutomation and CP are added after it.
                AutomationSetup.Tools.AddTool("SIK")
                intlocation = 17290
                AutomationSetup.Tools("SIK").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17292

                ' This has its own Try so that a failed read of rsttblPersistent2 only leaves
                ' GlobalAutomation off, instead of aborting the rest of the ribbon.
                Try
                    intlocation = 17294
                    ' rsttblPersistent2 must already be open and on a row. A null is treated like
                    ' False: GlobalAutomation is placed only when the field is True.
                    If rsttblPersistent2.Fields("fldPers2bool23").Value Is System.DBNull.Value Then
                        intlocation = 17296
                    Else
                        intlocation = 17298
                        If rsttblPersistent2.Fields("fldPers2bool23").Value = True Then
                            intlocation = 17300
                            AutomationSetup.Tools.AddTool("GlobalAutomation")
                            intlocation = 17302
                            AutomationSetup.Tools("GlobalAutomation").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                            intlocation = 17304
                        Else
                            intlocation = 17306
                        End If
                        intlocation = 17308
                    End If
                    intlocation = 17310
                Catch ex As Exception
                    ' The exception is dropped without a message, and GlobalAutomation is left
                    ' unplaced. The build continues with the intcustomcode check for CP.
                    intlocation = 17312
                End Try
                intlocation = 17314
                ' The CP tool is always created above, but it is placed only for this
                ' intcustomcode.
                If Module1.intcustomcode = 832 Then
                    intlocation = 17316
                    AutomationSetup.Tools.AddTool("CP")
                    intlocation = 17318
                    AutomationSetup.Tools("CP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                    intlocation = 17320
                End If

                intlocation = 17322
                Utilities.Tools.AddTool("BAIUtilities")
                intlocation = 17324
                Utilities.Tools("BAIUtilities").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17326
                Utilities.Tools.AddTool("QBTransactions")
                intlocation = 17328
                Utilities.Tools("QBTransactions").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17330
                Utilities.Tools.AddTool("QBOEBR")
                intlocation = 17332
                Utilities.Tools("QBOEBR").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 17334
                ' Each custom button is placed only when its own bolShowSIKnn flag is True, in
                ' number order. These flags must agree with the test that decides AutomationRUN's
                ' visibility above.
                If bolShowSIK01 = True Then
                    intlocation = 17336
                    AutomationRUN.Tools.AddTool("SIK01")
                    intlocation = 17338
                    ' At Normal size each custom button shows the shared small image 226 beside
                    ' its caption.
                    AutomationRUN.Tools("SIK01").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17340
                End If
                intlocation = 17342
                If bolShowSIK02 = True Then
                    intlocation = 17344
                    AutomationRUN.Tools.AddTool("SIK02")
                    intlocation = 17346
                    AutomationRUN.Tools("SIK02").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17348
                End If
                intlocation = 17350
                ' For example, with bolShowSIK01 and bolShowSIK03 True and bolShowSIK02 False, the
                ' group shows SIK01 followed directly by SIK03. A False flag leaves no gap.
                If bolShowSIK03 = True Then
                    intlocation = 17352
                    AutomationRUN.Tools.AddTool("SIK03")
                    intlocation = 17354
                    AutomationRUN.Tools("SIK03").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17356
                End If
                intlocation = 17358
                If bolShowSIK04 = True Then
                    intlocation = 17360
                    AutomationRUN.Tools.AddTool("SIK04")
                    intlocation = 17362
                    AutomationRUN.Tools("SIK04").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17364
                End If
                intlocation = 17366
                If bolShowSIK05 = True Then
                    intlocation = 17368
                    AutomationRUN.Tools.AddTool("SIK05")
                    intlocation = 17370
                    AutomationRUN.Tools("SIK05").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17372
                End If
                intlocation = 17374
                If bolShowSIK06 = True Then
                    intlocation = 17376
                    AutomationRUN.Tools.AddTool("SIK06")
                    intlocation = 17378
                    AutomationRUN.Tools("SIK06").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17380
                End If
                intlocation = 17382
                If bolShowSIK07 = True Then
                    intlocation = 17384
                    AutomationRUN.Tools.AddTool("SIK07")
                    intlocation = 17386
                    AutomationRUN.Tools("SIK07").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17388
                End If
                intlocation = 17390
                If bolShowSIK08 = True Then
                    intlocation = 17392
                    AutomationRUN.Tools.AddTool("SIK08")
                    intlocation = 17394
                    AutomationRUN.Tools("SIK08").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17396
                End If
                intlocation = 17398
                If bolShowSIK09 = True Then
                    intlocation = 17400
                    AutomationRUN.Tools.AddTool("SIK09")
                    intlocation = 17402
                    AutomationRUN.Tools("SIK09").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17404
                End If
                intlocation = 17406
                If bolShowSIK10 = True Then
                    intlocation = 17408
                    AutomationRUN.Tools.AddTool("SIK10")
                    intlocation = 17410
                    AutomationRUN.Tools("SIK10").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17412
                End If
                intlocation = 17414
                If bolShowSIK11 = True Then
                    intlocation = 17416
                    AutomationRUN.Tools.AddTool("SIK11")
                    intlocation = 17418
                    AutomationRUN.Tools("SIK11").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17420
                End If
                intlocation = 17422
                If bolShowSIK12 = True Then
                    intlocation = 17424
                    AutomationRUN.Tools.AddTool("SIK12")
                    intlocation = 17426
                    AutomationRUN.Tools("SIK12").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17428
                End If
                intlocation = 17430
                If bolShowSIK13 = True Then
                    intlocation = 17432
                    AutomationRUN.Tools.AddTool("SIK13")
                    intlocation = 17434
                    AutomationRUN.Tools("SIK13").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17436
                End If
                intlocation = 17438
                If bolShowSIK14 = True Then
                    intlocation = 17440
                    AutomationRUN.Tools.AddTool("SIK14")
                    intlocation = 17442
                    AutomationRUN.Tools("SIK14").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17444
                End If
                intlocation = 17446
                If bolShowSIK15 = True Then
                    intlocation = 17448
                    AutomationRUN.Tools.AddTool("SIK15")
                    intlocation = 17450
                    AutomationRUN.Tools("SIK15").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17452
                End If
                intlocation = 17454
                If bolShowSIK16 = True Then
                    intlocation = 17456
                    AutomationRUN.Tools.AddTool("SIK16")
                    intlocation = 17458
                    AutomationRUN.Tools("SIK16").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17460
                End If
                intlocation = 17462
                If bolShowSIK17 = True Then
                    intlocation = 17464
                    AutomationRUN.Tools.AddTool("SIK17")
                    intlocation = 17466
                    AutomationRUN.Tools("SIK17").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17468
                End If
                intlocation = 17470
                If bolShowSIK18 = True Then
                    intlocation = 17472
                    AutomationRUN.Tools.AddTool("SIK18")
                    intlocation = 17474
                    AutomationRUN.Tools("SIK18").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17476
                End If
                intlocation = 17478
                If bolShowSIK19 = True Then
                    intlocation = 17480
                    AutomationRUN.Tools.AddTool("SIK19")
                    intlocation = 17482
                    AutomationRUN.Tools("SIK19").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17484
                End If
                intlocation = 17486
                If bolShowSIK20 = True Then
                    intlocation = 17488
                    AutomationRUN.Tools.AddTool("SIK20")
                    intlocation = 17490
                    AutomationRUN.Tools("SIK20").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                    intlocation = 17492
                End If

                'reports  
                intlocation = 17494
                ' The Reports group gets Reports, Past3Months, UnmatchedRecords and MatchedOnly
                ' here, then ImportLogs and DisplayPeriods further down, all at Large size.
                reportstabrpt1.Tools.AddTool("Reports")
                intlocation = 17496
                reportstabrpt1.Tools("Reports").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17498
                reportstabrpt1.Tools.AddTool("Past3Months")
                intlocation = 17500
                reportstabrpt1.Tools("Past3Months").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17502
                ' UnmatchedRecords is already placed on the HOME tab. Each AddTool makes a
                ' separate instance. Caption, image and Enabled are shared through SharedProps,
                ' but PreferredSizeOnRibbon belongs to each instance and must be set per group.
                reportstabrpt1.Tools.AddTool("UnmatchedRecords")
                intlocation = 17504
                reportstabrpt1.Tools("UnmatchedRecords").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17506
                reportstabrpt1.Tools.AddTool("MatchedOnly")
                intlocation = 17508
                reportstabrpt1.Tools("MatchedOnly").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'reports conditional
                intlocation = 17510
                ' These two instances exist even when fldPers3bool53 hid the group. Only the
                ' group's Visible decides whether they appear.
                reportstabrpt2.Tools.AddTool("Conditional")
                intlocation = 17512
                reportstabrpt2.Tools("Conditional").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17514
                reportstabrpt2.Tools.AddTool("RevetBackToConditional")
                intlocation = 17516
                reportstabrpt2.Tools("RevetBackToConditional").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 17518
                reportstabrpt1.Tools.AddTool("ImportLogs")
                intlocation = 17520
                reportstabrpt1.Tools("ImportLogs").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'periods 
                intlocation = 17522
                reportstabrpt1.Tools.AddTool("DisplayPeriods")
                intlocation = 17524
                reportstabrpt1.Tools("DisplayPeriods").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'reconciliation report

                intlocation = 17526
                reportstabgroup1.Tools.AddTool("RecReport")
                intlocation = 17528
                reportstabgroup1.Tools("RecReport").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large


                intlocation = 17530
                reportstabgroup1.Tools.AddTool("UnmarkPeriod")
                intlocation = 17532
                reportstabgroup1.Tools("UnmarkPeriod").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'search all transactions

                intlocation = 17534
                reportstabgroup2.Tools.AddTool("Find")
                intlocation = 17536
                reportstabgroup2.Tools("Find").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 17538
                ' All three Navigation tools on REPORTS are at Normal size and use the small
                ' images 133, 136 and 132 set on them above.
                reportstabrpt3.Tools.AddTool("DisplayMainMenu")
                intlocation = 17540
                reportstabrpt3.Tools("DisplayMainMenu").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                intlocation = 17542
                reportstabrpt3.Tools.AddTool("HideRibonBar")
                intlocation = 17544
                reportstabrpt3.Tools("HideRibonBar").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                'RibbonMinMax
                intlocation = 17546
                reportstabrpt3.Tools.AddTool("RibbonMinMax")
                intlocation = 17548
                reportstabrpt3.Tools("RibbonMinMax").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                intlocation = 17550
                ' The group is filled with its three tools first and then hidden unless
                ' intcustomcode is 834. The tools exist in every build but show only for that
                ' code.
                If Module1.intcustomcode = 834 Then
                    intlocation = 17552
                    reportstabrpt3.Visible = True
                    intlocation = 17554
                Else
                    intlocation = 17556
                    reportstabrpt3.Visible = False
                    intlocation = 17558
                End If

                'security tools
                intlocation = 17560
                SecurityGroup.Tools.AddTool("SecurityAdmin")
                intlocation = 17562
                SecurityGroup.Tools("SecurityAdmin").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17564
                SecurityGroup.Tools.AddTool("EncryptFile")
                intlocation = 17566
                SecurityGroup.Tools("EncryptFile").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                intlocation = 17568
                SecurityGroup.Tools.AddTool("ChangeUserPWD")
                intlocation = 17570
                SecurityGroup.Tools("ChangeUserPWD").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

                'multiuser
                intlocation = 17572
                ' These three instances share SharedProps with toolm1z, toolm14z and toolcmx, so
                ' the Enabled values set near the end apply to these group buttons.
                MultiUserGroup.Tools.AddTool("MigrateToSQL")
                intlocation = 17574
                MultiUserGroup.Tools("MigrateToSQL").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17576
                MultiUserGroup.Tools.AddTool("MigrateToCitrix")
                intlocation = 17578
                MultiUserGroup.Tools("MigrateToCitrix").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17580
                MultiUserGroup.Tools.AddTool("CitrixMaint")
                intlocation = 17582
                MultiUserGroup.Tools("CitrixMaint").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 17584
                ' Advanced Settings lists OptionsGeneral, Maintenance, PPMultOrigAcctsQB and
                ' Archive, all at Normal size.
                AcctAdvancedGroup.Tools.AddTool("OptionsGeneral")
                intlocation = 17586
                AcctAdvancedGroup.Tools("OptionsGeneral").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                intlocation = 17588
                AcctAdvancedGroup.Tools.AddTool("Maintenance")
                intlocation = 17590
                AcctAdvancedGroup.Tools("Maintenance").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

                intlocation = 17592
                AcctAdvancedGroup.Tools.AddTool("PPMultOrigAcctsQB")
                intlocation = 17594
                AcctAdvancedGroup.Tools("PPMultOrigAcctsQB").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

                intlocation = 17596
                AcctAdvancedGroup.Tools.AddTool("Archive")
                intlocation = 17598
                AcctAdvancedGroup.Tools("Archive").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                'updates tab
                intlocation = 17600
                ' Placing the UpdateServicePack popup here brings its one-click and manual update
                ' items with it.
                UpdatesGroup.Tools.AddTool("UpdateServicePack")
                intlocation = 17602
                ' The Software popup is the only tool placed in the Updates group, and it is shown
                ' at Large size.
                UpdatesGroup.Tools("UpdateServicePack").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17604
                SupportGroup.Tools.AddTool("HelpTopics")
                intlocation = 17606
                SupportGroup.Tools("HelpTopics").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 17608
                SupportGroup.Tools.AddTool("Website")
                intlocation = 17610
                SupportGroup.Tools("Website").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 17612
                SupportGroup.Tools.AddTool("EmailQuestion")
                intlocation = 17614
                SupportGroup.Tools("EmailQuestion").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                intlocation = 17616
                SupportGroup.Tools.AddTool("StartOnlineMeeting")
                intlocation = 17618
                SupportGroup.Tools("StartOnlineMeeting").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'about
                intlocation = 17620
                LicenseGroup.Tools.AddTool("About")
                intlocation = 17622
                LicenseGroup.Tools("About").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'license
                intlocation = 17624
                LicenseGroup.Tools.AddTool("EnterLicenseCodes")
                intlocation = 17626
                ' EnterLicenseCodes is Large beside About, while the three tools after it are
                ' Normal.
                LicenseGroup.Tools("EnterLicenseCodes").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                intlocation = 17628
                LicenseGroup.Tools.AddTool("OrderingInfo")
                intlocation = 17630
                LicenseGroup.Tools("OrderingInfo").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                intlocation = 17632
                LicenseGroup.Tools.AddTool("EULA")
                intlocation = 17634
                LicenseGroup.Tools("EULA").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                intlocation = 17636
                LicenseGroup.Tools.AddTool("UpdateCreditCard")
                intlocation = 17638
                LicenseGroup.Tools("UpdateCreditCard").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                'set up application menu
                intlocation = 17640
                ' This is the 2010-style application menu. NavigationMenu entries appear in the
                ' order they are added here. JPKMenuPopup brings in the Recent Accounts popup
                ' built above.
                ACHApplicationMenu = UltraToolbarsManager1.Ribbon.ApplicationMenu2010
                intlocation = 17642
                ' The menu keys here must match the tools created at the top, including the space
                ' in "New Account". The entries appear in the order of these calls.
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("New Account")
                intlocation = 17644
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("OpenAccount")
                intlocation = 17646
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("DeleteAccount")
                intlocation = 17648
                ' The Recent Accounts popup sits fourth, after DeleteAccount. Its list was filled
                ' earlier, so the names shown are those in stracctnames when this method ran.
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("JPKMenuPopup")
                intlocation = 17650
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppClone")
                intlocation = 17652
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppBackup")
                intlocation = 17654
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppRestore")
                intlocation = 17656
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppFix")
                intlocation = 17658
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppEnterLicense")
                intlocation = 17660
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("ExitSoftware")

                'added bolcitrix verification
                intlocation = 17662
                ' The three migration tools are set in three passes, and each later pass overrides
                ' the earlier one: registration platform first, then bolisCitrix, then
                ' intDatabase. For example, a registered copy with strregplatform 5, bolisCitrix
                ' True and intDatabase 2 ends with MigrateToCitrix disabled, CitrixMaint enabled
                ' and MigrateToSQL disabled. Reordering these blocks changes that outcome.
                If Module1.bolisregistered = True Then
                    intlocation = 17664
                    ' Platforms 1 and 5 disable all three migration tools. Any other platform, and
                    ' an unregistered copy, enable all three.
                    Select Case Module1.strregplatform
                        Case 1, 5
                            intlocation = 17666
                            toolm14z.SharedProps.Enabled = False
                            intlocation = 17668
                            toolcmx.SharedProps.Enabled = False
                            intlocation = 17670
                            toolm1z.SharedProps.Enabled = False
                            intlocation = 17672
                        Case Else
                            intlocation = 17674
                            toolm14z.SharedProps.Enabled = True
                            intlocation = 17676
                            toolcmx.SharedProps.Enabled = True
                            intlocation = 17678
                            toolm1z.SharedProps.Enabled = True
                            intlocation = 17680
                    End Select
                Else
                    intlocation = 17682
                    ' An unregistered copy enables all three tools, and strregplatform is not read
                    ' on this path.
                    toolm14z.SharedProps.Enabled = True
                    intlocation = 17684
                    toolcmx.SharedProps.Enabled = True
                    intlocation = 17686
                    toolm1z.SharedProps.Enabled = True
                    intlocation = 17688
                End If

                intlocation = 17690
                ' This runs after the platform pass. Under Citrix, CitrixMaint is enabled even if
                ' platform 1 or 5 just disabled it, while MigrateToCitrix stays off.
                If bolisCitrix = True Then
                    intlocation = 17692
                    toolm14z.SharedProps.Enabled = False
                    intlocation = 17694
                    ' MigrateToSQL is not touched in this block, so it keeps the value the
                    ' registration pass gave it.
                    toolcmx.SharedProps.Enabled = True
                    intlocation = 17696
                End If

                intlocation = 17698
                ' Only value 2 changes anything here. Value 1 and every other value leave the
                ' tools as the passes above set them.
                Select Case Module1.intDatabase
                    Case 1

                        intlocation = 17700
                    ' For example, an unregistered copy with bolisCitrix False and intDatabase 2
                    ' starts with all three tools enabled. Here MigrateToSQL is turned off, "Fix"
                    ' is disabled and "AppFix" is hidden, while MigrateToCitrix and CitrixMaint
                    ' stay enabled.
                    Case 2
                        intlocation = 17702
                        ' This overrides the registration pass, so MigrateToSQL is off whenever
                        ' intDatabase is 2, whatever the platform.
                        toolm1z.SharedProps.Enabled = False
                        intlocation = 17704
                        ' This disables the tool keyed "Fix". The application-menu entry is a
                        ' separate tool (tool27, key "AppFix"), which the next step hides instead.
                        toolo1z.SharedProps.Enabled = False
                        intlocation = 17706
                        ' Visible is used here, not Enabled, so the AppFix entry drops out of the
                        ' application menu entirely when intDatabase is 2.
                        tool27.SharedProps.Visible = False
                        intlocation = 17708
                End Select

                intlocation = 17710
                If bolShowViewTabonRestart = True Then
                    intlocation = 17712
                    ' bolShowViewTabonRestart opens the ribbon on the REPORTS tab; otherwise it
                    ' opens on HOME.
                    UltraToolbarsManager1.Ribbon.SelectedTab = reportsTab
                    intlocation = 17714
                Else
                    intlocation = 17716
                    UltraToolbarsManager1.Ribbon.SelectedTab = homeTab
                    intlocation = 17718
                End If
                intlocation = 17720
                ' A new filter object is assigned on every build, replacing any earlier one. It is
                ' set before EndUpdate, so it is in place when the suspended ribbon is next laid
                ' out and drawn.
                UltraToolbarsManager1.CreationFilter = New CustomCreationFilter(ArrowRemoving.Remove)
                intlocation = 17722
                ' This ends the suspension begun at BeginUpdate, so the finished ribbon is laid
                ' out and painted from here.
                UltraToolbarsManager1.EndUpdate()
                ' Clearing the flag right after EndUpdate stops the Catch from ending the update a
                ' second time if a later statement fails.
                bolUpdateBegun = False
                intlocation = 17724
            End If
            ' This value is reached both after a full build and when bolFirstRibbon was True and
            ' nothing was built.
            intlocation = 17726
        Catch ex As Exception
            ' EndUpdate is called before the message box, so the manager is no longer suspended
            ' while the message waits for the user. The Err.Description and Err.Number shown come
            ' from the exception caught here, which the VB Catch copies into the Err object.
            If bolUpdateBegun = True Then
                bolUpdateBegun = False
                UltraToolbarsManager1.EndUpdate()
            End If
            ' Errors are shown in a message box and not rethrown. The caller carries on with
            ' whatever part of the ribbon was built before the failure.
            MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.BuildBankRecRibbonBar " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & intlocation & vbNewLine & strGlobalErrorStringEnd)
            intlocation = 17730

        End Try
    End Sub

End Class
