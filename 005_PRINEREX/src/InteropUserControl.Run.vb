''' <summary>
''' The report Run: loads the report chosen in Combo1 for the dates shown under Combo2 into
''' UltraGrid1. The dataset, adapter and command builder are the ones the record actions (delete,
''' hold, period edits, exports) use afterwards: dsRecords/daRecords on SQL Server (intDatabase 2),
''' dsrecordsbrd/daRecordsbrd on the account database file (intDatabase 1).
''' </summary>
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reports are loaded in a fixed order: validate the name, build the select through ReportSQL,
    ''' fill the dataset for the active database, then record the report state and set the toolbar
    ''' items. AddSite, EditSite and BankRecEdit set Combo1 and call this method again to reload, so
    ''' the same name checks apply to them.
    ''' </summary>
    Public Sub cmdRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        Try
            Dim strRpt As String = Trim(Combo1.Text)
            ' An empty name, the prompt text or any entry starting with "<" counts as no report.
            ' "Manage User Layouts" is checked afterwards, so it must never begin with "<".
            If strRpt = "" Or strRpt = "Select a Report" Or strRpt.StartsWith("<") Then
                MessageBox.Show("Please select a report.", "No Report Selected")
                Exit Sub
            End If
            If strRpt = "Manage User Layouts" Then
                ManageUserRpts(sender, e)
                Exit Sub
            End If

            ' ReportSQL reads datefrom and dateto when it adds @p0 and @p1, so both must be set
            ' before it is called.
            datefrom = CDate(UltraDateTimeEditorFrom.Value)
            dateto = CDate(UltraDateTimeEditorTo.Value)
            Dim pars As New List(Of Object)
            Dim bolRecords As Boolean
            ' ReportSQL fills pars in placeholder order and sets bolRecords. For the statement and
            ' reconciliation reports it also runs the period calculation before returning. An
            ' empty result means the name matched no case.
            Dim strSQL As String = ReportSQL(strRpt, pars, bolRecords)
            If strSQL = "" Then
                MessageBox.Show("The report '" & strRpt & "' is not available in this version.", "Report")
                Exit Sub
            End If

            Cursor.Current = Cursors.WaitCursor
            ' These flags are cleared before the grid is rebound, so the rows of the new report
            ' are never treated as a managed layout or a pending delete.
            bolismanagerpt = False
            bolreportdelete = False
            ' The grid is unbound first, so it never shows the old report's bands while the
            ' datasets are replaced.
            UltraGrid1.DataSource = Nothing

            Select Case intDatabase
                Case 1
                    ' OleDb takes its parameters by position.
                    commandbrd = New OleDb.OleDbCommand(System.Text.RegularExpressions.Regex.Replace(strSQL, "@p\d+", "?"), cnnhomebrd)
                    For i As Integer = 0 To pars.Count - 1
                        ' The names given here are ignored by OleDb. Only the order of the
                        ' AddWithValue calls matters.
                        commandbrd.Parameters.AddWithValue("@p" & i, pars(i))
                    Next
                    dsrecordsbrd.Clear()
                    ' A fresh DataSet lets FillSchema build the new report's tables instead of
                    ' merging them into the columns of the previous report.
                    dsrecordsbrd = New DataSet
                    daRecordsbrd.SelectCommand = commandbrd
                    ' SchemaType.Source brings in the primary key. The command builder needs that
                    ' key to generate the delete and update commands that the record actions use
                    ' later.
                    daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source)
                    daRecordsbrd.Fill(dsrecordsbrd)
                    ' The builder takes its commands from daRecordsbrd.SelectCommand, so it must
                    ' be created after that command is assigned.
                    cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                    UltraGrid1.DataSource = dsrecordsbrd
                Case 2
                    command2 = New SqlClient.SqlCommand(strSQL, cnnhome)
                    ' A zero or negative intcommandtimeout leaves the SqlCommand default in place.
                    If intcommandtimeout > 0 Then command2.CommandTimeout = intcommandtimeout
                    For i As Integer = 0 To pars.Count - 1
                        command2.Parameters.AddWithValue("@p" & i, pars(i))
                    Next
                    dsRecords.Clear()
                    dsRecords = New DataSet
                    ' The in-process and security rows are deleted through da2/ds2 (and cmdbuilder2).
                    Dim da As SqlClient.SqlDataAdapter = If(strRpt = "In process - integration only" Or strRpt = "Security - Users" Or strRpt = "Security - Roles", da2, daRecords)
                    da.SelectCommand = command2
                    da.FillSchema(dsRecords, SchemaType.Source)
                    da.Fill(dsRecords)
                    ' For da2 reports, ds2 points to the filled dataset and cmdbuilder2 is left as
                    ' it is. Every other report gets a new builder on daRecords.
                    If da Is da2 Then ds2 = dsRecords Else cmdbuilder = New SqlClient.SqlCommandBuilder(daRecords)
                    UltraGrid1.DataSource = dsRecords
                ' Any other intDatabase value leaves the grid unbound and skips the report state
                ' and toolbar updates below.
                Case Else
                    Exit Sub
            End Select
            UltraGrid1.DataBind()

            ' The report name is stored for the later record actions and layout handling, together
            ' with the column format type and the ran flag.
            strNETrpt = strRpt
            strform1reportname = strRpt
            intFormatColumnsType = 1
            bolRanReport = True
            ' Delete is offered only where ReportSQL set bolRecords, that is, for tblmasterboth
            ' rows and the few other lists it marks.
            bolAllowDelete = bolRecords
            btnDelete.Visible = bolRecords
            DeleteARecordToolStripMenuItem.Visible = bolRecords
            ' A lookup from a summary row (import, transmission, control panel) serves one run.
            bolImportLookup = False
            bolTransLookup = False
            bolCPwhereclause = False
            bolBankSummarylookup = False
            bolGLSummarylookup = False

            ' The items hidden in the Designer that act only on one report's rows.
            Dim bolStatement As Boolean = strRpt Like "* Statement Summary" Or strRpt Like "* Statement Detail"
            ' The Like patterns match any name that ends in " Statement Summary" or " Statement
            ' Detail", whether on the bank side or the G/L side.
            For Each itm As ToolStripItem In New ToolStripItem() {btnBankSummary, btnBankDetail, btnGLSummary, btnGLDetail}
                itm.Visible = bolStatement
            Next
            ' Grouping and the follow-up field act on the detail reports' records.
            For Each itm As ToolStripItem In New ToolStripItem() {btnBankGLDetail_Toggle_Group_On, btnBankGLDetail_Toggle_Group_Off, ToolFollowup, ToolHeaders}
                itm.Visible = strRpt Like "* Statement Detail"
            Next
            ' Each visibility is reset on every run, so a menu item shown for one report is hidden
            ' again by the next.
            mnuQuickPayTransactions.Visible = strRpt = "Quick Pay"
            AddSiteToolStripMenuItem.Visible = strRpt = "Site Listing" Or strRpt = "Site Information" Or strRpt = "Merchant Numbers"
            ' Available reflects the value just set, even when the menu is not currently shown.
            ' The Visible getter would report False in that case.
            EditSiteToolStripMenuItem.Visible = AddSiteToolStripMenuItem.Available
            Dim bolRecurring As Boolean = strRpt = "Recurring & Pre-note Transactions"
            ' bolPreNoteMenuClicked is read here, before it is cleared below, so the run started
            ' from PreNotes shows the pre-note items instead of the recurring ones.
            For Each itm As ToolStripItem In New ToolStripItem() {mnuPrenotesToolStripMenuItem, sepActionsPRenotes, mnuActionsDebitPreNote, mnuActionsCreditPreNote}
                itm.Visible = bolRecurring And bolPreNoteMenuClicked
            Next
            For Each itm As ToolStripItem In New ToolStripItem() {mnuRecurringToolStripMenuItem, sepActionsRecurring, mnuActionsRecurGroup, mnuActionsRecurGroup2}
                itm.Visible = bolRecurring And Not bolPreNoteMenuClicked
            Next
            ' PreNotes sets the flag for the run it opens; a later run from the report list shows the recurring items.
            bolPreNoteMenuClicked = False

            ' The layout saved for this report with btnSaveLayout, when there is one.
            Dim strLayout As String = strdefaultdir & "Reports\WINGLAYOUT" & strRpt & ".XML"
            ' The layout is loaded after DataBind, so it applies to the bands of the newly bound
            ' dataset. A missing file keeps the grid's default layout.
            If System.IO.File.Exists(strLayout) Then UltraGrid1.DisplayLayout.LoadFromXml(strLayout)
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            ' This method has no numeric labels, so the Line # shown in the message is 0.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.cmdRun_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' The select of a report, with @p0, @p1, ... for the values in pars. bolRecords tells whether
    ''' the rows are records of tblmasterboth (which the record actions may delete). Unknown names
    ''' give "".
    ''' </summary>
    Private Function ReportSQL(ByVal strRpt As String, ByVal pars As List(Of Object), ByRef bolRecords As Boolean) As String
        ' Access compares its boolean columns with True, and SQL Server compares its bit columns
        ' with 1. Only the Quick Pay and recurring queries use this value.
        Dim T As String = If(intDatabase = 1, "True", "1")
        Dim strRecords As String = "SELECT * FROM tblmasterboth WHERE "
        Dim strDates As String = "[Date] >= @p0 AND [Date] <= @p1"
        ' Every name in the tblmasterboth block keeps bolRecords True. The lists in other tables
        ' reset it to False further down.
        bolRecords = True

        ' Drill-down from a summary row: the records of one import or one transmission.
        If strRpt = "Record Detail" Then
            ' The lookup flags are checked in this order, so if several are set the import lookup
            ' wins. cmdRun_Click clears all of them after each run.
            If bolImportLookup Then
                pars.Add(intimportlookup)
                Return strRecords & "ImportNo = @p0 ORDER BY Sourceseq"
            End If
            If bolTransLookup Then
                pars.Add(inttranslookup)
                ' The log column follows the transmission mode, so the same lookup number searches
                ' ACH_Log or PosPayLog.
                Return strRecords & If(bolTransmittingwithACHorPosPay, "ACH_Log", "PosPayLog") & " = @p0 ORDER BY Sourceseq"
            End If
            ' ... or of one line of a statement summary: its recordtype is the RecRunLog2 tag
            ' (check, deposit, other) that PeriodStatements gives the period's records.
            If bolBankSummarylookup Or bolGLSummarylookup Then
                ' @p0 is the period and @p1 is the record type, matching the order of the text.
                pars.Add(lngperiod) : pars.Add(intrecordtypelookup)
                Return strRecords & "Period = @p0 AND Summary = 0 AND RecRunLog2 = @p1 AND BankorGL = '" & If(bolBankSummarylookup, "b", "g") & "' ORDER BY [Date], Sourceseq"
            End If
            ' A Record Detail request with no lookup flag set returns "", so cmdRun_Click shows
            ' the not-available message.
            Return ""
        End If

        Select Case strRpt
            Case "Quick Find"
                Return QuickFindSQL(pars)
            ' "All Records (All Text Fields)", "Suspect Records" and "Reserve" get the plain
            ' date-range query. For example, "Untransmitted Records" yields "... [Date] >= @p0 AND
            ' [Date] <= @p1 AND ACH_Status IN (1, 3) ORDER BY [Date], Sourceseq".
            Case "All Records", "All Records (All Text Fields)", "Untransmitted Records", "Matched - Out of Balance", "Suspect Records", "Reserve"
                pars.Add(datefrom) : pars.Add(dateto)
                Select Case strRpt
                    Case "Untransmitted Records" : strDates &= " AND ACH_Status IN (1, 3)"
                    Case "Matched - Out of Balance" : strDates &= " AND Audit <> 0 AND MatchStatus IS NULL"
                End Select
                Return strRecords & strDates & " ORDER BY [Date], Sourceseq"
            Case "Bank Only", "General Ledger Only"
                pars.Add(datefrom) : pars.Add(dateto)
                Return strRecords & strDates & " AND BankorGL = '" & If(strRpt = "Bank Only", "b", "g") & "' ORDER BY [Date], Sourceseq"
            Case "Untransmitted ACH Records", "Untransmitted CTX Records", "Untransmitted ACH Credits", "Untransmitted ACH Debits"
                Dim strSign As String = ""
                ' Credits are positive amounts and debits are negative. The ACH and CTX names add
                ' no sign filter.
                If strRpt = "Untransmitted ACH Credits" Then strSign = " AND Amount > 0"
                If strRpt = "Untransmitted ACH Debits" Then strSign = " AND Amount < 0"
                Return strRecords & "ACH_Status IN (1, 3)" & strSign & " ORDER BY [Date], Sourceseq"
            Case "Transmitted CTX Records", "Last ACH Records Transmitted", "Records By Transmission"
                ' The check ACH_Log <> 0 means that when the highest log is 0 no rows return. The
                ' other two names list every status-2 record, newest log first.
                If strRpt = "Last ACH Records Transmitted" Then Return strRecords & "ACH_Log = (SELECT MAX(ACH_Log) FROM tblmasterboth) AND ACH_Log <> 0 ORDER BY Sourceseq"
                Return strRecords & "ACH_Status = 2 ORDER BY ACH_Log DESC, Sourceseq"
            Case "Last Records Imported"
                ' The newest import is taken from tblImportLogBank, not from the records
                ' themselves.
                Return strRecords & "ImportNo = (SELECT MAX(ImportNo) FROM tblImportLogBank) ORDER BY Sourceseq"
            Case "Unmatched Items thru current", "Unmatched Records"
                ' Only dateto is passed, so @p0 here is the end date. Every unmatched record up to
                ' that date is included, with no lower bound.
                pars.Add(dateto)
                Return strRecords & "Audit = 0 AND Summary = 0 AND [Date] <= @p0 ORDER BY BankorGL, [Date]"
            Case "Unmatched Items (period sensitive)", "Unmatched without OS Checks", "Outstanding Checks"
                pars.Add(datefrom) : pars.Add(dateto)
                ' The prefix keeps @p0 and @p1 in their original order, so the positional OleDb
                ' binding still lines up.
                strDates = "Audit = 0 AND Summary = 0 AND " & strDates
                ' The two names split the same set of rows: G/L rows with a check number are the
                ' outstanding checks, and "Unmatched without OS Checks" is everything else.
                If strRpt = "Unmatched without OS Checks" Then strDates &= " AND NOT (BankorGL = 'g' AND CheckNumber <> 0)"
                If strRpt = "Outstanding Checks" Then strDates &= " AND BankorGL = 'g' AND CheckNumber <> 0"
                Return strRecords & strDates & " ORDER BY BankorGL, [Date]"
            Case "Matched Only"
                pars.Add(datefrom) : pars.Add(dateto)
                Return strRecords & "Audit <> 0 AND " & strDates & " ORDER BY Audit, BankorGL"
            Case "Conditional Matches to Review", "Conditional Matches Accepted"
                ' The status letter is written into the text, so this query takes no parameters.
                Return strRecords & "MatchStatus = '" & If(strRpt = "Conditional Matches to Review", "C", "A") & "' ORDER BY Audit, BankorGL"
            Case "Manually Added Records"
                pars.Add(datefrom) : pars.Add(dateto)
                Return strRecords & "ImportNo = 0 AND " & strDates & " ORDER BY [Date], Sourceseq"
            Case "Issued Checks", "Voided Checks"
                ' G/L check records; a void carries the check number with the opposite sign.
                pars.Add(datefrom) : pars.Add(dateto)
                Return strRecords & strDates & " AND BankorGL = 'g' AND CheckNumber <> 0 AND Amount " & If(strRpt = "Issued Checks", "<", ">") & " 0 ORDER BY CheckNumber"
            Case "ACH Return Files - All Records", "ACH Return Files - Returns Only", "ACH Return Files - Changes Only"
                ' ReturnNOC_Code: the return reason (R..) or notification of change (C..) of a return entry.
                pars.Add(datefrom) : pars.Add(dateto)
                ' "_%" matches any code of at least one character. "All Records" therefore still
                ' excludes rows whose code is empty or null.
                Dim strCode As String = If(strRpt.EndsWith("Returns Only"), "R%", If(strRpt.EndsWith("Changes Only"), "C%", "_%"))
                Return strRecords & strDates & " AND ReturnNOC_Code LIKE '" & strCode & "' ORDER BY [Date], Sourceseq"
            Case "Lookup Records by Site"
                ' The site comes third, as @p2, after the two dates.
                pars.Add(datefrom) : pars.Add(dateto) : pars.Add(intsitelookup)
                Return strRecords & strDates & " AND Site = @p2 ORDER BY [Date], Sourceseq"
        End Select

        ' Lists kept in other tables.
        bolRecords = False
        Select Case strRpt
            Case "Import Logs"
                bolRecords = True
                Return "SELECT * FROM tblImportLogBank ORDER BY ImportNo DESC"
            Case "Reconciliation Report", "Reconciliation Report Out of Balance"
                ' The statement lines the period calculation writes; recordtype 6 is a difference, out of balance when not zero.
                RunPeriodStatements(True, True, False)
                pars.Add(lngperiod)
                ' RecStmtCat above 979 selects statement lines, not records. "Out of Balance"
                ' keeps only a non-zero difference line.
                Return "SELECT sourceseq, Currentcode, RecStmtCat, Parent, levelfld, Period, Periodmatch, Amount, Date, AmountReport, AmountBankPos, Summary, description, fldOrigin, recordtype FROM tblMasterBoth WHERE Period = @p0 AND RecStmtCat > 979" & If(strRpt.EndsWith("Out of Balance"), " AND recordtype = 6 AND Amount <> 0", "") & " ORDER BY RecStmtCat"
            Case "Bank Statement Summary", "GL Statement Summary"
                ' The summary flag is True, and the whole of tblPeriodStmtBank is read with no
                ' parameter.
                RunPeriodStatements(strRpt.StartsWith("Bank"), strRpt.StartsWith("GL"), True)
                Return "SELECT * FROM tblPeriodStmtBank ORDER BY recordtype"
            Case "Bank Statement Detail", "GL Statement Detail"
                ' The side's records of the period (tagged by RecRunLog2) and its statement lines;
                ' StmtDescription, the statement line a record counts in, is what Grouping On groups by.
                RunPeriodStatements(strRpt.StartsWith("Bank"), strRpt.StartsWith("GL"), False)
                pars.Add(lngperiod)
                ' The join condition RecStmtCat <= 979 attaches a statement line only to record
                ' rows. Statement lines and unmatched records fall back to their own Description
                ' through COALESCE.
                Return "SELECT m.*, COALESCE(s.Description, m.Description) AS StmtDescription FROM tblmasterboth m LEFT JOIN tblPeriodStmtBank s ON s.recordtype = m.RecRunLog2 AND m.RecStmtCat <= 979 WHERE m.Period = @p0 AND " & If(strRpt.StartsWith("Bank"), "(m.BankorGL = 'b' OR m.fldOrigin = 'Bank')", "(m.BankorGL = 'g' OR m.fldOrigin = 'G/L')") & " ORDER BY m.RecStmtCat, m.RecRunLog2, m.[Date]"
            Case "In process - integration only"
                bolRecords = True
                Return "SELECT * FROM tblHoldingGLIntegration"
            Case "Quick Pay"
                ' The amounts typed into fldCEVCurrency2 (credit) and fldCEVCurrency3 (debit) are
                ' what AddQuickPayTransactions creates.
                Return "SELECT sourceseq, Description, Text1, ACH_Routing_ABA, Account4, fldCEVCurrency2, fldCEVCurrency3 FROM tblACHCEV WHERE fldActive = " & T & " AND fldInternalStatus = 0 ORDER BY Description"
            Case "Recurring & Pre-note Transactions"
                bolRecords = True
                Return "SELECT * FROM tblACHCEV WHERE fldActive = " & T & " AND fldInternalStatus = 0 AND fldtaxformat = 0 ORDER BY Description"
            Case "Profiles – Information Missing"
                bolRecords = True
                Return "SELECT * FROM tblACHCEV WHERE fldInternalStatus = 0 AND (ACH_Routing_ABA IS NULL OR ACH_Routing_ABA = '' OR ACH_Account IS NULL OR ACH_Account = '') ORDER BY Description"
            Case "Site Listing", "Site Information", "Records By Site", "Merchant Numbers"
                ' Add Site stores a site without a merchant number as merchant number 0.
                bolRecords = True
                Return "SELECT * FROM tblCreditCardLookup" & If(strRpt = "Merchant Numbers", " WHERE fldMerchantnumber <> '0' ORDER BY fldMerchantnumber", " ORDER BY fldsite")
            Case "ABA Numbers (by ABA Number)", "ABA Numbers (by Date)", "ABA Numbers (by Bank Name)"
                ' The sort column follows the name's suffix, and any name not ending in "(by ABA
                ' Number)" or "(by Date)" sorts by BankName.
                Return "SELECT * FROM tblAbaNumbers2 ORDER BY " & If(strRpt.EndsWith("(by ABA Number)"), "ABA", If(strRpt.EndsWith("(by Date)"), "ChangeDate", "BankName"))
            Case "Periods", "Unmark a Period as Reconciled", "Unmark Reconciled Periods"
                ' Several names return a query string held in a field. These take no parameters,
                ' so pars stays empty.
                Return strSQLPeriods
            Case "Deleted Records"
                pars.Add(datefrom) : pars.Add(dateto)
                Return "SELECT * FROM tblDeletedRecords WHERE " & strDates & " ORDER BY [Date]"
            Case "Unimportable Records", "Unimportable Records - Last Import"
                Return "SELECT * FROM tblHoldingGLUnimported"
            Case "Unimportable Records - Range"
                ' The range comes from the two unimportable import-number fields, as @p0 and @p1.
                pars.Add(lngMinImportNumberUnimportable) : pars.Add(lngMaxImportNumberUnimportable)
                Return "SELECT * FROM tblHoldingGLUnimported WHERE importno >= @p0 AND importno <= @p1"
            Case "Transmittal Log", "Re-Transmit a File"
                Return If(bolTransmittingwithACHorPosPay, "SELECT * FROM tblACHLog ORDER BY ACHLogNo DESC", "SELECT * FROM tblPosPayLog ORDER BY PosPayNo DESC")
            Case "All Profiles", "Customers, Employees, and Vendors"
                bolRecords = True
                Return "SELECT * FROM tblACHCEV WHERE fldInternalStatus = 0 AND fldtaxformat = 0 ORDER BY Description"
            Case "Customers", "Employees", "Vendors"
                bolRecords = True
                ' The list position plus one gives the type value: Customers is 1, Employees is 2
                ' and Vendors is 3.
                pars.Add(Array.IndexOf(New String() {"Customers", "Employees", "Vendors"}, strRpt) + 1)
                Return "SELECT * FROM tblACHCEV WHERE fldInternalStatus = 0 AND fldtaxformat = 0 AND fldCEV_type = @p0 ORDER BY Description"
            Case "TXP - Government Agencies", "Tax Forms (TXP)"
                Return "SELECT * FROM tblACHCEV WHERE fldtaxformat <> 0 ORDER BY Description"
            Case "Corp Accts (Transfers Only)"
                ' The corporate transfer query has separate text for each database.
                Return If(intDatabase = 1, strsqlspcorptransferacctsdesk, strsqlspcorptransferaccts)
            Case "Multiple Origination Accounts"
                Return strsqlspmultipleoriginationaccounts
            Case "Email log - This Account"
                Return strACHEmailAccount
            Case "Email log - This Workstation"
                Return strACHEmailWorkstation
            Case "Custom Menus"
                Return "SELECT * FROM tblCustomImportMenuSelections"
            Case "Automation log"
                Return "SELECT * FROM tblzGlobalLog ORDER BY fldLogdtDateTime DESC"
            Case "Security - Users"
                ' The security users (frmSecurity's list), whose fldAdministrator, fldPassword, fldRole
                ' and UserNumber the delete and edit read.
                Return "SELECT * FROM ztblPPSampleData ORDER BY fldUser"
            Case "Security - Roles", "Security - Features"
                Return "SELECT * FROM tblDisableFeature ORDER BY fldGroupName"
        End Select
        ' An unknown name returns "", which cmdRun_Click reports as not available.
        Return ""
    End Function

    ''' <summary>
    ''' The period calculation (as PERIODCALCToolStripMenuItem_Click runs it) for the statement
    ''' reports: the bank side, the G/L side or both; a summary also fills tblPeriodStmtBank.
    ''' </summary>
    Private Sub RunPeriodStatements(ByVal bolBank As Boolean, ByVal bolGL As Boolean, ByVal bolSummary As Boolean)
        ' The three flags are written first, then the calculation and statement steps run, in that
        ' order.
        bolRunPeriodStatementBank = bolBank
        bolRunPeriodStatementGL = bolGL
        bolisSummaryReport = bolSummary
        PeriodStatementCalculations()
        PeriodStatements()
    End Sub

    ''' <summary>
    ''' Quick Find: the record columns of strNewQuickFind (per product) with the conditions chosen
    ''' in frmQuickFind.
    ''' </summary>
    Private Function QuickFindSQL(ByVal pars As List(Of Object)) As String
        ' Each chosen criterion adds one condition through AddCond, which numbers its placeholders
        ' after the values already in pars.
        Dim conds As New List(Of String)
        If bolDateqf Then
            If boldaterangeqf Then AddCond(conds, pars, "[Date] >= ? AND [Date] <= ?", dtQuickFindFrom, dtQuickFindTo) Else AddCond(conds, pars, "[Date] = ?", dtQuickFindFrom)
        End If
        If bolcheckqf Then
            If bolcheckrangeqf Then AddCond(conds, pars, "CheckNumber >= ? AND CheckNumber <= ?", lngcheckfromqf, lngchecktoqf) Else AddCond(conds, pars, "CheckNumber = ?", lngcheckfromqf)
        End If
        If bolamountqf Then
            If bolamountrangeqf Then AddCond(conds, pars, "Amount >= ? AND Amount <= ?", dcamountfromqf, dcamounttoqf) Else AddCond(conds, pars, "Amount = ?", dcamountfromqf)
        End If
        If boldescriptionqf Then
            If boldescriptionisqf Then AddCond(conds, pars, "Description = ?", strdescriptionqf) Else AddCond(conds, pars, "Description LIKE ?", "%" & strdescriptionqf & "%")
        End If
        If boltext1qf Then
            If boltext1startsqf Then AddCond(conds, pars, "Text1 LIKE ?", strtext1qf & "%") Else AddCond(conds, pars, "Text1 = ?", strtext1qf)
        End If
        ' With no criteria chosen, "1 = 1" is the only condition, so the query returns every row
        ' of the select.
        If conds.Count = 0 Then conds.Add("1 = 1")
        Dim strSelect As String = strNewQuickFind
        ' Setting 2 chooses by transmission mode, setting 3 always uses the BRBPP select, and
        ' every other setting uses strNewQuickFind.
        If intSystemBRBAFSetting = 2 Then strSelect = If(bolTransmittingwithACHorPosPay, strNewQuickFindACH, strNewQuickFindBRBPP)
        If intSystemBRBAFSetting = 3 Then strSelect = strNewQuickFindBRBPP
        Return strSelect & String.Join(" AND ", conds) & " ORDER BY [Date]"
    End Function

    Private Sub AddCond(ByVal conds As List(Of String), ByVal pars As List(Of Object), ByVal strCond As String, ParamArray vals() As Object)
        For Each v As Object In vals
            ' Each pass replaces only the first remaining "?". For example, with two values
            ' already in pars, "Amount >= ? AND Amount <= ?" becomes "Amount >= @p2 AND Amount <=
            ' @p3". Each "?" needs exactly one value, and the values go into pars, never into the
            ' text.
            strCond = Replace(strCond, "?", "@p" & pars.Count, 1, 1)
            pars.Add(v)
        Next
        conds.Add(strCond)
    End Sub

    ''' <summary>
    ''' The effective date intnumdays business days after dtTransDate, the same rule as
    ''' frmRecurring.CalcBusinessDays: a span that reaches the weekend gains its two days.
    ''' </summary>
    Private Function CalcBusinessDays(ByVal intnumdays As Integer, ByVal dtTransDate As Date) As Date
        ' With vbSunday, Weekday numbers Sunday as 1 through Saturday as 7.
        Dim dayname As Integer = Weekday(dtTransDate, vbSunday)
        Select Case dayname
            Case 1
                ' From Sunday the whole weekday span lies ahead, so no weekend days are added.
                Return dtTransDate.AddDays(intnumdays)
            Case 7
                ' From Saturday, one day is added to move past Sunday.
                Return dtTransDate.AddDays(intnumdays + 1)
            Case Else
                ' Monday (2) has 4 weekdays left before the weekend, Friday (6) none.
                Return dtTransDate.AddDays(intnumdays + If(intnumdays > 6 - dayname, 2, 0))
        End Select
    End Function

End Class
