Imports ADODB
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports PRINEREX.Module1
Imports PRINEREX.modReconcile
Partial Public Class frmMatchingOptions
    Inherits System.Windows.Forms.Form

    Public Event frmMatchingOptions As frmMatchingOptionseventhandler


#Region "Category Rules.  NEW AS OF 3/31/11"

    ''' <summary>
    ''' Reloads the category list grid from TBLCREDITCARDTYPES, showing only rows with RECORDTYPE
    ''' above 9. intDatabase 1 uses the OleDb objects and 2 uses the SqlClient objects. Any other
    ''' value leaves the grid bound to the emptied DataSet.
    ''' </summary>
    Sub LoadbankCCGridCatList()
        'This sub needs to run 1X (irrespective of database), because unlike indivual banks, all DBs share the same vendor table.
        Const strThisSub As String = "PRINEREX.frmMatchingOptions.LoadbankCCGrid "
        On Error GoTo ErrorTrap
        ' Clear first so that a second load does not add the same rows to the DataSet twice.
        dsCLBankCat.Clear()
        Select Case intDatabase
            Case 1 'BRD
                cmdCLBankCatBRD.CommandText = "SELECT sourceseq, CardName, RecordType, fldCCTText1 FROM TBLCREDITCARDTYPES WHERE RECORDTYPE > 9 ORDER BY CardName"
                cmdCLBankCatBRD.Connection = cnnhomebrd
                daCLBankCatBRD.SelectCommand = cmdCLBankCatBRD
                daCLBankCatBRD.Fill(dsCLBankCat)
                ' The command builder is made from the adapter after its SelectCommand is set,
                ' because it builds the insert, update and delete commands from that select.
                cmdCLBuilderBankBRD = New OleDb.OleDbCommandBuilder(daCLBankCatBRD)
            Case 2 'SQL
                cmdCLBankCat.CommandText = "SELECT sourceseq, CardName, RecordType, fldCCTText1 FROM TBLCREDITCARDTYPES WHERE RECORDTYPE > 9 ORDER BY CardName"
                cmdCLBankCat.Connection = cnnhome
                daCLBankCat.SelectCommand = cmdCLBankCat
                daCLBankCat.Fill(dsCLBankCat)
                cmdCLBuilderBank = New SqlClient.SqlCommandBuilder(daCLBankCat)
        End Select
        ugCCBankCatList.DataSource = dsCLBankCat
        ugCCBankCatList.DataBind()
        Exit Sub
ErrorTrap:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & strThisSub & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Validates and saves the bank and GL category rules, stores the view settings, and then
    ''' writes card names onto tblCreditCards. bolSaveCancelled_Ran is True afterwards only when
    ''' validation stopped the save or an error ended it.
    ''' </summary>
    Private Sub SaveCategoryRules_Click() Handles SaveCategoryRules.Click
        'When first looking at this code, it mimics what we do with the Common Words.
        Const strThisSub As String = "PRINEREX.frmMatchingOptions.cmdSave_Click "
        On Error GoTo ErrorTrap
        Dim dblNumericTest As Double
ContinueHere:
        If bolisregistered = True Then
            If intBRlicense = 0 Or intBRlicense = 1 Then
                MsgBox("Category Rules require a Corporate or Advanced license." & vbNewLine & vbNewLine & "A monthly upgrade page will follow.  Contact DaldaLix for other licensing options.")
                Process.Start("https://billing.example/subscribe/YOUR_PLAN_ID/upgsub9995")
            Else
            End If
        Else
        End If


        ' If the user answers Yes, the box is checked here, and that checked value is what gets
        ' stored below.
        If chkRulesOnOff.Checked = False Then
            Dim stranswer As DialogResult = MessageBox.Show("Oooops.  Did you intend to turn on Categories (top of page)?  I can check this for you." & vbNewLine & vbNewLine _
                            & "Click 'Yes' to classification of categories, otherwise - click No to simply continue.", "Activate Rules?", MessageBoxButtons.YesNo)
            If stranswer = Windows.Forms.DialogResult.Yes Then
                chkRulesOnOff.Checked = True
            Else
                'this will do nothing
            End If
        End If

        ' The prompt is shown only when rules are on, the prompt is not suppressed, and neither
        ' chkfuture2 nor chkTransactionType is already checked.
        If chkRulesOnOff.Checked = True And chkSuppressCatRulesPrompt.Checked = False Then
            If chkfuture2.Checked = True Then
                'Great, all set.  Nothing more do be done.
            Else
                'Not checked, so the check is being done on logic during saving.
                'If checkrules, check on chkfuture2 as well - not applicable to transtype either
                If chkTransactionType.Checked = True Then
                    'Great, all set.  Nothing more do be done.
                Else
                    Dim stranswer As DialogResult = MessageBox.Show("Great.  Now that you activated categories, can I turn on the matching rule (User Defined) that is associated with this?" & vbNewLine & vbNewLine _
                        & "Recommended 'Yes'" & vbNewLine & "(you can always turn it on/off from the first panel of this window)." & vbNewLine & vbNewLine _
                        & "Click 'Yes' to activate the Matching Rule, otherwise - click No to simply continue.", "Activate User Defined Matching Rule?", MessageBoxButtons.YesNo)
                    If stranswer = Windows.Forms.DialogResult.Yes Then
                        chkfuture2.Checked = True
                        chkTransactionType.Checked = True
                        chkDate.Checked = True
                        ' The flag is raised only around this call. It is cleared right after the
                        ' call and again in ErrorTrap, so an error cannot leave it set.
                        bolSuppress1stPanelSaveMessagebox = True
                        cmdSaveandClose_Click("", New System.EventArgs)
                        bolSuppress1stPanelSaveMessagebox = False
                    Else
                        'this will do nothing
                    End If
                End If
            End If
        End If

        ' These settings are written before the rule rows are checked, so they stay saved even
        ' when the checks below stop the process.
        rsttblPersistent2.Fields("fldPers2bool49").Value = chkRulesOnOff.Checked
        rsttblPersistent2.Update()
        bolTypesOn_Off = chkRulesOnOff.Checked


        rsttblPersistent3.Fields("fldPers3bool52").Value = chkViewConditional.Checked
        rsttblPersistent3.Fields("fldPers3bool42").Value = chkViewTest2nd.Checked
        rsttblPersistent3.Fields("fldPers3bool43").Value = chkViewTest3rd.Checked
        rsttblPersistent3.Fields("fldPers3bool44").Value = chkViewTestCopy.Checked
        rsttblPersistent3.Update()
        ' Tells listeners that both persistent recordsets changed so they can reload them.
        RaiseEvent frmMatchingOptions(0, "REFRESHP2", "")
        RaiseEvent frmMatchingOptions(0, "REFRESHP3", "")

        Cursor.Current = Cursors.WaitCursor
        ' Reset here. Only the check exits below set this to True.
        bolSaveCancelled_Ran = False
        ugCCBank.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)
        ugCCBank.UpdateData()
        ugCCGL.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)
        ugCCGL.UpdateData()

        'The below code is a relic from common words.  Here, we actually need to run through the datables (from records stars on BankCat)
        '   and edit the rows to meet our criteria.  New option, make the categories greater than when none are active (10-30).
        '   make all else to 40 or 50.  Only true/false matter, so we'll change just that for now.
TryThisWithTrue:
        ' Only active rows are checked. A condition type from 10 to 39 needs a number in its
        ' paired value field. Type 15 with "12.50" passes, while "abc" stops the save. Type 9 or
        ' 40 skips the check.
        ' Select() leaves out the rules deleted in the grid, whose values cannot be read.
        For Each oRow As DataRow In dsBankCat.Tables(0).Select()
            If IsDBNull(oRow("ActiveCC")) Then
                'nothing
            Else
                If oRow("ActiveCC") = True Then
                    If IsDBNull(oRow("fldCatInt08")) Then
                        'do nothing
                    Else
                        If oRow("fldCatInt08") > 9 And oRow("fldCatInt08") < 40 Then
                            ' fldCatInt08 pairs with TextBank, fldCatInt09 with fldCatText01, and
                            ' fldCatInt10 with fldCatText02. Appending "" turns a DBNull value
                            ' into an empty string, so an empty value fails TryParse instead of
                            ' raising an error.
                            If Double.TryParse(oRow("TextBank") & "", dblNumericTest) Then

                            Else
                                MessageBox.Show("Process stopped." + vbNewLine + vbNewLine + "The system was expecting a number in the:" + vbNewLine + "'Text to search for (Value)' field, Bank Rule # " & oRow("fldCatInt07") & ", first condition." + vbNewLine + vbNewLine + "Please replace '" & oRow("TextBank") & "' with a number.")
                                ' The routine exits before any grid data is written, so nothing
                                ' from either grid is saved.
                                bolSaveCancelled_Ran = True
                                Exit Sub
                            End If
                        End If
                    End If


                    If IsDBNull(oRow("fldCatInt09")) Then
                        'do nothing
                    Else
                        If oRow("fldCatInt09") > 9 And oRow("fldCatInt09") < 40 Then
                            If Double.TryParse(oRow("fldCatText01") & "", dblNumericTest) Then

                            Else
                                MessageBox.Show("Process stopped." + vbNewLine + vbNewLine + "The system was expecting a number in the:" + vbNewLine + "'Text to search for (Value)' field, Bank Rule # " & oRow("fldCatInt07") & ", second condition." + vbNewLine + vbNewLine + "Please replace '" & oRow("fldCatText01") & "' with a number.")
                                bolSaveCancelled_Ran = True
                                Exit Sub
                            End If
                        End If
                    End If

                    If IsDBNull(oRow("fldCatInt10")) Then
                        'do nothing
                    Else
                        If oRow("fldCatInt10") > 9 And oRow("fldCatInt10") < 40 Then
                            If Double.TryParse(oRow("fldCatText02") & "", dblNumericTest) Then

                            Else
                                MessageBox.Show("Process stopped." + vbNewLine + vbNewLine + "The system was expecting a number in the:" + vbNewLine + "'Text to search for (Value)' field, Bank Rule # " & oRow("fldCatInt07") & ", third condition." + vbNewLine + vbNewLine + "Please replace '" & oRow("fldCatText02") & "' with a number.")
                                bolSaveCancelled_Ran = True
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    'not active, so don't worry what's in the rule.
                End If
            End If
        Next

        ' Same checks as the bank loop, but for the GL rules. The bank loop runs first, so a bank
        ' error is reported before any GL error.
        For Each oRow As DataRow In dsGLCat.Tables(0).Select()
            If IsDBNull(oRow("ActiveCC")) Then
                'nothing
            Else
                If oRow("ActiveCC") = True Then
                    If IsDBNull(oRow("fldCatInt08")) Then
                        'do nothing
                    Else
                        If oRow("fldCatInt08") > 9 And oRow("fldCatInt08") < 40 Then
                            If Double.TryParse(oRow("TextBank") & "", dblNumericTest) Then

                            Else
                                MessageBox.Show("Process stopped." + vbNewLine + vbNewLine + "The system was expecting a number in the:" + vbNewLine + "'Text to search for (Value)' field, GL Rule # " & oRow("fldCatInt07") & ", first condition." + vbNewLine + vbNewLine + "Please replace '" & oRow("TextBank") & "' with a number.")
                                bolSaveCancelled_Ran = True
                                Exit Sub
                            End If
                        End If
                    End If
                    If IsDBNull(oRow("fldCatInt09")) Then
                        'do nothing
                    Else
                        If oRow("fldCatInt09") > 9 And oRow("fldCatInt09") < 40 Then
                            If Double.TryParse(oRow("fldCatText01") & "", dblNumericTest) Then

                            Else
                                MessageBox.Show("Process stopped." + vbNewLine + vbNewLine + "The system was expecting a number in the:" + vbNewLine + "'Text to search for (Value)' field, GL Rule # " & oRow("fldCatInt07") & ", second condition." + vbNewLine + vbNewLine + "Please replace '" & oRow("fldCatText01") & "' with a number.")
                                bolSaveCancelled_Ran = True
                                Exit Sub
                            End If
                        End If
                    End If

                    If IsDBNull(oRow("fldCatInt10")) Then
                        'do nothing
                    Else
                        If oRow("fldCatInt10") > 9 And oRow("fldCatInt10") < 40 Then
                            If Double.TryParse(oRow("fldCatText02") & "", dblNumericTest) Then

                            Else
                                MessageBox.Show("Process stopped." + vbNewLine + vbNewLine + "The system was expecting a number in the:" + vbNewLine + "'Text to search for (Value)' field, GL Rule # " & oRow("fldCatInt07") & ", third condition." + vbNewLine + vbNewLine + "Please replace '" & oRow("fldCatText02") & "' with a number.")
                                bolSaveCancelled_Ran = True
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    'not active, so don't worry what's in the rule.
                End If
            End If
        Next

        ' Commit the row being edited and push the grid edits into dsBankCat, so the adapter
        ' update below includes them.
        ugCCBank.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)
        ugCCBank.UpdateData()

        Select Case intDatabase
            Case 1
                daBankCatBRD.Update(dsBankCat)
            Case 2
                daBankCat.Update(dsBankCat)
        End Select

        ugCCGL.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)
        ugCCGL.UpdateData()
        Select Case intDatabase
            Case 1
                daGLCatBRD.Update(dsGLCat)
            Case 2
                daGLCat.Update(dsGLCat)
        End Select

        'We need to get all records in tblCC and if the recordtype has a CCT, pull the cardname to assist in editing
        Dim rsttblCCbackdate As New ADODB.Recordset
        'if the rst is open, close it now.
        If rsttblCCbackdate.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rsttblCCbackdate.Close()
        End If
        ' A keyset cursor with optimistic locking allows the per-record Update calls in the loop
        ' below.
        rsttblCCbackdate.Open("SELECT * FROM tblCreditCards", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' When tblCreditCards is empty, no card names are written and the grids are not reloaded.
        If rsttblCCbackdate.BOF And rsttblCCbackdate.EOF Then
            'If there are no records, nothing is needed in this screen.
            rsttblCCbackdate.Close()
        Else
            'if there are records, we check upon entry AND exit, assuring the screen is open or closed respectively.
            'all is well.
            rsttblCCbackdate.MoveFirst()

            'Now, get all records in tblCC and if the recordtype has a CCT, pull the cardname to assist in editing
            Dim rsttblCreditCardTypes As New ADODB.Recordset
            'if the rst is open, close it now.
            If rsttblCreditCardTypes.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rsttblCreditCardTypes.Close()
            End If
            rsttblCreditCardTypes.Open("SELECT * FROM tblCreditCardTypes", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' When there are no card types, no card name can be found. Both recordsets are closed
            ' and the grids are not reloaded.
            If rsttblCreditCardTypes.BOF And rsttblCreditCardTypes.EOF Then
                'If there are no records, nothing is needed in this screen.
                rsttblCCbackdate.Close()
                rsttblCreditCardTypes.Close()
            Else
                'if there are records, we check upon entry AND exit, assuring the screen is open or closed respectively.
                'all is well.
                rsttblCreditCardTypes.MoveFirst()
                Dim lngrecordtype As Long
                'Now, we loop through and find the CCT and save it.
                Do Until rsttblCCbackdate.EOF
                    ' Find searches forward from the current row, so each lookup starts from the
                    ' first row. Without this, a record type stored earlier in the table would not
                    ' be found.
                    rsttblCreditCardTypes.MoveFirst()

                    ' A null or empty RecordType clears the stored card name.
                    If rsttblCCbackdate.Fields("RecordType").Value Is DBNull.Value Then
                        rsttblCCbackdate.Fields("fldCatText05").Value = ""
                        rsttblCCbackdate.Update()
                    Else
                        If Len(rsttblCCbackdate.Fields("RecordType").Value) < 1 Then
                            rsttblCCbackdate.Fields("fldCatText05").Value = ""
                            rsttblCCbackdate.Update()
                        Else
                            lngrecordtype = rsttblCCbackdate.Fields("RecordType").Value
                            ' When no type matches, Find leaves the recordset at EOF, and
                            ' fldCatText05 keeps its old value.
                            rsttblCreditCardTypes.Find("recordtype=" & lngrecordtype, , SearchDirectionEnum.adSearchForward)
                            If rsttblCreditCardTypes.EOF Then
                                'no record found.
                            Else
                                'Put regardless of what is there.
                                rsttblCCbackdate.Fields("fldCatText05").Value = (rsttblCreditCardTypes.Fields("Cardname").Value) & ""
                                rsttblCCbackdate.Update()
                            End If
                        End If
                    End If
                    'Lastly, move to the next record
                    rsttblCCbackdate.MoveNext()
                Loop
                rsttblCCbackdate.Close()
                rsttblCreditCardTypes.Close()

                ' The grids are reloaded only on this path, after the card names are written.
                Call LoadBankCCGrid()
                Call LoadGLCCGrid()
            End If
        End If

        Cursor.Current = Cursors.Default

        ' When this flag is set, the confirmation is not shown.
        If bolSuppressRulesSavedMsg = True Then

        Else
            MsgBox("Rules Saved", , "DaldaLix")
        End If

        Exit Sub


ErrorTrap:
        ' Clear the flag here so an error raised during the nested save does not leave messages
        ' suppressed.
        bolSuppress1stPanelSaveMessagebox = False
        bolSaveCancelled_Ran = True
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & strThisSub & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

#End Region

    Sub LoadBankCCGrid()
        LoadCCRules(Me, "LoadBankCCGrid", dsBankCat, "b", ugCCBank, cmdBankCatBRD, daBankCatBRD, cmdBuilderBankBRD, cmdBankCat, daBankCat, cmdBuilderBank)
    End Sub

    Sub LoadGLCCGrid()
        LoadCCRules(Me, "LoadGLCCGrid", dsGLCat, "g", ugCCGL, cmdGLCatBRD, daGLCatBRD, cmdBuilderGLBRD, cmdGLCat, daGLCat, cmdBuilderGL)
    End Sub

End Class
