' Hides the quick-customize element of a ribbon caption area. As an Infragistics creation filter,
' it lets child elements be created normally, then removes that element from the caption area's
' child list.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars

Public Class UltraQATCreationFilter
    Implements IUIElementCreationFilter
    ''' <summary>
    ''' Implements <see cref="IUIElementCreationFilter.AfterCreateChildElements"/>
    ''' </summary>
    ''' <param name="parent">The parent</param>
    Private Sub AfterCreateChildElements(ByVal parent As UIElement) Implements IUIElementCreationFilter.AfterCreateChildElements
        If TypeOf parent Is RibbonCaptionAreaUIElement Then
            For i = 0 To CType(parent.ChildElements, ArrayList).Count - 1
                If TypeOf parent.ChildElements(i) Is QatQuickCustomizeToolUIElement Then
                    ' Removes only the first such element, and leaving the loop at once keeps the
                    ' index from running past the shortened list.
                    CType(parent.ChildElements, ArrayList).RemoveAt(i)
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Implements <see cref="IUIElementCreationFilter.BeforeCreateChildElements"/>
    ''' </summary>
    ''' <param name="parent">The parent element</param>
    ''' <returns>Always returns False</returns>
    Private Function BeforeCreateChildElements(ByVal parent As UIElement) As Boolean Implements IUIElementCreationFilter.BeforeCreateChildElements

        ' Returning False leaves the default child creation in place.
        Return False

    End Function

End Class
