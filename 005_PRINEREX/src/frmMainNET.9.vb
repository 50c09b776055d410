' Backs a menu-driven user control. Most menu handlers raise frmMainEvent2 with a fixed upper-case
' command string and leave the work to whatever subscribes, while a few act in place through
' ShowHOME, SHOWRPTS, back2welcome or PopulateAccounts. frmMaingetconnections passes its arguments
' to frmrpts.GetConnections, stores the account name and startup path in class fields, and sets
' the migrate menu item from intDatabase. frmMainKillEverything closes whichever shared
' connections are still open. Every method with a body reports failures through MsgBox with the
' procedure name, error description, number and Err.Erl, which reads the numeric labels placed
' before each statement.
Imports System.IO
Imports System.Drawing.Printing

Imports System.Windows
Imports System.Security.Permissions
Imports Microsoft.SqlServer.Management.Smo
Imports nsoftware.IPWorks
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports DevComponents.DotNetBar
Imports Infragistics.Win

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Forwards all six arguments unchanged to frmrpts.GetConnections before touching any state
    ''' here. If that call throws, straccountnamelabel and strapppath keep their previous values and
    ''' the Catch shows the error. Otherwise it stores the account name and Application.StartupPath
    ''' in fields for other members of the class to read.
    ''' </summary>
    Public Sub frmMaingetconnections(ByVal straccountnamevb6 As String, ByVal strvb6directory As String, ByVal stracctsbrdpath As String, ByVal intvb6brbaf As Integer, ByVal bolvb6achorpospay As Boolean, ByVal intvb6timeout As Integer)
6274:   Try

6276:       frmrpts.GetConnections(straccountnamevb6, strvb6directory, stracctsbrdpath, intvb6brbaf, bolvb6achorpospay, intvb6timeout)

6278:       straccountnamelabel = straccountnamevb6

6280:       strapppath = Application.StartupPath

6282:       Select Case intDatabase
                ' intDatabase is read as it stands when this runs. Value 1 takes no action, and
                ' values other than 1 or 2 match no case, so in both situations the migrate item
                ' keeps whatever Enabled state it already had.
                Case 1
6284:
                ' Only value 2 disables the migrate menu item. Nothing in this method re-enables
                ' it, so a later call with value 1 leaves it disabled.
                Case 2
6286:               MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
6288:
            End Select

6290:
        Catch ex As Exception
6292:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.frmMaingetconnections " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6294:
        End Try

    End Sub

    Public Sub SwitchingAcctsDisconnectQBO()
6296:   Try
6298:
        Catch ex As Exception
6300:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SwitchingAcctsDisconnectQBO " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6302:
        End Try
    End Sub

    ''' <summary>
    ''' Closes each shared connection only when it is open, since calling Close on an already closed
    ''' ADODB connection raises an error. Three connections are compared with adStateClosed;
    ''' cnnhomebrd, cnnhome and cnnSQL2 use their State directly as a truth value, so any nonzero
    ''' state closes them. All the checks run in sequence inside one Try, so a failure on one Close
    ''' skips every connection after it and only the message is shown.
    ''' </summary>
    Public Sub frmMainKillEverything()
6304:   Try

6306:       If (cnnpopulateaccounts.State <> ADODB.ObjectStateEnum.adStateClosed) Then
6308:           cnnpopulateaccounts.Close()
6310:
            End If
6312:       If cnnAccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then
6314:           cnnAccounts.Close()
6316:
            End If
6318:       If cnnhomebrd.State Then
6320:           cnnhomebrd.Close()
6322:
            End If
6324:       If cnnhome.State Then
6326:           cnnhome.Close()
6328:
            End If
6330:       If cnnSQL2.State Then
6332:           cnnSQL2.Close()
6334:
            End If
6336:       If cnnhomeADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then
6338:           cnnhomeADODB.Close()
6340:
            End If

6342:
        Catch ex As Exception
6344:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.frmMainKillEverything " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6346:
        End Try

    End Sub
#Region "Menu Strip"

#Region "File Menu"


    Private Sub OriginationAccountsMultipleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OriginationAccountsMultipleToolStripMenuItem.Click
    End Sub


    ''' <summary>
    ''' Raises frmMainEvent2 with code 0 and an empty third argument. VB runs subscribed handlers
    ''' synchronously, so they finish before bolisnewaccount is set to True and PopulateAccounts
    ''' reloads from straccountsbrd. Any exception a subscriber throws lands in this Catch and skips
    ''' both later steps.
    ''' </summary>
    Private Sub NewAccountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewAccountToolStripMenuItem.Click
6348:   Try

6350:       RaiseEvent frmMainEvent2(0, "MNUFILENEWACCOUNT", "")
6352:       bolisnewaccount = True
6354:       PopulateAccounts(straccountsbrd)

6356:
        Catch ex As Exception
6358:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.NewAccountToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6360:
        End Try

    End Sub


    ''' <summary>
    ''' Keeps the same order as the new-account handler: the event goes out first, then
    ''' bolisnewaccount is set to True before PopulateAccounts runs with straccountsbrd. This means
    ''' the flag is already in place whenever that call reads it.
    ''' </summary>
    Private Sub OpenSelectAccountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSelectAccountToolStripMenuItem.Click

6362:   Try

6364:       RaiseEvent frmMainEvent2(0, "MNUFILEOPENSELECTACCOUNT", "")
6366:       bolisnewaccount = True

6368:       PopulateAccounts(straccountsbrd)

6370:
        Catch ex As Exception
6372:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.OpenSelectAccountToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6374:
        End Try

    End Sub

    ''' <summary>
    ''' ShowHOME runs only after the subscribers to frmMainEvent2 have handled the general options
    ''' command. If a subscriber throws, ShowHOME is skipped and the error message appears instead.
    ''' </summary>
    Private Sub GeneralToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneralToolStripMenuItem.Click
6376:   Try

6378:       RaiseEvent frmMainEvent2(0, "MNUFILEOPTSGENERAL", "")
6380:       ShowHOME()
6382:
        Catch ex As Exception
6384:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GeneralToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6386:
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the general options handler and differs only in the command
    ''' string sent before ShowHOME.
    ''' </summary>
    Private Sub TransmitToBankToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmitToBankToolStripMenuItem.Click
6388:   Try

6390:       RaiseEvent frmMainEvent2(0, "MNUFILEOPTSTRANSMIT", "")
6392:       ShowHOME()
6394:
        Catch ex As Exception
6396:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TransmitToBankToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6398:
        End Try

    End Sub


    ''' <summary>
    ''' Only raises the event, leaving all maintenance work to the subscriber of frmMainEvent2.
    ''' </summary>
    Private Sub MaintenanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaintenanceToolStripMenuItem.Click
6400:   Try

6402:       RaiseEvent frmMainEvent2(0, "MNUFILEMAINTENANCE", "")
6404:
        Catch ex As Exception
6406:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MaintenanceToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6408:
        End Try

    End Sub

    ''' <summary>
    ''' Raises no event. The report name is written to strrptnamefrmmainNET first, so it is in place
    ''' before SHOWRPTS, which takes no argument, runs.
    ''' </summary>
    Private Sub PeriodsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodsToolStripMenuItem.Click
6410:   Try
6412:       strrptnamefrmmainNET = "PERIODS"

6414:       SHOWRPTS()

6416:
        Catch ex As Exception
6418:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PeriodsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6420:
        End Try

    End Sub


    Private Sub SecurityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecurityToolStripMenuItem.Click
    End Sub


    ''' <summary>
    ''' Acts as a pure event relay: the command string is the only information passed on, with code
    ''' 0 and an empty third argument.
    ''' </summary>
    Private Sub CreditCardSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreditCardSetupToolStripMenuItem.Click
6422:   Try

6424:       RaiseEvent frmMainEvent2(0, "MNUFILECREDITCARDSETUP", "")

6426:
        Catch ex As Exception
6428:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.CreditCardSetupToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6430:
        End Try

    End Sub

    ''' <summary>
    ''' Relays the programs command the same way, passing no account or file detail along with it.
    ''' </summary>
    Private Sub ProgramsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgramsToolStripMenuItem.Click
6432:   Try

6434:       RaiseEvent frmMainEvent2(0, "MNUFILEPROGRAMS", "")

6436:
        Catch ex As Exception
6438:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ProgramsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6440:
        End Try

    End Sub

    ''' <summary>
    ''' Acts locally through back2welcome without raising any event, so subscribers of frmMainEvent2
    ''' are not told of this menu choice.
    ''' </summary>
    Private Sub WelcomeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WelcomeToolStripMenuItem.Click
6442:   Try
6444:       back2welcome()
6446:
        Catch ex As Exception
6448:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.WelcomeToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6450:
        End Try

    End Sub

#Region "Conversion"

    ''' <summary>
    ''' The three conversion handlers share one shape and differ only in the command string. The
    ''' subscriber must tell them apart by that string alone.
    ''' </summary>
    Private Sub BAIFileConversionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAIFileConversionToolStripMenuItem.Click
6452:   Try

6454:       RaiseEvent frmMainEvent2(0, "MNUFILEBAIFILECONVERSION", "")

6456:
        Catch ex As Exception
6458:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BAIFileConversionToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6460:
        End Try

    End Sub


    ''' <summary>
    ''' Sends the ACH conversion command. Because it has no follow-up step, the subscriber's
    ''' handling is the whole effect of this menu item.
    ''' </summary>
    Private Sub ACHFileConversionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACHFileConversionToolStripMenuItem.Click
6462:   Try

6464:       RaiseEvent frmMainEvent2(0, "MNUFILEACHFILECONVERSION", "")

6466:
        Catch ex As Exception
6468:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHFileConversionToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6470:
        End Try

    End Sub

    ''' <summary>
    ''' Sends the EDI conversion command through the same relay, with no local work before or after
    ''' the event.
    ''' </summary>
    Private Sub EDIFileConversionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EDIFileConversionToolStripMenuItem.Click
6472:   Try

6474:       RaiseEvent frmMainEvent2(0, "MNUFILEEDIFILECONVERSION", "")

6476:
        Catch ex As Exception
6478:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EDIFileConversionToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6480:
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Sends one command for both archive and restore. Any choice between the two has to be made by
    ''' the subscriber, since nothing here distinguishes them.
    ''' </summary>
    Private Sub ArchiveRestoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArchiveRestoreToolStripMenuItem.Click
6482:   Try

6484:       RaiseEvent frmMainEvent2(0, "MNUFILEARCHIVERESTORE", "")

6486:
        Catch ex As Exception
6488:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ArchiveRestoreToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6490:
        End Try

    End Sub

#Region "Update"

    ''' <summary>
    ''' Relays the bank codes update command. As with the other relays, an exception from the
    ''' subscriber is caught here and shown with this procedure's name.
    ''' </summary>
    Private Sub PrivateLabelServiceOnlyBankCodesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrivateLabelServiceOnlyBankCodesToolStripMenuItem.Click
6492:   Try

6494:       RaiseEvent frmMainEvent2(0, "MNUFILEUPDATESBANKCODES", "")

6496:
        Catch ex As Exception
6498:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PrivateLabelServiceOnlyBankCodesToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6500:
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Relays the license code command and does nothing locally afterwards.
    ''' </summary>
    Private Sub EnterLicenseCodesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterLicenseCodesToolStripMenuItem.Click
6502:   Try

6504:       RaiseEvent frmMainEvent2(0, "MNUFILEENTERLICENSECODES", "")

6506:
        Catch ex As Exception
6508:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EnterLicenseCodesToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6510:
        End Try
    End Sub

    ''' <summary>
    ''' A ToolStripMenuItem that frmMaingetconnections has disabled for intDatabase value 2 does not
    ''' fire Click, so in that case this handler is not reached from the menu.
    ''' </summary>
    Private Sub MigrateToSQLSQLExpressToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MigrateToSQLSQLExpressToolStripMenuItem.Click
6512:   Try

6514:       RaiseEvent frmMainEvent2(0, "MNUFILEMIGRATETOSQL", "")

6516:
        Catch ex As Exception
6518:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MigrateToSQLSQLExpressToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6520:
        End Try
    End Sub

    ''' <summary>
    ''' Only signals the subscriber. Nothing in this handler closes connections or the control, and
    ''' frmMainKillEverything is not called from here.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
6522:   Try

6524:       RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
6526:
        Catch ex As Exception
6528:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ExitToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6530:
        End Try
    End Sub


    ''' <summary>
    ''' Sends an edit-menu code, MNUEDITACHADDRECORD, through the same frmMainEvent2 channel that
    ''' the file menu items use.
    ''' </summary>
    Private Sub AddRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddRecordsToolStripMenuItem.Click
6532:   Try

6534:       RaiseEvent frmMainEvent2(0, "MNUEDITACHADDRECORD", "")
6536:
        Catch ex As Exception
6538:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AddRecordsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6540:
        End Try
    End Sub


#End Region

#End Region

End Class
