' Filters Infragistics UI elements after their children are built: when the element is the quick
' access toolbar's quick-customize tool, it is disabled and covered by a plain button, or removed
' from its parent, depending on the mode chosen in the constructor.
Imports Infragistics.Win

Friend Class CustomCreationFilter
    Implements Infragistics.Win.IUIElementCreationFilter

    Private _removeType As ArrowRemoving

    Public Sub New(ByVal RemoveType As ArrowRemoving)
        Me._removeType = RemoveType
    End Sub

    Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
        If TypeOf parent Is UltraWinToolbars.QatQuickCustomizeToolUIElement Then
            ' A mode matching neither case leaves the element as built.
            Select Case Me._removeType
                Case ArrowRemoving.Disable
                    DisableArrow(parent)
                Case ArrowRemoving.Remove
                    RemoveArrow(parent)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returning False lets default child creation run for every element.
    ''' </summary>
    Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
        Return False
    End Function

    Private Sub DisableArrow(ByVal parent As Infragistics.Win.UIElement)
        Dim uiCust As UltraWinToolbars.QatQuickCustomizeToolUIElement = CType(parent, UltraWinToolbars.QatQuickCustomizeToolUIElement)
        uiCust.Enabled = False
        Dim buttonElem As New ButtonUIElement(parent.Parent)

        ' The button takes the disabled element's bounds, so it sits over it in the same parent.
        buttonElem.Rect = parent.Rect

        parent.Parent.ChildElements.Add(buttonElem)
    End Sub

    Private Sub RemoveArrow(ByVal parent As Infragistics.Win.UIElement)
        parent.Parent.ChildElements.Remove(parent)
    End Sub

End Class
