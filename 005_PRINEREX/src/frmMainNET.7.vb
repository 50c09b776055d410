' Routes string commands sent from a transmit screen and from VB6 code to report display, the home
' view, dialogs and helper routines. Report commands store a report name in strrptnamefrmmainNET
' before SHOWRPTS runs, so the name is in place when it does. actionfromvb6 also records a timing
' entry in the shared arrTimer array, indexed by intTimerCounter. Both subs catch every exception
' and show it in a message box, so callers never receive it.
Imports Microsoft.VisualBasic.DateAndTime
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar.Rendering
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid

Imports System.Data.OleDb
Imports System.Data.CData.QuickBooksOnline


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' An action string that matches no Case does nothing and returns quietly.
    ''' </summary>
    Public Sub frmTransmit2calltomain(ByVal strtransmitaction As String)

5532:
        Try

5534:
            Select Case strtransmitaction

                Case "DELETEIMPORT"
5536:
                    ' The name is assigned before SHOWRPTS so it is already set when that call
                    ' runs; ACHUNTRANS and BPPUNTRANS store the action string itself.
                    strrptnamefrmmainNET = "DELETEIMPORT"
5538:
                    SHOWRPTS()
5540:
                Case "ACHUNTRANS"
5542:
                    strrptnamefrmmainNET = strtransmitaction
5544:
                    SHOWRPTS()
5546:
                Case "BPPUNTRANS"
5548:
                    strrptnamefrmmainNET = strtransmitaction
5550:
                    SHOWRPTS()
5552:
                Case "HOME"
5554:
                    ShowHOME()
5556:
            End Select

        Catch ex As Exception
5558:
            ' Err.Erl gives the last numeric label passed before the exception, which is why the
            ' statements carry labels.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.frmTransmit2calltomain " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5560:
        End Try

    End Sub
    Public Sub actionfromvb6(ByVal straction As String)

5562:
        Try
5564:
            ' Converting the time-of-day string back to a Date keeps only the time part.
            tmStartupTimer13 = CDate(DateTime.Now.TimeOfDay.ToString())

5566:
            strTimerString = "Start of frmMainNet.ActionfromVB6 - counter = " & intTimerCounter & " time: " & tmStartupTimer13
5568:
            arrTimer(intTimerCounter) = strTimerString
5570:
            If bolTimerMode = True Then

5572:
                MsgBox(strTimerString)
5574:
            End If
5576:
            ' The counter stops rising at 31. At 30 the entry goes to slot 30 and the counter
            ' becomes 31. After that, each call overwrites slot 31, so arrTimer needs an index 31.
            If intTimerCounter > 30 Then
5578:
            Else
5580:
                intTimerCounter = intTimerCounter + 1
5582:
            End If
5584:
            strTimerString = ""

5586:
            Select Case straction

                Case "QBOE"
5588:
                    ' Default form instances are shown modally and not disposed here, unlike the
                    ' forms created with New below.
                    frmQuickBooksOnline2.ShowDialog()
5590:
                Case "OutlookTransmissionFile"
5592:
                    ByOutlookTransmitFile()
5594:
                Case "OutlookNotify"
5596:
                    ByOutlookNotifyofTransmission()
5598:
                Case "SendEmails"
5600:
                    SendEmails()
5602:
                Case "countries"
5604:
                    Dim frm As New FrmIATCountryCodes
5606:
                    frm.ShowDialog()
                    ' ShowDialog does not dispose a form when it closes, so it is disposed
                    ' explicitly.
                    frm.Dispose()
5608:
                Case "currencies"
5610:
                    Dim frm As New frmIATCurrencyCodes
5612:
                    frm.ShowDialog()
                    frm.Dispose()
5614:
                Case "SHOWOPTIONS"
5616:
                    Dim frmr As New UltraResources7
5618:
                    frmr.ShowDialog()
                    frmr.Dispose()
5620:
                Case "RUN_QB_DESKTOP_ENCRYPTION"
5622:
                    Dim frmr As New UltraResources7
5624:
                    ' Calls the click handler directly, so the encryption step runs without the
                    ' form ever being displayed.
                    frmr.cmd4IxraRaEncrypt_Click("", New System.EventArgs)
                    frmr.Dispose()
5626:
                Case "getconnections"
5628:
                    ' Passes fixed sample arguments, with intcommandtimeout as the last one.
                    frmrpts.GetConnections("Sample", "C:\aaavb\1000\", "C:\aaavb\1000\accounts.brd", 2, True, intcommandtimeout)
5630:
                Case "reports"
5632:
                    ' Unlike the named-report cases, this leaves strrptnamefrmmainNET unchanged,
                    ' so SHOWRPTS runs with whatever name was stored last.
                    SHOWRPTS()
5634:

                Case "Bank Statement Summary"
5636:
                    strrptnamefrmmainNET = "Bank Statement Summary"
5638:
                    SHOWRPTS()
5640:
                Case "GL Statement Summary"
5642:
                    strrptnamefrmmainNET = "GL Statement Summary"
5644:
                    SHOWRPTS()
5646:
                Case "ShowFolderDialogFromVB6"
5648:
                    ShowFolderDialogFromVB6("")
5650:
                Case "SSH_SETUP"

5652:

                    frmSSH2a.ShowDialog()
5654:

                Case "SHOWINVOICING"
5656:
                    frmInternalInvoicing2.ShowDialog()
5658:

                Case "FTP"
5660:

                    frmFTPa.ShowDialog()
5662:

                Case "MigrateToSQL"
5664:
                    StartSQLMigration()
5666:
                Case "RightNetworks"
5668:
                    RightNetworks()
5670:
            End Select


        Catch ex As Exception
5672:
            ' Same error report as above; the caller carries on as if the action had finished.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.actionfromvb6 " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5674:
        End Try


    End Sub



End Class
