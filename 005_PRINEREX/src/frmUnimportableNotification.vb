' Shows and saves the settings for automatically exporting a report of unimportable records after
' an import: on or off, an optional user layout, export directory, file name, format, whether to
' open the file and whether to email it. On load it reads the saved layouts and the first row of
' tblpersistent2 through either the OleDb or the SqlClient objects, picked by the global
' intDatabase, and copies that row into the option sets and text boxes. Save copies the controls
' back into the same cached DataRow and pushes it through the matching adapter, whose command
' builder is made during load, so load must run before save. An email-settings dialog's event is
' relayed outward as this form's own event.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Infragistics.Win

Public Class frmUnimportableNotification
    Inherits System.Windows.Forms.Form

    'Initializes the necessary Global Variables
    Dim strUnimportableInfoText As String

    'Initializes the necessary Adapters, data and oby Codes 
    Dim cmdGetUserLayoutsBRD As New OleDbCommand
    Dim daGetUserLayoutsBRD As New OleDbDataAdapter
    Dim cmdGettblPersistent2InfoBRD As New OleDbCommand
    ''' <summary>
    ''' Replaced in Load by a builder bound to daGettblPersistent2InfoBRD; that binding supplies the
    ''' UPDATE command the adapter's Update call needs on Save, since no UpdateCommand is set by
    ''' hand.
    ''' </summary>
    Dim cbtblpersistent2builderbrd As New OleDbCommandBuilder
    Dim daGettblPersistent2InfoBRD As New OleDbDataAdapter
    Dim cmdGetUserLayouts As New SqlCommand
    Dim daGetUserLayouts As New SqlDataAdapter
    Dim cmdGettblPersistent2Info As New SqlCommand
    Dim daGettblPersistent2Info As New SqlDataAdapter
    ''' <summary>
    ''' Like the OleDb builder above, replaced in Load by one bound to daGettblPersistent2Info so
    ''' Save can call Update on that adapter.
    ''' </summary>
    Dim cbtblpersistent2builder As New SqlCommandBuilder
    ''' <summary>
    ''' Holds the settings across Load and Save; every read and write uses only Tables(0).Rows(0),
    ''' so tblpersistent2 must return at least one row or the first access throws and the Catch
    ''' reports it.
    ''' </summary>
    Dim dsGettblPersistent2Info As New DataSet
    ''' <summary>
    ''' Filled once in Load with every saved user layout; only those whose basis matches the
    ''' unimportable report are offered in the combo.
    ''' </summary>
    Dim dsGetUserLayouts As New DataSet
    ''' <summary>
    ''' Kept as a field only so the For Each in Load can use it as its loop variable.
    ''' </summary>
    Dim drGetUserLayouts As DataRow

    ''' <summary>
    ''' Created together with this form and reused for every ShowDialog, so its state persists
    ''' between openings; WithEvents lets EmailUnimportablePassThrough handle its
    ''' frmUnimportableEmailtoMain event.
    ''' </summary>
    Private WithEvents frmunimportableemailsettings2 As New frmUnimportableEmailSettings

    'Initializes a frmUnimportableEventHandler
    Public Event frmUnimportableEventtoMain As frmUnimportableeventhandler

    ''' <summary>
    ''' Clears the settings dataset before filling it so a repeated Load does not stack rows. Any
    ''' intDatabase value other than 1 or 2 fills neither dataset, so the first Tables(0) below
    ''' throws and the Catch shows the error. For each option set, index 0 means off and 1 means on.
    ''' </summary>
    Private Sub frmUnimportableNotification_Load(sender As Object, e As EventArgs) Handles Me.Load
        'PURPOSE OF PROCEDURE: To set up the Unimportable Configuration alongside the form in a way the user can see current settings they have set up, and if not any default settings.
10:     Try
12:         strUnimportableInfoText = "This form allows you to turn on or off the automatic generation of a report containing Unimportable Records from the last import" & vbCrLf & "By turning this feature on a report will automatically be saved to a specified directory upon completion of an import"
14:         lblUnimportableInfo.Text = strUnimportableInfoText
16:         lblAutoExportOnOff.Text = "Turn On of Off the automatic exporting"
18:         lblUserLayoutOnOff.Text = "Allows you to apply a User Layout to the report for specific formatting"
20:         lblUserLayoutSelection.Text = "Select the User Layout to apply to the 'Unimportable Records - Last Import' Report"
22:         lblFileInfo.Text = "All files will have a .CSV or .XLS extension based on the selected export format.  All files names will be apppended with the Import Number and Date Time in the following format: " & vbCrLf & "ExportFileName_ImportNumberStart_ImportNumberEnd"

24:         dsGettblPersistent2Info.Clear()
26:         Select Case intDatabase
                ' OleDb branch: reads the layouts and settings, then binds a command builder to
                ' the settings adapter for use by Save.
                Case 1
28:                 cmdGetUserLayoutsBRD.Connection = cnnhomebrd
30:                 cmdGetUserLayoutsBRD.CommandText = "Select fldReportName, fldReportBasis from tblUserReports"
32:                 daGetUserLayoutsBRD.SelectCommand = cmdGetUserLayoutsBRD
34:                 daGetUserLayoutsBRD.Fill(dsGetUserLayouts)
36:                 cmdGettblPersistent2InfoBRD.Connection = cnnhomebrd
38:                 cmdGettblPersistent2InfoBRD.CommandText = "Select sourceseq, fldPers2bool4, fldPers2bool5, " & "fldPers2Text16, fldPers2Text17, fldPers2Text18, fldPers2Long1, " & "fldPers2bool6, fldPers2bool7 " & "from tblpersistent2"
40:                 daGettblPersistent2InfoBRD.SelectCommand = cmdGettblPersistent2InfoBRD
42:                 daGettblPersistent2InfoBRD.Fill(dsGettblPersistent2Info)
44:                 cbtblpersistent2builderbrd = New OleDbCommandBuilder(daGettblPersistent2InfoBRD)
46:
                ' SqlClient branch: same steps as the OleDb branch, using the Sql objects and
                ' cnnhome.
                Case 2
48:                 cmdGetUserLayouts.Connection = cnnhome
50:                 cmdGetUserLayouts.CommandText = "Select fldReportName, fldReportBasis from tblUserReports"
52:                 daGetUserLayouts.SelectCommand = cmdGetUserLayouts
54:                 daGetUserLayouts.Fill(dsGetUserLayouts)
56:                 cmdGettblPersistent2Info.Connection = cnnhome
58:                 cmdGettblPersistent2Info.CommandText = "Select sourceseq, fldPers2bool4, fldPers2bool5, " & "fldPers2Text16, fldPers2Text17, fldPers2Text18, fldPers2Long1, " & "fldPers2bool6, fldPers2bool7 " & "from tblpersistent2"
60:                 daGettblPersistent2Info.SelectCommand = cmdGettblPersistent2Info
62:                 daGettblPersistent2Info.Fill(dsGettblPersistent2Info)
64:                 cbtblpersistent2builder = New SqlCommandBuilder(daGettblPersistent2Info)
66:
            End Select

            'Clear all the ddUserLayout combo items
68:         ddUserLayout.Items.Clear()
            'Fill the ddUserLayout box
70:         For Each drGetUserLayouts In dsGetUserLayouts.Tables(0).Rows
72:             If drGetUserLayouts("fldReportBasis") = "Unimportable Records - Last Import" Then
74:                 ddUserLayout.Items.Add(drGetUserLayouts("fldreportName").ToString())
76:
                Else
78:
                End If
80:
            Next

            'GET USERLAYOUT AND DIRECTORY INFORMATION FROM THE DATABASE AND SET IT IN THE FORM
82:         If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool4") = True Then
84:             rdExportOn.CheckedIndex = 1
86:
            Else
88:             rdExportOn.CheckedIndex = 0
90:
            End If

92:         If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool5") = True Then
94:             rdApplyUserLayout.CheckedIndex = 1
96:
                'Select user layout
                Dim listitemX As ValueListItem
98:             For Each listitemX In ddUserLayout.Items
100:                If listitemX.DisplayText = dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") Then
102:                    ddUserLayout.SelectedItem = listitemX
104:
                    End If
106:
                Next
108:
            Else
110:            rdApplyUserLayout.CheckedIndex = 0
112:
            End If
            'getting directory
114:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text17") Is DBNull.Value Then
116:            txtExportDirectory.Text = ""
118:
            Else
120:            txtExportDirectory.Text = dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text17")
122:
            End If
            'getting file name
124:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text18") Is DBNull.Value Then
126:            txtExportFileName.Text = ""
128:
            Else
130:            txtExportFileName.Text = dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text18")
132:
            End If
            'getting open File
134:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool6") = True Then
136:            rdOpenFile.CheckedIndex = 1
138:
            Else
140:            rdOpenFile.CheckedIndex = 0
142:
            End If
            'getting Export Format
144:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1") Is DBNull.Value Then
146:            rdExportFormat.CheckedIndex = 0
148:
            Else
150:            Select Case dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1")
                    ' A stored format of 0 selects the first export-format option.
                    Case 0
152:                    rdExportFormat.CheckedIndex = 0
154:
                    ' A stored 1 selects the second option.
                    Case 1
156:                    rdExportFormat.CheckedIndex = 1
158:
                    ' Any other stored number, for example 5, also selects the second option, and
                    ' the next Save then writes it back as 1.
                    Case Else
160:                    rdExportFormat.CheckedIndex = 1
162:
                End Select
            End If
            'Getting Email File settings
164:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool7") = True Then
166:            rdEmailFile.CheckedIndex = 1
168:
            Else
170:            rdEmailFile.CheckedIndex = 0
172:
            End If

174:
        Catch ex As Exception
176:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUnimportableNotification.frmUnimportableNotification_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
178:
        End Try

    End Sub

    ''' <summary>
    ''' Starts the folder dialog at the current text only when that folder exists. The dialog result
    ''' is not checked, so the text box takes SelectedPath however the dialog closes; on cancel that
    ''' is the path the dialog already held.
    ''' </summary>
    Private Sub btnSelectDirectory_Click(sender As Object, e As EventArgs) Handles btnSelectDirectory.Click
        'PURPOSE OF PROCEDURE: Allow the user to select a preexisting directory to export the file 
180:    Try
            'open up a directory look up and make sure the directory exists
182:        If IO.Directory.Exists(txtExportDirectory.Text) Then
184:            FolderBrowserDialog1.SelectedPath = txtExportDirectory.Text
186:
            Else
188:
            End If
190:        FolderBrowserDialog1.ShowDialog()
192:        txtExportDirectory.Text = FolderBrowserDialog1.SelectedPath
194:
        Catch ex As Exception
196:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUnimportableNotification.btnSelectDirectory_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
198:
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 (export off) disables both dependent group boxes and tints the directory box with a
    ''' fixed ARGB colour; index 1 re-enables them and restores white.
    ''' </summary>
    Private Sub rdExportOn_ValueChanged(sender As Object, e As EventArgs) Handles rdExportOn.ValueChanged
        'PURPOSE OF PROCEDURE: Grey out areas of the form based on what the user selects on the form
200:    Try
202:        If rdExportOn.CheckedIndex = 0 Then
204:            GroupBox2.Enabled = False
206:            GroupBox3.Enabled = False
208:            txtExportDirectory.BackColor = Color.FromArgb(-1250856)
210:
            Else
212:            GroupBox2.Enabled = True
214:            GroupBox3.Enabled = True
216:            txtExportDirectory.BackColor = Color.White
218:
            End If
220:
        Catch ex As Exception
222:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUnimportableNotification.rdExportOn_ValueChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
224:
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 disables the layout label and combo so no layout can be picked while layouts are
    ''' off; index 1 enables them.
    ''' </summary>
    Private Sub rdApplyUserLayout_ValueChanged(sender As Object, e As EventArgs) Handles rdApplyUserLayout.ValueChanged
        'PURPOSE OF PROCEDURE: Grey out areas of the form based on what the user selects on the form
226:    Try
228:        If rdApplyUserLayout.CheckedIndex = 0 Then
230:            lblUserLayoutSelection.Enabled = False
232:            ddUserLayout.Enabled = False
234:
            Else
236:            lblUserLayoutSelection.Enabled = True
238:            ddUserLayout.Enabled = True
240:
            End If
242:
        Catch ex As Exception
244:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUnimportableNotification.rdApplyUserLayout_ValueChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
246:
        End Try
    End Sub

    ''' <summary>
    ''' Closes without touching the dataset, so nothing chosen on the form is stored.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        'PURPOSE OF PROCEDURE: Cancel the presented form
248:    Try
250:        Close()
252:
        Catch ex As Exception
254:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUnimportableNotification.cmdCancel_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
256:
        End Try
    End Sub

    ''' <summary>
    ''' Writes each control into the cached row in order, then calls the adapter's Update.
    ''' Validation happens midway: if it exits, values already assigned stay in the in-memory row
    ''' unsaved, and a later successful Save writes them too. When layouts are off, fldPers2Text16
    ''' is set to a single space; directory and file name are only written when export is on,
    ''' otherwise their loaded values are kept.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        'PURPOSE OF PROCEDURE: Save and update any changes made on the form
258:    Try
            'SET NEW SET SETTINGS FROM THE NEW SETTINGS INTO THE DATABASE
260:        If rdExportOn.CheckedIndex = 0 Then
262:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool4") = False
264:
            Else
266:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool4") = True
268:
            End If
            'if apply user layout is checked it checks the box for the layout 
270:        If rdApplyUserLayout.CheckedIndex = 0 Then
272:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool5") = False
274:
            Else
276:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool5") = True
278:
            End If

            'add the specified txt name 
280:        If rdApplyUserLayout.CheckedIndex = 1 Then
                ' A layout is required only when layouts are switched on; the check runs before
                ' the SelectedItem.ToString call, which would fail on Nothing.
                If ddUserLayout.SelectedItem Is Nothing Then
                    ' The form stays open so the user can correct the selection.
                    MessageBox.Show("Please select a User Layout", "No User Layout Selected")
                    ' Leaves before the Update below, so nothing reaches the database on this
                    ' attempt.
                    Exit Sub
                End If
282:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") = ddUserLayout.SelectedItem.ToString
284:
            Else
286:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") = " "
288:
            End If
            'add the specified directory name if the export directory is checked 
290:        If rdExportOn.CheckedIndex = 1 Then
292:            If txtExportDirectory.Text = "" Then
294:                MessageBox.Show("Please select an Export Directory", "No Export Directory Selected")
296:                Exit Sub
                Else
300:                dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text17") = txtExportDirectory.Text
                End If
302:
                'add the specified file name if the export directory is checked 
304:            If txtExportFileName.Text = "" Then
306:                MessageBox.Show("Please enter in an Export File Name", "No Export File Name Specified")
308:                Exit Sub
                Else
312:                dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text18") = txtExportFileName.Text
                End If
314:
316:
            Else
318:
            End If
320:        If rdExportFormat.CheckedIndex = 0 Then
322:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1") = 0
324:
            Else
326:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1") = 1
328:
            End If

330:        If rdOpenFile.CheckedIndex = 0 Then
332:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool6") = False
334:
            Else
336:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool6") = True
338:
            End If
            'Sets the value of the Email file based on the user's selection
340:        If rdEmailFile.CheckedIndex = 0 Then
342:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool7") = False
344:
            Else
346:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool7") = True
348:
            End If

350:
352:        Dim update As String = "Update tblpersistent2 " _
    & "set fldPers2bool4 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool4") _
    & ", fldPers2bool5 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool5") _
    & ",fldPers2Text16 = '" & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") _
    & "', fldPers2Text17 = '" & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") _
    & "' , fldPers2Text18 = '" & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") _
    & "', fldPers2Long1 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1") _
    & ", fldPers2bool6 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool6") _
    & ", fldPers2bool7 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool7") _
    & " WHERE sourceseq = " & dsGettblPersistent2Info.Tables(0).Rows(0)("sourceseq") & " "
354:        Select Case intDatabase
                ' Update sends only rows whose state changed, using the UPDATE the command builder
                ' derived from the load query; the builder can only do this if that query returns
                ' a key or unique column.
                Case 1
356:                daGettblPersistent2InfoBRD.Update(dsGettblPersistent2Info.Tables(0))
358:
                ' Same save through the SqlClient adapter and its builder.
                Case 2
360:                daGettblPersistent2Info.Update(dsGettblPersistent2Info.Tables(0))
362:
            End Select
364:        Close()
366:
        Catch ex As Exception
368:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUnimportableNotification.cmdSave_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
370:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same email-settings instance modally; this form waits until it is closed.
    ''' </summary>
    Private Sub cmdConfigureSettings_Click(sender As Object, e As EventArgs) Handles cmdConfigureSettings.Click
        'PURPOSE OF PROCEDURE: Open the Unimportable Email Settings Form when the User wants to configure the settings
372:    Try
374:        frmunimportableemailsettings2.ShowDialog()
376:
        Catch ex As Exception
378:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUnimportableNotification.cmdConfigureSettings_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
380:
        End Try
    End Sub

    ''' <summary>
    ''' Handles the email-settings form's event and raises this form's own event with a fixed action
    ''' string, whatever string the child passed.
    ''' </summary>
    Public Sub EmailUnimportablePassThrough(strEmailUnimportableAction As String) Handles frmunimportableemailsettings2.frmUnimportableEmailtoMain
        'PURPOSE OF PROCEDURE: Change the Cursor on the Main Form
382:    Try
384:        RaiseEvent frmUnimportableEventtoMain("EMAILUNIMPORTABLETESTING")
386:
        Catch ex As Exception
388:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUnimportableNotification.EmailUnimportablePassThrough " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
390:
        End Try
    End Sub

    ''' <summary>
    ''' Signature shared by this form's event and its handlers: one action string.
    ''' </summary>
    Public Delegate Sub frmUnimportableeventhandler(strUnimportableaction As String)

End Class
