''' <summary>
''' Welcome screen that turns each button or tile click into a request for its host to switch to a
''' product area. Every click handler raises frmTransmitNET2 with 0 as the sequence and an action
''' keyword such as "SWITCHACCOUNTSACH" or "ACHMERGE". Whatever subscribes to that event does the
''' real work, so this form holds no navigation logic of its own. The Load handler fills the three
''' large button captions and shifts the lower row of controls on 768-pixel-tall screens. Some
''' handlers also set the shared bolCanada_US flag or show a notice first, and each wraps its body
''' in the same Try/Catch that reports failures through the global error-message strings.
''' </summary>
Public Class frmWelcomeNET

    Public bolSuppressMetroErrorABA As Boolean

    ''' <summary>
    ''' The event is raised synchronously. With no subscriber, RaiseEvent does nothing. An exception
    ''' thrown inside a subscriber comes back to the raising handler and ends in its Catch message
    ''' box. The second argument picks the action, and the third is "SAMPLE" for every switch here
    ''' and empty only for the Canada/US update.
    ''' </summary>
    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    Private Sub frmWelcomeNET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' lngErrDescSource is set to a new, rising even number before each step, so its value
        ' tells how far the procedure got. Each handler keeps its own range of values: 10 to 38
        ' here, 40 to 48 in the next, and so on down the class.
        Dim lngErrDescSource As Integer = 10
        Try
            lngErrDescSource = 12
            MetroTilePanel1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
            lngErrDescSource = 14
            ' Captions are assigned in code at load, so any designer text on these three buttons
            ' is replaced every time the form opens.
            UltraButton1.Text = "ACH Universal - Create and Transmit ACH files in NACHA format.  Supports popular formats such as CCD, PPD, and CTX."

            lngErrDescSource = 16
            UltraButton2.Text = "Bank Positive Pay - Supports all major bank positive pay formats.  Create and Transmit your check issue files automatically and error free."

            lngErrDescSource = 18
            UltraButton3.Text = "Bank Reconciliation - High Speed automated matching and exception reporting.  Can be used to match both financial as well as non-financial data."

            lngErrDescSource = 20
            ' Only an exact primary-screen height of 768 triggers the move; a 720- or 800-pixel
            ' screen keeps the designer positions. The primary screen is checked even if the form
            ' opens on another monitor. For example, a 1366×768 display puts UltraLabel2 at 470
            ' and the four lower buttons at 512, which is 42 pixels below the label.
            If Screen.PrimaryScreen.Bounds.Height = 768 Then
                lngErrDescSource = 22
                UltraLabel2.Top = 470
                lngErrDescSource = 24
                UltraButton4.Top = 512
                lngErrDescSource = 26
                UltraButton5.Top = 512
                lngErrDescSource = 28
                UltraButton6.Top = 512
                lngErrDescSource = 30
                UltraButtonACHMerge.Top = 512
                lngErrDescSource = 32
            End If

            lngErrDescSource = 34

        Catch ex As Exception
            lngErrDescSource = 36
            ' The error is shown, not rethrown, so the form still opens with whatever captions and
            ' positions were set before the failure. Err.Description carries the caught
            ' exception's message because a Visual Basic Catch block fills the Err object.
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.frmWelcomeNET_Load " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 38
        End Try
    End Sub
    ''' <summary>
    ''' This button sends the same action as the mtrPosPay tile, so both entry points reach the
    ''' positive pay area the same way.
    ''' </summary>
    Private Sub UltraButton2_Click(sender As Object, e As EventArgs) Handles UltraButton2.Click
        Dim lngErrDescSource As Integer = 40
        Try
            lngErrDescSource = 42
            ' The Catch below only reports a failure. Neither this form nor any other caller
            ' learns that the switch did not happen.
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSBPP", "SAMPLE")
            lngErrDescSource = 44

        Catch ex As Exception
            lngErrDescSource = 46
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.UltraButton2_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 48
        End Try
    End Sub
    Private Sub UltraButton1_Click(sender As Object, e As EventArgs) Handles UltraButton1.Click
        Dim lngErrDescSource As Integer = 50
        Try
            lngErrDescSource = 52
            ' Unlike mtrACH_Click, this handler leaves bolCanada_US at whatever value it already
            ' holds. The subscriber may therefore see either mode, depending on earlier clicks.
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSACH", "SAMPLE")
            lngErrDescSource = 54

        Catch ex As Exception

            lngErrDescSource = 56
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.UltraButton1_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 58
        End Try
    End Sub
    Private Sub UltraButton3_Click(sender As Object, e As EventArgs) Handles UltraButton3.Click
        Dim lngErrDescSource As Integer = 60
        Try
            lngErrDescSource = 62
            ' The same keyword comes from the mtrBankRec tile.
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSBR", "SAMPLE")
            lngErrDescSource = 64

        Catch ex As Exception
            lngErrDescSource = 66
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.UltraButton3_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 68
        End Try
    End Sub

    Private Sub UltraButton4_Click(sender As Object, e As EventArgs) Handles UltraButton4.Click
        Dim lngErrDescSource As Integer = 70
        Try
            lngErrDescSource = 72
            ' The "ABALISTING" keyword is raised only from this button. The mtrABAListing tile
            ' opens a web page instead.
            RaiseEvent frmTransmitNET2(0, "ABALISTING", "SAMPLE")
            lngErrDescSource = 74

        Catch ex As Exception
            lngErrDescSource = 76
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.UltraButton3_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 78
        End Try
    End Sub

    Private Sub UltraButton5_Click(sender As Object, e As EventArgs) Handles UltraButton5.Click
        Dim lngErrDescSource As Integer = 80
        Try
            lngErrDescSource = 82
            ' "ACH2EXCEL" is also raised by mtrACH2Excel_Click, which shows a notice first.
            RaiseEvent frmTransmitNET2(0, "ACH2EXCEL", "SAMPLE")
            lngErrDescSource = 84

        Catch ex As Exception
            lngErrDescSource = 86
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.UltraButton3_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 88
        End Try
    End Sub

    Private Sub UltraButton6_Click(sender As Object, e As EventArgs) Handles UltraButton6.Click
        Dim lngErrDescSource As Integer = 90
        Try
            lngErrDescSource = 92
            ' "BAI2EXCEL" is also raised by mtrBAI_Click after its notice.
            RaiseEvent frmTransmitNET2(0, "BAI2EXCEL", "SAMPLE")
            lngErrDescSource = 94

        Catch ex As Exception
            lngErrDescSource = 96
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.UltraButton3_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 98
        End Try
    End Sub

    Private Sub UltraLabel2_Click(sender As Object, e As EventArgs) Handles UltraLabel2.Click

    End Sub

    Private Sub UltraButtonACHMerge_Click(sender As Object, e As EventArgs) Handles UltraButtonACHMerge.Click
        Dim lngErrDescSource As Integer = 100
        Try
            lngErrDescSource = 102
            ' This sends the same keyword as the mtrACHMerge tile, so both controls lead to the
            ' same place.
            RaiseEvent frmTransmitNET2(0, "ACHMERGE", "SAMPLE")
            lngErrDescSource = 104

        Catch ex As Exception
            lngErrDescSource = 106
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.UltraButtonACHMerge_Click" & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 108
        End Try
    End Sub

    Private Sub mtrACH_Click(sender As Object, e As EventArgs) Handles mtrACH.Click
        Dim lngErrDescSource As Integer = 110
        Try

            lngErrDescSource = 112
            ' The flag is cleared before raising, so the subscriber that handles the ACH switch
            ' sees False. mtrUseExisting_Click_1 raises the same action with the flag True, so
            ' this flag is the only thing that separates the two tiles.
            bolCanada_US = False
            lngErrDescSource = 114
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSACH", "SAMPLE")
            lngErrDescSource = 116

        Catch ex As Exception
            lngErrDescSource = 118
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrACH_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 120
        End Try
    End Sub

    Private Sub mtrPosPay_Click(sender As Object, e As EventArgs) Handles mtrPosPay.Click
        Dim lngErrDescSource As Integer = 122
        Try
            lngErrDescSource = 124
            ' This tile mirrors UltraButton2_Click, raising the same keyword with the same
            ' arguments.
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSBPP", "SAMPLE")
            lngErrDescSource = 126

        Catch ex As Exception
            lngErrDescSource = 128
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrPosPay_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 130
        End Try
    End Sub

    Private Sub mtrBankRec_Click(sender As Object, e As EventArgs) Handles mtrBankRec.Click
        Dim lngErrDescSource As Integer = 132
        Try
            lngErrDescSource = 134
            ' This tile mirrors UltraButton3_Click.
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSBR", "SAMPLE")
            lngErrDescSource = 136

        Catch ex As Exception
            lngErrDescSource = 138
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrBankRec_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 140
        End Try
    End Sub

    Private Sub mtrABAListing_Click(sender As Object, e As EventArgs) Handles mtrABAListing.Click
        Dim lngErrDescSource As Integer = 142
        Try
            lngErrDescSource = 144
            ' Process.Start hands the address to the system's default handler. If nothing can be
            ' started, it throws, and the Catch below reports the failure in a message box.
            Process.Start("https://help.productvendor.example/hc/en-us/requests/new")
            lngErrDescSource = 146

        Catch ex As Exception
            lngErrDescSource = 148
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrABAListing_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 150
        End Try
    End Sub

    Private Sub mtrACH2Excel_Click(sender As Object, e As EventArgs) Handles mtrACH2Excel.Click
        Dim lngErrDescSource As Integer = 152
        Try
            lngErrDescSource = 154
            ' MsgBox is modal, so the event is raised only after the user dismisses the notice.
            ' Closing the box by any means still goes on to raise it.
            MsgBox("FYI - You can access ACH-2-Excel from ACH Universal", MsgBoxStyle.OkOnly, "ACH-2-Excel")
            lngErrDescSource = 156
            ' The raise comes after the notice, so the switch happens even though the message only
            ' points elsewhere.
            RaiseEvent frmTransmitNET2(0, "ACH2EXCEL", "SAMPLE")
            lngErrDescSource = 158
        Catch ex As Exception
            lngErrDescSource = 162
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrACH2Excel_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 164
        End Try
    End Sub

    Private Sub mtrACHMerge_Click(sender As Object, e As EventArgs) Handles mtrACHMerge.Click
        Dim lngErrDescSource As Integer = 166
        Try
            lngErrDescSource = 168
            ' This is the same action as UltraButtonACHMerge_Click.
            RaiseEvent frmTransmitNET2(0, "ACHMERGE", "SAMPLE")
            lngErrDescSource = 170

        Catch ex As Exception
            lngErrDescSource = 172
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrACHMerge_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 174
        End Try
    End Sub

    Private Sub mtrBAI_Click(sender As Object, e As EventArgs) Handles mtrBAI.Click
        Dim lngErrDescSource As Integer = 176
        Try
            lngErrDescSource = 178
            ' This notice is also modal. The BAI2EXCEL action follows only after OK is pressed,
            ' and UltraButton6 sends the same keyword without a notice.
            MsgBox("FYI - You can access BAI Utilities from Bank Positive Pay", MsgBoxStyle.OkOnly, "BAI Utilities")
            lngErrDescSource = 180
            RaiseEvent frmTransmitNET2(0, "BAI2EXCEL", "SAMPLE")
            lngErrDescSource = 182

        Catch ex As Exception
            lngErrDescSource = 184
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrBAI_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 186
        End Try
    End Sub

    Private Sub mtrUseExisting_Click(sender As Object, e As EventArgs)
        Dim lngErrDescSource As Integer = 188
        Try
            lngErrDescSource = 190
            Process.Start("http://www.productvendor.example/contact-us/index.aspx")
            lngErrDescSource = 192

        Catch ex As Exception
            lngErrDescSource = 194
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrUseExisting_Click " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 196
        End Try
    End Sub

    Private Sub mtrUseExisting_Click_1(sender As Object, e As EventArgs) Handles mtrUseExisting.Click
        Dim lngErrDescSource As Integer = 198
        Try
            lngErrDescSource = 200
            ' The flag is set True before the first raise, so the ACH switch subscriber runs in
            ' Canada/US mode. This is the one difference from mtrACH_Click.
            bolCanada_US = True
            lngErrDescSource = 202
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSACH", "SAMPLE")
            lngErrDescSource = 204
            ' Setting the flag again right before the second raise ensures that
            ' "CallUpdateCanada_US" is handled with the flag True, whatever the first subscriber
            ' did to the shared flag.
            bolCanada_US = True
            lngErrDescSource = 206
            ' This second event carries an empty report name. Because RaiseEvent is synchronous,
            ' it runs only after the first subscriber returns. If the first raise throws, control
            ' jumps to the Catch block and this update is skipped.
            RaiseEvent frmTransmitNET2(0, "CallUpdateCanada_US", "")
            lngErrDescSource = 208

        Catch ex As Exception
            lngErrDescSource = 210
            MsgBox(strGlobalErrorString & vbCrLf &
               "Procedure: PRINEREX.frmWelcomeNET.mtrUseExisting_Click_1 " & vbCrLf &
               Err.Description & vbCrLf &
               "Error Number: " & Err.Number & vbCrLf &
               "Line #: " & Err.Erl & vbCrLf &
               strGlobalErrorStringEnd)

            lngErrDescSource = 212
        End Try
    End Sub
End Class
