''' <summary>
''' What the small added forms share: the account-database query they run, and the base forms of
''' the pages and lists that differ only in their names, captions, actions and queries.
''' </summary>
Friend Module SimpleForms

    ''' <summary>
    ''' Runs strSQLText on the account database (intDatabase 1: cnnhomebrd, 2: cnnhome) with the
    ''' values for its @ parameters in order, and returns the rows (or Nothing when bolQuery is False).
    ''' </summary>
    Friend Function RunSQL(strSQLText As String, bolQuery As Boolean, ParamArray objValues() As Object) As DataTable
        Dim dt As New DataTable
        Dim cmd As System.Data.Common.DbCommand
        If intDatabase = 1 Then
            cmd = New OleDb.OleDbCommand(System.Text.RegularExpressions.Regex.Replace(strSQLText, "@\w+", "?"), cnnhomebrd)
        Else
            cmd = New SqlClient.SqlCommand(strSQLText, cnnhome)
        End If
        Dim ms As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(strSQLText, "@\w+")
        For i As Integer = 0 To objValues.Length - 1
            Dim prm As System.Data.Common.DbParameter = cmd.CreateParameter()
            prm.ParameterName = ms(i).Value
            prm.Value = If(objValues(i) Is Nothing, DBNull.Value, objValues(i))
            cmd.Parameters.Add(prm)
        Next
        If cmd.Connection.State = ConnectionState.Closed Then cmd.Connection.Open()
        If bolQuery Then
            dt.Load(cmd.ExecuteReader())
            Return dt
        End If
        cmd.ExecuteNonQuery()
        Return Nothing
    End Function

    ''' <summary>Makes frm a fixed dialog named strName, captioned strText, centred on its parent.</summary>
    Friend Sub SetUpDialog(frm As Form, strName As String, strText As String, szClient As Size)
        frm.Name = strName
        frm.Text = strText
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ClientSize = szClient
    End Sub

    ''' <summary>
    ''' Adds rows to frm from the top, 32 apart: each row's caption as a label on the left and its
    ''' control at intX, intWidth wide. Returns the top of the next row.
    ''' </summary>
    Friend Function AddLabelledRows(frm As Form, intX As Integer, intWidth As Integer, ParamArray rows As Object()()) As Integer
        Dim y As Integer = 15
        For Each r As Object() In rows
            frm.Controls.Add(New Label With {.Text = r(0), .Location = New Point(15, y + 3), .AutoSize = True})
            CType(r(1), Control).SetBounds(intX, y, intWidth, 24) : frm.Controls.Add(r(1))
            y += 32
        Next
        Return y
    End Function

    ''' <summary>
    ''' The ISO codes (for IAT entries) of the .NET region tables, each once, sorted by code:
    ''' fnCode gives a region's code and fnName its name, shown under strNameColumn.
    ''' </summary>
    Friend Function RegionCodes(strNameColumn As String, fnCode As Func(Of Globalization.RegionInfo, String), fnName As Func(Of Globalization.RegionInfo, String)) As DataView
        Dim dt As New DataTable
        dt.Columns.Add("Code") : dt.Columns.Add(strNameColumn)
        Dim seen As New HashSet(Of String)
        For Each ci As Globalization.CultureInfo In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures)
            Try
                Dim ri As New Globalization.RegionInfo(ci.Name)
                If seen.Add(fnCode(ri)) Then dt.Rows.Add(fnCode(ri), fnName(ri))
            Catch ex As ArgumentException
            End Try
        Next
        dt.DefaultView.Sort = "Code"
        Return dt.DefaultView
    End Function

    ''' <summary>The error message the forms show, naming the procedure strProcedure.</summary>
    Friend Sub ShowFormError(strProcedure As String)
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX." & strProcedure & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & strGlobalErrorStringEnd)
    End Sub
End Module

''' <summary>
''' A page of frmMainNET's right panel with a title and a row of buttons; each button raises
''' frmTransmitNET2 with an action name the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public MustInherit Class frmButtonPage
    Inherits System.Windows.Forms.Form

    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend UltraLabel1 As New Label
    Friend FlowLayoutPanel1 As New FlowLayoutPanel

    ' Caption, action and report name of each button.
    Private ReadOnly strButtons(,) As String

    Protected Sub New(strName As String, strText As String, strButtons(,) As String)
        Me.strButtons = strButtons
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = strName
        Me.Text = strText
        Me.BackColor = Color.White
        UltraLabel1.Dock = DockStyle.Top
        UltraLabel1.Height = 40
        UltraLabel1.Font = New Font("Segoe UI", 14)
        UltraLabel1.Text = strText
        FlowLayoutPanel1.Dock = DockStyle.Fill
        For i As Integer = 0 To strButtons.GetUpperBound(0)
            Dim b As New Button With {.Text = strButtons(i, 0), .Tag = i, .Size = New Size(220, 80)}
            AddHandler b.Click, AddressOf cmd_Click
            FlowLayoutPanel1.Controls.Add(b)
        Next
        Me.Controls.Add(FlowLayoutPanel1)
        Me.Controls.Add(UltraLabel1)
        Me.ResumeLayout(False)
    End Sub

    Private Sub cmd_Click(sender As Object, e As EventArgs)
        Dim i As Integer = CType(sender, Button).Tag
        RaiseEvent frmTransmitNET2(0, strButtons(i, 1), strButtons(i, 2))
    End Sub
End Class

''' <summary>
''' A page of frmMainNET's right panel with an explorer list: double-clicking an item hands its
''' action (column 1 of strExplorerItems) to OnExplorerItem.
''' </summary>
Public MustInherit Class frmExplorerPage
    Inherits System.Windows.Forms.Form

    ' Explorer items: caption and the action each raises.
    Protected strExplorerItems(,) As String
    Private lstExplorer As ListBox

    Protected Sub SetExplorer(lst As ListBox, strItems(,) As String)
        lstExplorer = lst
        strExplorerItems = strItems
        AddHandler lst.DoubleClick, AddressOf Explorer_DoubleClick
    End Sub

    Protected MustOverride Sub OnExplorerItem(strAction As String)

    ''' <summary>Fills the explorer list with the items' captions.</summary>
    Protected Sub FillExplorer()
        lstExplorer.Items.Clear()
        For i As Integer = 0 To strExplorerItems.GetUpperBound(0)
            lstExplorer.Items.Add(strExplorerItems(i, 0))
        Next
    End Sub

    Private Sub Explorer_DoubleClick(sender As Object, e As EventArgs)
        If lstExplorer.SelectedIndex < 0 Then Exit Sub
        OnExplorerItem(strExplorerItems(lstExplorer.SelectedIndex, 1))
    End Sub
End Class

''' <summary>
''' A product home page of frmMainNET's right panel: an explorer list on the left, buttons on the
''' right. The list's items and the buttons raise frmTransmitNET2 with the action names the
''' frmMainNET.frmTransmit2 router handles.
''' </summary>
Public MustInherit Class frmExplorerHome
    Inherits frmExplorerPage

    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend WithEvents SplitContainer1 As New SplitContainer
    Friend UltraLabel2 As New Label
    Private ReadOnly dicActions As New Dictionary(Of Object, String)

    ''' <summary>
    ''' Lays out the page with lst filling the left panel and UltraLabel2 heading the right one (the
    ''' caller adds the right panel's controls); each of buttons raises the action of strActions beside it.
    ''' </summary>
    Protected Sub Build(strName As String, strText As String, lst As ListBox, strItems(,) As String, buttons() As Button, strActions() As String)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = strName
        Me.Text = strText
        Me.BackColor = Color.White
        SplitContainer1.Size = New Size(1000, 700)
        SplitContainer1.SplitterDistance = 200
        SplitContainer1.Dock = DockStyle.Fill
        lst.Dock = DockStyle.Fill
        SplitContainer1.Panel1.Controls.Add(lst)
        UltraLabel2.SetBounds(30, 20, 600, 30)
        UltraLabel2.Font = New Font("Segoe UI", 14)
        SetExplorer(lst, strItems)
        For i As Integer = 0 To buttons.Length - 1
            dicActions.Add(buttons(i), strActions(i))
            AddHandler buttons(i).Click, AddressOf cmd_Click
        Next
    End Sub

    ''' <summary>
    ''' The bank reconciliation and positive pay layout: three large buttons, then setup and help
    ''' below, with strCaptions; adds UltraLabel2 and the buttons to the right panel.
    ''' </summary>
    Protected Sub AddTileButtons(buttons() As Button, strCaptions() As String)
        Dim rcBounds() As Rectangle = {New Rectangle(30, 90, 180, 120), New Rectangle(260, 90, 180, 120), New Rectangle(145, 315, 180, 120),
            New Rectangle(30, 460, 130, 40), New Rectangle(300, 460, 130, 40)}
        For i As Integer = 0 To buttons.Length - 1
            buttons(i).Bounds = rcBounds(i) : buttons(i).Text = strCaptions(i)
        Next
        SplitContainer1.Panel2.Controls.Add(UltraLabel2)
        SplitContainer1.Panel2.Controls.AddRange(buttons)
    End Sub

    Protected Overrides Sub OnExplorerItem(strAction As String)
        RaiseEvent frmTransmitNET2(0, strAction, "")
    End Sub

    Private Sub cmd_Click(sender As Object, e As EventArgs)
        Try
            RaiseEvent frmTransmitNET2(0, dicActions(sender), "")
        Catch ex As Exception
            ShowFormError(Me.GetType().Name & ".cmd_Click")
        End Try
    End Sub
End Class

''' <summary>
''' A getting-started page of frmMainNET's right panel. Each explorer item raises
''' frmGettingStartedEvent with the item name frmMainNET.GettingStartedEventHandler handles.
''' </summary>
Public MustInherit Class frmGettingStartedPage
    Inherits frmExplorerPage

    Public Event frmGettingStartedEvent(ByVal strGettingStartedItem As String)

    Friend lblAccountName As New Label
    Private chkHomePage As CheckBox

    ''' <summary>Lays out the page with its explorer list lst and its home-page check box chk.</summary>
    Protected Sub Build(strName As String, strText As String, lst As ListBox, chk As CheckBox, strItems(,) As String)
        SetExplorer(lst, strItems)
        chkHomePage = chk
        AddHandler chk.CheckedChanged, AddressOf chkHomePage_CheckedChanged
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = strName
        Me.Text = strText
        Me.BackColor = Color.White
        lblAccountName.SetBounds(20, 10, 600, 24)
        lst.SetBounds(20, 40, 400, 300)
        chk.SetBounds(20, 350, 400, 24)
        chk.Text = "Display the home page at start instead of this page"
        Me.Controls.AddRange(New Control() {lblAccountName, lst, chk})
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub OnExplorerItem(strAction As String)
        RaiseEvent frmGettingStartedEvent(strAction)
    End Sub

    ''' <summary>Checked means the home page is shown instead of getting started.</summary>
    Private Sub chkHomePage_CheckedChanged(sender As Object, e As EventArgs)
        bolShowGettingStarted = Not chkHomePage.Checked
    End Sub
End Class

''' <summary>
''' A read-only list in a grid. Given strSQL, the list is that query's rows on the account
''' database, read each time the form is shown and on Refresh; otherwise the form fills dgvList.
''' </summary>
Public MustInherit Class frmGridList
    Inherits System.Windows.Forms.Form

    Friend dgvList As New DataGridView
    Friend WithEvents cmdRefresh As Button
    Private ReadOnly strListSQL As String

    Protected Sub New(strName As String, strText As String, szClient As Size, Optional strSQL As String = Nothing)
        Me.Name = strName
        Me.Text = strText
        Me.ClientSize = szClient
        dgvList.Dock = DockStyle.Fill
        dgvList.ReadOnly = True : dgvList.AllowUserToAddRows = False
        dgvList.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.Controls.Add(dgvList)
        If strSQL Is Nothing Then Exit Sub
        strListSQL = strSQL
        cmdRefresh = New Button With {.Text = "Refresh", .Dock = DockStyle.Bottom}
        Me.Controls.Add(cmdRefresh)
    End Sub

    Private Sub frmGridList_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged, cmdRefresh.Click
        If strListSQL Is Nothing OrElse Not Me.Visible Then Exit Sub
        Try
            dgvList.DataSource = RunSQL(strListSQL, True)
        Catch ex As Exception
            ShowFormError(Me.GetType().Name & "_VisibleChanged")
        End Try
    End Sub
End Class

''' <summary>
''' Backs up the account's SQL Server database (strSQLInitialCatalog) to a .bak file with BACKUP
''' DATABASE, or restores it from one with RESTORE DATABASE, replacing it.
''' </summary>
Public MustInherit Class frmDatabaseFile
    Inherits System.Windows.Forms.Form

    Friend txtCatalog As New TextBox
    Friend txtFile As New TextBox
    Friend WithEvents cmdBrowse As New Button
    Friend WithEvents cmdRun As New Button
    Friend WithEvents cmdClose As New Button
    Private ReadOnly bolRestore As Boolean
    Private ReadOnly strTitle As String

    Protected Sub New(strName As String, bolRestore As Boolean)
        Me.bolRestore = bolRestore
        strTitle = If(bolRestore, "Restore Database", "Backup Database")
        SetUpDialog(Me, strName, strTitle, New Size(520, 130))
        Me.Controls.Add(New Label With {.Text = "Database", .Location = New Point(15, 18), .AutoSize = True})
        Me.Controls.Add(New Label With {.Text = "Backup file", .Location = New Point(15, 53), .AutoSize = True})
        txtCatalog.SetBounds(110, 15, 300, 24) : txtCatalog.Text = strSQLInitialCatalog
        txtFile.SetBounds(110, 50, 300, 24)
        cmdBrowse.SetBounds(420, 48, 85, 28) : cmdBrowse.Text = "Browse..."
        cmdRun.SetBounds(320, 90, 90, 30) : cmdRun.Text = If(bolRestore, "Restore", "Backup")
        cmdClose.SetBounds(420, 90, 85, 30) : cmdClose.Text = "Close"
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {txtCatalog, txtFile, cmdBrowse, cmdRun, cmdClose})
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim dlg As FileDialog = If(bolRestore, CType(New OpenFileDialog, FileDialog), New SaveFileDialog)
        dlg.Filter = "SQL Server backup (*.bak)|*.bak|All files (*.*)|*.*" : dlg.FileName = txtFile.Text
        If dlg.ShowDialog() = DialogResult.OK Then txtFile.Text = dlg.FileName
    End Sub

    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
        Try
            If Trim(txtCatalog.Text) = "" Or Trim(txtFile.Text) = "" Then
                MessageBox.Show("Please enter the database and the backup file.", strTitle)
                Exit Sub
            End If
            Dim csb As New SqlClient.SqlConnectionStringBuilder(connstr)
            csb.InitialCatalog = "master"
            Using cnn As New SqlClient.SqlConnection(csb.ConnectionString)
                cnn.Open()
                Dim strDatabase As String = "[" & Replace(Trim(txtCatalog.Text), "]", "]]") & "]"
                Dim cmd As New SqlClient.SqlCommand(If(bolRestore, "RESTORE DATABASE " & strDatabase & " FROM DISK = @file WITH REPLACE", "BACKUP DATABASE " & strDatabase & " TO DISK = @file WITH INIT"), cnn)
                cmd.Parameters.AddWithValue("@file", txtFile.Text)
                cmd.CommandTimeout = 0
                Me.Cursor = Cursors.WaitCursor
                cmd.ExecuteNonQuery()
            End Using
            Me.Cursor = Cursors.Default
            MessageBox.Show(If(bolRestore, "The restore is complete. Please reopen the account.", "The backup is complete."), strTitle)
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ShowFormError(Me.GetType().Name & ".cmdRun_Click")
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
