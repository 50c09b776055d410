' Holds two routines of the main form. RefreshListofAccounts reloads account names from a
' password-protected Jet database whose path is kept in a shared field, and it fills a shared name
' array, a counter and the default account name. DeleteLastImport removes the newest import. It
' may first check a role-based permission row, then finds the highest import number, counts that
' import's records, asks for confirmation, and deletes the records and then the log entry. The
' value of intDatabase picks which connection and command objects it uses. Both routines report
' failures through a message built from shared error-string fields.
Option Explicit On

Imports System.Data.SqlClient
Imports ADODB
Imports PRINEREX.Support
Imports DevComponents.DotNetBar
Imports System.ComponentModel
Imports ipworksssh.SFTPConst
Imports ipworksssh
Imports Microsoft.InteropFormTools
Imports ipworks
Imports Infragistics.Win.UltraWinGrid
Imports System.Data
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports System.Security.Permissions
Imports nsoftware

Partial Public Class frmMainNET
    ''' <summary>
    ''' Rebuilds stracctnames from index 0 and leaves intacctcounter equal to the number of names
    ''' stored, so callers read names 0 to intacctcounter-1 afterwards.
    ''' </summary>
    Public Sub RefreshListofAccounts()
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset


        Dim cn As ADODB.Connection
        cn = New ADODB.Connection
        Try

            ' Both objects are new at this point, so these closes only guard the Open calls below,
            ' which raise an error on an already-open ADO object.
            If cn.State <> ADODB.ObjectStateEnum.adStateClosed Then
                cn.Close()
            End If
            If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rs.Close()
            End If

            cn.Open("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountbrd2Global & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;")

            Dim boltempuseraccess As Boolean

            boltempuseraccess = False

            ' Rows come sorted by Name when the global flag is set, otherwise by the stored
            ' FieldOrderBy column. If the alphabetic query fails, only a message is shown and rs
            ' stays closed, so the later MoveFirst raises and control passes to the outer Catch.
            If bolSortAccountAlphabeticallyGlobal = True Then
                Try
                    rs.Open("Select * from accountmaster ORDER BY [Name]", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockBatchOptimistic)
                Catch ex As Exception
                    MsgBox("This computer does not support alphabetic sorting of account names.  To fix - from the main menu select Settings > Maintenance > List of Accounts > Edit Sort Order")
                End Try
            Else
                rs.Open("Select * from accountmaster ORDER BY FieldOrderBy", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockBatchOptimistic)

            End If

            ' BOF and EOF both true means the query returned no rows. The message is shown, but
            ' execution still reaches MoveFirst, which raises on an empty set and ends in the
            ' Catch.
            If rs.BOF And rs.EOF Then

                MessageBox.Show("Error accessing account listing.  If you recently changed your account sort order, please revert back.  Otherwise, contact support.")
            Else

            End If

            rs.MoveFirst()
            ' The counter is reset before the loop and also serves as the next free slot in
            ' stracctnames.
            intacctcounter = 0
            Do While Not rs.EOF
                ' Archived accounts are left out: a name containing "_Archive" or "_archive" is
                ' skipped. For example, "Payroll_Archive" is dropped and "Payroll" is kept.
                If InStr(rs.Fields("Name").Value, "_Archive") = 0 Then
                    If InStr(rs.Fields("Name").Value, "_archive") = 0 Then

                        stracctnames(intacctcounter) = rs.Fields("Name").Value
                        ' Each kept row flagged DefaultAccount overwrites strDefaultAccount, so if
                        ' several rows are flagged the last one in sort order wins. If none is
                        ' flagged, the variable keeps its earlier value.
                        If rs.Fields("DefaultAccount").Value = True Then
                            strDefaultAccount = rs.Fields("Name").Value
                        End If
                        intacctcounter = intacctcounter + 1
                        ' Every branch advances exactly once, so the loop reaches EOF whether a
                        ' row is kept or skipped.
                        rs.MoveNext()
                    Else
                        rs.MoveNext()
                    End If
                Else
                    rs.MoveNext()
                End If

            Loop
            rs.Close()
            cn.Close()
        Catch ex As Exception

            ' After reporting, this closes whichever of the two objects is still open, so a
            ' failure partway through does not leave the Jet connection held.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmMainNET.RefreshListofAccounts " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
            If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rs.Close()
            End If
            If cn.State <> ADODB.ObjectStateEnum.adStateClosed Then
                cn.Close()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Uses On Error GoTo instead of Try, so any failing query jumps to ErrorHandler and the method
    ''' ends there. Any deletes that had already run stay in effect.
    ''' </summary>
    Public Sub DeleteLastImport()


        On Error GoTo ErrorHandler

        ' The check runs only when UAC security is on. It loads the tbldisablefeature row for the
        ' current role, and disablefeature5 being False stops the delete. A null role name is sent
        ' as an empty string. If no row matches the role, Rows(0) raises and ErrorHandler reports
        ' it.
        If bolUsingUACSecurity = True Then
            Select Case intDatabase
                Case 1
                    dsCheckSecurityPermissions.Clear()
                    cmdCheckSecurityBRD.Connection = cnnhomebrd
                    cmdCheckSecurityBRD.Parameters.Clear()
                    cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = @RoleName"
                    cmdCheckSecurityBRD.Parameters.AddWithValue("@RoleName", If(strVB6RoleName, ""))
                    daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                    daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                    cmdCheckSecurityBRD.Parameters.Clear()
                    If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature5") = False Then
                        MessageBox.Show("You do not have appropriate permission to delete an import.", "Permission Denied (Banklane Segregation of Duties)")

                        Exit Sub

                    Else

                    End If
                ' Same check as Case 1 on the other connection. Any intDatabase value other than 1
                ' or 2 skips both the check and the delete below without a message.
                Case 2
                    dsCheckSecurityPermissions.Clear()
                    cmdCheckSecurityPermissions.Connection = cnnhome
                    cmdCheckSecurityPermissions.Parameters.Clear()
                    cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = @RoleName"
                    cmdCheckSecurityPermissions.Parameters.AddWithValue("@RoleName", If(strVB6RoleName, ""))
                    daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                    daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                    cmdCheckSecurityPermissions.Parameters.Clear()
                    If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature5") = False Then
                        MessageBox.Show("You do not have appropriate permission to delete an import.", "Permission Denied (Banklane Segregation of Duties)")

                        Exit Sub

                    Else

                    End If
            End Select

        End If


        Select Case intDatabase
            Case 1


                commandbrd.Connection = cnnhomebrd
                ' Counting first gives a clear message for an empty log, before max() can return a
                ' null that would fail the assignment to a Long.
                commandbrd.CommandText = "Select count(ImportNo) from tblImportLogBank"
                Dim intcount As Integer
                Dim lngImportNumber As Long
                Dim lngNumberRecords As Long
                intcount = commandbrd.ExecuteScalar

                If intcount = 0 Then
                    MessageBox.Show("There are no Imports to delete", "No Imports Found")

                    Exit Sub
                End If
                ' The target is the highest ImportNo. With log entries 3, 7 and 12, import 12 is
                ' deleted.
                commandbrd.CommandText = "Select max(ImportNo) from tblImportLogBank"
                lngImportNumber = commandbrd.ExecuteScalar

                commandbrd.CommandText = "Select count(sourceseq) from tblmasterboth where importno = " & lngImportNumber & ""
                lngNumberRecords = commandbrd.ExecuteScalar
                ' If the log entry exists but has no matching rows in tblmasterboth, the method
                ' stops here and leaves the log entry in place too.
                If lngNumberRecords = 0 Then
                    MessageBox.Show("There were no records to delete", "No Records Found")

                    Exit Sub
                Else
                    Dim reply As DialogResult
                    reply = MessageBox.Show("You are about to delete " & lngNumberRecords & " records.  Click OK to Continue, Cancel to Exit", "Confirm Delete", MessageBoxButtons.OKCancel)

                    If reply = DialogResult.OK Then
                        ' Records are deleted before the log entry. If the second delete fails,
                        ' the log still lists the import, so a retry selects it again, counts zero
                        ' records and stops at the no-records message.
                        commandbrd.CommandText = "Delete from tblmasterboth where importno = " & lngImportNumber & ""
                        commandbrd.ExecuteNonQuery()
                        commandbrd.CommandText = "Delete from tblImportLogBank where importno = " & lngImportNumber & ""
                        commandbrd.ExecuteNonQuery()
                    Else
                        Exit Sub

                    End If

                End If

            Case 2
                command2.Connection = cnnhome
                command2.CommandType = CommandType.Text
                command2.CommandText = "Select count(ImportNo) from tblImportLogBank"
                Dim intcount As Integer
                Dim lngImportNumber As Long
                Dim lngNumberRecords As Long
                intcount = command2.ExecuteScalar
                If intcount = 0 Then
                    MessageBox.Show("There are no Imports to delete", "No Imports Found")

                    Exit Sub
                End If
                command2.CommandText = "Select max(ImportNo) from tblImportLogBank"
                lngImportNumber = command2.ExecuteScalar

                command2.CommandText = "Select count(sourceseq) from tblmasterboth where importno = " & lngImportNumber & ""
                lngNumberRecords = command2.ExecuteScalar
                If lngNumberRecords = 0 Then
                    MessageBox.Show("There were no records to delete", "No Records Found")

                    Exit Sub
                Else
                    Dim replyde As DialogResult
                    replyde = MessageBox.Show("You are about to delete " & lngNumberRecords & " records.  Click OK to Continue, Cancel to Exit", "Confirm Delete", MessageBoxButtons.OKCancel)

                    If replyde = DialogResult.OK Then

                        ' Unlike Case 1, this path first loads each record's ACH_Log so it can
                        ' refuse imports whose records were transmitted.
                        command2.CommandType = CommandType.Text
                        command2.CommandText = "Select sourceseq, ACH_Log, importno from tblmasterboth where importno = " & lngImportNumber & ""

                        dsRecords = New DataSet

                        daRecords.SelectCommand = command2
                        ' FillSchema followed by Fill gives the result the source column types and
                        ' key. The unnamed result table takes the default name "Table", which the
                        ' loop below uses.
                        daRecords.FillSchema(dsRecords, SchemaType.Source)
                        daRecords.Fill(dsRecords)

                        Dim conttry As Integer

                        conttry = dsRecords.Tables("Table").Rows.Count
                        For Each row As DataRow In dsRecords.Tables("Table").Rows

                            ' Any row with ACH_Log above zero aborts the whole delete before
                            ' anything is removed, unless the persistent-settings field
                            ' UFileNameGL holds the override value compared here.
                            If row.Item("ACH_Log") > 0 Then
                                If rsttblPersistent.Fields("UFileNameGL").Value = "ALLOWDELETE45256" Then

                                Else
                                    MessageBox.Show("You have selected an import which has records that have been transmitted.  This import cannot be deleted")

                                    Exit Sub
                                End If
                            Else

                            End If

                        Next
                        command2.CommandText = "Delete from tblmasterboth where importno = " & lngImportNumber & ""
                        command2.ExecuteNonQuery()
                        command2.CommandText = "Delete from tblImportLogBank where importno = " & lngImportNumber & ""
                        command2.ExecuteNonQuery()
                    Else
                        Exit Sub

                    End If


                End If


        End Select


        ' This exit keeps the normal path from falling through into ErrorHandler.
        Exit Sub


ErrorHandler:

        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmMainNET.DeleteLastImport " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)

    End Sub
End Class
