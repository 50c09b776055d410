' Loads the dashboard by calling UpdateDashboard, which closes the form's recordset if open; any
' exception appears in a message box.
Imports ADODB


Public Class frmDashboard

    ''' <summary>
    ''' Held at form level so each UpdateDashboard call sees the same recordset.
    ''' </summary>
    Dim rsttblMasterBoth As ADODB.Recordset = New ADODB.Recordset

    Private Sub frmDashboard_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

10:
        Try
12:
            Call UpdateDashboard()
14:

        Catch ex As Exception
16:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmDashboard_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
18:

        End Try

    End Sub

    Public Sub UpdateDashboard()

20:
        Try
22:
            ' ADO raises an error when closing an already closed recordset, so the state is
            ' checked first.
            If rsttblMasterBoth.State <> ObjectStateEnum.adStateClosed Then
24:
                rsttblMasterBoth.Close()
26:
            End If
28:

        Catch ex As Exception
30:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmDashboard_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
32:

        End Try

    End Sub


End Class
