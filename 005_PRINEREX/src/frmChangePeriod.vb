''' <summary>
''' Changes the current period (lngperiod, dtMonth) to one of the periods in tblPeriods. With
''' "Change and save" checked the choice is also stored in tbllngperiod, so it stays the current
''' period the next time the account is opened.
''' </summary>
Public Class frmChangePeriod
    Inherits System.Windows.Forms.Form

    Friend btnchangeperiod As New RadioButton
    Friend btnchangesaveperiod As New RadioButton
    Friend cboPeriod As New ComboBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button
    Private dtPeriods As DataTable

    Public Sub New()
        SetUpDialog(Me, "frmChangePeriod", "Change Current Period", New Size(360, 160))
        ' DropDownList lets the user pick only one of the loaded periods, never type one.
        cboPeriod.SetBounds(20, 20, 320, 24) : cboPeriod.DropDownStyle = ComboBoxStyle.DropDownList
        btnchangeperiod.SetBounds(20, 55, 320, 22) : btnchangeperiod.Text = "Change the current period for this session"
        btnchangesaveperiod.SetBounds(20, 80, 320, 22) : btnchangesaveperiod.Text = "Change and save the current period"
        ' The constructor checks this button, so a session-only change is the default.
        btnchangeperiod.Checked = True
        cmdOK.SetBounds(170, 120, 80, 28) : cmdOK.Text = "OK"
        cmdCancel.SetBounds(260, 120, 80, 28) : cmdCancel.Text = "Cancel"
        Me.AcceptButton = cmdOK : Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {cboPeriod, btnchangeperiod, btnchangesaveperiod, cmdOK, cmdCancel})
    End Sub

    Private Sub frmChangePeriod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Rows come back in period order and one item is added per row, so combo item i is
            ' always dtPeriods row i; cmdOK_Click relies on that.
            dtPeriods = RunSQL("SELECT period, month FROM tblPeriods ORDER BY Period", True)
            cboPeriod.Items.Clear()
            For Each dr As DataRow In dtPeriods.Rows
                ' Each item reads as the period, a dash, and the month in MM/dd/yyyy form; in a
                ' custom format the / takes the current culture's date separator.
                cboPeriod.Items.Add(dr("period") & " - " & CDate(dr("month")).ToString("MM/dd/yyyy"))
                ' The row matching the current lngperiod is preselected. If several rows match,
                ' the last one wins. If none does, the index stays -1 and OK asks for a choice.
                If CLng(dr("period")) = lngperiod Then cboPeriod.SelectedIndex = cboPeriod.Items.Count - 1
            Next
        Catch ex As Exception
            ShowFormError("frmChangePeriod.frmChangePeriod_Load")
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            If cboPeriod.SelectedIndex < 0 Then
                MessageBox.Show("Please select a period.", "Select Period")
                Exit Sub
            End If
            ' Both globals change for the session before any save, so an error in the save still
            ' leaves them changed while the form stays open.
            lngperiod = CLng(dtPeriods.Rows(cboPeriod.SelectedIndex)("period"))
            dtMonth = CDate(dtPeriods.Rows(cboPeriod.SelectedIndex)("month"))
            If btnchangesaveperiod.Checked Then
                ' The UPDATE has no WHERE clause, so every row of tbllngperiod receives the chosen
                ' period and month.
                RunSQL("UPDATE tbllngperiod SET fldlngperiod = @period, fldmonth = @month", False, lngperiod, dtMonth)
            End If
            Me.Close()
        Catch ex As Exception
            ShowFormError("frmChangePeriod.cmdOK_Click")
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
