' Handles the main control's menu clicks by turning each one into one of three actions: opening a
' web page in the default browser, showing a report named in the shared field
' strrptnamefrmmainNET, or raising frmMainEvent2 with a fixed command tag for the event's
' subscriber to act on. Only the ordering-information handler makes decisions. It picks a pricing
' page from the intSystemBRBAFSetting mode, the ACH-or-positive-pay flag and the bank code in the
' rsttblSystemPersistent recordset. Every handler wraps its work in Try/Catch and reports failures
' in a message box built from the shared strGlobalErrorString and strGlobalErrorStringEnd texts,
' so no menu exception reaches the caller. The numeric labels between statements give Err.Erl a
' position to report.
Imports System.Net.Mail
Imports DevComponents.DotNetBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win
Imports Infragistics.Shared
Imports System.Runtime.InteropServices
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinExplorerBar
Imports Microsoft.SqlServer.Management.Smo
Imports ADODB

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region " Menu Events "


    ''' <summary>
    ''' Picks a pricing page from the product mode and, for mode 2, from the transmission flag and
    ''' the stored bank code, then hands the address to the shell. Trace: mode 2, flag False,
    ''' recordset open and fldbankcode 875 give the bank-specific page. The same inputs with code 0
    ''' or 12 give the generic positive-pay page.
    ''' </summary>
    Private Sub OrderingInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderingInformationToolStripMenuItem.Click

        ' Every branch of the Select below assigns this, including Case Else and each inner
        ' branch, so it is never unset when Process.Start runs.
        Dim strOrderingInfoURL As String
6798:
        Try
6800:
6802:
            ' Mode 1 goes to the bank reconciliation pricing page. Mode 2 goes on to choose
            ' between ACH and positive pay. Any other value, including 0 or a negative number,
            ' falls to the ACH page.
            Select Case intSystemBRBAFSetting

                Case 1
6804:
                    strOrderingInfoURL = "http://www.vendor.example/Bank-Reconciliation/bank-reconciliation-pricing.aspx"
6806:

                Case 2
6808:
                    ' When this flag is True, the bank code is not read and the recordset is not
                    ' touched.
                    If bolTransmittingwithACHorPosPay Then
6810:
                        strOrderingInfoURL = "http://www.vendor.example/ACH/ACH-pricing.aspx"
6812:
                    Else
6814:
                        ' Reading fields from a closed ADO recordset raises an error. So when
                        ' rsttblSystemPersistent is not open, the generic positive-pay page is
                        ' used without a bank lookup.
                        If Not rsttblSystemPersistent.State = ObjectStateEnum.adStateOpen Then
6816:
                            strOrderingInfoURL = "http://www.vendor.example/Positive-Pay/positive-pay-pricing.aspx"
6818:
                        Else
6820:
                            ' The code goes into the shared field intGFBankCode rather than a
                            ' local, so the value read here stays visible to the rest of the class
                            ' after the click. A Null field makes CInt throw; the Catch below then
                            ' shows the error and no browser opens.
                            intGFBankCode = CInt(rsttblSystemPersistent.Fields("fldbankcode").Value)
6822:
                            ' Only 875 and 877 get a separate page. Code 0 and every other code
                            ' get the same generic positive-pay page.
                            Select Case intGFBankCode
                                Case 0
6824:
                                    strOrderingInfoURL = "http://www.vendor.example/Positive-Pay/positive-pay-pricing.aspx"
6826:
                                ' Both codes share one Case, so any code added to this list is
                                ' routed to the same page.
                                Case 875, 877
6828:
                                    strOrderingInfoURL = "http://vendor.example/zserver87514649352491113.aspx"
6830:
                                Case Else
6832:
                                    strOrderingInfoURL = "http://www.vendor.example/Positive-Pay/positive-pay-pricing.aspx"
6834:
                            End Select
                        End If
6836:
                    End If
6838:

                ' Reached for any mode other than 1 or 2. It opens the same ACH page as the
                ' flag-True path of mode 2.
                Case Else
6840:
                    strOrderingInfoURL = "http://www.vendor.example/ACH/ACH-pricing.aspx"
6842:
            End Select
6844:
            ' Process.Start hands a web address to the shell, which opens it in the default
            ' browser. If the launch fails, the exception is caught below and shown instead.
            Process.Start(strOrderingInfoURL)
6846:

        Catch ex As Exception
6848:
            ' The message joins the shared prefix text, the procedure name written by hand, the
            ' Err description and number, and Err.Erl, followed by the shared closing text.
            ' Err.Erl gives the last numeric label passed before the failure.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.OrderingInformationToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6850:
        End Try

    End Sub

    ''' <summary>
    ''' Opens a fixed license-agreement page and reads no settings or recordset, so the result is
    ''' the same in every mode.
    ''' </summary>
    Private Sub LicenseAgreementEULAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseAgreementEULAToolStripMenuItem.Click

6852:
        Try
6854:
            ' Uses the same shell launch as the ordering page, so a failure to start the browser
            ' is reported through the Catch rather than lost.
            Process.Start("http://www.vendor.example/corporate/EULA.aspx")
6856:

        Catch ex As Exception
6858:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.LicenseAgreementEULAToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6860:
        End Try


    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

6862:
        Try
6864:
            ' The about action is carried out by whatever code handles frmMainEvent2, not here. In
            ' this file the first argument is always 0 and the third always empty; only the middle
            ' tag changes between handlers.
            RaiseEvent frmMainEvent2(0, "MNUHELPABOUT", "")
6866:

        Catch ex As Exception
6868:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AboutToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6870:
        End Try

    End Sub


    Private Sub EditListingToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditListingToolStripMenuItem2.Click

6872:
        Try
6874:
            ' SHOWRPTS takes no parameter, so the report to show is passed through the shared
            ' strrptnamefrmmainNET field. The field must be assigned before the call, and the
            ' value stays there afterwards.
            strrptnamefrmmainNET = "MULTORIGACCTS"
6876:

            ' Any exception thrown inside SHOWRPTS is caught by this handler's Catch and reported
            ' under this procedure's name.
            SHOWRPTS()
6878:

        Catch ex As Exception
6880:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.EditListingToolStripMenuItem2_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6882:
        End Try

    End Sub

    Private Sub AddNewToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem1.Click

6884:
        Try
6886:
            ' The add-new action is not carried out in this class. The MNUEDITTXPADDNEW tag tells
            ' the event's subscriber which command was chosen.
            RaiseEvent frmMainEvent2(0, "MNUEDITTXPADDNEW", "")
6888:

        Catch ex As Exception
6890:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AddNewToolStripMenuItem1_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6892:
        End Try


    End Sub

    Private Sub AddNewToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem2.Click

6894:
        Try
6896:
            ' Differs from AddNewToolStripMenuItem1 only in the tag it sends, so the two menu
            ' entries reach the same event with different commands.
            RaiseEvent frmMainEvent2(0, "MNUEDITMULTORIGACCTADDNEW", "")
6898:

        Catch ex As Exception
6900:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AddNewToolStripMenuItem2_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6902:
        End Try

    End Sub


    Private Sub ManualMatchingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualMatchingToolStripMenuItem.Click

6904:
        Try
6906:
            ' Writes True into the shared bolUseBankRecNET field, so other code in the class that
            ' reads the field after this click sees True.
            bolUseBankRecNET = True
6908:
            If Not bolUseBankRecNET Then
6910:
                RaiseEvent frmMainEvent2(0, "MNUMATCHINGMANUALMATCHING", "")
6912:
            Else
6914:
                ' Opens manual matching directly through ShowBankRecManualMatching rather than
                ' through the frmMainEvent2 event.
                ShowBankRecManualMatching()
6916:
            End If
6918:

        Catch ex As Exception
6920:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ManualMatchingToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6922:
        End Try

    End Sub

    Private Sub SystemMatchingAutomaticTransactionMatchingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemMatchingAutomaticTransactionMatchingToolStripMenuItem.Click

6924:
        Try
6926:
            ' System matching is requested with the MNUMATCHINGSYSTEMMATCHING tag. RaiseEvent runs
            ' the subscribers before it returns, but this handler checks no result from them.
            RaiseEvent frmMainEvent2(0, "MNUMATCHINGSYSTEMMATCHING", "")
6928:

        Catch ex As Exception
6930:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SystemMatchingAutomaticTransactionMatchingToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6932:
        End Try

    End Sub

    Private Sub MatchHistoricalRecordsToTheReserveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchHistoricalRecordsToTheReserveToolStripMenuItem.Click

6934:
        Try
6936:
            ' An exception thrown by a subscriber while it handles MNUMATCHINGHISTORICAL comes
            ' back through RaiseEvent and is shown by this handler's Catch.
            RaiseEvent frmMainEvent2(0, "MNUMATCHINGHISTORICAL", "")
6938:

        Catch ex As Exception
6940:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.MatchHistoricalRecordsToTheReserveToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6942:
        End Try

    End Sub

    Private Sub UnmatchRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnmatchRecordsToolStripMenuItem.Click

6944:
        Try
6946:
            ' Uses the same report path as the MULTORIGACCTS listing; only the UNMATCHRECS name
            ' placed in the shared field differs.
            strrptnamefrmmainNET = "UNMATCHRECS"
6948:
            ' SHOWRPTS reads the report name from the field set on the line above, so these two
            ' steps must stay in this order.
            SHOWRPTS()
6950:

        Catch ex As Exception
6952:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.UnmatchRecordsToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6954:
        End Try

    End Sub

    Private Sub SiteSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SiteSetupToolStripMenuItem.Click

6956:
        Try
6958:
            ' Site setup is left to the event's subscriber, which receives the MNUSITESSITESETUP
            ' tag.
            RaiseEvent frmMainEvent2(0, "MNUSITESSITESETUP", "")
6960:

        Catch ex As Exception
6962:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SiteSetupToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6964:
        End Try
    End Sub
#End Region


#Region " CIM Selection Events "
    ''' <summary>
    ''' The ten handlers in this region share one pattern. Each raises frmMainEvent2 with the tag
    ''' CIMSelection followed by its own number, 1 to 10, so the subscriber can tell from the tag
    ''' alone which entry was clicked.
    ''' </summary>
    Private Sub Selection1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection1ToolStripMenuItem.Click
6966:
        Try
6968:
            RaiseEvent frmMainEvent2(0, "CIMSelection1", "")
6970:

        Catch ex As Exception
6972:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection1ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6974:
        End Try
    End Sub

    ''' <summary>
    ''' Works like Selection1. A click sends CIMSelection2, and any exception from the subscriber is
    ''' reported under this procedure's name.
    ''' </summary>
    Private Sub Selection2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection2ToolStripMenuItem.Click
6976:
        Try
6978:
            RaiseEvent frmMainEvent2(0, "CIMSelection2", "")
6980:

        Catch ex As Exception
6982:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection2ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6984:
        End Try
    End Sub

    Private Sub Selection3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection3ToolStripMenuItem.Click
6986:
        Try
6988:
            RaiseEvent frmMainEvent2(0, "CIMSelection3", "")
6990:

        Catch ex As Exception
6992:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection3ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
6994:
        End Try
    End Sub

    Private Sub Selection4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection4ToolStripMenuItem.Click
6996:
        Try
6998:
            ' The Handles clause and this tag are written separately in each handler, so
            ' renumbering a menu item means changing both.
            RaiseEvent frmMainEvent2(0, "CIMSelection4", "")
7000:

        Catch ex As Exception
7002:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection4ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
7004:
        End Try
    End Sub

    Private Sub Selection5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection5ToolStripMenuItem.Click
7006:
        Try
7008:
            RaiseEvent frmMainEvent2(0, "CIMSelection5", "")
7010:

        Catch ex As Exception
7012:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection5ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
7014:
        End Try
    End Sub

    Private Sub Selection6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection6ToolStripMenuItem.Click
7016:
        Try
7018:
            ' The tag text is the only thing that tells this click apart from the other nine
            ' selections; everything else the event carries is the same.
            RaiseEvent frmMainEvent2(0, "CIMSelection6", "")
7020:

        Catch ex As Exception
7022:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection6ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
7024:
        End Try
    End Sub

    Private Sub Selection7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection7ToolStripMenuItem.Click
7026:
        Try
7028:
            RaiseEvent frmMainEvent2(0, "CIMSelection7", "")
7030:

        Catch ex As Exception
7032:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection7ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
7034:
        End Try
    End Sub


    ''' <summary>
    ''' Like the other selection handlers, this one reads and writes no shared field. In this class
    ''' a click has no effect beyond the raised event.
    ''' </summary>
    Private Sub Selection8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection8ToolStripMenuItem.Click
7036:
        Try
7038:
            RaiseEvent frmMainEvent2(0, "CIMSelection8", "")
7040:

        Catch ex As Exception
7042:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection8ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
7044:
        End Try
    End Sub

    Private Sub Selection9ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection9ToolStripMenuItem.Click
7046:
        Try
7048:
            RaiseEvent frmMainEvent2(0, "CIMSelection9", "")
7050:

        Catch ex As Exception
7052:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection9ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
7054:
        End Try
    End Sub


    Private Sub Selection10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection10ToolStripMenuItem.Click
7056:
        Try
7058:
            ' CIMSelection10 is the highest tag sent from this group. Each menu entry is bound to
            ' its own handler through Handles, so another entry would need a handler of its own.
            RaiseEvent frmMainEvent2(0, "CIMSelection10", "")
7060:

        Catch ex As Exception
7062:
            ' As in every handler here, the error is shown and not rethrown, so the click returns
            ' normally to the menu even after a failure.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection10ToolStripMenuItem_Click " & vbNewLine & _
                                                                        Err.Description & vbNewLine & _
                                                                        "Error Number: " & Err.Number & vbNewLine & _
                                                                        "Line #: " & Err.Erl & vbNewLine & _
                                                                        strGlobalErrorStringEnd)
7064:
        End Try
    End Sub
#End Region


End Class
