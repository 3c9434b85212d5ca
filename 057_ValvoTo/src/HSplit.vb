''' <summary>
''' Horizontal splitter: the bar moves up and down between TopPane and BottomPane inside HostPane.
''' </summary>
Public Class HSplit
    Public SplitOn As Boolean
    Public HostPane As Object
    Public TopPane As Object
    Public BottomPane As Object
    Public SplitBar As Object

    Public Sub ResizePanes(Optional ByVal Pixels As Single = 0)
        If IsNothing(SplitBar) OrElse IsNothing(HostPane) Then Exit Sub
        Dim intWidth As Integer = HostPane.ClientSize.Width
        Dim intHeight As Integer = HostPane.ClientSize.Height
        If intWidth <= 0 Or intHeight <= 0 Then Exit Sub
        SplitBar.SetBounds(0, Utility.Max(Utility.Min(SplitBar.Top + Pixels, intHeight - 2), 0), intWidth, 2)
        TopPane.SetBounds(0, 0, intWidth, SplitBar.Top)
        BottomPane.SetBounds(0, SplitBar.Top + 2, intWidth, Utility.Max(intHeight - SplitBar.Top - 2, 0))
    End Sub
End Class
