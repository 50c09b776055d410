''' <summary>
''' Click handlers of the report window's menu and tool strip items that have a twin: each calls
''' the routine its twin (the tool strip button, the Actions item or the report list) already runs.
''' </summary>
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

#Region "Hold and release"

    ''' <summary>
    ''' Both the context-menu item and the tool strip button land here, and the sender is passed on
    ''' as received, so PlaceOnHoldToolStripMenuItem_Click gets whichever of the two was clicked,
    ''' not its own menu item.
    ''' </summary>
    Private Sub mnuMarkToHold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMarkToHold.Click, btnPlaceOnHold.Click
        PlaceOnHoldToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same pairing as the hold handler: either control passes its own sender through to
    ''' RemoveHoldToolStripMenuItem_Click.
    ''' </summary>
    Private Sub mnuMarktoReleaseHold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMarktoReleaseHold.Click, btnReleaseHold.Click
        RemoveHoldToolStripMenuItem_Click(sender, e)
    End Sub

#End Region

#Region "Quick pay"

    ''' <summary>
    ''' Quick Pay > Next Day ... Five Days: the number of business days ahead that
    ''' AddQuickPayTransactions gives the new transactions as their effective date.
    ''' </summary>
    Private Sub mnuNextDayQuickPay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNextDayQuickPay.Click
        ' AddQuickPayTransactions takes no argument and reads the day count from the
        ' intRecurringDays field, so the field must be set before the call; the value stays in the
        ' field afterwards.
        intRecurringDays = 1
        AddQuickPayTransactions()
    End Sub

    Private Sub mnuTwoDaysQuickPay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTwoDaysQuickPay.Click
        intRecurringDays = 2
        AddQuickPayTransactions()
    End Sub

    Private Sub mnuThreeDaysQuickPay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuThreeDaysQuickPay.Click
        intRecurringDays = 3
        AddQuickPayTransactions()
    End Sub

    Private Sub mnuFourDaysQuickPay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFourDaysQuickPay.Click
        intRecurringDays = 4
        AddQuickPayTransactions()
    End Sub

    Private Sub mnuFiveDaysQuickPay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFiveDaysQuickPay.Click
        ' Five is the highest day count these menu items set; the lowest is one.
        intRecurringDays = 5
        AddQuickPayTransactions()
    End Sub

#End Region

#Region "Grid menu (twins of the tool strip)"

    ''' <summary>
    ''' The menu item, not the tool strip button, arrives as sender in the handler called here; the
    ''' same holds for each grid-menu twin below.
    ''' </summary>
    Private Sub ExcelCopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcelCopyToolStripMenuItem.Click
        EditMenuCopy_Click(sender, e)
    End Sub

    Private Sub ExcelExportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcelExportToolStripMenuItem.Click
        btnExportToExcel_Click(sender, e)
    End Sub

    Private Sub ExpandAllifGroupedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExpandAllifGroupedToolStripMenuItem.Click
        btnExpandAll_Click(sender, e)
    End Sub

    Private Sub CollapseAllifGroupedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CollapseAllifGroupedToolStripMenuItem.Click
        btnCollapseAll_Click(sender, e)
    End Sub

    Private Sub UnselectAToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UnselectAToolStripMenuItem.Click
        btnUnSelectRows_Click(sender, e)
    End Sub

    Private Sub EnableSummaryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EnableSummaryToolStripMenuItem.Click
        btnSigma_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The reverse of btnSigma_Click: the user can no longer add column summaries.
    ''' </summary>
    Private Sub DiableSumMenuItem12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DiableSumMenuItem12.Click
        Try
            ' Only the layout-wide Override is changed; a band whose own Override sets
            ' AllowRowSummaries keeps its setting.
            Me.UltraGrid1.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False
        Catch ex As Exception
            ' The exception is not rethrown: the user sees the shared error header, the procedure
            ' name, and Err's description, number and line, then the handler returns.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.DiableSumMenuItem12_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdSaveAutoLayout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSaveAutoLayout.Click
        btnSaveLayout_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Save User Layout: the layout of the report run goes to strtemplayoutpath, which
    ''' frmUserReports copies under the name the user gives and records in tblUserReports.
    ''' </summary>
    Private Sub SaveUserReportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveUserReportToolStripMenuItem.Click
        Try
            ' A run is required before saving, and the Manage User Layout list is refused because
            ' that grid shows user reports rather than report data; Or evaluates both flags.
            If bolRanReport = False Or bolismanagerpt Then
                MsgBox("Please run a report")
                Exit Sub
            End If
            ' strdefaultdir is joined without a separator, so it must end in a backslash; with
            ' account ABC the file is UserDefinedReports\Temp\ABCUSERRPTTEMP.XML under it. Each
            ' save for the same account overwrites the same file.
            strtemplayoutpath = strdefaultdir & "UserDefinedReports\Temp\" & strComLineParameterAccountName & "USERRPTTEMP.XML"
            ' The layout is written before the dialog opens because frmUserReports works from the
            ' file at strtemplayoutpath.
            UltraGrid1.DisplayLayout.SaveAsXml(strtemplayoutpath)
            ' Using disposes the form once the modal dialog closes.
            Using frm As New frmUserReports
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.SaveUserReportToolStripMenuItem_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Load User Layout: with a user report selected in the Manage User Layout list, runs its basis
    ''' report and applies its layout; otherwise the layout saved for the report shown.
    ''' </summary>
    Private Sub LoadUserReportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoadUserReportToolStripMenuItem.Click
        Try
            ' Outside the Manage User Layout list this falls back to the tool strip's Load Layout
            ' routine and stops.
            If Not bolismanagerpt Then
                btnLoadLayout_Click(sender, e)
                Exit Sub
            End If
            ' Exactly one selected row is required; none or several are refused with the same
            ' message.
            If UltraGrid1.Selected.Rows.Count <> 1 Then
                MessageBox.Show("Please select 1 row to show the details")
                Exit Sub
            End If
            ' Both cells are read into locals before cmdRun_Click, which works on this same grid,
            ' so the values no longer depend on its selection once the report runs.
            Dim strLayout As String = UltraGrid1.Selected.Rows(0).Cells("fldlayoutpath").Value.ToString
            ' Setting Combo1.Text picks the basis report that cmdRun_Click runs next.
            Combo1.Text = UltraGrid1.Selected.Rows(0).Cells("fldreportbasis").Value.ToString
            cmdRun_Click(sender, e)
            ' The saved layout is applied after the run, over the columns the basis report has
            ' just produced.
            UltraGrid1.DisplayLayout.LoadFromXml(strLayout)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.LoadUserReportToolStripMenuItem_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub ManageUserReportsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ManageUserReportsToolStripMenuItem.Click
        ManageUserRpts(sender, e)
    End Sub

    ''' <summary>
    ''' Clear User Layout: removes the layout file btnSaveLayout_Click wrote for this report name.
    ''' </summary>
    Private Sub btnClearAutoLayout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearAutoLayout.Click
        Try
            ' The name follows the report shown in Combo1, e.g. report GL Statement Detail gives
            ' Reports\WINGLAYOUTGL Statement Detail.XML under strdefaultdir. A missing file is
            ' skipped without a message.
            Dim strLayoutFile As String = strdefaultdir & "Reports\WINGLAYOUT" & Combo1.Text & ".XML"
            If System.IO.File.Exists(strLayoutFile) Then System.IO.File.Delete(strLayoutFile)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.btnClearAutoLayout_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' ToolStripButton1 runs the same save routine as the tool strip's save button.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton1.Click
        btnSaveToolStripButton_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Save to PDF: the same checks and file name as btnExportToExcel_Click, written by
    ''' UltraGridDocumentExporter1.
    ''' </summary>
    Private Sub btnExportPDF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportPDF.Click
        Dim strPDFFilename As String
        Try
            ' An intFormatColumnsType of 0 is treated as no report having been run.
            If intFormatColumnsType = 0 Then
                MsgBox("Please run a report")
                Exit Sub
            End If
            ' A report run that returned no rows is also refused, so no empty PDF is written.
            If UltraGrid1.Rows.Count = 0 Then
                MessageBox.Show("Please run a report with records prior to exporting")
                Exit Sub
            End If
            ' The stamp goes to the second, so the file for report Bank Statement Summary and
            ' account ABC is Bank Statement Summary_ABC_ followed by yyMMdd_HHmmss and .PDF.
            Dim strdate As String = DateTime.Now.ToString("yyMMdd_HHmmss")
            ' The remote directory gets a leading backslash before Reports, while strdefaultdir is
            ' expected to end with one.
            If boluseRemoteReportsDirectories = True Then
                strPDFFilename = strRemoteReportsDirectory & "\Reports\" & Combo1.Text & "_" & straccountname & "_" & strdate & ".PDF"
            Else
                strPDFFilename = strdefaultdir & "Reports\" & Combo1.Text & "_" & straccountname & "_" & strdate & ".PDF"
            End If
            ' The wait cursor is set back to the default both after the export and in the Catch
            ' block, so a failed export does not leave it showing.
            Cursor.Current = Cursors.WaitCursor
            UltraGridDocumentExporter1.Export(UltraGrid1, strPDFFilename, Infragistics.Win.UltraWinGrid.DocumentExport.GridExportFileFormat.PDF)
            Cursor.Current = Cursors.Default
            ' The Open Excel check also governs PDFs: checked, Process.Start opens the file in the
            ' application registered for .PDF; unchecked, only the path is shown.
            If OpenExcelToolStripMenuItem.Checked = True Then
                Process.Start(strPDFFilename)
            Else
                MessageBox.Show("Data saved to " & vbCrLf & strPDFFilename)
            End If
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.btnExportPDF_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

#End Region

#Region "Reports the buttons name (as LoadRPTVB6 runs them)"

    ''' <summary>
    ''' The report name must match an item in Combo1 exactly; it is appended to the procedure name
    ''' in the error message, so a failure shows which report was asked for.
    ''' </summary>
    Private Sub RunNamedReport(ByVal strReport As String, ByVal sender As Object, ByVal e As EventArgs)
        Try
            Combo1.SelectedItem = strReport
            cmdRun_Click(sender, e)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.RunNamedReport " & strReport & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Each button below passes a fixed report name; the sender and arguments go on unchanged to
    ''' cmdRun_Click.
    ''' </summary>
    Private Sub btnBankSummary_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBankSummary.Click
        RunNamedReport("Bank Statement Summary", sender, e)
    End Sub

    Private Sub btnBankDetail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBankDetail.Click
        RunNamedReport("Bank Statement Detail", sender, e)
    End Sub

    Private Sub btnGLSummary_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGLSummary.Click
        RunNamedReport("GL Statement Summary", sender, e)
    End Sub

    Private Sub btnGLDetail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGLDetail.Click
        RunNamedReport("GL Statement Detail", sender, e)
    End Sub

    ''' <summary>
    ''' The Profile Audit Trail menu item runs its report by the same path as the buttons above.
    ''' </summary>
    Private Sub mnuProfileAuditTrail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuProfileAuditTrail.Click
        RunNamedReport("Profile Audit Trail", sender, e)
    End Sub

#End Region

#Region "Host forms"

    ''' <summary>
    ''' The host opens its user-account relationships form, as the Users-Accounts report's add
    ''' and delete do.
    ''' </summary>
    Private Sub FidelityUseraccountRelationshipsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FidelityUseraccountRelationshipsToolStripMenuItem.Click
        Try
            ' RaiseEvent calls the host's handlers synchronously, so an exception thrown in a
            ' handler is caught and reported here. The code 0 and the empty third argument go with
            ' the command string.
            RaiseEvent CEVEvent(0, "SHOWFIDELITYRELATIONSHIPS", "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.FidelityUseraccountRelationshipsToolStripMenuItem_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Reversals: shown together with the main window's Edit > Create Reversals (see
    ''' frmMainNET.ACHEASYSteps), and asks the host for the same command through CEVEvent.
    ''' </summary>
    Private Sub ReversalsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReversalsToolStripMenuItem.Click, mnuReversalsToolStripMenuItem.Click, btnReversal.Click
        ' Three controls share this handler: two menu items and the Reversal button, all sending
        ' the same command.
        Try
            RaiseEvent CEVEvent(0, "MNUEDITCREATEREVERSALS", "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.ReversalsToolStripMenuItem_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

#End Region

End Class
