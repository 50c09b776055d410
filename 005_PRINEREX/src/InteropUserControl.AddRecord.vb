' Handles the Add New button of the control. It first checks that a report has been run, then
' branches on the report name in Combo1 to decide how a record is added. Security reports open a
' modal add/edit form. Most profile and transaction reports raise CEVEvent with a request code for
' the host to act on, and site reports reuse the add-site menu handler. The Accounts and Users
' reports let an administrator insert a row straight into SQL Server through the shared connection
' cnnhome, and every case exits the method when it finishes.
Imports System.Data.SqlClient

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Relies on bolRanReport being set to True elsewhere once the report runs; until then the
    ''' click only shows the reminder and returns. A report name that matches no case below falls
    ''' through the Select and nothing happens.
    ''' </summary>
    Private Sub btnAddNew_Click(sender As Object, e As EventArgs) Handles btnAddNew.Click

16864:
        ' Any exception in the branches below is caught and shown in a message box built from the
        ' global error strings, the procedure name, Err.Description, Err.Number and Err.Erl. It is
        ' not rethrown, so the click simply ends.
        Try
16866:      If bolRanReport = False Then
16868:          MsgBox("Please first click 'Run Report' to add a record." & vbCrLf & vbCrLf & _
                       "Note: You may have run the report and then re-selected a report.  Please click 'Run Report' to make sure you have the latest data.", , "Please run the report first")

16870:          Exit Sub
            End If

16874:      Select Case Combo1.Text
                ' bolAdd_or_Edit is set to True before the form opens so the form can tell it is
                ' adding rather than editing; ShowDialog blocks until the user closes it.
                Case "Security - Users"

16876:              bolAdd_or_Edit = True 'adding to identify after selecting state
16878:              Dim frmAEU As New frmAddEditUsers()
                    With frmAEU
16880:                  .ShowDialog()
                    End With
16882:              Exit Sub
                ' Same add-mode flag and modal pattern as the users branch, here with the roles
                ' form.
                Case "Security - Roles"
16884:              bolAdd_or_Edit = True 'adding to identify after selecting state

16886:              Dim frmAEU As New frmAddEditRoles()
                    With frmAEU
16888:                  .ShowDialog()
                    End With
16890:              Exit Sub
                ' txtsampletext carries the request code, and the event passes it along with
                ' inttestevent2 and strNETrpt so the listener decides which add screen to show.
                ' Each report sends its own code, though several later reports reuse CEVA.
                Case "Customers, Employees, and Vendors"

16892:              txtsampletext = "CEVA"

16894:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
16896:              Exit Sub
                Case "TXP - Government Agencies"

16898:              txtsampletext = "TXPGOVTA"

16900:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
16902:              Exit Sub
                Case "Corp Accts (Transfers Only)"

16904:              txtsampletext = "TRANSFERSA"

16906:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
16908:              Exit Sub
                Case "Untransmitted ACH Records"

16910:              txtsampletext = "UNTRANSACHRECSA"

16912:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
16914:              Exit Sub
                Case "Untransmitted CTX Records"

16916:              txtsampletext = "UNTRANSCTXRECSA"

16918:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
16920:              Exit Sub
                Case "Tax Forms (TXP)"

16922:              txtsampletext = "TXPLIBRARYA"

16924:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
16926:              Exit Sub
                Case "Multiple Origination Accounts"

16928:              txtsampletext = "MULTORIGACCTSA"

16930:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
16932:              Exit Sub
                ' All three site-related reports share one path: the add-site menu handler is
                ' called directly with the same sender and event arguments, so adding works the
                ' same as from the menu.
                Case "Merchant Numbers", "Site Listing", "Site Information"
                    'add merchant numbers script
16934:              AddSiteToolStripMenuItem_Click(sender, e)
16936:              Exit Sub
                ' Runs only when the persistent record's CustomCode is 245, marked administrator;
                ' for anyone else nothing is added. Cancelling the prompt or leaving it empty
                ' gives a zero-length string and ends the click without changes.
                Case "Accounts"
                    'add account number one element array
16938:              If rsttblPersistent.Fields("CustomCode").Value = 245 Then 'administrator
16940:                  strAddMerchantNumber = InputBox("Please enter the account number", "Account Number")
16942:                  If Len(strAddMerchantNumber) < 1 Then
16944:                      Exit Sub
                        End If

                        'get version of database information
16948:                  Select Case intDatabase
                            ' For database type 1 the account number has already been asked for,
                            ' but nothing is stored.
                            Case 1 'access
16950:

                            ' The new ID is one past the current maximum, or 1000 when the table
                            ' is empty and MAX returns DBNull. For example, with fldAccountID
                            ' values up to 1042 the insert uses 1043. The ID is a Long joined into
                            ' the SQL text, while the typed strings go in as parameters.
                            Case 2 'sql server
16952:                          Dim i As Long
16954:                          Dim sqlcom As New SqlCommand

16956:                          Dim strGetABA As String
16958:                          strGetABA = InputBox("Please enter the ABA number", "ABA Number")
16960:                          If Len(strGetABA) < 1 Then
16962:                              Exit Sub
                                End If

16966:                          sqlcom.Connection = cnnhome
16968:                          sqlcom.CommandText = "Select MAX(fldAccountID) as MaxID from tblaccounts"
16970:                          If sqlcom.ExecuteScalar Is DBNull.Value Then
                                    '...empty file, so use the initial value for the Apps
16972:                              i = 1000
16974:
                                Else
16976:                              i = sqlcom.ExecuteScalar
16978:                              i = i + 1
16980:
                                End If
16982:                          sqlcom.CommandText = "Insert Into tblaccounts (fldAccountID, fldAccount, fldABA) VALUES (" & i & ", @Account, @ABA)"
                                ' The account number asked for at the start of the Accounts branch
                                ' is bound as @Account, so its text does not become part of the
                                ' SQL string.
                                sqlcom.Parameters.AddWithValue("@Account", strAddMerchantNumber)
                                sqlcom.Parameters.AddWithValue("@ABA", strGetABA)
16984:                          sqlcom.ExecuteNonQuery()
16986:                          MessageBox.Show("Account update complete.  Please re-run the report to display your changes")
16988:
                        End Select
16990:
                    Else
16992:
                        'enter your add here if applicable for others.
                    End If
16994:              Exit Sub
                ' Adds a single user record, unlike Users-Accounts, which links users to merchant
                ' numbers; this is again limited to CustomCode 245.
                Case "Users"


                    'above is to add user, vs adding users which relates the users to merchant numbers
16996:              If rsttblPersistent.Fields("CustomCode").Value = 245 Then 'administrator

                        'add user for recognizing in the system at use
16998:                  Select Case intDatabase
                            ' Type 1 databases have no user-table step, so nothing is asked for or
                            ' saved.
                            Case 1
17000:
                                'nothing to enter for 1 type
                                'do nothing

                            Case 2
17002:                          strAddMerchantNumber = InputBox("Please enter the User Name (first and last)", "Enter User Name")

17004:                          If Len(strAddMerchantNumber) < 1 Then
17006:                              Exit Sub
                                End If

                                'add email
17010:                          Dim strGetEmailAddress As String
17012:                          strGetEmailAddress = InputBox("Please enter the User's email address", "Enter Email Address")

17014:                          If Len(strGetEmailAddress) < 1 Then
17016:                              Exit Sub
                                End If

                                'add new user after this
17020:                          Dim i As Long
17022:                          Dim sqlcom As New SqlCommand
17024:                          sqlcom.Connection = cnnhome
17026:                          sqlcom.CommandText = "Select MAX(fldUserID) as MaxID from tblUsers"
17028:                          If sqlcom.ExecuteScalar Is DBNull.Value Then
                                    '...empty file, so use the initial value for the Apps
17030:                              i = 1000
17032:
                                Else
17034:                              i = sqlcom.ExecuteScalar
17036:                              i = i + 1
17038:
                                End If
17040:                          sqlcom.CommandText = "Insert Into tblUsers (fldUserID, fldUser, fldEmailAddress) VALUES (" & i & ", @User, @EmailAddress)"
                                ' Same ID rule as for accounts: MAX(fldUserID) plus one, or 1000
                                ' on an empty tblUsers. The name and email, each required to be
                                ' non-empty, are bound as parameters.
                                sqlcom.Parameters.AddWithValue("@User", strAddMerchantNumber)
                                sqlcom.Parameters.AddWithValue("@EmailAddress", strGetEmailAddress)
17042:                          sqlcom.ExecuteNonQuery()
17044:                          MessageBox.Show("User Update Complete. Please re-run the report to display your changes", "User Update Complete")
17046:
                        End Select
                    Else
17048:

                        'enter your add here if applicable for others.

                    End If
17050:              Exit Sub
                ' Raises CEVEvent with 0, the fixed code SHOWFIDELITYRELATIONSHIPS and an empty
                ' report string, rather than the shared fields the other cases pass.
                Case "Users-Accounts"
                    'this is to relate users to merchant numbers
17052:              RaiseEvent CEVEvent(0, "SHOWFIDELITYRELATIONSHIPS", "")
17054:              Exit Sub
                ' This and the following profile reports all send CEVA, the same code as the
                ' combined customers, employees and vendors report.
                Case "All Profiles"
17056:              txtsampletext = "CEVA"

17058:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
17060:              Exit Sub
                Case "Customers"
17062:              txtsampletext = "CEVA"

17064:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
17066:              Exit Sub
                Case "Vendors"
17068:              txtsampletext = "CEVA"

17070:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
17072:              Exit Sub
                Case "Employees"
17074:              txtsampletext = "CEVA"

17076:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
17078:              Exit Sub
                Case "Internal"
17080:              txtsampletext = "CEVA"

17082:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
17084:              Exit Sub
                Case "Recurring & Pre-note Transactions"
17086:              txtsampletext = "CEVA"

17088:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
17090:              Exit Sub
                ' The dash in this case label must match the combo text character for character,
                ' or the click falls through and does nothing.
                Case "Profiles – Information Missing"
17092:              txtsampletext = "CEVA"

17094:              RaiseEvent CEVEvent(inttestevent2, txtsampletext, strNETrpt)
17096:              Exit Sub
            End Select

17098:


17100:
        Catch ex As Exception
17102:      MsgBox(strGlobalErrorString & vbCrLf & _
   "Procedure: PrineRex.Form1.btnAddNew_Click" & vbCrLf & _
   Err.Description & vbCrLf & _
   "Error Number: " & Err.Number & vbCrLf & _
   "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
17104:
        End Try
    End Sub
End Class
