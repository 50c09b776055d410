' Runs menu actions and alerts for a hosted user control, and drives unattended report runs. Work
' is split between two data paths chosen by the shared intDatabase value: 1 goes through OleDb on
' cnnhomebrd and 2 goes through SqlClient on cnnhome. Several handlers do no work themselves and
' instead raise frmMainEvent2 with a command string for the host to act on. AutoReportCIM reads
' one saved menu selection, fills and runs the shared frmrpts report form, and then exports its
' grid. While it runs, the shared bolRunningAutomatedReports flag is True.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Infragistics.Win
Imports System.IO
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.OleDb
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl
#Region "MenuEvent Declarations"

#End Region
    ''' <summary>
    ''' Shows a desktop alert with a footer at the bottom-left. Caption, text and footer go on the
    ''' shared UGAlertgeneric window info, while the close behaviour is set on the shared UGAlert
    ''' component. When bolalertclose is False, AutoCloseDelay is left untouched, so it keeps
    ''' whatever value an earlier call set. The image size is set to 0x0 so that no image takes up
    ''' room in the alert.
    ''' </summary>
    Public Sub STARTUGBRALERTwFooter(ByVal stralertCaption As String, ByVal stralerttext As String, ByVal bolalertclose As Boolean, ByVal intalerttime As Integer, ByVal stralertFooter As String)
7660:
        Try
7662:       UGAlertgeneric.Caption = stralertCaption

7664:       UGAlertgeneric.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.BottomLeft

7666:       UGAlertgeneric.FooterText = stralertFooter

7668:       UGAlertgeneric.Text = stralerttext

7670:       If bolalertclose = True Then
7672:           UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.True

7674:           UGAlert.AutoCloseDelay = intalerttime

7676:
            Else
7678:           UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.False

7680:
            End If

7682:       UGAlert.ImageSize = New System.Drawing.Size(0, 0)

7684:       UGAlert.Show(UGAlertgeneric)


7686:
        Catch ex As Exception
7688:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.STARTUGBRALERTwFooter " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7690:
        End Try
    End Sub
    ''' <summary>
    ''' Closes every alert currently open on UGAlert, including ones opened by AutoReportCIM. Any
    ''' failure is only reported in a message box.
    ''' </summary>
    Public Sub CLOSEUGALERT()
7692:
        Try
7694:       UGAlert.CloseAll()

7696:
        Catch ex As Exception
7698:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.CLOSEUGALERT " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7700:
        End Try
    End Sub

    ''' <summary>
    ''' Passes "UGALERTOPEN" to the host through frmMainEvent2 instead of opening an alert here, so
    ''' the host decides what appears.
    ''' </summary>
    Private Sub UGALERTOPENToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UGALERTOPENToolStripMenuItem.Click
7702:
        Try
7704:       RaiseEvent frmMainEvent2(0, "UGALERTOPEN", "")

7706:
        Catch ex As Exception
7708:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.UGALERTOPENToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7710:
        End Try
    End Sub

    ''' <summary>
    ''' Passes "UGALERTCLOSE" to the host through frmMainEvent2. To close alerts directly, the host
    ''' can call CLOSEUGALERT.
    ''' </summary>
    Private Sub UGALERTCLOSEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UGALERTCLOSEToolStripMenuItem.Click
7712:
        Try
7714:       RaiseEvent frmMainEvent2(0, "UGALERTCLOSE", "")

7716:
        Catch ex As Exception
7718:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.UGALERTCLOSEToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7720:
        End Try
    End Sub

    ''' <summary>
    ''' Has no declared return type, so it returns Object. The result is stored in the shared
    ''' strdomainname field before it is returned. If reading Environment.UserDomainName throws, the
    ''' error box is shown and the function returns whatever strdomainname already held.
    ''' </summary>
    Public Function NETGETDOMAINNAME()
7722:
        Try
7724:       strdomainname = Environment.UserDomainName

7726:
        Catch ex As Exception
7728:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.NETGETDOMAINNAME " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7730:
        End Try

7732:   Return strdomainname

    End Function


    ''' <summary>
    ''' Shows the contents of strVersionCodedEXE in a plain message box.
    ''' </summary>
    Private Sub ReportingGridVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportingGridVersionToolStripMenuItem.Click
7734:
        Try
7736:       MessageBox.Show(strVersionCodedEXE, "Current Reporting Grid Version")

7738:
        Catch ex As Exception
7740:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ReportingGridVersionToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7742:
        End Try

    End Sub


    Private Sub ABANumbersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABANumbersToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Opens the matching options form modally, so this handler blocks until that form closes.
    ''' </summary>
    Private Sub MatchingOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchingOptionsToolStripMenuItem.Click
7744:
        Try
7746:       frmmatchingoptions2.ShowDialog()

7748:
        Catch ex As Exception
7750:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.MatchingOptionsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7752:
        End Try
    End Sub

    ''' <summary>
    ''' Under UAC security with intDatabase 2, the backup may only continue once the group's
    ''' tbldisablefeature row passes the disablefeature59 check. A role name of Nothing is sent as
    ''' an empty string. If the group has no row, Rows(0) throws, the Catch shows the error box, and
    ''' no backup takes place. After the check, the steps depend on the database mode.
    ''' </summary>
    Private Sub BackupRestoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupRestoreToolStripMenuItem.Click
7754:
        Try
7756:       If bolUsingUACSecurity = True Then

7758:           Select Case intDatabase

                    Case 1
7760:
                    ' Only the SQL mode checks permissions. Mode 1 passes through with no check.
                    Case 2
7762:                   dsCheckSecurityPermissions.Clear()

7764:                   cmdCheckSecurityPermissions.Connection = cnnhome

7766:                   cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = @GroupName"
                        ' The parameters are cleared before the new one is added, because the
                        ' command object is shared and would otherwise keep parameters from an
                        ' earlier run.
                        cmdCheckSecurityPermissions.Parameters.Clear()
                        cmdCheckSecurityPermissions.Parameters.AddWithValue("@GroupName", If(strVB6RoleName, ""))

7768:                   daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

7770:                   daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)

7772:                   If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature59") = False Then
7774:                       MessageBox.Show("You do not have appropriate permissions to run a backup.  Please contact your administrator for assistance", "Permission Denied (Brightline Ledger Segregation of Duties)")

7776:                       Exit Sub

                        Else
7780:
7782:
                        End If

                End Select

            Else
7784:
            End If
7786:       Select Case intDatabase
                ' In mode 1 the backup is handed to the host by raising "BACKUPBRD". No dialog
                ' opens here.
                Case 1

7788:               RaiseEvent frmMainEvent2(0, "BACKUPBRD", "")

7790:
                ' In mode 2, frmMainKillEverything runs first. The host is then asked to switch
                ' accounts to "Sample" before the backup and restore dialog opens.
                Case 2

7794:               frmMainKillEverything()

7796:               Select Case intSystemBRBAFSetting

                        ' Every branch of intSystemBRBAFSetting shown here raises the same
                        ' SWITCHACCOUNTS request with "Sample". Any other setting value skips the
                        ' request and goes straight to the dialog.
                        Case 1

7798:                       RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")

7800:
                        Case 2

7802:                       If bolTransmittingwithACHorPosPay = True Then
7804:                           RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")

7806:
                            Else
7808:                           RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")

7810:
                            End If

7812:
                    End Select

                    ' A new dialog is created on each call and disposed once ShowDialog returns,
                    ' so no state carries over from one use to the next.
                    Dim frmBackRestore As New frmBackupRestore

7814:               frmBackRestore.ShowDialog()

7816:               frmBackRestore.Dispose()


7818:
            End Select


        Catch ex As Exception
7820:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.BackupRestoreToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7822:
        End Try
    End Sub

    Private Sub RestoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' Runs a saved automated report for one menu selection. First it loads the row for that
    ''' selection from tblcustomimportmenuselections. It then pushes that row's settings into
    ''' frmrpts, runs the report, applies a saved grid layout if one is set, and exports the grid.
    ''' If no row matches, the Sub exits at once, and Finally still sets bolRunningAutomatedReports
    ''' back to False.
    ''' </summary>
    Public Sub AutoReportCIM(ByVal intactivemenu As Integer)
7824:
        Try

7826:       Dim obj As New Object

7828:       Dim e1 As New EventArgs

7830:       Dim strautofilename As String

7832:       Dim bolautoshrinkwrap As Boolean

7834:       Dim strautoshrinkwrap As String

7836:       Dim strautoactivedataview As String

7838:       Dim intautoexportonoff As Integer

7840:       Dim strautoexportdirectory As String

7842:       Dim strautoexportfilename As String

7844:       Dim stralertCaption As String

7846:       Dim stralerttext As String

7848:       Dim intalerttime As Integer

7850:       Dim stralertFooter As String

7852:       Dim bolalertclose As Boolean

7854:       Dim blnautoexportunique As Boolean

            Dim strautoexportuniqueformat As String

            ' The SQL and OleDb objects are created for both modes, but only the pair that matches
            ' intDatabase is used.
            Dim cmdcustomimports As New Data.SqlClient.SqlCommand

7856:       Dim daCustomImports As New Data.SqlClient.SqlDataAdapter

7858:       Dim cmdcustomimportsbridge As New Data.OleDb.OleDbCommand

7860:       Dim daCustomImportsbridge As New Data.OleDb.OleDbDataAdapter

7862:       Dim ds As New DataSet

7864:       Dim dr As DataRow


7866:

7868:       Dim dtmCurrentDate As Date = Date.Now

7870:       Dim cmdCustomImportsbrd1 As New Data.OleDb.OleDbCommand

7872:       Dim cmdcustomimportsSQL1 As New SqlClient.SqlCommand

            Dim intselection As Integer

7874:       Dim strLayoutFile As String

7876:       Dim bolshrinkorcustom As Boolean


7878:       intselection = intactivemenu

7880:       bolRunningAutomatedReports = True

7882:       Select Case intDatabase
                ' In mode 1 the row comes from the OleDb connection. If intDatabase is neither 1
                ' nor 2, nothing fills ds, and the Tables(0) check throws into the Catch.
                Case 1

7884:               cmdcustomimportsbridge.Connection = cnnhomebrd

7886:               cmdcustomimportsbridge.CommandText = "Select * from tblcustomimportmenuselections where fldselection = " & (intselection) & ""

7888:               daCustomImportsbridge.SelectCommand = cmdcustomimportsbridge

7890:               daCustomImportsbridge.Fill(ds)

7892:
                Case 2
7894:               cmdcustomimports.Connection = cnnhome

7896:               cmdcustomimports.CommandText = "Select * from tblcustomimportmenuselections where fldselection = " & (intselection) & ""

7898:               daCustomImports.SelectCommand = cmdcustomimports

7900:               daCustomImports.Fill(ds)

7902:

            End Select

7904:       If ds.Tables(0).Rows.Count = 0 Then

7906:           Exit Sub

7908:
            End If


7910:
7912:       dr = ds.Tables(0).Rows(0)

            Dim strlayoutpathautoreport As String

            Dim strlayoutnameautoreport As String

            ' The unique suffix is date and time joined by an underscore. The file name then has
            ' the form name_yyyyMMdd_HHmmss.xls.
            Dim strautoexportdateformat As String

            Dim strrelativedate As String

            Dim dtmabsoluefrom As Date

            ' In relative mode Combo2 gets the saved relative-date name. In absolute mode it gets
            ' "User Defined Date Range", and the From and To editors are filled from the row. All
            ' of these values must be set before cmdRun_Click runs, because the run reads them
            ' from frmrpts.
            Dim dtmabsolueto As Date

7914:       bolautoshrinkwrap = dr.Item("fldAutoReportCustom_ShrinkWrap")

7916:       If bolautoshrinkwrap = True Then
7918:           strautoshrinkwrap = dr.Item("fldAutoReportShrinkWrapName")

7920:           strautoactivedataview = dr.Item("fldAutoReportCustomName")

7922:           Select Case intDatabase

                    ' The layout path is looked up by report name only when the row uses a custom
                    ' view. Otherwise the path stays empty and no layout is loaded.
                    Case 1

7924:                   cmdCustomImportsbrd1.Connection = cnnhomebrd

7926:                   cmdCustomImportsbrd1.CommandText = "select fldlayoutpath from tbluserreports where fldreportname = ?"
                        ' OleDb binds "?" placeholders by position, so the parameter name here is
                        ' not used. Only the order in which parameters are added matters.
                        cmdCustomImportsbrd1.Parameters.AddWithValue("@fldreportname", strautoactivedataview)

7928:                   strlayoutpathautoreport = cmdCustomImportsbrd1.ExecuteScalar

7930:
                    ' In SQL mode the parameter is matched by the name @fldreportname. If no
                    ' report matches, ExecuteScalar returns Nothing. File.Exists then returns
                    ' False, and the "Layout not found" alert is shown.
                    Case 2

7932:                   cmdcustomimportsSQL1.Connection = cnnhome

7934:                   cmdcustomimportsSQL1.CommandText = "select fldlayoutpath from tbluserreports where fldreportname = @fldreportname"
                        cmdcustomimportsSQL1.Parameters.AddWithValue("@fldreportname", strautoactivedataview)

7936:                   strlayoutpathautoreport = cmdcustomimportsSQL1.ExecuteScalar

7938:
                    ' In the layout-not-found case, the alert sets AutoCloseDelay to 3000 on the
                    ' shared UGAlert. That delay then remains in effect for later
                    ' STARTUGBRALERTwFooter calls that do not set their own.
                    Case Else
7940:                   strlayoutpathautoreport = ""

7942:
                End Select

7944:
            Else
7946:           strautoactivedataview = ""

7948:           strlayoutpathautoreport = ""

7950:           strautoshrinkwrap = dr.Item("fldAutoReportShrinkWrapName")

7952:
            End If

7954:       intautoexportonoff = dr.Item("fldAutoReportExportonOff")

7956:       strautoexportdirectory = dr.Item("fldAutoReportExportDirectory")

7958:       strautoexportfilename = dr.Item("fldAutoReportExportFileName")

7960:       If dr.Item("fldAutoReportExportFileUniqueOn_Off") = True Then

7962:           blnautoexportunique = True

7964:           strautoexportuniqueformat = dr.Item("fldAutoReportExportFileUniqueFormat")

7966:           strautoexportdateformat = Format((dtmCurrentDate), "yyyyMMdd")

7968:           strautoexportdateformat = strautoexportdateformat & "_" & Format((dtmCurrentDate), "HHmmss")

7970:

            Else

7972:           blnautoexportunique = False

7974:           strautoexportdateformat = ""

7976:
            End If

7978:       If dr.Item("fldAutoReportDateRelativeorAbsolute") = True Then

7980:           bolshrinkorcustom = True

7982:           strrelativedate = dr.Item("fldAutoReportDateRelativeName")

7984:

            Else


7986:           bolshrinkorcustom = False

7988:           strrelativedate = "User Defined Date Range"

7990:           dtmabsoluefrom = dr.Item("fldAutoReportDateAbsoluteFrom")

7992:           dtmabsolueto = dr.Item("fldAutoReportDateAbsoluteTo")

7994:
            End If

7996:       frmrpts.Combo1.Text = strautoshrinkwrap

7998:       If bolshrinkorcustom = True Then

8000:           frmrpts.Combo2.Text = strrelativedate

8002:
            Else

8004:           frmrpts.Combo2.Text = strrelativedate

8006:           frmrpts.UltraDateTimeEditorFrom.Value = dtmabsoluefrom

8008:           frmrpts.UltraDateTimeEditorTo.Value = dtmabsolueto

8010:
            End If

8012:       frmrpts.cmdRun_Click(obj, e1)

8014:       If bolautoshrinkwrap = True Then

8016:           If File.Exists(strlayoutpathautoreport) Then

8018:               frmrpts.UltraGrid1.DisplayLayout.LoadFromXml(strlayoutpathautoreport)

8020:
                Else

8022:               Dim UGAlertLayout As New Infragistics.Win.Misc.UltraDesktopAlertShowWindowInfo("Layout not found", "Custom layouts are workstation specific.  The layout selected could not be found.")

8024:               UGAlertLayout.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.TopLeft

8026:               UGAlert.AutoCloseDelay = 3000

8028:               UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.True

8030:               UGAlert.ImageSize = New System.Drawing.Size(0, 0)

8032:               UGAlert.Show(UGAlertLayout)

8034:
                End If


8036:
            Else

8038:
            End If

8040:       Select Case intautoexportonoff

                ' The export runs after cmdRun_Click and after the layout has loaded, so the file
                ' reflects the layout that was just applied. With 1 the grid is written as .xls
                ' through the Excel exporter. For example, the directory C:\Reports with the name
                ' Daily gives C:\Reports\Daily.xls, or Daily_ plus the stamp when the unique
                ' option is on. A "\" is always added, so a directory that already ends in one
                ' produces a doubled separator in the path.
                Case 1

8042:               If blnautoexportunique = True Then

8044:                   frmrpts.UltraGridExcelExporter1.Export(frmrpts.UltraGrid1, strautoexportdirectory & "\" & strautoexportfilename & "_" & strautoexportdateformat & ".xls")


8046:
                    Else
8048:                   frmrpts.UltraGridExcelExporter1.Export(frmrpts.UltraGrid1, strautoexportdirectory & "\" & strautoexportfilename & ".xls")

8050:
                    End If


8052:
                ' With 2 the export goes through frmrpts.ExportCSVVisbile with a .csv extension,
                ' built the same way as the .xls path. For example, Daily with the unique option
                ' gives Daily_yyyyMMdd_HHmmss.csv, using the time captured when the method
                ' started.
                Case 2

8054:               If blnautoexportunique = True Then

8056:                   frmrpts.ExportCSVVisbile(strautoexportdirectory & "\" & strautoexportfilename & "_" & strautoexportdateformat & ".csv", e1)

8058:
                    Else
8060:                   frmrpts.ExportCSVVisbile(strautoexportdirectory & "\" & strautoexportfilename & ".csv", e1)

8062:
                    End If

8064:
                ' Any other export setting, 0 for example, runs the report and leaves it on screen
                ' without writing a file.
                Case Else
8066:
            End Select


8068:       bolRunningAutomatedReports = False

8070:
        Catch ex As Exception
8072:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AutoReportCIM " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
8074:
        Finally
            ' The flag is reset here as well as at the end of the Try, so it also returns to False
            ' after the early exit for a missing row and after any error.
            bolRunningAutomatedReports = False
        End Try
    End Sub

End Class
