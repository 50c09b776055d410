''' <summary>
''' Options window; its tabs and labels are built in the designer partial.
''' </summary>
Public Class frmOptionsNET2

    ''' <summary>
    ''' The QuickBooks Desktop encryption buttons hand their work to the host through the
    ''' frmMainNET.frmTransmit2 router (QBVB6EncryptRUN_ENC, _DEC, LISTING, WIZARD).
    ''' </summary>
    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    Private WithEvents cmd4IxraRaEncrypt As New Button With {.Text = "Encrypt QuickBooks Desktop data", .Bounds = New Rectangle(20, 20, 260, 30)}
    Private WithEvents cmd4IxraRaDecrypt As New Button With {.Text = "Decrypt QuickBooks Desktop data", .Bounds = New Rectangle(20, 60, 260, 30)}
    Private WithEvents cmd4IxraRaListing As New Button With {.Text = "Encryption listing", .Bounds = New Rectangle(20, 100, 260, 30)}
    Private WithEvents cmd4IxraRaWizard As New Button With {.Text = "Encryption wizard", .Bounds = New Rectangle(20, 140, 260, 30)}

    Private Sub UltraTabSharedControlsPage1_Paint(sender As Object, e As PaintEventArgs) Handles UltraTabSharedControlsPage1.Paint

    End Sub

    ''' <summary>
    ''' strPassOptionFormConfig ("CAN", "SameDay") is set by the caller only while the dialog is
    ''' open; both are ACH settings, so the ACH Setup tab is shown for them.
    ''' </summary>
    Private Sub frmOptionsNET2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not UltraTabPageControl4.Controls.Contains(cmd4IxraRaEncrypt) Then
            UltraTabPageControl4.Controls.AddRange(New Control() {cmd4IxraRaEncrypt, cmd4IxraRaDecrypt, cmd4IxraRaListing, cmd4IxraRaWizard})
        End If
        Me.Text = "Options"
        If strPassOptionFormConfig = "CAN" Or strPassOptionFormConfig = "SameDay" Then tabOptionsNET2.Tabs(0).Selected = True
    End Sub

    Public Sub cmd4IxraRaEncrypt_Click(sender As Object, e As EventArgs) Handles cmd4IxraRaEncrypt.Click
        RaiseEvent frmTransmitNET2(0, "QBVB6EncryptRUN_ENC", "")
    End Sub

    Private Sub cmd4IxraRa_Click(sender As Object, e As EventArgs) Handles cmd4IxraRaDecrypt.Click, cmd4IxraRaListing.Click, cmd4IxraRaWizard.Click
        RaiseEvent frmTransmitNET2(0, If(sender Is cmd4IxraRaDecrypt, "QBVB6EncryptRUN_DEC", If(sender Is cmd4IxraRaListing, "QBVB6EncryptLISTING", "QBVB6EncryptWIZARD")), "")
    End Sub
End Class
