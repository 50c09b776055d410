' When the report chosen in Combo1 changes, this handler sets up the rest of the report screen to
' match. When intSystemBRBAFSetting is 1 it first rebuilds Combo2's period list for some reports;
' in every branch "Quick Find" opens frmQuickFind and, if bolranquickfind is True once the dialog
' closes, runs the search at once through cmdRun_Click. For any other choice it then clears
' UltraGrid1, resets bolRanReport and turns Combo2 and the two date editors on or off by report
' name. Quick Find passes its state through shared fields rather than parameters, so it relies on
' frmQuickFind and cmdRun_Click reading and writing the same variables.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.InteropFormTools
Imports Infragistics.Win.UltraWinGrid

Partial Public Class InteropUserControl

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The numeric labels before each statement are what Erl() reports in the error message, so a
    ''' new statement without a label is reported under the last label passed before it.
    ''' </summary>
    Private Sub Combo1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo1.SelectedIndexChanged
10978:
        Try
10980:
            ' Only this branch rebuilds Combo2's items; in the other two branches Combo2 keeps
            ' whatever list it already had, and only Quick Find gets special handling.
            If intSystemBRBAFSetting = 1 Then
10982:
                Select Case Combo1.Text
                    Case "Quick Find"
10984:
                        ' The dialog keeps its default width here, while the other two branches
                        ' widen it to 550.
                        Dim frm As New frmQuickFind
10986:
                        frm.ShowDialog()
                        frm.Dispose()
10988:
                        ' bolranquickfind is read only after ShowDialog returns, so the dialog
                        ' must have set it before closing for the search to run.
                        If bolranquickfind = True Then
10990:
                            ' The four Quick Find values are joined as text with no separator; for
                            ' example, values 1, 0, 1 and 0 give "1010".
                            strquickfindsptocall = CStr(intcheckqf) & CStr(intamountqf) & CStr(intdescriptionqf) & CStr(inttext1qf)

10992:
                            ' The period and date inputs are disabled because the Quick Find
                            ' result is not limited by them.
                            Me.Combo2.Enabled = False
10994:
                            Me.UltraDateTimeEditorFrom.Enabled = False
10996:
                            Me.UltraDateTimeEditorTo.Enabled = False


10998:
                            ' The same sender and e are passed on, so the report runs as if the
                            ' Run button had been clicked.
                            cmdRun_Click(sender, e)

11000:
                            ' Cleared so the next Quick Find starts unset and a cancelled dialog
                            ' cannot rerun the previous search.
                            bolranquickfind = False
11002:
                            ' Leaving here skips the grid reset below, so the rows cmdRun_Click
                            ' just loaded stay on screen.
                            Exit Sub
                        Else
11006:
                            ' A cancelled Quick Find puts the report box back to its prompt and
                            ' leaves without touching the grid or the inputs.
                            Combo1.Text = "Select a Report"
11008:
                            Exit Sub
                        End If
                    Case "Matched Only"
11014:
                        ' Cleared first so repeated selections do not stack duplicate entries in
                        ' the list.
                        Combo2.Items.Clear()

11016:
                        With Combo2
11018:
                            .Items.Add("Current Period Ending")
11020:
                            .Items.Add("Prior Period Ending")
11022:
                            .Items.Add("2 Periods Prior Ending")
11024:
                            .Items.Add("3 Periods Prior Ending")
11026:
                            .Items.Add("All Periods")
11028:
                            ' "Matched Only" starts three periods back and has no "<Select date
                            ' below>" entry.
                            .SelectedItem = "3 Periods Prior Ending"
11030:
                        End With
11032:
                    ' These three reports share a shorter list than the default one, which adds
                    ' "<Select date below>" as the starting choice.
                    Case "Unmatched Items (period sensitive)", "Unmatched without OS Checks", "Outstanding Checks"
11034:
                        Combo2.Items.Clear()

11036:
                        With Combo2

11038:
                            .Items.Add("Current Period Ending")
11040:
                            .Items.Add("Prior Period Ending")
11042:
                            .Items.Add("2 Periods Prior Ending")
11044:
                            .Items.Add("3 Periods Prior Ending")
11046:
                            .Items.Add("All Periods")
11048:
                            .Items.Add("<Select date below>")
11050:
                            .SelectedItem = "<Select date below>"
11052:
                        End With
11054:
                    ' Every report not named above gets the full list, including month, year and
                    ' user-defined ranges.
                    Case Else
11056:
                        With Combo2
11058:
                            .Items.Clear()

11060:
                            .Items.Add("<Select date below>")
11062:
                            .Items.Add("Last Month")
11064:
                            .Items.Add("Last 3 Months")
11066:
                            .Items.Add("Last 6 Months")
11068:
                            .Items.Add("Current Period Ending")
11070:
                            .Items.Add("Prior Period Ending")
11072:
                            .Items.Add("2 Periods Prior Ending")
11074:
                            .Items.Add("3 Periods Prior Ending")
11076:
                            .Items.Add("Last Year")
11078:
                            .Items.Add("User Defined Date Range")
11080:
                            .Items.Add("All Periods")
11082:
                            .SelectedItem = "<Select date below>"
11084:
                        End With
11086:
                End Select
            Else
11088:
                ' With bolTransmittingwithACHorPosPay False the next block does the same thing, so
                ' Quick Find behaves alike in both sub-branches and only the first branch differs.
                If bolTransmittingwithACHorPosPay = True Then
11090:
                    Select Case Combo1.Text
                        Case "Quick Find"
11092:
                            Dim frmqf As New frmQuickFind
11094:
                            ' The dialog is widened to 550 in this branch and the next.
                            frmqf.Width = 550

11096:
                            frmqf.ShowDialog()
                            frmqf.Dispose()
11098:
                            If bolranquickfind = True Then
11100:
                                strquickfindsptocall = CStr(intcheckqf) & CStr(intamountqf) & CStr(intdescriptionqf) & CStr(inttext1qf)

11102:
                                Me.Combo2.Enabled = False
11104:
                                Me.UltraDateTimeEditorFrom.Enabled = False
11106:
                                Me.UltraDateTimeEditorTo.Enabled = False


11108:
                                cmdRun_Click(sender, e)

11110:
                                bolranquickfind = False
11112:
                                Exit Sub
                            Else
11116:
                                Combo1.Text = "Select a Report"
11118:
                                Exit Sub
                            End If
                        ' Other reports leave Combo2's current items as they are.
                        Case Else

                    End Select

                Else


11124:
                    Select Case Combo1.Text
                        Case "Quick Find"
11126:
                            Dim frmqf As New frmQuickFind
11128:
                            frmqf.Width = 550
11130:
                            frmqf.ShowDialog()
                            frmqf.Dispose()

11132:
                            If bolranquickfind = True Then
11134:
                                strquickfindsptocall = CStr(intcheckqf) & CStr(intamountqf) & CStr(intdescriptionqf) & CStr(inttext1qf)

11136:
                                Me.Combo2.Enabled = False
11138:
                                Me.UltraDateTimeEditorFrom.Enabled = False
11140:
                                Me.UltraDateTimeEditorTo.Enabled = False


11142:
                                cmdRun_Click(sender, e)

11144:
                                bolranquickfind = False
11146:
                                Exit Sub
                            Else
11150:
                                Combo1.Text = "Select a Report"
11152:
                                Exit Sub
                            End If
                        Case Else

                    End Select

11158:
                End If


11160:
            End If


11162:
            ' Detaching the data source empties the grid so results from the previous report are
            ' not shown under the new one.
            UltraGrid1.DataSource = Nothing
11164:
            ' Set for every selection that reaches this point, so the later cases that repeat it,
            ' and those that skip it, all end with bolRanReport False.
            bolRanReport = False

11166:
            ' Each case only sets which inputs can be used; a report name not listed falls to Case
            ' Else and gets all three inputs enabled.
            Select Case Combo1.Text
                Case "Site Reconciliation Details", "Store Cash Rec. Details", "AP Operating Details", "Site Reconciliation",
                         "Store Cash Rec.", "AP Operating", "Ending Balances by Site", "Ending Balances by Site Details",
                         "Ending Balances by Period"
11168:
                    bolRanReport = False
11170:
                    Combo2.Enabled = False
11172:
                    UltraDateTimeEditorFrom.Enabled = False
11174:
                    UltraDateTimeEditorTo.Enabled = False
11176:
                ' Like the summary reports above, logs ignore both the period list and the date
                ' range.
                Case "Import Logs"
11178:
                    bolRanReport = False
11180:
                    UltraDateTimeEditorFrom.Enabled = False
11182:
                    UltraDateTimeEditorTo.Enabled = False
11184:
                    Combo2.Enabled = False
11186:
                Case "Transmittal Log"
11188:
                    bolRanReport = False
11190:
                    UltraDateTimeEditorFrom.Enabled = False
11192:
                    UltraDateTimeEditorTo.Enabled = False
11194:
                    Combo2.Enabled = False
11196:
                Case "Customers, Employees, and Vendors"
11198:
                    bolRanReport = False
11200:
                    UltraDateTimeEditorFrom.Enabled = False
11202:
                    UltraDateTimeEditorTo.Enabled = False
11204:
                    Combo2.Enabled = False
11206:
                Case "Periods", "Unmark a Period as Reconciled", "Unmark Reconciled Periods"
11208:
                    bolRanReport = False
11210:
                    UltraDateTimeEditorFrom.Enabled = False
11212:
                    UltraDateTimeEditorTo.Enabled = False
11214:
                    Combo2.Enabled = False
11216:
                ' This report lands in Case Else anyway if left out, and enables all three inputs
                ' the same way.
                Case "Unmatched without OS Checks"
11218:
                    bolRanReport = False
11220:
                    UltraDateTimeEditorFrom.Enabled = True
11222:
                    UltraDateTimeEditorTo.Enabled = True
11224:
                    Combo2.Enabled = True
11226:
                ' From here on the cases do not set bolRanReport again and rely on the reset
                ' above.
                Case "Multiple Origination Accounts", "Corp Accts (Transfers Only)"
11228:
                    Combo2.Enabled = False
11230:
                    UltraDateTimeEditorFrom.Enabled = False
11232:
                    UltraDateTimeEditorTo.Enabled = False
11234:
                Case "Tax Forms (TXP)", "TXP - Government Agencies"
11236:
                    Combo2.Enabled = False
11238:
                    UltraDateTimeEditorFrom.Enabled = False
11240:
                    UltraDateTimeEditorTo.Enabled = False
11242:
                Case "Custom Menus"
11244:
                    Combo2.Enabled = False
11246:
                    UltraDateTimeEditorFrom.Enabled = False
11248:
                    UltraDateTimeEditorTo.Enabled = False
11250:
                ' "Reserve" selects the current period, disables the two dates, and leaves
                ' Combo2's enabled state unchanged.
                Case "Reserve"
11252:
                    Combo2.SelectedItem = "Current Period Ending"
11254:
                    UltraDateTimeEditorFrom.Enabled = False
11256:
                    UltraDateTimeEditorTo.Enabled = False
11258:
                ' Only the selected period changes; all three inputs keep their previous enabled
                ' state.
                Case "Matched - Out of Balance"
11260:
                    Combo2.SelectedItem = "All Periods"
11262:
                Case "Unmatched Items thru current", "Conditional Matches to Review", "Conditional Matches Accepted"
11264:
                    Combo2.Enabled = False
11266:
                    UltraDateTimeEditorFrom.Enabled = False
11268:
                    UltraDateTimeEditorTo.Enabled = False
11270:
                ' Statement reports are fixed to the current period, and Combo2 is then locked so
                ' the user cannot change it.
                Case "Bank Statement Detail", "Bank Statement Summary", "GL Statement Detail", "GL Statement Summary"
11272:
                    Combo2.SelectedItem = "Current Period Ending"
11274:
                    Combo2.Enabled = False
11276:
                    UltraDateTimeEditorFrom.Enabled = False
11278:
                    UltraDateTimeEditorTo.Enabled = False
11280:
                ' ABA, merchant and site listings are forced to all periods and then locked.
                Case "ABA Numbers (by ABA Number)", "ABA Numbers (by Date)", "ABA Numbers (by Bank Name)"
11282:
                    Combo2.SelectedItem = "All Periods"
11284:
                    Combo2.Enabled = False
11286:
                    UltraDateTimeEditorFrom.Enabled = False
11288:
                    UltraDateTimeEditorTo.Enabled = False
11290:
                Case "Merchant Numbers"
11292:
                    Combo2.SelectedItem = "All Periods"
11294:
                    Combo2.Enabled = False
11296:
                    UltraDateTimeEditorFrom.Enabled = False
11298:
                    UltraDateTimeEditorTo.Enabled = False
11300:
                Case "Missing Merchant Numbers", "Records By Site", "Site Listing", "Site Information"
11302:
                    Combo2.SelectedItem = "All Periods"
11304:
                    Combo2.Enabled = False
11306:
                    UltraDateTimeEditorFrom.Enabled = False
11308:
                    UltraDateTimeEditorTo.Enabled = False
11310:
                ' This case picks "Last Month" yet leaves all three inputs open, so the user can
                ' still change the period or dates before running.
                Case "Lookup Records by Site"
11312:
                    Combo2.SelectedItem = "Last Month"
11314:
                    Combo2.Enabled = True
11316:
                    UltraDateTimeEditorFrom.Enabled = True
11318:
                    UltraDateTimeEditorTo.Enabled = True
11320:
                ' Profile and directory reports from here to the end of the list use no period or
                ' dates, so all three inputs are turned off.
                Case "All Profiles", "Profile Audit Trail", "Detail Results - Profiles"
11322:
                    Combo2.Enabled = False
11324:
                    UltraDateTimeEditorFrom.Enabled = False
11326:
                    UltraDateTimeEditorTo.Enabled = False
11328:
                Case "Employees"
11330:
                    Combo2.Enabled = False
11332:
                    UltraDateTimeEditorFrom.Enabled = False
11334:
                    UltraDateTimeEditorTo.Enabled = False
11336:
                Case "Customers"
11338:
                    Combo2.Enabled = False
11340:
                    UltraDateTimeEditorFrom.Enabled = False
11342:
                    UltraDateTimeEditorTo.Enabled = False
11344:
                Case "Vendors"
11346:
                    Combo2.Enabled = False
11348:
                    UltraDateTimeEditorFrom.Enabled = False
11350:
                    UltraDateTimeEditorTo.Enabled = False
11352:
                Case "Internal"
11354:
                    Combo2.Enabled = False
11356:
                    UltraDateTimeEditorFrom.Enabled = False
11358:
                    UltraDateTimeEditorTo.Enabled = False
11360:
                Case "Recurring & Pre-note Transactions"
11362:
                    Combo2.Enabled = False
11364:
                    UltraDateTimeEditorFrom.Enabled = False
11366:
                    UltraDateTimeEditorTo.Enabled = False
11368:
                Case "Profiles – Information Missing"
11370:
                    Combo2.Enabled = False
11372:
                    UltraDateTimeEditorFrom.Enabled = False
11374:
                    UltraDateTimeEditorTo.Enabled = False
11376:
                ' All three fields are turned on, so a period or dates can be set after a Quick Find.
                Case "Unmatched Items (period sensitive)"
11378:
                    ' Combo2 is enabled along with the dates, so a period can be chosen after a
                    ' Quick Find has disabled these inputs.
                    UltraDateTimeEditorFrom.Enabled = True
11380:
                    UltraDateTimeEditorTo.Enabled = True
                    Combo2.Enabled = True
11382:
                ' Any report not named in this list, including ones added to Combo1 later, gets
                ' all three inputs enabled by default.
                Case Else
11384:
                    bolRanReport = False
11386:
                    UltraDateTimeEditorFrom.Enabled = True
11388:
                    UltraDateTimeEditorTo.Enabled = True
11390:
                    Combo2.Enabled = True
11392:
            End Select
11394:

        Catch ex As Exception
11396:
            ' Err.Description, Err.Number and Erl() are filled in when the exception is caught, so
            ' the message shows the error and the last numeric label reached before it.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
                   "PRINEREX.InteropUserControl.Combo1_SelectedIndexChanged " & vbCrLf & _
                   Err.Description & vbCrLf & _
                   "Error Number: " & Err.Number & vbCrLf & _
                   "Line #: " & Erl() & vbCrLf & _
                   strGlobalErrorStringEnd)
11398:
        End Try

    End Sub

End Class
