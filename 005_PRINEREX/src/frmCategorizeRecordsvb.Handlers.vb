''' <summary>
''' Closing the categorize window: the settings recordset its Load opened is closed, as
''' frmCategoryTypes does with its own.
''' </summary>
Partial Public Class frmCategorizeRecordsvb

    Private Sub frmCategorizeRecordsvb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If rsttblPersistent3CategoryType.State <> 0 Then rsttblPersistent3CategoryType.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmCategorizeRecordsvb.frmCategorizeRecordsvb_FormClosing " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Fills dsCCCatTypes, the category choices (RecordType shown as CardName) the rule grids'
    ''' InitializeLayout attaches to their RecordType column; Load runs it before the rule grids.
    ''' </summary>
    Sub LoadCCCatTypes()
        On Error GoTo ErrorTrap
        dsCCCatTypes = New DataSet
        Select Case intDatabase
            Case 1 'BRD
                cmdCCCatTypesBRD.CommandText = "SELECT RecordType, CardName FROM TBLCREDITCARDTYPES ORDER BY CardName"
                cmdCCCatTypesBRD.Connection = cnnhomebrd
                daCCCatTypesBRD.SelectCommand = cmdCCCatTypesBRD
                daCCCatTypesBRD.Fill(dsCCCatTypes)
            Case 2 'SQL
                cmdCCCatTypes.CommandText = "SELECT RecordType, CardName FROM TBLCREDITCARDTYPES ORDER BY CardName"
                cmdCCCatTypes.Connection = cnnhome
                daCCCatTypes.SelectCommand = cmdCCCatTypes
                daCCCatTypes.Fill(dsCCCatTypes)
        End Select
        Exit Sub
ErrorTrap:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & Me.Name & ".LoadCCCatTypes" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

End Class
