' Applies the security level picked in the form's option buttons, and records when other security
' checkboxes change. The click handler writes three flags to tblpersistent2 through the OleDb
' command when intDatabase is 1, or the SqlClient command when it is 2. It then sets form-level
' booleans, makes sure a "Users" group exists in tbldisablefeature, and may add an Admin row to
' ztblppSampleData. For the prompt levels with at most one user, it opens frmUser2 modally for a
' password and writes the edited DataSet back. The checkbox handlers only raise
' bolSecurityOptionChanged.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports nsoftware.IPWorks
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports Infragistics.Win.SupportDialogs.FileDialog
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
#End Region

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The steps run in a fixed order: write the flags, report success, ensure the Users group,
    ''' then seed or edit users. After the database branch, tab visibility follows the chosen level.
    ''' None hides Users, Roles and Permissions. Account Prompt and Windows Auth show only Users.
    ''' Both UAC levels show all three tabs. The frmSecurity event with "REFRESHP2" is raised last,
    ''' and only when no step threw. When intDatabase is neither 1 nor 2, no database work is done,
    ''' but the tabs and the event still run.
    ''' </summary>
    Private Sub cmdEnableSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnableSecurity.Click
3212:
        ' Any exception jumps to the Catch, and the remaining steps are skipped. Statements
        ' already executed stay applied, because no transaction wraps them. The message shows
        ' Err.Description, Err.Number and Err.Erl, which reports the nearest numeric label before
        ' the failing statement.
        Try
3214:
3216:
3218:       Select Case intDatabase
                ' The cnnhomebrd path writes the flags as True/False literals. None clears all
                ' three flags. Account Prompt sets only fldDisableRecordDeletions. Windows Auth
                ' adds fldAllowDomainIDandPassword. UAC Prompt adds fldRequireDesktopLogin
                ' instead. UAC Windows Auth sets all three. The Users group check runs here for
                ' every level, including none. bolNoUsersGroup turns True when a group named
                ' "Users" is found, and a group is added only when none is. The new number is
                ' MAX(fldgroupnumber) + 1, so a highest number of 4 gives 5. An empty
                ' tbldisablefeature makes MAX return NULL, which is taken as 0.
                Case 1
3220:               cmdturnonsecurityBRD.Connection = cnnhomebrd
3222:               If rdNoSecurity.Checked = True Then
3224:                   cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldDisableRecordDeletions = False, fldAllowDomainIDandPassword = False "
3226:                   bolUsingWindowsAuth = False
3228:                   bolUsingAccountSecurity = False
3230:                   bolUsingUACSecurity = False
3232:                   bolEnabledSomeLevelofSecurity = False
3234:
                    ElseIf rdAccountPrompt.Checked = True Then
3236:                   cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldDisableRecordDeletions = True, fldAllowDomainIDandPassword = False "
3238:                   bolUsingWindowsAuth = False
                        ' Each branch keeps the booleans in step with the columns it writes.
                        ' bolUsingUACSecurity follows fldRequireDesktopLogin, bolUsingWindowsAuth
                        ' follows fldAllowDomainIDandPassword, and bolEnabledSomeLevelofSecurity
                        ' follows fldDisableRecordDeletions.
                        bolUsingUACSecurity = False
3240:                   bolEnabledSomeLevelofSecurity = True
3242:
                    ElseIf rdWindowsAuth.Checked = True Then
3244:                   cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldDisableRecordDeletions = True, fldAllowDomainIDandPassword = True "
3246:                   bolUsingWindowsAuth = True
                        ' This level differs from Account Prompt only in
                        ' fldAllowDomainIDandPassword and bolUsingWindowsAuth. Further down, it
                        ' and UAC Windows Auth are the levels that seed a row for the signed-in
                        ' Windows user when none exists.
                        bolUsingUACSecurity = False
3248:                   bolEnabledSomeLevelofSecurity = True
3250:
                    ElseIf rdUACPrompt.Checked = True Then
3252:                   cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = True, fldDisableRecordDeletions = True, fldAllowDomainIDandPassword = False"
3254:                   bolUsingWindowsAuth = False
3256:                   bolUsingUACSecurity = True
3258:                   bolEnabledSomeLevelofSecurity = True
3260:
                    ElseIf rdUACWindowsAuth.Checked = True Then
3262:                   cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = True, fldDisableRecordDeletions = True, fldAllowDomainIDandPassword = True"
3264:                   bolUsingWindowsAuth = True
3266:                   bolUsingUACSecurity = True
3268:                   bolEnabledSomeLevelofSecurity = True
3270:
                    End If
3272:               cmdturnonsecurityBRD.ExecuteNonQuery()
3274:               MessageBox.Show("Update successful", "Security Option Updated")
3276:               bolUpdateSecurityonAccount = False
3278:               cmdturnonsecurityBRD.CommandText = "Select fldgroupname, fldgroupnumber from tblDisableFeature"
3280:               daCheckForUsersRoleBRD.SelectCommand = cmdturnonsecurityBRD
3282:               daCheckForUsersRoleBRD.Fill(dsCheckForUsersRole)
3284:               Dim rowcheck As DataRow
3286:               Dim bolNoUsersGroup As Boolean = False
3288:               For Each rowcheck In dsCheckForUsersRole.Tables(0).Rows
3290:
3292:                   Dim S As String = rowcheck.Item("fldgroupname").ToString
3294:                   If S = "Users" Then
3296:                       bolNoUsersGroup = True
3298:
                        End If
3300:
                    Next
3302:               If bolNoUsersGroup = True Then
3304:
                    Else
3306:
                        'Create usersID
3308:                   cmdGetGroupNumberBRD.Connection = cnnhomebrd
3310:                   cmdGetGroupNumberBRD.CommandText = "Select Max(fldgroupnumber) from tbldisablefeature"
                        ' Fill adds rows to whatever dsCheckForUsersRole already holds, since the
                        ' DataSet is not recreated in this method. A "Users" row loaded by an
                        ' earlier click therefore still counts in the search above. The maximum is
                        ' read on cnnhomebrd, the same connection that receives the insert.
                        Dim objMaxGroup As Object = cmdGetGroupNumberBRD.ExecuteScalar
3312:                   Dim lngGroupNumber As Long = If(IsDBNull(objMaxGroup), 0, CLng(objMaxGroup))
3314:                   cmdturnonsecurityBRD.CommandText = "Insert into tbldisablefeature (fldgroupname, fldgroupnumber) VALUES ('Users', " & lngGroupNumber + 1 & ")"
3316:                   cmdturnonsecurityBRD.ExecuteNonQuery()
3318:
                    End If

                    ' change Admin User to security user if needed
3320:               If rdUACWindowsAuth.Checked = True Or rdWindowsAuth.Checked = True Then
3322:                   cmdturnonsecurityBRD.CommandText = "Select * from ztblppSampleData where fldUser = '" & Environment.UserName.Replace("'", "''") & "'"
3324:                   If cmdturnonsecurityBRD.ExecuteScalar Is Nothing Then
                            ' ExecuteScalar returns Nothing only when the select finds no row for
                            ' Environment.UserName, so an existing entry is never duplicated.
                            ' Quotes are doubled in both the lookup and the insert, so a name like
                            ' O'Neil becomes O''Neil in the SQL text. The password is a new Guid
                            ' in "N" format, 32 hex digits without hyphens, so nobody knows it.
                            ' The row gets role "Admin" and group "1".
                            Dim AdminUser As String
3326:                       AdminUser = Environment.UserName
3328:                       cmdturnonsecurityBRD.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup) VALUES ('" & AdminUser.Replace("'", "''") & "', '" & Guid.NewGuid().ToString("N") & "', '" & "Admin" & "', '" & "1" & "')"
3330:                       cmdturnonsecurityBRD.ExecuteNonQuery()
3332:
                        End If
3334:
                    End If
3336:               If rdAccountPrompt.Checked = True Or rdUACPrompt.Checked = True Then
                        ' add value into Users table
3338:                   cmdturnonsecurityBRD.CommandText = "Select count(fldUser) from ztblppsampledata"
3340:                   intusercheck = cmdturnonsecurityBRD.ExecuteScalar
3342:                   If intusercheck <= 1 Then
                            ' change Admin User to pass over security user if needed
3344:                       Dim strpwd1 As String = ""
                            ' count(fldUser) skips rows whose fldUser is NULL. With 0 or 1 counted
                            ' users, a row for the current user is inserted with an empty
                            ' password. Spaces are stripped here, unlike the Windows-auth insert,
                            ' so "Jane Doe" is stored as "JaneDoe". The message text shows the
                            ' stripped name.
                            Dim AdminUser As String
3346:                       AdminUser = Environment.UserName
3348:                       AdminUser = AdminUser.Replace(" ", "")
3350:                       cmdturnonsecurityBRD.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup) VALUES ('" & AdminUser.Replace("'", "''") & "', '" & strpwd1 & "', '" & "Admin" & "', '" & "1" & "')"
3352:                       cmdturnonsecurityBRD.ExecuteNonQuery()
3354:                       MessageBox.Show("The user ‘" & AdminUser & "’ was created." & vbCrLf & vbCrLf & "Please enter a password on the following screen.", "Create a new password")
3356:                       UltraTabControl1.Tabs.Item("Users").Visible = True
3358:                       UltraTabControl1.SelectedTab = UltraTabControl1.Tabs.Item("Users")
3360:                       bolUserfromNETSecurity = True
3362:                       bolNetUserEdit = True
3364:
                            'get last security id users
3366:                       cmdGetGroupNumberBRD2.Connection = cnnhomebrd
3368:                       cmdGetGroupNumberBRD2.CommandText = "Select Max(usernumber) from ztblPPSampleData"
3370:                       Dim lngValue As Long = cmdGetGroupNumberBRD2.ExecuteScalar
3372:                       lngUserSourceSeq = lngValue
3374:                       Select Case intDatabase
                                ' The insert just above means ztblPPSampleData has at least one
                                ' row, so Max(usernumber) is not NULL here. If rows hold
                                ' usernumber 1 and 2, lngUserSourceSeq becomes 2 and only that row
                                ' is loaded into a fresh dsSecurityUsers. The command builder
                                ' derives the write commands from this select, so the later Update
                                ' can save edits to that row.
                                Case 1
3376:                               cmdSecurityBRD.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq & ""
3378:                               dsSecurityUsers = New DataSet
3380:                               daSecurityBRD.Fill(dsSecurityUsers)
3382:                               cmdbuildersecuritybrd = New OleDbCommandBuilder(daSecurityBRD)
3384:
                                ' Same single-row load for the SqlClient adapter, with a
                                ' SqlCommandBuilder bound to daSecurity so the matching Update can
                                ' write back.
                                Case 2
3386:                               cmdSecurity.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq & ""
3388:                               dsSecurityUsers = New DataSet
3390:                               daSecurity.Fill(dsSecurityUsers)
3392:                               cmdbuildersecurity = New SqlCommandBuilder(daSecurity)
3394:
                            End Select
                            ' ShowDialog blocks until frmUser2 closes, so
                            ' bolForceUserToEnterPassword, bolUserfromNETSecurity and
                            ' bolNetUserEdit are True for the whole time the dialog is open. They
                            ' are cleared only after the adapter Update has run.
                            bolForceUserToEnterPassword = True
3396:                       frmUser2.ShowDialog()
3398:                       bolForceUserToEnterPassword = False
3400:                       Select Case intDatabase
                                ' Update sends only rows the dialog changed in dsSecurityUsers.
                                ' When nothing was edited, no statement reaches the database.
                                ' PopulateUsers runs after this write.
                                Case 1
3402:                               daSecurityBRD.Update(dsSecurityUsers)
3404:
                                ' SqlClient counterpart of the write-back, using the commands
                                ' generated by cmdbuildersecurity.
                                Case 2
3406:                               daSecurity.Update(dsSecurityUsers)
3408:
                            End Select
3410:                       bolNetUserEdit = False
3412:                       bolUserfromNETSecurity = False
3414:                       PopulateUsers()
3416:
                        Else
3418:
                            ' This branch runs when more than one user is already counted. The
                            ' option button names are stored as strings so they can be compared
                            ' with strSecurityonLoad. For example, if the form loaded as
                            ' "rdWindowsAuth" and the current choice differs, the Users tab is
                            ' shown and selected with a reminder to set a password. With no
                            ' change, nothing happens.
                            Dim CurSecur As String
3420:                       If rdNoSecurity.Checked = True Then
3422:                           CurSecur = "rdNoSecurity"
3424:
                            End If
3426:                       If rdAccountPrompt.Checked = True Then
3428:                           CurSecur = "rdAccountPrompt"
3430:
                            End If
3432:                       If rdWindowsAuth.Checked = True Then
3434:                           CurSecur = "rdWindowsAuth"
3436:
                            End If
3438:                       If rdUACPrompt.Checked = True Then
3440:                           CurSecur = "rdUACPrompt"
3442:
                            End If
3444:                       If rdUACWindowsAuth.Checked = True Then
3446:                           CurSecur = "rdUACWindowsAuth"
3448:
                            End If
3450:                       If CurSecur = strSecurityonLoad Then
                                'Do nothing
3452:
                            Else
3454:                           If strSecurityonLoad = "rdWindowsAuth" Or strSecurityonLoad = "rdUACWindowsAuth" Then
3456:                               UltraTabControl1.Tabs.Item("Users").Visible = True
3458:                               UltraTabControl1.SelectedTab = UltraTabControl1.Tabs.Item("Users")
3460:                               MessageBox.Show("Enter your password so that you don't get locked out.")
3462:
                                End If
3464:
                            End If
3466:
                        End If
3468:
                    End If
3470:
                ' SqlClient path on cnnhome. It writes 0 and 1 where the OleDb path writes False
                ' and True. Unlike that path, it runs the Users group check only when some
                ' security level is chosen. It nests the Windows-auth seeding inside that check,
                ' and the seeded rows also set fldAdministrator to 1.
                Case 2
3472:               cmdturnonsecurity.Connection = cnnhome
3474:               If rdNoSecurity.Checked = True Then
3476:                   cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 0, fldDisableRecordDeletions = 0, fldAllowDomainIDandPassword = 0 "
                        ' The no-security branch clears both mode booleans and
                        ' bolEnabledSomeLevelofSecurity, the same mapping the OleDb branch uses
                        ' for these three.
                        bolUsingWindowsAuth = False
                        bolUsingUACSecurity = False
3478:                   bolEnabledSomeLevelofSecurity = False
3480:
                    ElseIf rdAccountPrompt.Checked = True Then
3482:                   cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 0, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 0 "
3484:                   bolUsingWindowsAuth = False
                        ' Account Prompt keeps desktop login and domain credentials off, but turns
                        ' on fldDisableRecordDeletions through the value 1.
                        bolUsingUACSecurity = False
3486:                   bolEnabledSomeLevelofSecurity = True
3488:
                    ElseIf rdWindowsAuth.Checked = True Then
3490:                   cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 0, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 1 "
3492:                   bolUsingWindowsAuth = True
                        ' Only fldAllowDomainIDandPassword separates this level from Account
                        ' Prompt, mirrored by bolUsingWindowsAuth.
                        bolUsingUACSecurity = False
3494:                   bolEnabledSomeLevelofSecurity = True
3496:
                    ElseIf rdUACPrompt.Checked = True Then
3498:                   cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 1, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 0"
3500:                   bolUsingWindowsAuth = False
3502:                   bolUsingUACSecurity = True
3504:                   bolEnabledSomeLevelofSecurity = True
3506:
                    ElseIf rdUACWindowsAuth.Checked = True Then
3508:                   cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 1, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 1"
3510:                   bolUsingWindowsAuth = True
3512:                   bolUsingUACSecurity = True
3514:                   bolEnabledSomeLevelofSecurity = True
3516:
                    End If
3518:               cmdturnonsecurity.ExecuteNonQuery()
3520:               MessageBox.Show("Update successful", "Security Option Updated")
3522:               bolUpdateSecurityonAccount = False
3524:               If rdUACWindowsAuth.Checked = True Or rdWindowsAuth.Checked = True Or rdAccountPrompt.Checked = True Or rdUACPrompt.Checked = True Then
3526:                   cmdturnonsecurity.CommandText = "SELECT fldgroupname, fldgroupnumber FROM tblDisableFeature"
3528:                   daCheckForUsersRole.SelectCommand = cmdturnonsecurity
3530:                   daCheckForUsersRole.Fill(dsCheckForUsersRole)
3532:                   Dim rowcheck As DataRow
3534:                   Dim bolNoUsersGroup As Boolean = False
3536:                   For Each rowcheck In dsCheckForUsersRole.Tables(0).Rows
3538:
3540:                       Dim S As String = rowcheck.Item("fldGroupName")
3542:                       If S = "Users" Then
3544:                           bolNoUsersGroup = True
3546:
                            End If
3548:
                        Next
3550:                   If bolNoUsersGroup = True Then
3552:
                        Else
3554:
                            'Create usersID
3556:                       cmdGetGroupNumber.CommandText = "Select Max(fldgroupnumber) from tbldisablefeature"
3558:                       cmdGetGroupNumber.Connection = cnnhome
                            ' fldGroupName is converted straight to String in the loop above. A
                            ' NULL group name therefore raises an exception, which the Catch
                            ' reports, whereas the OleDb path uses ToString and gets an empty
                            ' string. When the table is empty, the DBNull maximum becomes 0, so
                            ' 'Users' is inserted with group number 1.
                            Dim objMaxGroup As Object = cmdGetGroupNumber.ExecuteScalar
3560:                       Dim lngGroupNumber As Long = If(IsDBNull(objMaxGroup), 0, CLng(objMaxGroup))
3562:                       cmdturnonsecurity.CommandText = "Insert into tbldisablefeature (fldgroupname, fldgroupnumber) VALUES ('Users'," & lngGroupNumber + 1 & ")"
3564:                       cmdturnonsecurity.ExecuteNonQuery()
3566:
                        End If

                        ' change Admin User to security user if needed
3568:                   If rdUACWindowsAuth.Checked = True Or rdWindowsAuth.Checked = True Then
3570:                       cmdturnonsecurity.CommandText = "Select * from ztblppSampleData where fldUser = '" & Environment.UserName.Replace("'", "''") & "'"
3572:                       If cmdturnonsecurity.ExecuteScalar Is Nothing Then
                                ' As in the OleDb path, the row gets an unknown Guid password,
                                ' role "Admin" and group "1". Here fldAdministrator is also set to
                                ' the numeric 1.
                                Dim AdminUser As String
3574:                           AdminUser = Environment.UserName
3576:                           cmdturnonsecurity.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup, fldAdministrator) VALUES ('" & AdminUser.Replace("'", "''") & "', '" & Guid.NewGuid().ToString("N") & "', '" & "Admin" & "', '" & "1" & "', 1)"
3578:                           cmdturnonsecurity.ExecuteNonQuery()
3580:
                            End If
3582:
                        End If
3584:
                    End If
3586:               If rdAccountPrompt.Checked = True Or rdUACPrompt.Checked = True Then
                        ' add value into Users table
3588:                   cmdturnonsecurity.CommandText = "Select count(fldUser) from ztblppsampledata"
3590:                   intusercheck = cmdturnonsecurity.ExecuteScalar
3592:                   If intusercheck <= 1 Then
                            ' change Admin User to pass over security user if needed
3594:                       Dim strpwd1 As String = ""
                            ' This check sits outside the group-check If. Both prompt levels also
                            ' pass that If, so the Users group already exists before this seeding.
                            ' Spaces are stripped and the password is empty, as in the OleDb path,
                            ' and fldAdministrator is set to 1.
                            Dim AdminUser As String
3596:                       AdminUser = Environment.UserName
3598:                       AdminUser = AdminUser.Replace(" ", "")
3600:                       cmdturnonsecurity.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup, fldAdministrator) VALUES ('" & AdminUser.Replace("'", "''") & "', '" & strpwd1 & "', '" & "Admin" & "', '" & "1" & "', 1)"
3602:                       cmdturnonsecurity.ExecuteNonQuery()
3604:                       MessageBox.Show("The user ‘" & AdminUser & "’ was created." & vbCrLf & vbCrLf & "Please enter a password on the following screen.", "Create a new password")
3606:                       UltraTabControl1.Tabs.Item("Users").Visible = True
3608:                       UltraTabControl1.SelectedTab = UltraTabControl1.Tabs.Item("Users")
3610:                       bolUserfromNETSecurity = True
3612:                       bolNetUserEdit = True
3614:
                            'get last security id users
3616:                       cmdGetGroupNumber2.CommandText = "Select Max(usernumber) from ztblPPSampleData"
3618:                       cmdGetGroupNumber2.Connection = cnnhome
3620:                       Dim lngValue As Long = cmdGetGroupNumber2.ExecuteScalar
3622:                       lngUserSourceSeq = lngValue
3624:                       Select Case intDatabase
                                ' Loads only the newest row by Max(usernumber) and builds write
                                ' commands so the dialog's edits can be saved.
                                Case 1
3626:                               cmdSecurityBRD.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq & ""
3628:                               dsSecurityUsers = New DataSet
3630:                               daSecurityBRD.Fill(dsSecurityUsers)
3632:                               cmdbuildersecuritybrd = New OleDbCommandBuilder(daSecurityBRD)
3634:
                                ' The SqlClient adapter is refilled into a new DataSet, which
                                ' drops any rows from an earlier load.
                                Case 2
3636:                               cmdSecurity.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq & ""
3638:                               dsSecurityUsers = New DataSet
3640:                               daSecurity.Fill(dsSecurityUsers)
3642:                               cmdbuildersecurity = New SqlCommandBuilder(daSecurity)
3644:
                            End Select
                            ' The flags stay raised only while the modal dialog is open, and are
                            ' reset right after it closes.
                            bolForceUserToEnterPassword = True
3646:                       frmUser2.ShowDialog()
3648:                       bolForceUserToEnterPassword = False
3650:                       Select Case intDatabase
                                ' Saves the dialog's edits through the OleDb builder's commands.
                                Case 1
3652:                               daSecurityBRD.Update(dsSecurityUsers)
3654:
                                ' Saves the dialog's edits through the SqlClient builder's
                                ' commands, before PopulateUsers runs.
                                Case 2
3656:                               daSecurity.Update(dsSecurityUsers)
3658:
                            End Select
3660:                       bolNetUserEdit = False
3662:                       bolUserfromNETSecurity = False
3664:                       PopulateUsers()
3666:
                        Else
3668:
                            ' Same comparison as the OleDb path. When the current level differs
                            ' from strSecurityonLoad, and the load-time level used Windows
                            ' credentials, the Users tab opens with a password reminder.
                            Dim CurSecur As String
3670:                       If rdNoSecurity.Checked = True Then
3672:                           CurSecur = "rdNoSecurity"
3674:
                            End If
3676:                       If rdAccountPrompt.Checked = True Then
3678:                           CurSecur = "rdAccountPrompt"
3680:
                            End If
3682:                       If rdWindowsAuth.Checked = True Then
3684:                           CurSecur = "rdWindowsAuth"
3686:
                            End If
3688:                       If rdUACPrompt.Checked = True Then
3690:                           CurSecur = "rdUACPrompt"
3692:
                            End If
3694:                       If rdUACWindowsAuth.Checked = True Then
3696:                           CurSecur = "rdUACWindowsAuth"
3698:
                            End If
3700:                       If CurSecur = strSecurityonLoad Then
                                'Do nothing
3702:
                            Else
3704:                           If strSecurityonLoad = "rdWindowsAuth" Or strSecurityonLoad = "rdUACWindowsAuth" Then
3706:                               UltraTabControl1.Tabs.Item("Users").Visible = True
3708:                               UltraTabControl1.SelectedTab = UltraTabControl1.Tabs.Item("Users")
3710:                               MessageBox.Show("Enter your password so that you don't get locked out.")
3712:
                                End If
3714:
                            End If
3716:
                        End If
3718:
                    End If
3720:
            End Select
3722:       If rdNoSecurity.Checked = True Then
3724:           UltraTabControl1.Tabs.Item("Users").Visible = False
3726:           UltraTabControl1.Tabs.Item("Roles").Visible = False
3728:           UltraTabControl1.Tabs.Item("Permissions").Visible = False
3730:
            ElseIf rdAccountPrompt.Checked = True Then
3732:           UltraTabControl1.Tabs.Item("Users").Visible = True
3734:           UltraTabControl1.Tabs.Item("Roles").Visible = False
3736:           UltraTabControl1.Tabs.Item("Permissions").Visible = False
3738:
            ElseIf rdWindowsAuth.Checked = True Then
3740:           UltraTabControl1.Tabs.Item("Users").Visible = True
3742:           UltraTabControl1.Tabs.Item("Roles").Visible = False
3744:           UltraTabControl1.Tabs.Item("Permissions").Visible = False
3746:
            ElseIf rdUACPrompt.Checked = True Then
3748:           UltraTabControl1.Tabs.Item("Users").Visible = True
3750:           UltraTabControl1.Tabs.Item("Roles").Visible = True
3752:           UltraTabControl1.Tabs.Item("Permissions").Visible = True
3754:
            ElseIf rdUACWindowsAuth.Checked = True Then
3756:           UltraTabControl1.Tabs.Item("Users").Visible = True
3758:           UltraTabControl1.Tabs.Item("Roles").Visible = True
3760:           UltraTabControl1.Tabs.Item("Permissions").Visible = True
3762:
            End If
3764:       RaiseEvent frmSecurity(0, "REFRESHP2", "")
3766:
        Catch ex As Exception
3768:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.cmdEnableSecurity_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
3770:
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on every change of Checked, including changes made by code, so the flag
    ''' is raised either way. Nothing here clears it again.
    ''' </summary>
    Private Sub chkManMatching_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManMatching.CheckedChanged
3772:
        ' Setting a Boolean seldom fails, but the handler keeps the same error message format as
        ' the rest of the form.
        Try
3774:       bolSecurityOptionChanged = True
3776:
        Catch ex As Exception
3778:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkManMatching_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
3780:
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as chkManMatching: any change marks the security options as changed, and the
    ''' flag is never reset here.
    ''' </summary>
    Private Sub chkForceOutofBalance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForceOutofBalance.CheckedChanged
3782:
        ' Errors are reported through the shared global error strings with this procedure's name.
        Try
3784:       bolSecurityOptionChanged = True
3786:
        Catch ex As Exception
3788:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkForceOutofBalance_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
3790:
        End Try
    End Sub

End Class
