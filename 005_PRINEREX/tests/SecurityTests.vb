''' <summary>Security login, a role permission and the users report; change password.</summary>
Public Class SecurityTests
    Implements IClassFixture(Of SqlFixture)

    ''' <summary>
    ''' Every test in this class writes to the one shared fixture database, so each test that needs
    ''' the admin password or the security flags sets them itself through Arrange.
    ''' </summary>
    Private ReadOnly db As SqlFixture

    Public Sub New(db As SqlFixture)
        Me.db = db
    End Sub

    ''' <summary>
    ''' The admin's password, and account security on or off (tblPersistent2.fldDisableRecordDeletions).
    ''' With security on, the access-control marker fldPers2Text49 is "grandfathered", so the
    ''' security setup asks for the administrator's login.
    ''' </summary>
    Private Sub Arrange(password As String, accountSecurity As Boolean)
        ' Only the row whose fldUser is 'admin' gets the password, and other users keep theirs.
        db.Execute("UPDATE ztblPPSampleData SET fldPassword = @p0 WHERE fldUser = 'admin'", password)
        ' Both columns are written in one statement so they always agree: True gives 1 with the
        ' marker text, and False gives 0 with an empty string.
        db.Execute("UPDATE tblPersistent2 SET fldDisableRecordDeletions = @p0, fldPers2Text49 = @p1", If(accountSecurity, 1, 0), If(accountSecurity, "grandfathered", ""))
    End Sub

    ''' <summary>
    ''' Fills the login form's user and password fields and presses OK; with thenCancel, Cancel is
    ''' also pressed if OK left the form open, as it does after refused credentials.
    ''' </summary>
    Private Shared Sub LogIn(user As String, password As String, Optional thenCancel As Boolean = False)
        Ui.OnShown("frmSecurityLogin", Sub(f)
                                           Member(f, "UsernameTextBox").Text = user
                                           Member(f, "PasswordTextBox").Text = password
                                           Press(Member(f, "OK"))
                                           ' The IsDisposed check means Cancel is pressed only on
                                           ' a form that OK did not already close.
                                           If thenCancel AndAlso Not f.IsDisposed Then Press(Member(f, "Cancel"))
                                       End Sub)
    End Sub

    <Fact>
    Public Sub SecurityLoginOpensSecuritySetupWhereARolePermissionIsSaved()
        ' Security is on with a known admin password, so the login below succeeds.
        Arrange("Ledger7pw", True)
        ' The Admin role's current flag is read first so the test can flip it either way: False
        ' before means the box is set True, and True is expected after the save.
        Dim before = CBool(db.Scalar("SELECT disablefeature5 FROM tblDisableFeature WHERE fldGroupName = 'Admin'"))
        Using p = Host.Start(db)
            LogIn("admin", "Ledger7pw")
            Ui.OnShown("frmSecurity", Sub(f)
                                          Dim tabs = Member(f, "UltraTabControl1")
                                          tabs.SelectedTab = tabs.Tabs("Permissions")
                                          Dim roles = Member(f, "ddroles")
                                          ' Matches "Admin" on either the shown text or the stored
                                          ' value; if several items match, the last one stays
                                          ' selected.
                                          For Each item In roles.Items
                                              If CStr(item.DisplayText) = "Admin" OrElse CStr(item.DataValue) = "Admin" Then roles.SelectedItem = item
                                          Next
                                          ' The final assertion reads disablefeature5, which ties
                                          ' this checkbox to that column for the Admin role.
                                          Member(f, "chkImportTransactions").Checked = Not before
                                          ' Pressing UltraButton4 must write the change, because
                                          ' the last assertion reads it back from
                                          ' tblDisableFeature.
                                          Press(Member(f, "UltraButton4"))
                                          f.Close()
                                      End Sub)
            ' Both form callbacks are set up before this call, in the order the login and security
            ' forms appear.
            Ui.Run(Sub() p.Tool("SecurityAdmin"))
            Ui.AssertNoError()
            ' The global login flag confirms that the login step passed, and not only that the
            ' save happened.
            Assert.True(CBool(GlobalValue("bolPassedLogin")))
            Assert.Equal(Not before, CBool(db.Scalar("SELECT disablefeature5 FROM tblDisableFeature WHERE fldGroupName = 'Admin'")))
        End Using
    End Sub

    <Fact>
    Public Sub SecurityLoginWithAWrongPasswordIsRefused()
        Arrange("Ledger7pw", True)
        Using p = Host.Start(db)
            ' The login form stays open after the refused attempt, so thenCancel closes it and
            ' lets the tool call return.
            LogIn("admin", "wrong", thenCancel:=True)
            Ui.Run(Sub() p.Tool("SecurityAdmin"))
            Ui.AssertNoError()
            ' The message is matched exactly, including its double space.
            Assert.Contains("The credentials entered did not match.  Please try again", Ui.Messages)
            ' The refused login must leave the global flag false.
            Assert.False(CBool(GlobalValue("bolPassedLogin")))
        End Using
    End Sub

    <Fact>
    Public Sub SecurityUsersReportDeletesTheSelectedUser()
        ' A second user 'clerk' in the Admin role gives the delete a row to remove next to admin.
        db.Execute("INSERT INTO ztblPPSampleData (fldUser, fldPassword, fldRole, fldgroup, fldAdministrator) VALUES ('clerk', 'Clerk9pw', 'Admin', 1, 0)")
        Using p = Host.Start(db)
            Ui.Run(Sub()
                       p.RunReport("Security - Users")
                       Host.SelectRows(p.Reports.UltraGrid1, "fldUser", "clerk")
                       Press(Member(p.Reports, "btnDelete"))
                   End Sub)
            Ui.AssertNoError()
            Assert.Equal(0, db.Count("SELECT COUNT(*) FROM ztblPPSampleData WHERE fldUser = 'clerk'"))
            ' The admin row must survive, which shows the delete touched only the selected row.
            Assert.Equal(1, db.Count("SELECT COUNT(*) FROM ztblPPSampleData WHERE fldUser = 'admin'"))
        End Using
    End Sub

    <Fact>
    Public Sub SecurityRolesReportAddsEachNewRoleUnderItsOwnGroupNumber()
        Using p = Host.Start(db)
            Ui.Run(Sub() p.RunReport("Security - Roles"))
            ' Each role gets its own form callback and its own add call, so two new rows are
            ' expected.
            For Each role In {"Tellers", "Auditors"}
                Ui.OnShown("frmAddEditRoles", Sub(f)
                                                  Member(f, "txtRole").Text = role
                                                  Press(Member(f, "cmdSave"))
                                              End Sub)
                ' btnAddNew_Click is invoked by name with a null sender and empty event args, the
                ' way a click would raise it.
                Ui.Run(Sub() Invoke(p.Reports, "btnAddNew_Click", Nothing, EventArgs.Empty))
            Next
            Ui.AssertNoError()
            Assert.Equal(2, db.Count("SELECT COUNT(*) FROM tblDisableFeature WHERE fldGroupName IN ('Tellers', 'Auditors')"))
            ' The row count equals the count of distinct group numbers only if no two roles share
            ' a number; for example, 5 rows need 5 distinct numbers.
            Assert.Equal(db.Count("SELECT COUNT(*) FROM tblDisableFeature"), db.Count("SELECT COUNT(DISTINCT fldGroupNumber) FROM tblDisableFeature"))
        End Using
    End Sub

    ''' <summary>
    ''' The three arguments go to the existing, new and confirmation fields in that order; update is
    ''' pressed and the form is then closed.
    ''' </summary>
    Private Shared Sub ChangePassword(existing As String, newPassword As String, confirm As String)
        Ui.OnShown("frmChangePassword", Sub(f)
                                            Member(f, "txtTSExistingPWD").Text = existing
                                            Member(f, "txtTSPWDConfirm1").Text = newPassword
                                            Member(f, "txtTSPWDConfirm2").Text = confirm
                                            Press(Member(f, "cmdUpdateTSPWD"))
                                            f.Close()
                                        End Sub)
    End Sub

    <Fact>
    Public Sub ChangePasswordStoresTheNewPasswordOfTheLoggedInUser()
        Arrange("Ledger7pw", True)
        Using p = Host.Start(db)
            ' New and confirmation match and are 8 characters long, exactly the minimum that the
            ' next test enforces.
            ChangePassword("Ledger7pw", "Qz7Rv9Km", "Qz7Rv9Km")
            Ui.Run(Sub() p.Tool("ChangeUserPWD"))
            Ui.AssertNoError()
            Assert.Contains("Your Password has been updated.  Please exit and restart the program", Ui.Messages)
            ' The stored value must equal the entered text exactly.
            Assert.Equal("Qz7Rv9Km", CStr(db.Scalar("SELECT fldPassword FROM ztblPPSampleData WHERE fldUser = 'admin'")))
        End Using
    End Sub

    <Fact>
    Public Sub ChangePasswordRefusesAWrongExistingPasswordAndAShortOne()
        Arrange("Ledger7pw", True)
        Using p = Host.Start(db)
            ' The first attempt fails on the existing password; the second passes that check but
            ' fails on length, because "Ab1" has 3 characters, below 8.
            ChangePassword("Wrong7pw", "Qz7Rv9Km", "Qz7Rv9Km")
            Ui.Run(Sub() p.Tool("ChangeUserPWD"))
            ChangePassword("Ledger7pw", "Ab1", "Ab1")
            Ui.Run(Sub() p.Tool("ChangeUserPWD"))
            Ui.AssertNoError()
            Assert.Contains("Login Failed.  The password entered does not match the password for this user", Ui.Messages)
            Assert.Contains("The password must be at least 8 characters long", Ui.Messages)
            ' Neither refused attempt may change the stored password.
            Assert.Equal("Ledger7pw", CStr(db.Scalar("SELECT fldPassword FROM ztblPPSampleData WHERE fldUser = 'admin'")))
        End Using
    End Sub

    <Fact>
    Public Sub ChangePasswordWithoutSecurityEnabledSaysSo()
        ' With security off, the tool only shows a message, so no change-password callback is set
        ' up.
        Arrange("Ledger7pw", False)
        Using p = Host.Start(db)
            Ui.Run(Sub() p.Tool("ChangeUserPWD"))
            Ui.AssertNoError()
            Assert.Contains("You do not have security enabled for this account.", Ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub IntegratedModeGivesTheWindowsUserAnAdminAccountWithoutAKnownPassword()
        ' These tblPersistent2 columns are saved before the integrated-mode setup runs and
        ' restored afterwards; the leading spaces left by Split do not affect the SELECT.
        Dim settings = "fldRequireDesktopLogin, fldDisableRecordDeletions, fldAllowDomainIDandPassword, fldPers2bool26, fldPers2Text49"
        Dim saved = settings.Split(","c).Select(Function(column) db.Scalar("SELECT " & column & " FROM tblPersistent2")).ToArray()
        Using p = Host.Start(db)
            ' frmSecurity is created directly and only the method is called; the form is never
            ' shown.
            Ui.Run(Sub() Call New Global.PRINEREX.frmSecurity().CmdAddCurrentUserAsAdminIntegratedQBO())
            Ui.AssertNoError()
        End Using
        ' The admin row is looked up by the current Windows user name with the Admin role.
        Dim password = CStr(db.Scalar("SELECT fldPassword FROM ztblPPSampleData WHERE fldUser = @p0 AND fldRole = 'Admin'", Environment.UserName))
        ' Cleanup comes before the asserts, so the shared database is restored even when an assert
        ' fails.
        db.Execute("DELETE FROM ztblPPSampleData WHERE fldUser = @p0", Environment.UserName)
        ' The saved values line up with @p0 to @p4 because they were read in the column order of
        ' settings.
        db.Execute("UPDATE tblPersistent2 SET fldRequireDesktopLogin = @p0, fldDisableRecordDeletions = @p1, fldAllowDomainIDandPassword = @p2, fldPers2bool26 = @p3, fldPers2Text49 = @p4", saved)
        Assert.False(String.IsNullOrEmpty(password))
        ' The new password must be neither empty nor the literal word "password".
        Assert.NotEqual("password", password)
    End Sub
End Class
