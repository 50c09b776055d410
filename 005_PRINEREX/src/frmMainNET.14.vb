' Runs the "Unimportable Records - Range" report on the reports form for a given span of import
' numbers, then exports the filled grid to a file whose place, name and format come from saved
' settings. The settings come from the single row of tblPersistent2, read through OleDb or
' SqlClient as intDatabase selects. An optional saved grid layout is looked up in tbluserreports
' by report name and applied before export. The span reaches the report through two shared fields
' that must be set before the report runs. Afterwards the file can be opened and an event raised
' so it can be emailed.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms.DialogResult
Imports System.Data.CData.QuickBooksOnline
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl
#Region "Dimensions"

#End Region
#Region "Properties"
#End Region
#Region "Public Methods"

    ''' <summary>
    ''' Both bounds are copied into lngMinImportNumberUnimportable and
    ''' lngMaxImportNumberUnimportable as given, with no check that the start is not above the end.
    ''' </summary>
    Public Sub AutoExportUnimportable(ByVal intStartImportNo As Integer, ByVal intEndImportNo As Integer)
        Try
            Dim o As New Object
            Dim e As New System.EventArgs
            Dim Cn As New OleDbCommand
            Dim Cn2 As New SqlCommand
            Dim da As New OleDbDataAdapter
            Dim da2 As New SqlDataAdapter
            Dim ds As New DataSet
            Dim strFileName As String
            Dim Cn3 As New OleDbCommand
            Dim Cn4 As New SqlCommand
            Dim da3 As New OleDbDataAdapter
            Dim da4 As New SqlDataAdapter
            Dim ds2 As New DataSet
            Dim bolUseCustomLayout As Boolean
            Dim strCustomLayoutPath As String
            Dim strReportBasis As String, strExportLocation As String, strExportFileName As String, intExportCSV As Integer
            Dim bolAutoOpen As Boolean, bolAutoEmail As Boolean
            ' Cleared in the Finally, so the early exit and the Catch also reset it.
            bolRunningAutomatedReports = True

            ' The alert appears only when the control is shown, and the sleep blocks the calling
            ' thread for the same four seconds as the alert's auto-close delay.
            If Visible Then
                UGAlertgeneric.Caption = "Generating Unimportable Report"
                UGAlertgeneric.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.Center
                UGAlertgeneric.Text = "Please wait a few moments while the system generates the Unimportable Records Export."
                UGAlert.AutoCloseDelay = 4000
                UGAlert.ImageSize = New System.Drawing.Size(0, 0)
                UGAlert.Show(UGAlertgeneric)

                Thread.Sleep(4000)
            End If

            ' Value 1 reads through OleDb on cnnhomebrd and value 2 through SqlClient on cnnhome;
            ' any other value leaves ds with no table, so the row check below raises and control
            ' goes to the Catch.
            Select Case intDatabase
                Case 1
                    Cn.Connection = cnnhomebrd
                    Cn.CommandText = "Select * from tblPersistent2"
                    da.SelectCommand = Cn
                    da.Fill(ds)
                Case 2
                    Cn2.Connection = cnnhome
                    Cn2.CommandText = "Select * from tblPersistent2"
                    da2.SelectCommand = Cn2
                    da2.Fill(ds)
            End Select

            ' Exactly one settings row is required; zero or several rows end the method with no
            ' export, and the Finally still clears the running flag.
            If Not ds.Tables(0).Rows.Count = 1 Then
                Exit Sub
            Else


                ' A null in any of these settings columns fails its conversion and goes to the
                ' Catch; fldPers2Long1 picks the format, with 0 meaning Excel and 1 meaning CSV.
                bolUseCustomLayout = ds.Tables(0).Rows(0)("fldPers2bool5")
                strReportBasis = ds.Tables(0).Rows(0)("fldPers2Text16")
                strExportLocation = ds.Tables(0).Rows(0)("fldPers2Text17")
                strExportFileName = ds.Tables(0).Rows(0)("fldPers2Text18")
                intExportCSV = ds.Tables(0).Rows(0)("fldPers2Long1")
                bolAutoOpen = ds.Tables(0).Rows(0)("fldPers2bool6")
                bolAutoEmail = ds.Tables(0).Rows(0)("fldPers2bool7")

            End If

            'Notes: Get pers2 info.  Get global variables for the range of import numbers.
            'This is really just run the standard report as normal, but then set the report to the appropriate type of export ("csv"...."excel").
            'Once that is done, run the standard report.
            lngMaxImportNumberUnimportable = intEndImportNo
            lngMinImportNumberUnimportable = intStartImportNo
            ' Choosing the report by its combo text and calling the run handler directly fills
            ' frmrpts.UltraGrid1, which every later export reads from.
            frmrpts.Combo1.Text = "Unimportable Records - Range"
            frmrpts.cmdRun_Click(o, e)
            ' The layout loads after the report has run, so it reshapes the already filled grid;
            ' ds2 must hold at least one row, and only the first is used.
            If bolUseCustomLayout Then
                Select Case intDatabase
                    Case 1
                        Cn3.Connection = cnnhomebrd
                        ' OleDb binds the positional ? placeholder by order, so the parameter name
                        ' matters only for the SqlClient query below.
                        Cn3.CommandText = "Select fldreportbasis, fldlayoutpath from tbluserreports where fldreportname = ?"
                        Cn3.Parameters.AddWithValue("@fldreportname", strReportBasis)
                        da3.SelectCommand = Cn3
                        da3.Fill(ds2)
                    Case 2
                        Cn4.Connection = cnnhome
                        Cn4.CommandText = "Select fldreportbasis, fldlayoutpath from tbluserreports where fldreportname = @fldreportname"
                        Cn4.Parameters.AddWithValue("@fldreportname", strReportBasis)
                        da4.SelectCommand = Cn4
                        da4.Fill(ds2)
                End Select
                Dim strLayoutReportBasis As String
                Dim strlayoutpath As String = ds2.Tables(0).Rows(0)("fldlayoutpath")
                strLayoutReportBasis = ds2.Tables(0).Rows(0)("fldreportbasis")
                Me.frmrpts.UltraGrid1.DisplayLayout.LoadFromXml(strlayoutpath)
            Else
            End If
            ' Values 0 and 1 write a file; any other value only builds a name, and the open and
            ' email steps below skip it.
            Select Case intExportCSV
                Case 0
                    ' Example: folder C:\Out, account ACC, name Unimp and range 5 to 9 give
                    ' C:\Out\ACC_Unimp_5_9_MMddyyyy_HHmmss.xls; HH is the 24-hour hour.
                    strFileName = strExportLocation & "\" & strComLineParameterAccountName & "_" & strExportFileName & "_" & lngMinImportNumberUnimportable & "_" & lngMaxImportNumberUnimportable & "_" & Microsoft.VisualBasic.Strings.Format(Date.Now(), "MMddyyyy_HHmmss") & ".xls"
                    frmrpts.UltraGridExcelExporter1.Export(frmrpts.UltraGrid1, strFileName)
                Case 1
                    Select Case intDatabase
                        Case 1
                            ' The CSV name carries no timestamp, so running the same span again
                            ' yields the same path.
                            strFileName = strExportLocation & "\" & strComLineParameterAccountName & "_" & strExportFileName & "_" & lngMinImportNumberUnimportable & "_" & lngMaxImportNumberUnimportable & ".csv"
                            frmrpts.ExportCSVVisbile(strFileName, e)
                        Case 2
                            strFileName = strExportLocation & "\" & strComLineParameterAccountName & "_" & strExportFileName & "_" & lngMinImportNumberUnimportable & "_" & lngMaxImportNumberUnimportable & ".csv"
                            frmrpts.ExportCSVVisbile(strFileName, e)
                        Case Else
                            ' For an unknown database value the name is built, but no export call
                            ' follows it.
                            strFileName = strExportLocation & "\" & strComLineParameterAccountName & "_" & strExportFileName & "_" & lngMinImportNumberUnimportable & "_" & lngMaxImportNumberUnimportable & ".csv"
                    End Select
                Case Else
                    strFileName = strExportLocation & "\" & strComLineParameterAccountName & "_" & strExportFileName & "_" & lngMaxImportNumberUnimportable & "_" & Microsoft.VisualBasic.Strings.Format(Date.Now(), "MMddyyyy_hhmmss") & ".csv"
            End Select

            ' Process.Start hands the path to the shell, which opens it with the program
            ' registered for .xls or .csv.
            If bolAutoOpen Then
                Select Case intExportCSV
                    Case 0
                        Process.Start(strFileName)
                    Case 1
                        Process.Start(strFileName)
                    Case Else
                End Select
            Else
            End If

            ' The email itself happens in whatever handles frmMainEvent2, identified here by code
            ' 0 and the tag "EMAILUNIMPORTABLE" with the file path.
            If bolAutoEmail AndAlso (intExportCSV = 0 OrElse intExportCSV = 1) Then
                RaiseEvent frmMainEvent2(0, "EMAILUNIMPORTABLE", strFileName)
            Else
            End If
            bolRunningAutomatedReports = False
        Catch ex As Exception
            ' Any failure, including a missing layout row or a failed export, ends here with a
            ' message box; nothing is retried or rethrown.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AutoExportUnimportable " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        Finally
            bolRunningAutomatedReports = False
        End Try
    End Sub

#End Region
End Class
