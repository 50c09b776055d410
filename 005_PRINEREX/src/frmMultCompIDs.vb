''' <summary>
''' Company IDs of an account that originates ACH under several companies: the rows of
''' tblACHOriginationAccountLookup, edited in the grid and written back on Save.
''' </summary>
Public Class frmMultCompIDs
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The grid is not declared WithEvents, so no grid events are handled here; edits reach the
    ''' database only through cmdSave.
    ''' </summary>
    Friend dgvCompIDs As New DataGridView
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdClose As New Button
    ''' <summary>
    ''' Reloaded each time the form becomes visible. The row states of this table decide which
    ''' statement each row gets on Save.
    ''' </summary>
    Private dtCompIDs As DataTable
    Private ReadOnly strColumns() As String = {"fldIATOriginator", "fldCompanyName", "fldOriginationAccountText", "fldCompanyIdentification"}

    Public Sub New()
        Me.Name = "frmMultCompIDs"
        Me.Text = "Multiple Company IDs"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(700, 420)
        dgvCompIDs.SetBounds(10, 10, 680, 360)
        dgvCompIDs.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        cmdSave.SetBounds(510, 380, 85, 30) : cmdSave.Text = "Save"
        cmdClose.SetBounds(605, 380, 85, 30) : cmdClose.Text = "Close"
        cmdSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right : cmdClose.Anchor = cmdSave.Anchor
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {dgvCompIDs, cmdSave, cmdClose})
    End Sub

    Private Sub frmMultCompIDs_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Hiding the form also raises VisibleChanged, so the reload runs only when the form is
        ' shown.
        If Not Me.Visible Then Exit Sub
        Try
            dtCompIDs = RunSQL(strsqlspmultipleoriginationaccounts, True)
            ' Clears ReadOnly on every column of the query result so the grid can edit all of
            ' them.
            For Each c As DataColumn In dtCompIDs.Columns
                c.ReadOnly = False
            Next
            ' Marks the loaded rows Unchanged, so Save sees only rows the user has added, changed
            ' or deleted since this load.
            dtCompIDs.AcceptChanges()
            dgvCompIDs.DataSource = dtCompIDs
            ' sourceseq is the key used by the UPDATE and DELETE, so it must be in the result; if
            ' it is missing, this lookup throws and the Catch reports it.
            dgvCompIDs.Columns("sourceseq").Visible = False
        Catch ex As Exception
            ShowFormError("frmMultCompIDs_VisibleChanged")
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            ' Commits the cell being edited so its value is part of the row states read below.
            dgvCompIDs.EndEdit()
            ' Unchanged rows match no Case and are skipped.
            For Each dr As DataRow In dtCompIDs.Rows
                Select Case dr.RowState
                    Case DataRowState.Added
                        RunSQL("INSERT INTO tblACHOriginationAccountLookup (fldIATOriginator, fldCompanyName, fldOriginationAccountText, fldCompanyIdentification) VALUES (@a, @b, @c, @d)", False,
                               If(IsDBNull(dr(strColumns(0))), False, dr(strColumns(0))), dr(strColumns(1)), dr(strColumns(2)), dr(strColumns(3)))
                    Case DataRowState.Modified
                        RunSQL("UPDATE tblACHOriginationAccountLookup SET fldIATOriginator = @a, fldCompanyName = @b, fldOriginationAccountText = @c, fldCompanyIdentification = @d WHERE sourceseq = @s", False,
                               If(IsDBNull(dr(strColumns(0))), False, dr(strColumns(0))), dr(strColumns(1)), dr(strColumns(2)), dr(strColumns(3)), dr("sourceseq"))
                    Case DataRowState.Deleted
                        ' A deleted row's current values cannot be read, so the key comes from its
                        ' Original version.
                        RunSQL("DELETE FROM tblACHOriginationAccountLookup WHERE sourceseq = @s", False, dr("sourceseq", DataRowVersion.Original))
                End Select
            Next
            ' Reloading replaces the table and resets every row state, so a second Save does not
            ' repeat these statements. If a statement fails, the Catch skips this reload, and the
            ' statements that already ran stay in the database.
            frmMultCompIDs_VisibleChanged(sender, e)
            MessageBox.Show("Saved.", "Multiple Company IDs")
        Catch ex As Exception
            ShowFormError("frmMultCompIDs.cmdSave_Click")
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
