' Saves, loads and shows help for the matching-options form. Load reopens the form's
' tblPersistent3 and tblPersistent4 recordsets and copies each matching option from tblPersistent2
' into its control. It then fills the category grids. The save handlers write controls back to the
' persistent recordsets, or write the category list to the database through data adapters. They
' then raise the frmMatchingOptions event with a command string such as REFRESHP2 so the form's
' owner can react. Saving the category list also copies category names into the rules and reloads
' the rule grids, and the help links open articles in the default browser.
Imports Infragistics.Win.UltraWinGrid
Imports ADODB

Partial Public Class frmMatchingOptions
    Inherits Form

#Region "Category Rules Tab"
    ''' <summary>
    ''' Saves the category rules without the usual confirmation, then asks the owner to reapply them
    ''' to bank and GL transactions. The rerun is skipped when that save reports it was cancelled.
    ''' </summary>
    Private Sub cmdSaveandRerunCatRules_v4_Click(sender As Object, e As EventArgs) Handles cmdSaveandRerunCatRules_v4.Click
4094:
        Try
4096:
            ' The flag is raised only around the save call and lowered right after it, so later
            ' saves made on their own still behave normally.
            bolSuppressRulesSavedMsg = True
4098:
            SaveCategoryRules_Click()
4100:
            bolSuppressRulesSavedMsg = False
4102:
            ' The cancelled flag is read after the save returns, so the save must set it before
            ' returning for the rerun to be skipped.
            If bolSaveCancelled_Ran = True Then
4104:
                Exit Sub
            End If
4108:
            Application.UseWaitCursor = True
4110:
            ' Bank categories are rerun before GL categories. Both requests go through the same
            ' event, and the first argument is always 0.
            RaiseEvent frmMatchingOptions(0, "RERUN_BR_CATEGORIES_Bank", "")
4112:
            RaiseEvent frmMatchingOptions(0, "RERUN_BR_CATEGORIES_GL", "")
4114:
            Application.UseWaitCursor = False
4116:
            MessageBox.Show("Rules applied against transactions successfully.")
4118:
        Catch ex As Exception
4120:
            ' Clearing the wait cursor here means a failure during the save or either rerun does
            ' not leave the busy cursor showing.
            Application.UseWaitCursor = False
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdSaveandRerunCatRules_v4_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4122:
        End Try
    End Sub

    ''' <summary>
    ''' Validates every row of the category list, writes the list through the adapter for the active
    ''' database and then pushes the names into the rules. The first bad row stops the whole save
    ''' before anything is written.
    ''' </summary>
    Private Sub cmdSaveCatList_v4_Click(sender As Object, e As EventArgs) Handles cmdSaveCatList_v4.Click
4124:
        Try
4126:
            ' The license message and upgrade page appear only for a registered copy whose license
            ' level is 0 or 1.
            If bolisregistered = True Then
4128:
                If intBRlicense = 0 Or intBRlicense = 1 Then
4130:
                    MsgBox("Categories requires a Corporate or Advanced license." & vbCrLf & vbCrLf & "A monthly upgrade page will follow.  Contact Northwind Labs for other licensing options.")
4132:
                    Process.Start("https://billing.vendor.example/subscribe/upgrade")
4134:
                Else
4136:
                End If
4138:
            Else
4140:
            End If
4142:
            ' Committing pending row edits first puts a value the user is still typing into the
            ' row before the checks below read it.
            ugCCBankCatList.PerformAction(UltraGridAction.CommitRowChanges)

4144:
            For Each row In ugCCBankCatList.Rows

4146:
                ' The Null test runs before the length test, so an empty new row is caught by this
                ' message and its value never reaches Len.
                If row.Cells("CardName").Value Is DBNull.Value Then
4148:
                    MessageBox.Show("Please enter a Card Name on each line.")
4150:
                    Exit Sub
                End If
4154:
                If Len(row.Cells("CardName").Value) < 1 Then
4156:
                    MessageBox.Show("Please enter a Card Name on each line.")
4158:
                    Exit Sub
                End If

4162:
4164:
                If row.Cells("RecordType").Value Is DBNull.Value Then
4166:
                    MessageBox.Show("Please enter a RecordType on each line.")
4168:
                    Exit Sub
                End If
4172:
                If Len(row.Cells("RecordType").Value) < 1 Then
4174:
                    MessageBox.Show("Please enter a RecordType on each line.")
4176:
                    Exit Sub
                End If

4180:
                ' Record types 0 to 9 are refused. For example, 7 is rejected and 10 is accepted.
                ' Because the loop exits on the first failure, none of the rows are saved.
                If row.Cells("RecordType").Value < 10 Then
4182:
                    MessageBox.Show("Please do not use single digit numbers (sorry).  They are reserved for system use.")
4184:
                    Exit Sub
                End If

4188:
4190:
            Next row
4192:
            ' Pushes grid edits into the bound data set so the adapter update below sees them.
            ugCCBankCatList.UpdateData()
4194:
            ' intDatabase picks the adapter: 1 uses the BRD adapter and 2 uses the other one. Any
            ' other value skips the write, but the rule update and the success message still
            ' follow.
            Select Case intDatabase
                Case 1
4196:
                    daCLBankCatBRD.Update(dsCLBankCat)
4198:
                Case 2
4200:
                    daCLBankCat.Update(dsCLBankCat)
4202:
            End Select

4204:
            ' Runs after the adapter update, so deleted category rows have already been removed
            ' and the rules receive only names that are saved.
            cmdUpdateCategoriesinRules_LinkClicked()
4206:
            MessageBox.Show("Saved Category List")
4208:
        Catch ex As Exception
4210:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdSaveCatList_v4Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4212:
        End Try
    End Sub

    Private Sub cmdSaveCategorySettingsRare_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Stores the copy-to-description choice as 1 or 0 in a Long field of tblPersistent2, which
    ''' Load reads back by comparing it with 1. The suppress-prompt choice is stored as a Boolean in
    ''' tblPersistent4. Each recordset is updated before its REFRESH event is raised, so the owner
    ''' rereads saved values.
    ''' </summary>
    Private Sub cmdSaveCategorySettingsRare_v2_Click(sender As Object, e As EventArgs) Handles cmdSaveCategorySettingsRare_v2.Click
4214:
        Try
4216:
            If chkCopyToDescriptionCatList.Checked = True Then
4218:
                rsttblPersistent2.Fields("fldPers2Long18").Value = 1
4220:
            Else
4222:
                rsttblPersistent2.Fields("fldPers2Long18").Value = 0
4224:
            End If
4226:
            rsttblPersistent2.Update()
4228:
            RaiseEvent frmMatchingOptions(0, "REFRESHP2", "")
4230:
            ' The Boolean is stored directly, unlike the 1/0 Long used for the copy-to-description
            ' setting above.
            rsttblPersistent4.Fields("fldPers4bool11").Value = chkSuppressCatRulesPrompt.Checked
4232:
            rsttblPersistent4.Update()
4234:
            RaiseEvent frmMatchingOptions(0, "REFRESHP4", "")
4236:
            MessageBox.Show("Saved Settings/Utilities")
4238:
        Catch ex As Exception
4240:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdSaveCategorySettingsRare_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4242:
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the fldCatInt14 column in both the bank and GL rule grids together, so the
    ''' two grids stay in step.
    ''' </summary>
    Private Sub chkViewConditional_Click(sender As Object, e As EventArgs) Handles chkViewConditional.Click
4244:
        Try
4246:
            If chkViewConditional.Checked = True Then
4248:
                ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt14").Hidden = False
4250:
                ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt14").Hidden = False
4252:
            Else
4254:
                ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt14").Hidden = True
4256:
                ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt14").Hidden = True
4258:
            End If
4260:
        Catch ex As Exception
4262:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.chkViewConditional " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4264:
        End Try
    End Sub

#End Region

#Region "Help Topics"
    ''' <summary>
    ''' One handler serves three link labels, and all of them open the same first-page help article.
    ''' </summary>
    Private Sub cmdHelp1stPage_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelp1stPage.LinkClicked, cmdMaxDaysv3_Amount.LinkClicked, cmdMaxDaysv3_UserDefined.LinkClicked
4266:
        Try
4268:
            Process.Start("https://help.vendor.example/hc/en-us/articles/360011296414")
4270:
        Catch ex As Exception
4272:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4274:
        End Try
    End Sub

    ''' <summary>
    ''' Each help handler below opens its article with Process.Start, which hands the address to the
    ''' default browser. Several handlers also serve a second link label through their Handles
    ''' clause.
    ''' </summary>
    Private Sub cmdHelpMantoMany_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany.LinkClicked
4276:
        Try
4278:
            Process.Start("https://help.vendor.example/hc/en-us/articles/1500002914942-Many-to-Many-Matches")
4280:
        Catch ex As Exception
4282:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4284:
        End Try
    End Sub

    Private Sub cmdHelpCategoryRules_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpCategoryRules.LinkClicked
4286:
        Try
4288:
            Process.Start("https://help.vendor.example/hc/en-us/articles/360018714554-Site-and-Type-Rules")
4290:
        Catch ex As Exception
4292:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4294:
        End Try
    End Sub

    Private Sub UltraFormattedLinkLabel3_LinkClicked_2(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs)
4296:
        Try
4298:
            Process.Start("https://help.vendor.example/hc/en-us/articles/360018714554-Site-and-Type-Rules")
4300:
        Catch ex As Exception
4302:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4304:
        End Try
    End Sub

    Private Sub cmdHelpMantoMany1ofx_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany1ofx.LinkClicked
4306:
        Try
4308:
            Process.Start("https://help.vendor.example/hc/en-us/articles/1500002914942-Many-to-Many-Matches")
4310:
        Catch ex As Exception
4312:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4314:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the many-to-many article at its section on the first matching text field.
    ''' </summary>
    Private Sub cmdHelpMantoMany2ofx_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany2ofx.LinkClicked, UltraFormattedLinkLabel1.LinkClicked
4316:
        Try
4318:
            Process.Start("https://help.vendor.example/hc/en-us/articles/1500002914942-Many-to-Many-Matches#Matching-Field-Text1")
4320:
        Catch ex As Exception
4322:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4324:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the many-to-many article at its date-category section.
    ''' </summary>
    Private Sub cmdHelpMantoMany3ofx_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany3ofx.LinkClicked, UltraFormattedLinkLabelDate.LinkClicked
4326:
        Try
4328:
            Process.Start("https://help.vendor.example/hc/en-us/articles/1500002914942-Many-to-Many-Matches#Date-Category")
4330:
        Catch ex As Exception
4332:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4334:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the many-to-many article at its check-number section.
    ''' </summary>
    Private Sub cmdHelpMantoMany4ofx_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany4ofx.LinkClicked, UltraFormattedLinkLabel2.LinkClicked
4336:
        Try
4338:
            Process.Start("https://help.vendor.example/hc/en-us/articles/1500002914942-Many-to-Many-Matches#Checknumber")
4340:
        Catch ex As Exception
4342:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4344:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the many-to-many article at its settings section.
    ''' </summary>
    Private Sub cmdHelpMantoMany5ofx_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany5ofx.LinkClicked
4346:
        Try
4348:
            Process.Start("https://help.vendor.example/hc/en-us/articles/1500002914942-Many-to-Many-Matches#Settings")
4350:
        Catch ex As Exception
4352:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4354:
        End Try
    End Sub

    Private Sub cmdHelpMantoMany6ofx_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany6ofx.LinkClicked
4356:
        Try
4358:
            Process.Start("https://help.vendor.example/hc/en-us/articles/360018714554-Site-and-Type-Rules")
4360:
        Catch ex As Exception
4362:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4364:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the site-and-type rules article at its category-list section.
    ''' </summary>
    Private Sub cmdHelpMantoMany7ofx_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany7ofx.LinkClicked
4366:
        Try
4368:
            Process.Start("https://help.vendor.example/hc/en-us/articles/360018714554-Site-and-Type-Rules#Category-List")
4370:
        Catch ex As Exception
4372:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4374:
        End Try
    End Sub

    Private Sub cmdHelpMantoMany8ofx_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdHelpMantoMany8ofx.LinkClicked
4376:
        Try
4378:
            Process.Start("https://help.vendor.example/hc/en-us/articles/360018714554-Site-and-Type-Rules")
4380:
        Catch ex As Exception
4382:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdHelp1stPage_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
4384:
        End Try
    End Sub
#End Region

#Region "Matching Options"
    ''' <summary>
    ''' The matching options of the first panels. Each is kept in tblPersistent2 in the column
    ''' "fldMO_" followed by the control's name (check boxes and option buttons as True/False,
    ''' the numeric and currency editors as their value, the text editors as their text).
    ''' </summary>
    Private Function MatchingOptionControls() As Control()
        ' Load and save both walk this same array and build the column name from each control's
        ' Name. Renaming a control here therefore needs the tblPersistent2 column renamed too, or
        ' the Fields lookup fails. A control that is not a check box or option button, and whose
        ' name does not start with "txt", must expose a Value member, because both routines read
        ' it through late binding.
        Return New Control() {chkChecktoCheck, chkVoidtoIssue, chkNonCheck, chkAlphaMatch, optAlpha, optNumeric, chkfuture1, chkfuture2, chkAmount2, chkDate,
            chkTransactionType, chkSiteNumber, chkAmountDateInclude, chkLegacyAmountMatching, chkMaxDays, chkMinDays, numMaxDays, numMinDays, numMaxDays2, numMinDays2,
            txtMaxNumofDaysAmount, txtMaxNumofDaysIncremental, ChkManytoMany, chkCreditCard, curMMTolerance, numMMEarliest2, numMMLatest2, chkMMLegacyText_MM_1,
            chkMMRule_MM_Check_2, chkMMRule_MM_Date_3, chkMMRule_1M_GroupOnly_4, chkMMRule_MM_DateCat_5, chkMMRule_1M_UseText1_6, chkMMRule_MM_GroupOnly_7,
            chkMMRule_MM_UseText1_8, chkMMRule_1M_DateCat_9, chkMMRule_1M_Date_10, CurEditorToleranceBank_GL, CurEditorToleranceBank_Bank, CurEditorToleranceGL_GL,
            chkExcludeSelectUnmatchedFromRematching, chkExcludeCategorizedFromAmountOnly, chkExcludeCategorizedFromAmountOnlyNew, chkDisplay1PeriodOptionBank,
            chkDisplay1PeriodOptionGL, chkSuppressMoreThan1PeriodWarning, chkTrackConditional}
    End Function

    ''' <summary>
    ''' Fills the options from tblPersistent2 (a Null leaves the designer value) and loads the
    ''' category rules, the category list and their view settings.
    ''' </summary>
    Private Sub frmMatchingOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The form's own tblPersistent3 and tblPersistent4 recordsets, which the saves write to.
            For Each rst As ADODB.Recordset In New ADODB.Recordset() {rsttblPersistent3, rsttblPersistent4}
                ' The recordsets are closed first because ADO refuses to open a recordset that is
                ' already open. Reopening them also picks up the current rows each time the form
                ' loads.
                If rst.State <> ADODB.ObjectStateEnum.adStateClosed Then rst.Close()
            Next
            ' Keyset cursors with optimistic locking let the save handlers change fields and call
            ' Update on these recordsets later.
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            rsttblPersistent4.Open("SELECT * FROM tblPersistent4", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            For Each ctl As Control In MatchingOptionControls()
                ' For example, the control chkDate is read from the column fldMO_chkDate.
                Dim objValue As Object = rsttblPersistent2.Fields("fldMO_" & ctl.Name).Value
                ' A Null column skips the control, so it keeps the value set in the designer.
                If objValue Is DBNull.Value Then Continue For
                If TypeOf ctl Is CheckBox Then
                    CType(ctl, CheckBox).Checked = objValue
                ElseIf TypeOf ctl Is RadioButton Then
                    CType(ctl, RadioButton).Checked = objValue
                ElseIf ctl.Name.StartsWith("txt") Then
                    ctl.Text = objValue
                Else
                    ' The remaining controls are the numeric and currency editors, whose Value is
                    ' set through late binding.
                    CObj(ctl).Value = objValue
                End If
            Next
            ' These settings live in their own fixed columns outside the fldMO_ scheme. Each check
            ' box is on only when its stored value equals True, or 1 for the Long column.
            chkRulesOnOff.Checked = rsttblPersistent2.Fields("fldPers2bool49").Value = True
            chkCopyToDescriptionCatList.Checked = rsttblPersistent2.Fields("fldPers2Long18").Value = 1
            chkViewConditional.Checked = rsttblPersistent3.Fields("fldPers3bool52").Value = True
            chkViewTest2nd.Checked = rsttblPersistent3.Fields("fldPers3bool42").Value = True
            chkViewTest3rd.Checked = rsttblPersistent3.Fields("fldPers3bool43").Value = True
            chkViewTestCopy.Checked = rsttblPersistent3.Fields("fldPers3bool44").Value = True
            chkSuppressCatRulesPrompt.Checked = rsttblPersistent4.Fields("fldPers4bool11").Value = True
            ' The category types load before the grids that are filled after them.
            LoadCCCatTypes()
            LoadBankCCGrid()
            LoadGLCCGrid()
            LoadbankCCGridCatList()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.frmMatchingOptions_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the matching options to tblPersistent2. From its own button it then closes the form;
    ''' called from the category save (bolSuppress1stPanelSaveMessagebox) it only saves, silently.
    ''' </summary>
    Private Sub cmdSaveandClose_Click(sender As Object, e As EventArgs) Handles cmdSaveandClose.Click
        Try
            ' Values are read the same way Load writes them: Checked for check boxes and option
            ' buttons, Text for controls whose name starts with "txt", and Value for the editors.
            For Each ctl As Control In MatchingOptionControls()
                Dim objValue As Object
                If TypeOf ctl Is CheckBox Then
                    objValue = CType(ctl, CheckBox).Checked
                ElseIf TypeOf ctl Is RadioButton Then
                    objValue = CType(ctl, RadioButton).Checked
                ElseIf ctl.Name.StartsWith("txt") Then
                    objValue = ctl.Text
                Else
                    objValue = CObj(ctl).Value
                End If
                ' An editor whose Value is Nothing is written as Null, which the next Load skips
                ' so the designer value shows again.
                rsttblPersistent2.Fields("fldMO_" & ctl.Name).Value = If(objValue, DBNull.Value)
            Next
            rsttblPersistent2.Update()
            ' Copies one option into the shared flag right away, so code that reads that flag sees
            ' the new value without rereading the table.
            bolExcludeUnmatchedFromRematching = chkExcludeSelectUnmatchedFromRematching.Checked
            RaiseEvent frmMatchingOptions(0, "REFRESHP2", "")
            If bolSuppress1stPanelSaveMessagebox = False Then MessageBox.Show("Matching options saved.", "Matching Options")
            ' The form closes only when this button raised the event. A call that passes any other
            ' sender saves and leaves the form open.
            If sender Is cmdSaveandClose Then Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdSaveandClose_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Writes each category's name (tblCreditCardTypes.CardName) onto the rules of that record
    ''' type (tblCreditCards.fldCatText05) and reloads the rule grids.
    ''' </summary>
    Private Sub cmdUpdateCategoriesinRules_LinkClicked() Handles cmdUpdateCategoriesinRules.LinkClicked
        Try
            ' Issues one UPDATE per category row, so every rule with that RecordType takes the
            ' category's current name.
            For Each drType As DataRow In dsCLBankCat.Tables(0).Rows
                ' Deleted rows are skipped because reading fields of a deleted DataRow throws.
                ' Rows with no RecordType are skipped because they could match no rule.
                If drType.RowState = DataRowState.Deleted OrElse IsDBNull(drType("RecordType")) Then Continue For
                Select Case intDatabase
                    Case 1
                        ' OleDb binds "?" placeholders by position, so the CardName parameter must
                        ' be added before RecordType; the names given to them are ignored.
                        Dim cmd As New OleDb.OleDbCommand("UPDATE tblCreditCards SET fldCatText05 = ? WHERE RecordType = ?", cnnhomebrd)
                        ' Appending an empty string turns a Null card name into an empty string
                        ' before it is bound.
                        cmd.Parameters.AddWithValue("@CardName", drType("CardName") & "")
                        cmd.Parameters.AddWithValue("@RecordType", drType("RecordType"))
                        cmd.ExecuteNonQuery()
                    Case 2
                        Dim cmd As New SqlClient.SqlCommand("UPDATE tblCreditCards SET fldCatText05 = @CardName WHERE RecordType = @RecordType", cnnhome)
                        cmd.Parameters.AddWithValue("@CardName", drType("CardName") & "")
                        cmd.Parameters.AddWithValue("@RecordType", drType("RecordType"))
                        cmd.ExecuteNonQuery()
                End Select
            Next
            ' Both rule grids are reloaded so they show the names just written to the database.
            LoadBankCCGrid()
            LoadGLCCGrid()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.cmdUpdateCategoriesinRules_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
#End Region

End Class
