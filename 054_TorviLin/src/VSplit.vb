''' <summary>
''' Lays out two late-bound panes on either side of a thin vertical split bar. Callers assign
''' SplitBar, LeftPane and RightPane and set ScaleHeight and ScaleWidth before calling ResizePanes.
''' ResizePanes shifts the bar by the given offset and sizes both panes around it. SplitOn only
''' stores a flag, and SetPointer passes a pointer type to the host pane.
''' </summary>
Public Class VSplit
    Private mHostPane As Object
    Private mLeftPane As Object
    Private mRightPane As Object
    Private mSplitBar As Object
    Private mSplitOn  As Boolean
    Public ScaleHeight As Long
    Public ScaleWidth As Long
    Public Sub New()
    End Sub
    Public Property SplitOn As Boolean
        Get
            Return mSplitOn
        End Get
        Set(value As Boolean)
            mSplitOn = value
        End Set
    End Property
    Public Sub SetPointer(pTYPE As Integer)
        mHostPane.MousePointer = pTYPE
    End Sub
    Public Sub ResizePanes(Optional Twips As Single = 0)

        If Not IsNothing(mSplitBar) Then

            ' Nothing moves while either size is zero or below, or while no split bar is set.
            If ScaleHeight > 0 And ScaleWidth > 0 Then

                With mSplitBar
                    ' The offset is added to the bar's current position, so the default of 0 just
                    ' reapplies the layout.
                    .Left = .Left + Twips
                    .Top = 0
                    .Width = 2
                    .Height = ScaleHeight
                End With

                With mLeftPane

                    .Left = 0
                    .Top = 0
                    .Width = Max(mSplitBar.Left, 0)
                    .Height = ScaleHeight
                End With

                With mRightPane

                    .Left = mSplitBar.Left + mSplitBar.Width
                    .Top = 0
                    ' The right pane takes the remaining width. With ScaleWidth 1000 and the bar
                    ' at 300, the left pane is 300 wide and the right pane starts at 302 with
                    ' width 698, floored at 0 if the bar passes the edge.
                    .Width = Max(ScaleWidth - (mLeftPane.Width + mSplitBar.Width), 0)
                    .Height = ScaleHeight
                End With

            End If

        End If

    End Sub
    Public Property SplitBar As Object
        Get
            Return mSplitBar
        End Get
        Set(value As [Object])
            mSplitBar = value
        End Set
    End Property
    Public Property RightPane As Object
        Get
            Return mRightPane
        End Get
        Set(value As Object)
            mRightPane = value
        End Set
    End Property
    Public Property LeftPane As Object
        Get
            Return mLeftPane
        End Get
        Set(value As Object)
            mLeftPane = value
        End Set
    End Property
    Public Property HostPane As Object
        Get
            Return mHostPane
        End Get
        Set(value As Object)
            mHostPane = value
        End Set
    End Property

End Class
