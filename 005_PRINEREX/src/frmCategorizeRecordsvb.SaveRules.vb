' Saves, exports and loads the bank and GL categorization rules shown in the two grids on this
' form. Load reads the rules switch and three view options from the persistent-settings
' recordsets, then fills both grids through LoadCCRules. A save commits pending grid edits and
' stops at the first active rule whose numeric condition holds a non-numeric value. Otherwise it
' stores the switch, writes each grid's dataset through the Access or SQL Server adapter picked by
' intDatabase, copies card names from tblCreditCardTypes onto tblCreditCards, and reloads the
' grids. The two export handlers write one grid to a dated spreadsheet and open it, and
' bolSaveCancelled_Ran tells callers whether the last save ran to its end.
Imports System.Math
Imports ADODB
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.IO

Partial Public Class frmCategorizeRecordsvb
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callers can read bolSaveCancelled_Ran afterwards. It stays False only when the save reaches
    ''' its end, and it is set True when validation stops the save or when the Catch handles an
    ''' error. A caller can use it to tell whether the rules were written.
    ''' </summary>
    Public Sub cmdSave_Click() Handles cmdSave.Click, mnuBankSaveChanges.Click, mnuGLSaveChanges.Click
        '     Note, this button click is public because it can be called from the Read: or Write: buttonclicks by user in _ts form

        Try
            Dim dlgAnswer As System.Windows.Forms.DialogResult
            ' Receives each parsed value; only whether TryParse succeeds matters here.
            Dim dblTemp As Double
            ' Holds the credit card records whose fldCatText05 is refreshed after the rules are
            ' written.
            Dim rs As Recordset

            ''   Check to see if user wants the algorithm on?  '''
            If chkRulesOnOff.Checked = True Then
                '' Go ahead - do nothing ''
            Else
                ' This only offers to turn the rules on. Answering No still saves, with the switch
                ' stored as off.
                dlgAnswer = MessageBox.Show( _
                    "Oooops.  Did you intend to turn on this feature (top of page)?  I can check this for you." & vbNewLine & _
                    vbNewLine & _
                    "Click 'Yes' to activate rules, otherwise - click No to simply continue." _
                    , "Activate Rules?", MessageBoxButtons.YesNo)

                If dlgAnswer = System.Windows.Forms.DialogResult.Yes Then
                    ' Checking the box here makes True the value that is later stored in
                    ' fldPers2bool49 and bolTypesOn_Off.
                    chkRulesOnOff.Checked = True
                Else
                    '' go ahead ''
                End If
            End If

            Cursor.Current = Cursors.WaitCursor

            ' Cleared before the first exit point, so a True left by an earlier failed save does
            ' not survive a successful one.
            bolSaveCancelled_Ran = False
            ' Leaving edit mode and calling UpdateData pushes the cell being typed into down to
            ' the bound DataSet. Without this, the validation below would read the value from
            ' before the edit.
            ugCCBank.PerformAction(UltraGridAction.ExitEditMode)
            ugCCBank.UpdateData()
            ugCCGL.PerformAction(UltraGridAction.ExitEditMode)
            ugCCGL.UpdateData()

            ''' Do your update   ''
            ''' before you save. ''

            '' Validate the Text fields for numbers  ''
            '' Validate Bank Rules                  ''
            ' Select() leaves out the rules deleted in the grid, whose values cannot be read.
            For Each dr As DataRow In dsBankCat.Tables(0).Select()
                ' Rules whose ActiveCC is null or False are never checked, so they are saved even
                ' if their values are not numeric.
                If IsDBNull(dr("ActiveCC")) Then
                Else
                    If dr("ActiveCC") = True Then
                        If IsDBNull(dr("fldCatInt08")) Then
                            '' We cannot evaluate a null number - skip it ''
                        Else
                            ' A fldCatInt08 value from 10 through 39 (greater than 9 and less than
                            ' 40) means the first condition's value in TextBank must parse as a
                            ' Double. For example, 15 requires a number, while 9 or 40 skip the
                            ' check. Appending an empty string hands TryParse text even when the
                            ' field is null, and an empty value fails the parse.
                            If dr("fldCatInt08") > 9 And dr("fldCatInt08") < 40 Then
                                '' If dr("TextBank") is not a number --> stop the processing '
                                If Double.TryParse(dr("TextBank") & "", dblTemp) Then
                                    '' we are ok, do nothing  ''
                                Else
                                    '' Notify of an error - and quit.
                                    MessageBox.Show("Process stopped." & vbNewLine & _
                                                    vbNewLine & _
                                                    "The system was expecting a number in the:" & vbNewLine & _
                                                    "'Text to search for (Value)' field," & _
                                                    " Bank Rule # " & dr("fldCatInt07") & ", first condition." & vbNewLine & _
                                                    vbNewLine & _
                                                    "Please replace '" & dr("TextBank") & "' with a number.")
                                    ' The flag is set and the sub left before anything is written,
                                    ' so one bad value means no rule, switch or card name is
                                    ' saved. The rule number shown comes from fldCatInt07.
                                    bolSaveCancelled_Ran = True
                                    Exit Sub
                                End If
                                '' End Validation  ''
                            Else
                                '' Skip -- isn't using this ''
                            End If
                        End If

                        ' Second condition: fldCatInt09 in the same 10 to 39 range requires
                        ' fldCatText01 to be numeric.
                        If IsDBNull(dr("fldCatInt09")) Then
                            '' We cannot evaluate a null number - skip it ''
                        Else
                            If dr("fldCatInt09") > 9 And dr("fldCatInt09") < 40 Then
                                ''   If dr("fldCatText01") is not a number --> stop the processing '
                                If Double.TryParse(dr("fldCatText01") & "", dblTemp) Then
                                    '' we are ok, do nothing  ''
                                Else
                                    '' Notify of an error - and quit.
                                    MessageBox.Show("Process stopped." & vbNewLine & _
                                                    vbNewLine & _
                                                    "The system was expecting a number in the:" & vbNewLine & _
                                                    "'Text to search for (Value)' field," & _
                                                    " Bank Rule # " & dr("fldCatInt07") & ", second condition." & vbNewLine & _
                                                    vbNewLine & _
                                                    "Please replace '" & dr("fldCatText01") & "' with a number.")
                                    bolSaveCancelled_Ran = True
                                    Exit Sub
                                End If
                            Else
                                '' Skip -- isn't using this ''
                            End If
                        End If

                        ' Third condition: fldCatInt10 in the 10 to 39 range requires fldCatText02
                        ' to be numeric.
                        If IsDBNull(dr("fldCatInt10")) Then
                            '' We cannot evaluate a null number - skip it ''
                        Else
                            If dr("fldCatInt10") > 9 And dr("fldCatInt10") < 40 Then
                                ''   If dr("fldCatText02") is not a number --> stop the processing '
                                If Double.TryParse(dr("fldCatText02") & "", dblTemp) Then
                                    '' we are ok, do nothing  ''
                                Else
                                    '' Notify of an error - and quit.
                                    MessageBox.Show("Process stopped." & vbNewLine & _
                                                    vbNewLine & _
                                                    "The system was expecting a number in the:" & vbNewLine & _
                                                    "'Text to search for (Value)' field," & _
                                                    " Bank Rule # " & dr("fldCatInt07") & ", third condition." & vbNewLine & _
                                                    vbNewLine & _
                                                    "Please replace '" & dr("fldCatText02") & "' with a number.")
                                    bolSaveCancelled_Ran = True
                                    Exit Sub
                                End If
                            Else
                                '' Skip -- isn't using this ''
                            End If
                        End If
                    Else
                        '' Skip it  ''
                    End If
                End If
            Next
            '' Validate GL Rules                     ''
            For Each dr1 As DataRow In dsGLCat.Tables(0).Select()
                ' GL rules get the same three checks, column for column. Because the bank loop
                ' runs first, a bad bank rule is reported before any GL rule is looked at.
                If IsDBNull(dr1("ActiveCC")) Then
                Else
                    If dr1("ActiveCC") = True Then
                        If IsDBNull(dr1("fldCatInt08")) Then
                            '' We cannot evaluate a null number - skip it ''
                        Else
                            If dr1("fldCatInt08") > 9 And dr1("fldCatInt08") < 40 Then
                                ''   If dr("TextBank") is not a number --> stop the processing '
                                If Double.TryParse(dr1("TextBank") & "", dblTemp) Then
                                    '' we are ok, do nothing  ''
                                Else
                                    '' Notify of an error - and quit.
                                    MessageBox.Show("Process stopped." & vbNewLine & _
                                                    vbNewLine & _
                                                    "The system was expecting a number in the:" & vbNewLine & _
                                                    "'Text to search for (Value)' field," & _
                                                    " GL Rule # " & dr1("fldCatInt07") & ", first condition." & vbNewLine & _
                                                    vbNewLine & _
                                                    "Please replace '" & dr1("TextBank") & "' with a number.")
                                    bolSaveCancelled_Ran = True
                                    Exit Sub
                                End If
                                '' End Validation  ''

                            Else
                                '' Skip -- isn't using this ''
                            End If
                        End If

                        If IsDBNull(dr1("fldCatInt09")) Then
                            '' We cannot evaluate a null number - skip it ''
                        Else
                            If dr1("fldCatInt09") > 9 And dr1("fldCatInt09") < 40 Then
                                ''   If dr("fldCatText01") is not a number --> stop the processing '
                                If Double.TryParse(dr1("fldCatText01") & "", dblTemp) Then
                                    '' we are ok, do nothing  ''
                                Else
                                    '' Notify of an error - and quit.
                                    MessageBox.Show("Process stopped." & vbNewLine & _
                                                    vbNewLine & _
                                                    "The system was expecting a number in the:" & vbNewLine & _
                                                    "'Text to search for (Value)' field," & _
                                                    " GL Rule # " & dr1("fldCatInt07") & ", second condition." & vbNewLine & _
                                                    vbNewLine & _
                                                    "Please replace '" & dr1("fldCatText01") & "' with a number.")
                                    bolSaveCancelled_Ran = True
                                    Exit Sub
                                End If
                            Else
                                '' Skip -- isn't using this ''
                            End If
                        End If

                        If IsDBNull(dr1("fldCatInt10")) Then
                            '' We cannot evaluate a null number - skip it ''
                        Else
                            If dr1("fldCatInt10") > 9 And dr1("fldCatInt10") < 40 Then
                                ''   If dr("fldCatText02") is not a number --> stop the processing '
                                If Double.TryParse(dr1("fldCatText02") & "", dblTemp) Then
                                    '' we are ok, do nothing  ''
                                Else
                                    '' Notify of an error - and quit.
                                    MessageBox.Show("Process stopped." & vbNewLine & _
                                                    vbNewLine & _
                                                    "The system was expecting a number in the:" & vbNewLine & _
                                                    "'Text to search for (Value)' field," & _
                                                    " GL Rule # " & dr1("fldCatInt07") & ", third condition." & vbNewLine & _
                                                    vbNewLine & _
                                                    "Please replace '" & dr1("fldCatText02") & "' with a number.")

                                    bolSaveCancelled_Ran = True
                                    Exit Sub
                                End If
                            Else
                                '' Skip -- isn't using this ''
                            End If
                        End If
                    Else
                        '' Skip it  ''
                    End If
                End If
            Next

            ''' End of Do your update   '''
            ''' before you save   '''''''''

            ''' Save all changes, ''''
            ' The switch is kept where Load reads it, as frmMatchingOptions' save keeps it.
            rsttblPersistent2.Fields("fldPers2bool49").Value = chkRulesOnOff.Checked
            ' The switch is stored before the datasets are written, so an error in an adapter
            ' update below still leaves the switch saved.
            rsttblPersistent2.Update()
            ' Keeps the in-memory setting in step with the value just stored.
            bolTypesOn_Off = chkRulesOnOff.Checked
            ' Edits are committed again right before the write; this is the last point at which a
            ' pending cell can reach dsBankCat.
            ugCCBank.PerformAction(UltraGridAction.ExitEditMode)
            ugCCBank.UpdateData()
            ' Only the Access and SQL Server cases are handled; for any other intDatabase value,
            ' neither adapter runs.
            Select Case intDatabase
                Case enumDatabase.Access
                    ' Update sends the added, changed and deleted rows of the dataset through the
                    ' adapter's commands. These are the same adapter objects handed to LoadCCRules
                    ' in LoadBankCCGrid.
                    daBankCatBRD.Update(dsBankCat)
                Case enumDatabase.SQLServer
                    daBankCat.Update(dsBankCat)
            End Select

            ugCCGL.PerformAction(UltraGridAction.ExitEditMode)
            ugCCGL.UpdateData()
            Select Case intDatabase
                Case enumDatabase.Access
                    ' The GL dataset goes through its own pair of adapters, chosen the same way as
                    ' for the bank rules.
                    daGLCatBRD.Update(dsGLCat)
                Case enumDatabase.SQLServer
                    daGLCat.Update(dsGLCat)
            End Select

            '' table DL.tblCreditCardTypes             ''
            rs = New Recordset
            If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rs.Close()
            End If
            ' A keyset cursor with optimistic locking lets the loop below change fldCatText05 and
            ' write each row with Update.
            rs.Open("SELECT * FROM tblCreditCards", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

            ' BOF and EOF both being true means the table has no rows. In that case nothing is
            ' copied and the grids are not reloaded here.
            If rs.BOF And rs.EOF Then
                rs.Close()
            Else
                rs.MoveFirst()

                Dim rsct As Recordset
                rsct = New Recordset
                If rsct.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    rsct.Close()
                End If
                rsct.Open("SELECT * FROM tblCreditCardTypes", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                ' With no card types there is nothing to look up, so both recordsets are closed
                ' and the grids again stay as they are.
                If rsct.BOF And rsct.EOF Then
                    rs.Close()
                    rsct.Close()
                Else
                    rsct.MoveFirst()

                    ''  Sub algorithm to retrieve the Cardname          ''
                    ''  rs into rsct   ''
                    Dim lngRecordType As Long

                    ' Visits each card record once, writing any change with its own Update before
                    ' moving on.
                    While rs.EOF = False
                        ''   Reset rsct to start of file to search again  '''
                        rsct.MoveFirst()

                        ' A null or empty RecordType clears fldCatText05, so an old card name is
                        ' not left behind.
                        If rs("RecordType").Value Is DBNull.Value Then
                            rs.Fields("fldCatText05").Value = ""
                            rs.Update()
                        Else
                            If Len(rs("RecordType").Value) < 1 Then
                                rs.Fields("fldCatText05").Value = ""
                                rs.Update()
                            Else
                                ' A RecordType that cannot be converted to Long raises an error,
                                ' which is handled by the Catch below.
                                lngRecordType = rs("RecordType").Value
                                ' Find searches forward from the current row, which the MoveFirst
                                ' above set to the first type, so the whole types table is
                                ' searched. For example, RecordType 3 builds the criterion
                                ' recordtype=3.
                                rsct.Find("recordtype=" & lngRecordType, , SearchDirectionEnum.adSearchForward)

                                ' When nothing matches, the cursor ends at EOF and the card record
                                ' keeps whatever fldCatText05 it had.
                                If rsct.EOF Then

                                Else
                                    ' Appending an empty string stores text even when Cardname is
                                    ' null.
                                    rs.Fields("fldCatText05").Value = rsct("Cardname").Value & ""

                                    rs.Update()
                                End If
                            End If
                        End If
                        ' MoveNext comes after the Update calls above, so each change is written
                        ' to its own row before the cursor moves.
                        rs.MoveNext()
                    End While

                    rs.Close()
                    rsct.Close()

                    ''  sub algorithm to get Cardname from rsct  ''

                    LoadBankCCGrid()
                    ' Both grids are reloaded only after the card names are copied, so they show
                    ' the refreshed values along with the rows just saved.
                    LoadGLCCGrid()
                End If
            End If
            ''' End Save all changes, ''''
            Cursor.Current = Cursors.Default
            ' A caller that runs the save silently sets bolSuppressRulesSavedMsg to skip the
            ' confirmation box.
            If bolSuppressRulesSavedMsg = True Then
                '' do nothing message here ''
            Else
                MsgBox("Saved", , "Ledgerline Tools")
            End If
        Catch ex As Exception
            ' Any error, including one raised after the datasets were already written, is reported
            ' to callers as a cancelled save.
            bolSaveCancelled_Ran = True
            MsgBox(strGlobalErrorString & vbNewLine & _
                      "Procedure: PRINEREX.frmCategorizeRecordsvb.cmdSave_Click " & vbNewLine & _
                        Err.Description & vbNewLine & _
                        "Error Number: " & Err.Number & vbNewLine & _
                        "Line #: " & Err.Erl & vbNewLine & _
                      strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the bank rules grid, as currently shown, to an .xls file named Rules_Bank_ followed
    ''' by today's date in yyyyMMdd form. It then opens the file with whatever program the system
    ''' associates with .xls.
    ''' </summary>
    Private Sub cmdExportToExcelBank_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelBank.Click

        Try

            ' The remote path gets a backslash before Reports and the default path does not, so
            ' globalstrdefaultdirVB is joined as if it already ends with a separator.
            If boluseRemoteReportsDirectories = True Then

                UltraGridExcelExporter1.Export(ugCCBank, _
            strRemoteReportsDirectory & "\Reports\Rules_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                ' The file name changes only with the date, so a second export on the same day
                ' targets the same file. The Catch has a message for the case where that copy is
                ' still open in Excel.
                Process.Start(strRemoteReportsDirectory & "\Reports\Rules_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
            Else
                UltraGridExcelExporter1.Export(ugCCBank, _
            globalstrdefaultdirVB & "Reports\Rules_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                Process.Start(globalstrdefaultdirVB & "Reports\Rules_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")

            End If

        Catch ex As Exception
            ' Err is filled from the caught exception. Error numbers 5 and 57 get the specific
            ' advice in their messages, and any other error gets the general error box.
            Select Case Err.Number
                Case 5
                    MsgBox("There was an earlier Excel export which did not complete.  Please close this form - and then re-open it.  You will then be able to export to Excel.", MsgBoxStyle.OkOnly, "Close and re-open this form")
                Case 57
                    MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", MsgBoxStyle.OkOnly, "An earlier copy is open in Excel")
                Case Else
                    MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmCategorizeRecordsvb.cmdExportToExcelBank_Click " & vbNewLine & _
                       Err.Description & vbNewLine & _
                       "Error Number: " & Err.Number & vbNewLine & _
                       "Line #: " & Err.Erl & vbNewLine & _
                     strGlobalErrorStringEnd)
            End Select

        End Try
    End Sub

    ''' <summary>
    ''' Works like the bank export but for the GL grid, using Rules_GL_ in the file name and its own
    ''' procedure name in the error text.
    ''' </summary>
    Private Sub cmdExportToExcelGL_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelGL.Click

        Try
            If boluseRemoteReportsDirectories = True Then
                UltraGridExcelExporter1.Export(ugCCGL, _
            strRemoteReportsDirectory & "\Reports\Rules_GL_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                Process.Start(strRemoteReportsDirectory & "\Reports\Rules_GL_" & Format(Date.Today, "yyyyMMdd") & ".xls")
            Else
                UltraGridExcelExporter1.Export(ugCCGL, _
            globalstrdefaultdirVB & "Reports\Rules_GL_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                Process.Start(globalstrdefaultdirVB & "Reports\Rules_GL_" & Format(Date.Today, "yyyyMMdd") & ".xls")
            End If

        Catch ex As Exception
            Select Case Err.Number
                Case 5
                    MsgBox("There was an earlier Excel export which did not complete.  Please close this form - and then re-open it.  You will then be able to export to Excel.", MsgBoxStyle.OkOnly, "Close and re-open this form")
                Case 57
                    MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", MsgBoxStyle.OkOnly, "An earlier copy is open in Excel")
                Case Else
                    MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmCategorizeRecordsvb.cmdExportToExcelGL_Click " & vbNewLine & _
                       Err.Description & vbNewLine & _
                       "Error Number: " & Err.Number & vbNewLine & _
                       "Line #: " & Err.Erl & vbNewLine & _
                     strGlobalErrorStringEnd)
            End Select

        End Try
    End Sub

    Private Sub frmCategorizeRecordsvb_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Try

            ' Keeps the tab control 53 pixels narrower than the form; for example, a form 1000
            ' wide gives a tab control 947 wide.
            UltraTabControl1.Width = Me.Width - 53

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & _
              "Procedure: PRINEREX.frmCategorizeRecordsvb.frmCategorizeRecordsvb_Resize " & vbNewLine & _
                Err.Description & vbNewLine & _
                "Error Number: " & Err.Number & vbNewLine & _
                "Line #: " & Err.Erl & vbNewLine & _
              strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub ugCCBank_Resize(sender As Object, e As EventArgs) Handles ugCCBank.Resize


    End Sub
    ''' <summary>
    ''' Shows the rules switch (tblPersistent2.fldPers2bool49), the view settings of tblPersistent3
    ''' and the bank and GL category rules.
    ''' </summary>
    Private Sub frmCategorizeRecordsvb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' An ADO recordset cannot be opened while it is already open, so one left open by an
            ' earlier load is closed first.
            If rsttblPersistent3CategoryType.State <> ADODB.ObjectStateEnum.adStateClosed Then rsttblPersistent3CategoryType.Close()
            rsttblPersistent3CategoryType.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' Comparing with True turns each stored field into a Boolean for its check box.
            ' fldPers2bool49 is the same field cmdSave_Click writes, and rsttblPersistent2 is read
            ' as it stands, without being reopened here.
            chkRulesOnOff.Checked = rsttblPersistent2.Fields("fldPers2bool49").Value = True
            ' The three view options come from the tblPersistent3 recordset reopened just above;
            ' this form's save does not write them back.
            chkViewTest2nd.Checked = rsttblPersistent3CategoryType.Fields("fldPers3bool42").Value = True
            chkViewTest3rd.Checked = rsttblPersistent3CategoryType.Fields("fldPers3bool43").Value = True
            chkViewTestCopy.Checked = rsttblPersistent3CategoryType.Fields("fldPers3bool44").Value = True
            LoadCCCatTypes()
            LoadBankCCGrid()
            LoadGLCCGrid()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmCategorizeRecordsvb.frmCategorizeRecordsvb_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    Sub LoadBankCCGrid()
        ' Hands LoadCCRules the bank dataset and grid, tagged "b", along with both the Access and
        ' the SQL Server command, adapter and builder objects. cmdSave_Click later writes
        ' dsBankCat back through daBankCatBRD or daBankCat, depending on intDatabase.
        LoadCCRules(Me, "LoadBankCCGrid", dsBankCat, "b", ugCCBank, cmdBankCatBRD, daBankCatBRD, cmdBuilderBankBRD, cmdBankCat, daBankCat, cmdBuilderBank)
    End Sub

    Sub LoadGLCCGrid()
        ' The GL counterpart, tagged "g", with the objects that cmdSave_Click uses to write
        ' dsGLCat back.
        LoadCCRules(Me, "LoadGLCCGrid", dsGLCat, "g", ugCCGL, cmdGLCatBRD, daGLCatBRD, cmdBuilderGLBRD, cmdGLCat, daGLCat, cmdBuilderGL)
    End Sub

End Class
