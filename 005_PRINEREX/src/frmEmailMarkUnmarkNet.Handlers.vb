''' <summary>
''' Closing the mark/unmark window: the Email_Status changes made in UltraGrid1 (the form has no
''' save button for them) are written back through the adapter EmailMarkUnmarkLoadGrid filled, as
''' btnReSendMarkSend_Click writes its own.
''' </summary>
Partial Public Class frmEmailMarkUnmarkNet

    Private Sub frmEmailMarkUnmarkNet_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            UltraGrid1.UpdateData()
            If dsEmailMarkUnmark.HasChanges() Then
                Select Case intDatabase
                    Case 1 'BRD
                        daEmailMarkUnmarkBRD.Update(dsEmailMarkUnmark)
                    Case 2 'SQL
                        daEmailMarkUnmark.Update(dsEmailMarkUnmark)
                End Select
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.frmEmailMarkUnmarkNet_FormClosing " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
