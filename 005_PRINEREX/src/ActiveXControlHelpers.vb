''' <summary>
''' Helpers for a UserControl hosted as an ActiveX control: OLE colour conversion and the focus
''' handling that lets the control report Leave/validation as a whole.
''' </summary>
Module ActiveXControlHelpers

    Public Function GetOleColorFromColor(ByVal color As System.Drawing.Color) As Integer
        Return System.Drawing.ColorTranslator.ToOle(color)
    End Function

    Public Function GetColorFromOleColor(ByVal oleColor As Integer) As System.Drawing.Color
        Return System.Drawing.ColorTranslator.FromOle(oleColor)
    End Function

    ''' <summary>
    ''' The control itself lost focus: validate it as when one of its children does.
    ''' </summary>
    Public Sub HandleFocus(ByVal ctl As InteropUserControl)
        ctl.ValidationHandler(ctl, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Attaches handler to LostFocus of ctl and of every child it holds or gets later.
    ''' </summary>
    Public Sub WireUpHandlers(ByVal ctl As Control, ByVal handler As EventHandler)
        If ctl Is Nothing Then Return
        AddHandler ctl.LostFocus, handler
        AddHandler ctl.ControlAdded, Sub(s As Object, e As ControlEventArgs) WireUpHandlers(e.Control, handler)
        For Each child As Control In ctl.Controls
            WireUpHandlers(child, handler)
        Next
    End Sub

End Module
