''' <summary>
''' The main window's own events (as InteropUserControl handles its own) and the menu items whose
''' ribbon twin in UltraToolbarsManager1_ToolClick1 already runs the action: each item does what
''' its ribbon tool does.
''' </summary>
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "The control's own events"

    ''' <summary>
    ''' Records the start-up time as the other start-up steps do, and sets the texts every error box
    ''' of this program opens and ends with.
    ''' </summary>
    Private Sub frmMainNET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo ProcError
        ' The time of day is kept as a string, so the timing record holds text rather than a
        ' TimeSpan.
        tmStartupTimer01 = DateTime.Now().TimeOfDay.ToString
        strTimerString = "frmMainNET - Load - counter = " & intTimerCounter & " time: " & tmStartupTimer01
        ' Each start-up step writes its entry into arrTimer at the current counter, so this entry
        ' lands one slot after the step that ran before it.
        arrTimer(intTimerCounter) = strTimerString
        ' With timer mode on, each step's entry is also shown at once, which pauses start-up until
        ' the box is closed.
        If bolTimerMode = True Then
            MsgBox(strTimerString)
        End If
        ' The counter advances only while it is 30 or less, so it stops at 31 and every later step
        ' overwrites slot 31. For example, at 30 it moves to 31; at 31 it stays.
        If intTimerCounter > 30 Then
        Else
            intTimerCounter = intTimerCounter + 1
        End If
        ' The shared string is emptied so the next step builds its own entry from nothing.
        strTimerString = ""

        strVersionCodedEXE = "2025.01 Build 2504"
        ' Every error box in these files starts with strGlobalErrorString and ends with
        ' strGlobalErrorStringEnd, so this procedure is where both texts get their values.
        strGlobalErrorString = "If you are consistently asked to re-perform this command, please contact Technical Support at" & vbNewLine _
            & "help@vendor.example" & vbNewLine _
            & vbNewLine & "Please include the following in your email:"
        ' The closing text includes strVersionCodedEXE, so that value is assigned above this line;
        ' swapping the two would drop the version from every error box.
        strGlobalErrorStringEnd = vbNewLine & "Version Number: " & strVersionCodedEXE
        ' Exit Sub keeps the normal path from falling into the error label below.
        Exit Sub
ProcError:
        ' This procedure uses On Error instead of Try, so any failure above jumps here and the
        ' procedure ends after the box is closed.
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.frmMainNET_Load " & vbNewLine & Err.Description() & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub frmMainNET_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        ' Passes the click on as this class's own parameterless Click event, dropping sender and
        ' arguments.
        RaiseEvent Click()
    End Sub

    Private Sub frmMainNET_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        ' The double click is passed on the same way, as the parameterless DblClick event.
        RaiseEvent DblClick()
    End Sub

    Private Sub frmMainNET_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ' Losing focus to a child does nothing here, because ValidationHandler returns while focus
        ' is still inside the control.
        ValidationHandler(Me, EventArgs.Empty)
    End Sub

    Private Sub frmMainNET_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Each added child is passed to WireUpHandlers together with ValidationHandler, so focus
        ' leaving a child can also reach the check below.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' As InteropUserControl.ValidationHandler: acts only once focus has left the whole control,
    ''' then raises Leave, Validating and (unless cancelled) Validated.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Focus moving from one child to another keeps ContainsFocus True, so Leave and validation
        ' run only when focus goes outside the whole control.
        If Me.ContainsFocus Then Return
        Me.OnLeave(e)
        If Me.CausesValidation Then
            Dim validationArgs As New System.ComponentModel.CancelEventArgs
            Me.OnValidating(validationArgs)
            ' A cancelled validation puts focus back on the active child and skips Validated.
            If validationArgs.Cancel AndAlso Me.ActiveControl IsNot Nothing Then
                Me.ActiveControl.Focus()
            Else
                Me.OnValidated(e)
            End If
        End If
    End Sub

#End Region

#Region "Menu items (the ribbon tool each one matches)"

    ''' <summary>
    ''' Raises one host command, as the ribbon tools of the same name do.
    ''' </summary>
    Private Sub MenuToHost(ByVal strCommand As String, ByVal strProcedure As String)
        Try
            ' Host handlers of frmMainEvent2 run inside this call, so an exception they throw is
            ' caught here. strProcedure is used only to name the menu handler in the message.
            RaiseEvent frmMainEvent2(0, strCommand, "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET." & strProcedure & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Shows one report, as the ribbon's profile view tools do.
    ''' </summary>
    Private Sub MenuToReport(ByVal strReport As String, ByVal strProcedure As String)
        Try
            ' The report name is stored before SHOWRPTS runs, the same order the explorer bar's
            ' report items use.
            strrptnamefrmmainNET = strReport
            SHOWRPTS()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET." & strProcedure & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ' Opens the QuickBooks Online window as the ribbon's QBOE tool does.
    Private Sub QuickBooksIntegrationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuickBooksIntegrationToolStripMenuItem.Click
        frmTransmit2(0, "DisplayQBOE", "")
    End Sub

    ' Ribbon "ProfileImportC", "ProfileImportE", "ProfileImportV", "ProfileImportT"
    Private Sub CustomersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomersToolStripMenuItem.Click
        ' The four import items differ only in the last letter of the command: C, E, V or T.
        MenuToHost("MNUIMPORTCEV_C", "CustomersToolStripMenuItem_Click")
    End Sub

    Private Sub EmployeesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmployeesToolStripMenuItem.Click
        MenuToHost("MNUIMPORTCEV_E", "EmployeesToolStripMenuItem_Click")
    End Sub

    Private Sub VendorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorsToolStripMenuItem.Click
        MenuToHost("MNUIMPORTCEV_V", "VendorsToolStripMenuItem_Click")
    End Sub

    Private Sub TaxingAuthoritiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TaxingAuthoritiesToolStripMenuItem.Click
        MenuToHost("MNUIMPORTCEV_T", "TaxingAuthoritiesToolStripMenuItem_Click")
    End Sub

    ' Ribbon "ProfileViewC", "ProfileViewE", "ProfileViewV"
    Private Sub CustomersonlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomersonlyToolStripMenuItem.Click
        ' The three view items differ only in the report suffix: _C, _E or _V.
        MenuToReport("ALLPROFILES_C", "CustomersonlyToolStripMenuItem_Click")
    End Sub

    Private Sub EmployeesonlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmployeesonlyToolStripMenuItem.Click
        MenuToReport("ALLPROFILES_E", "EmployeesonlyToolStripMenuItem_Click")
    End Sub

    Private Sub VendorsonlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorsonlyToolStripMenuItem.Click
        MenuToReport("ALLPROFILES_V", "VendorsonlyToolStripMenuItem_Click")
    End Sub

    ' Ribbon "DeleteAccount" and "CopySettings"
    Private Sub DeleteAccountToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteAccountToolStripMenuItem.Click
        MenuToHost("MNUFILEDELETEACCOUNT", "DeleteAccountToolStripMenuItem_Click")
    End Sub

    Private Sub CopySettingsDataFromAnotherAccountToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopySettingsDataFromAnotherAccountToolStripMenuItem.Click, CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem.Click
        ' Both copy menu items share this handler, so either one raises the same command and is
        ' named as this handler in an error box.
        MenuToHost("MNUIMPORTSETTINGSPLUS", "CopySettingsDataFromAnotherAccountToolStripMenuItem_Click")
    End Sub

    ' Ribbon "Rules"
    Private Sub CategorizeRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CategorizeRecordsToolStripMenuItem.Click
        Try
            ' ShowDialog blocks the main window until the categorize form closes.
            frmcategorizerecordsvb5.ShowDialog()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.CategorizeRecordsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ' Ribbon "QuickPay", "Recurring" and "PreNotes"
    Private Sub mnuEditQuickPay_Click(sender As Object, e As EventArgs) Handles mnuEditQuickPay.Click
        Try
            ' The grid is loaded on each click, before the dialog opens, so the dialog shows
            ' current rows.
            frmQuickPay2.LoadQPGrid()
            frmQuickPay2.ShowDialog()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuEditQuickPay_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub mnuCreateRecurringTransactionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuCreateRecurringTransactionsToolStripMenuItem.Click
        Try
            ' As with Quick Pay, the recurring grid is reloaded before each modal showing.
            frmRecurring2.LoadRecurringGrid()
            frmRecurring2.ShowDialog()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuCreateRecurringTransactionsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub mnuCreatePrenotesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuCreatePrenotesToolStripMenuItem.Click
        ' The recurring flag is cleared and the pre-note flag set before the report is shown. Both
        ' assignments are outside the Try, so the flags stay set even when the report fails.
        bolRecurringMenuClicked = False
        bolPreNoteMenuClicked = True
        MenuToReport("RECURPRENOTES", "mnuCreatePrenotesToolStripMenuItem_Click")
    End Sub

#End Region

End Class
