' Exposes a Windows Forms user control to COM hosts through the Interop Forms Toolkit helpers.
' Shared hooks register and unregister the control when the assembly is registered for COM. Mouse,
' focus and window messages are turned into the control's own Click, DblClick, Enter, Leave and
' validation events, and colors cross the boundary as OLE color integers. WndProc and the
' ControlAdded handler together drive focus and validation for child controls. Two public methods
' let the host show a test message and close the shared database connections.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Microsoft.InteropFormTools

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs when the assembly is registered for COM and passes the control's type to the toolkit.
    ''' The attribute hides it from IntelliSense.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <ComRegisterFunction()>
    Private Shared Sub Register(ByVal t As Type)
        Microsoft.InteropFormTools.ComRegistration.RegisterControl(t)
    End Sub

    ''' <summary>
    ''' Counterpart of Register. It runs on COM unregistration to undo the control registration.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <ComUnregisterFunction()>
    Private Shared Sub Unregister(ByVal t As Type)
        Microsoft.InteropFormTools.ComRegistration.UnregisterControl(t)
    End Sub

    ''' <summary>
    ''' Re-raises the Windows Forms click as the class's own parameterless Click event.
    ''' </summary>
    Private Sub InteropUserControl_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    ''' <summary>
    ''' Any change to focus or keyboard cue state triggers SetVB6Focus.
    ''' </summary>
    Private Sub InteropUserControl_ChangeUICues(sender As Object, e As System.Windows.Forms.UICuesEventArgs) Handles Me.ChangeUICues
        SetVB6Focus()
    End Sub

    Private Sub InteropUserControl_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

    Public Shadows Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Shadows Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' The fore color is read and written as an OLE color integer, converted to and from
    ''' System.Drawing.Color by the toolkit helpers.
    ''' </summary>
    Public Property ForegroundColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Property BackgroundColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Background images are refused: a non-null value shows an information box, the base image is
    ''' always reset to Nothing, and the getter returns Nothing.
    ''' </summary>
    Public Overrides Property BackgroundImage As System.Drawing.Image
        Set(value As System.Drawing.Image)
            If value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' When the control loses focus, it is handed to the toolkit's focus handler.
    ''' </summary>
    Private Sub UserControl_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    Public Sub New()
        InitializeComponent()
        ' OnCreateControl is called directly after InitializeComponent, so creation logic runs
        ' during construction.
        Me.OnCreateControl()
    End Sub

    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_SETFOCUS As Integer = &H7
        Const WM_PARENTNOTIFY As Integer = &H210
        Const WM_DESTROY As Integer = &H2
        Const WM_LBUTTONDOWN As Integer = &H201
        Const WM_RBUTTONDOWN As Integer = &H204

        ' WM_SETFOCUS raises Enter. A left or right button press reported through WM_PARENTNOTIFY
        ' raises Enter only when focus is not already inside the control, so clicks between
        ' children don't repeat it.
        If m.Msg = WM_SETFOCUS Then
            Me.OnEnter(New System.EventArgs)
        ElseIf m.Msg = WM_PARENTNOTIFY AndAlso (m.WParam.ToInt32 = WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = WM_RBUTTONDOWN) Then
            If Not Me.ContainsFocus Then
                Me.OnEnter(New System.EventArgs)
            End If
        ElseIf m.Msg = WM_DESTROY AndAlso Not Me.IsDisposed AndAlso Not Me.Disposing Then
            MyBase.Dispose()
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' The toolkit attaches ValidationHandler to each child as it is added, so the user control can
    ''' run its own Leave and validation sequence.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Does nothing while focus is still inside the control. Otherwise it raises Leave, then
    ''' Validating if CausesValidation is set. A cancel refocuses the active child; with no active
    ''' child, neither the refocus nor Validated happens.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.ContainsFocus Then Return
        Me.OnLeave(e)
        If Me.CausesValidation Then
            Dim validationArgs As New System.ComponentModel.CancelEventArgs
            Me.OnValidating(validationArgs)
            If validationArgs.Cancel AndAlso Me.ActiveControl IsNot Nothing Then
                Me.ActiveControl.Focus()
            Else
                Me.OnValidated(e)
            End If
        End If
    End Sub

    Private WithEvents frmEmailMarkUnmarkNet2 As New frmEmailMarkUnmarkNet

    ''' <summary>
    ''' Shows the passed string after a fixed prefix. On error, a message box reports the procedure
    ''' name, Err.Number and the label that Err.Erl resolves to.
    ''' </summary>
    Public Sub TestFromVB6(ByVal strvb6 As String)
        On Error GoTo 0
98:     On Error GoTo TrapError

100:    MessageBox.Show("Sent from VB6...shown in .NET" & strvb6)

102:    On Error GoTo 0
        Exit Sub
TrapError:
104:    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.TestFromVB6 " & vbNewLine &
               Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
106:    On Error GoTo 0
    End Sub

    Private command4 As New SqlClient.SqlCommand
    Private cmdadodb As New ADODB.Command
    Private ckinteropcrypt As New CryptKeeper
    ''' <summary>
    ''' Closes whichever shared connections are open. Two are compared with adStateClosed; for the
    ''' other three, any nonzero State counts as open. The first error jumps to TrapError, so later
    ''' connections are not closed.
    ''' </summary>
    Public Sub KillEverything()
        On Error GoTo 0
108:    On Error GoTo TrapError

110:    If cnnAccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then
112:        cnnAccounts.Close()
114:    End If
116:    If cnnhomebrd.State Then
118:        cnnhomebrd.Close()
120:    End If
122:    If cnnhome.State Then
124:        cnnhome.Close()
126:    End If
128:    If cnnSQL2.State Then
130:        cnnSQL2.Close()
132:    End If
134:    If cnnhomeADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then
136:        cnnhomeADODB.Close()
138:    End If
140:    On Error GoTo 0
        Exit Sub
TrapError:
142:    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.KillEverything " & vbNewLine &
               Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
144:    On Error GoTo 0
    End Sub
End Class
