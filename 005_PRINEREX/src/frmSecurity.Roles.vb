' Manages roles and users on the security form: choosing a role, adding or renaming one, and
' loading the role and user lists into two grids. Each data step branches on intDatabase, where 1
' takes the OleDb path marked access and 2 takes the SqlClient path; any other value skips the
' step. PopulateRoles fills dsSecurityRoles through daSecurityBRD or daSecurity and attaches a
' command builder, and the add and rename handlers later write through those same adapters.
' PopulateUsers reassigns the same commands, adapters and builders to the users query, so the role
' handlers depend on PopulateRoles having set them most recently. Shared flags carry state between
' steps: bolSecurityOptionChanged marks unsaved permission edits, and bolUpdateExistingUsersRole
' holds the rename prompt's answer until the user rows are updated.
Imports Microsoft.InteropFormTools
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports nsoftware.IPWorksZip
Imports System.Data.OleDb
Imports System.Data.SqlClient


Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs when a different role is picked. Unsaved permission edits are offered for saving before
    ''' the features for the new role are loaded. Any exception is reported in a message box built
    ''' from Err, so the handler never throws.
    ''' </summary>
    Private Sub ddroles_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddroles.SelectionChanged
        Dim intAnswer As DialogResult


        Dim strfilename As String

1162:
        Try
1164:


            ' On OK this calls UltraButton4_Click with the same sender and args. On either answer
            ' the flag is cleared, so the pending edits are not raised again for the next role.
            If bolSecurityOptionChanged = True Then

1166:

                dlgPermissionChangeCheck = MessageBox.Show("You have updated a permission setting without saving the changes.  Would you like to save the changes now?  Press OK to Save, and Cancel to disregard changes", "Save Changes?", MessageBoxButtons.OKCancel)

1168:

                If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then


1170:

                    UltraButton4_Click(sender, e)

1172:

                    bolSecurityOptionChanged = False

1174:


                Else

1176:

                    bolSecurityOptionChanged = False

1178:

                End If

1180:

            End If

1182:

            UltraTabControl2.Visible = True

1184:

            ' Runs only after the unsaved-edit check, so the feature data for the new role
            ' replaces the old data only once the user has answered the prompt.
            PopulateFeaturesDS()

1186:

        Catch ex As Exception
1188:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.ddroles_SelectionChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1190:

        End Try

    End Sub
    ''' <summary>
    ''' Repeats the unsaved-edit prompt from the SelectionChanged handler but does not reload
    ''' features. If both events fire for one change, whichever runs first clears
    ''' bolSecurityOptionChanged, so the second finds the flag False and does not prompt again.
    ''' </summary>
    Private Sub ddroles_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddroles.ValueChanged
        Dim intAnswer As DialogResult


        Dim strfilename As String

1192:
        Try
1194:


            If bolSecurityOptionChanged = True Then

1196:

                dlgPermissionChangeCheck = MessageBox.Show("You have updated a permission setting without saving the changes.  Would you like to save the changes now?  Press OK to Save, and Cancel to disregard changes", "Save Changes?", MessageBoxButtons.OKCancel)

1198:

                If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then


1200:

                    UltraButton4_Click(sender, e)

1202:

                    bolSecurityOptionChanged = False

1204:


                Else

1206:

                    bolSecurityOptionChanged = False

1208:

                End If

1210:

            End If

1212:

            UltraTabControl2.Visible = True

1214:


        Catch ex As Exception
1216:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.ddroles_ValueChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1218:

        End Try

    End Sub


    ''' <summary>
    ''' Adds a role through the frmRole2 dialog, writes pending role rows back with the adapter,
    ''' then reloads the roles grid.
    ''' </summary>
    Private Sub UltraButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRole.Click


        Dim cmd As OleDbCommand
        Dim cnn1 As OleDbConnection
1220:
        Try
1222:
            ' bolRolefromNETSecurity is True only while the modal dialog is open. ShowDialog
            ' blocks until that dialog closes, and the flag is reset straight afterwards.
            bolRolefromNETSecurity = True

1224:

            frmRole2.ShowDialog()
            bolRolefromNETSecurity = False

1226:

            ' Update sends the added, changed and deleted rows of dsSecurityRoles through the
            ' commands that the builder made in PopulateRoles. If intDatabase is neither 1 nor 2,
            ' nothing is written.
            Select Case intDatabase
                Case 1 'access
1228:

                    daSecurityBRD.Update(dsSecurityRoles)

1230:

                Case 2 'sql


1232:

                    daSecurity.Update(dsSecurityRoles)

1234:


            End Select

1236:

            ' PopulateRoles replaces dsSecurityRoles with a new DataSet and rebinds UltraGrid1, so
            ' the grid shows the rows exactly as they now stand in the table.
            PopulateRoles()

1238:
            UltraGrid1.Refresh()

1240:

        Catch ex As Exception
1242:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.UltraButton1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1244:

        End Try

    End Sub


    ''' <summary>
    ''' Renames the one selected role. It can also rename that role on every user row that carries
    ''' the old name, after asking the user.
    ''' </summary>
    Private Sub UltraButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRenameRole.Click


        Dim cmd As OleDbCommand
        Dim cnn1 As OleDbConnection

        Dim strtext, strsourcename As String
        Dim intsourceseq As Integer

1246:
        Try
1248:

1250:


1252:

1254:

            ' The grid uses RowSelect click action, so a click selects the whole row. Exactly one
            ' selected row is needed, because the rest of the method reads Selected.Rows(0).
            If UltraGrid1.Selected.Rows.Count = 0 Then

1256:

                MessageBox.Show("Please select a Role to edit", "Select a row")

1258:

                Exit Sub

            ElseIf UltraGrid1.Selected.Rows.Count > 1 Then

1262:

                MessageBox.Show("Please only select one role to edit", "Select one row")

1264:

                Exit Sub

            End If


1268:

            ' The check matches the exact text "Admin", and that row can never be renamed here.
            If UltraGrid1.Selected.Rows(0).Cells("fldgroupname").Value = "Admin" Then

1270:


                MessageBox.Show("The Admin Role cannot be edited.")

1272:

                Exit Sub

            End If

1276:

            strsourcename = UltraGrid1.Selected.Rows(0).Cells("fldgroupname").Value

1278:

            ' InputBox returns an empty string both on Cancel and on a blank entry, so either one
            ' ends the rename with no change.
            strtext = InputBox("Enter the Role Name", "Role Name", UltraGrid1.Selected.Rows(0).Cells("fldgroupname").Value)

            If strtext = "" Then
                Exit Sub
            End If


1280:

1282:
            ' The new name is compared with every role row, including the row being renamed.
            ' Keeping the same name, for example renaming "Clerk" to "Clerk", therefore gets the
            ' duplicate message and stops.
            For Each ROW As DataRow In dsSecurityRoles.Tables(0).Rows
1284:
                If strtext = ROW("fldgroupname") Then
1286:
                    MessageBox.Show("You have entered a Role name that already exists.  Please try again.", "Duplicate Role Name")

1288:
                    Exit Sub
                Else
1292:

                End If

1294:

            Next

1296:

            ' Loads the user rows whose fldrole equals the old name into a new
            ' dsCheckRoleNameChange. OleDb binds the ? marker by position, and SQL binds @oldrole
            ' by name.
            Select Case intDatabase
                Case 1 'access
1298:
                    cmdCheckRoleNameChangeBRD.Connection = cnnhomebrd

1300:


                    cmdCheckRoleNameChangeBRD.CommandText = "Select * from ztblppSampleData where fldrole = ?"
                    cmdCheckRoleNameChangeBRD.Parameters.Clear()
                    cmdCheckRoleNameChangeBRD.Parameters.AddWithValue("?", strsourcename)

1302:

                    daCheckRoleNameChangeBRD.SelectCommand = cmdCheckRoleNameChangeBRD


1304:

                    dsCheckRoleNameChange = New DataSet

1306:
                    daCheckRoleNameChangeBRD.Fill(dsCheckRoleNameChange)

1308:
                    cmdbuildercheckrolenamebrd = New OleDbCommandBuilder(daCheckRoleNameChangeBRD)

1310:


                Case 2 'sql


1312:
                    cmdCheckRoleNameChange.Connection = cnnhome

1314:

                    cmdCheckRoleNameChange.CommandText = "Select * from ztblppSampleData where fldrole = @oldrole"
                    cmdCheckRoleNameChange.Parameters.Clear()
                    cmdCheckRoleNameChange.Parameters.AddWithValue("@oldrole", strsourcename)

1316:

                    daCheckRoleNameChange.SelectCommand = cmdCheckRoleNameChange

1318:

                    dsCheckRoleNameChange = New DataSet

1320:

                    daCheckRoleNameChange.Fill(dsCheckRoleNameChange)

1322:
                    cmdbuildercheckrolename = New SqlCommandBuilder(daCheckRoleNameChange)

1324:


            End Select

1326:

            ' The query already filters on the old name, so the first returned row triggers the
            ' prompt and Exit For stops after one answer. With no user rows,
            ' bolUpdateExistingUsersRole is not set in this loop.
            For Each drCheckRole In dsCheckRoleNameChange.Tables(0).Rows

1328:

                If drCheckRole("fldrole") = strsourcename Then

1330:

                    Dim dlgUsersAlreadyAttached As DialogResult

1332:


                    dlgUsersAlreadyAttached = MessageBox.Show("There is at least one user assigned to this role.  Do you wish to have the system update their role to the new name?  Press OK to update the Role Name for each user or Press Cancel to Cancel", "Existing User within Role", MessageBoxButtons.OKCancel)

1334:
                    If dlgUsersAlreadyAttached = Windows.Forms.DialogResult.OK Then

1336:
                        bolUpdateExistingUsersRole = True


1338:

                        Exit For

                    Else

1342:
                        bolUpdateExistingUsersRole = False

1344:

                        Exit For

                    End If

                End If

1350:

            Next

1352:

            intsourceseq = UltraGrid1.Selected.Rows(0).Cells("sourceseq").Value

1354:

            ' Writes the new name into the selected grid cell. UpdateData then commits the pending
            ' grid edit to the bound DataSet row, so the Update call below sees the change.
            UltraGrid1.Selected.Rows(0).Cells("fldgroupname").Value = strtext


1356:

            UltraGrid1.UpdateData()


1358:

            Select Case intDatabase
                Case 1 'access

1360:

                    daSecurityBRD.Update(dsSecurityRoles)

1362:

                    ' The user rows are updated only after the role row has been saved, and only
                    ' when the prompt was answered OK.
                    If bolUpdateExistingUsersRole = True Then

1364:

                        ' OleDb parameters are positional, so the new name must be added before
                        ' the old name to match the SET and WHERE markers. The command keeps the
                        ' connection assigned before the check query ran.
                        cmdCheckRoleNameChangeBRD.CommandText = "Update ztblppsampledata set fldrole = ? WHERE fldrole = ?"
                        cmdCheckRoleNameChangeBRD.Parameters.Clear()
                        cmdCheckRoleNameChangeBRD.Parameters.AddWithValue("?", strtext)
                        cmdCheckRoleNameChangeBRD.Parameters.AddWithValue("?", strsourcename)

1366:

                        cmdCheckRoleNameChangeBRD.ExecuteNonQuery()

1368:

                        ' The flag is reset so that a later rename with no matching users does not
                        ' reuse this answer.
                        bolUpdateExistingUsersRole = False

1370:

                    Else
1372:
                    End If


1374:

                Case 2 'sql

1376:

                    daSecurity.Update(dsSecurityRoles)


1378:

                    If bolUpdateExistingUsersRole = True Then

1380:

                        ' SQL parameters are bound by name, so the order in which @newrole and
                        ' @oldrole are added does not decide which value goes where.
                        cmdCheckRoleNameChange.CommandText = "Update ztblppsampledata set fldrole = @newrole WHERE fldrole = @oldrole"
                        cmdCheckRoleNameChange.Parameters.Clear()
                        cmdCheckRoleNameChange.Parameters.AddWithValue("@newrole", strtext)
                        cmdCheckRoleNameChange.Parameters.AddWithValue("@oldrole", strsourcename)

1382:


                        cmdCheckRoleNameChange.ExecuteNonQuery()

1384:

                        bolUpdateExistingUsersRole = False

1386:

                    Else
1388:
                    End If
1390:


            End Select

1392:

        Catch ex As Exception
1394:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.UltraButton2_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1396:

        End Try

    End Sub


    ''' <summary>
    ''' Reloads every row of tblDisableFeature into a new dsSecurityRoles, binds it to UltraGrid1
    ''' and sets the grid layout. The add and rename handlers call it or depend on the adapter state
    ''' it leaves.
    ''' </summary>
    Sub PopulateRoles()

        Dim cmd As OleDbCommand
        Dim cnn As OleDbConnection

1398:
        Try
1400:

1402:


            ' A new DataSet is created on each call, so rows from an earlier load are discarded
            ' and never merged.
            dsSecurityRoles = New DataSet


1404:

            Select Case intDatabase
                Case 1 'access

1406:
                    cmdSecurityBRD.Connection = cnnhomebrd

1408:
                    cmdSecurityBRD.CommandText = "SELECT tblDisableFeature.sourceseq, tblDisableFeature.fldGroupName, tblDisableFeature.fldGroupNumber FROM tblDisableFeature"

1410:

                    daSecurityBRD.SelectCommand = cmdSecurityBRD

1412:

                    daSecurityBRD.Fill(dsSecurityRoles)

1414:
                    ' The command builder derives the insert, update and delete commands from this
                    ' select. The Update calls in the add and rename handlers rely on this builder
                    ' still being attached to the adapter.
                    cmdbuildersecuritybrd = New OleDbCommandBuilder(daSecurityBRD)

1416:

                Case 2 'sql


1418:

                    cmdSecurity.Connection = cnnhome

1420:
                    cmdSecurity.CommandText = "SELECT tblDisableFeature.sourceseq, tblDisableFeature.fldGroupName, tblDisableFeature.fldGroupNumber FROM tblDisableFeature"

1422:
                    daSecurity.SelectCommand = cmdSecurity


1424:
                    daSecurity.Fill(dsSecurityRoles)

1426:
                    cmdbuildersecurity = New SqlCommandBuilder(daSecurity)

1428:


            End Select

1430:

            UltraGrid1.DataSource = dsSecurityRoles

1432:

            intgridsecuritylayout = 1

            With UltraGrid1

1434:
                Dim intColumnWidth As Integer
                ' The Role column takes the grid width minus 50. For example, a grid 400 pixels
                ' wide gives a 350-pixel Role column.
                intColumnWidth = UltraGrid1.Width - 50

1436:

                ' sourceseq and fldgroupnumber stay in the DataSet for the rename handler and the
                ' adapter. They are hidden and kept out of the column chooser, so only the role
                ' name shows.
                .DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True

1438:

                .DisplayLayout.Bands(0).Columns("sourceseq").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True

1440:

                .DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False

1442:
                .DisplayLayout.GroupByBox.Hidden = True

1444:

                UltraGrid1.DisplayLayout.Bands(0).Columns("fldGroupName").Header.Caption = "Role"

1446:

                UltraGrid1.DisplayLayout.Bands(0).Columns("fldGroupName").Width = intColumnWidth

1448:

                UltraGrid1.DisplayLayout.Bands(0).Columns("fldgroupnumber").Hidden = True

1450:

                UltraGrid1.DisplayLayout.Bands(0).Columns("fldgroupnumber").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True

1452:

                .DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

1454:

                .DisplayLayout.Override.ActiveRowAppearance.Reset()

1456:

                ' The grid is read-only to the user. Role names change only through the rename
                ' handler, which sets the cell value in code.
                .DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False

1458:

                Me.UltraGrid1.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect

            End With

1460:
        Catch ex As Exception
1462:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.PopulateRoles " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1464:

        End Try

    End Sub

    ''' <summary>
    ''' Loads the users table into a new dsSecurityUsers, binds it to UltraGrid2, and sizes or hides
    ''' columns according to registration and license settings.
    ''' </summary>
    Sub PopulateUsers()

        Dim cmd As OleDbCommand
        Dim cnn As OleDbConnection

1466:
        Try
1468:

1470:
            Select Case intDatabase
                Case 1 'access

1472:

                    ' This reuses the role adapters and commands and gives them a new builder, so
                    ' they stay pointed at the users query until PopulateRoles runs again.
                    cmdSecurityBRD.Connection = cnnhomebrd

1474:
                    cmdSecurityBRD.CommandText = "SELECT ztblPPSampleData.UserNumber, ztblPPSampleData.fldUser, ztblPPSampleData.fldPassword, ztblPPSampleData.fldAdministrator, ztblPPSampleData.fldGroup, ztblPPSampleData.fldRole, ztblPPSampleData.fldEmailAddress, ztblPPSampleData.fldFirst, ztblPPSampleData.fldLast FROM ztblPPSampleData"

1476:

                    daSecurityBRD.SelectCommand = cmdSecurityBRD
1478:
                    dsSecurityUsers = New DataSet

1480:
                    daSecurityBRD.Fill(dsSecurityUsers)

1482:
                    cmdbuildersecuritybrd = New OleDbCommandBuilder(daSecurityBRD)

1484:
                Case 2 'sql

1486:
                    cmdSecurity.Connection = cnnhome


1488:
                    cmdSecurity.CommandText = "SELECT ztblPPSampleData.UserNumber, ztblPPSampleData.fldUser, ztblPPSampleData.fldPassword, ztblPPSampleData.fldAdministrator, ztblPPSampleData.fldGroup, ztblPPSampleData.fldRole, ztblPPSampleData.fldEmailAddress, ztblPPSampleData.fldFirst, ztblPPSampleData.fldLast FROM ztblPPSampleData"

1490:
                    daSecurity.SelectCommand = cmdSecurity
1492:
                    dsSecurityUsers = New DataSet

1494:
                    daSecurity.Fill(dsSecurityUsers)

1496:
                    cmdbuildersecurity = New SqlCommandBuilder(daSecurity)

1498:
            End Select

1500:

            UltraGrid2.DataSource = dsSecurityUsers


            With UltraGrid2

1502:
                Dim intColumnWidth As Integer

                intColumnWidth = UltraGrid2.Width


1504:
                .DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False

1506:
                .DisplayLayout.GroupByBox.Hidden = True

1508:
                ' The number, password, email, group and administrator columns stay in the bound
                ' data but are hidden from view.
                .DisplayLayout.Bands(0).Columns("UserNumber").Hidden = True

1510:
                .DisplayLayout.Bands(0).Columns("fldPassword").Hidden = True

1512:
                .DisplayLayout.Bands(0).Columns("fldemailaddress").Hidden = True

1514:
                .DisplayLayout.Bands(0).Columns("fldGroup").Hidden = True

1516:

                .DisplayLayout.Bands(0).Columns("fldAdministrator").Hidden = True

1518:

                .DisplayLayout.Bands(0).Columns("flduser").Header.Caption = "Login"

1520:
                .DisplayLayout.Bands(0).Columns("fldFirst").Header.Caption = "First Name"

1522:
                .DisplayLayout.Bands(0).Columns("fldLast").Header.Caption = "Last Name"

1524:

                .DisplayLayout.Bands(0).Columns("fldrole").Header.Caption = "Assigned Role"

1526:

                .DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

1528:
                .DisplayLayout.Override.ActiveRowAppearance.Reset()

1530:
                .DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False

1532:

                Me.UltraGrid2.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect

1534:


                ' When registered, widths depend on intSystemBRBAFSetting. A value of 1 gives 100
                ' pixels each for Login and Role. A value of 2 checks the ACH or BPP license
                ' count. Any other value leaves both widths unchanged. When not registered, both
                ' columns are set to 100.
                If bolisregistered = True Then


1536:


                    Select Case intSystemBRBAFSetting
                        Case 1

1538:


                            .DisplayLayout.Bands(0).Columns("flduser").Width = 100

1540:

                            .DisplayLayout.Bands(0).Columns("fldRole").Width = 100

1542:

                        Case 2

1544:


                            ' Worked case: with transmitting True and intACHlicense 2, the check
                            ' for 3 fails, so Role is hidden and Login widens to 150. With
                            ' intACHlicense 3, both columns are set to 100.
                            If bolTransmittingwithACHorPosPay = True Then

1546:

                                If intACHlicense >= 3 Then
1548:


                                    .DisplayLayout.Bands(0).Columns("flduser").Width = 100

1550:

                                    .DisplayLayout.Bands(0).Columns("fldRole").Width = 100

1552:

                                Else
1554:


                                    .DisplayLayout.Bands(0).Columns("fldRole").Hidden = True

1556:

                                    .DisplayLayout.Bands(0).Columns("flduser").Width = 150

1558:
                                End If

1560:

                            Else

1562:

                                ' Without ACH or Positive Pay transmitting, the threshold is
                                ' intBPPlicense of 2 or more. Below that, the Role column is
                                ' hidden and Login widens to 150.
                                If intBPPlicense >= 2 Then

1564:
                                    .DisplayLayout.Bands(0).Columns("flduser").Width = 100

1566:

                                    .DisplayLayout.Bands(0).Columns("fldRole").Width = 100


1568:

                                Else


1570:
                                    .DisplayLayout.Bands(0).Columns("fldRole").Hidden = True

1572:

                                    .DisplayLayout.Bands(0).Columns("flduser").Width = 150

1574:

                                End If


1576:

                            End If

1578:

                    End Select

1580:

                Else

1582:

                    .DisplayLayout.Bands(0).Columns("flduser").Width = 100

1584:

                    .DisplayLayout.Bands(0).Columns("fldRole").Width = 100

1586:

                End If


1588:

                ' The first and last name widths are set after the branches, so they are 100 on
                ' every path.
                .DisplayLayout.Bands(0).Columns("fldFirst").Width = 100


1590:
                .DisplayLayout.Bands(0).Columns("fldLast").Width = 100


            End With

1592:
        Catch ex As Exception
1594:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.PopulateUsers " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1596:

        End Try

    End Sub

End Class
