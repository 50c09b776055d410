''' <summary>
''' Event handler types of the child forms. Each form raises its event with the same three values
''' frmMainNET passes on to the host in frmMainEvent2: a sequence number, the action and a report name.
''' </summary>
Public Delegate Sub frmcategorizerecordsvbeventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
Public Delegate Sub frmEmailMarkUnmarkNeteventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
Public Delegate Sub frmManualMatchingeventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
Public Delegate Sub frmMatchingOptionseventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

Partial Public Class InteropUserControl
    Public Delegate Sub ClickEventHandler()
    Public Delegate Sub DblClickEventHandler()
    Public Delegate Sub CEVEventHandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    Public Delegate Sub FocusEventHandler(ByVal strfocus As String)
End Class
