' A Windows form for editing the rows of TBLCREDITCARDTYPES whose RecordType is above 9, along
' with two settings flags stored in tblPersistent and tblPersistent2. The rows are shown in an
' Infragistics grid. Every data step branches on the global intDatabase: 1 uses the OleDb objects
' on cnnhomebrd and 2 uses the SqlClient objects on cnnhome. LoadbankCCGridCatList fills
' dsCLBankCat and attaches a command builder to the adapter, and the add, save and delete handlers
' depend on that builder when they call Update. Load opens the two ADODB recordsets,
' cmdSaveCatList_Click writes to them, and FormClosing closes them.
#Region "Imports"
Imports System.Data.Common
Imports ADODB
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports System
#End Region

''' <summary>
''' The form only reports errors in message boxes built from the global error strings and Err. It
''' does not rethrow, so a failed step leaves the form open in whatever partial state it reached.
''' </summary>
Public Class frmCategoryTypes

    ''' <summary>
    ''' cmdSaveCatList_Click raises this event twice, with source 0, an empty report name, and the
    ''' action strings "REFRESHP" then "REFRESHP2", so subscribers can tell which refresh to run.
    ''' </summary>
    Public Event frmCategoryTypes (lngsourceseqNET as Integer, stractionfromNET As string, strNETreportname As string)

#Region "Form Level Variable Declarations"

    ''' <summary>
    ''' Opened in Load on tblPersistent2 with a keyset cursor and optimistic locking, which makes it
    ''' updatable. The save button writes fldPers2Long18 back through it.
    ''' </summary>
    Dim rstCLtblPersistent2CategoryType As New ADODB.Recordset
    ''' <summary>
    ''' Opened in Load on tblPersistent in the same updatable mode. The save button writes
    ''' ForensicGL back through it.
    ''' </summary>
    Dim rstCLtblPersistentCategoryType As New ADODB.Recordset

    Dim cmdCLBankCatBRD As New System.Data.OleDb.OleDbCommand
    Dim daCLBankCatBRD As New System.Data.OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Backs the grid. It is cleared and refilled on every load, and the OleDb or SqlClient adapter
    ''' writes it back depending on intDatabase.
    ''' </summary>
    Dim dsCLBankCat As New System.Data.DataSet
    Dim cmdCLGLCatBRD As New System.Data.OleDb.OleDbCommand
    Dim daCLGLCatBRD As New System.Data.OleDb.OleDbDataAdapter
    Dim dsCLGLCat As New System.Data.DataSet
    Dim cmdCLCCCatTypesBRD As New System.Data.OleDb.OleDbCommand
    Dim daCLCCCatTypesBRD As New System.Data.OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Load fills this set with the same query the grid uses, but into a separate DataSet from the
    ''' one bound to the grid.
    ''' </summary>
    Dim dsCLCCCatTypes As New System.Data.DataSet
    ''' <summary>
    ''' LoadbankCCGridCatList replaces this builder on each load. While it is attached to
    ''' daCLBankCatBRD, Update generates the insert, update and delete commands from the select
    ''' text, so the select must return a key column.
    ''' </summary>
    Dim cmdCLBuilderBankBRD As New System.Data.OleDb.OleDbCommandBuilder

    Dim cmdCLBankCat As New System.Data.SqlClient.SqlCommand
    Dim cmdCLGLCat As New System.Data.SqlClient.SqlCommand
    Dim cmdCLCCCatTypes As New System.Data.SqlClient.SqlCommand
    Dim daCLBankCat As New System.Data.SqlClient.SqlDataAdapter
    Dim daCLGLCat As New System.Data.SqlClient.SqlDataAdapter
    Dim daCLCCCatTypes As New System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' This is the SqlClient counterpart of cmdCLBuilderBankBRD, rebuilt over daCLBankCat on each
    ''' load when intDatabase is 2.
    ''' </summary>
    Dim cmdCLBuilderBank As New System.Data.SqlClient.SqlCommandBuilder
    Dim cmdCLBuilderGLBRD As New System.Data.OleDb.OleDbCommandBuilder
    Dim cmdCLBuilderGL As New System.Data.SqlClient.SqlCommandBuilder

#End Region

    ''' <summary>
    ''' ADO raises an error when Close is called on a recordset that is not open. If Load failed
    ''' before opening the first recordset, the catch reports that error and the second Close never
    ''' runs.
    ''' </summary>
    Private Sub frmCategoryTypes_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim intstep As Integer = 10
        Try
            intstep = 12
            rstCLtblPersistentCategoryType.Close()
            intstep = 14
            rstCLtblPersistent2CategoryType.Close()
            intstep = 16
        Catch ex As Exception
            intstep = 18
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.frmCategoryTypes_FormClosing " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 20
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. The grid is filled first, then the two flag recordsets are opened and
    ''' left open, because the save button assigns fields on them later.
    ''' </summary>
    Private Sub frmCategoryTypes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim intstep As Integer = 22
        Try
            intstep = 24
            ' Clearing before Fill keeps rows from stacking up if this set is filled again.
            Me.dsCLCCCatTypes.Clear()

            intstep = 26
            ' Any intDatabase value other than 1 or 2 skips the fill entirely and leaves this set
            ' empty.
            Select Case intDatabase
                Case 1
                    intstep = 28
                    ' The filter RECORDTYPE > 9 hides the single-digit types. The save button
                    ' rejects those as reserved for system use.
                    Me.cmdCLCCCatTypesBRD.CommandText = "SELECT sourceseq, CardName, RecordType, fldCCTText1 FROM TBLCREDITCARDTYPES WHERE RECORDTYPE > 9 ORDER BY CardName"
                    intstep = 30
                    Me.cmdCLCCCatTypesBRD.Connection = cnnhomebrd
                    intstep = 32
                    Me.daCLCCCatTypesBRD.SelectCommand = Me.cmdCLCCCatTypesBRD
                    intstep = 34
                    Me.daCLCCCatTypesBRD.Fill(Me.dsCLCCCatTypes)
                    intstep = 36
                Case Is = 2
                    intstep = 38
                    Me.cmdCLCCCatTypes.CommandText = "SELECT sourceseq, CardName, RecordType, fldCCTText1 FROM TBLCREDITCARDTYPES WHERE RECORDTYPE > 9 ORDER BY CardName"
                    intstep = 40
                    Me.cmdCLCCCatTypes.Connection = cnnhome
                    intstep = 42
                    Me.daCLCCCatTypes.SelectCommand = Me.cmdCLCCCatTypes
                    intstep = 44
                    Me.daCLCCCatTypes.Fill(Me.dsCLCCCatTypes)
                    intstep = 46
            End Select

            intstep = 48
            LoadbankCCGridCatList()

            intstep = 50
            ' An already open recordset must be closed before Open is called again, or Open
            ' raises.
            If rstCLtblPersistentCategoryType.State <> ADODB.ObjectStateEnum.adStateClosed Then
                intstep = 52
                rstCLtblPersistentCategoryType.Close()
                intstep = 54
            End If
            intstep = 56
            ' The keyset cursor with optimistic locking is what allows the later field assignment
            ' and Update. Only the current row, the first one returned, is read or written.
            rstCLtblPersistentCategoryType.Open("SELECT ForensicGL FROM tblPersistent", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            intstep = 58
            If rstCLtblPersistentCategoryType.State <> ADODB.ObjectStateEnum.adStateClosed Then
                intstep = 60
                ' If tblPersistent has no rows, the recordset is open but at EOF and reading the
                ' field raises. A Null ForensicGL also fails the conversion to Boolean. In both
                ' cases the catch reports the error and the second recordset is never opened. The
                ' global bolTypesOn_Off mirrors the checkbox.
                chkClassifyFeatureCatList.Checked = rstCLtblPersistentCategoryType.Fields("ForensicGL").Value
                intstep = 62
                bolTypesOn_Off = rstCLtblPersistentCategoryType.Fields("ForensicGL").Value
                intstep = 64
            End If

            intstep = 66
            If rstCLtblPersistent2CategoryType.State <> ADODB.ObjectStateEnum.adStateClosed Then
                intstep = 68
                rstCLtblPersistent2CategoryType.Close()
                intstep = 70
            End If
            intstep = 72
            rstCLtblPersistent2CategoryType.Open("SELECT fldPers2Long18 FROM tblPersistent2", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            intstep = 74
            If rstCLtblPersistent2CategoryType.State <> ADODB.ObjectStateEnum.adStateClosed Then
                intstep = 76
                ' Null, and any value other than 1, leave the box unchecked. For example, 0 or 2
                ' both give unchecked, and only 1 checks it. The save button writes back only 1 or
                ' 0.
                If rstCLtblPersistent2CategoryType.Fields("fldPers2Long18").Value Is DBNull.Value Then
                    intstep = 78
                    chkCopyToDescriptionCatList.Checked = False
                    intstep = 80
                Else
                    intstep = 82
                    If rstCLtblPersistent2CategoryType.Fields("fldPers2Long18").Value = 1 Then
                        intstep = 84
                        chkCopyToDescriptionCatList.Checked = True
                        intstep = 86
                    Else
                        intstep = 88
                        chkCopyToDescriptionCatList.Checked = False
                        intstep = 90
                    End If
                    intstep = 92
                End If
                intstep = 94
            End If

            intstep = 96
        Catch ex As Exception
            intstep = 98
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.frmCategoryTypes_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 100
        End Try
    End Sub

    ''' <summary>
    ''' This runs when LoadbankCCGridCatList sets DataSource. Columns are looked up by name, so the
    ''' select must return CardName, RecordType, sourceseq and fldCCTText1, or the lookup throws.
    ''' </summary>
    Private Sub ugCCBankCatList_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles ugCCBankCatList.InitializeLayout
        Dim intstep As Integer = 102
        Try
            intstep = 104
            Me.ugCCBankCatList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

            intstep = 106
            Me.ugCCBankCatList.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            intstep = 108
            Me.ugCCBankCatList.DisplayLayout.Override.ActiveRowAppearance.Reset()

            intstep = 110
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("CardName").Header.Caption = "Name"
            intstep = 112
            ' The Name column fills the grid width less 40. For example, a 600-wide grid gives a
            ' 560-wide column.
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("CardName").Width = Me.ugCCBankCatList.Width - 40
            intstep = 114
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Record_Type (unique number)"
            intstep = 116
            ' RecordType stays hidden until the record type link is clicked, which shows it and
            ' narrows the Name column.
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("RecordType").Hidden = True
            intstep = 118
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
            intstep = 120
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("fldCCTText1").Hidden = True
            intstep = 122

        Catch ex As Exception
            intstep = 124
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.ugCCBank_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 126
        End Try
    End Sub


    ''' <summary>
    ''' Adds a row numbered one above the highest RecordType, saves it immediately, then reloads the
    ''' grid so the values assigned by the database appear.
    ''' </summary>
    Private Sub mnuAddBankRowCatList_Click(sender As Object, e As EventArgs) Handles mnuAddBankRowCatList.Click
        Dim intstep As Integer = 128
        Try
            intstep = 130

            intstep = 132
            Dim drnewrow As DataRow
            Dim cmddelete As New System.Data.SqlClient.SqlCommand

            intstep = 134
            Dim cmddeleteBRD As New System.Data.OleDb.OleDbCommand

            intstep = 136
            intstep = 138
            Dim iExempt As Object = 0
            intstep = 140
            drnewrow = dsCLBankCat.Tables(0).NewRow
            intstep = 142
            Select Case intDatabase
                Case 1
                    intstep = 144
                    cmddeleteBRD.Connection = cnnhomebrd
                    intstep = 146
                    ' The max is taken over every row in the table, including those below 10 that
                    ' the grid filter hides.
                    cmddeleteBRD.CommandText = "Select max(RecordType) from TBLCREDITCARDTYPES"
                    intstep = 148
                    iExempt = cmddeleteBRD.ExecuteScalar
                    intstep = 150
                Case 2
                    intstep = 152
                    cmddelete.Connection = cnnhome
                    intstep = 154
                    cmddelete.CommandText = "Select max(RecordType) from TBLCREDITCARDTYPES"
                    intstep = 156
                    iExempt = cmddelete.ExecuteScalar
                    intstep = 158
            End Select

            intstep = 160
            ' If the table is empty, max returns Null and the new row gets 10. A max below 10 also
            ' gives 10. Otherwise the row gets max plus one, so a max of 14 gives 15. iExempt is
            ' an Object, so the comparison and the addition rely on late binding.
            If IsDBNull(iExempt) Then
                intstep = 162
                drnewrow("RecordType") = 10
                intstep = 164
            Else
                intstep = 166
                If iExempt < 10 Then
                    intstep = 168
                    drnewrow("RecordType") = 10
                    intstep = 170
                Else
                    intstep = 172
                    drnewrow("RecordType") = iExempt + 1
                    intstep = 174
                End If
                intstep = 176
            End If

            intstep = 178
            drnewrow("CardName") = "New Record"
            intstep = 180
            Me.dsCLBankCat.Tables(0).Rows.Add(drnewrow)

            intstep = 182
            ' UpdateData commits any pending grid edits into the data set. The following Update
            ' then saves those edits together with the new row, not just the row alone.
            Me.ugCCBankCatList.UpdateData()

            intstep = 184
            Select Case intDatabase
                Case 1
                    intstep = 186
                    ' The adapter relies on the command builder attached by LoadbankCCGridCatList.
                    ' Without a prior load, it has no insert command.
                    Me.daCLBankCatBRD.Update(Me.dsCLBankCat)
                    intstep = 188
                Case 2
                    intstep = 190
                    Me.daCLBankCat.Update(Me.dsCLBankCat)
                    intstep = 192
            End Select
            'fine.  reload grid.  This will refresh the display, thus confirming the update to the User
            LoadbankCCGridCatList()

            intstep = 194
            MsgBox("Done.  Your new record is at the bottom of the list.")
            intstep = 196
        Catch ex As Exception
            intstep = 198
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.mnuAddBankRow_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 200
        End Try
    End Sub

    ''' <summary>
    ''' Called from Load and after adding a row. It refetches the filtered rows and rebinds the
    ''' grid, and it recreates the command builder that the save and delete paths need.
    ''' </summary>
    Sub LoadbankCCGridCatList()
        Dim intstep As Integer = 202
        Try
            intstep = 204
            ' Clear removes the rows but keeps the table schema from the earlier fill, so the
            ' refill lands in the same table.
            dsCLBankCat.Clear()

            intstep = 206
            Select Case intDatabase
                Case 1
                    intstep = 208
                    cmdCLBankCatBRD.CommandText = "SELECT sourceseq, CardName, RecordType, fldCCTText1 FROM TBLCREDITCARDTYPES WHERE RECORDTYPE > 9 ORDER BY CardName"
                    intstep = 210
                    cmdCLBankCatBRD.Connection = cnnhomebrd
                    intstep = 212
                    daCLBankCatBRD.SelectCommand = cmdCLBankCatBRD

                    intstep = 214
                    daCLBankCatBRD.Fill(dsCLBankCat)
                    intstep = 216
                    ' Constructing the builder with the adapter attaches it. Any earlier builder
                    ' object is simply replaced.
                    cmdCLBuilderBankBRD = New OleDb.OleDbCommandBuilder(daCLBankCatBRD)
                    intstep = 218
                Case 2
                    intstep = 220
                    cmdCLBankCat.CommandText = "SELECT sourceseq, CardName, RecordType, fldCCTText1 FROM TBLCREDITCARDTYPES WHERE RECORDTYPE > 9 ORDER BY CardName"
                    intstep = 222
                    cmdCLBankCat.Connection = cnnhome
                    intstep = 224
                    daCLBankCat.SelectCommand = cmdCLBankCat

                    intstep = 226
                    daCLBankCat.Fill(dsCLBankCat)
                    intstep = 228
                    cmdCLBuilderBank = New SqlClient.SqlCommandBuilder(daCLBankCat)
                    intstep = 230
            End Select

            intstep = 232
            ' Setting DataSource triggers ugCCBankCatList_InitializeLayout, which applies the
            ' captions, widths and hidden columns.
            Me.ugCCBankCatList.DataSource = dsCLBankCat

            intstep = 234
            Me.ugCCBankCatList.DataBind()

            intstep = 236
        Catch ex As Exception
            intstep = 238
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.LoadbankCCGrid " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 240
        End Try
    End Sub


    ''' <summary>
    ''' Validates every row, then saves the grid. Unlike cmdSaveCatList_Click, it does not reject
    ''' RecordType values below 10 and does not save the two flags.
    ''' </summary>
    Private Sub mnuBankSaveChangesCatList_Click(sender As Object, e As EventArgs) Handles mnuBankSaveChangesCatList.Click
        Dim intstep As Integer = 242
        Try
            intstep = 244
            Dim ugr As UltraGridRow
            Dim ugrs As RowEnumerator

            ' Ending edit mode first commits the cell being typed in, so the checks below see its
            ' value.
            Me.ugCCBankCatList.PerformAction(UltraGridAction.ExitEditMode)

            intstep = 246
            ugrs = Me.ugCCBankCatList.Rows.GetEnumerator()
            ' The first row that fails a check stops the whole save, so nothing is written.
            While ugrs.MoveNext()
                ugr = DirectCast(ugrs.Current, UltraGridRow)
                intstep = 248
                If ugr.Cells.Item("CardName").Value Is DBNull.Value Then
                    intstep = 250
                    MessageBox.Show("Please enter a Card Name on each line.")
                    intstep = 252
                    Exit Sub
                End If
                intstep = 256
                ' DBNull is caught above. This catches an empty string, whose length is 0.
                If Len(ugr.Cells.Item("CardName").Value) < 1 Then
                    intstep = 258
                    MessageBox.Show("Please enter a Card Name on each line.")
                    intstep = 260
                    Exit Sub
                End If
                intstep = 264

                intstep = 266
                If ugr.Cells.Item("RecordType").Value Is DBNull.Value Then
                    intstep = 268
                    MessageBox.Show("Please enter a RecordType on each line.")
                    intstep = 270
                    Exit Sub
                End If
                intstep = 274
                If Len(ugr.Cells.Item("RecordType").Value) < 1 Then
                    intstep = 276
                    MessageBox.Show("Please enter a RecordType on each line.")
                    intstep = 278
                    Exit Sub
                End If
                intstep = 282
                intstep = 284
            End While

            intstep = 286
            ' Grid edits go into the data set before the adapter sends them to the database.
            Me.ugCCBankCatList.UpdateData()

            intstep = 288
            Select Case intDatabase
                Case 1
                    intstep = 290
                    Me.daCLBankCatBRD.Update(Me.dsCLBankCat)
                    intstep = 292
                Case 2
                    intstep = 294
                    Me.daCLBankCat.Update(Me.dsCLBankCat)
                    intstep = 296
            End Select

        Catch ex As Exception
            intstep = 298
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.mnuBankSaveChanges_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 300
        End Try
    End Sub

    ''' <summary>
    ''' Deletes exactly one selected row, and only after the user confirms with OK.
    ''' </summary>
    Private Sub mnuDeleteBankRowCatList_Click(sender As Object, e As EventArgs) Handles mnuDeleteBankRowCatList.Click
        Dim intstep As Integer = 302
        Try
            intstep = 304
            Dim results As DialogResult = MessageBox.Show("As a general rule - you do not need to delete.  If you are simply 'tidying up', stop here and click 'CANCEL'." & vbCrLf & vbCrLf & "Only delete records if there is a specific reason to do so.  Deleting types already in use will cause mismatching", "Click 'Cancel' if you are simply tidying up or are unsure", MessageBoxButtons.OKCancel)

            intstep = 306
            ' Cancel, or closing the box, exits without deleting.
            If results = DialogResult.OK Then
                intstep = 308
            Else
                intstep = 310
                Exit Sub
            End If

            intstep = 314
            ' Deleting needs exactly one selected row. Zero and several are both refused with a
            ' message.
            If Me.ugCCBankCatList.Selected.Rows.Count = 0 Then
                intstep = 316
                MessageBox.Show("Please select a row to delete", "No Row Selected")
                intstep = 318
                Exit Sub
            End If

            If Me.ugCCBankCatList.Selected.Rows.Count > 1 Then
                intstep = 322
                MessageBox.Show("Please select only one row to delete, or use the Delete All Rows option", "Multiple Rows Selected")
                intstep = 324
                Exit Sub
            End If

            intstep = 328
            Me.ugCCBankCatList.DeleteSelectedRows()

            intstep = 330
            Me.ugCCBankCatList.UpdateData()

            intstep = 332
            ' The adapter Update sends the delete to the database through the builder-generated
            ' delete command.
            Select Case intDatabase
                Case 1
                    intstep = 334
                    Me.daCLBankCatBRD.Update(Me.dsCLBankCat)
                    intstep = 336
                Case 2
                    intstep = 338
                    Me.daCLBankCat.Update(Me.dsCLBankCat)
                    intstep = 340
            End Select
            intstep = 342
        Catch ex As Exception
            intstep = 344
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.mnuDeleteBankRow_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 346
        End Try
    End Sub

    ''' <summary>
    ''' Selects every grid row, deletes them and saves at once. Unlike the single-row delete, it
    ''' asks no confirming question in this handler.
    ''' </summary>
    Private Sub mnuDeleteAllBankRowsCatList_Click(sender As Object, e As EventArgs) Handles mnuDeleteAllBankRowsCatList.Click
        Dim intstep As Integer = 348
        Try
            intstep = 350
            Me.ugCCBankCatList.Selected.Rows.AddRange(DirectCast(Me.ugCCBankCatList.Rows.All, UltraGridRow()))
            intstep = 352
            Me.ugCCBankCatList.DeleteSelectedRows()
            intstep = 354
            Me.ugCCBankCatList.UpdateData()
            intstep = 356
            Select Case intDatabase
                Case 1
                    intstep = 358
                    Me.daCLBankCatBRD.Update(Me.dsCLBankCat)
                    intstep = 360
                Case 2
                    intstep = 362
                    Me.daCLBankCat.Update(Me.dsCLBankCat)
                    intstep = 364
            End Select
        Catch ex As Exception
            intstep = 366
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.mnuDeleteAllBankRows_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 368
        End Try
    End Sub

    ''' <summary>
    ''' Runs the fullest validation, including the single-digit check, then saves the grid rows,
    ''' writes both flags back through the recordsets opened in Load, and finally raises the refresh
    ''' events.
    ''' </summary>
    Private Sub cmdSaveCatList_Click(sender As Object, e As EventArgs) Handles cmdSaveCatList.Click
        Dim intstep As Integer = 370
        Try
            intstep = 372
            Dim ugr As UltraGridRow
            Dim ugrs As RowEnumerator

            Me.ugCCBankCatList.PerformAction(UltraGridAction.ExitEditMode)

            intstep = 374
            ugrs = Me.ugCCBankCatList.Rows.GetEnumerator()
            While ugrs.MoveNext()
                ugr = DirectCast(ugrs.Current, UltraGridRow)
                intstep = 376
                If ugr.Cells.Item("CardName").Value Is DBNull.Value Then
                    intstep = 378
                    MessageBox.Show("Please enter a Card Name on each line.")
                    intstep = 380
                    Exit Sub
                End If
                intstep = 384
                If Len(ugr.Cells.Item("CardName").Value) < 1 Then
                    intstep = 386
                    MessageBox.Show("Please enter a Card Name on each line.")
                    intstep = 388
                    Exit Sub
                End If
                intstep = 392

                intstep = 394
                If ugr.Cells.Item("RecordType").Value Is DBNull.Value Then
                    intstep = 396
                    MessageBox.Show("Please enter a RecordType on each line.")
                    intstep = 398
                    Exit Sub
                End If
                intstep = 402
                If Len(ugr.Cells.Item("RecordType").Value) < 1 Then
                    intstep = 404
                    MessageBox.Show("Please enter a RecordType on each line.")
                    intstep = 406
                    Exit Sub
                End If
                intstep = 410
                ' The comparison relies on late binding of the cell value. For example, 7 is
                ' rejected and 10 is accepted.
                If ugr.Cells.Item("RecordType").Value < 10 Then
                    intstep = 412
                    MessageBox.Show("Please do not use single digit numbers (sorry).  They are reserved for system use.")
                    intstep = 414
                    Exit Sub
                End If
                intstep = 418

                intstep = 420
            End While

            intstep = 422
            Me.ugCCBankCatList.UpdateData()

            intstep = 424
            Select Case intDatabase
                Case 1
                    intstep = 426
                    Me.daCLBankCatBRD.Update(Me.dsCLBankCat)
                    intstep = 428
                Case 2
                    intstep = 430
                    Me.daCLBankCat.Update(Me.dsCLBankCat)
                    intstep = 432
            End Select

            intstep = 434
            ' This writes to the current row of the recordset opened in Load. If Load never opened
            ' it, the assignment raises, and the flags and events are skipped after the grid has
            ' already been saved.
            rstCLtblPersistentCategoryType.Fields("ForensicGL").Value = chkClassifyFeatureCatList.Checked
            intstep = 436
            rstCLtblPersistentCategoryType.Update()


            intstep = 438
            ' The global is kept equal to the stored flag, matching what Load sets.
            bolTypesOn_Off = chkClassifyFeatureCatList.Checked


            intstep = 440
            ' Writing 1 or 0 matches the read in Load, where only 1 checks the box.
            If chkCopyToDescriptionCatList.Checked = True Then
                intstep = 442
                rstCLtblPersistent2CategoryType.Fields("fldPers2Long18").Value = 1
                intstep = 444
            Else
                intstep = 446
                rstCLtblPersistent2CategoryType.Fields("fldPers2Long18").Value = 0
                intstep = 448
            End If
            intstep = 450
            rstCLtblPersistent2CategoryType.Update()


            intstep = 452
            MessageBox.Show("Saved")

            intstep = 454
            ' These are raised only after both the grid and the flags have saved without error.
            RaiseEvent frmCategoryTypes(0, "REFRESHP", "")
            intstep = 456
            RaiseEvent frmCategoryTypes(0, "REFRESHP2", "")
            intstep = 458
        Catch ex As Exception
            intstep = 460
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.cmdSave_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 462
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid to a .xls file named with today's date in yyyyMMdd form, then opens it. A
    ''' second export on the same day targets the same file.
    ''' </summary>
    Private Sub cmdExportToExcelCatList_Click(sender As Object, e As EventArgs) Handles cmdExportToExcelCatList.Click
        Dim intstep As Integer = 464
        Try
            intstep = 466
            If boluseRemoteReportsDirectories = True Then
                intstep = 468
                ' The remote path adds a leading backslash before Reports. The default path does
                ' not, so globalstrdefaultdirVB must already end with a separator.
                UltraGridExcelExporter1.Export(ugCCBankCatList, strRemoteReportsDirectory & "\Reports\" & "Transaction_Types_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                intstep = 470
                ' Process.Start opens the file with whatever program is associated with .xls.
                Process.Start(strRemoteReportsDirectory & "\Reports\" & "Transaction_Types_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                intstep = 472
            Else
                intstep = 474
                UltraGridExcelExporter1.Export(ugCCBankCatList, globalstrdefaultdirVB & "Reports\" & "Transaction_Types_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                intstep = 476
                Process.Start(globalstrdefaultdirVB & "Reports\" & "Transaction_Types_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                intstep = 478
            End If
            intstep = 480
        Catch ex As Exception
            intstep = 482
            ' Error numbers 5 and 57 get dedicated messages. Any other error gets the generic
            ' report.
            Select Case Err.Number
                Case = 5
                    intstep = 484
                    MsgBox("There was an earlier Excel export which did not complete.  Please close this form - and then re-open it.  You will then be able to export to Excel.", MsgBoxStyle.OkOnly, "Close and re-open this form")
                    intstep = 486
                Case = 57
                    intstep = 488
                    MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", MsgBoxStyle.OkOnly, "An earlier copy is open in Excel")
                    intstep = 490
                Case Else
                    intstep = 492
                    MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.cmdExportToExcel_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
                    intstep = 494
            End Select
            intstep = 496
        End Try
    End Sub

    ''' <summary>
    ''' Shows the RecordType column and narrows the Name column to the grid width less 200 to make
    ''' room, then warns against editing the numbers.
    ''' </summary>
    Private Sub cmdDisplayRecordTypeNumber2CatList_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdDisplayRecordTypeNumber2CatList.LinkClicked
        Dim intstep As Integer = 498
        Try
            intstep = 500
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("RecordType").Hidden = False
            intstep = 502
            Me.ugCCBankCatList.DisplayLayout.Bands(0).Columns("CardName").Width = Me.ugCCBankCatList.Width - 200

            intstep = 504
            MessageBox.Show("Do NOT change any numerical values unless specifically instructed to.  Improper changes can result in mismatching.", "Do not change any numerical values")
            intstep = 506
        Catch ex As Exception
            intstep = 508
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.cmdDisplayRecordTypeNumber2_LinkClicked " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 510
        End Try
    End Sub

End Class
