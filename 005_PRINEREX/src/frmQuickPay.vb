''' <summary>
''' Quick Pay: lists the active ACH profiles of tblACHCEV; a debit or credit entered on a row
''' becomes one pending record in tblmasterboth on the effective date chosen, written like the
''' report's quick-pay entries (InteropUserControl.AddQuickPayTransactions).
''' </summary>
Public Class frmQuickPay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised once after the entries are written, with 0, REFRESHACH and an empty name, so a
    ''' listener can reload its ACH view.
    ''' </summary>
    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend ugQuickPay As New DataGridView
    Friend dtpEffectiveDate As New DateTimePicker
    Friend WithEvents cmdCreate As New Button
    Friend WithEvents cmdClose As New Button
    ''' <summary>
    ''' Holds the profile rows plus two local Debit and Credit columns. Their values are never
    ''' written back to tblACHCEV.
    ''' </summary>
    Private dtQuickPay As DataTable

    Public Sub New()
        Me.Name = "frmQuickPay"
        Me.Text = "Quick Pay"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(760, 480)
        ugQuickPay.SetBounds(10, 10, 740, 410)
        ugQuickPay.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ugQuickPay.AllowUserToAddRows = False : ugQuickPay.AllowUserToDeleteRows = False
        dtpEffectiveDate.SetBounds(10, 440, 120, 24) : dtpEffectiveDate.Format = DateTimePickerFormat.Short
        cmdCreate.SetBounds(480, 435, 170, 32) : cmdCreate.Text = "Create Quick Pay Entries"
        cmdClose.SetBounds(660, 435, 90, 32) : cmdClose.Text = "Close"
        For Each c As Control In New Control() {dtpEffectiveDate, cmdCreate, cmdClose}
            c.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Next
        Me.Controls.AddRange(New Control() {ugQuickPay, dtpEffectiveDate, cmdCreate, cmdClose})
    End Sub

    ''' <summary>
    ''' Must run before the form is used, because cmdCreate_Click reads dtQuickPay and only this
    ''' method fills it.
    ''' </summary>
    Public Sub LoadQPGrid()
        Try
            dtQuickPay = RunSQL("SELECT sourceseq, Description, Text1, ACH_Routing_ABA, Account4 FROM tblACHCEV WHERE fldActive = @fldActive AND fldInternalStatus = 0 ORDER BY Description", True, True)
            ' Added after the query, so both amount columns start as DBNull for every profile.
            dtQuickPay.Columns.Add("fldCEVCurrency2", GetType(Decimal)).Caption = "Debit"
            dtQuickPay.Columns.Add("fldCEVCurrency3", GetType(Decimal)).Caption = "Credit"
            ' Only the two amount columns stay editable. sourceseq and the profile fields become
            ' read-only.
            For Each c As DataColumn In dtQuickPay.Columns
                c.ReadOnly = Not c.ColumnName.StartsWith("fldCEVCurrency")
            Next
            ugQuickPay.DataSource = dtQuickPay
            ' Hidden but kept, because each new entry looks up its full profile by this key.
            ugQuickPay.Columns("sourceseq").Visible = False
            ugQuickPay.Columns("fldCEVCurrency2").HeaderText = "Debit"
            ugQuickPay.Columns("fldCEVCurrency3").HeaderText = "Credit"
            ' The effective date defaults to tomorrow.
            dtpEffectiveDate.Value = Today.AddDays(1)
        Catch ex As Exception
            ShowFormError("frmQuickPay.LoadQPGrid")
        End Try
    End Sub

    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        Try
            ' Commits a cell still being edited, so the last typed amount is in dtQuickPay before
            ' the rows are read.
            ugQuickPay.EndEdit()
            Dim intCount As Integer = 0, decSum As Decimal = 0
            For Each dr As DataRow In dtQuickPay.Rows
                ' A blank cell counts as zero.
                Dim decDebit As Decimal = If(IsDBNull(dr("fldCEVCurrency2")), 0, dr("fldCEVCurrency2"))
                Dim decCredit As Decimal = If(IsDBNull(dr("fldCEVCurrency3")), 0, dr("fldCEVCurrency3"))
                ' A row with both amounts stops the whole run before any insert.
                If decDebit <> 0 And decCredit <> 0 Then
                    MessageBox.Show("Please only enter either a Debit or a Credit for a record", "Debit and Credit entered")
                    Exit Sub
                End If
                ' The net is debits minus credits. For example, a 100 debit on one row and a 40
                ' credit on another give 2 transactions totaling 60.00.
                If decDebit <> 0 Or decCredit <> 0 Then intCount += 1 : decSum += decDebit - decCredit
            Next
            If intCount = 0 Then
                MessageBox.Show("Enter either a Debit or Credit for each record you wish to create a transaction for.", "No Debits/Credits entered")
                Exit Sub
            End If
            Dim dtEffectiveDate As Date = dtpEffectiveDate.Value.Date
            If MessageBox.Show("Create " & intCount & " transaction(s) totaling " & Format(decSum, "#,##0.00") & " effective " & dtEffectiveDate.ToShortDateString & "?", "Confirm Quick Pay", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
            ' The earliest period whose Month is on or after the effective date supplies Period
            ' and dtPeriod for every entry in this run.
            Dim dtPeriodRow As DataTable = RunSQL("SELECT Period, Month FROM tblperiods WHERE Month >= @Month ORDER BY Month", True, dtEffectiveDate)
            If dtPeriodRow.Rows.Count = 0 Then
                MessageBox.Show("No period covers the effective date.", "No Period")
                Exit Sub
            End If
            For Each dr As DataRow In dtQuickPay.Rows
                ' The signed amount is the debit as positive and the credit as negative. Rows with
                ' neither are skipped.
                Dim decAmount As Decimal = If(IsDBNull(dr("fldCEVCurrency2")), 0, dr("fldCEVCurrency2")) - If(IsDBNull(dr("fldCEVCurrency3")), 0, dr("fldCEVCurrency3"))
                If decAmount = 0 Then Continue For
                Dim p As DataRow = RunSQL("SELECT * FROM tblachcev WHERE sourceseq = @sourceseq", True, dr("sourceseq")).Rows(0)
                Dim strAccount As String = p("ACH_Account") & ""
                ' Val of the stored code plus one picks CHK for 0 and SAV for 1.
                Dim strChkSav As String = Choose(Val(p("ACH_CheckingorSavings") & "") + 1, "CHK", "SAV")
                Dim intPersCorp As Integer = Val(p("ACH_PersonalorCorporate") & "")
                ' Values go in by position. Class_3_Letters gets PPD for code 0 and CCD for any
                ' other code, Account4 gets the last four account characters, and ACHCEV_Lookup
                ' gets the profile's sourceseq.
                RunSQL("INSERT INTO tblmasterboth (BankorGL, fldOrigin, [Date], Amount, ImportNo, fldStatus, RecordType, Period, dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings, CHK_SAV, Text1, Description, Class_3_Letters, fldACHDescription, ACH_Status, Text10, fldImportSourceSeq, Account4, ACH_PersonalorCorporate, ACHCEV_Lookup, fldCreateRecord_Date, fldCreateRecord_UserName, fldCreateRecord_Computername, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername) " &
                       "VALUES ('g', 'G/L', @Date, @Amount, '1', 'Unmatched', '2', @Period, @dtPeriod, @ACH_Account, @ACH_Routing_ABA, @ACH_CheckingorSavings, @CHK_SAV, @Text1, @Description, @Class_3_Letters, 'ePay0001', '1', 'Untransmitted', '1', @Account4, @ACH_PersonalorCorporate, @ACHCEV_Lookup, @d1, @u1, @c1, @d2, @u2, @c2)", False,
                       dtEffectiveDate, decAmount, dtPeriodRow.Rows(0)("Period"), dtPeriodRow.Rows(0)("Month"), strAccount, p("ACH_Routing_ABA") & "", p("ACH_CheckingorSavings") & "", strChkSav,
                       p("Text1") & "", p("Description") & "", If(intPersCorp = 0, "PPD", "CCD"), Microsoft.VisualBasic.Right(strAccount, 4), intPersCorp, p("sourceseq"),
                       Now, Environment.UserName, Environment.MachineName, Now, Environment.UserName, Environment.MachineName)
                ' Each row is cleared only after its insert. If a later row fails, clicking again
                ' does not write the earlier rows a second time.
                dr("fldCEVCurrency2") = DBNull.Value : dr("fldCEVCurrency3") = DBNull.Value
            Next
            MessageBox.Show(intCount & " Quick Pay transaction(s) created.", "Quick Pay")
            ' Sent only after every nonzero row has been inserted.
            RaiseEvent frmTransmitNET2(0, "REFRESHACH", "")
        Catch ex As Exception
            ShowFormError("frmQuickPay.cmdCreate_Click")
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
