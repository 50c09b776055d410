' Fills two grids from the same master table, one with bank-side rows and one with GL-side rows,
' so a user can select records on each side and match them. On load the form sets which buttons
' are visible for the database type, reads one persisted flag, fills both grids, zeroes the three
' currency totals and places the controls around the split panel. Each fill clears its dataset,
' builds an OleDb text query or a SQL Server stored-procedure call depending on intDatabase and
' the site filter, fills and binds, and then applies a saved per-account grid layout when its file
' exists. Selecting bank rows sums their Amount into the bank total and recomputes the
' bank-minus-GL difference. The toolbar handlers open a column chooser or export the bank grid to
' a dated Excel file, and every handler shows failures in one shared message format.
Imports System.IO
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Data.OleDb
Partial Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Closes the form; any error while closing is shown in the same message format as the other
    ''' handlers.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        On Error GoTo Button1_Click_Error
        Me.Close()
        Exit Sub

Button1_Click_Error:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.Button1_Click " & vbNewLine & Err.Description & vbNewLine & _
       "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Reloads the bank grid from scratch. The form's Load handler calls it, and any handler that
    ''' calls it again reuses the same command, adapter and dataset fields.
    ''' </summary>
    Public Sub FillBankGrid()

        On Error GoTo FillBankGrid_Error

        'clear dataset
        dsBankManMatching.Clear()

        ' A value of 1 uses the OleDb connection cnnhomebrd with inline SQL, and 2 uses the SQL
        ' Server connection cnnhome with stored procedures. Any other value fills nothing but
        ' still falls through to the layout step.
        Select Case intDatabase
            Case 1   'BRD Database
                cmdBankManMatchingBRD.Connection = cnnhomebrd
                cmdBankManMatchingBRD.CommandType = CommandType.Text
                ' Keeps only rows with Audit 0 and BANKORGL 'b', ordered by Date and then
                ' CheckNumber. The GL query in FillGLGrid differs only in using 'g'.
                cmdBankManMatchingBRD.CommandText = "SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, Text26, " & _
                      "fldMasterBothNumber1, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo, " & _
                      "Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername " & _
                      "From tblMasterBoth WHERE ((Audit)=0) AND ((BANKORGL)='b') Order By Date, CheckNumber"
                ' The select command has to be on the adapter before the command builder is
                ' created, because the builder generates its insert, update and delete statements
                ' from that select.
                daBankManMatchingBRD.SelectCommand = cmdBankManMatchingBRD
                '               fill dataset from dataAdapter
                daBankManMatchingBRD.Fill(dsBankManMatching)
                'set OleDbCommandBuilder, which will build commands when needed
                cmdbuilderBankManMatchingBRD = New OleDb.OleDbCommandBuilder(daBankManMatchingBRD)
                'bind dataset to grid
                ugBankGrid.DataSource = dsBankManMatching

                ugBankGrid.DataBind()
            Case 2   'Windows
                cmdBankManMatching.Connection = cnnhome
                cmdBankManMatching.CommandType = CommandType.StoredProcedure
                ' The command object is a shared field reused on every refresh, so old parameters
                ' are removed first. Otherwise a site value from the previous call would be sent
                ' alongside the new one.
                cmdBankManMatching.Parameters.Clear()

                ' With a site filter active, bolSiteAN_orNUM picks the alphanumeric procedure
                ' (131) or the numeric one (129). With no filter, procedure 91 runs without
                ' parameters.
                If bolSiteClicked = True Then
                    If bolSiteAN_orNUM = True Then
                        ' An empty site box returns before the fill, leaving the dataset already
                        ' cleared and the grid empty, and the saved layout is not applied.
                        If Len(cmbSite.Text) < 1 Then Exit Sub
                        Dim strSiteMMAlphanumeric As String
                        strSiteMMAlphanumeric = cmbSite.Text



                        cmdBankManMatching.Parameters.AddWithValue("@strSiteMMAlphanumeric", strSiteMMAlphanumeric)
                        cmdBankManMatching.CommandText = "sp_StoredProcedure131"
                    Else
                        If Len(cmbSite.Text) < 1 Then Exit Sub
                        ' Text that is not numeric returns early with an empty grid, so the Long
                        ' assignment below never sees text such as "12A".
                        If IsNumeric(cmbSite.Text) = False Then Exit Sub
                        Dim lngSiteMMNumeric As Long
                        ' The implicit conversion rounds rather than truncates, so a site typed as
                        ' "12.6" is sent as 13.
                        lngSiteMMNumeric = cmbSite.Text
                        cmdBankManMatching.Parameters.AddWithValue("@lngSiteMMNumeric", lngSiteMMNumeric)
                        cmdBankManMatching.CommandText = "sp_StoredProcedure129"
                    End If
                Else
                    cmdBankManMatching.CommandText = "sp_StoredProcedure91"
                End If
                daBankManMatching.SelectCommand = cmdBankManMatching
                '               fill dataset from dataAdapter
                daBankManMatching.Fill(dsBankManMatching)
                'set SqlCommandBuilder, which will build commands when needed
                cmdbuilderBankManMatching = New SqlCommandBuilder(daBankManMatching)
                'bind dataset to grid
                ugBankGrid.DataSource = dsBankManMatching

                ugBankGrid.DataBind()
        End Select
        ' The layout file is named from the account parameter; for an account named X it is
        ' strdefaultdir & "UserDefinedReports\X_BankManMatch.xml". When the file is absent the
        ' grid keeps its default layout.
        If File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml") Then
            ugBankGrid.DisplayLayout.LoadFromXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & _
                                           "_BankManMatch.xml")
            ' The filter UI provider is attached only when a saved layout was loaded.
            ugBankGrid.DisplayLayout.Override.FilterUIProvider = Me.UltraGridFilterUIProvider2
        Else
            'do nothing at the moment
        End If
        Exit Sub

FillBankGrid_Error:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.FillBankGrid " & vbNewLine & Err.Description & vbNewLine & _
 "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Works like FillBankGrid but for GL rows: the 'g' query, procedures 132, 130 and 92, its own
    ''' dataset and adapter fields, ugGLGrid, the _GLManMatch.xml layout file and the first filter
    ''' provider.
    ''' </summary>
    Public Sub FillGLGrid()

        On Error GoTo FillGLGrid_Error

        'clear dataset
        dsGLManMatching.Clear()

        Select Case intDatabase
            Case 1   'BRD Database
                cmdGLManMatchingBRD.Connection = cnnhomebrd
                cmdGLManMatchingBRD.CommandType = CommandType.Text
                cmdGLManMatchingBRD.CommandText = "SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, Text26, " & _
                      "fldMasterBothNumber1, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo, " & _
                      "Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername " & _
                      "From tblMasterBoth WHERE ((Audit)=0) AND ((BANKORGL)='g') Order By Date, CheckNumber"
                daGLManMatchingBRD.SelectCommand = cmdGLManMatchingBRD
                '               fill dataset from dataAdapter
                daGLManMatchingBRD.Fill(dsGLManMatching)
                'set OleDbCommandBuilder, which will build commands when needed
                cmdbuilderGLManMatchingBRD = New OleDb.OleDbCommandBuilder(daGLManMatchingBRD)
                'bind dataset to grid
                ugGLGrid.DataSource = dsGLManMatching
                ugGLGrid.DataBind()

            Case 2   'Windows
                cmdGLManMatching.Connection = cnnhome
                cmdGLManMatching.CommandType = CommandType.StoredProcedure
                ' These parameters are cleared for the same reason as in FillBankGrid, because the
                ' GL command object is also reused across refreshes.
                cmdGLManMatching.Parameters.Clear()
                If bolSiteClicked = True Then
                    If bolSiteAN_orNUM = True Then
                        ' The same early exits as the bank side apply here. An empty or
                        ' non-numeric site leaves the GL grid empty and skips the layout.
                        If Len(cmbSite.Text) < 1 Then Exit Sub
                        Dim strSiteMMAlphanumeric As String
                        strSiteMMAlphanumeric = cmbSite.Text



                        cmdGLManMatching.Parameters.AddWithValue("@strSiteMMAlphanumeric", strSiteMMAlphanumeric)
                        cmdGLManMatching.CommandText = "sp_StoredProcedure132"
                    Else
                        If Len(cmbSite.Text) < 1 Then Exit Sub
                        If IsNumeric(cmbSite.Text) = False Then Exit Sub
                        Dim lngSiteMMNumeric As Long
                        lngSiteMMNumeric = cmbSite.Text
                        cmdGLManMatching.Parameters.AddWithValue("@lngSiteMMNumeric", lngSiteMMNumeric)
                        ' Procedure 130 is the numeric-site GL variant, matching 129 on the bank
                        ' side.
                        cmdGLManMatching.CommandText = "sp_StoredProcedure130"
                    End If
                Else
                    cmdGLManMatching.CommandText = "sp_StoredProcedure92"
                End If
                daGLManMatching.SelectCommand = cmdGLManMatching
                '               fill dataset from dataAdapter
                daGLManMatching.Fill(dsGLManMatching)
                'set SqlCommandBuilder, which will build commands when needed
                cmdbuilderGLManMatching = New SqlCommandBuilder(daGLManMatching)
                'bind dataset to grid
                ugGLGrid.DataSource = dsGLManMatching
                ugGLGrid.DataBind()

        End Select
        ' The GL layout file sits next to the bank one and differs only in its _GLManMatch.xml
        ' suffix.
        If File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml") Then
            ugGLGrid.DisplayLayout.LoadFromXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & _
                                           "_GLManMatch.xml")
            ugGLGrid.DisplayLayout.Override.FilterUIProvider = Me.UltraGridFilterUIProvider1
        Else
            'do nothing at the moment
        End If
        Exit Sub

FillGLGrid_Error:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.FillGLGrid " & vbNewLine & Err.Description & vbNewLine & _
 "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Sets button visibility, loads both grids, resets the totals and lays out the controls. An
    ''' error at any step stops the rest of the layout and shows the standard message.
    ''' </summary>
    Private Sub frmManualMatchingNET_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        On Error GoTo frmManualMatchingNET_Load_Error
        Select Case intDatabase
            Case 1   'BRD Database
                'spreadsheets
                cmdForceMatch.Visible = True
                ' The follow-up edit buttons are hidden for database type 1 and shown for type 2,
                ' while force match is visible for both.
                btnEditFollowUpBank.Visible = False
                btnEditFollowUpGL.Visible = False


            Case 2   'Windows
                'sql server
                cmdForceMatch.Visible = True
                btnEditFollowUpBank.Visible = True
                btnEditFollowUpGL.Visible = True
        End Select

        ' The flag is read only while the recordset is open; otherwise bolTypesOn_Off keeps
        ' whatever value it already had.
        If Not rsttblPersistent2.State = ADODB.ObjectStateEnum.adStateClosed Then  'check if it is closed -- 0 is closed
            bolTypesOn_Off = rsttblPersistent2.Fields("fldPers2bool49").Value
        End If

        ' Both grids are filled before the totals are reset, so the totals start at zero whatever
        ' the initial selection.
        FillBankGrid()
        FillGLGrid()

        PVCurrencyBank.Value = 0
        PVCurrencyDiff.Value = 0
        PVCurrencyGL.Value = 0

        ' Places the splitter 80 pixels above the bottom of the container; for example, a height
        ' of 600 gives a distance of 520.
        SplitContainer1.SplitterDistance = SplitContainer1.Height - 80

        ' Centres the controls 70 pixels left of the panel's midpoint; a width of 800 gives 400 -
        ' 70 = 330. Math.Abs keeps the position non-negative on narrow panels, so a width of 100
        ' gives |50 - 70| = 20.
        cmdMatchBanktoGL.Left = Math.Abs(SplitContainer1.Panel1.Width / 2 - 70)
        PVCurrencyDiff.Left = Math.Abs(SplitContainer1.Panel1.Width / 2 - 70)

        ' The GL and bank match buttons sit 150 pixels to either side of the centre button; from
        ' 330 they land at 480 and 180, and the totals below follow the same offsets.
        cmdMatchGL.Left = cmdMatchBanktoGL.Left + 150

        PVCurrencyGL.Left = PVCurrencyDiff.Left + 150

        cmdMatchBank.Left = cmdMatchBanktoGL.Left - 150
        PVCurrencyBank.Left = PVCurrencyDiff.Left - 150

        lblMatchInstructions.Text = "Select records to match, then" & vbNewLine & "click a match button to the right"
        cmdForceMatch.Left = lblMatchInstructions.Left
        ' Force match is placed 2 pixels under the instruction label, so its position depends on
        ' the label's height after the text is set.
        cmdForceMatch.Top = lblMatchInstructions.Top + lblMatchInstructions.Height + 2

        ' The site box sits 200 pixels right of the GL total, and the filter and clear buttons
        ' follow at offsets of 110 and 35 on the same row.
        cmbSite.Left = PVCurrencyGL.Left + 200
        cmbSite.Top = PVCurrencyGL.Top

        cmdFilterSites.Left = cmbSite.Left + 110
        cmdFilterSites.Top = cmbSite.Top

        cmdFilterSitesClear.Top = cmbSite.Top
        cmdFilterSitesClear.Left = cmdFilterSites.Left + 35

        Exit Sub

frmManualMatchingNET_Load_Error:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.frmManualMatchingNET_Load " & vbNewLine & Err.Description & vbNewLine & _
 "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Opens a modal column chooser over band 0 of the bank grid, with a checkbox for each column.
    ''' Changes apply to the grid directly, and the dialog is disposed once it closes.
    ''' </summary>
    Private Sub btnToolStripUGColumnsBank_Click(sender As Object, e As EventArgs) Handles btnToolStripUGColumnsBank.Click
        On Error GoTo btnToolStripUGColumnsBank_Click_Error

        Dim HideShowDialog As New ColumnChooserDialog(1)

        With HideShowDialog.ColumnChooserControl
            .SourceGrid = Me.ugBankGrid
            .CurrentBand = Me.ugBankGrid.DisplayLayout.Bands(0)
            .Style = ColumnChooserStyle.AllColumnsWithCheckBoxes
            .MultipleBandSupport = MultipleBandSupport.DisplayColumnsFromAllBands
        End With

        ' Size the dialog
        HideShowDialog.Size = New Size(195, 300)
        HideShowDialog.Text = "Bank Hide/Display Columns"
        ' Show the dialog
        HideShowDialog.ShowDialog()
        HideShowDialog.Dispose()
        Exit Sub

btnToolStripUGColumnsBank_Click_Error:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripUGColumnsBank_Click " & vbNewLine & Err.Description & vbNewLine & _
 "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub


    ''' <summary>
    ''' Exports the bank grid to an .xlsx file named with today's date and opens it. A second export
    ''' on the same day targets the same file name.
    ''' </summary>
    Private Sub btnToolStripExcelBank_Click(sender As Object, e As EventArgs) Handles btnToolStripExcelBank.Click
        Try
            Try
                If boluseRemoteReportsDirectories = True Then

                    ' The remote location adds "\Reports\" after strRemoteReportsDirectory, while
                    ' the local one appends "Reports\" directly to globalstrdefaultdirVB.
                    Me.UltraGridExcelExporter1.Export(Me.ugBankGrid, strRemoteReportsDirectory & "\Reports\" & "Unmatched_Bank_" & Format(System.DateTime.Today, "yyyyMMdd") & ".xlsx")
                    ' Process.Start opens the file with whatever application is associated with
                    ' .xlsx, and a failure here reaches the inner Catch.
                    Process.Start(strRemoteReportsDirectory & "\Reports\" & "Unmatched_Bank_" & Format(System.DateTime.Today, "yyyyMMdd") & ".xlsx")
                Else
                    Me.UltraGridExcelExporter1.Export(Me.ugBankGrid, globalstrdefaultdirVB & "Reports\" & "Unmatched_Bank_" & Format(System.DateTime.Today, "yyyyMMdd") & ".xlsx")
                    Process.Start(globalstrdefaultdirVB & "Reports\" & "Unmatched_Bank_" & Format(System.DateTime.Today, "yyyyMMdd") & ".xlsx")
                End If
            Catch exExport As Exception
                ' Error number 5 gives the path where the export was saved so the user can open it
                ' by hand; any other error shows the standard error message.
                If Err.Number = 5 Then
                    If boluseRemoteReportsDirectories = True Then
                        MessageBox.Show("It appears you do not have the appropriate software to open the Excel file.  Your export file can be found at: " & strRemoteReportsDirectory & "\Reports\" & "Unmatched_Bank_" & Format(System.DateTime.Today, "yyyyMMdd") & ".xlsx", "Error Opening File")
                    Else
                        MessageBox.Show("It appears you do not have the appropriate software to open the Excel file.  Your export file can be found at: " & globalstrdefaultdirVB & "\Reports\" & "Unmatched_Bank_" & Format(System.DateTime.Today, "yyyyMMdd") & ".xlsx", "Error Opening File")
                    End If
                Else
                    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripExcelBank_Click " & vbNewLine & exExport.Message & vbNewLine & _
         "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
                End If
            End Try
        Catch ex As Exception
            ' The outer handler catches anything thrown while the inner Catch itself is showing
            ' its message.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripExcelBank_Click " & vbNewLine & Err.Description & vbNewLine & _
     "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the bank column chooser but targets band 0 of ugGLGrid and uses its own title.
    ''' </summary>
    Private Sub btnToolStripUGColumnsGL_Click(sender As Object, e As EventArgs) Handles btnToolStripUGColumnsGL.Click
        On Error GoTo btnToolStripUGColumnsGL_Click_Error

        Dim HideShowDialog As New ColumnChooserDialog(1)

        With HideShowDialog.ColumnChooserControl
            .SourceGrid = Me.ugGLGrid
            .CurrentBand = Me.ugGLGrid.DisplayLayout.Bands(0)
            .Style = ColumnChooserStyle.AllColumnsWithCheckBoxes
            .MultipleBandSupport = MultipleBandSupport.DisplayColumnsFromAllBands
        End With

        ' Size the dialog
        HideShowDialog.Size = New Size(195, 300)
        HideShowDialog.Text = "GL Hide/Display Columns"
        ' Show the dialog
        HideShowDialog.ShowDialog()
        HideShowDialog.Dispose()
        Exit Sub

btnToolStripUGColumnsGL_Click_Error:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripUGColumnsGL_Click " & vbNewLine & Err.Description & vbNewLine & _
 "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Recomputes the bank total from the current selection and then the difference against the GL
    ''' total.
    ''' </summary>
    Private Sub ugBankGrid_AfterSelectChange(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugBankGrid.AfterSelectChange
        On Error GoTo ugBankGrid_AfterSelectChange_Error
        Dim r As UltraGridRow



        ' The count is shown first, so it is already updated even if summing fails later.
        txtSelectedCountBank.Text = ugBankGrid.Selected.Rows.Count

        If ugBankGrid.Selected.Rows.Count > 0 Then
            ' With several rows selected, the Amount values are summed through the shared counter
            ' fields; for example, rows of 100, -40 and 15.5 give 75.5.
            If ugBankGrid.Selected.Rows.Count > 1 Then

                dblBankSelectedRowAmounts = 0
                intBankSelectedRowCounter = 0
                Do Until intBankSelectedRowCounter = ugBankGrid.Selected.Rows.Count
                    r = ugBankGrid.Selected.Rows(intBankSelectedRowCounter)
                    ' An Amount that cannot be added, such as a null cell, jumps to the error
                    ' handler and leaves the bank total and the difference unchanged.
                    dblBankSelectedRowAmounts += r.Cells("Amount").Value
                    intBankSelectedRowCounter += 1
                Loop
                PVCurrencyBank.Value = dblBankSelectedRowAmounts
            Else
                r = ugBankGrid.Selected.Rows(0)
                PVCurrencyBank.Value = r.Cells("Amount").Value
            End If
        Else
            PVCurrencyBank.Value = 0
        End If
        ' The difference is bank minus GL; a bank total of 75.5 against a GL total of 70 gives
        ' 5.5.
        PVCurrencyDiff.Value = PVCurrencyBank.Value - PVCurrencyGL.Value
        ' EnableButtons is called after both totals are updated, so it runs with the new values.
        EnableButtons()
        Exit Sub
ugBankGrid_AfterSelectChange_Error:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ugBankGrid_AfterSelectChange " & vbNewLine & Err.Description & vbNewLine & _
 "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub
End Class
