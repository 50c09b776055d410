''' <summary>
''' Closing the security window with a protection level chosen but not applied.
''' </summary>
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The level radios set bolUpdateSecurityonAccount; cmdEnableSecurity_Click saves the level and
    ''' clears it. Yes saves now, No closes without saving, Cancel keeps the window open.
    ''' </summary>
    Private Sub frmSecurity_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If bolUpdateSecurityonAccount = False Then Exit Sub
            Select Case MessageBox.Show("The security level was changed but not saved. Save it now?", "Security Level", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    cmdEnableSecurity_Click(sender, e)
                Case DialogResult.Cancel
                    e.Cancel = True
                Case Else
                    bolUpdateSecurityonAccount = False
            End Select
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.frmSecurity_FormClosing " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
