''' <summary>
''' Create-and-transmit page hosted in frmMainNET's right panel. Creating the file is the host's
''' work: the buttons raise frmTransmitNET2 and the router passes them on. The file location is
''' kept in tblPersistent.PosPayDefIssueFileName.
''' </summary>
Public Class frmTransmitNET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The page tells its host what to do through this event. Every raise in this class passes 0 as
    ''' the sequence number and an empty report name; only the action name varies.
    ''' </summary>
    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend lblTitle As New Label
    Friend lblFileLocation As New Label
    Friend WithEvents cmdCreateFile As New Button
    Friend WithEvents cmdChangeFileLocation As New Button
    Friend WithEvents cmdLastFileCreated As New Button
    Friend WithEvents cmdTransmitSettings As New Button
    ''' <summary>
    ''' Hidden when the page is built; nothing in this class makes it visible.
    ''' </summary>
    Friend WithEvents cmdNotSetup As New Button

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmTransmitNET"
        Me.Text = "Create and Transmit"
        Me.BackColor = Color.White
        lblTitle.SetBounds(30, 20, 600, 30) : lblTitle.Font = New Font("Segoe UI", 14)
        lblFileLocation.SetBounds(30, 60, 700, 20)
        Dim x As Integer = 30
        ' Places the four buttons in one row, 160 wide with a 10-pixel gap: their left edges are
        ' 30, 200, 370 and 540.
        For Each b As Button In New Button() {cmdCreateFile, cmdChangeFileLocation, cmdLastFileCreated, cmdTransmitSettings}
            b.SetBounds(x, 100, 160, 60) : x += 170
        Next
        ' cmdCreateFile gets its text from UpdateCanda_USTransmit, which the constructor calls
        ' last.
        cmdChangeFileLocation.Text = "Change File Location" : cmdLastFileCreated.Text = "View Last File Created"
        cmdTransmitSettings.Text = "Transmission Settings"
        cmdNotSetup.SetBounds(30, 180, 330, 40) : cmdNotSetup.Text = "Setup is not complete - click to finish setup"
        cmdNotSetup.ForeColor = Color.Red : cmdNotSetup.Visible = False
        Me.Controls.AddRange(New Control() {lblTitle, lblFileLocation, cmdCreateFile, cmdChangeFileLocation, cmdLastFileCreated, cmdTransmitSettings, cmdNotSetup})
        ' Sets the wording at construction. The method is public, so the host can call it again
        ' after bolCanada_US changes.
        UpdateCanda_USTransmit()
    End Sub

    ''' <summary>Shows EFT or ACH wording as bolCanada_US says.</summary>
    Public Sub UpdateCanda_USTransmit()
        ' True gives "EFT" and False gives "ACH". For example, True yields the title "Create and
        ' Transmit EFT File".
        Dim strFile As String = If(bolCanada_US, "EFT", "ACH")
        lblTitle.Text = "Create and Transmit " & strFile & " File"
        cmdCreateFile.Text = "Create " & strFile & " File"
    End Sub

    Private Sub frmTransmitNET_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The location is read again each time the page is shown, so a value stored while the page
        ' was hidden appears.
        If Me.Visible Then lblFileLocation.Text = "File location: " & GetFileLocation()
    End Sub

    ''' <summary>
    ''' Returns "" when the recordset is not open or the field is null. Callers treat "" as "no
    ''' location stored".
    ''' </summary>
    Private Function GetFileLocation() As String
        GetFileLocation = ""
        If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
            ' The DBNull check comes before CStr because CStr(DBNull.Value) throws an
            ' InvalidCastException.
            If Not rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is DBNull.Value Then GetFileLocation = CStr(rsttblPersistent.Fields("PosPayDefIssueFileName").Value)
        End If
    End Function

    ''' <summary>
    ''' Asks for the file the next created file is written to and stores it in tblPersistent.
    ''' </summary>
    Public Sub cmdChangeFileLocation_Click(sender As Object, e As EventArgs) Handles cmdChangeFileLocation.Click
        Try
            ' OverwritePrompt is off because choosing an existing file only records the location;
            ' nothing is written here.
            Dim dlg As New SaveFileDialog With {.Title = "Location of the created file", .OverwritePrompt = False, .Filter = "All files (*.*)|*.*"}
            Dim strOld As String = GetFileLocation()
            ' The dialog starts at the stored folder and file name only when a location is already
            ' stored.
            If strOld <> "" Then
                dlg.InitialDirectory = System.IO.Path.GetDirectoryName(strOld)
                dlg.FileName = System.IO.Path.GetFileName(strOld)
            End If
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' The new location is written back only while the recordset is open.
            If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                rsttblPersistent.Fields("PosPayDefIssueFileName").Value = dlg.FileName
                rsttblPersistent.Update()
            End If
            lblFileLocation.Text = "File location: " & dlg.FileName
            ' Raised after the change so the host can act on it; the action name "REFRESHP" goes
            ' to its router unchanged.
            RaiseEvent frmTransmitNET2(0, "REFRESHP", "")
        Catch ex As Exception
            ShowFormError("frmTransmitNET.cmdChangeFileLocation_Click")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves four buttons and matches the sender by reference. cmdChangeFileLocation
    ''' has its own handler instead.
    ''' </summary>
    Private Sub cmd_Click(sender As Object, e As EventArgs) Handles cmdCreateFile.Click, cmdLastFileCreated.Click, cmdTransmitSettings.Click, cmdNotSetup.Click
        Select Case True
            Case sender Is cmdCreateFile : RaiseEvent frmTransmitNET2(0, "CREATEACHFILE", "")
            Case sender Is cmdLastFileCreated : RaiseEvent frmTransmitNET2(0, "LASTFILECREATED", "")
            Case sender Is cmdTransmitSettings : RaiseEvent frmTransmitNET2(0, "MNUFILEOPTSTRANSMIT", "")
            Case sender Is cmdNotSetup : RaiseEvent frmTransmitNET2(0, "MODIFYSETTINGS", "")
        End Select
    End Sub
End Class
