' Loads, shows, adds, edits and exports ACH profile records from table tblACHCEV, where each
' record holds a name, an ABA routing number, an account number and a checking/savings flag.
' intDatabase picks the data path: 1 uses the OLE DB objects ending in "brd" (a Jet database at
' strdeskaccountpath), and 2 uses the SqlClient objects. These handlers share form-level state:
' strSQL, the commands, adapters, DataSets and connections. cmdPopProfiles4_Click fills
' ugProfiles4, which raises ugProfiles4_InitializeLayout to style the grid, and the edit, refresh
' and export buttons then work on that grid. Adding and editing a profile is passed on through the
' frmTransmitNET2 event, keyed by "CEV"/"CEVA" and a sourceseq id.
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Security.Cryptography

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads all active tblACHCEV rows through cnnhomebrd into a new DataTable, then filters them
    ''' in memory with DataTable.Select rather than in SQL. It shows a message box with Description
    ''' and ACH_Routing_ABA for each match, then "Done".
    ''' </summary>
    Private Sub cmdTestProfilesFind_Click(sender As Object, e As EventArgs)
        strSQL = "SELECT Description, ACH_Routing_ABA, ACH_Account, fldActive, sourceseq FROM tblACHCEV WHERE fldActive = True"
        commandbrd.Connection = cnnhomebrd
        commandbrd.CommandType = CommandType.Text
        commandbrd.CommandText = strSQL
        daRecordsbrd.SelectCommand = commandbrd
        dtrecordsbrd = New DataTable
        daRecordsbrd.Fill(dtrecordsbrd)
        ' Creating the builder attaches it to daRecordsbrd, so later Update calls on that adapter
        ' can generate INSERT, UPDATE and DELETE statements from this SELECT. The variable itself
        ' is not read again.
        Dim daCBbrd As New OleDbCommandBuilder(daRecordsbrd)

        Dim stringFind As String
        Dim i As Integer
        Dim tempstring As String

        tempstring = "'Lakeside Commons'"

        ' The single quotes already inside tempstring make this a DataColumn expression that
        ' compares Description with a string literal, giving Description = '<name>'.
        stringFind = "Description = " & tempstring

        Dim row As DataRow() = dtrecordsbrd.Select(stringFind)


        ' GetUpperBound(0) is Length - 1, so with no match it is -1, the loop body never runs, and
        ' only "Done" appears.
        For i = 0 To row.GetUpperBound(0)
            MessageBox.Show(row(i)(0) & " " & row(i)(1))
        Next i

        MessageBox.Show("Done")

    End Sub
    ''' <summary>
    ''' Creates one new profile per row of dsAddProfiles table "table" and copies only its
    ''' Description into a new row of the active database's DataSet. Each row is saved at once
    ''' through that database's adapter. After the loop the OLE DB connection is rebuilt and
    ''' reopened.
    ''' </summary>
    Private Sub cmdAddProfiles_Click(sender As Object, e As EventArgs) Handles cmdAddProfiles.Click

        Dim xrowE As DataRow
        ' intType is reassigned before each step as a progress marker. The Catch block reports
        ' Err.Erl and Err.Number, not intType.
        Dim intType As Integer = 7864
        Dim inti As Integer
        Dim xrowQB As DataRow

        Try

            intType = 7866

            intType = 7868
            Dim boolSample As Boolean
            intType = 7870
            ' LCase makes the account-name test case-insensitive, so "Sample" and "SAMPLE" both
            ' set boolSample.
            If LCase(straccountname) = "sample" Then
                intType = 7872
                MessageBox.Show("As you are in the Sample account, the system will add sample ABA and account numbers to each profile - to save you time in testing." & vbCrLf & vbCrLf & "Of course in non-sample accounts, when you create a profile - it can only populate the 'name' field.  You can then add the ABA and account numbers.")
                intType = 7874
                boolSample = True
                intType = 7876
            Else
                intType = 7878
                boolSample = False
                intType = 7880
            End If
            intType = 7882


            intType = 7884

            intType = 7886


            intType = 7888


            For Each xrowE In dsAddProfiles.Tables("table").Rows

                intType = 7890

                ' intDatabase = 1 selects the OLE DB pair dsrecordsbrd/daRecordsbrd, and any other
                ' value selects dsRecords/daRecords. NewRow takes the schema of Tables(0), so that
                ' table must already contain a Description column.
                If intDatabase = 1 Then
                    intType = 7892
                    xrowQB = dsrecordsbrd.Tables(0).NewRow
                    intType = 7894
                Else
                    intType = 7896
                    xrowQB = dsRecords.Tables(0).NewRow
                    intType = 7898
                End If

                intType = 7900
                ' Only Description is copied. Every other column of the new row keeps its default
                ' value or DBNull, so the target table must accept that on insert.
                xrowQB("Description") = xrowE("Description")

                intType = 7902
                If boolSample = True Then
                    intType = 7904
                End If

                intType = 7906
                ' The row is added and then Update is called inside the loop, so each profile is
                ' inserted before the next one is built. If one insert throws, the earlier
                ' profiles stay saved and the rest are skipped by the jump to Catch.
                If intDatabase = 1 Then
                    intType = 7908
                    dsrecordsbrd.Tables(0).Rows.Add(xrowQB)
                    intType = 7910
                    daRecordsbrd.Update(dsrecordsbrd)
                    intType = 7912
                Else
                    intType = 7914
                    dsRecords.Tables(0).Rows.Add(xrowQB)
                    intType = 7916
                    daRecords.Update(dsRecords)
                    intType = 7918
                End If
                intType = 7920

            Next


            intType = 7922

            ' The rows sent by the per-row Update calls are already accepted, so this call sends
            ' only changes that are still pending in the DataSet.
            If intDatabase = 1 Then
                intType = 7924
                daRecordsbrd.Update(dsrecordsbrd)
                intType = 7926
            Else
                intType = 7928
                daRecords.Update(dsRecords)
                intType = 7930
            End If
            intType = 7932
            ' Rebuilds the Jet 4.0 connection string for strdeskaccountpath and reopens
            ' cnnhomebrd, so later OLE DB work runs on a freshly opened connection.
            If intDatabase = 1 Then
                intType = 7934
                cnnhomebrd.Close()
                intType = 7936
                connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"

                intType = 7938
                ' An OleDbConnection's ConnectionString can only be changed while it is closed.
                ' This check makes sure it is closed before the assignment below.
                If Not cnnhomebrd.State = ConnectionState.Closed Then
                    intType = 7940
                    cnnhomebrd.Close()
                    intType = 7942

                End If
                intType = 7944
                cnnhomebrd.ConnectionString = connstrbrd
                intType = 7946
                cnnhomebrd.Open()


                intType = 7948
            End If


            intType = 7950

        Catch ex As Exception
            intType = 7952
            MsgBox(strGlobalErrorString & vbCrLf &
                                "Procedure: PrineRex.frmQuickBooksOnline.cmdAddProfiles_Click" & vbCrLf &
                                Err.Description & vbCrLf &
                                "Error Number: " & Err.Number & vbCrLf &
                                "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intType = 7954
        End Try

    End Sub

    Private Sub UltraButton4_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Shows "Click" and then raises frmTransmitNET2 with the fixed id 8 and the key "CEV". This is
    ''' the same key that btnProfilesEdit_Click sends with the selected row's sourceseq.
    ''' </summary>
    Private Sub cmdEditProfile4_Click(sender As Object, e As EventArgs)

        MessageBox.Show("Click")
        Dim inti As Integer
        Dim XrowV As Infragistics.Win.UltraWinGrid.UltraGridRow


        RaiseEvent frmTransmitNET2(8, "CEV", "")

    End Sub

    ''' <summary>
    ''' Fills ugProfiles4 with the profiles that are active, have fldInternalStatus 0, have
    ''' fldtaxformat 0 and have fldCEV_type below 5, sorted by Description. The result lands in a
    ''' new dsQBOE12 DataSet under the default table name "Table", and that table is also kept in
    ''' dtableRecords12.
    ''' </summary>
    Private Sub cmdPopProfiles4_Click(sender As Object, e As EventArgs)
        Dim intType As Integer = 7966
        Dim intdbavailable As Integer

        Try

            intType = 7968

            strSQL = "SELECT tblACHCEV.sourceseq, tblACHCEV.Description, tblACHCEV.ACH_Routing_ABA, tblACHCEV.ACH_Account, tblACHCEV.Account4, " _
                & "tblACHCEV.CHK_SAV, tblACHCEV.fldActive, tblACHCEV.fldInternalStatus, tblACHCEV.fldtaxformat, tblACHCEV.fldCEV_type " _
                & "FROM tblACHCEV WHERE (((tblACHCEV.fldActive)=True) And ((tblACHCEV.fldInternalStatus)=0) And tblACHCEV.fldtaxformat = 0 And tblACHCEV.fldCEV_type < 5) ORDER BY tblACHCEV.Description"
            intType = 7970
            ' SQL Server has no True/False literals, so for intDatabase = 2 the whole statement is
            ' lowercased and the words are replaced with bit values. For example,
            ' "(tblACHCEV.fldActive)=True" becomes "(tblachcev.fldactive)=1".
            Select Case intDatabase
                Case 1
                    intType = 7972
                Case 2
                    intType = 7974
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    intType = 7976
                    strSQL = Replace(LCase(strSQL), "true", 1)
                    intType = 7978
            End Select

            intType = 7980
            ' Only the command belonging to the active database gets the final SQL text. The
            ' connection is attached in the next Select Case, before FillSchema runs.
            Select Case intDatabase
                Case 1
                    intType = 7982
                    commandbrd12.CommandType = CommandType.Text
                    intType = 7984
                    commandbrd12.CommandText = strSQL
                    intType = 7986
                Case 2
                    intType = 7988
                    command12.CommandType = CommandType.Text
                    intType = 7990
                    command12.CommandText = strSQL
                    intType = 7992
            End Select
            intType = 7994
            dsQBOE12 = New DataSet
            intType = 7996
            Select Case intDatabase
                Case 1
                    intType = 7998
                    commandbrd12.Connection = cnnhomebrd
                    intType = 8000
                    daRecordsbrd12.SelectCommand = commandbrd12
                    intType = 8002
                    ' FillSchema with SchemaType.Source runs before Fill, so the table's columns,
                    ' types and primary key come from the database before any rows are loaded.
                    daRecordsbrd12.FillSchema(dsQBOE12, SchemaType.Source)
                    intType = 8004
                    Dim daCBbrd12 As New OleDbCommandBuilder(daRecordsbrd12)
                    intType = 8006
                    ' Fill opens cnnhomebrd itself if it is closed and returns it to that state
                    ' afterwards, so this branch does not open the connection first.
                    daRecordsbrd12.Fill(dsQBOE12)
                    intType = 8008
                    ugProfiles4.DataSource = dsQBOE12
                    intType = 8010
                    ugProfiles4.DataBind()
                    intType = 8012
                    ugProfiles4.Refresh()
                    intType = 8014
                    dtableRecords12 = dsQBOE12.Tables("Table")
                    intType = 8016
                Case 2
                    intType = 8018
                    ' cnnhome is opened only when it is closed. If it is already open, it is
                    ' reused and stays open after the fill.
                    If cnnhome.State = ConnectionState.Closed Then
                        intType = 8020
                        cnnhome.Open()
                        intType = 8022
                    End If

                    intType = 8024

                    command12.CommandType = CommandType.Text
                    intType = 8026
                    command12.Connection = cnnhome
                    intType = 8028
                    ' intcommandtimeout is applied only to the SQL Server command. The OLE DB
                    ' command keeps its own timeout.
                    command12.CommandTimeout = intcommandtimeout
                    intType = 8030
                    daRecords12.SelectCommand = command12
                    intType = 8032
                    daRecords12.FillSchema(dsQBOE12, SchemaType.Source)
                    intType = 8034
                    daRecords12.Fill(dsQBOE12)

                    intType = 8036
                    Dim daCB12 As New SqlClient.SqlCommandBuilder(daRecords)

                    intType = 8038
                    ugProfiles4.DisplayLayout.ClearGroupByColumns()
                    intType = 8040
                    ' Clearing group-by columns and then setting DataSource to Nothing drops the
                    ' grid's layout for the old DataSet. Binding the new one then rebuilds the
                    ' bands and runs ugProfiles4_InitializeLayout again.
                    ugProfiles4.DataSource = Nothing
                    intType = 8042
                    ugProfiles4.DataSource = dsQBOE12
                    intType = 8044
                    ugProfiles4.DataBind()
                    intType = 8046
                    ugProfiles4.Refresh()
                    intType = 8048
                    dtableRecords12 = dsQBOE12.Tables("Table")
                    intType = 8050

            End Select
            intType = 8052


        Catch ex As Exception
            intType = 8054
            MsgBox(strGlobalErrorString & vbCrLf &
                                "Procedure: PrineRex.frmQuickBooksOnline.cmdAddProfiles_Click" & vbCrLf &
                                Err.Description & vbCrLf &
                                "Error Number: " & Err.Number & vbCrLf &
                                "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intType = 8056
        End Try
    End Sub

    ''' <summary>
    ''' Styles the grid each time it binds. The column keys used below must match the SELECT in
    ''' cmdPopProfiles4_Click. A missing key throws, and every setting after that column is skipped.
    ''' The grid is read-only: no add, no delete, and the visible columns are disabled, so changes
    ''' go through the add and edit buttons instead.
    ''' </summary>
    Private Sub ugProfiles4_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugProfiles4.InitializeLayout

        Dim intTYPE As Integer = 8058

        Try


            intTYPE = 8060
            ugProfiles4.DisplayLayout.Override.AllowRowSummaries = AllowRowSummaries.False

            intTYPE = 8062
            ugProfiles4.DisplayLayout.Override.AllowAddNew = AllowAddNew.No

            intTYPE = 8064
            ugProfiles4.DisplayLayout.Override.AllowDelete = DefaultableBoolean.False

            intTYPE = 8066
            ugProfiles4.DisplayLayout.Override.AllowMultiCellOperations = AllowMultiCellOperation.All


            intTYPE = 8068
            ugProfiles4.DisplayLayout.Bands(0).CardView = False

            intTYPE = 8070
            ugProfiles4.DisplayLayout.CaptionVisible = DefaultableBoolean.False

            intTYPE = 8072
            ' Row selectors are needed because btnProfilesEdit_Click reads Selected.Rows, and a
            ' row is selected by clicking in this margin.
            ugProfiles4.DisplayLayout.Override.RowSelectors = DefaultableBoolean.True


            ' Modify The Active Row Appearance
            intTYPE = 8074
            ' Reset returns the active-row appearance to its defaults, so the row under the cursor
            ' is not restyled.
            ugProfiles4.DisplayLayout.Override.ActiveRowAppearance.Reset()


            intTYPE = 8076
            ' Hidden columns stay in each row. This lets btnProfilesEdit_Click read
            ' Cells("sourceseq") even though the column is not displayed.
            ugProfiles4.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True

            intTYPE = 8078
            ugProfiles4.DisplayLayout.Bands(0).Columns("ACH_Account").Hidden = True

            intTYPE = 8080
            ugProfiles4.DisplayLayout.Bands(0).Columns("fldActive").Hidden = True

            intTYPE = 8082
            ugProfiles4.DisplayLayout.Bands(0).Columns("fldInternalStatus").Hidden = True

            intTYPE = 8084
            ugProfiles4.DisplayLayout.Bands(0).Columns("fldtaxformat").Hidden = True

            intTYPE = 8086
            ugProfiles4.DisplayLayout.Bands(0).Columns("fldCEV_type").Hidden = True

            intTYPE = 8088
            ' Activation.Disabled stops users from entering these cells to edit them, while rows
            ' can still be selected through the row selectors.
            ugProfiles4.DisplayLayout.Bands(0).Columns("Description").CellActivation = Activation.Disabled

            intTYPE = 8090
            ugProfiles4.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").CellActivation = Activation.Disabled

            intTYPE = 8092
            ugProfiles4.DisplayLayout.Bands(0).Columns("Account4").CellActivation = Activation.Disabled

            intTYPE = 8094
            ugProfiles4.DisplayLayout.Bands(0).Columns("CHK_SAV").CellActivation = Activation.Disabled

            intTYPE = 8096
            ugProfiles4.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"

            intTYPE = 8098
            ugProfiles4.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Header.Caption = "ABA Routing Number"

            intTYPE = 8100
            ' Only the trailing-4 column Account4 is shown, while the full ACH_Account column was
            ' hidden above.
            ugProfiles4.DisplayLayout.Bands(0).Columns("Account4").Header.Caption = "Account # (trailing 4)"

            intTYPE = 8102
            ugProfiles4.DisplayLayout.Bands(0).Columns("CHK_SAV").Header.Caption = "CHK / SAV"

            intTYPE = 8104
            ugProfiles4.DisplayLayout.Bands(0).Columns("Description").Width = 200

            intTYPE = 8106
            ugProfiles4.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            intTYPE = 8108
            ugProfiles4.DisplayLayout.Bands(0).Columns("Account4").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            intTYPE = 8110

        Catch ex As Exception
            intTYPE = 8112
            MsgBox(strGlobalErrorString & vbCrLf &
                         "Procedure: PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbCrLf &
                         Err.Description & vbCrLf &
                         "Error Number: " & Err.Number & vbCrLf &
                         "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intTYPE = 8114

        End Try
    End Sub

    Private Sub btnProfilesPrint_Click(sender As Object, e As EventArgs) Handles btnProfilesPrint.Click

        Dim intType As Integer = 8116

        Try

            intType = 8118

        Catch ex As Exception
            intType = 8120
            MsgBox(strGlobalErrorString & vbCrLf &
                                "Procedure: PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbCrLf &
                                Err.Description & vbCrLf &
                                "Error Number: " & Err.Number & vbCrLf &
                                "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intType = 8122
        End Try

    End Sub


    ''' <summary>
    ''' Raises frmTransmitNET2 with id 0 and the key "CEVA". No existing sourceseq is passed, and
    ''' the event's handler performs the add.
    ''' </summary>
    Private Sub btnProfilesAdd_Click(sender As Object, e As EventArgs) Handles btnProfilesAdd.Click

        Dim intType As Integer = 8124

        Try

            intType = 8126
            RaiseEvent frmTransmitNET2(0, "CEVA", "")

            intType = 8128
        Catch ex As Exception
            intType = 8130
            MsgBox(strGlobalErrorString & vbCrLf &
                           "Procedure: PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbCrLf &
                           Err.Description & vbCrLf &
                           "Error Number: " & Err.Number & vbCrLf &
                           "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intType = 8132
        End Try
    End Sub

    Private Sub btnProfilesEdit_Click(sender As Object, e As EventArgs) Handles btnProfilesEdit.Click

        Dim intType As Integer = 8134

        Try

            intType = 8136
            Dim inti As Integer
            intType = 8138
            ' Selected.Rows counts only rows highlighted through the row selector, not the active
            ' row. Clicking in a cell alone therefore leaves the count at 0 and shows this prompt.
            If ugProfiles4.Selected.Rows.Count = 0 Then
                intType = 8140
                MessageBox.Show("Please select a record by clicking on the left margin to highlight the record.")
                intType = 8142
                Exit Sub
            Else
                intType = 8146
            End If
            ' Exactly one selected row is required, because only Rows(0) is passed on.
            If ugProfiles4.Selected.Rows.Count > 1 Then
                intType = 8148
                MessageBox.Show("Please only select one record when editing.")
                intType = 8150
                Exit Sub
            Else
                intType = 8154
            End If
            ' Cell Value is an Object and is converted implicitly to Integer. A DBNull or
            ' non-numeric sourceseq would throw and end in the Catch block without raising the
            ' event.
            inti = ugProfiles4.Selected.Rows(0).Cells("sourceseq").Value
            intType = 8156
            RaiseEvent frmTransmitNET2(inti, "CEV", "")
            intType = 8158
        Catch ex As Exception
            intType = 8160
            MsgBox(strGlobalErrorString & vbCrLf &
                           "Procedure: PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbCrLf &
                           Err.Description & vbCrLf &
                           "Error Number: " & Err.Number & vbCrLf &
                           "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intType = 8162
        End Try
    End Sub
    Private Sub btnProfilesRefresh2_Click(sender As Object, e As EventArgs) Handles btnProfilesRefresh2.Click

        Dim intType As Integer = 8164

        Try
            intType = 8166
            ' Calls the loader directly. The loader does not read sender or e, so Nothing and
            ' EventArgs.Empty are enough.
            cmdPopProfiles4_Click(Nothing, System.EventArgs.Empty)
            intType = 8168
        Catch ex As Exception
            intType = 8170
            MsgBox(strGlobalErrorString & vbCrLf &
                           "Procedure: PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbCrLf &
                           Err.Description & vbCrLf &
                           "Error Number: " & Err.Number & vbCrLf &
                           "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intType = 8172
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid as shown, including column order, captions and hidden columns, to an .xlsx
    ''' file under a Reports folder. It then reports the path and opens the file with its associated
    ''' application.
    ''' </summary>
    Private Sub btnProfilesExcel_Click(sender As Object, e As EventArgs) Handles btnProfilesExcel.Click

        Dim intType As Integer = 8174

        Try


            intType = 8176

            intType = 8178
            ' HH is the 24-hour clock. A 2:05:09 PM export gets "_140509" after the eight-digit
            ' date.
            Dim strDate As String = Format(Date.Now, "yyyyMMdd") & "_" & Format(Date.Now, "HHmmss")
            intType = 8180
            ' boluseRemoteReportsDirectories chooses strRemoteReportsDirectory or strdefaultdir as
            ' the base folder. Because "Reports\" is appended directly, that base must end with a
            ' backslash.
            If boluseRemoteReportsDirectories = True Then
                intType = 8182
                ' The file name is unique only to the second. Two exports within the same second
                ' produce the same path. If the Reports folder does not exist, Export throws and
                ' the Catch block shows the error.
                UltraGridExcelExporter1.Export(ugProfiles4, strRemoteReportsDirectory & "Reports\QuickBooks_Profiles_Created_Locally_" & strDate & ".xlsx")
                intType = 8184
                MessageBox.Show("File exported to: " & strRemoteReportsDirectory & "Reports\QuickBooks_Profiles_Created_Locally_" & strDate & ".xlsx")
                intType = 8186
                System.Diagnostics.Process.Start(strRemoteReportsDirectory & "Reports\QuickBooks_Profiles_Created_Locally_" & strDate & ".xlsx")
                intType = 8188
            Else
                intType = 8190
                UltraGridExcelExporter1.Export(ugProfiles4, strdefaultdir & "Reports\QuickBooks_Profiles_Created_Locally_" & strDate & ".xlsx")
                intType = 8192
                MessageBox.Show("File exported to: " & strdefaultdir & "Reports\QuickBooks_Profiles_Created_Locally_" & strDate & ".xlsx")
                intType = 8194
                System.Diagnostics.Process.Start(strdefaultdir & "Reports\QuickBooks_Profiles_Created_Locally_" & strDate & ".xlsx")
                intType = 8196
            End If


            intType = 8198

        Catch ex As Exception
            intType = 8200
            MsgBox(strGlobalErrorString & vbCrLf &
                           "Procedure: PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbCrLf &
                           Err.Description & vbCrLf &
                           "Error Number: " & Err.Number & vbCrLf &
                           "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intType = 8202
        End Try

    End Sub


End Class
