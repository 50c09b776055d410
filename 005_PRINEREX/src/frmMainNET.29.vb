' Passes values from callers into shared globals, opens the SQL-configuration and multiple-company
' dialogs, and handles the configuration dialog's event. That handler writes the chosen server
' settings into a Jet database, prunes the accounts table and sets a security level. Two
' standalone routines send an HTML test mail through Outlook and download a file over HTTP into
' the default directory. Every routine except TestHTML traps errors with On Error and shows a
' message box built from the shared global prefix and suffix strings, the procedure name,
' Err.Description, Err.Number and Err.Erl.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.InteropFormTools.FormToolsLib
Imports Microsoft.Office.Interop
Imports nsoftware.IPWorks
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMainNET
    Inherits UserControl

    Public Delegate Sub ClickEventHandler()
    Public Delegate Sub DblClickEventHandler()
    Public Delegate Sub frmMainEvent2Handler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    Public Delegate Sub frmMainEventHandler(ByVal stritemclicked As String)

    ''' <summary>
    ''' Runs when frmSQLConfigurationNET2 raises its frmSQLConfigurationNET event; that is the
    ''' dialog StartSQLMigration shows modally. All three branches set fldintdatabase to 2 and
    ''' differ only in which server, ID and password values are stored.
    ''' </summary>
    Private Sub frmSQLConfigurationEventHandler(ByVal intSQLDatabase As Integer, strSQLServer As String, strSQLUserID As String, strSQLPwd As String, bolIsMSDE As Boolean, bolIsSQLAuth As Boolean) Handles frmSQLConfigurationNET2.frmSQLConfigurationNET



        On Error GoTo ProcError

        Dim adotest12 As New OleDb.OleDbCommand
        Dim adotest11 As New OleDb.OleDbConnection
        ' Opens the Jet database file named by the global straccountsbrd, not the SQL server that
        ' was just chosen.
        adotest11.ConnectionString = "provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountsbrd & ";Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD;"

        adotest11.Open()
        Dim strupdate As String
        ' OleDb binds ? markers by position, so the AddWithValue calls must follow the order of
        ' the markers in the SQL; the parameter names are not used for matching.
        If bolIsMSDE = True Then
            strupdate = "UPDATE tblSystemPersistent Set fldintdatabase = 2, fldSQLServerName = ?, fldSQLServerID = ?, fldServerEncryptedPassword = '', fldSQLServer_MSDE = True"
            ' If(x, "") turns a Nothing argument into an empty string, so each parameter always
            ' has a value.
            adotest12.Parameters.AddWithValue("@ServerName", If(strSQLServer, ""))
            adotest12.Parameters.AddWithValue("@ServerID", If(strSQLUserID, ""))
        Else
            If bolIsSQLAuth = True Then
                Dim CryptKeeper As New CryptKeeper
                Dim strencryptedpassword As String
                ' Only the CryptKeeper result is stored, so the plain password never reaches the
                ' table.
                strencryptedpassword = CryptKeeper.Encrypt(strSQLPwd)
                strupdate = "UPDATE tblSystemPersistent Set fldintdatabase = 2, fldSQLServerName = ?, fldSQLServerID = ?, fldServerEncryptedPassword = ?, fldSQLServer_MSDE = False"
                adotest12.Parameters.AddWithValue("@ServerName", If(strSQLServer, ""))
                adotest12.Parameters.AddWithValue("@ServerID", If(strSQLUserID, ""))
                adotest12.Parameters.AddWithValue("@Password", If(strencryptedpassword, ""))
            Else
                ' Neither MSDE nor SQL authentication applies here, so only the server name is
                ' bound and the ID and password columns are blanked.
                strupdate = "UPDATE tblSystemPersistent Set fldintdatabase = 2, fldSQLServerName = ?, fldSQLServerID = '', fldServerEncryptedPassword = '', fldSQLServer_MSDE = False"
                adotest12.Parameters.AddWithValue("@ServerName", If(strSQLServer, ""))
            End If
        End If
        adotest12.Connection = adotest11
        adotest12.CommandText = strupdate
        adotest12.ExecuteNonQuery()
        ' The statements below reuse the same command and contain no ? markers, so the earlier
        ' parameters must be cleared first.
        adotest12.Parameters.Clear()
        ' Deletes every account whose Demo flag is False; the demo accounts that remain are then
        ' relabelled with Location 'Sample'.
        adotest12.CommandText = "DELETE from AccountMaster WHERE Demo = False"
        adotest12.ExecuteNonQuery()
        adotest12.CommandText = "UPDATE AccountMaster set Location = 'Sample' WHERE Demo = True"
        adotest12.ExecuteNonQuery()
        ' MSDE gives SecurityLevel 2, SQL authentication without MSDE gives 2, and neither gives
        ' 1.
        If bolIsMSDE = True Then
            adotest12.CommandText = "UPDATE KeyNumbers set SecurityLevel = 2"
        Else
            If bolIsSQLAuth = True Then
                adotest12.CommandText = "UPDATE KeyNumbers set SecurityLevel = 2"
            Else
                adotest12.CommandText = "UPDATE KeyNumbers set SecurityLevel = 1"
            End If
        End If
        adotest12.ExecuteNonQuery()
        adotest11.Close()

        adotest11.Dispose()
        ' This is set only after every update above has succeeded.
        intDatabase = 2
Exit Sub
ProcError:
        ' Disposes the connection so the Jet file is not left open, then reports the error.
        ' intDatabase keeps its previous value.
        If adotest11 IsNot Nothing Then adotest11.Dispose()
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.frmSQLConfigurationEventHandler " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub
    Public Sub StartSQLMigration()

        On Error GoTo ProcError

            ' Modal, so this call returns only after the configuration dialog closes.
            frmSQLConfigurationNET2.ShowDialog()
        
Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.StartSQLMigration " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub
    Public Sub RightNetworks()

        On Error GoTo ProcError

        ' Calls Finished on the same dialog instance that StartSQLMigration shows.
        frmSQLConfigurationNET2.Finished()

Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.StartSQLMigration " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub
    Public Sub ShowMultCompIDs()

        On Error GoTo ProcError
            ' Modal; control returns here when the dialog closes.
            frmMultCompIDs2.ShowDialog()

Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ShowMultCompIDs" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)


    End Sub
    Public Sub PassDynamicFileName(ByVal strPassDynamicFileName As String)

        On Error GoTo ProcError

        ' Only stores the name in a shared global, where other code reads it.
        strDynamicTransmissionNameOnly = strPassDynamicFileName

Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.PassDynamicFileName " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub
    ''' <summary>
    ''' Has no error trap, so any Outlook failure, including a missing attachment file, is raised to
    ''' the caller.
    ''' </summary>
    Public Sub TestHTML()
        'test of HTML email format
        Dim objApp As New Outlook.Application
        Dim objNS As Outlook.NameSpace
        Dim objInBox As Outlook.MAPIFolder
        Dim objExpMail As Outlook.MailItem

        objNS = objApp.GetNamespace("MAPI")
        objInBox = objNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
        objExpMail = objApp.CreateItem(Outlook.OlItemType.olMailItem)
        With objExpMail
            ' The body format is set to HTML before HTMLBody is assigned.
            objExpMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
            .Subject = "HTML test"
            .To = "tester@mailbox.example"
            .CC = "tester.copy@mailbox.example"
            .HTMLBody = "<p>This is a test</p>" _
    & "<p>Details:</p>" & _
"<table width='100%' border='0'>" & _
"  <tr>" & _
"    <td width='9%'>Date</td>" & _
"    <td width='14%'>Invoice</td>" & _
"    <td width='20%'>Amount</td>" & _
"    <td width='57%'>Description</td>" & _
"  </tr>" & _
"  <tr>" & _
"    <td>1/1/2015</td>" & _
"    <td>1234</td>" & _
"    <td>$100</td>" & _
"    <td>1st</td>" & _
"  </tr>" & _
"  <tr>" & _
"    <td>1/1/2015</td>" & _
"    <td>1235</td>" & _
"    <td>$100</td>" & _
"    <td>2nd</td>" & _
"  </tr>" & _
"</table>" & _
"<p><br></p>"
            ' Takes a fixed local path, so that file must exist before Send is reached.
            .Attachments.Add("c:\BankRec1\test.csv")

            .Send()
        End With
        MessageBox.Show("Done")
    End Sub
    Private Sub UpdateBankFormats()

        On Error GoTo ProcError
        On Error GoTo ProcError
        Dim strHTTPPath As String = "https://www.updates-server.example/updates/bankformats.exe"
        ' FileMode.Create truncates any existing file. strdefaultdir is joined directly to the
        ' file name, so it must already end with a path separator.
        Dim outstream As New FileStream(strdefaultdir + "bankformats.brf", FileMode.Create)
        Http1.URL = strHTTPPath

        ' SetDownloadStream makes the following Get write the response body into outstream.
        Http1.SetDownloadStream(outstream)
        Http1.Get(Http1.URL)  ' note that you can also use a string as the second parameter, or the HTTPGetString method
        ' On success this jump skips the error block and shows the confirmation.
        GoTo ProcDone
ProcError:
        ' Error 5 gets the same message as any other error, but Err is cleared and the error
        ' handler is switched off before leaving.
        If Err.Number = 5 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.UpdateBankFormats " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
            On Error GoTo 0
            Exit Sub
        End If
        ' The wait cursor is reset on both error paths before the message box appears.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.UpdateBankFormats " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        Exit Sub
        
ProcDone:
        MessageBox.Show("Done")
    End Sub
    Public Sub PassQBOEDATEBACK(ByVal strPassQBOEDATEBACK As String)

        On Error GoTo ProcError

        ' Stores the value in the global strPassQBOEDATEBACKGLOBAL for other code to read.
        strPassQBOEDATEBACKGLOBAL = strPassQBOEDATEBACK

Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.PassQBOEDATEBACK " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub
End Class
