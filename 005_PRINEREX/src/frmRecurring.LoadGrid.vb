' Loads the recurring-profile rows into the ugRecurring grid from one of two database providers,
' chosen by intDatabase. The rows land in dsRecurRecords, a deep copy goes to dsRecurOriginal, and
' dtableRecords points at the filled table. Each signed amount is then split into separate
' positive and negative currency columns for display. A persistent flag decides whether
' fldCEVCurrency1 is split as well and whether the group box shows. The method ends by setting the
' instruction and button texts and the effective-date prompt.
Partial Public Class frmRecurring
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds new DataSets on every call, so rows from an earlier load are dropped and not merged.
    ''' Errors in the amount-splitting loops are reported by their own handlers and do not stop the
    ''' rest of the load.
    ''' </summary>
    Public Sub LoadRecurringGrid()

        ' Load Recurring Custom Table Grid (tblACHCEV)

        Dim intErl As Int32 = 10

        Try

            intErl = 12
            dsRecurRecords = New DataSet
            intErl = 14
            dsRecurOriginal = New DataSet
            intErl = 16
            dsRecurRecords.Clear()
            intErl = 18
            dsRecurOriginal.Clear()
            intErl = 20

            ' Value 1 uses the OleDb objects with inline SQL and value 2 uses the SqlClient
            ' objects with a stored procedure. Any other value sets no command and fills nothing.
            Select Case intDatabase
                Case 1
                    ' only fldInternalStatus = 0 (tblACHCEV)
                    intErl = 22
                    commandbrd.CommandType = CommandType.Text
                    intErl = 24
                    ' Returns only active rows with fldInternalStatus 0 and fldTaxFormat 0, sorted
                    ' by Description, so the grid order comes from the query. The ACH_Account
                    ' column is exposed under the alias expr1.
                    commandbrd.CommandText = "SELECT sourceseq, fldActive, Description, ACH_Routing_ABA, ACH_Account as expr1, Account4, fldRecurringAmount, fldCEVText2, fldCEVCurrency1, fldCEVText3, ACH_CheckingorSavings, Text1, fldTaxFormat, ACH_PersonalorCorporate, fld_emailaddress, ACH_PreNoteDRCR, fldModifiedDate, fldUsername, fldComputerName, fldOriginationAccountText, fldCEV_type, fldCEVBool2, fldCEVCurrency2, fldCEVCurrency3, fldCEVCurrency4, fldCEVCurrency5  FROM tblACHCEV WHERE (((tblACHCEV.fldActive)=True) AND ((fldInternalStatus)=0) AND fldtaxformat = 0) ORDER BY Description, fldActive"
                    intErl = 26
                    ' Both providers set the same format type, so the grid columns are expected to
                    ' match whichever branch runs.
                    intFormatColumnsType = 31
                    intErl = 28
                Case 2
                    intErl = 30
                    ' command2 is a shared field, so parameters left from an earlier use are
                    ' cleared before the procedure runs with none.
                    command2.Parameters.Clear()
                    intErl = 32
                    command2.CommandType = CommandType.StoredProcedure
                    intErl = 34
                    command2.CommandText = "sp_StoredProcedure114"
                    intErl = 36
                    intFormatColumnsType = 31
                    intErl = 38
            End Select

            ' SQL/ADO database, as appropriate
            intErl = 40
            Select Case intDatabase
                Case 1
                    intErl = 42
                    dsrecordsbrd.Clear()
                    intErl = 44
                    ' The connection is not opened here, because DataAdapter Fill and FillSchema
                    ' open a closed connection themselves and close it again afterwards.
                    commandbrd.Connection = cnnhomebrd
                    intErl = 46
                    daRecordsbrd.SelectCommand = commandbrd
                    intErl = 48
                    ' Loads the key and column constraints from the source before the data is
                    ' filled. A command builder needs these key columns to produce update and
                    ' delete commands.
                    daRecordsbrd.FillSchema(dsRecurRecords, SchemaType.Source)
                    intErl = 50
                    ' The builder attaches itself to daRecordsbrd, so a later Update on that
                    ' adapter can generate its commands. The local variable is not used again.
                    Dim cmdBuilder As New System.Data.OleDb.OleDbCommandBuilder(daRecordsbrd)
                    intErl = 52
                    daRecordsbrd.Fill(dsRecurRecords)
                    intErl = 54
                    ' The copy is taken before the splitting loops below, so dsRecurOriginal keeps
                    ' the values exactly as read from the database.
                    dsRecurOriginal = dsRecurRecords.Copy()
                    intErl = 56
                    ugRecurring.DataSource = dsRecurRecords
                    intErl = 58
                    ugRecurring.DataBind()
                    intErl = 60
                    ' Fill with no table name creates a table named "Table", which is the name
                    ' every later lookup uses.
                    dtableRecords = dsRecurRecords.Tables("Table")
                    intErl = 62
                Case 2
                    intErl = 64
                    dsRecords.Clear()
                    intErl = 66
                    ' Unlike the OleDb branch, this branch opens the connection itself, and it
                    ' stays open after the method ends.
                    If cnnhome.State = ConnectionState.Closed Then
                        intErl = 68
                        cnnhome.Open()
                        intErl = 70
                    End If
                    intErl = 72
                    command2.Connection = cnnhome
                    intErl = 74
                    command2.CommandTimeout = intcommandtimeout
                    intErl = 76
                    daRecords.SelectCommand = command2
                    intErl = 78
                    daRecords.FillSchema(dsRecurRecords, SchemaType.Source)
                    intErl = 80
                    daRecords.Fill(dsRecurRecords)
                    intErl = 82
                    dsRecurOriginal = dsRecurRecords.Copy()
                    intErl = 84
                    Dim cmdBuilder As New System.Data.SqlClient.SqlCommandBuilder(daRecords)
                    intErl = 86
                    ' Removes any grouping left from an earlier binding before the grid is
                    ' rebound.
                    ugRecurring.DisplayLayout.ClearGroupByColumns()
                    intErl = 88
                    ugRecurring.DataSource = dsRecurRecords
                    intErl = 90
                    ugRecurring.DataBind()
                    intErl = 92
                    dtableRecords = dsRecurRecords.Tables("Table")
                    intErl = 94
            End Select

            intErl = 96
            ' The flag controls both the group box and whether the second split on fldCEVCurrency1
            ' runs.
            If rsttblPersistent2.Fields("fldPers2bool34").Value = True Then
                intErl = 98
                grpGroupRecur.Visible = True
                intErl = 100

                intErl = 102
                Try
                    intErl = 104
                    ' Writing to these columns marks unchanged rows as Modified in dsRecurRecords,
                    ' but not in dsRecurOriginal. The target columns are never cleared first, so
                    ' the opposite column keeps whatever value was loaded.
                    For Each dr As DataRow In dsRecurRecords.Tables("Table").Rows
                        intErl = 106
                        ' A zero amount skips only the first split and still reaches the
                        ' fldCEVCurrency1 split. For example, -125.50 sets fldCEVCurrency3 to
                        ' 125.50, while 80 sets fldCEVCurrency2 to 80.
                        If dr("fldRecurringAmount") = 0 Then intErl = 108 : GoTo GoToNext
                        intErl = 110
                        If dr("fldRecurringAmount") < 0 Then
                            intErl = 112
                            dr("fldCEVCurrency3") = Math.Abs(dr("fldRecurringAmount"))
                            intErl = 114
                        Else
                            intErl = 116
                            dr("fldCEVCurrency2") = dr("fldRecurringAmount")
                            intErl = 118
                        End If
                        intErl = 120
GoToNext:
                        intErl = 122
                        ' Same rule applied to fldCEVCurrency1: negative values go to
                        ' fldCEVCurrency5 as absolute values, and positive values go to
                        ' fldCEVCurrency4.
                        If dr("fldCEVCurrency1") = 0 Then intErl = 124 : GoTo GoToNext2
                        intErl = 126
                        If dr("fldCEVCurrency1") < 0 Then
                            intErl = 128
                            dr("fldCEVCurrency5") = Math.Abs(dr("fldCEVCurrency1"))
                            intErl = 130
                        Else
                            intErl = 132
                            dr("fldCEVCurrency4") = dr("fldCEVCurrency1")
                            intErl = 134
                        End If
                        intErl = 136
GoToNext2:
                        intErl = 138
                    Next
                    intErl = 140

                Catch ex As Exception
                    intErl = 142
                    ' Any exception in the loop lands here, whatever its cause. Rows processed
                    ' before the failing row keep their changes, and the rows after it are left
                    ' unsplit.
                    MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.  Fix at Settings > Maintenance > SQL > Stored Procedures > click 'Reset Stored Procedures'" & vbCrLf & vbCrLf & strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.LoadRecurringGrid " & vbCrLf & Err.Description + vbCrLf + "Error Number: " + CType(Err.Number, String) & vbCrLf & "Line #: " + CType(Err.Erl, String) & vbCrLf & strGlobalErrorStringEnd)
                    intErl = 144
                End Try
                intErl = 146
            Else
                intErl = 148
                grpGroupRecur.Visible = False
                intErl = 150
                Try
                    intErl = 152
                    intErl = 154
                    ' Only the amount split runs here, so fldCEVCurrency4 and fldCEVCurrency5 keep
                    ' the values as loaded.
                    For Each dr As DataRow In dsRecurRecords.Tables("Table").Rows
                        intErl = 156
                        If dr("fldRecurringAmount") = 0 Then
                            intErl = 158
                            GoTo GoToNext3
                        End If
                        intErl = 160
                        If dr("fldRecurringAmount") < 0 Then
                            intErl = 162
                            dr("fldCEVCurrency3") = Math.Abs(dr("fldRecurringAmount"))
                            intErl = 164
                        Else
                            intErl = 166
                            dr("fldCEVCurrency2") = dr("fldRecurringAmount")
                            intErl = 168
                        End If
                        intErl = 170
GoToNext3:
                        intErl = 172
                    Next
                    intErl = 174

                Catch ex As Exception
                    intErl = 176
                    MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.  Fix at Settings > Maintenance > SQL > Stored Procedures > click 'Reset Stored Procedures'" & vbCrLf & vbCrLf & strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.LoadRecurringGrid " & vbCrLf & Err.Description + vbCrLf + "Error Number: " + CType(Err.Number, String) & vbCrLf & "Line #: " + CType(Err.Erl, String) & vbCrLf & strGlobalErrorStringEnd)
                    intErl = 178
                End Try
                intErl = 180
            End If

            intErl = 182

            ' These texts are set only after a successful load, because any earlier failure jumps
            ' straight to the outer handler.
            Label1.Text = "This form enables you to create recurring transactions for your customers, employees and vendors with profiles." + vbCrLf + vbCrLf + _
                    "1. Update amounts for this session as needed" + vbCrLf + _
                    "2. Select the profiles to process" + vbCrLf + _
                    "3. When done, select a date and 'Create'"
            intErl = 184
            cmdCreateRecurringEntries.Text = "Review/Approve Date and Summary Totals" + vbCrLf + "Create Recurring Entries for Selected Rows"
            intErl = 186
            cmbEffectiveDate.SelectedItem = "Select an Effective Date"
            intErl = 188

        Catch ex As Exception
            intErl = 190
            ' Catches failures in the query, fill, binding or text setup. The steps after the
            ' failing statement, such as the label and button texts, are skipped.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.LoadRecurringGrid " & vbCrLf & Err.Description + vbCrLf + "Error Number: " + CType(Err.Number, String) & vbCrLf & "Line #: " + CType(Err.Erl, String) & vbCrLf & strGlobalErrorStringEnd)
            intErl = 192
        End Try

    End Sub

End Class
