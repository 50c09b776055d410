''' <summary>
''' Edits one tblmasterboth record (lngEditSourceseq). A record in a reconciled period
''' (bolUnmatchedfromRecPeriod) keeps its date and amount, and a transmitted positive pay record
''' (bolBPPTransmittedRecord) keeps its check number and amount.
''' </summary>
Public Class frmEditRecord
    Inherits System.Windows.Forms.Form

    Friend dtpDate As New DateTimePicker
    Friend txtCheckNumber As New TextBox
    Friend txtAmount As New TextBox
    Friend txtDescription As New TextBox
    Friend txtText1 As New TextBox
    Friend txtText2 As New TextBox
    Friend txtText3 As New TextBox
    Friend lblNote As New Label
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Name = "frmEditRecord"
        Me.Text = "Edit Record"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 330)
        dtpDate.Format = DateTimePickerFormat.Short
        Dim y As Integer = 15
        For Each r As Object() In New Object()() {New Object() {"Date", dtpDate}, New Object() {"Check Number", txtCheckNumber}, New Object() {"Amount", txtAmount},
            New Object() {"Description", txtDescription}, New Object() {"Text1", txtText1}, New Object() {"Text2", txtText2}, New Object() {"Text3", txtText3}}
            Me.Controls.Add(New Label With {.Text = r(0), .Location = New Point(15, y + 3), .AutoSize = True})
            CType(r(1), Control).SetBounds(130, y, 270, 24) : Me.Controls.Add(r(1))
            y += 32
        Next
        lblNote.SetBounds(15, y, 390, 36) : lblNote.ForeColor = Color.Red
        cmdSave.SetBounds(220, 290, 85, 28) : cmdSave.Text = "Save"
        cmdCancel.SetBounds(315, 290, 85, 28) : cmdCancel.Text = "Cancel"
        Me.AcceptButton = cmdSave : Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblNote, cmdSave, cmdCancel})
    End Sub

    Private Sub frmEditRecord_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim dt As DataTable = RunSQL("SELECT [Date], CheckNumber, Amount, Description, Text1, Text2, Text3 FROM tblmasterboth WHERE sourceseq = @sourceseq", True, lngEditSourceseq)
            If dt.Rows.Count = 0 Then
                MessageBox.Show("The record was not found.", "Record Not Found")
                Me.Close()
                Exit Sub
            End If
            Dim dr As DataRow = dt.Rows(0)
            If Not IsDBNull(dr("Date")) Then dtpDate.Value = CDate(dr("Date"))
            txtCheckNumber.Text = "" & dr("CheckNumber")
            txtAmount.Text = "" & dr("Amount")
            txtDescription.Text = "" & dr("Description")
            txtText1.Text = "" & dr("Text1") : txtText2.Text = "" & dr("Text2") : txtText3.Text = "" & dr("Text3")
            If intSystemBRBAFSetting = 1 And bolUnmatchedfromRecPeriod Then
                dtpDate.Enabled = False : txtAmount.ReadOnly = True
                lblNote.Text = "The record is in a reconciled period: its date and amount cannot be changed."
            ElseIf intSystemBRBAFSetting = 2 And bolBPPTransmittedRecord Then
                txtCheckNumber.ReadOnly = True : txtAmount.ReadOnly = True
                lblNote.Text = "The record has been transmitted: its check number and amount cannot be changed."
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEditRecord.frmEditRecord_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            If Not IsNumeric(txtAmount.Text) Then
                MessageBox.Show("Please enter a numeric amount.", "Amount")
                Exit Sub
            End If
            If txtCheckNumber.Text <> "" And Not IsNumeric(txtCheckNumber.Text) Then
                MessageBox.Show("Please enter a numeric check number.", "Check Number")
                Exit Sub
            End If
            RunSQL("UPDATE tblmasterboth SET [Date] = @Date, CheckNumber = @CheckNumber, Amount = @Amount, Description = @Description, Text1 = @Text1, Text2 = @Text2, Text3 = @Text3, " &
                   "fldLastModify_Date = @ModDate, fldLastModify_UserName = @ModUser, fldLastModify_Computername = @ModPC WHERE sourceseq = @sourceseq", False,
                   dtpDate.Value.Date, If(txtCheckNumber.Text = "", CObj(DBNull.Value), CDbl(txtCheckNumber.Text)), CDec(txtAmount.Text), txtDescription.Text, txtText1.Text, txtText2.Text, txtText3.Text,
                   Now, Environment.UserName, Environment.MachineName, lngEditSourceseq)
            Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEditRecord.cmdSave_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs strSQLText on the account database (intDatabase 1: cnnhomebrd, 2: cnnhome) with the
    ''' values for its @ parameters in order, and returns the rows (or Nothing when bolQuery is False).
    ''' </summary>
    Private Function RunSQL(strSQLText As String, bolQuery As Boolean, ParamArray objValues() As Object) As DataTable
        Dim dt As New DataTable
        Dim cmd As System.Data.Common.DbCommand
        If intDatabase = 1 Then
            cmd = New OleDb.OleDbCommand(System.Text.RegularExpressions.Regex.Replace(strSQLText, "@\w+", "?"), cnnhomebrd)
        Else
            cmd = New SqlClient.SqlCommand(strSQLText, cnnhome)
        End If
        Dim ms As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(strSQLText, "@\w+")
        For i As Integer = 0 To objValues.Length - 1
            Dim prm As System.Data.Common.DbParameter = cmd.CreateParameter()
            prm.ParameterName = ms(i).Value
            prm.Value = If(objValues(i) Is Nothing, DBNull.Value, objValues(i))
            cmd.Parameters.Add(prm)
        Next
        If cmd.Connection.State = ConnectionState.Closed Then cmd.Connection.Open()
        If bolQuery Then
            dt.Load(cmd.ExecuteReader())
            Return dt
        End If
        cmd.ExecuteNonQuery()
        Return Nothing
    End Function
End Class
