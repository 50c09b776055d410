' Serves as the edit front end for a report grid. The edit button checks that a report has been
' run and that exactly one grid row is selected. Then, going by the report name in Combo1, it
' opens a modal users or roles form and reruns the report, edits account cells in place, or raises
' CEVEvent with the row's key and a type code so the hosting code opens its own editor. State
' passes through shared fields rather than parameters: bolRanReport, rowCounter, intRow, the
' strenterprise fields, inttestevent2 and txtsampletext. So the row values must be copied into
' them before a form is shown or an event raised. The period menu items open frmChangePeriod with
' one option pre-checked, and SetVB6Focus raises FocusEvent for the host. Each handler that has a
' body reports any exception in a message box built from the global error strings.
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The InteropFormEvent attribute is what makes this event visible to the COM host through the
    ''' Interop Forms Toolkit. Every RaiseEvent below passes three values: the record key, a type
    ''' code string, and a third string that is strNETrpt or empty.
    ''' </summary>
    <Microsoft.InteropFormTools.InteropFormEvent()>
    Public Event CEVEvent As CEVEventHandler
    ''' <summary>
    ''' Carries a single string. In this code it is raised only by SetVB6Focus, with "SETFOCUS".
    ''' </summary>
    <Microsoft.InteropFormTools.InteropFormEvent()>
    Public Event FocusEvent As FocusEventHandler

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnedit.Click

        Try

            ' bolRanReport is False until a report run sets it elsewhere, so the handler stops
            ' here before reading the grid.
            If bolRanReport = False Then
                MsgBox("Please first click 'Run Report' to edit a record." & vbNewLine & vbNewLine & "Note: You may have run the report and then re-selected a report.  Please click 'Run Report' to make sure you have the latest data.", vbOKOnly, "Please run the report first")
                Exit Sub
            End If

            ' The count decides the path: exactly 1 continues, 0 or more than 1 shows a message
            ' and exits. For example, three selected rows produce "Please only select one row".
            rowCounter = UltraGrid1.Selected.Rows.Count()

            ' The empty branch is the success path; the two branches below are the rejections.
            If rowCounter = 1 Then

            ElseIf rowCounter > 1 Then
                MessageBox.Show("Please only select one row", "Select only one row")
                Exit Sub
            Else
                MessageBox.Show("Please select a row.", "Select a row")
                Exit Sub
            End If

            Dim enumerator As Infragistics.Win.UltraWinGrid.RowEnumerator
            enumerator = UltraGrid1.Selected.Rows.GetEnumerator()

            ' Only one row can be selected at this point, so the loop runs once and leaves intRow
            ' holding that row's Index. The Users and Roles cases then read cells through
            ' UltraGrid1.Rows(intRow).
            While enumerator.MoveNext()
                rows = DirectCast(enumerator.Current, Infragistics.Win.UltraWinGrid.UltraGridRow)
                intRow = rows.Index
            End While

            ' Matching is on the exact combo text. A report name not listed here falls through and
            ' does nothing. "Profiles – Information Missing" uses an en dash, which the combo text
            ' must match character for character.
            Select Case Combo1.Text

                Case "Security - Users"
                    ' frmAddEditUsers is built with no arguments, so the selected row's values are
                    ' placed in these shared fields before it is created. On this path
                    ' bolAdd_or_Edit is False.
                    bolAdd_or_Edit = False
                    strenterpriseuser = UltraGrid1.Rows(intRow).Cells("fldUser").Value
                    strenterprisepwd = UltraGrid1.Rows(intRow).Cells("fldpassword").Value
                    strenterpriserole = UltraGrid1.Rows(intRow).Cells("fldrole").Value
                    bolenterpriseadmin = UltraGrid1.Rows(intRow).Cells("fldadministrator").Value
                    intenterprisesourceseq = UltraGrid1.Rows(intRow).Cells("usernumber").Value
                    Dim frm_Enterprise As New frmAddEditUsers
                    ' ShowDialog blocks until the form closes. Only then is it disposed and the
                    ' report rerun through cmdRun_Click, so the grid shows the saved change.
                    frm_Enterprise.ShowDialog()
                    frm_Enterprise.Dispose()
                    'next line refreshes the report
                    cmdRun_Click(sender, e)

                Case "Security - Roles"
                    bolAdd_or_Edit = False
                    strenterpriserole = UltraGrid1.Rows(intRow).Cells("fldgroupname").Value
                    intenterprisesourceseq = UltraGrid1.Rows(intRow).Cells("sourceseq").Value
                    Dim frm_Enterprise As New frmAddEditRoles
                    frm_Enterprise.ShowDialog()
                    frm_Enterprise.Dispose()
                    'next line refreshes the report
                    cmdRun_Click(sender, e)

                Case "Customers, Employees, and Vendors", "Detail Results - Profiles", "Audit Profile Changes", "Audit New Profiles"

                    ' Selected.Rows(0) is the same single row checked above. Its sourceseq becomes
                    ' the key sent with the event.
                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    ' The combined Customers, Employees, and Vendors report accepts any row. The
                    ' three profile and audit reports reject rows whose fldActive is False, so
                    ' archived history rows cannot be edited.
                    If Combo1.Text = "Customers, Employees, and Vendors" Then

                    Else

                        If Curr_row.Cells("fldActive").Value = False Then

                            MessageBox.Show("Only the current / active record can be used (not the archived records)." & vbNewLine & vbNewLine & "Please select the record listed at the top, with a checkmark in the active field.")
                            Exit Sub
                        End If

                    End If

                    ' "CEV" is the type code the host receives along with the key and strNETrpt.
                    ' Several other report names below raise this same request.
                    txtsampletext = "CEV"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "TXP - Government Agencies"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "TXPGOVT"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Corp Accts (Transfers Only)"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "TRANSFERS"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)


                Case "Untransmitted ACH Records"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "UNTRANSACHRECS"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Untransmitted CTX Records"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "UNTRANSCTXRECS"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Tax Forms (TXP)"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    ' Tax forms are keyed by LocalLibraryNumber rather than sourceseq, so
                    ' inttestevent2 holds a different kind of key for this type code.
                    inttestevent2 = Curr_row.Cells("LocalLibraryNumber").Value

                    txtsampletext = "TXPLIBRARY"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Multiple Origination Accounts"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "MULTORIGACCTS"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Custom Menus"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    ' Custom menus are likewise keyed by fldselection instead of sourceseq.
                    inttestevent2 = Curr_row.Cells("fldselection").Value

                    txtsampletext = "CUSTOMMENUS"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Accounts"

                    'Don't use the CEV logic for editing accounts, because there is no standard table for accounts

                    Dim strAccount As String
                    Dim strABA As String

                    ' Each InputBox is prefilled with the current cell value. Cancel, or clearing
                    ' the text, returns an empty string, which the next two lines treat as "leave
                    ' the cell unchanged".
                    strAccount = InputBox("Edit the Account number", "Account Number", UltraGrid1.Selected.Rows(0).Cells("fldAccount").Value)
                    strABA = InputBox("Edit the ABA Number", "ABA Number", UltraGrid1.Selected.Rows(0).Cells("fldABA").Value)

                    If strAccount <> "" Then UltraGrid1.Selected.Rows(0).Cells("fldAccount").Value = strAccount
                    If strABA <> "" Then UltraGrid1.Selected.Rows(0).Cells("fldABA").Value = strABA

                    ' UpdateData commits the pending cell edits from the grid to its bound data
                    ' source. No event is raised, and the report is not rerun.
                    UltraGrid1.UpdateData()

                    'use the CEV for editing

                Case "Unimportable Records - Last Import"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    ' Both unimportable-record reports send the literal code "VB6UNIMPORTABLE"
                    ' with an empty third argument in place of strNETrpt.
                    RaiseEvent CEVEvent(inttestevent2, "VB6UNIMPORTABLE", "")

                Case "Unimportable Records"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    RaiseEvent CEVEvent(inttestevent2, "VB6UNIMPORTABLE", "")

                Case "All Profiles"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "CEV"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Customers"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "CEV"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Vendors"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "CEV"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Employees"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "CEV"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

                Case "Internal"
                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "CEV"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)


                Case "Recurring & Pre-note Transactions"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "CEV"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)


                Case "Profiles – Information Missing"

                    Dim Curr_row As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGrid1.Selected.Rows(0)
                    inttestevent2 = Curr_row.Cells("sourceseq").Value

                    txtsampletext = "CEV"
                    RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)

            End Select

        Catch ex As Exception

            ' The procedure name in the message is a fixed literal. Err.Description and Err.Number
            ' come from the exception that reached this Catch.
            MsgBox(strGlobalErrorString & vbNewLine & _
          "Procedure: " & "PrineRex.Form1.btnEdit_Click" & vbNewLine & _
          Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & _
          strGlobalErrorStringEnd)

        End Try

    End Sub

    Private Sub ChangeCurrentPeriodToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeCurrentPeriodToolStripMenuItem.Click

        Try

            ' btnchangeperiod is checked before the modal form is shown, so the form opens with
            ' the change-only option selected. Focus is then returned to this control after the
            ' form closes.
            Dim A As New frmChangePeriod
            A.btnchangeperiod.Checked = True
            A.ShowDialog()
            A.Dispose()

            Me.Focus()

        Catch ex As Exception

            MsgBox(strGlobalErrorString & vbNewLine & _
         "Procedure: " & "PRINEREX.InteropUserControl.ChangeCurrentPeriodToolStripMenuItem_Click " & vbNewLine & _
         Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & _
         strGlobalErrorStringEnd)

        End Try

    End Sub

    Private Sub ChangeAndSaveCurrentPeriodToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeAndSaveCurrentPeriodToolStripMenuItem.Click

        Try

            Dim A As New frmChangePeriod
            ' Same flow as the change-only item, but btnchangesaveperiod is pre-checked so the
            ' form opens on the change-and-save option.
            A.btnchangesaveperiod.Checked = True
            A.ShowDialog()
            A.btnchangesaveperiod.Checked = True
            A.Dispose()

            Me.Focus()

        Catch ex As Exception

            MsgBox(strGlobalErrorString & vbNewLine & _
         "Procedure: " & "PRINEREX.InteropUserControl.ChangeAndSaveCurrentPeriodToolStripMenuItem_Click " & vbNewLine & _
         Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & _
         strGlobalErrorStringEnd)

        End Try

    End Sub

    'This should be used when exiting from an edit screen - to let the VB6 code refresh the report.
    Public Sub SetVB6Focus()
        Try

            ' The host learns of the request only through this event. The "SETFOCUS" string is the
            ' value it receives.
            RaiseEvent FocusEvent("SETFOCUS")

        Catch ex As Exception

            MsgBox(strGlobalErrorString & vbNewLine & _
         "Procedure: " & "PRINEREX.InteropUserControl.SetVB6Focus " & vbNewLine & _
         Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & _
         strGlobalErrorStringEnd)

        End Try

    End Sub
    Private Sub OpenExcelToolStripMenuItem_(sender As Object, e As EventArgs) Handles OpenExcelToolStripMenuItem.Click


        Try

            ' Each click flips the menu item's check mark, so its Checked state alternates between
            ' on and off.
            If OpenExcelToolStripMenuItem.Checked = True Then
                OpenExcelToolStripMenuItem.Checked = False
            Else
                OpenExcelToolStripMenuItem.Checked = True
            End If

        Catch ex As Exception

            MsgBox(strGlobalErrorString & vbNewLine & _
         "Procedure: " & "PRINEREX.InteropUserControl.OpenExcelToolStripMenuItem_ " & vbNewLine & _
         Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & _
         strGlobalErrorStringEnd)

        End Try

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click


    End Sub
End Class
