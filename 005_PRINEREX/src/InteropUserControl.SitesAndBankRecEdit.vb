' Maintains the merchant-number/site lookup table and opens record editing for the bank
' reconciliation grid, all driven from menu items and buttons on the shared user control. The add
' and edit handlers read values through input boxes and check them as numeric. They write to
' tblCreditCardLookup through the connection intDatabase selects: OleDb on cnnhomebrd for 1,
' SqlClient on cnnhome for 2. They then set Combo1 and call cmdRun_Click to reload the grid, and
' may raise CEVEvent with "RerunMerchantSiteLookup" so the host reapplies the lookup to
' transactions. The bank-rec path sets shared fields such as lngEditSourceseq,
' bolUnmatchedfromRecPeriod and bolBPPTransmittedRecord, and only then shows frmEditRecord
' modally, so those values are in place before the form opens.
Imports nsoftware.IPWorksSSH
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Documents.Excel
Imports nsoftware.IPWorks
Imports Infragistics.Win

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

#Region "Site Maintenance"

    ''' <summary>
    ''' Adds one row to tblCreditCardLookup. In the two site views only a site number is asked for
    ''' and the merchant number is stored as 0. In Merchant Numbers view a merchant number is asked
    ''' for first, then the site. Any other Combo1 view returns before any prompt, and any caught
    ''' exception is shown with the global error framing.
    ''' </summary>
    Private Sub AddSiteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddSiteToolStripMenuItem.Click
23818:
        Try
23820:      Dim strMerchantNumber$
23822:      Dim lngMerchantNumber&
23824:      Dim strSiteNumber$
23826:      Dim lngSiteNumber&
23828:      Dim bolEntryTypeMerchantNumber As Boolean
            'Validate display table type
23830:      Select Case Combo1.Text
                ' Both site views store a site with no merchant number, and after the insert the
                ' grid reloads as Site Listing even if Site Information was showing.
                Case Is = "Site Information", "Site Listing"
23832:              bolEntryTypeMerchantNumber = False
23834:
                ' Only this view leads to the later question about rerunning the merchant/site
                ' lookup on existing transactions.
                Case Is = "Merchant Numbers"
23836:              bolEntryTypeMerchantNumber = True
23838:
                ' Any other view leaves the lookup table untouched and shows nothing.
                Case Else
23840:              Exit Sub
            End Select

23844:      If bolEntryTypeMerchantNumber = False Then
23846:          lngMerchantNumber = 0
23848:
            Else
23850:          strMerchantNumber = InputBox("Enter the Merchant Number", "Add Merchant Number", "")
23852:          If IsNumeric(strMerchantNumber) = True Then
23854:              lngMerchantNumber = CLng(strMerchantNumber)
23856:
                Else
23858:              MessageBox.Show("Please only enter numeric merchant number values", "Numeric Only")
23860:              Exit Sub
                End If
23864:
            End If
23866:      strSiteNumber = InputBox("Enter the site number", "Site number")
23868:      If IsNumeric(strSiteNumber) Then
23870:          lngSiteNumber = CLng(strSiteNumber)
23872:
            Else
23874:          MessageBox.Show("Please only enter in numeric site numbers", "Numeric Only")
23876:          Exit Sub
            End If

            'Insert new account
23880:      Select Case intDatabase
                ' The CLng round trip normalises what was typed: " 0042" passes IsNumeric and is
                ' stored as '42', and "12.6" is rounded to 13 before insertion. Both values go in
                ' as quoted text, so a site-only entry for site 5 gives VALUES ('0', '5').
                Case Is = 1
23882:              Dim adocmdChart As New OleDb.OleDbCommand
23884:              adocmdChart.Connection = cnnhomebrd
23886:              adocmdChart.CommandText = "Insert into tblCreditCardLookup (fldMerchantnumber, fldsite) VALUES ('" & CStr(lngMerchantNumber) & "', '" & CStr(lngSiteNumber) & "')"
23888:              adocmdChart.ExecuteNonQuery()
23890:              If bolEntryTypeMerchantNumber = False Then
23892:                  Combo1.Text = "Site Listing"
23894:                  cmdRun_Click(sender, e)
23896:
                    Else
23898:                  Combo1.Text = "Merchant Numbers"
23900:                  cmdRun_Click(sender, e)
23902:
                    End If
23904:
                ' Same insert text through SqlClient on cnnhome. If intDatabase is neither 1 nor
                ' 2, nothing is written and the grid is not reloaded, but in Merchant Numbers view
                ' the rerun question below is still asked.
                Case Is = 2
23906:              Dim sqlcmdChart As New SqlClient.SqlCommand
23908:              sqlcmdChart.Connection = cnnhome
23910:              sqlcmdChart.CommandText = "Insert into tblCreditCardLookup (fldMerchantnumber, fldsite) VALUES ('" & CStr(lngMerchantNumber) & "', '" & CStr(lngSiteNumber) & "')"
23912:              sqlcmdChart.ExecuteNonQuery()
23914:              If bolEntryTypeMerchantNumber = False Then
23916:                  Combo1.Text = "Site Listing"
23918:                  cmdRun_Click(sender, e)
23920:
                    Else
23922:                  Combo1.Text = "Merchant Numbers"
23924:                  cmdRun_Click(sender, e)
23926:
                    End If
23928:
            End Select


            'Ask to update transactions
23930:      If bolEntryTypeMerchantNumber = False Then
23932:
            Else
23934:          Dim answer As New DialogResult
23936:          answer = MessageBox.Show("Would you like to update your existing credit card transactions with the new merchant number/site information?" & vbCrLf & vbCrLf & "Tip: If you are adding multiple merchant numbers, the update is cumulative and you only need to click 'Yes' after the last one.", "Update transactions with new info?", MessageBoxButtons.YesNo)
23938:          If answer = Windows.Forms.DialogResult.Yes Then
23940:              RaiseEvent CEVEvent(0, "RerunMerchantSiteLookup", "")
23942:
                Else
23944:
                End If
23946:
            End If
23948:
        Catch ex As Exception
23950:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.AddSiteToolStripMenuItem_Click " & vbNewLine & Err.Description _
                           & vbNewLine & "Error Number: " & CStr(Err.Number) _
                           & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
23952:
        End Try
    End Sub

    ''' <summary>
    ''' Changes the merchant number and site of exactly one selected grid row, found by its
    ''' sourceseq value, with both prompts pre-filled from the row's current fldmerchantnumber and
    ''' fldsite cells. Whatever view was active, a successful update reloads into Merchant Numbers
    ''' view and then always offers the transaction rerun.
    ''' </summary>
    Private Sub EditSiteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditSiteToolStripMenuItem.Click
23954:
        ' Zero and several selected rows both end the edit, with the same message, before any cell
        ' is read.
        Try
23956:      Dim lngmerchantNumber&
23958:      Dim lngSiteNumber&
23960:      Dim strmerchantnumber$
23962:      Dim strsiteNumber$
23964:
23966:
23968:
23970:      If UltraGrid1.Selected.Rows.Count = 0 Then
23972:          MessageBox.Show("Please only select one row to edit", "Only select one row")
23974:          Exit Sub
            ElseIf UltraGrid1.Selected.Rows.Count > 1 Then
23978:          MessageBox.Show("Please only select one row to edit", "Only select one row")
23980:          Exit Sub
            End If

23984:      Dim strmerchantnumberold$ = CStr(UltraGrid1.Selected.Rows(0).Cells("fldmerchantnumber").Value)
23986:      Dim strsitenumberold$ = CStr(UltraGrid1.Selected.Rows(0).Cells("fldsite").Value)
23988:      Dim SourceSeq& = CLng(UltraGrid1.Selected.Rows(0).Cells("sourceseq").Value)
23990:

            'Edit merchant Site
23992:      strmerchantnumber = InputBox("Enter the Merchant Number", "Add Merchant Number", strmerchantnumberold)
23994:      If IsNumeric(strmerchantnumber) = True Then
23996:          lngmerchantNumber = CLng(strmerchantnumber)
23998:
            Else
24000:          MessageBox.Show("Please only enter numeric merchant number values", "Numeric Only")
24002:          Exit Sub
            End If
24006:      strsiteNumber = InputBox("Enter the site number", "Site number", strsitenumberold)
24008:      If IsNumeric(strsiteNumber) Then
24010:          lngSiteNumber = CLng(strsiteNumber)
24012:
            Else
24014:          MessageBox.Show("Please only enter in numeric site numbers", "Numeric Only")
24016:          Exit Sub
            End If


            'Update account
24020:      Select Case intDatabase
                ' Unlike the insert, the update writes numbers unquoted. For example, merchant
                ' 1234, site 5 and sourceseq 77 give set fldmerchantnumber = 1234, fldsite = 5
                ' WHERE sourceseq = 77.
                Case Is = 1
24022:              Dim adocmdChart As New OleDb.OleDbCommand
24024:              adocmdChart.Connection = cnnhomebrd
24026:              adocmdChart.CommandText = "Update tblCreditCardLookup set fldmerchantnumber = " & CStr(lngmerchantNumber) & ", fldsite = " & CStr(lngSiteNumber) & " WHERE sourceseq = " & CStr(SourceSeq) & ""
24028:              adocmdChart.ExecuteNonQuery()
24030:              Combo1.Text = "Merchant Numbers"
24032:              cmdRun_Click(sender, e)
24034:
                ' Same update through SqlClient on cnnhome. Any other intDatabase value skips both
                ' the write and the reload, yet the rerun question still follows.
                Case Is = 2
24036:              Dim sqlcmdChart As New SqlClient.SqlCommand
24038:              sqlcmdChart.Connection = cnnhome
24040:              sqlcmdChart.CommandText = "Update tblCreditCardLookup set fldmerchantnumber = " & CStr(lngmerchantNumber) & ", fldsite = " & CStr(lngSiteNumber) & " WHERE sourceseq = " & CStr(SourceSeq) & ""
24042:              sqlcmdChart.ExecuteNonQuery()
24044:              Combo1.Text = "Merchant Numbers"
24046:              cmdRun_Click(sender, e)
24048:
            End Select

            'Ask to update transactions
24050:      Dim answer As New DialogResult
24052:      answer = MessageBox.Show("Would you like to update your existing credit card transactions with the new merchant number/site information?" & vbCrLf & vbCrLf & "Tip: If you are adding multiple merchant numbers, the update is cumulative and you only need to click 'Yes' after the last one.", "Update transactions with new info?", MessageBoxButtons.YesNo)
24054:      If answer = Windows.Forms.DialogResult.Yes Then
24056:          RaiseEvent CEVEvent(0, "RerunMerchantSiteLookup", "")
24058:
            Else
24060:
            End If
24062:
        Catch ex As Exception
24064:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.EditSiteToolStripMenuItem_Click " & vbNewLine & Err.Description _
                           & vbNewLine & "Error Number: " & CStr(Err.Number) _
                           & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
24066:
        End Try
    End Sub

    ''' <summary>
    ''' Gives summaries of currency-formatted columns a currency display. When the source column's
    ''' Format is "c", DisplayFormat becomes {0:c}, so a total of 1234.5 shows as $1,234.50 under an
    ''' en-US culture instead of as a plain number.
    ''' </summary>
    Private Sub UltraGrid1_SummaryValueChanged(sender As System.Object, e As Infragistics.Win.UltraWinGrid.SummaryValueChangedEventArgs) Handles UltraGrid1.SummaryValueChanged
24068:
        ' Summaries of columns with any other format keep whatever DisplayFormat they already had.
        Try
24070:      If e.SummaryValue.SummarySettings.SourceColumn.Format = "c" Then
24072:          e.SummaryValue.SummarySettings.DisplayFormat = "{0:c}"
24074:
            Else
24076:
            End If
24078:
        Catch ex As Exception
24080:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.UltraGrid1_SummaryValueChanged " & vbNewLine & Err.Description _
                           & vbNewLine & "Error Number: " & CStr(Err.Number) _
                           & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
24082:
        End Try
    End Sub

    ''' <summary>
    ''' Works in two stages. When rsttblPersistent's CustomCode is 245, the Accounts and Users views
    ''' are edited inline through input boxes and saved straight back through daRecords.
    ''' Users-Accounts does nothing, and any other view under that code falls through to the general
    ''' path. The general path checks the selection, applies the lock rules chosen by
    ''' intSystemBRBAFSetting, stores the row's sourceseq in lngEditSourceseq, opens frmEditRecord
    ''' modally and reloads the grid once the form closes.
    ''' </summary>
    Private Sub BankRecEditToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BankRecEditToolStripMenuItem.Click
24084:
        Try
24086:      If rsttblPersistent.Fields("CustomCode").Value = 245 Then

24088:          If UltraGrid1.Selected.Rows.Count = 0 Then
24090:              MessageBox.Show("Please select a record to edit", "No records selected")
24092:              Exit Sub
                ElseIf UltraGrid1.Selected.Rows.Count > 1 Then
24096:              MessageBox.Show("Please select only one record to edit", "More than one record selected")
24098:              Exit Sub
                End If

24102:          Select Case Combo1.Text
                    ' Account and ABA prompts are pre-filled from the selected row. A blank
                    ' answer, which is also what Cancel returns, aborts with no change and no
                    ' message.
                    Case Is = "Accounts"
24104:
24106:                  Dim stroldAccount$ = CStr(UltraGrid1.Selected.Rows(0).Cells("fldAccount").Value)
                        Dim strAccount$
                        strAccount = InputBox("Edit the Account number", "Account Number", stroldAccount)
24108:                  If Len(strAccount) < 1 Then
24110:                      Exit Sub
                        End If
24114:                  If Not IsNumeric(strAccount) Then
24118:                      MessageBox.Show("Please only enter numerics for the Account Number", "Invalid Account Number")
24120:                      Exit Sub
                        End If

24124:
24126:
24128:                  Dim stroldABA$ = CStr(UltraGrid1.Selected.Rows(0).Cells("fldABA").Value)
                        ' Validation here is IsNumeric only, and the typed text rather than a
                        ' converted number is written to the cell. A value such as 1e3 therefore
                        ' passes and is stored exactly as entered.
                        Dim strABA$
                        ' The order of the save steps matters. The cells are set first, UpdateData
                        ' then commits the grid's pending edits to dsRecords, and only after that
                        ' does daRecords.Update write the data set. Calling Update first would
                        ' save the data set before the new values reach it.
                        strABA = InputBox("Edit the ABA Number", "ABA Number", stroldABA)
24130:                  If Len(strABA) < 1 Then
24132:                      Exit Sub
                        End If
24136:                  If Not IsNumeric(strABA) Then
24140:                      MessageBox.Show("Please only enter numerics for the ABA number", "Invalid ABA Number")
24142:                      Exit Sub
                        End If

                        'Update.
24146:
24148:                  UltraGrid1.Selected.Rows(0).Cells("fldAccount").Value = strAccount
24150:                  UltraGrid1.Selected.Rows(0).Cells("fldABA").Value = strABA
24152:                  UltraGrid1.UpdateData()
24154:                  daRecords.Update(dsRecords)
24156:                  Exit Sub
                    ' Name and email only have to be non-blank. No format check is made before
                    ' they are written to the cells and saved through the same UpdateData and
                    ' daRecords.Update sequence.
                    Case Is = "Users"
24160:
24162:                  Dim stroldUser$ = CStr(UltraGrid1.Selected.Rows(0).Cells("fldUser").Value)
                        Dim strUser$
                        strUser = InputBox("Edit the User Name (First and Last)", "Edit User Name", stroldUser)
24164:                  If Len(strUser) < 1 Then
24166:                      Exit Sub
                        End If

24170:
24172:                  Dim stroldEmail$ = CStr(UltraGrid1.Selected.Rows(0).Cells("fldEmailAddress").Value)
                        Dim strEmail$
                        strEmail = InputBox("Edit the Email Address", "Edit Email Address", stroldEmail)
24174:                  If Len(strEmail) < 1 Then
24176:                      Exit Sub
                        End If

                        'Update.
24180:                  UltraGrid1.Selected.Rows(0).Cells("fldUser").Value = strUser
24182:                  UltraGrid1.Selected.Rows(0).Cells("fldEmailAddress").Value = strEmail
24184:                  UltraGrid1.UpdateData()
24186:                  daRecords.Update(dsRecords)
24188:                  Exit Sub
                    ' Users-Accounts cannot be edited under this code: the handler returns without
                    ' opening any editor.
                    Case Is = "Users-Accounts"
24192:                  Exit Sub
                End Select
            End If

24196:      Dim cmdTransNumberSQLCheck As New SqlClient.SqlCommand
24198:      Dim cmdTransNumberOLDCheck As New OleDb.OleDbCommand
24200:      Dim lngPeriodNumber&

24202:      If UltraGrid1.Selected.Rows.Count > 1 Then
24204:          MessageBox.Show("Please only select one row to edit", "Only Select One Row")
24206:          Exit Sub
            End If

            ' The more-than-one check above has already run, so this Select only has to catch an
            ' empty selection.
            Select Case UltraGrid1.Selected.Rows.Count
                Case Is = 0
24210:              MessageBox.Show("Please select a row to edit", "Select a Row")
24212:              Exit Sub
            End Select

            'Check if period record is at/below MaxPeriod
24216:      Select Case intSystemBRBAFSetting
                ' Setting 1 refuses matched rows, meaning any Audit value other than 0. Otherwise
                ' it fetches the highest reconciled period into lngMaxperiodEditCheck, which is
                ' reset to 0 first so that when MAX returns NULL every period counts as open.
                ' Example: with periods reconciled up to 12, a row in period 12 sets
                ' bolUnmatchedfromRecPeriod to True and a row in period 13 sets it to False.
                Case Is = 1
24218:              If UltraGrid1.Selected.Rows(0).Cells("Audit").Value <> 0 Then
24220:                  MessageBox.Show("Records that have been matched cannot be edited.", "Matched Record Selected")
24222:                  Exit Sub
                    End If

24226:              lngMaxperiodEditCheck = 0
24228:              lngPeriodNumber = CLng(UltraGrid1.Selected.Rows(0).Cells("Period").Value)
24230:              Select Case intDatabase
                        ' The OleDb query compares Reconciled with True, while the SqlClient query
                        ' compares it with 1. In both cases the scalar is run once for the DBNull
                        ' test and again for the conversion.
                        Case Is = 1
24232:                      cmdTransNumberOLDCheck.Connection = cnnhomebrd
24234:                      cmdTransNumberOLDCheck.CommandText = "Select MAX(Period) as MaxPeriod from tblPeriods WHERE Reconciled = True"
24236:                      If cmdTransNumberOLDCheck.ExecuteScalar Is DBNull.Value Then
24238:                          'do nothing
                            Else
24240:                          lngMaxperiodEditCheck = CLng(cmdTransNumberOLDCheck.ExecuteScalar)
24242:
                            End If
24244:
                        ' If intDatabase is neither 1 nor 2, lngMaxperiodEditCheck stays 0, so
                        ' only a period of 0 or below is treated as reconciled.
                        Case Is = 2
24246:                      cmdTransNumberSQLCheck.Connection = cnnhome
24248:                      cmdTransNumberSQLCheck.CommandText = "Select MAX(Period) as MaxPeriod from tblPeriods WHERE Reconciled = 1"
24250:                      If cmdTransNumberSQLCheck.ExecuteScalar Is DBNull.Value Then
24252:                          'do nothing
                            Else
24254:                          lngMaxperiodEditCheck = CLng(cmdTransNumberSQLCheck.ExecuteScalar)
24256:
                            End If
24258:
                    End Select

24260:              If lngMaxperiodEditCheck >= lngPeriodNumber Then
24262:                  bolUnmatchedfromRecPeriod = True
24264:
                    Else
24266:                  bolUnmatchedfromRecPeriod = False
24268:
                    End If
24270:
                ' Setting 2 refuses the edit silently while bolTransmittingwithACHorPosPay is
                ' True. Otherwise a pospaylog of 1 or more marks the row as transmitted: 0 gives
                ' False and 2 gives True. Any other setting value skips both checks and leaves the
                ' shared flags as they were.
                Case Is = 2
24272:              If bolTransmittingwithACHorPosPay = False Then
24274:                  If UltraGrid1.Selected.Rows(0).Cells("pospaylog").Value >= 1 Then
24276:                      bolBPPTransmittedRecord = True
24278:
                        Else
24280:                      bolBPPTransmittedRecord = False
24282:
                        End If
24284:
                    Else
24286:                  Exit Sub
                    End If
24290:
            End Select

24292:      lngEditSourceseq = CLng(UltraGrid1.Selected.Rows(0).Cells("sourceseq").Value)

24294:      Dim frmEditBankRec As New frmEditRecord
24296:      frmEditBankRec.ShowDialog()

            'Reload
24298:      cmdRun_Click(sender, e)
24300:
24302:
        Catch ex As Exception
24304:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.BankRecEditToolStripMenuItem_Click " & vbNewLine & Err.Description _
                           & vbNewLine & "Error Number: " & CStr(Err.Number) _
                           & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
24306:
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same bank-rec edit handler, passing this button's sender and event arguments
    ''' through. The inner handler catches its own errors, so this outer catch only sees failures in
    ''' the call itself.
    ''' </summary>
    Private Sub btnEditold_Click(sender As Object, e As EventArgs) Handles btnEditold.Click
24308:
        Try
24310:      BankRecEditToolStripMenuItem_Click(sender, e)
24312:
        Catch ex As Exception
24314:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.btnEditold_Click " & vbNewLine & Err.Description _
                           & vbNewLine & "Error Number: " & CStr(Err.Number) _
                           & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
24316:
        End Try
    End Sub


#End Region

#Region "Stored Procedure Upgrade"

    Private Sub btnUpgradeStoredProcedures_Click(sender As Object, e As EventArgs) Handles btnUpgradeStoredProcedures.Click
    End Sub

#End Region

End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
