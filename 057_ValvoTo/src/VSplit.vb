' Lays out three late-bound panes side by side: a left pane, a two-unit split bar and a right pane
' that takes the rest. Callers assign the panes and bar, set ScaleWidth and ScaleHeight to the
' host's inner size, then call ResizePanes.
Option Explicit On

Public Class VSplit

    'Objects
    Private mHostPane As Object
    Private mLeftPane As Object
    Private mRightPane As Object
    Private mSplitBar As Object

    'Numeric
    Public ScaleHeight As Int64
    Public ScaleWidth As Int64

    Private mSplitOn As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property SplitOn() As Boolean
        Get
            Return (mSplitOn)
        End Get
        Set(vNewValue As Boolean)
            mSplitOn = vNewValue
        End Set
    End Property
    Public Sub SetPointer(ByVal pTYPE As Int32)
        mHostPane.MousePointer = pTYPE
    End Sub
    ''' <summary>
    ''' Twips moves the bar relative to its current Left, and 0 just redoes the layout. Nothing
    ''' happens until SplitBar is set and both scale values are positive, and LeftPane and RightPane
    ''' must be assigned by then.
    ''' </summary>
    Public Sub ResizePanes(Optional ByVal Twips As Single = 0)

        If IsNothing(mSplitBar) Then Exit Sub
        If ScaleHeight > 0 And ScaleWidth > 0 Then

            With mSplitBar
                .Left = .Left + Twips
                .Top = 0
                .Width = 2
                .Height = ScaleHeight

            End With

            ' The bar is placed first because the left pane's width comes from its Left. The right
            ' pane comes last because it reads the left pane's Width.
            With mLeftPane
                .Left = 0
                .Top = 0
                .Width = Utility.Max(mSplitBar.Left, 0)
                .Height = ScaleHeight

            End With

            With mRightPane
                .Left = mSplitBar.Left + mSplitBar.Width
                .Top = 0
                ' Example: with ScaleWidth 1000 and the bar at Left 300, the left pane is 300
                ' wide, the right pane starts at 302, and ScaleWidth - (300 + 2) gives 698.
                .Width = Utility.Max(ScaleWidth - (mLeftPane.Width + mSplitBar.Width), 0)
                .Height = ScaleHeight

            End With

        End If

    End Sub
    Public Property SplitBar() As Object
        Get
            Return (mSplitBar)
        End Get
        Set(vNewValue As Object)
            mSplitBar = vNewValue
        End Set
    End Property
    Public Property RightPane() As Object
        Get
            Return (mRightPane)
        End Get
        Set(vNewValue As Object)
            mRightPane = vNewValue
        End Set
    End Property
    Public Property LeftPane() As Object
        Get
            Return (mLeftPane)
        End Get
        Set(vNewValue As Object)
            mLeftPane = vNewValue
        End Set
    End Property
    Public Property HostPane() As Object
        Get
            Return (mHostPane)
        End Get
        Set(vNewValue As Object)
            mHostPane = vNewValue
        End Set
    End Property
End Class
