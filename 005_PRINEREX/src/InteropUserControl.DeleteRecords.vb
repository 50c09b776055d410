' Deletes the selected rows of whichever report the grid is showing, with different checks and
' steps for each report name. It first requires a report run and a selection with no group-by
' rows. Some branches delete or archive rows themselves and rerun the report. The rest fall
' through to a shared tail that removes the grid selection and, when bolAllowDelete is set,
' deletes import data and pushes dataset changes through the adapters. intDatabase picks the OleDb
' or SqlClient objects, and intSystemBRBAFSetting picks one of three rule sets; fields like
' bolimportlog carry choices to the tail.
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinExplorerBar
Imports System
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.InteropServices
Imports Microsoft.InteropFormTools
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinTabControl
Imports System.Windows.Forms.Control
Imports ADODB
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports nsoftware.IPWorksZip

Partial Public Class InteropUserControl
	Inherits UserControl

    ''' <summary>
    ''' Each report branch ends in one of three ways. It can show a message and Exit Sub. It can
    ''' finish its own deletes, rerun the report through cmdRun_Click and Exit Sub. Or it can leave
    ''' the report Select Case and reach the shared tail at delstep_345. When changing a branch,
    ''' keep its exit style, because the tail deletes the grid selection a second time and then runs
    ''' import and adapter steps.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
delstep1:
        ' From here on, any runtime error jumps to ErrorHandler. That includes a missing cell
        ' name, Rows(0) on an empty result, a failed command or a failed conversion. Commands
        ' already run stay applied, because none of them share a transaction. For example, if the
        ' third of five archive steps fails, the first two rows are already gone from
        ' tblmasterboth.
        On Error GoTo ErrorHandler
        Dim TempCount As Integer
delstep2:
        'make sure we can proceed
        TempCount = UltraGrid1.Selected.Rows.Count
        ' cmdDelete and cmdSQLDelete run the per-row archive and detail deletes in the import-log
        ' tail. savecmd and savecmdSQL read the highest reconciled period.
        ' cmdRunImportDeleteRJSTypeLoad runs the stored procedure sequence for import deletion.
        ' All of them are local, so their parameters and connections start empty on every click.
        Dim cmdDelete As New OleDbCommand
delstep3:
        Dim cmdSQLDelete As New SqlCommand
delstep4:
        Dim savecmd As New OleDbCommand
delstep5:
        Dim savecmdSQL As New SqlCommand
delstep6:
        Dim cmdRunImportDeleteRJSTypeLoad As New SqlCommand
        Dim strTemp As String
        ' Starts as Nothing so ErrorHandler can tell whether the roles recordset was ever opened.
        ' It only closes it when it exists and is still open.
        Dim rsRolesCheck As ADODB.Recordset = Nothing
delstep7:
        ' Archive statement shared by every branch that keeps a copy of a deleted row. The INSERT
        ' column list and the SELECT list name the same columns in the same order, so any column
        ' added to one list must go into the other at the same position. sourceseq is not copied,
        ' so the archived row gets its own new key. The text ends with a space so that callers can
        ' append "WHERE SOURCESEQ = n" directly.
        strTemp = "INSERT INTO TBLDELETEDRECORDS (Summary,BankorGL,Audit,CheckNumber,RecStmtCat,[Date],Description,Amount,BAI,Site,Text1,Text2,Text3,Text4,Text5,ImportNo,col1,ImportSequence,RecordType,MatchStatus,MatchTo,Period,PeriodMatch,RecRunLog,Currentcode,AmountReport,AmountBankPos,AmountGross,Levelfld,Parent,CurrentEntryNeeded,userdesc,PrintSortOnSub,ImportMaster,PosPayLog,CustomImportSequence,CustomImportJournalNumber,ErrorSequence,dtPeriod,fldOrigin,fldStatus,Amount2,MatchStatus2,PeriodMatch2,RecRunLog2,Audit2,recstmtcat2,fldStatus2,fldOwner,ACH_Routing_ABA,ACH_Account,ACH_CheckingorSavings,ACH_Log,ACH_Batch,ACH_PersonalorCorporate,ACH_PreNoteDRCR,ACH_Status,ACHCEV_Lookup,fldACHDescription,fldOriginationAccountText,fldImportSourceSeq,Descriptive_Date,Class_3_Letters,Bank_Disc_Data,Trace_Resend,Comp_Name_Resend,Comp_Disc_Resend,Comp_ID_Resend,Comp_Entry_Desc_Resend,Batch_Resend,Orig_DFI_Resend,Batch_2XX_Resend,ReturnNOC_Code,Corrected_Data_Resend,Settle_Date_Julian_Resend,fldComputerName,fldLastModifiedDateTime,Email_Status,Email_DateTime,Email_Log,Date2,col2,SiteAN,CHK_SAV,Text6,Text7,Text8,Text9,Text10,Text11,Text12,Text13,Text14,Text15,Text16,Text17,Text18,Text19,Text20,fldACHDetailSequenceNumber,fldACHDetailSeqNumFromReturn7,fldCreateRecord_Date,fldCreateRecord_UserName,fldCreateRecord_Computername,fldLastModify_Date,fldLastModify_UserName,fldLastModify_Computername,fldXmit_Date,fldXmit_UserName,fldXmit_Computername,fldACHResubmissionStatus,Memo_Field,Account4,Amount3,fldDaystoClear,fldMasterBothBool1,fldMasterBothNumber1,fldMasterBothDate1,Text21,Text22,Text23,Text24,Text25) SELECT Summary,BankorGL,Audit,CheckNumber,RecStmtCat,Date,Description,Amount,BAI,Site,Text1,Text2,Text3,Text4,Text5,ImportNo,col1,ImportSequence,RecordType,MatchStatus,MatchTo,Period,PeriodMatch,RecRunLog,Currentcode,AmountReport,AmountBankPos,AmountGross,Levelfld,Parent,CurrentEntryNeeded,userdesc,PrintSortOnSub,ImportMaster,PosPayLog,CustomImportSequence,CustomImportJournalNumber,ErrorSequence,dtPeriod,fldOrigin,fldStatus,Amount2,MatchStatus2,PeriodMatch2,RecRunLog2,Audit2,recstmtcat2,fldStatus2,fldOwner,ACH_Routing_ABA,ACH_Account,ACH_CheckingorSavings,ACH_Log,ACH_Batch,ACH_PersonalorCorporate,ACH_PreNoteDRCR,ACH_Status,ACHCEV_Lookup,fldACHDescription,fldOriginationAccountText,fldImportSourceSeq,Descriptive_Date,Class_3_Letters,Bank_Disc_Data,Trace_Resend,Comp_Name_Resend,Comp_Disc_Resend,Comp_ID_Resend,Comp_Entry_Desc_Resend,Batch_Resend,Orig_DFI_Resend,Batch_2XX_Resend,ReturnNOC_Code,Corrected_Data_Resend,Settle_Date_Julian_Resend,fldComputerName,fldLastModifiedDateTime,Email_Status,Email_DateTime,Email_Log,Date2,col2,SiteAN,CHK_SAV,Text6,Text7,Text8,Text9,Text10,Text11,Text12,Text13,Text14,Text15,Text16,Text17,Text18,Text19,Text20,fldACHDetailSequenceNumber,fldACHDetailSeqNumFromReturn7,fldCreateRecord_Date,fldCreateRecord_UserName,fldCreateRecord_Computername,fldLastModify_Date,fldLastModify_UserName,fldLastModify_Computername,fldXmit_Date,fldXmit_UserName,fldXmit_Computername,fldACHResubmissionStatus,Memo_Field,Account4,Amount3,fldDaystoClear,fldMasterBothBool1,fldMasterBothNumber1,fldMasterBothDate1,Text21,Text22,Text23,Text24,Text25 FROM TBLMASTERBOTH "
delstep8:
        ' bolimportlog is a field, not a local. It is reset here so that an earlier Import Logs
        ' delete cannot make the shared tail delete an import again. Only the Import Logs branch
        ' sets it back to True.
        bolimportlog = False

delstep9:
        ' bolRanReport must be True before anything is deleted. The message suggests it goes False
        ' when a report is chosen without being run, so the grid could hold stale rows from
        ' another report. The method then exits before touching any data.
        If bolRanReport = False Then
delstep10:
            MsgBox("Please first click 'Run Report' to delete a record." & vbCrLf & vbCrLf & "Note: You may have run the report and then re-selected a report.  Please click 'Run Report' to make sure you have the latest data.", MsgBoxStyle.OkOnly, "Please run the report first")
delstep11:
            Exit Sub
        End If

delstep12:

delstep13:
        ' Checks the whole selection before any branch runs. One group-by row is enough to stop
        ' the delete, because group-by rows have no data cells and the later branches read cells
        ' such as sourceseq, Audit or ACH_Log from every selected row.
        For Each row In UltraGrid1.Selected.Rows
            If TypeOf row Is UltraGridGroupByRow Then
delstep14:
                MessageBox.Show("Please remove the group by row from your selection and try again", "Group by row detected")
delstep15:
                Exit Sub
            End If
delstep16:


delstep17:
        Next row

delstep18:

delstep19:
        Dim strreportname As String
        ' The report name taken from Combo1 decides which branch runs. When bolreportdelete is
        ' True, the name is forced to "Manage User Layouts" whatever the combo shows, so the
        ' layout-file branch runs instead.
        strreportname = Combo1.Text
delstep20:
        If bolreportdelete = True Then
delstep21:
            strreportname = "Manage User Layouts"
delstep22:
        Else

        End If

delstep23:
        ' An empty selection skips every branch and ends at the "No Records Selected" message. All
        ' later code can therefore assume at least one selected row, and it reads Selected.Rows(0)
        ' without checking.
        If UltraGrid1.Selected.Rows.Count > 0 Then
delstep24:
            ' Only rule set 1 applies the reconciled-period lock. Rule sets 2 and 3 go straight to
            ' the report-name branches without it.
            Select Case intSystemBRBAFSetting
                Case 1
                    'basic
delstep25:
                    ' These four report names skip the period lock by jumping to the label at the
                    ' end of this Case. Their rows are not checked against reconciled periods.
                    If (strreportname = "Suspect Records" Or strreportname = "Merchant Numbers" Or strreportname = "Site Information" Or strreportname = "Site Listing") Then
delstep26:
                        GoTo basicaccountcheck
delstep27:
                    Else

                    End If
                    ' Finds the highest period marked reconciled, through the OleDb connection
                    ' (True literal) or the SqlClient connection (1 literal). MAX over no rows
                    ' returns DBNull, which becomes 0. ExecuteScalar runs twice: once for the null
                    ' test and once again for the value.
                    Select Case intDatabase
                        Case 1
delstepdb1:
                            savecmd.Connection = cnnhomebrd
delstep30:
                            savecmd.CommandType = CommandType.Text
delstep31:
                            savecmd.CommandText = "Select MAX(Period) as MaxPeriod from tblPeriods WHERE Reconciled = True"
delstep32:
                            If savecmd.ExecuteScalar Is DBNull.Value Then
delstep35:
                                lngMaxPeriodReconciled = 0
delstep36:
                            Else

delstep38:
                                lngMaxPeriodReconciled = savecmd.ExecuteScalar 'if any period is found reconciled, the greatest value is set with maxperiod.  this variable can then be used throughout to block adjustments earlier than a reconciled period
delstep39:
                            End If
delstep40:
                        Case 2

delstep33:

                            savecmdSQL.Connection = cnnhome
delstep30sql:
                            savecmdSQL.CommandType = CommandType.Text
delstep31sql:
                            savecmdSQL.CommandText = "Select MAX(Period) as MaxPeriod from tblPeriods WHERE Reconciled = 1"
delstep32sql:
                            If savecmdSQL.ExecuteScalar Is DBNull.Value Then
delstep35sql:
                                lngMaxPeriodReconciled = 0
delstep36sql:
                            Else

delstep38sql:
                                lngMaxPeriodReconciled = savecmdSQL.ExecuteScalar 'if any period is found reconciled, the greatest value is set with maxperiod.  this variable can then be used throughout to block adjustments earlier than a reconciled period
delstep39sql:
                            End If
                    End Select

delstep41:

delstep42:
                    ' Any selected row whose Period is at or below the highest reconciled period
                    ' stops the whole delete. For example, with periods 1 to 5 reconciled, a row
                    ' in period 5 or 3 blocks and a row in period 6 passes. With nothing
                    ' reconciled the limit is 0, so only rows with period 0 or less block. Rows
                    ' without a Period cell are not checked.
                    For Each rows In UltraGrid1.Selected.Rows
                        If rows.Cells.Exists("Period") Then
                            If rows.Cells("Period").Value <= lngMaxPeriodReconciled Then

delstep47:
                                Dim strerrormessage As String = "Records supporting a reconciled period cannot be deleted.  This includes all records in, and prior to, any reconciled period." & vbCrLf & vbCrLf & "If you are sure you want to delete these records - first unmark the period and all subsequent periods as reconciled from the 'Unmark a Reconciled Periods' report (see help page that just opened)."
                                ' Opens the help page with the shell's default handler before the
                                ' message box is shown. The user can read it while the message is
                                ' still on screen.
                                System.Diagnostics.Process.Start("https://help.example/hc/en-us/articles/6119479454743")

delstep49:
                                MessageBox.Show(strerrormessage)
delstep50:
                                Exit Sub : End If
                        End If


delstep43:

delstep44:
                    Next rows
delstep46:
basicaccountcheck:
            End Select

basicmovetoselect:
            ' Second dispatch on the report name. It runs for every rule set, and for rule set 1
            ' it runs after the period lock. Report names that match no Case fall through to the
            ' shared tail with no extra checks.
            Select Case strreportname
                ' For these three unmatched-item reports, the method deletes rows directly by
                ' sourceseq after one OK/Cancel confirmation. It never uses the grid's own delete
                ' or the shared tail. Both the OK and the Cancel path end in Exit Sub.
                Case "Unmatched Items thru current", "Unmatched Items (period sensitive)", "Unmatched without OS Checks"

delstep64:
                    Dim intresult As DialogResult
delstep65:
                    intresult = MessageBox.Show("You are about to delete " & UltraGrid1.Selected.Rows.Count & " record(s).  Click OK to confirm, or Cancel to cancel.", "Confirm Delete", MessageBoxButtons.OKCancel)
delstep66:
                    If intresult = DialogResult.OK Then
delstep67:
                        Dim intcountcurrent As Integer = 0
delstep68:
                        For Each row As UltraGridRow In UltraGrid1.Selected.Rows
delstep69:
                            Dim intsourceseq As Integer
                            ' sourceseq is the key for each deleted row. Its value goes straight
                            ' into the DELETE text, and no archive copy is made on this path.
                            intsourceseq = row.Cells("sourceseq").Value
delstep70:
                            Dim strdeletebasicsourceseq As String = "DELETE FROM TBLMASTERBOTH WHERE SOURCESEQ = " & intsourceseq & ""
delstep71:
                            Select Case intDatabase
                                Case 1
delstep71brd:
                                    ' commandbrd and command2 are shared command objects whose
                                    ' connections this method never sets. They must already be
                                    ' connected before Delete is clicked. The same two objects are
                                    ' reused for every row and in several other branches.
                                    commandbrd.CommandText = strdeletebasicsourceseq
delstep71brdrun:
                                    commandbrd.ExecuteNonQuery()
delstep44basiconly_save_User_Perm:
                                Case 2
delstep71sql:
                                    command2.CommandType = CommandType.Text : command2.CommandText = strdeletebasicsourceseq : command2.ExecuteNonQuery()
                            End Select

delstep72:
                            ' Counts only rows whose DELETE ran without error. After an error, the
                            ' handler takes over and this count is never shown.
                            intcountcurrent = intcountcurrent + 1
delstep73:
                        Next
delstep74:
                        ' Clears the shared flag that lets the tail run import and adapter
                        ' updates. This branch exits here anyway, so the cleared value matters to
                        ' later code that reads bolAllowDelete.
                        bolAllowDelete = False
delstep76:
                        MessageBox.Show(intcountcurrent & " row(s) deleted.", "Delete successful")
                        ' Reruns the report so the grid reloads from the database. Without this,
                        ' the rows just deleted by SQL would stay on screen.
                        cmdRun_Click(sender, e)
delstep75:
                        Exit Sub
                    Else

delstep78:
                    End If
delstep77:
                    Exit Sub
                ' For the profile reports, only the role's permission flag disablefeature23 is
                ' checked here. The delete itself happens in the shared tail. When
                ' bolUsingUACSecurity is False, nothing is checked.
                Case "All Profiles", "Customers", "Vendors", "Employees", "Internal", "TXP - Government Agencies", "Tax Forms (TXP)", "Profiles – Information Missing", "Recurring & Pre-note Transactions"
delstep80:
                    If bolUsingUACSecurity = True Then
delstep81:
                        Select Case intDatabase
                            Case 1
delstep82:
                                ' The permissions dataset is shared across branches. It is cleared
                                ' before each Fill so that Tables(0).Rows(0) is this role's row
                                ' and not a leftover from an earlier check.
                                dsCheckSecurityPermissions.Clear()
delstep83:
                                cmdCheckSecurityBRD.Connection = cnnhomebrd
delstep83brd:
                                cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = ?"
                                cmdCheckSecurityBRD.Parameters.Clear()
                                ' The role name is passed as a parameter, with & "" turning
                                ' Nothing into an empty string. The OleDb path binds it by
                                ' position (?), and the SqlClient path binds it by name
                                ' (@GroupName).
                                cmdCheckSecurityBRD.Parameters.AddWithValue("?", strVB6RoleName & "")
delstep84:
                                daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
delstep84brd:
                                daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityBRD.Parameters.Clear()
delstep85brd:
                                ' A False value in the feature column denies the delete; True lets
                                ' it go on. If the role has no row in tbldisablefeature, Rows(0)
                                ' raises an error and the handler shows it, so the delete is
                                ' stopped that way too.
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature23") = False Then
                                    MessageBox.Show("You do not have appropriate permissions to delete profiles.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
delstep99brd:
                            Case 2
delstep82sql:
                                dsCheckSecurityPermissions.Clear()
delstep83sql:
                                cmdCheckSecurityPermissions.Connection = cnnhome
delstep83sqlb:
                                cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = @GroupName"
                                cmdCheckSecurityPermissions.Parameters.Clear()
                                cmdCheckSecurityPermissions.Parameters.AddWithValue("@GroupName", strVB6RoleName & "")
delstep84sql:
                                daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
delstep84sqlb:
                                daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityPermissions.Parameters.Clear()
delstep85sql:
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature23") = False Then
                                    MessageBox.Show("You do not have appropriate permissions to delete profiles.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
delstep99sql:
                        End Select
                    Else

                    End If

delstep79:
                ' Same permission check as for profiles, but on feature column disablefeature73
                ' and with its own denial message. Afterwards the delete continues in the shared
                ' tail.
                Case "Multiple Origination Accounts"
delstep80origination:
                    If bolUsingUACSecurity = True Then
delstep81origination:
                        Select Case intDatabase
                            Case 1
delstep82origination:
                                dsCheckSecurityPermissions.Clear()
delstep83origination:
                                cmdCheckSecurityBRD.Connection = cnnhomebrd
delstep83originationbrd:
                                cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = ?"
                                cmdCheckSecurityBRD.Parameters.Clear()
                                cmdCheckSecurityBRD.Parameters.AddWithValue("?", strVB6RoleName & "")
delstep84origination:
                                daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
delstep84originationbrd:
                                daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityBRD.Parameters.Clear()
delstep85originationbrd:
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature73") = False Then
                                    MessageBox.Show("You do not have appropriate permissions to delete Multiple Origination Accounts.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
delstep99originationbrd:
                            Case 2
delstep82originationsql:
                                dsCheckSecurityPermissions.Clear()
delstep83originationsql:
                                cmdCheckSecurityPermissions.Connection = cnnhome
delstep83originationsqlb:
                                cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = @GroupName"
                                cmdCheckSecurityPermissions.Parameters.Clear()
                                cmdCheckSecurityPermissions.Parameters.AddWithValue("@GroupName", strVB6RoleName & "")
delstep84originationsql:
                                daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
delstep84originationsqlb:
                                daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityPermissions.Parameters.Clear()
delstep85originationsql:
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature73") = False Then
                                    MessageBox.Show("You do not have appropriate permissions to delete Multiple Origination Accounts.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
delstep99originationsql:
                        End Select
                    Else

                    End If

                Case "Users-Accounts"
delstep95:
                    ' This report never deletes anything. It only raises CEVEvent with code 0 and
                    ' the text "SHOWFIDELITYRELATIONSHIPS" for the host to act on, then exits.
                    RaiseEvent CEVEvent(0, "SHOWFIDELITYRELATIONSHIPS", "") 'just flags to open the forms

delstep96:
                    Exit Sub
delstep91_user_acctsb:
                Case "Security - Users"
delstep91_user_accts:
                    Dim bolAdministrator As Boolean
delstep92_user_accts:
                    ' bolCellValue is a field. It is reset here so that a leftover True cannot
                    ' mark the first row as an administrator. bolAdministrator is local and starts
                    ' False.
                    bolCellValue = False

delstep96_user_accts:
                    For Each rows In UltraGrid1.Selected.Rows
delstep93_user_accts:
                        ' rows.Index is the row's position in its own collection. It is used to
                        ' index UltraGrid1.Rows, and the fldAdministrator value at that position
                        ' is read. One administrator anywhere in the selection blocks all deletes,
                        ' as the If below shows.
                        intRow = rows.Index
delstep94_user_accts:
                        bolCellValue = UltraGrid1.Rows(intRow).Cells("fldAdministrator").Value
delstep95_user_accts:
                        If bolCellValue = True Then
delstep96yu45_user_accts:
                            bolAdministrator = True : End If

delstep98_user_accts:
                    Next rows

delstep99_user_accts:
                    If bolAdministrator = True Then
                        MsgBox("A user with 'Admin' rights cannot be deleted.  To delete the user, first change their settings.")
                        Exit Sub
                    End If

delstep100_user_accts:
                    Select Case intDatabase
                        Case 1
delstep100_user_accts_brd:
                            ' Removes the selected users from the grid, then sends the pending
                            ' deletes to the database through the adapter matching intDatabase
                            ' (daRecordsbrd or da2). Control then reaches the shared tail, which
                            ' calls DeleteSelectedRows again.
                            UltraGrid1.DeleteSelectedRows()
delstep101_user_accts_brd:
                            daRecordsbrd.Update(dsrecordsbrd, "table")
delstep102_user_accts_brd:
                        Case 2
delstep100_user_accts_SQL:
                            UltraGrid1.DeleteSelectedRows()
delstep101_user_accts_SQL:
                            da2.Update(ds2, "table")
delstep102_user_accts_SQL:
                    End Select
delstep103_user_accts:

delstep_101:
                Case "Security - Roles"
                    'Need to ensure user isn't using a role (violates SOD)
delstep_103:
                    ' A role may not be deleted while ztblPPSampleData still holds it in fldRole.
                    ' The whole fldRole column is read once and scanned for each selected role.
                    Dim rs As New ADODB.Recordset

delstep_104:
                    If rs.State <> ObjectStateEnum.adStateClosed Then
delstep_105:
                        rs.Close()
delstep_106:
                    End If
delstep_109:
                    rs.Open("SELECT ztblPPSampleData.fldRole FROM ztblPPSampleData", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic) 'can't be distinct since comparing other table
                    ' Keeps a reference so ErrorHandler can close the recordset if a later step
                    ' fails while it is open.
                    rsRolesCheck = rs
delstep_110:
                    ' BOF and EOF together mean the table is empty. No role is in use, so every
                    ' selected role may be deleted.
                    If rs.BOF And rs.EOF Then
delstep_110test:
                    Else
delstep_110b:
                        For Each rows In UltraGrid1.Selected.Rows

delstep_111b:
                            intRow = rows.Index
delstep_112b:
                            strCellValue = UltraGrid1.Rows(intRow).Cells("fldGroupName").Value
delstep_114b:
                            ' The scan restarts from the first record for each selected row, so
                            ' the work is selected rows times records. For example, 3 selected
                            ' roles and 200 recorded uses mean up to 600 comparisons. The first
                            ' match closes the recordset and exits, and nothing is deleted.
                            rs.MoveFirst()
delstep_115b:
                            Do While rs.EOF = False
                                Dim rolename As String = rs.Fields("fldRole").Value
                                If strCellValue = rolename Then
                                    MsgBox("Cannot delete a role in use ('" & rolename & "').  Change the user's role in the 'Security - Users' report.")
                                    rs.Close()
                                    Exit Sub
                                End If
delstep_128b:
delstep_129b:
delstep_129baa:
                                rs.MoveNext()
delstep_129c:
                            Loop
delstep_130b:
                        Next rows
                    End If
                    rs.Close()

delstep_131b:
                    ' Reached only when no selected role is in use. The grid delete and the
                    ' adapter Update then remove the roles, in the same way as the Security -
                    ' Users branch.
                    UltraGrid1.DeleteSelectedRows()

delstep_132b:
delstep_131bbegin:
                    Select Case intDatabase
                        Case 1
delstep_133b:
                            daRecordsbrd.Update(dsrecordsbrd, "table")
delstep_134b:
                        Case 2
delstep_133bsql:
                            da2.Update(ds2, "table")
delstep_134bsql:
                    End Select

delstep_134:
                ' Matched rows have a non-zero Audit value. Any one of them in the selection
                ' blocks the whole delete. If none is matched, the rows are deleted in the shared
                ' tail.
                Case "General Ledger Only", "Bank Only"
delstep_136:
                    For Each rows In UltraGrid1.Selected.Rows
delstep_137:
                        If rows.Cells("Audit").Value <> 0 Then
delstep_138:
                            MessageBox.Show("Your selection includes matched records.  The system is unable to delete matched records." & vbCrLf & vbCrLf & "Please either: " & vbCrLf & "--Re-select only unmatched records, or" & vbCrLf & "--First unmatch (Actions>Unmatch Record) any matched records prior to deleting.", "Matched Records Selected")
                            Exit Sub
                        End If
delstep_231:
delstep_232:
                    Next rows
                ' Ordinary record reports first check permission disablefeature6. After that, each
                ' rule set applies its own rules before the shared tail, or in rule set 2 may
                ' finish the delete itself.
                Case "All Records", "All Records (All Text Fields)", "Issued Checks", "Stale Checks", "Stop Payments", "Matched Only", "Manually Added Records"
                    If bolUsingUACSecurity = True Then
                        Select Case intDatabase
                            Case 1
                                dsCheckSecurityPermissions.Clear()
                                cmdCheckSecurityBRD.Connection = cnnhomebrd
                                cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = ?"
                                cmdCheckSecurityBRD.Parameters.Clear()
                                cmdCheckSecurityBRD.Parameters.AddWithValue("?", strVB6RoleName & "")
                                daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                                daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityBRD.Parameters.Clear()
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature6") = False Then
                                    MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
                            Case 2
                                dsCheckSecurityPermissions.Clear()
                                cmdCheckSecurityPermissions.Connection = cnnhome
                                cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = @GroupName"
                                cmdCheckSecurityPermissions.Parameters.Clear()
                                cmdCheckSecurityPermissions.Parameters.AddWithValue("@GroupName", strVB6RoleName & "")
                                daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                                daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityPermissions.Parameters.Clear()
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature6") = False Then
                                    MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
                        End Select
                    Else

                    End If


justdeleteselectionbasic:


                    Select Case intSystemBRBAFSetting
                        Case 1
                            ' Rule set 1 blocks matched records, with the same Audit test as the
                            ' Bank Only and General Ledger Only reports.
                            For Each rows In UltraGrid1.Selected.Rows
                                If rows.Cells("Audit").Value <> 0 Then
                                    MessageBox.Show("Your selection includes matched records.  The system is unable to delete matched records." & vbCrLf & vbCrLf & "Please either: " & vbCrLf & "--Re-select only unmatched records, or" & vbCrLf & "--First unmatch (Actions>Unmatch Record) any matched records prior to deleting.", "Matched Records Selected")
                                    Exit Sub
                                End If
delstep_333:
delstep_146:
delstep_321:
                            Next rows
delstep_238:
                        Case 2
                            ' When bolTransmittingwithACHorPosPay is False, rule set 2 has no
                            ' extra checks here and goes straight to the shared tail.
                            If bolTransmittingwithACHorPosPay Then
                                'integrators delete records if batch/transmittal not paid.  If paid, can only delete from reporting(non-integrators)
delstep_151:
                                Dim bolACHTransmissionOccurred As Boolean
delstep_151matchfield:
delstep_162TEST:

delstep_163TEST:
                                ' Decides whether transmission counts as having happened. The
                                ' OleDb path always treats it as not having happened. The
                                ' SqlClient path reads UFileNameGL from rsttblPersistent: a null
                                ' value counts as transmitted, and only an exact match with the
                                ' fixed marker string counts as not transmitted.
                                Select Case intDatabase
                                    Case 1
                                        bolACHTransmissionOccurred = False
                                    Case 2
                                        If rsttblPersistent.Fields("UFileNameGL").Value Is DBNull.Value Then
                                            bolACHTransmissionOccurred = True
                                        Else
                                            If rsttblPersistent.Fields("UFileNameGL").Value <> "ALLOWDELETE45256" Then
                                                bolACHTransmissionOccurred = True
                                            Else
                                                bolACHTransmissionOccurred = False
                                            End If

                                        End If
                                End Select
delstep_165TEST:

                                ' When transmission has happened, any row with ACH_Log above 0
                                ' blocks the delete. Otherwise the rows fall through to the shared
                                ' tail.
                                If bolACHTransmissionOccurred = True Then
delstep_164TEST:
                                    For Each row In UltraGrid1.Selected.Rows
delstep_196:
                                        If row.Cells("ACH_Log").Value > 0 Then
delstep_196aa:
                                            MsgBox("You have selected an ACH Record that has been transmitted.  These records cannot be deleted", MsgBoxStyle.OkOnly, Nothing)
                                            Exit Sub
                                        Else
delstep_196r:

                                        End If
delstep_196q:
delstep_196e:
                                    Next
delstep_196e2:
                                Else
delstep_197:
                                    Dim resultdeleteACHandPositivePay As DialogResult
delstep68ACHdeleteselectedgrid:
                                    ' When transmission has not happened, the method deletes the
                                    ' rows itself after a Yes/No prompt. Rows with a non-zero
                                    ' ACH_LOG are archived first and the rest are deleted
                                    ' outright.
                                    resultdeleteACHandPositivePay = MessageBox.Show("You have selected " & UltraGrid1.Selected.Rows.Count & " records to delete.  Are you sure?", "Confirm Delete", MessageBoxButtons.YesNo)
delstep69ACHdeleteselectedgrid:
                                    If resultdeleteACHandPositivePay = DialogResult.No Then
                                        MessageBox.Show("Delete Cancelled")
                                        Exit Sub
                                    Else

                                    End If
delstep70ACHdeleteselectedgrid:
delstep71ACHdeleteselectedgrid:
                                    For Each row In UltraGrid1.Selected.Rows
delstep72ACHdeleteselectedgrid:
                                        If row.Cells("ACH_LOG").Value <> 0 Then 'value of 1 means it has been sent. value being null means not sent.
delstep72ACHLOGDELETE:
                                            Dim lngSourceSeq As Long
delstep73ACHdeleteselectedgrid:

                                            ' Rows that have a log value are copied to
                                            ' tbldeletedrecords, stamped, and only then removed
                                            ' from tblmasterboth. If the delete ran first, the
                                            ' INSERT...SELECT would find nothing to copy.
                                            lngSourceSeq = row.Cells("sourceseq").Value
                                            Select Case intDatabase
                                                Case 1
delstep74ACHdeleteselectedgrid:
                                                    commandbrd.CommandType = CommandType.Text
delstep75ACHdeleteselectedgrid:
                                                    ' Adds the row's sourceseq filter to the archive
                                                    ' statement, so exactly one row is copied, or none
                                                    ' if the sourceseq is gone.
                                                    commandbrd.CommandText = strTemp & "WHERE SOURCESEQ = " & lngSourceSeq & ";"
delstep76ACHdeleteselectedgrid:
                                                    commandbrd.ExecuteNonQuery()
delstep76aACHAppenddeltblACHmain:
                                                    ' Takes the highest sourceseq in tbldeletedrecords
                                                    ' as the row just inserted, because the archive row
                                                    ' gets a new key. For example, if the table's top
                                                    ' key was 901, the copy is 902 and that row receives
                                                    ' the user, machine and time stamp.
                                                    commandbrd.CommandText = "Select max(sourceseq) from tbldeletedrecords"
delstep76aACHAppenddeltblACHmainrun:
                                                    Dim reportsourceseq As Long = commandbrd.ExecuteScalar
delstep77ACHdeleteselectedgrid:
                                                    ' On the OleDb path, Date.Now is written into the
                                                    ' SQL text between # delimiters, in a fixed
                                                    ' year-month-day format. User name and machine name
                                                    ' go in as positional parameters, in the same order
                                                    ' as the two ? marks.
                                                    commandbrd.CommandText = "Update tbldeletedrecords set fldLastModify_Date = #" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#,fldLastModify_UserName = ? ,fldLastModify_Computername = ? where sourceseq = " & reportsourceseq & ";"
                                                    commandbrd.Parameters.Clear()
                                                    commandbrd.Parameters.AddWithValue("?", Environment.UserName)
                                                    commandbrd.Parameters.AddWithValue("?", Environment.MachineName)
delstep77aACHdeleteselectedgrid:
                                                    commandbrd.ExecuteNonQuery()
                                                    commandbrd.Parameters.Clear()
delstep78ACHdeleteselectedgrid:
                                                    ' The live row is deleted last, after the archive
                                                    ' row has been stamped.
                                                    commandbrd.CommandText = "Delete from tblmasterboth where sourceseq = " & lngSourceSeq & ";"
delstep79ACHdeleteselectedgrid:
                                                    commandbrd.ExecuteNonQuery()
delstep80ACHdeleteselectedgrid:
                                                Case 2
delstep72acosql:

                                                    ' SqlClient version of the same four steps: archive,
                                                    ' find the highest key, stamp, delete. The user and
                                                    ' machine names go in as named parameters.
                                                    command2.CommandType = CommandType.Text : command2.CommandText = strTemp & "WHERE SOURCESEQ = " & lngSourceSeq : command2.ExecuteNonQuery()
delstep76aacosql:                                'Update new record with who/when
                                                    command2.CommandText = "Select max(sourceseq) from tbldeletedrecords"
delstep76aacosqlrun:
                                                    Dim reportsourceseq As Long = command2.ExecuteScalar
delstep77acosql:
                                                    ' The timestamp is Date.Now turned into text in the
                                                    ' current culture's default format and placed inside
                                                    ' quotes. The server converts it on arrival.
                                                    command2.CommandText = "Update tbldeletedrecords set fldLastModify_Date = '" & Date.Now & "',fldLastModify_UserName = @UserName ,fldLastModify_Computername = @ComputerName where sourceseq = " & reportsourceseq & ""
                                                    command2.Parameters.Clear()
                                                    command2.Parameters.AddWithValue("@UserName", Environment.UserName)
                                                    command2.Parameters.AddWithValue("@ComputerName", Environment.MachineName)
delstep77aacosql:
                                                    command2.ExecuteNonQuery()
                                                    ' The parameters are cleared so that the shared
                                                    ' command2 carries none into the plain DELETE that
                                                    ' follows or into later uses elsewhere.
                                                    command2.Parameters.Clear()
delstep78acosql:
                                                    command2.CommandText = "Delete from tblmasterboth where sourceseq = " & lngSourceSeq & ""
delstep79acosql:
                                                    command2.ExecuteNonQuery()

                                            End Select

                                        Else
delstep81ACHdeleteselectedgrid:
delstep82ACHdeleteselectedgrid:
delstep73_ACH_delsel_actualdel:
                                            Dim lngSourceSeqACH As Long
delstep74_ACH_delsel_actualdel:
                                            ' Rows whose log value is 0 are deleted with no
                                            ' archive copy.
                                            lngSourceSeqACH = row.Cells("sourceseq").Value
delstep75_ACH_delsel_actualdel:
                                            Select Case intDatabase
                                                Case 1
delstep76_ACH_delsel_actualdel:
                                                    commandbrd.CommandType = CommandType.Text
delstep77_ACH_delsel_actualdel:
                                                    commandbrd.CommandText = "Delete from tblmasterboth where sourceseq = " & lngSourceSeqACH & ";"
delstep78_ACH_delsel_actualdel:
                                                    commandbrd.ExecuteNonQuery()
delstep81_ACH_delsel_actualdel:
                                                Case 2
delstep76_ACH_delsel_actualdel_sql:
                                                    command2.CommandType = CommandType.Text
delstep77_ACH_delsel_actualdel_sql:
                                                    command2.CommandText = "Delete from tblmasterboth where sourceseq = " & lngSourceSeqACH & ";"
delstep78_ACH_delsel_actualdel_sql:
                                                    command2.ExecuteNonQuery()
                                            End Select


                                        End If
                                    Next
                                    ' The grid selection is unchanged at this point, because the
                                    ' rows were only deleted in the database. So this count equals
                                    ' the number selected, and cmdRun_Click then reloads the grid.
                                    MessageBox.Show(UltraGrid1.Selected.Rows.Count & " record(s) have been deleted.", "Delete Successful")
                                    cmdRun_Click(sender, e)
                                    Exit Sub

                                End If

                            Else

                            End If
                        Case 3
                            ' Rule set 3 blocks matched records, with the same Audit test as rule
                            ' set 1, then continues to the shared tail.
                            For Each rows In UltraGrid1.Selected.Rows
                                If rows.Cells("Audit").Value <> 0 Then
                                    MessageBox.Show("Your selection includes matched records.  The system is unable to delete matched records." & vbCrLf & vbCrLf & "Please either: " & vbCrLf & "--Re-select only unmatched records, or" & vbCrLf & "--First unmatch (Actions>Unmatch Record) any matched records prior to deleting.", "Matched Records Selected")
                                    Exit Sub
                                End If
delstep_333pp_bus_delim:
delstep_146pp_bus_delim:
                            Next rows

                    End Select
                Case "Manage User Layouts"
                    ' Only in report-management mode. One layout row at a time. Its file path goes
                    ' into strrptpath, and the shared tail deletes the file after the grid delete
                    ' succeeds.
                    If bolreportdelete = True Then
                        If UltraGrid1.Selected.Rows.Count > 1 Then
                            MsgBox("Please only select one report to delete at a time.")
                            Exit Sub
                        End If
                        strrptpath = UltraGrid1.Selected.Rows(0).Cells("fldlayoutpath").Value.ToString
                        If File.Exists(strrptpath) = True Then
delstep_271_file:

                        Else
delstep_226blah:
delstep_265yyyyy:
                            Dim resultfilenotfound As DialogResult
delstep_274yyyyy:
                            ' MsgBox returns a MsgBoxResult, which is compared to DialogResult
                            ' here. The test works because both enumerations use the same numbers
                            ' for Yes, No and Cancel. Answering Yes keeps going, so the missing
                            ' file's row is removed from the list in the shared tail.
                            resultfilenotfound = MsgBox("File not found.  Do you wish to remove the report from the list?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, "File Not Found")
delstep_275yyyyy:
                            If resultfilenotfound = DialogResult.No Then
                                MsgBox("Report Not Deleted.")
delstep_276yyyyy:
                                Exit Sub
                            ElseIf resultfilenotfound = DialogResult.Cancel Then
                                Exit Sub
                            Else

                            End If
                        End If

                    End If
delstep_335end:

                Case "Untransmitted ACH Records"
                    If bolUsingUACSecurity = True Then
                        Select Case intDatabase
                            Case 1
                                dsCheckSecurityPermissions.Clear()
                                cmdCheckSecurityBRD.Connection = cnnhomebrd
                                cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = ?"
                                cmdCheckSecurityBRD.Parameters.Clear()
                                cmdCheckSecurityBRD.Parameters.AddWithValue("?", strVB6RoleName & "")
                                daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                                daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityBRD.Parameters.Clear()
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature6") = False Then
                                    MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
                            Case 2
                                dsCheckSecurityPermissions.Clear()
                                cmdCheckSecurityPermissions.Connection = cnnhome
                                cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = @GroupName"
                                cmdCheckSecurityPermissions.Parameters.Clear()
                                cmdCheckSecurityPermissions.Parameters.AddWithValue("@GroupName", strVB6RoleName & "")
                                daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                                daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityPermissions.Parameters.Clear()
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature6") = False Then
                                    MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
                        End Select
                    Else

                    End If

                    For Each row In UltraGrid1.Selected.Rows 'Can't delete a record that has been posted/transmitted
                        ' This report blocks only rows whose ACH_Log equals exactly 1. Other
                        ' non-zero values pass here, unlike the checks above 0 used elsewhere. The
                        ' delete itself runs in the shared tail.
                        If row.Cells("ACH_Log").Value = 1 Then
                            MsgBox("You have selected an ACH Record that has been transmitted.  These records cannot be deleted", MsgBoxStyle.OkOnly, Nothing)
                            Exit Sub
                        Else

                        End If
                    Next

                ' Untransmitted CTX records are deleted directly, together with their detail rows
                ' in tblachctx_detail_permanent. The method then reruns the report and exits,
                ' never reaching the shared tail.
                Case "Untransmitted CTX Records"
                    Dim resultdelete As DialogResult
                    resultdelete = MessageBox.Show("You have selected " & UltraGrid1.Selected.Rows.Count & " records to delete.  Are you sure?", "Confirm Delete", MessageBoxButtons.YesNo)
                    If resultdelete = DialogResult.No Then
                        MessageBox.Show("Delete Cancelled")
                        Exit Sub
                    Else

                    End If

                    Dim intcounter As Integer = 0
                    ' The count is taken before the loop, and it is the number the final message
                    ' reports.
                    Dim intsumcount As Integer = UltraGrid1.Selected.Rows.Count
                    For Each row In UltraGrid1.Selected.Rows
                        If row.Cells("ACH_Log").Value = 1 Then
                            MsgBox("You have selected an ACH Record that has been transmitted.  These records cannot be deleted", MsgBoxStyle.OkOnly, Nothing)
                            Exit Sub
                        Else

                        End If


delstep_271:
                        Dim lngSourceSeqACH As Integer
                        Dim lngSourceSeqDetail As Integer
                        lngSourceSeqACH = row.Cells("sourceseq").Value

                        ' The detail key is read from the sourcesq cell, which is spelled
                        ' differently from sourceseq. It matches the sourcesq column that the
                        ' detail table is filtered on.
                        lngSourceSeqDetail = row.Cells("sourcesq").Value
delstep_271c:
                        Dim intImportSourceSeq As Integer
                        intImportSourceSeq = row.Cells("fldImportSourceseq").Value

delstep_274:
                        Dim strdeletSourceSeq As String
                        strdeletSourceSeq = "Delete From tblmasterboth where sourceseq = " & lngSourceSeqACH & ""
                        Dim strDeleteDetailSourceSeq As String
                        strDeleteDetailSourceSeq = "Delete from tblachctx_detail_permanent where sourcesq = " & lngSourceSeqDetail & ""
delstep_287:
                        'delete the master record and (in both scenarios) delete the detail as well.
                        Select Case intDatabase
                            Case 1
delstep_290:
                                commandbrd.CommandType = CommandType.Text
delstep_293:
                                commandbrd.CommandText = strdeletSourceSeq
delstep_295:
                                ' The master row is deleted first and then its detail rows. The
                                ' two statements are separate, so an error between them leaves
                                ' detail rows whose master row is gone.
                                commandbrd.ExecuteNonQuery()
delstep_295c:
                                commandbrd.CommandText = strDeleteDetailSourceSeq
delstep_295e:
                                commandbrd.ExecuteNonQuery()
delstep_296:
                            Case 2
delstep_299:
                                command2.CommandType = CommandType.Text : command2.CommandText = strdeletSourceSeq : command2.ExecuteNonQuery()
delstep_302:
                                command2.CommandType = CommandType.Text : command2.CommandText = strDeleteDetailSourceSeq : command2.ExecuteNonQuery()
delstep_303:
                        End Select

                    Next
delstep_304:
                    MessageBox.Show(intsumcount & " records have been deleted")
                    cmdRun_Click(sender, e)
delstep_305:
                    Exit Sub
delstep4_3:
                ' Same archive-or-delete loop as rule set 2's untransmitted path, but with no
                ' permission or transmission checks. Rows with a non-zero ACH_LOG are archived and
                ' stamped before deletion, and then the report is rerun.
                Case "Delete Records"
                    Dim resultdeleterecords As DialogResult
                    resultdeleterecords = MessageBox.Show("You have selected " & UltraGrid1.Selected.Rows.Count & " records to delete.  Are you sure?", "Confirm Delete", MessageBoxButtons.YesNo)
                    If resultdeleterecords = DialogResult.No Then
                        MessageBox.Show("Delete Cancelled")
                        Exit Sub
                    Else

                    End If

                    For Each row In UltraGrid1.Selected.Rows
                        If row.Cells("ACH_LOG").Value <> 0 Then 'value of 1 means it has been sent. value being null means not sent.
                            Dim lngSourceSeq As Long
                            lngSourceSeq = row.Cells("sourceseq").Value
                            Select Case intDatabase
                                Case 1
                                    commandbrd.CommandType = CommandType.Text
                                    commandbrd.CommandText = strTemp & "WHERE SOURCESEQ = " & lngSourceSeq & ";"
                                    commandbrd.ExecuteNonQuery()
                                    commandbrd.CommandText = "Select max(sourceseq) from tbldeletedrecords"
                                    Dim reportsourceseq As Long = commandbrd.ExecuteScalar
                                    commandbrd.CommandText = "Update tbldeletedrecords set fldLastModify_Date = #" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#,fldLastModify_UserName = ? ,fldLastModify_Computername = ? where sourceseq = " & reportsourceseq & ";"
                                    commandbrd.Parameters.Clear()
                                    commandbrd.Parameters.AddWithValue("?", Environment.UserName)
                                    commandbrd.Parameters.AddWithValue("?", Environment.MachineName)
                                    commandbrd.ExecuteNonQuery()
                                    commandbrd.Parameters.Clear()
                                    commandbrd.CommandText = "Delete from tblmasterboth where sourceseq = " & lngSourceSeq & ";"
                                    commandbrd.ExecuteNonQuery()
                                Case 2
                                    command2.CommandType = CommandType.Text : command2.CommandText = strTemp & "WHERE SOURCESEQ = " & lngSourceSeq : command2.ExecuteNonQuery()
                                    'Update new record with who/when
                                    command2.CommandText = "Select max(sourceseq) from tbldeletedrecords"
                                    Dim reportsourceseq As Long = command2.ExecuteScalar
                                    command2.CommandText = "Update tbldeletedrecords set fldLastModify_Date = '" & Date.Now & "',fldLastModify_UserName = @UserName ,fldLastModify_Computername = @ComputerName where sourceseq = " & reportsourceseq & ""
                                    command2.Parameters.Clear()
                                    command2.Parameters.AddWithValue("@UserName", Environment.UserName)
                                    command2.Parameters.AddWithValue("@ComputerName", Environment.MachineName)
                                    command2.ExecuteNonQuery()
                                    command2.Parameters.Clear()
                                    command2.CommandText = "Delete from tblmasterboth where sourceseq = " & lngSourceSeq & ""
                                    command2.ExecuteNonQuery()
                            End Select
                        Else
                            Dim lngSourceSeqACH As Long
                            lngSourceSeqACH = row.Cells("sourceseq").Value
                            Select Case intDatabase
                                Case 1
                                    ' On the OleDb path, this DELETE relies on commandbrd's
                                    ' CommandType as it was left by earlier code. This loop sets
                                    ' it only on the archive path.
                                    commandbrd.CommandText = "Delete from tblmasterboth where sourceseq = " & lngSourceSeqACH & ";"
                                    commandbrd.ExecuteNonQuery()
                                Case 2
                                    command2.CommandText = "Delete from tblmasterboth where sourceseq = " & lngSourceSeqACH & ";"
                                    command2.ExecuteNonQuery()
                            End Select
                        End If
                    Next
                    MessageBox.Show(UltraGrid1.Selected.Rows.Count & " record(s) have been deleted.", "Delete Successful")
                    cmdRun_Click(sender, e)
                    Exit Sub

                ' Import logs check permission disablefeature5. This branch only chooses the
                ' import and sets bolimportlog; the shared tail does the actual removal of the
                ' import's records.
                Case "Import Logs"

                    If bolUsingUACSecurity = True Then
                        Select Case intDatabase
                            Case 1
                                dsCheckSecurityPermissions.Clear()
                                cmdCheckSecurityBRD.Connection = cnnhomebrd
                                cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = ?"
                                cmdCheckSecurityBRD.Parameters.Clear()
                                cmdCheckSecurityBRD.Parameters.AddWithValue("?", strVB6RoleName & "")
                                daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                                daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityBRD.Parameters.Clear()
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature5") = False Then
                                    MessageBox.Show("You do not have appropriate permission to delete an import.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
                            Case 2
                                dsCheckSecurityPermissions.Clear()
                                cmdCheckSecurityPermissions.Connection = cnnhome
                                cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = @GroupName"
                                cmdCheckSecurityPermissions.Parameters.Clear()
                                cmdCheckSecurityPermissions.Parameters.AddWithValue("@GroupName", strVB6RoleName & "")
                                daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                                daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                                cmdCheckSecurityPermissions.Parameters.Clear()
                                If dsCheckSecurityPermissions.Tables(0).Rows(0)("disablefeature5") = False Then
                                    MessageBox.Show("You do not have appropriate permission to delete an import.", "Permission Denied (Ledgerwise Segregation of Duties)")
                                    Exit Sub
                                Else

                                End If
                        End Select
                    Else

                    End If

                    ' Rule sets 1 and 3 take the import number into ImportNumberToDelete. Rule set
                    ' 2 takes it into intimport. The shared tail reads the same variable for the
                    ' same rule set, so the two must stay paired.
                    Select Case intSystemBRBAFSetting
                        Case 1, 3
                            If UltraGrid1.Selected.Rows.Count > 1 Then
                                MsgBox("Please only select one import at a time")
                                Exit Sub
                            Else

                            End If

delstep_8_import:
                            bolimportlog = True
delstep_9_import:
                            ' The selection is known to hold exactly one row at this point, so
                            ' Rows(0) is the chosen import. Its fldorigin value is kept in
                            ' strImportCategory.
                            ImportNumberToDelete = UltraGrid1.Selected.Rows(0).Cells("importno").Value
delstep9dot2:
                            strImportCategory = UltraGrid1.Selected.Rows(0).Cells("fldorigin").Value
delstep9_importend:
                        Case 2
                            If bolTransmittingwithACHorPosPay = True Then
delstep_149:
                                If UltraGrid1.Selected.Rows.Count > 1 Then
                                    MsgBox("Please only select one import")
                                    Exit Sub
                                Else

                                End If
delstep_150: 'Import number needed
                                intimport = UltraGrid1.Selected.Rows(0).Cells("Importno").Value
                                bolimportlog = True
delstep_150prenoteaco:
                                Select Case intDatabase
                                    Case 1
delstep_151prenoteaco:
                                        commandbrd.CommandType = CommandType.Text
delstep17prenoteaco4_287:
                                        ' Loads the import's rows with their ACH_Log values.
                                        ' FillSchema adds key information so the command builder
                                        ' can later generate DELETE commands for this adapter.
                                        commandbrd.CommandText = "Select sourceseq, ACH_Log, importno from tblmasterboth where importno = " & intimport & ""
delstep18prenoteaco_287:
                                        dsrecordsbrd = New DataSet
delstep_161_287:
                                        daRecordsbrd.SelectCommand = commandbrd 'daRecordsbrd is the data adapter
delstep_161_287b:
                                        daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source) 'Dsrecords is the dataset
delstep_162_287:
                                        daRecordsbrd.Fill(dsrecordsbrd)
delstep_163_287:
                                        cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
delstep_67_287:
delstep7_1part0_287:
                                        Dim intrecordcount As Integer
                                        Dim drsourceseqackcheck287 As DataRow
                                        intrecordcount = dsrecordsbrd.Tables("Table").Rows.Count
delstep7_1part1_287:
                                        For Each drsourceseqackcheck287 In dsrecordsbrd.Tables("Table").Rows
                                            If drsourceseqackcheck287("ACH_Log") > 0 Then
                                            Else  '(ACH Log is posted zero)
                                                'ACH Log =0 (these records are standby for transmission)

                                            End If
delstep17_287:
                                        Next
delstep17prenoteaco_287:
                                    Case 2
delstep18prenoteaco_sql:
                                        command2.CommandType = CommandType.Text
delstep19prenoteaco_sql:
                                        command2.CommandText = "Select sourceseq, ACH_Log, importno from tblmasterboth where importno = " & intimport & ""
delstep20prenoteaco_sql:
                                        dsRecords = New DataSet
delstep_161_sql:
                                        daRecords.SelectCommand = command2 'daRecords is the data adapter
delstep_161_sqlb:
                                        daRecords.FillSchema(dsRecords, SchemaType.Source) 'Dsrecords is the dataset
delstep_162_sql:
                                        daRecords.Fill(dsRecords)
delstep_163_sql:
                                        cmdbuilder = New SqlCommandBuilder(daRecords)
delstep_67_sql:
delstep7_1part0_sql:
                                        Dim intrecordcount As Integer
                                        Dim drsourceseqackcheck As DataRow
                                        intrecordcount = dsRecords.Tables("Table").Rows.Count
delstep7_1part1_sql:
                                        For Each drsourceseqackcheck In dsRecords.Tables("Table").Rows
                                            ' On the SqlClient path, one transmitted record in the
                                            ' import blocks deleting it, unless UFileNameGL in
                                            ' rsttblPersistent equals the fixed marker string
                                            ' exactly.
                                            If drsourceseqackcheck("ACH_Log") > 0 Then
                                                If rsttblPersistent.Fields("UFileNameGL").Value = "ALLOWDELETE45256" Then
                                                Else
                                                    MessageBox.Show("You have selected an import which has records that have been transmitted.  This import cannot be deleted")
                                                    Exit Sub
                                                End If
delstep17sql:
                                            Else  '(ACH Log is posted zero)
                                                'ACH Log =0 (these records are standby for transmission)

                                            End If
delstep17_1sql:
                                        Next
                                End Select
delstep16_1sql_all_imports:
delstep_193:
                            Else
                                ' Rule set 2 without transmission only needs a single import
                                ' number. The tail then deletes the import's records and its log
                                ' entry.
                                If UltraGrid1.Selected.Rows.Count > 1 Then
                                    MsgBox("Please only select one import")
                                    Exit Sub
                                Else

                                End If

                                intimport = UltraGrid1.Selected.Rows(0).Cells("Importno").Value
delstep_8a_import:
                                bolimportlog = True
delstep_9_import_1:

delstep_10_import_1:
                            End If

delstep_195:
                    End Select

                Case "In process - integration only"
delstep_196import:
                    ' Integration rows are deleted from the grid and written back through the
                    ' adapter right away. This branch exits, so the shared tail never runs.
                    UltraGrid1.DeleteSelectedRows()
                    Select Case intDatabase
                        Case 1
                            daRecordsbrd.Update(dsrecordsbrd, "Table")
                            Exit Sub
                        Case 2
                            da2.Update(ds2, "Table")
                            Exit Sub
                    End Select
            End Select

delstep_345:
            ' Shared tail for every branch that did not exit. The grid removes the selected rows,
            ' then bolUGdelselectedrows decides whether anything else happens. This method only
            ' reads that flag; when it is False, the tail stops before any database work.
            UltraGrid1.DeleteSelectedRows()
            If bolUGdelselectedrows = False Then
                Exit Sub
            End If

            ' bolAllowDelete gates all database work in the tail. The unmatched-item branch clears
            ' it, and this method never sets it to True.
            If bolAllowDelete = True Then
                Select Case intSystemBRBAFSetting
                    Case 1, 3
                        If bolimportlog = True Then
                            Select Case intDatabase
                                Case 1
                                    Select Case intDatabase
                                        Case 1
                                            ' Step 1 of deleting an import on the OleDb path:
                                            ' clear the col2 flag on every row, so only this
                                            ' import's rows will be flagged in step 2.
                                            strSQL = "UPDATE tblmasterboth SET tblmasterboth.col2 = False WHERE ((tblmasterboth.col2)=True)"
                                        Case 2
                                            strSQL = "UPDATE tblmasterboth SET tblmasterboth.col2 = 0 WHERE ((tblmasterboth.col2)=1)"
                                    End Select
                                    cmdadodb.ActiveConnection = Nothing
                                    cmdadodb = New ADODB.Command
                                    cmdadodb.ActiveConnection = cnnhomeADODB
                                    cmdadodb.CommandText = strSQL
                                    cmdadodb.Execute()
                                    Select Case intDatabase
                                        Case 1
                                            ' Step 2: flag every row of the chosen import through
                                            ' col2. The steps that follow use the flag to pick
                                            ' both the audit links and the rows to delete.
                                            strSQL = "UPDATE tblmasterboth SET tblmasterboth.col2 = True WHERE (((tblmasterboth.ImportNo)= " & ImportNumberToDelete & "));"
                                        Case 2
                                            strSQL = "UPDATE tblmasterboth SET tblmasterboth.col2 = 1 WHERE (((tblmasterboth.ImportNo)= " & ImportNumberToDelete & "))"
                                    End Select
                                    cmdadodb.ActiveConnection = Nothing
                                    cmdadodb = New ADODB.Command
                                    cmdadodb.Name = "AppendTemp"
                                    cmdadodb.ActiveConnection = cnnhomeADODB
                                    cmdadodb.CommandText = strSQL
                                    cmdadodb.Execute()
                                    cmdadodb.ActiveConnection = Nothing
                                    Select Case intDatabase
                                        Case 1
                                            ' Step 3: empty tblTemp so that it holds only this
                                            ' run's audit values.
                                            strSQL = "DELETE tblTemp.* FROM tblTemp;"
                                        Case 2
                                            strSQL = "DELETE FROM tblTemp"
                                    End Select
                                    cmdadodb = New ADODB.Command
                                    cmdadodb.Name = "DeleteTemp"
                                    cmdadodb.ActiveConnection = cnnhomeADODB
                                    cmdadodb.CommandText = strSQL
                                    cmdadodb.Execute()
                                    cmdadodb.ActiveConnection = Nothing
                                    Select Case intDatabase
                                        Case 1
                                            ' Step 4: copy each distinct Audit value of the
                                            ' flagged rows into tblTemp. Grouping on Audit and
                                            ' col2 gives each value once per import.
                                            strSQL = "INSERT INTO tblTemp ( Audit ) SELECT tblmasterboth.Audit From tblmasterboth GROUP BY tblmasterboth.Audit, tblmasterboth.col2 HAVING (((tblmasterboth.col2)=True));"
                                        Case 2
                                            strSQL = "INSERT INTO tblTemp ( Audit ) SELECT tblmasterboth.Audit From tblmasterboth GROUP BY tblmasterboth.Audit, convert(int, tblmasterboth.col2)HAVING (convert(int, tblmasterboth.col2)=1)"
                                    End Select
                                    cmdadodb = New ADODB.Command
                                    With cmdadodb
                                        .Name = "AppendAudittoTemp"
                                        .ActiveConnection = cnnhomeADODB
                                        .CommandText = strSQL
                                        .Execute()
                                    End With
                                    cmdadodb.ActiveConnection = Nothing
                                    Select Case intDatabase
                                        Case 1
                                            ' Step 5: reset match data on every row that shares an
                                            ' audit value with the import, including rows from
                                            ' other imports. For example, if import 12 has rows
                                            ' with Audit 40 and 41, then rows elsewhere with 40 or
                                            ' 41 go back to Audit 0 and status 'Unmatched'. This
                                            ' must happen before step 6, so no row is left matched
                                            ' to a deleted one.
                                            strSQL = "UPDATE tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit SET tblmasterboth.Audit = 0, tblmasterboth.PeriodMatch = 0, tblmasterboth.RecRunLog = 0, tblmasterboth.RecStmtCat = 0, tblmasterboth.MatchStatus = Null, tblmasterboth.fldStatus = 'Unmatched', tblmasterboth.Text22 = '';"
                                        Case 2
                                            strSQL = "UPDATE tblmasterboth SET tblmasterboth.Audit = 0, tblmasterboth.PeriodMatch = 0, tblmasterboth.RecRunLog = 0, tblmasterboth.RecStmtCat = 0, tblmasterboth.MatchStatus = Null, tblmasterboth.fldStatus = 'Unmatched', tblmasterboth.Text22 = ' ' FROM tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit"
                                    End Select
                                    cmdadodb = New ADODB.Command
                                    With cmdadodb
                                        .Name = "Unmatch"
                                        .ActiveConnection = cnnhomeADODB
                                        .CommandText = strSQL
                                        .Execute()
                                    End With
                                    cmdadodb.ActiveConnection = Nothing
                                    Select Case intDatabase
                                        Case 1
                                            ' Step 6: delete the flagged rows, which are exactly
                                            ' the chosen import's rows.
                                            strSQL = "DELETE tblmasterboth.*, tblmasterboth.col2 From tblmasterboth WHERE (((tblmasterboth.col2)=True));"
                                        Case 2
                                            strSQL = "DELETE From tblmasterboth WHERE (((tblmasterboth.col2)=1));"
                                    End Select
                                    cmdadodb = New ADODB.Command
                                    With cmdadodb
                                        .Name = "Delete"
                                        .ActiveConnection = cnnhomeADODB
                                        .CommandText = strSQL
                                        .Execute()
                                    End With
                                    cmdadodb.ActiveConnection = Nothing
                                Case 2
                                    ' & "" turns a null Text1 into an empty string. Only an exact
                                    ' match with the fixed marker raises CEVEvent, passing the
                                    ' import number and the code "DELETEIMPORT321".
                                    Dim strPersistentText1 As String = rsttblPersistent.Fields("Text1").Value & ""
                                    If Len(strPersistentText1) < 1 Then
                                    Else
                                        If strPersistentText1 = "FENVIVIKMASTER" Then
                                            RaiseEvent CEVEvent(CInt(ImportNumberToDelete), "DELETEIMPORT321", "")
                                        End If
                                    End If
delstep_370c:
                                    ' On the SqlClient path, import deletion is a fixed sequence
                                    ' of six stored procedures on cnnhome, all sharing the command
                                    ' timeout. Their order is kept as written.
                                    cmdRunImportDeleteRJSTypeLoad.Connection = cnnhome
delstep_373d:
                                    cmdRunImportDeleteRJSTypeLoad.CommandType = CommandType.StoredProcedure
delstep_374c:
                                    cmdRunImportDeleteRJSTypeLoad.CommandTimeout = intcommandtimeout

delstep_375c:
                                    cmdRunImportDeleteRJSTypeLoad.CommandText = "sp_netSP1"
delstep_376:

                                    cmdRunImportDeleteRJSTypeLoad.ExecuteNonQuery()
delstep_376a:
                                    cmdRunImportDeleteRJSTypeLoad.CommandText = "sp_netsp2"
delstep_376ab:

                                    ' Only sp_netsp2 gets @intimportnumber. The parameters are
                                    ' cleared straight after, so sp_netsp3 to sp_netsp6 run with
                                    ' none.
                                    cmdRunImportDeleteRJSTypeLoad.Parameters.AddWithValue("@intimportnumber", ImportNumberToDelete)
                                    cmdRunImportDeleteRJSTypeLoad.ExecuteNonQuery()
delstep_376b:
                                    cmdRunImportDeleteRJSTypeLoad.Parameters.Clear()
delstep_376c:
                                    cmdRunImportDeleteRJSTypeLoad.CommandText = "sp_netsp3"
delstep_376d:
                                    cmdRunImportDeleteRJSTypeLoad.ExecuteNonQuery()
delstep_377b:
                                    cmdRunImportDeleteRJSTypeLoad.CommandText = "sp_netsp4"
delstep_377c:
                                    cmdRunImportDeleteRJSTypeLoad.ExecuteNonQuery()
delstep_378:
                                    cmdRunImportDeleteRJSTypeLoad.CommandText = "sp_netsp5"
delstep_379:
                                    cmdRunImportDeleteRJSTypeLoad.ExecuteNonQuery()
delstep_380:
                                    cmdRunImportDeleteRJSTypeLoad.CommandText = "sp_netsp6"
delstep_381:

                                    cmdRunImportDeleteRJSTypeLoad.ExecuteNonQuery()
delstep_382:
                            End Select
                        Else

                        End If
                    Case 2
                        ' Rule set 2 imports under transmission: transmitted rows are archived
                        ' before deletion, CTX rows also lose their detail rows, and then the
                        ' import log entry is removed.
                        If bolTransmittingwithACHorPosPay = True Then
                            If bolimportlog = True Then
                                Select Case intDatabase
                                    Case 1
delstep_153_all_imports:
                                        ' Loads the import's rows with the columns the loop needs.
                                        ' The command builder created from this adapter turns the
                                        ' rows marked deleted into DELETE statements at Update.
                                        commandbrd.CommandText = "Select sourceseq, ACH_Log, fldImportSourceSeq, Class_3_Letters, importno from tblmasterboth where importno = " & intimport & ""
delstep_155_all_imports:
                                        dsrecordsbrd = New DataSet
delstep_158_all_imports:
                                        daRecordsbrd.SelectCommand = commandbrd 'daRecordsbrd is the data adapter
delstep159_all_imports:
                                        daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source) 'Dsrecords is the dataset
delstep160_all_imports:
                                        daRecordsbrd.Fill(dsrecordsbrd)
delstep161_all_imports:
                                        cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
delstep_67_all_imports:
                                        Dim drsourceseqackcheck As DataRow
                                        Dim intrecordcount As Integer
                                        intrecordcount = dsrecordsbrd.Tables("Table").Rows.Count
                                        For Each drsourceseqackcheck In dsrecordsbrd.Tables("Table").Rows
                                            ' Rows with a log value above 0 are archived and
                                            ' stamped through cmdDelete, just like the single-row
                                            ' archive path, before being marked for deletion.
                                            If drsourceseqackcheck("ACH_Log") > 0 Then
                                                Dim tempsubsourceseq As Long = drsourceseqackcheck("sourceseq")
                                                cmdDelete.Connection = cnnhomebrd
                                                cmdDelete.CommandType = CommandType.Text
                                                cmdDelete.CommandText = strTemp & "WHERE SOURCESEQ = " & tempsubsourceseq & ";"
                                                cmdDelete.ExecuteNonQuery()
                                                cmdDelete.CommandText = "Select max(sourceseq) from tbldeletedrecords"
                                                Dim reportsourceseq As Long = cmdDelete.ExecuteScalar
                                                cmdDelete.CommandText = "Update tbldeletedrecords set fldLastModify_Date = #" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#,fldLastModify_UserName = ? ,fldLastModify_Computername = ? where sourceseq = " & reportsourceseq & ";"
                                                cmdDelete.Parameters.Clear()
                                                cmdDelete.Parameters.AddWithValue("?", Environment.UserName)
                                                cmdDelete.Parameters.AddWithValue("?", Environment.MachineName)
                                                cmdDelete.ExecuteNonQuery()
                                                cmdDelete.Parameters.Clear()
                                                ' Delete only marks the DataRow. The row leaves
                                                ' tblmasterboth when daRecordsbrd.Update runs after
                                                ' the loop. The archive insert has already run, so
                                                ' the copy exists first.
                                                drsourceseqackcheck.Delete()

                                            Else

                                                If drsourceseqackcheck("Class_3_Letters") Is DBNull.Value Then

                                                Else
                                                    ' A CTX row also deletes its detail rows. They are
                                                    ' found by fldImportSourceSeq, not by sourceseq.
                                                    ' Rows with a null Class_3_Letters skip this step.
                                                    If drsourceseqackcheck("Class_3_Letters") = "CTX" Then
                                                        Dim intsourceseqimporttemp As Integer
                                                        intsourceseqimporttemp = drsourceseqackcheck("fldImportSourceSeq")
                                                        cmdDelete.Connection = cnnhomebrd
                                                        cmdDelete.CommandText = "Delete from tblACHCTX_Detail_Permanent where fldimportsourceseq = " & intsourceseqimporttemp & ""
                                                        cmdDelete.ExecuteNonQuery()
                                                    End If
                                                End If
                                                drsourceseqackcheck.Delete()
                                            End If
delstep_165_all_imports:
                                        Next
                                        ' Sends every marked delete in one Update. If it fails
                                        ' partway, the archive copies already made stay in
                                        ' tbldeletedrecords.
                                        daRecordsbrd.Update(dsrecordsbrd, "Table")
delstep1_all_imports:

delstep4a_1_all_imports:
                                        commandbrd.CommandText = "Select * from tblimportlogbank where importno = " & intimport & ""
delstep4a_2_all_imports:
                                        dsrecordsbrd = New DataSet
delstep4a_3_all_imports:
                                        daRecordsbrd.SelectCommand = commandbrd 'daRecordsbrd is the data adapter
delstep4a_4_all_imports:
                                        daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source) 'Dsrecords is the dataset
delstep4a_5_all_imports:
                                        daRecordsbrd.Fill(dsrecordsbrd)
delstep4a_6_all_imports:
                                        cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
delstep4a_7_all_imports:
                                        ' Deletes the first tblimportlogbank row for the import.
                                        ' If the import has no log row, Rows(0) raises an error,
                                        ' which the handler reports.
                                        dsrecordsbrd.Tables("table").Rows(0).Delete()
delstep4a_8_all_imports:
                                        daRecordsbrd.Update(dsrecordsbrd, "table")

delstep11_all_imports:
                                    Case 2 'SQL version
delstep_151pos_pay_y_all_imports:
                                        command2.CommandType = CommandType.Text
delstep_153pos_pay_y_all_imports:
                                        command2.CommandText = "Select sourceseq, ACH_Log, fldImportSourceSeq, Class_3_Letters, importno from tblmasterboth where importno = " & intimport & ""
delstep_155pos_pay_y_all_imports:
                                        dsRecords = New DataSet
delstep_158pos_pay_y_all_imports:
                                        daRecords.SelectCommand = command2 'daRecords is the data adapter
delstep_159pos_pay_y_all_imports:
                                        daRecords.FillSchema(dsRecords, SchemaType.Source) 'Dsrecords is the dataset
delstep_160pos_pay_y_all_imports:
                                        daRecords.Fill(dsRecords)
delstep_161pos_pay_y_all_imports:
                                        cmdbuilder = New SqlCommandBuilder(daRecords)
delstep_67:
delstep7_1part0pos_pay_y:
                                        ' SqlClient version of the same archive, CTX-detail and
                                        ' delete loop. It uses cmdSQLDelete on cnnhome and the
                                        ' daRecords adapter.
                                        cmdSQLDelete.Connection = cnnhome
delstep7_1part1pos_pay_y:
                                        For Each drsourceseqackcheck As DataRow In dsRecords.Tables("Table").Rows
                                            If drsourceseqackcheck("ACH_Log") > 0 Then
                                                Dim tempsubsourceseq As Long = drsourceseqackcheck("sourceseq")
                                                cmdSQLDelete.Connection = cnnhome
                                                cmdSQLDelete.CommandType = CommandType.Text
delstep_166:
                                                cmdSQLDelete.CommandText = strTemp & "WHERE SOURCESEQ = " & tempsubsourceseq & ""
                                                cmdSQLDelete.ExecuteNonQuery()
delstep_183pp_y:
                                                cmdSQLDelete.CommandText = "Select max(sourceseq) from tbldeletedrecords"
delstep_187pp_y:
                                                Dim reportsourceseq As Long = cmdSQLDelete.ExecuteScalar
delstep_190pp_y:
                                                cmdSQLDelete.CommandText = "Update tbldeletedrecords set fldLastModify_Date = '" & Date.Now & "',fldLastModify_UserName = @UserName ,fldLastModify_Computername = @ComputerName where sourceseq = " & reportsourceseq & ""
                                                cmdSQLDelete.Parameters.Clear()
                                                cmdSQLDelete.Parameters.AddWithValue("@UserName", Environment.UserName)
                                                cmdSQLDelete.Parameters.AddWithValue("@ComputerName", Environment.MachineName)
delstep_190app_y:
                                                cmdSQLDelete.ExecuteNonQuery()
                                                cmdSQLDelete.Parameters.Clear()
delstep_193pos_pay_y:
                                                drsourceseqackcheck.Delete()
                                            Else
                                                If drsourceseqackcheck("Class_3_Letters") Is DBNull.Value Then
delstep_243c:
                                                Else
delstep_243c2:
                                                    If drsourceseqackcheck("Class_3_Letters") = "CTX" Then
                                                        Dim intsourceseqimporttemp As Integer
                                                        intsourceseqimporttemp = drsourceseqackcheck("fldImportSourceSeq")
                                                        cmdSQLDelete.CommandText = "Delete from tblACHCTX_Detail_Permanent where fldimportsourceseq = " & intsourceseqimporttemp & ""
                                                        cmdSQLDelete.ExecuteNonQuery()
                                                    End If

                                                End If
delstep_178: 'delete the record
delstep_179:
                                                drsourceseqackcheck.Delete()
delstep_180:
                                            End If

                                        Next
delstep_181pos_pay_y:
                                        ' As on the OleDb path, the loop only marked the rows, and
                                        ' this Update sends all the deletes to tblmasterboth.
                                        daRecords.Update(dsRecords, "Table")
delstep_182pp_sql_y:
                                        command2.CommandText = "Select * from tblimportlogbank where importno = " & intimport & ""
delstep_184pp_sql_y:
                                        dsRecords = New DataSet
delstep_187pp_sql_y:
                                        daRecords.SelectCommand = command2 'daRecords is the data adapter
delstep_190pp_sql_y:
                                        daRecords.FillSchema(dsRecords, SchemaType.Source) 'Dsrecords is the dataset
delstep_193pp_sql_y:
                                        daRecords.Fill(dsRecords)
delstep_196pp_sql_y:
                                        cmdbuilder = New SqlCommandBuilder(daRecords)
delstep8_1pp_sql_y:
                                        dsRecords.Tables("table").Rows(0).Delete()
delstep8_3sql_delete_order:
                                        daRecords.Update(dsRecords, "table")

                                End Select
                            Else

                            End If
delstep146_all_imports:
                        Else

                            ' Rule set 2 without transmission deletes all of the import's rows
                            ' with no archive or detail handling, then removes its log entry.
                            If bolimportlog = True Then
delstep3_2_all_imports:
                                Select Case intDatabase
                                    Case 1
delstep4aBRD: 'Import Log

delstep5aBRD:
                                        commandbrd.CommandType = CommandType.Text
delstep6aBRD:
                                        commandbrd.CommandText = "Select sourceseq, importno from tblmasterboth where importno = " & intimport & ""
delstep7aBRD:
                                        dsrecordsbrd = New DataSet
delstep8aBRD:
                                        daRecordsbrd.SelectCommand = commandbrd 'daRecordsbrd is the data adapter
delstep9aBRD:
                                        daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source) 'Dsrecords is the dataset
delstep10aBRD:
                                        daRecordsbrd.Fill(dsrecordsbrd)
delstep11aBRD:
                                        cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)

delstep12aBRD:
                                        ' Marks every loaded row of the import. The Update below
                                        ' sends them as deletes, which works because FillSchema
                                        ' supplied the key the builder needs.
                                        For Each row As DataRow In dsrecordsbrd.Tables("table").Rows
delstep13aBRD:
                                            row.Delete()
delstep14aBRD:
                                        Next
delstep15aBRD:
                                        daRecordsbrd.Update(dsrecordsbrd, "table")
delstep16aBRD:
                                        commandbrd.CommandText = "select * from tblimportlogbank where importno = " & intimport & ""
delstep17aBRD:
                                        dsrecordsbrd = New DataSet
delstep18aBRD:
                                        daRecordsbrd.SelectCommand = commandbrd 'daRecordsbrd is the data adapter
delstep19aBRD:
                                        daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source) 'Dsrecords is the dataset
delstep20aBRD:
                                        daRecordsbrd.Fill(dsrecordsbrd)
delstep21aBRD:
                                        cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
delstep22aBRD:
                                        dsrecordsbrd.Tables("table").Rows(0).Delete()
delstep23aBRD:
                                        daRecordsbrd.Update(dsrecordsbrd, "table")


                                    Case 2
delstep4aSQL: 'Import Log
delstep5aSQL:
                                        command2.CommandType = CommandType.Text
delstep6aSQL:
                                        command2.CommandText = "Select sourceseq, importno from tblmasterboth where importno = " & intimport & ""
delstep7aSQL:
                                        dsRecords = New DataSet
delstep8aSQL:
                                        daRecords.SelectCommand = command2 'daRecords is the data adapter
delstep9aSQL:
                                        daRecords.FillSchema(dsRecords, SchemaType.Source) 'Dsrecords is the dataset
delstep10aSQL:
                                        daRecords.Fill(dsRecords)
delstep11aSQL:
                                        cmdbuilder = New SqlCommandBuilder(daRecords)

delsteps12:
                                        Dim drImportLogSourceseqCheck As DataRow
                                        Dim intrecordcount As Integer
                                        intrecordcount = dsRecords.Tables("Table").Rows.Count
                                        For Each drImportLogSourceseqCheck In dsRecords.Tables("Table").Rows
delstep13aSQL:
                                            drImportLogSourceseqCheck.Delete()
delstep14aSQL:
                                        Next
delstep15aSQL:
                                        daRecords.Update(dsRecords, "table")
delstep16aSQL:
                                        command2.CommandText = "Select * from tblimportlogbank where importno = " & intimport & ""
delstep17aSQL:
                                        dsRecords = New DataSet
delstep18aSQL:
                                        daRecords.SelectCommand = command2 'daRecords is the data adapter
delstep19aSQL:
                                        daRecords.FillSchema(dsRecords, SchemaType.Source) 'Dsrecords is the dataset
delstep20aSQL:
                                        daRecords.Fill(dsRecords)
delstep21aSQL:
                                        cmdbuilder = New SqlCommandBuilder(daRecords)
delstep21aaSQL:
                                        dsRecords.Tables("table").Rows(0).Delete()
delstep22aSQL:
                                        daRecords.Update(dsRecords, "table")
                                End Select
delstep24a:
                            Else

                            End If
                        End If
                End Select

delstep_369:
                ' Last step whenever bolAllowDelete is set: send any pending changes in the main
                ' dataset through its adapter. On the OleDb path the command builder is rebuilt
                ' first, because earlier steps may have replaced the adapter's SelectCommand.
                Select Case intDatabase
                    Case 1
                        Select Case intSystemBRBAFSetting
                            Case 1
delstepbrbafselbrd:
                            Case 2
                                If bolTransmittingwithACHorPosPay = True Then 'do nothing
                                Else

                                End If
                        End Select
                        cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                        daRecordsbrd.Update(dsrecordsbrd.Tables("Table"))
                    Case 2
                        daRecords.Update(dsRecords, "Table")
                End Select
            End If

            ' The layout file is deleted only after the grid delete succeeded. ManageUserRpts then
            ' refreshes the list. A missing file is skipped, and its row has already been removed
            ' from the grid.
            If bolreportdelete And bolUGdelselectedrows Then
                If File.Exists(strrptpath) Then
                    File.Delete(strrptpath)
                    ManageUserRpts(sender, e)
                End If
            End If
delstep_396c:
        Else
            ' Shown when the selection was empty at the outer check. No branch ran.
            MsgBox("No Records Selected")
        End If

delstep119delete2:
        ' Keeps a normal finish from running into the error handler below.
        Exit Sub

ErrorHandler:
        ' Shows the global error text, the procedure name, and the error's description, number and
        ' Erl value, framed by strGloBalerrorstring and strGloBalerrorstringend. Nothing is
        ' retried afterwards.
        MsgBox(strGloBalerrorstring & vbCrLf & "Procedure: " & "PRINEREX.InteropUserControl.btnDelete_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGloBalerrorstringend)
        ' Closes the roles recordset if the error happened while it was open. In every other case
        ' there is nothing to clean up.
        If rsRolesCheck IsNot Nothing AndAlso rsRolesCheck.State <> ObjectStateEnum.adStateClosed Then
            rsRolesCheck.Close()
        End If

    End Sub

End Class
