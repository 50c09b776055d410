' Handles part of the interop user control's events and its report reset. Mouse entry over the
' menu and tool strips calls SetVB6Focus. ClearGrid discards the loaded report data, using the
' OleDb or SqlClient objects depending on intDatabase, and resets the report and date pickers.
' Changing the To date unbinds the grid and marks the report as not run. Handlers that do work
' advance intStep, which their catch block reports so a failure can be placed within the
' procedure.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO.File
Imports nsoftware.IPWorksZip

Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.CData.QuickBooksOnline
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Infragistics.Win.UltraWinEditors
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' These handlers through Panel1_Click have empty bodies, so the events they are wired to run
    ''' no code in this class.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub SplitContainer1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitContainer1.Click

    End Sub
    Private Sub SplitContainer2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitContainer1.Click

    End Sub
    Private Sub SplitContainer3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitContainer1.Click

    End Sub
    Private Sub UltraGrid1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid1.KeyUp

    End Sub
    Private Sub UltraGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid1.MouseUp

    End Sub
    Private Sub SplitContainer2_Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer2.Paint

    End Sub
    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click

    End Sub
    Private Sub MenuStrip1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStrip1.MouseEnter
        ' intStep starts at a number unique to this procedure and is advanced before each call, so
        ' the "Line #" in the error box shows the last step reached, for example 20232 if
        ' SetVB6Focus throws.
        Dim intStep As Int32 = 20230
        Try

            intStep = 20232
            Call SetVB6Focus()

            intStep = 20234
        Catch Excep As Exception
            ' The Err object is filled from the caught exception, so Err.Description and
            ' Err.Number describe Excep; the error is shown and swallowed, not rethrown.
            MsgBox(strGlobalErrorString & vbCrLf &
                   "Procedure: PRINEREX.InteropUserControl.MenuStrip1_MouseEnter " & vbCrLf &
                   Err.Description & vbCrLf &
                   "Error Number: " & Err.Number & vbCrLf &
                   "Line #: " & intStep & vbCrLf &
                   strGlobalErrorStringEnd)
        End Try
    End Sub
    Private Sub ToolStrip1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1.MouseEnter
        Dim intStep As Int32 = 20240
        Try
            intStep = 20242
            ' This is the same focus call as the menu strip handler, so hovering over either strip
            ' runs SetVB6Focus.
            Call SetVB6Focus()


            intStep = 20244
        Catch Excep As Exception
            MsgBox(strGlobalErrorString & vbCrLf &
                   "Procedure: PRINEREX.InteropUserControl.ToolStrip1_MouseEnter " & vbCrLf &
                   Err.Description & vbCrLf &
                   "Error Number: " & Err.Number & vbCrLf &
                   "Line #: " & intStep & vbCrLf &
                   strGlobalErrorStringEnd)
        End Try
    End Sub

    Public Sub ClearGrid()
        Dim intStep As Int32 = 20250

        Try
            intStep = 20252

            ' Only values 1 and 2 are handled; any other intDatabase leaves the data, grid and
            ' pickers untouched and raises no error.
            Select Case intDatabase
                Case 1
                    intStep = 20254
                    ' Clear empties the existing DataSet object before the field is pointed at a
                    ' fresh one, so any other reference to the old object also sees no rows. If
                    ' dsrecordsbrd is Nothing this throws, and the message reports step 20254.
                    dsrecordsbrd.Clear()
                    intStep = 20256
                    dsrecordsbrd = New DataSet
                    intStep = 20258
                    commandbrd = New OleDbCommand
                    intStep = 20260
                    ' Unbinding the grid keeps it from showing the discarded data.
                    UltraGrid1.DataSource = Nothing
                    intStep = 20262
                    Combo1.SelectedItem = "Select a Report"
                    intStep = 20264
                    Combo2.SelectedItem = "<Select date below>"
                    intStep = 20266
                    ' Assigning today to both pickers makes the date range a single day; if a
                    ' value actually changes, that editor's ValueChanged handler may also run.
                    UltraDateTimeEditorFrom.Value = Date.Today
                    intStep = 20268
                    UltraDateTimeEditorTo.Value = Date.Today
                    ' bolRanReport is reset as in the date handler, marking that no report results
                    ' are loaded.
                    bolRanReport = False
                    intStep = 20270
                Case 2
                    intStep = 20272
                    ' This is the same reset as the OleDb branch but for the SqlClient objects; a
                    ' Nothing dsRecords fails at step 20272.
                    dsRecords.Clear()
                    intStep = 20274
                    dsRecords = New DataSet
                    intStep = 20276
                    command2 = New SqlCommand
                    intStep = 20278
                    UltraGrid1.DataSource = Nothing
                    intStep = 20280
                    Combo1.SelectedItem = "Select a Report"
                    intStep = 20282
                    Combo2.SelectedItem = "<Select date below>"
                    intStep = 20284
                    UltraDateTimeEditorFrom.Value = Date.Today
                    intStep = 20286
                    UltraDateTimeEditorTo.Value = Date.Today
                    bolRanReport = False
                    intStep = 20288
            End Select

        Catch Excep As Exception
            MsgBox(strGlobalErrorString & vbCrLf &
                   "Procedure: PRINEREX.InteropUserControl.ClearGrid " & vbCrLf &
                   Err.Description & vbCrLf &
                   "Error Number: " & Err.Number & vbCrLf &
                   "Line #: " & intStep & vbCrLf &
                   strGlobalErrorStringEnd)
        End Try

    End Sub
    Private Sub UltraDateTimeEditorTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraDateTimeEditorTo.ValueChanged
        Dim intStep As Int32 = 20294
        Try
            intStep = 20296
            ' Any change to the end date invalidates the displayed results, so the grid is unbound
            ' and bolRanReport reset, and the report has to be run again.
            UltraGrid1.DataSource = Nothing

            intStep = 20298
            bolRanReport = False
            intStep = 20300
            ' dateto is updated only after the grid is cleared, so a failed conversion here still
            ' leaves the grid unbound and the report marked as not run.
            dateto = CDate(UltraDateTimeEditorTo.Value)
            intStep = 20302
        Catch Excep As Exception
            MsgBox(strGlobalErrorString & vbCrLf &
                               "Procedure: PrineRex.Form1.UltraDateTimeEditorTo_ValueChanged" & vbCrLf &
                               Err.Description & vbCrLf &
                               "Error Number: " & Err.Number & vbCrLf &
                               "Line #: " & intStep & vbCrLf &
                                strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
