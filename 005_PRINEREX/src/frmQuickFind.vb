''' <summary>
''' Quick Find: the search values are handed to the report run through the quick-find globals of
''' Module1 (bolranquickfind, the ...qf values and intcheckqf, intamountqf, intdescriptionqf,
''' inttext1qf, which make strquickfindsptocall). Blank fields are not searched.
''' </summary>
Public Class frmQuickFind
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each check and amount pair is a From box and a To box. cmdFind_Click uses the To box only
    ''' when the From box is also filled.
    ''' </summary>
    Friend txtCheckFrom As New TextBox
    Friend txtCheckTo As New TextBox
    Friend txtAmountFrom As New TextBox
    Friend txtAmountTo As New TextBox
    Friend txtDescription As New TextBox
    Friend chkDescriptionIs As New CheckBox
    Friend txtText1 As New TextBox
    Friend chkDate As New CheckBox
    Friend dtpFrom As New DateTimePicker
    Friend dtpTo As New DateTimePicker
    Friend cboRecordType As New ComboBox
    Friend WithEvents cmdFind As New Button
    Friend WithEvents cmdCancel As New Button

    ''' <summary>
    ''' Each inner array is one row: label text, main control, then an optional second control. Rows
    ''' start at y 15 and step by 35 pixels, so the six rows sit from 15 to 190, clear of the
    ''' buttons at 245.
    ''' </summary>
    Public Sub New()
        SetUpDialog(Me, "frmQuickFind", "Quick Find", New Size(520, 290))
        Dim y As Integer = 15
        For Each r As Object() In New Object()() {New Object() {"Check # from / to", txtCheckFrom, txtCheckTo}, New Object() {"Amount from / to", txtAmountFrom, txtAmountTo},
            New Object() {"Description contains", txtDescription, chkDescriptionIs}, New Object() {"Text1 starts with", txtText1, Nothing},
            New Object() {"Date from / to", dtpFrom, dtpTo}, New Object() {"Record type", cboRecordType, chkDate}}
            Me.Controls.Add(New Label With {.Text = r(0), .Location = New Point(15, y + 3), .AutoSize = True})
            CType(r(1), Control).SetBounds(160, y, 150, 24) : Me.Controls.Add(r(1))
            If r(2) IsNot Nothing Then CType(r(2), Control).SetBounds(320, y, 180, 24) : Me.Controls.Add(r(2))
            y += 35
        Next
        chkDescriptionIs.Text = "Exact match"
        chkDate.Text = "Search by date"
        cboRecordType.DropDownStyle = ComboBoxStyle.DropDownList
        cboRecordType.Items.AddRange(New Object() {"All", "Bank", "GL"})
        ' Index 0 is All, and strrecordtypeqf takes the shown text, so the search receives All,
        ' Bank or GL.
        cboRecordType.SelectedIndex = 0
        cmdFind.SetBounds(320, 245, 85, 30) : cmdFind.Text = "Find"
        cmdCancel.SetBounds(415, 245, 85, 30) : cmdCancel.Text = "Cancel"
        ' Enter runs Find and Esc runs Cancel, so the keyboard sets the same flags as the buttons.
        Me.AcceptButton = cmdFind : Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {cmdFind, cmdCancel})
    End Sub

    Private Sub cmdFind_Click(sender As Object, e As EventArgs) Handles cmdFind.Click
        Try
            ' Only the From boxes, the description, Text1 and the date check count here. A To box
            ' filled on its own does not start a search.
            If txtCheckFrom.Text & txtAmountFrom.Text & txtDescription.Text & txtText1.Text = "" And Not chkDate.Checked Then
                MessageBox.Show("Please enter at least one value to find.", "Nothing to Find")
                Exit Sub
            End If
            ' Blank boxes pass. Any other text must pass IsNumeric before Val reads it, so 12a
            ' stops here and focus goes to that box.
            For Each t As TextBox In New TextBox() {txtCheckFrom, txtCheckTo, txtAmountFrom, txtAmountTo}
                If t.Text <> "" And Not IsNumeric(t.Text) Then
                    MessageBox.Show("Please enter a number.", "Not a Number")
                    t.Focus()
                    Exit Sub
                End If
            Next
            bolcheckqf = txtCheckFrom.Text <> ""
            ' A range needs both From and To. Otherwise the search is single and To copies From.
            ' For example, From 100 with To blank gives a single search from 100 to 100.
            bolcheckrangeqf = bolcheckqf And txtCheckTo.Text <> ""
            bolchecksingleqf = bolcheckqf And Not bolcheckrangeqf
            lngcheckfromqf = Val(txtCheckFrom.Text)
            lngchecktoqf = If(bolcheckrangeqf, Val(txtCheckTo.Text), lngcheckfromqf)
            bolamountqf = txtAmountFrom.Text <> ""
            bolamountrangeqf = bolamountqf And txtAmountTo.Text <> ""
            bolamountsingleqf = bolamountqf And Not bolamountrangeqf
            dcamountfromqf = Val(txtAmountFrom.Text)
            dcamounttoqf = If(bolamountrangeqf, Val(txtAmountTo.Text), dcamountfromqf)
            boldescriptionqf = txtDescription.Text <> ""
            boldescriptionisqf = boldescriptionqf And chkDescriptionIs.Checked
            strdescriptionqf = txtDescription.Text
            boltext1qf = txtText1.Text <> ""
            boltext1startsqf = boltext1qf
            strtext1qf = txtText1.Text
            bolDateqf = chkDate.Checked
            ' The date search is a range only when the two picked days differ. Equal days make a
            ' single-date search.
            boldaterangeqf = bolDateqf And dtpFrom.Value.Date <> dtpTo.Value.Date
            bolDateSingleqf = bolDateqf And Not boldaterangeqf
            dtQuickFindFrom = dtpFrom.Value.Date
            dtQuickFindTo = dtpTo.Value.Date
            strrecordtypeqf = cboRecordType.Text
            ' These 1/0 integers mirror the Boolean flags so the globals can build
            ' strquickfindsptocall.
            intdateqf = If(bolDateqf, 1, 0)
            intcheckqf = If(bolcheckqf, 1, 0)
            intamountqf = If(bolamountqf, 1, 0)
            intdescriptionqf = If(boldescriptionqf, 1, 0)
            inttext1qf = If(boltext1qf, 1, 0)
            ' Set last, so the caller sees True only after every value above has been stored.
            bolranquickfind = True
            Me.Close()
        Catch ex As Exception
            ShowFormError("frmQuickFind.cmdFind_Click")
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' False tells the caller the dialog closed without a search.
        bolranquickfind = False
        Me.Close()
    End Sub
End Class
