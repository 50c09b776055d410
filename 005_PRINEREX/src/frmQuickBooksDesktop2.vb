''' <summary>
''' QuickBooks Desktop write-back settings, kept in tblPersistent3 where the write-back
''' (frmMainNET.QuickBooks write-back) reads them: fldPers3Text48 the text written back, and
''' fldPers3bool19 to fldPers3bool24 whether the reference number and memo are written for checks
''' and bill payments, receive payments and sales receipts.
''' </summary>
Public Class frmQuickBooksDesktop2
    Inherits System.Windows.Forms.Form

    Friend txtWriteBackText As New TextBox
    ''' <summary>
    ''' Six boxes, indexed 0 to 5. Box i is stored in fldPers3bool(19 + i), so box 0 uses
    ''' fldPers3bool19 and box 5 uses fldPers3bool24.
    ''' </summary>
    Friend chkWriteBack(5) As CheckBox
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdCancel As New Button
    ''' <summary>
    ''' Each caption's position is the box index, so its order must follow the field order:
    ''' reference number then memo, for each of three transaction kinds.
    ''' </summary>
    Private ReadOnly strCaptions() As String = {"Checks / bill payments: write back the reference number", "Checks / bill payments: write back the memo",
        "Receive payments: write back the reference number", "Receive payments: write back the memo",
        "Sales receipts: write back the reference number", "Sales receipts: write back the memo"}

    Public Sub New()
        SetUpDialog(Me, "frmQuickBooksDesktop2", "QuickBooks Desktop", New Size(440, 300))
        Me.Controls.Add(New Label With {.Text = "Text written back", .Location = New Point(15, 18), .AutoSize = True})
        txtWriteBackText.SetBounds(140, 15, 280, 24)
        Me.Controls.Add(txtWriteBackText)
        For i As Integer = 0 To 5
            ' Boxes are spaced 30 pixels apart, so box 5 sits at y = 50 + 150 = 200, above the
            ' buttons at 260.
            chkWriteBack(i) = New CheckBox With {.Text = strCaptions(i), .Bounds = New Rectangle(15, 50 + i * 30, 410, 24)}
            Me.Controls.Add(chkWriteBack(i))
        Next
        cmdSave.SetBounds(240, 260, 85, 28) : cmdSave.Text = "Save"
        cmdCancel.SetBounds(335, 260, 85, 28) : cmdCancel.Text = "Cancel"
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {cmdSave, cmdCancel})
    End Sub

    ''' <summary>
    ''' Opens tblPersistent3 as an updatable keyset. If the table has no row, it adds a blank one so
    ''' the Fields reads and writes below have a record. The caller closes it.
    ''' </summary>
    Private Function OpenPersistent3() As ADODB.Recordset
        Dim rst As New ADODB.Recordset
        rst.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' BOF and EOF are both True only when the recordset holds no rows.
        If rst.BOF And rst.EOF Then
            rst.AddNew()
            rst.Update()
        End If
        Return rst
    End Function

    Private Sub frmQuickBooksDesktop2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim rst As ADODB.Recordset = OpenPersistent3()
            ' Appending "" turns a Null field into an empty string before it reaches the text box.
            txtWriteBackText.Text = rst.Fields("fldPers3Text48").Value & ""
            For i As Integer = 0 To 5
                chkWriteBack(i).Checked = rst.Fields("fldPers3bool" & (19 + i)).Value = True
            Next
            rst.Close()
        Catch ex As Exception
            ShowFormError("frmQuickBooksDesktop2.frmQuickBooksDesktop2_Load")
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            ' A fresh recordset is opened for the save rather than keeping the one from Load.
            Dim rst As ADODB.Recordset = OpenPersistent3()
            rst.Fields("fldPers3Text48").Value = txtWriteBackText.Text
            For i As Integer = 0 To 5
                rst.Fields("fldPers3bool" & (19 + i)).Value = chkWriteBack(i).Checked
            Next
            ' The form closes only after Update succeeds. On a failure, the Catch reports it and
            ' the form stays open with the user's entries.
            rst.Update()
            rst.Close()
            Me.Close()
        Catch ex As Exception
            ShowFormError("frmQuickBooksDesktop2.cmdSave_Click")
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
