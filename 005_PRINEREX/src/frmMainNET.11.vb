' Menu clicks on the main control are turned into requests. Most handlers raise frmMainEvent2 with
' a zero first argument and an uppercase command string, so the host that handles that event does
' the work. The delete and edit items instead store a report name in the shared field
' strrptnamefrmmainNET and call SHOWRPTS, and LoadRPTVB6 opens that same path to outside callers.
' Every procedure uses On Error GoTo with numbered labels, so that Err.Erl in the message box
' reports the last label reached. frmMainNetKILL ends the application, and two helpers build
' folder paths from environment variables, one of them also logging a timing entry.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel.Design
Imports DevComponents.DotNetBar
Imports Microsoft.Win32
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handlers for Selection11 through Selection20 differ only in the number inside the command
    ''' string and in the procedure name in the error text. When copying one to add another item,
    ''' change both, because the host tells the items apart only by the string.
    ''' </summary>
    Private Sub Selection11ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection11ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7068:
        ' RaiseEvent does nothing when no handler is attached, so the click is silently ignored
        ' until the host subscribes to frmMainEvent2.
        RaiseEvent frmMainEvent2(0, "CIMSelection11", "")
7070:
        Exit Sub
ErrHandler:
        ' The procedure name in this message is typed by hand. Renaming the handler leaves the
        ' message showing the old name unless this text is edited too.
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection11ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7074:
    End Sub

    Private Sub Selection12ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection12ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7078:
        RaiseEvent frmMainEvent2(0, "CIMSelection12", "")
7080:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection12ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7084:
    End Sub

    Private Sub Selection13ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection13ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7088:
        RaiseEvent frmMainEvent2(0, "CIMSelection13", "")
7090:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection13ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7094:
    End Sub

    Private Sub Selection14ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection14ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7098:
        RaiseEvent frmMainEvent2(0, "CIMSelection14", "")
7100:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection14ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7104:
    End Sub

    Private Sub Selection15ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection15ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7108:
        RaiseEvent frmMainEvent2(0, "CIMSelection15", "")
7110:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection15ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7114:
    End Sub

    Private Sub Selection16ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection16ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7118:
        RaiseEvent frmMainEvent2(0, "CIMSelection16", "")
7120:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection16ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7124:
    End Sub

    Private Sub Selection17ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection17ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7128:
        RaiseEvent frmMainEvent2(0, "CIMSelection17", "")
7130:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection17ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7134:
    End Sub

    Private Sub Selection18ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection18ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7138:
        RaiseEvent frmMainEvent2(0, "CIMSelection18", "")
7140:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection18ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7144:
    End Sub

    Private Sub Selection19ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection19ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7148:
        RaiseEvent frmMainEvent2(0, "CIMSelection19", "")
7150:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection19ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7154:
    End Sub

    Private Sub Selection20ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection20ToolStripMenuItem.Click
        On Error GoTo ErrHandler
7158:
        RaiseEvent frmMainEvent2(0, "CIMSelection20", "")
7160:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Selection20ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7164:
    End Sub

    ''' <summary>
    ''' Raises the command for adding an account under the transfers menu. The string, not the menu
    ''' item's name, is what the host matches on.
    ''' </summary>
    Private Sub AddNewToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem3.Click
        On Error GoTo ErrHandler
7168:
        RaiseEvent frmMainEvent2(0, "MNUEDITTRANSFERSCORPACCTADD", "")
7170:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AddNewToolStripMenuItem3_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7174:
    End Sub

    ''' <summary>
    ''' Each report-style menu item works in two steps. It stores a name in strrptnamefrmmainNET,
    ''' then calls SHOWRPTS, which reads that field, so the assignment must come first.
    ''' </summary>
    Private Sub DeleteAnEntireImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAnEntireImportToolStripMenuItem.Click
        On Error GoTo ErrHandler
7178:
        strrptnamefrmmainNET = "DELETEIMPORT"
7180:
        ' SHOWRPTS has no parameter; the report it shows depends entirely on the field set just
        ' above.
        SHOWRPTS()
7182:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.DeleteAnEntireImportToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7186:
    End Sub

    ''' <summary>
    ''' Same two-step pattern as the import delete, with the name DELETERECORDS.
    ''' </summary>
    Private Sub DeleteRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteRecordsToolStripMenuItem.Click
        On Error GoTo ErrHandler
7190:
        strrptnamefrmmainNET = "DELETERECORDS"
7192:
        SHOWRPTS()
7194:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.DeleteRecordsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7198:
    End Sub

    ''' <summary>
    ''' Same two-step pattern, with the name EDITTRANSFERS.
    ''' </summary>
    Private Sub EditListingToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditListingToolStripMenuItem3.Click
        On Error GoTo ErrHandler
7202:
        strrptnamefrmmainNET = "EDITTRANSFERS"
7204:
        SHOWRPTS()
7206:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EditListingToolStripMenuItem3_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7210:
    End Sub


    Private Sub MakeATransferToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeATransferToolStripMenuItem.Click
        'THIS IS THE TRANSFER TO INTERACCOUNTS FORM
        On Error GoTo ErrHandler
7214:
        ' Raises the command string for the make-transfer menu item; the host decides what opens.
        RaiseEvent frmMainEvent2(0, "MNUEDITTRANSFERMAKETRANSFER", "")
7216:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MakeATransferToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7220:
    End Sub

    ''' <summary>
    ''' Shutdown sequence: frmrpts is disposed first, then the whole application is asked to exit.
    ''' If Dispose raises an error, control jumps to the handler, the message box is shown and
    ''' Application.Exit is never reached, so the program stays running.
    ''' </summary>
    Public Sub frmMainNetKILL()
        On Error GoTo ErrHandler
7224:
        frmrpts.Dispose()
7226:
        ' Application.Exit closes all open forms and ends the message loops on every thread.
        Application.Exit()
7228:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.frmMainNetKILL " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7232:
    End Sub

    Private Sub mnuFileACHSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileACHSetup.Click
        On Error GoTo ErrHandler
7236:
        ' The ACH setup item forwards its command string in the same way as the other menu items.
        RaiseEvent frmMainEvent2(0, "MNUFILEACHSETUP", "")
7238:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuFileACHSetup_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7242:
    End Sub


    Private Sub mnuImportGLData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportGLData.Click
        On Error GoTo ErrHandler
7246:
        ' The GL import item raises MNUIMPORTGLDATA for the host to act on.
        RaiseEvent frmMainEvent2(0, "MNUIMPORTGLDATA", "")
7248:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuImportGLData_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7252:
    End Sub


    Private Sub mnuImportBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportBank.Click
        On Error GoTo ErrHandler
7256:
        ' The command string here is MNUIMPORTBANKDATA, although the control is named
        ' mnuImportBank; the host must match this exact string.
        RaiseEvent frmMainEvent2(0, "MNUIMPORTBANKDATA", "")
7258:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuImportBank_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7262:
    End Sub


    ''' <summary>
    ''' Public entry that lets other code open a report by name through the same field-then-SHOWRPTS
    ''' path the menu items use. Whatever string is passed reaches SHOWRPTS unchanged.
    ''' </summary>
    Public Sub LoadRPTVB6(ByVal strrpt As String)
        On Error GoTo ErrHandler
7266:
        strrptnamefrmmainNET = strrpt
7268:
        Call SHOWRPTS()

7270:
        Exit Sub
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.LoadRPTVB6 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7274:
    End Sub

    ''' <summary>
    ''' No return type is declared and Option Strict is Off, so the result is an Object holding the
    ''' value of the "public" environment variable.
    ''' </summary>
    Public Function GetSpecialPathUsersPublic()
        'RETURNS USERS/PUBLIC
        On Error GoTo ErrHandler
7278:
        Dim strpath As String
7280:

        ' GetEnvironmentVariable returns Nothing when the variable is not set, so the function can
        ' return Nothing without raising an error.
        strpath = Environment.GetEnvironmentVariable("public")

7282:
        GetSpecialPathUsersPublic = strpath
7284:
        Exit Function
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GetSpecialPathUserPublic " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7288:
        ' On error the function also returns Nothing, so callers must handle Nothing whether or
        ' not an error occurred.
        GetSpecialPathUsersPublic = Nothing

    End Function

    ''' <summary>
    ''' Records a timing entry into the shared timer log before building the path, so each call adds
    ''' to or overwrites that log.
    ''' </summary>
    Public Function GetSpecialPath()
        On Error GoTo ErrHandler
7294:
        ' Stores the current time of day as text in the shared startup-timer field used in the log
        ' line.
        tmStartupTimer09 = Date.Now.TimeOfDay.ToString
7296:
        strTimerString = "Start of frmMainNet.GetSpecialPath - counter = " & intTimerCounter & " time: " & tmStartupTimer09
7298:
        ' The entry goes into arrTimer at the current counter position. Calls made before the
        ' counter passes 30 each use a new slot.
        arrTimer(intTimerCounter) = strTimerString
7300:
        ' When bolTimerMode is on, each logged entry is also shown to the user, which pauses
        ' execution until the box is closed.
        If bolTimerMode Then
7302:
            MsgBox(strTimerString)
7304:
        End If
7306:
        ' The counter stops growing once it exceeds 30. For example, at 30 it becomes 31, and
        ' every later call writes slot 31 again, overwriting the previous entry there.
        If intTimerCounter > 30 Then
7308:
        Else
7310:
            intTimerCounter = intTimerCounter + 1
7312:
        End If
7314:
        ' Clears the shared timer string so the next logging call starts from empty.
        strTimerString = ""

7316:
        Dim strpath As String
7318:
        ' The path is built by appending "\Documents" to the user profile folder. If USERPROFILE
        ' is unset, VB concatenation treats Nothing as empty, and the result is just "\Documents".
        strpath = Environment.GetEnvironmentVariable("USERPROFILE") & "\Documents"

7320:
        GetSpecialPath = strpath
7322:
        Exit Function
ErrHandler:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GetSpecialPath " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7326:
        ' As with the public-path helper, an error yields Nothing after the message box, and
        ' callers must allow for it.
        GetSpecialPath = Nothing

    End Function

End Class
