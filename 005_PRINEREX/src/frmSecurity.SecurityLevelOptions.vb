Imports PRINEREX.Module1

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declares a callback signature that takes an Integer and two Strings, all passed ByVal, so a
    ''' handler that reassigns its parameters does not change the caller's variables.
    ''' </summary>
    Public Delegate Sub frmSecurityeventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    ''' <summary>
    ''' A check box change only marks the options as changed. Nothing is stored here, and the flag
    ''' is not cleared when the box is set back.
    ''' </summary>
    Private Sub chkRunReconWizard_CheckedChanged(sender As Object, e As EventArgs) Handles chkRunReconWizard.CheckedChanged
3792:   Try
3794:       bolSecurityOptionChanged = True
3796:       Exit Sub
        Catch ex As Exception
3798:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkRunReconWizard_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3800:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same marking pattern as the reconciliation wizard box. Every option box shares
    ''' bolSecurityOptionChanged, so the flag records only that some option changed, not which one.
    ''' The single assignment is wrapped in Try. In the Catch, VB fills the Err object from the
    ''' caught exception, and Err.Erl returns the last numeric label passed. A failure in the
    ''' assignment here would report 3804, which lets the message box point to the failing step.
    ''' </summary>
    Private Sub chkUnmarkReconciled_CheckedChanged(sender As Object, e As EventArgs) Handles chkUnmarkReconciled.CheckedChanged
3802:   Try
3804:       bolSecurityOptionChanged = True
3806:       Exit Sub
        Catch ex As Exception
3808:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkUnmarkReconciled_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3810:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The Handles clause, not the method name, binds this to chkAlterRounding. Renaming the method
    ''' changes nothing but the procedure name shown in the error text.
    ''' </summary>
    Private Sub UltraCheckEditor2_CheckedChanged(sender As Object, e As EventArgs) Handles chkAlterRounding.CheckedChanged
3812:   Try
3814:       bolSecurityOptionChanged = True
3816:       Exit Sub
        Catch ex As Exception
3818:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.UltraCheckEditor2_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3820:       Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as for the one being set. It also
    ''' fires when Checked is assigned from code, so filling these buttons from stored settings
    ''' raises the flag too.
    ''' </summary>
    Private Sub rdNoSecurity_CheckedChanged(sender As Object, e As EventArgs) Handles rdNoSecurity.CheckedChanged
3822:   Try
3824:       bolUpdateSecurityonAccount = True
3826:       Exit Sub
        Catch ex As Exception
3828:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.rdNoSecurity_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3830:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets bolUpdateSecurityonAccount, a flag kept apart from bolSecurityOptionChanged, so
    ''' authentication choices are tracked separately from the check-box options. Both the cleared
    ''' button and the newly set button raise CheckedChanged. One switch between two buttons in the
    ''' same container therefore runs two handlers, and each assigns True to the same flag. The
    ''' result is the same as a single run, because no handler writes False.
    ''' </summary>
    Private Sub rdAccountPrompt_CheckedChanged(sender As Object, e As EventArgs) Handles rdAccountPrompt.CheckedChanged
3832:   Try
3834:       bolUpdateSecurityonAccount = True
3836:       Exit Sub
        Catch ex As Exception
3838:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.rdAccountPrompt_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3840:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the same flag for integrated authentication. The user can reach this handler directly
    ''' on the button or indirectly through picAuthenticationIntegrated_Click, which only sets
    ''' Checked.
    ''' </summary>
    Private Sub rdWindowsAuth_CheckedChanged(sender As Object, e As EventArgs) Handles rdWindowsAuth.CheckedChanged
3842:   Try
3844:       bolUpdateSecurityonAccount = True
3846:       Exit Sub
        Catch ex As Exception
3848:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.rdWindowsAuth_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3850:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The separation buttons set bolUpdateSecurityonAccount, the same flag as the authentication
    ''' buttons. Code that reads the flag cannot tell which of the two groups changed, only that at
    ''' least one did.
    ''' </summary>
    Private Sub rdUACPrompt_CheckedChanged(sender As Object, e As EventArgs) Handles rdUACPrompt.CheckedChanged
3852:   Try
3854:       bolUpdateSecurityonAccount = True
3856:       Exit Sub
        Catch ex As Exception
3858:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.rdUACPrompt_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3860:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Can be reached from the button itself or through picSegregationIntegrated_Click. None of
    ''' these handlers resets the flag, so once any authentication or separation button changes, the
    ''' flag stays True no matter what the user selects afterwards.
    ''' </summary>
    Private Sub rdUACWindowsAuth_CheckedChanged(sender As Object, e As EventArgs) Handles rdUACWindowsAuth.CheckedChanged
3862:   Try
3864:       bolUpdateSecurityonAccount = True
3866:       Exit Sub
        Catch ex As Exception
3868:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.rdUACWindowsAuth_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3870:       Exit Sub
        End Try
    End Sub

    Private Sub UltraGroupBox4_Click(sender As Object, e As EventArgs) Handles UltraGroupBox4.Click

    End Sub

    ''' <summary>
    ''' Clicking the picture selects its radio button, which raises rdAccountPrompt_CheckedChanged
    ''' and sets the flag there. If the button is already checked, no event fires and the flag is
    ''' left as it was.
    ''' </summary>
    Private Sub picAuthenticationPrompt_Click(sender As Object, e As EventArgs) Handles picAuthenticationPrompt.Click
3872:   Try
3874:       rdAccountPrompt.Checked = True
3876:       Exit Sub
        Catch ex As Exception
3878:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.picAuthenticationPrompt_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3880:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the prompt picture. It assigns rdWindowsAuth.Checked instead of setting the flag
    ''' itself, so the flag is set in one place, the button's own CheckedChanged handler. When the
    ''' button is already checked, the assignment changes nothing and no event follows.
    ''' </summary>
    Private Sub picAuthenticationIntegrated_Click(sender As Object, e As EventArgs) Handles picAuthenticationIntegrated.Click
3882:   Try
3884:       rdWindowsAuth.Checked = True
3886:       Exit Sub
        Catch ex As Exception
3888:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.picAuthenticationIntegrated_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3890:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the separation group: the picture only checks rdUACPrompt and relies on its
    ''' CheckedChanged handler to set the flag.
    ''' </summary>
    Private Sub picSegregationPrompt_Click(sender As Object, e As EventArgs) Handles picSegregationPrompt.Click
3892:   Try
3894:       rdUACPrompt.Checked = True
3896:       Exit Sub
        Catch ex As Exception
3898:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.picSegregationPrompt_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3900:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Checks rdUACWindowsAuth and leaves the flag to that button's handler. An exception raised
    ''' inside the nested CheckedChanged handler is caught by that handler's own Try, so the error
    ''' text names rdUACWindowsAuth_CheckedChanged rather than this procedure.
    ''' </summary>
    Private Sub picSegregationIntegrated_Click(sender As Object, e As EventArgs) Handles picSegregationIntegrated.Click
3902:   Try
3904:       rdUACWindowsAuth.Checked = True
3906:       Exit Sub
        Catch ex As Exception
3908:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.picSegregationIntegrated_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3910:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Passes the help address to Process.Start. On .NET Framework, the shell then opens the
    ''' address in the default browser. If no browser is registered, or the start fails for another
    ''' reason, control goes to the Catch and the user sees the standard error box instead of the
    ''' help page.
    ''' </summary>
    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
3912:   Try
3914:       System.Diagnostics.Process.Start("https://help.example/hc/en-us/articles/360011022733-Users-and-Access-Control")
3916:       Exit Sub
        Catch ex As Exception
3918:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.cmdHelp_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3920:       Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Adds the email setup box to the group of options that share bolSecurityOptionChanged, so an
    ''' email change is recorded the same way as a reconciliation or rounding change. As with the
    ''' other boxes, setting the box back does not clear the flag.
    ''' </summary>
    Private Sub chkEmailSetup_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmailSetup.CheckedChanged
3922:   Try
3924:       bolSecurityOptionChanged = True
3926:       Exit Sub
        Catch ex As Exception
3928:       MsgBox(Module1.strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkEmailSetup_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & Module1.strGlobalErrorStringEnd)
3930:       Exit Sub
        End Try
    End Sub

    Private Sub cmdExportUsersToExcel_Click(sender As Object, e As EventArgs) Handles cmdExportUsersToExcel.Click

    End Sub

    Private Sub UltraGrid2_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid2.InitializeLayout

    End Sub


End Class
