''' <summary>
''' Utilities page: the free conversion and listing tools. Hosted in the right panel of frmMainNET; each button raises frmTransmitNET2 with an
''' action name the frmMainNET.frmTransmit2 router handles.
''' </summary>
Public Class frmWelcomeUtilities
    Inherits System.Windows.Forms.Form

    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Friend UltraLabel1 As New Label
    Friend FlowLayoutPanel1 As New FlowLayoutPanel

    ' Caption, action and report name of each button.
    Private ReadOnly strButtons(,) As String = {{"ABA Listing", "ABALISTING", "SAMPLE"}, {"ACH to Excel", "ACH2EXCEL", "SAMPLE"}, {"BAI to Excel", "BAI2EXCEL", "SAMPLE"}, {"ACH Merge", "ACHMERGE", "SAMPLE"}, {"Back", "BackToWelcomeNEW", ""}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmWelcomeUtilities"
        Me.Text = "Utilities"
        Me.BackColor = Color.White
        UltraLabel1.Dock = DockStyle.Top
        UltraLabel1.Height = 40
        UltraLabel1.Font = New Font("Segoe UI", 14)
        UltraLabel1.Text = "Utilities"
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
