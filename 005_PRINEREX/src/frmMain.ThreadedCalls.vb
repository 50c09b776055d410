Partial Public Class frmMainNET
    Inherits UserControl

#Region "Events"

#End Region

#Region "Methods"


    '###################################################################################################
    Private Sub EditUntransmittedRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditUntransmittedRecordsToolStripMenuItem.Click
6542:   Try
6544:       If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
6546:           strrptnamefrmmainNET = "Untransmitted CTX Records"
6548:       Else
6550:           strrptnamefrmmainNET = "ACHUNTRANS"
6552:       End If
6554:       SHOWRPTS()
6556:   Catch ex As Exception
6558:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EditUntransmittedRecordsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6560:   End Try
    End Sub

    ''' <summary>
    ''' Asks the hosting code to open the add-entry screen. It raises frmMainEvent2 with 0, a
    ''' command key and an empty string, and the listener decides what the key means. RaiseEvent
    ''' with no attached handler does nothing and throws nothing, so the click is then silently
    ''' ignored. Every click handler in this class that raises this event follows the same pattern,
    ''' and the catch block reports any exception through a message box built from the Err object.
    ''' </summary>
    Private Sub AddNewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewToolStripMenuItem.Click
6562:   Try
6564:       RaiseEvent frmMainEvent2(0, "MNUEDITACHADDCEV", "")
6566:   Catch ex As Exception
6568:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AddNewToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6570:   End Try
    End Sub

    ''' <summary>
    ''' Stores "ALLPROFILES" in the shared report-name field and then calls SHOWRPTS, which picks up
    ''' that field. The assignment has to come first; if the order were reversed, the report window
    ''' would open with whatever name an earlier command left behind.
    ''' </summary>
    Private Sub EditListingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditListingToolStripMenuItem.Click
6572:   Try
6574:       strrptnamefrmmainNET = "ALLPROFILES"
6576:       SHOWRPTS()
6578:   Catch ex As Exception
6580:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EditListingToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6582:   End Try
    End Sub

    ''' <summary>
    ''' Uses the same sequence as the listing handler above, but stores "TXPGOVT" in the shared
    ''' field before SHOWRPTS opens the reports window.
    ''' </summary>
    Private Sub EditListingToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles EditListingToolStripMenuItem1.Click
6584:   Try
6586:       strrptnamefrmmainNET = "TXPGOVT"
6588:       SHOWRPTS()
6590:   Catch ex As Exception
6592:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EditListingToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6594:   End Try
    End Sub

    ''' <summary>
    ''' Raises the transaction-import command and then returns to the home view with ShowHOME. Event
    ''' handlers run synchronously, so ShowHOME runs only after the listener's import handling
    ''' returns. If that handling throws, control jumps to the catch block and ShowHOME is skipped,
    ''' leaving the current view in place.
    ''' </summary>
    Private Sub TransactionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransactionsToolStripMenuItem.Click
6596:   Try
6598:       RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONS", "")
6600:       Call ShowHOME()
6602:   Catch ex As Exception
6604:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TransactionsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6606:   End Try
    End Sub

    ''' <summary>
    ''' Follows the same two-step sequence as the plain transaction import, but with the CTX command
    ''' key. The home view is shown only after the listener returns without an exception.
    ''' </summary>
    Private Sub TransactionsCTXEDIToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransactionsCTXEDIToolStripMenuItem.Click
6608:   Try
6610:       RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONSCTX", "")
6612:       Call ShowHOME()
6614:   Catch ex As Exception
6616:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TransactionsCTXEDIToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6618:   End Try
    End Sub

    Private Sub CustomersEmpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomersEmpToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Raises the return-file import command. Unlike the transaction imports, it does not call
    ''' ShowHOME afterwards, so the current view stays as it is once the listener finishes.
    ''' </summary>
    Private Sub ReturnFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReturnFileToolStripMenuItem.Click
6620:   Try
6622:       RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILERETURN", "")
6624:   Catch ex As Exception
6626:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ReturnFileToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6628:   End Try
    End Sub

    ''' <summary>
    ''' Raises the ACH-file import command. No view change follows; whatever screen the listener
    ''' opens or leaves is what the user sees.
    ''' </summary>
    Private Sub ACHFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ACHFileToolStripMenuItem.Click
6630:   Try
6632:       RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")
6634:   Catch ex As Exception
6636:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHFileToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6638:   End Try
    End Sub

    ''' <summary>
    ''' Forwards the period-list import to the hosting code through frmMainEvent2.
    ''' </summary>
    Private Sub PeriodListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PeriodListToolStripMenuItem.Click
6640:   Try
6642:       RaiseEvent frmMainEvent2(0, "MNUIMPORTPERIODLIST", "")
6644:   Catch ex As Exception
6646:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PeriodListToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6648:   End Try
    End Sub

    ''' <summary>
    ''' Forwards the column-mapping template import to the listener, with no follow-up step here.
    ''' </summary>
    Private Sub ColumnMappingTemplateImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnMappingTemplateImportToolStripMenuItem.Click
6650:   Try
6652:       RaiseEvent frmMainEvent2(0, "MNUIMPORTCOLUMNMAPPINGTEMPLATE", "")
6654:   Catch ex As Exception
6656:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ColumnMappingTemplateImportToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6658:   End Try
    End Sub

    Private Sub CustomImportMenuSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomImportMenuSetupToolStripMenuItem.Click

    End Sub

    Private Sub JOHNTESTToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Shows the general reports window with no preset report. When intSystemBRBAFSetting is 1, the
    ''' frmrpts.ddsitelisting control is hidden first. The report name is cleared just before
    ''' SHOWRPTS, so whatever an earlier menu command stored does not preselect anything here.
    ''' </summary>
    Private Sub ReportsToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ReportsToolStripMenuItem1.Click
6660:   Try
6662:       Select Case intSystemBRBAFSetting
                ' Only the value 1 changes anything here; every other value leaves the control's
                ' visibility as it was. Nothing in this handler sets it back to visible, so once
                ' hidden it stays hidden for later opens through this path.
                Case 1
6664:               frmrpts.ddsitelisting.Visible = False
6666:           Case Else
6668:       End Select
            ' Clears any report name left by an earlier menu command so it is not carried into
            ' this SHOWRPTS call.
            strrptnamefrmmainNET = ""
6670:       SHOWRPTS()
6672:   Catch ex As Exception
6674:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ReportsToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6676:   End Try
    End Sub

    ''' <summary>
    ''' Opens the transmit screen through ShowTransmit, unless the CustomCode field of
    ''' rsttblPersistent equals 245. For that value the click does nothing at all, with no message.
    ''' The field is read on every click, so a change to the record takes effect on the next click.
    ''' </summary>
    Private Sub TransmitToBankToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles TransmitToBankToolStripMenuItem1.Click
6678:   Try
6680:       If rsttblPersistent.Fields("CustomCode").Value = 245 Then
6682:       Else
6684:           Call ShowTransmit()
6686:       End If
6688:   Catch ex As Exception
6690:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TransmitToBankToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6692:   End Try
    End Sub

    ''' <summary>
    ''' Chooses between two re-transmit paths based on the PosPayTransmitMethod field. For "FTP", it
    ''' shows the RETRANSMIT report through the shared report-name field and SHOWRPTS. For any other
    ''' value, it tells the user which kind of file is listed, ACH or Positive Pay, according to
    ''' bolTransmittingwithACHorPosPay. It then opens Windows Explorer on the Archive folder beneath
    ''' strdefaultdir. The path is built by plain concatenation, so strdefaultdir must end with a
    ''' separator; for example, "C:\App\" gives "C:\App\Archive\".
    ''' </summary>
    Private Sub ReTransmitAFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReTransmitAFileToolStripMenuItem.Click
6694:   Try
6696:       If rsttblPersistent.Fields("PosPayTransmitMethod").Value = "FTP" Then
6698:           strrptnamefrmmainNET = "RETRANSMIT"
6700:           SHOWRPTS()
6702:       Else
6704:           If bolTransmittingwithACHorPosPay = True Then
6706:               MessageBox.Show("The system will open a new window displaying all ACH files created on this workstation.  You may upload/transmit any of these ACH files to your bank as needed.  Please press ‘Ok’ to continue.", "Re-Transmit ACH File")
6708:           Else
6710:               MessageBox.Show("The system will open a new window displaying all Positive Pay files created on this workstation.  You may upload/transmit any of these Positive Pay files to your bank as needed.  Please press ‘Ok’ to continue.", "Re-Transmit Positive Pay File")
6712:           End If
6714:           Dim si As New System.Diagnostics.ProcessStartInfo("explorer")
6716:           si.Arguments = strdefaultdir & "Archive\"
6718:           System.Diagnostics.Process.Start(si)
6720:       End If
6722:   Catch ex As Exception
6724:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ReTransmitAFileToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6726:   End Try
    End Sub

    ''' <summary>
    ''' Raises the email mark/unmark command for the listener to handle.
    ''' </summary>
    Private Sub MarkUnmarkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkUnmarkToolStripMenuItem.Click
6728:   Try
6730:       RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILMARKUNMARK", "")
6732:   Catch ex As Exception
6734:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MarkUnmarkToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6736:   End Try
    End Sub

    ''' <summary>
    ''' Raises the email send command; all of the sending work happens in whatever handles
    ''' frmMainEvent2.
    ''' </summary>
    Private Sub SendToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToolStripMenuItem.Click
6738:   Try
6740:       RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILSEND", "")
6742:   Catch ex As Exception
6744:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SendToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6746:   End Try
    End Sub

    ''' <summary>
    ''' Raises the email setup command through the same event path.
    ''' </summary>
    Private Sub SetupEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupEmailToolStripMenuItem.Click
6748:   Try
6750:       RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILSETUP", "")
6752:   Catch ex As Exception
6754:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SetupEmailToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6756:   End Try
    End Sub

    ''' <summary>
    ''' Raises the transmit options command for the hosting code to open its options screen.
    ''' </summary>
    Private Sub TransmitOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmitOptionsToolStripMenuItem.Click
6758:   Try
6760:       RaiseEvent frmMainEvent2(0, "MNUTRANSMITOPTIONS", "")
6762:   Catch ex As Exception
6764:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TransmitOptionsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6766:   End Try
    End Sub

    ''' <summary>
    ''' Passes a web address straight to Process.Start, which relies on the shell to open it in the
    ''' user's default handler. If no handler can be launched, the exception lands in the catch
    ''' block and the user sees the standard error box instead of a crash.
    ''' </summary>
    Private Sub HelpTopicsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpTopicsToolStripMenuItem.Click
6768:   Try
6770:       Process.Start("https://help.softwarevendor.example/hc/en-us")
6772:   Catch ex As Exception
6774:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.HelpTopicsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6776:   End Try
    End Sub

    ''' <summary>
    ''' Unlike the help-topics handler, this one names iexplore.exe explicitly as the program and
    ''' passes the address as its argument. It therefore fails, and goes to the catch block, on any
    ''' machine where that executable cannot be started.
    ''' </summary>
    Private Sub UserManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserManualToolStripMenuItem.Click
6778:   Try
6780:       System.Diagnostics.Process.Start("iexplore.exe", "http://www.softwarevendor.example/Support/user-manuals.aspx")
6782:   Catch ex As Exception
6784:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.UserManualToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6786:   End Try
    End Sub

    ''' <summary>
    ''' Raises the license-code entry command and leaves the dialog and its validation to the
    ''' event's listener.
    ''' </summary>
    Private Sub EnterLicenseCodesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterLicenseCodesToolStripMenuItem1.Click
6788:   Try
6790:       RaiseEvent frmMainEvent2(0, "MNUHELPENTERLICENSECODES", "")
6792:   Catch ex As Exception
6794:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EnterLicenseCodesToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
6796:   End Try
    End Sub

#End Region

End Class
