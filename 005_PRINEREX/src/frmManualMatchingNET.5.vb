Imports ADODB
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports System.Xml
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinPrintPreviewDialog
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports PRINEREX.CustomToolbarBuilder
Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties and then replaces both DataSets. Clear() runs first so anything still bound to the
    ''' old instances shows no rows. If either field is Nothing, Clear raises an error and the
    ''' handler runs, so neither replacement happens. A value of intDatabase other than 1 or 2
    ''' leaves both DataSets untouched.
    ''' </summary>
    Public Sub ClearGrids()
        On Error GoTo ErrorHandler
        Select Case intDatabase
            Case 1
                dsBankManMatching.Clear()
                dsGLManMatching.Clear()
                dsBankManMatching = New DataSet
                dsGLManMatching = New DataSet
            Case 2
                dsBankManMatching.Clear()
                dsGLManMatching.Clear()
                dsBankManMatching = New DataSet
                dsGLManMatching = New DataSet
        End Select
        Exit Sub
' Errors are reported in a message box and the procedure then returns. Nothing is raised to the
' caller, so callers cannot tell whether it worked.
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ClearGrids " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnClearGrid_Click(sender As System.Object, e As System.EventArgs) Handles btnClearGrid.Click
        On Error GoTo ErrorHandler
        Call ClearGrids()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearGrid_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnSelectAllBank_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAllBank.Click
        On Error GoTo ErrorHandler

        ' Adds every row to the existing selection rather than replacing it.
        ugBankGrid.Selected.Rows.AddRange(ugBankGrid.Rows.All)

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnSelectAllBank_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub

    Private Sub btnUnselectAllBank_Click(sender As System.Object, e As System.EventArgs) Handles btnUnselectAllBank.Click
        On Error GoTo ErrorHandler

        ugBankGrid.Selected.Rows.Clear()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnUnselectAllBank_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnSelectAllGL_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAllGL.Click
        On Error GoTo ErrorHandler

        ugGLGrid.Selected.Rows.AddRange(ugGLGrid.Rows.All)

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnSelectAllGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnUnselectAllGL_Click(sender As System.Object, e As System.EventArgs) Handles btnUnselectAllGL.Click
        On Error GoTo ErrorHandler

        ugGLGrid.Selected.Rows.Clear()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnUnselectAllGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnBankSaveLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnBankSaveLayout.Click
        On Error GoTo ErrorHandler

        ' Layouts are saved per account. strdefaultdir is joined with no separator, so it must end
        ' in a backslash. For account "A1" the file is UserDefinedReports\A1_BankManMatch.xml
        ' under that folder. SaveAsXml fails if the UserDefinedReports folder does not exist, and
        ' the handler reports the error.
        ugBankGrid.DisplayLayout.SaveAsXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml")

        MsgBox("Layout saved.", MsgBoxStyle.OkOnly, "Ledgerline Apps")

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnBankSaveLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnGLSaveLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnGLSaveLayout.Click
        On Error GoTo ErrorHandler

        ' Same per-account naming as the bank layout, with the suffix _GLManMatch.xml, so the two
        ' grids never share a file.
        ugGLGrid.DisplayLayout.SaveAsXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml")

        MsgBox("Layout saved.", MsgBoxStyle.OkOnly, "Ledgerline Apps")

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnGLSaveLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnClearBankLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnClearBankLayout.Click
        On Error GoTo ErrorHandler

        ' Deleting the saved file is what restores the default on the next visit to this account.
        ' The message only appears when a file was actually removed.
        If IO.File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml") Then
            IO.File.Delete(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml")
            MsgBox("Layout cleared." & vbNewLine & "The default layout will be applied the next time you enter this account.", MsgBoxStyle.OkOnly, "Ledgerline Apps")
        Else
        End If
        ' Runs whether or not a file existed, so the default layout is reapplied to the open grid
        ' straight away. Filters are cleared after that step.
        Call ugBankGrid_InitializeLayout(sender, eUGarg)
        ugBankGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearBankLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Private Sub btnClearGLLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnClearGLLayout.Click
        On Error GoTo ErrorHandler

        ' Same rule as the bank grid: the message only appears when a saved GL layout was removed.
        If IO.File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml") Then
            IO.File.Delete(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml")
            MsgBox("Layout cleared." & vbNewLine & "The default layout will be applied the next time you enter this account.", MsgBoxStyle.OkOnly, "Ledgerline Apps")
        Else
        End If

        ' Reapplied even when no saved file existed, then filters are cleared.
        Call ugGLGrid_InitializeLayout(sender, eUGarg)

        ugGLGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearGLLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Public Sub ResetTotals()
        On Error GoTo ErrorHandler

        ' Both totals and the difference are zeroed together, so the difference stays equal to 0 -
        ' 0.
        PVCurrencyBank.Value = 0
        PVCurrencyGL.Value = 0
        PVCurrencyDiff.Value = 0
        ' The integer becomes the text "0" through implicit conversion.
        txtSelectedCountBank.Text = 0
        txtSelectedCountGL.Text = 0
        PVCurrencyDiff.Value = 0

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ResetTotals " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    Public Sub ClearLayouts()
        On Error GoTo ErrorHandler

        ' Only band 0 is affected. Column order, widths and child bands are left as they are, and
        ' only filters and sort order are reset.
        ugGLGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
        ugBankGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

        ugGLGrid.DisplayLayout.Bands(0).SortedColumns.Clear()
        ugBankGrid.DisplayLayout.Bands(0).SortedColumns.Clear()

        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ClearLayouts " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

End Class
