' Exports grid or table data to CSV, runs the grid toolbar commands, and loads the user-reports
' list into the grid for editing. The two CSV routines take different sources. ExportCSV writes
' every row of a DataTable. ExportCSVVisbile writes the selected rows of UltraGrid1's first band,
' in on-screen column order, using each cell's display text. ManageUserRpts binds the grid to
' tbluserreports through OleDb or SqlClient, depending on intDatabase, and turns on deletion.
' Every handler catches its own exceptions and shows a message box framed by the global error
' strings and the procedure name. When bolRunningAutomatedReports is set, the exports skip their
' confirmation box.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Data.OleDb
Imports DevComponents.DotNetBar.Controls
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports IxraRa.ZenviRio


Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Writes the column names, then each row of the table, with per-type formatting so that text,
    ''' dates and decimals each stay in a single field.
    ''' </summary>
    Public Sub ExportCSV(ByVal path As String, ByVal table As System.Data.DataTable)

        Dim obj As Object
        Dim comma As String
        Dim column As System.Data.DataColumn
        Dim row As System.Data.DataRow
        Dim writecolumnname As StreamWriter
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Passing False overwrites any existing file at the path instead of appending to it.
            writecolumnname = New StreamWriter(path, False)
            '' Write the column names          
            comma = ""
            ' The separator is written before every name except the first, so the line has no
            ' trailing comma; names are not quoted.
            For Each column In table.Columns
                writecolumnname.Write(comma)
                writecolumnname.Write(column.ColumnName)
                comma = ","
            Next
            writecolumnname.WriteLine()

            '' Write all rows          
            For Each row In table.Rows
                comma = ""
                For Each obj In row.ItemArray
                    writecolumnname.Write(comma)

                    ' Strings are wrapped in quotes and inner quotes are doubled, so He said "hi"
                    ' becomes "He said ""hi""" and embedded commas stay inside the field.
                    If TypeOf obj Is String Then
                        writecolumnname.Write(""""c)
                        writecolumnname.Write(CStr(obj).Replace("""", """"""))
                        writecolumnname.Write(""""c)
                    ElseIf TypeOf obj Is DateTime Then
                        Dim objDate As Date = CType(obj, Date)
                        ' ToString("d") drops the time part, and the result is parsed again and
                        ' written as a short date, so the time of day never reaches the file.
                        writecolumnname.Write(FormatDateTime(CDate(objDate.ToString("d")), DateFormat.ShortDate))
                        objDate = Nothing
                    ElseIf TypeOf obj Is Decimal Then

                        ' Two decimals and no digit grouping, so 1234.5 is written as 1234.50
                        ' rather than 1,234.50, which would split into two fields.
                        writecolumnname.Write(FormatNumber(obj, 2, TriState.UseDefault, TriState.UseDefault, TriState.False))
                    Else
                        ' Any other type is written through its ToString; a DBNull value gives an
                        ' empty field between the commas.
                        writecolumnname.Write(obj)
                    End If
                    comma = ","
                Next
                writecolumnname.WriteLine()

            Next

            writecolumnname.Close()
            Cursor.Current = Cursors.Default

            ' The cursor is already restored here, so automated runs end silently after a
            ' successful write.
            If bolRunningAutomatedReports = True Then Exit Sub
            MsgBox("Data successfully exported")
        Catch ex As Exception
            ' The writer is closed so the file is released; whatever was written before the error
            ' stays in it.
            If writecolumnname IsNot Nothing Then writecolumnname.Close()
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.ExportCSV" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' ExportCSVVisbile exports the selected rows, so clearing the selection here changes what the
    ''' next visible export writes.
    ''' </summary>
    Private Sub btnUnSelectRows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnSelectRows.Click
        Try
            Me.UltraGrid1.Selected.Rows.Clear()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnUnSelectRows_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub btnExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpandAll.Click
        Try
            ' Passing True expands child rows at every level, not only the top rows.
            Me.UltraGrid1.Rows.ExpandAll(True)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnExpandAll_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub btnCollapseAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCollapseAll.Click
        Try
            Me.UltraGrid1.Rows.CollapseAll(True)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnCollapseAll_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub btnSaveLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveLayout.Click
        Try
            ' The file name includes Combo1's text, so with Combo1 set to Sales the file is
            ' WINGLAYOUTSales.XML under the Reports folder; strdefaultdir must end with a path
            ' separator.
            Me.UltraGrid1.DisplayLayout.SaveAsXml(strdefaultdir & "Reports\WINGLAYOUT" & Combo1.Text & ".XML")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnSaveLayout_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub btnLoadLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadLayout.Click
        Try
            ' Uses the same path as btnSaveLayout_Click, so only a layout saved under the same
            ' Combo1 text is found.
            Me.UltraGrid1.DisplayLayout.LoadFromXml(strdefaultdir & "Reports\WINGLAYOUT" & Combo1.Text & ".XML")

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnLoadLayout_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub btnSigma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSigma.Click
        Try
            ' Setting the value on the layout Override applies summaries to every band.
            Me.UltraGrid1.DisplayLayout.Override.AllowRowSummaries = AllowRowSummaries.True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.btnSigma_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub Combo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.Click
        Try
            UltraDateTimeEditorFrom.Enabled = True
            UltraDateTimeEditorTo.Enabled = True
            ' Unlike the DropDownClosed handler, a click also enables Combo2.
            Combo2.Enabled = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.Combo1_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub Combo1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.DropDownClosed
        Try
            UltraDateTimeEditorFrom.Enabled = True
            UltraDateTimeEditorTo.Enabled = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.Combo1_DropDownClosed" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    ''' <summary>
    ''' Writes the selected rows of band 0 to a CSV file, with columns in the order the user sees
    ''' them, then clears the selection.
    ''' </summary>
    Public Sub ExportCSVVisbile(ByVal path As String, ByVal e As EventArgs)
        Dim WriteColumnName As StreamWriter = Nothing
        Try

            ' Removing grouping keeps group-by rows out of the selection and export.
            UltraGrid1.DisplayLayout.ClearGroupByColumns() 'added 4/13/05           

            'selects all rows if no rows are selected
            If intcsvselrow = 0 Then
                ' When intcsvselrow is zero, every row is selected first, so the whole grid is
                ' exported.
                UltraGrid1.Selected.Rows.AddRange(UltraGrid1.Rows.All)
            End If

            Dim curr As UltraGridRow
            Dim curr2 As UltraGridRow
            Dim strColumnString As String = ""
            Dim strRowString As String = ""
            Dim strComma As String = ","
            Dim strLineData As String = ""
            Dim strQoutes As String = """"

            Dim intCount As Integer = 0

            ' Maps each output position to the grid column index written there.
            Dim intColumnArray(99999) As Integer      'max # of columns

            WriteColumnName = New StreamWriter(path, False) 'Creates Text File


            Dim intCount2 As Integer = 0
            Dim intCount3 As Integer = 0
            Dim intCount5 As Integer = 0
            Dim intCount6 As Integer = 0
            Dim intSortArray(300) As Integer
            Dim intNumOfColumns As Integer
            intNumOfColumns = UltraGrid1.DisplayLayout.Bands(0).Columns.Count

            Dim currband As Infragistics.Win.UltraWinGrid.UltraGridBand = UltraGrid1.DisplayLayout.Bands(0)

            Dim currcolumn As UltraGridColumn
            Dim currcolumn4 As UltraGridColumn

            ' Hidden columns are skipped, so only displayed columns are exported.
            For Each currcolumn In currband.Columns
                If currcolumn.Hidden Then

                Else
                    intSortArray(intCount5) = currcolumn.Header.VisiblePosition
                    intCount5 += 1
                End If
            Next

            ' Only the filled part is sorted. For example, visible columns at positions 2 and 1
            ' become [1, 2], so the column at position 1 is written first.
            Array.Sort(intSortArray, 0, intCount5)
            While intCount6 <> intCount5
                For Each currcolumn4 In UltraGrid1.DisplayLayout.Bands(0).Columns
                    ' For each sorted position, the column with that position is searched for
                    ' among all of band 0's columns.
                    If currcolumn4.Header.VisiblePosition = intSortArray(intCount6) Then
                        ' Every caption is followed by a comma, so the header line ends with a
                        ' trailing comma.
                        strColumnString += currcolumn4.Header.Caption.ToString
                        strColumnString += strComma
                        intColumnArray(intCount) = currcolumn4.Index
                        intCount += 1
                    End If
                Next
                intCount6 += 1
            End While

            ' array to hold selected row indexes, in order
            Dim intRowArray(999999) As Integer

            Dim intCount4 As Integer = 0
            intCount2 = 0

            ' Stores the selected row indexes in the order the selection is enumerated.
            For Each curr In UltraGrid1.Selected.Rows
                intRowArray(intCount4) = curr.Index
                intCount4 += 1
            Next

            Dim intNumOfRows As Integer = intCount

            Dim intColumnIndex As Integer = 0

            ' Write the column names

            WriteColumnName.Write(strColumnString)
            WriteColumnName.WriteLine()

            For Each curr In UltraGrid1.Selected.Rows
                ' This enumerates the same collection in the same order, so each row matches the
                ' index stored for it.
                If curr.Index = intRowArray(intCount2) Then


                    While intColumnIndex <> intCount

                        ' The cell value's runtime type picks the format, but the display Text is
                        ' what is written.
                        Dim instance2 As String = curr.Cells(intColumnArray(intColumnIndex)).Value.GetType.ToString

                        If instance2 = "System.String" Then
                            strRowString += strQoutes & Replace(curr.Cells(intColumnArray(intColumnIndex)).Text.ToString, strQoutes, strQoutes & strQoutes) & strQoutes
                        Else
                            If instance2 = "System.Decimal" Then
                                ' Decimal text loses its grouping commas, so 1,234.50 is written
                                ' as 1234.50.
                                strRowString += Replace(curr.Cells(intColumnArray(intColumnIndex)).Text.ToString, ",", "")
                            Else
                                strRowString += curr.Cells(intColumnArray(intColumnIndex)).Text.ToString
                            End If

                        End If

                        ' Each field, including the last, is followed by a comma, matching the
                        ' header.
                        strRowString &= strComma


                        intColumnIndex += 1
                    End While
                    intCount2 += 1


                    WriteColumnName.Write(strRowString)
                    WriteColumnName.WriteLine()

                    ' intNumOfRows was set from intCount, the count of exported columns, so this
                    ' keeps the column count unchanged.
                    intCount = intNumOfRows


                End If

                ' The column index and row buffer are reset for every row.
                intColumnIndex = 0
                strRowString = ""

            Next
            WriteColumnName.Close()

            intCount2 = 0

            If bolRunningAutomatedReports = False Then MsgBox("Data Successfully Exported")
            ' Clears the selection, including rows selected automatically above.
            Me.UltraGrid1.Selected.Rows.Clear()
        Catch ex As Exception
            If WriteColumnName IsNot Nothing Then WriteColumnName.Close()
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.exptCSV2_click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub


    ''' <summary>
    ''' Loads tbluserreports into the grid through whichever database connection is active and sets
    ''' the flags that allow report rows to be deleted.
    ''' </summary>
    Public Sub ManageUserRpts(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' 1 uses the OleDb objects and 2 the SqlClient objects; any other value changes
            ' nothing.
            Select Case intDatabase


                Case 1

                    intFormatColumnsType = 42
                    bolismanagerpt = True

                    commandbrd = New OleDbCommand

                    ' The old dataset is cleared and replaced, so no earlier report rows remain
                    ' bound to the grid.
                    dsrecordsbrd.Clear()
                    dsrecordsbrd = New DataSet

                    commandbrd.Connection = cnnhomebrd


                    commandbrd.CommandType = CommandType.Text


                    commandbrd.CommandText = "Select SourceSeq, fldReportName, fldreportbasis, fldlayoutpath from tbluserreports"
                    ' Put the selected data into the dataset

                    daRecordsbrd.SelectCommand = commandbrd

                    ' SchemaType.Source brings in the table's primary key, which the command
                    ' builder needs to generate update and delete commands.
                    daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source)

                    daRecordsbrd.Fill(dsrecordsbrd)


                    ' The builder attaches itself to daRecordsbrd and derives its insert, update
                    ' and delete commands from the select text.
                    Dim cmdbuilderbrd As Object = New OleDbCommandBuilder(daRecordsbrd)

                    UltraGrid1.DataSource = dsrecordsbrd
                    UltraGrid1.DataBind()

                    ' These flags and the now-visible delete controls let rows in this list be
                    ' deleted.
                    bolAllowDelete = True

                    btnDelete.Visible = True
                    DeleteARecordToolStripMenuItem.Visible = True

                    bolRanReport = True


                    bolreportdelete = True

                Case 2
                    intFormatColumnsType = 42
                    bolismanagerpt = True

                    command2 = New SqlCommand

                    dsRecords.Clear()
                    dsRecords = New DataSet

                    command2.Connection = cnnhome


                    command2.CommandType = CommandType.Text


                    command2.CommandText = "Select Sourceseq, fldReportName, fldreportbasis, fldlayoutpath from tbluserreports"
                    ' Put the selected data into the dataset

                    daRecords.SelectCommand = command2

                    daRecords.FillSchema(dsRecords, SchemaType.Source)

                    daRecords.Fill(dsRecords)

                    ' Here the builder is kept in the cmdbuilder field, unlike the local variable
                    ' in the OleDb branch.
                    cmdbuilder = New SqlCommandBuilder(daRecords)

                    UltraGrid1.DataSource = dsRecords
                    UltraGrid1.DataBind()

                    bolAllowDelete = True

                    btnDelete.Visible = True
                    DeleteARecordToolStripMenuItem.Visible = True

                    bolRanReport = True


                    bolreportdelete = True


            End Select

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.Form1.ManageUserRpts" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub


    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the support page with the system's default handler for web addresses.
    ''' </summary>
    Private Sub HelpTopicsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Process.Start("http://support.example/support.html")

        Catch ex As Exception
            ' The same error format as the other handlers, with this control's procedure name.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.HelpTopicsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub


#End Region


End Class
