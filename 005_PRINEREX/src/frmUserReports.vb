' Saves the current layout as a named user report. The save handler first reads all rows of
' tblUserReports and checks the chosen name against them. It then copies the temporary layout file
' into the UserDefinedReports folder, naming it from the account, report name and basis, and
' finally inserts a new row or updates the matching one. The global intDatabase picks the storage
' path: 1 uses an ADODB recordset plus an OleDb command, 2 uses SqlClient, and both run the same
' steps in the same order. Load fills the system date-range list, and the focus and selection
' handlers keep the two radio buttons in step with the date control the user last touched.
Imports System.Data.OleDb
Imports ADODB
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports DevComponents.DotNetBar.Validator
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports nsoftware.IPWorks
Imports Interop

Public Class frmUserReports

    ''' <summary>
    ''' The form closes after a save, whether it succeeded or failed. An Exit Sub for missing input
    ''' or a declined overwrite leaves the form open, because Exit Sub still runs Finally but skips
    ''' the Me.Close after the Try block.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim cmdADODB As New OleDbCommand
        Dim cmdSQL As New SqlCommand
        Dim rstUserReports As New ADODB.Recordset
        Dim adpSQLAccount As New SqlDataAdapter
        Dim dstSQLAccount As New DataSet
        Dim dtblSQLAccount As New DataTable

        Dim strReportName As String
        Dim strReportInDatabase As String
        Dim strDateChoice As String
        Dim dteDateFrom As Date
        Dim dteDateTo As Date
        Dim booDateRange As Boolean
        Dim booOverwrite As Boolean
        Dim intDateRange As Integer
        Dim strBasis As String
        Dim booUpdate As Boolean
        Dim intSourceSeq As Integer
        Dim intPickResult As DialogResult

        Dim strLayoutName As String

        Dim dr As DataRow

        Try

            ' The basis comes from a shared global set elsewhere, and it becomes part of both the
            ' layout file name and the fldreportbasis column.
            strBasis = strform1reportname
            If txtUserReport.Text = "" Then
                MsgBox("Please Enter a Report Name")
                Exit Sub
            End If

            strReportName = txtUserReport.Text

            ' The whole table is read before the date checks so the duplicate scan below can run
            ' against it. When intDatabase is neither 1 nor 2, nothing is read and no duplicate
            ' check happens; the later steps still copy the file but write no row.
            Select Case intDatabase

                Case 1
                    ' Keyset cursor with optimistic locking over cnnhomeADODB, while the write
                    ' command uses cnnhomebrd, so reading and writing go through separate
                    ' connections.
                    rstUserReports.Open("Select tbluserreports.sourceseq, tbluserreports.fldreportname, tbluserreports.fldaccount, tbluserreports.fldreportbasis, tbluserreports.fldlayoutpath from tblUserReports", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                    cmdADODB.Connection = cnnhomebrd
                Case 2
                    cmdSQL.Connection = cnnhome
                    cmdSQL.CommandText = "Select tbluserreports.sourceseq, tbluserreports.fldreportname, tbluserreports.fldaccount, tbluserreports.fldreportbasis, tbluserreports.fldlayoutpath from tblUserReports"
                    adpSQLAccount.SelectCommand = cmdSQL
                    adpSQLAccount.Fill(dstSQLAccount)

            End Select
            ' RadioButton1 means a named system range from ComboBox1, and RadioButton2 means
            ' explicit picker dates. In system mode the two date variables keep their default Date
            ' value and are still stored.
            If RadioButton1.Checked Then
                If ComboBox1.Text = "" Then
                    MessageBox.Show("Please select a System Date Range", "No Date Range Selected")
                    Exit Sub
                End If

                strDateChoice = ComboBox1.Text
                booDateRange = False
            ElseIf RadioButton2.Checked Then
                booDateRange = True
                dteDateFrom = DateTimePicker1.Value
                dteDateTo = DateTimePicker2.Value
                ' A single space, not an empty string, is stored as the date choice for explicit
                ' ranges.
                strDateChoice = " "
            Else
                MsgBox("You did not select any Date Range.  Please Try Again")
                Exit Sub
            End If

            Select Case intDatabase

                Case 1
                    ' The comparison is exact and case-sensitive. Every matching row prompts, and
                    ' answering Yes keeps scanning, so the last matching row's sourceseq is the
                    ' one updated. Any No stops the save before anything on disk or in the table
                    ' changes.
                    Do While Not rstUserReports.EOF

                        strReportInDatabase = rstUserReports.Fields("fldReportName").Value
                        If strReportName = strReportInDatabase Then
                            intPickResult = MsgBox("Report Already Exists.  Do you wish to overwrite?  Click Yes to overwrite or No to stop", MsgBoxStyle.YesNo)
                            If intPickResult = DialogResult.Yes Then
                                booUpdate = True
                                intSourceSeq = rstUserReports.Fields("sourceseq").Value
                            Else
                                booUpdate = False
                                Exit Sub
                            End If
                        End If
                        rstUserReports.MoveNext()
                    Loop

                Case 2

                    ' Same scan over the filled DataSet. ToString turns a DBNull name into an
                    ' empty string, which cannot match because an empty name was rejected above.
                    For Each dr In dstSQLAccount.Tables(0).Rows

                        If strReportName = dr.Item("fldReportName").ToString Then
                            intPickResult = MsgBox("Report Already Exists.  Do you wish to overwrite?  Click Yes to overwrite or No to stop", MsgBoxStyle.YesNo)
                            If intPickResult = DialogResult.Yes Then
                                booUpdate = True
                                intSourceSeq = dr.Item("sourceseq")
                            Else
                                booUpdate = False
                                Exit Sub
                            End If
                        End If

                    Next

            End Select

            ' The date mode is stored as "1" for explicit dates and "0" for a system range.
            If booDateRange Then
                intDateRange = 1
            Else
                intDateRange = 0
            End If

            Dim strCopyLayoutPath As String
            ' Example: strdefaultdir "C:\App\", account "A1", report "Sales" and basis "Monthly"
            ' give C:\App\UserDefinedReports\A1_Sales_Monthly.XML. strdefaultdir must end with a
            ' backslash for the parts to join into this path.
            strCopyLayoutPath = strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_" & strReportName & "_" & strBasis & ".XML"
            ' An existing target is deleted first because File.Copy without the overwrite flag
            ' throws when the target exists. The temporary layout is removed after copying, so a
            ' second save needs a new temporary file. If the temporary file is missing, Copy
            ' throws and no row is written.
            If System.IO.File.Exists(strCopyLayoutPath) Then
                System.IO.File.Delete(strCopyLayoutPath)
                System.IO.File.Copy(strtemplayoutpath, strCopyLayoutPath)
                System.IO.File.Delete(strtemplayoutpath)
            Else
                System.IO.File.Copy(strtemplayoutpath, strCopyLayoutPath)
                System.IO.File.Delete(strtemplayoutpath)
            End If
            Select Case intDatabase

                Case 1
                    If booUpdate Then
                        ' OleDb binds ? markers by position, not by name, so these AddWithValue
                        ' calls must stay in exactly this column order with sourceseq last; the
                        ' parameter names play no part in binding.
                        cmdADODB.CommandText = "Update tbluserreports SET fldAccount = (?), fldReportName = (?), fldreportbasis = (?), fldlayoutpath = (?), flddatefrom = (?), flddateto = (?), flddaterange = (?), flddatechoice = (?) WHERE tbluserreports.sourceseq = (?) "
                        ' If(x, "") turns a Nothing account or basis into an empty string. The
                        ' dates and the range flag go in as text through CStr, so their format
                        ' follows the current culture.
                        cmdADODB.Parameters.AddWithValue("@fldAccount", If(strComLineParameterAccountName, ""))
                        cmdADODB.Parameters.AddWithValue("@fldReportName", strReportName)
                        cmdADODB.Parameters.AddWithValue("@fldreportbasis", If(strBasis, ""))
                        cmdADODB.Parameters.AddWithValue("@fldlayoutpath", strCopyLayoutPath)
                        cmdADODB.Parameters.AddWithValue("@flddatefrom", CStr(dteDateFrom))
                        cmdADODB.Parameters.AddWithValue("@flddateto", CStr(dteDateTo))
                        cmdADODB.Parameters.AddWithValue("@flddaterange", CStr(intDateRange))
                        cmdADODB.Parameters.AddWithValue("@flddatechoice", strDateChoice)
                        cmdADODB.Parameters.AddWithValue("@sourceseq", intSourceSeq)
                        cmdADODB.ExecuteNonQuery()
                    Else
                        ' Same values in the same positional order as the update, minus sourceseq,
                        ' so the new row takes whatever key the table assigns.
                        cmdADODB.CommandText = ("INSERT INTO tbluserReports (fldAccount, fldReportName, fldreportbasis, fldlayoutpath, flddatefrom, flddateto, flddaterange, flddatechoice) VALUES (?, ?, ?, ?, ?, ?, ?, ?)")
                        cmdADODB.Parameters.AddWithValue("@fldAccount", If(strComLineParameterAccountName, ""))
                        cmdADODB.Parameters.AddWithValue("@fldReportName", strReportName)
                        cmdADODB.Parameters.AddWithValue("@fldreportbasis", If(strBasis, ""))
                        cmdADODB.Parameters.AddWithValue("@fldlayoutpath", strCopyLayoutPath)
                        cmdADODB.Parameters.AddWithValue("@flddatefrom", CStr(dteDateFrom))
                        cmdADODB.Parameters.AddWithValue("@flddateto", CStr(dteDateTo))
                        cmdADODB.Parameters.AddWithValue("@flddaterange", CStr(intDateRange))
                        cmdADODB.Parameters.AddWithValue("@flddatechoice", strDateChoice)
                        cmdADODB.ExecuteNonQuery()
                    End If

                Case 2
                    If booUpdate Then
                        ' SqlClient binds by name, so the order of the calls is free here, but
                        ' every @name in the text must have a matching parameter.
                        cmdSQL.CommandText = "Update tbluserreports SET fldAccount = (@fldAccount), fldReportName = (@fldReportName), fldreportbasis = (@fldreportbasis), fldlayoutpath = (@fldlayoutpath), flddatefrom = (@flddatefrom), flddateto = (@flddateto), flddaterange = (@flddaterange), flddatechoice = (@flddatechoice) WHERE tbluserreports.sourceseq = (@sourceseq) "
                        cmdSQL.Parameters.AddWithValue("@fldAccount", If(strComLineParameterAccountName, ""))
                        cmdSQL.Parameters.AddWithValue("@fldReportName", strReportName)
                        cmdSQL.Parameters.AddWithValue("@fldreportbasis", If(strBasis, ""))
                        cmdSQL.Parameters.AddWithValue("@fldlayoutpath", strCopyLayoutPath)
                        cmdSQL.Parameters.AddWithValue("@flddatefrom", CStr(dteDateFrom))
                        cmdSQL.Parameters.AddWithValue("@flddateto", CStr(dteDateTo))
                        cmdSQL.Parameters.AddWithValue("@flddaterange", CStr(intDateRange))
                        cmdSQL.Parameters.AddWithValue("@flddatechoice", strDateChoice)
                        cmdSQL.Parameters.AddWithValue("@sourceseq", CStr(intSourceSeq))
                        cmdSQL.ExecuteNonQuery()
                    Else
                        cmdSQL.CommandText = "INSERT INTO tbluserReports (fldAccount, fldReportName, fldreportbasis, fldlayoutpath, flddatefrom, flddateto, flddaterange, flddatechoice) VALUES (@fldAccount, @fldReportName, @fldreportbasis, @fldlayoutpath, @flddatefrom, @flddateto, @flddaterange, @flddatechoice)"
                        cmdSQL.Parameters.AddWithValue("@fldAccount", If(strComLineParameterAccountName, ""))
                        cmdSQL.Parameters.AddWithValue("@fldReportName", strReportName)
                        cmdSQL.Parameters.AddWithValue("@fldreportbasis", If(strBasis, ""))
                        cmdSQL.Parameters.AddWithValue("@fldlayoutpath", strCopyLayoutPath)
                        cmdSQL.Parameters.AddWithValue("@flddatefrom", CStr(dteDateFrom))
                        cmdSQL.Parameters.AddWithValue("@flddateto", CStr(dteDateTo))
                        cmdSQL.Parameters.AddWithValue("@flddaterange", CStr(intDateRange))
                        cmdSQL.Parameters.AddWithValue("@flddatechoice", strDateChoice)
                        cmdSQL.ExecuteNonQuery()
                    End If

            End Select

        Catch ex As Exception
            ' Any failure in reading, copying or writing lands here. The message is shown and
            ' execution still reaches Me.Close below, so the form closes with no retry.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmUserRepors.Save_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        Finally
            ' The test is bitwise because State is a set of flags. The recordset is only opened on
            ' the intDatabase 1 path, so the close is skipped otherwise.
            If (rstUserReports.State And ObjectStateEnum.adStateOpen) <> 0 Then rstUserReports.Close()
        End Try

        Me.Close()

    End Sub

    ''' <summary>
    ''' System-range mode is the default. Setting 1 offers period-based choices along with calendar
    ''' ranges, setting 2 offers calendar ranges only, and any other setting adds nothing.
    ''' </summary>
    Private Sub frmUserReports_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            RadioButton1.Checked = True
            Select Case intSystemBRBAFSetting
                Case 1
                    With ComboBox1
                        ' Existing items are cleared first here. The setting 2 branch does not
                        ' clear, so any items already in the list stay ahead of the added ones.
                        .Items.Clear()
                        .Items.Add("Current Period Ending")
                        .Items.Add("Prior Period Ending")
                        .Items.Add("2 Periods Prior Ending")
                        .Items.Add("3 Periods Prior Ending")
                        .Items.Add("Last Month")
                        .Items.Add("Last 3 Months")
                        .Items.Add("Last 6 Months")
                        .Items.Add("Last Year")
                        .Items.Add("All Periods")
                    End With

                Case 2
                    With ComboBox1
                        .Items.Add("Last Month")
                        .Items.Add("Last 3 Months")
                        .Items.Add("Last 6 Months")
                        .Items.Add("Last Year")
                        .Items.Add("All Periods")
                    End With

            End Select

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUserReports.frmUserReports_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    ''' <summary>
    ''' Focusing the combo box switches to system-range mode, so the mode that gets saved matches
    ''' the control the user last used.
    ''' </summary>
    Private Sub ComboBox1_GotFocus(sender As Object, e As EventArgs) Handles ComboBox1.GotFocus
        Try
            RadioButton1.Checked = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUserReports.ComboBox1_GotFocus " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    ''' <summary>
    ''' Choosing an entry also forces system-range mode, which covers a selection made without the
    ''' list taking focus first.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            RadioButton1.Checked = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUserReports.ComboBox1_SelectedIndexChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    ''' <summary>
    ''' Focusing either date picker switches to explicit-date mode, so the picker values are the
    ''' ones saved.
    ''' </summary>
    Private Sub DateTimePicker1_GotFocus(sender As Object, e As EventArgs) Handles DateTimePicker1.GotFocus
        Try
            RadioButton2.Checked = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUserReports.DateTimePicker1_GotFocus " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub DateTimePicker2_GotFocus(sender As Object, e As EventArgs) Handles DateTimePicker2.GotFocus
        Try
            RadioButton2.Checked = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUserReports.DateTimePicker2_GotFocus " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    ''' <summary>
    ''' Closes without saving. The temporary layout file and tblUserReports are left unchanged.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUserReports.Button2_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub
End Class
