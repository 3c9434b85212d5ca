' Lets the user edit a control's top, left, width, height, tab index, label text, tooltip and
' label width, and sends each change back to ParentRef. The caller fills the public fields before
' showing the form. Load copies those fields into the editors while m_blnLoading is set. After
' that, every change to top, left, width or height goes straight to ParentRef through SetControl.
' OK sends the values once more and closes. Cancel only closes, so changes already sent stay
' applied. The four scroll controls work as spin buttons that step by SnapToIncr.
Option Strict On
Public Class frmAttributes
    Public FieldName As String
    Public lngTop As Long
    Public lngLeft As Long
    Public lngWidth As Long
    Public lngHeight As Long
    Public LabelWidth As Long
    Public lngTabIndex As Long
    Public MyIcon As Icon
    Public SLabel As String
    ''' <summary>
    ''' Step size for the scroll nudges and for the label width editor's Increment, 4 units by
    ''' default.
    ''' </summary>
    Public SnapToIncr As Int32 = 4
    Public Desc As String
    Public ParentRef As ctlReference
    Public PropRow As Integer
    Public IsGrid As Boolean
    Public OK2Save As Boolean = False
    ''' <summary>
    ''' Starts True so change events raised while Load fills the editors do not send half-filled
    ''' values through SetControl.
    ''' </summary>
    Private m_blnLoading As Boolean = True
    ''' <summary>
    ''' Shared by the label width and tab index editors: set on Enter and cleared by the first Click
    ''' that follows it.
    ''' </summary>
    Private m_blnEnterCell As Boolean
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' Sends every editor's value in a single call, together with IsGrid and PropRow, so each edit
    ''' resends the whole set, not just the field that changed.
    ''' </summary>
    Private Sub SetControl()
        ParentRef.ResetControl(IsGrid, PropRow, CLng(Utility.NC(dblTop.Text)), CLng(Utility.NC(dblLeft.Text)), CLng(Utility.NC(dblHeight.Text)), CLng(Utility.NC(dblWidth.Text)), Nothing, CInt(dblTabIndex.Value), txtSLabel.Text, txtToolTip.Text, CLng(dblLabelWidth.Value))
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Sends the values again before closing, which covers edits to the label, tooltip, tab
        ' index or label width, since those raise no handler here.
        SetControl()
        Close()
    End Sub

    Private Sub frmAttributes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Icon = MyIcon
        m_blnLoading = True
        dblTop.Text = CStr(lngTop)
        dblLeft.Text = CStr(lngLeft)
        dblWidth.Text = CStr(lngWidth)
        dblHeight.Text = CStr(lngHeight)
        dblLabelWidth.Value = CDec(LabelWidth)
        dblTabIndex.Value = CDec(lngTabIndex)
        txtSLabel.Text = SLabel
        txtToolTip.Text = Desc

        OK2Save = False
        Text = "Attributes of (" & FieldName & ")"

        dblLabelWidth.Increment = CDec(SnapToIncr)
        ' Grid rows hide the label width editor, but SetControl still passes its value.
        dblLabelWidth.Visible = Not (IsGrid)
        lblLabelWidth.Visible = Not (IsGrid)
        ' Edits made from here on reach ParentRef.
        m_blnLoading = False
    End Sub

    Private Sub dblHeight_ValueChanged(ByVal UniqueID As Object) Handles dblHeight.Change
        If (Not m_blnLoading) Then
            SetControl()
        End If
    End Sub

    Private Sub dblLeft_ValueChanged(ByVal UniqueID As Object) Handles dblLeft.Change
        If (Not m_blnLoading) Then
            SetControl()
        End If
    End Sub

    Private Sub dblTop_ValueChanged(ByVal UniqueID As Object) Handles dblTop.Change
        If (Not m_blnLoading) Then
            SetControl()
        End If
    End Sub

    Private Sub dblWidth_ValueChanged(ByVal UniqueID As Object) Handles dblWidth.Change
        If (Not m_blnLoading) Then
            SetControl()
        End If
    End Sub

    Private Sub dblLabelWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dblLabelWidth.Click
        If (m_blnEnterCell) Then
            ' Str puts a leading space before a positive number and Trim removes it, so for a
            ' value of 120 the first three characters are selected and typing replaces the whole
            ' number.
            dblLabelWidth.Select(0, Len(Trim(Str(dblLabelWidth.Value))))
            m_blnEnterCell = False
        End If
    End Sub

    Private Sub dblLabelWidth_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dblLabelWidth.Enter
        m_blnEnterCell = True
    End Sub

    Private Sub dblTabIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dblTabIndex.Click
        If (m_blnEnterCell) Then
            dblTabIndex.Select(0, Len(Trim(Str(dblTabIndex.Value))))
            m_blnEnterCell = False
        End If
    End Sub

    Private Sub dblTabIndex_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dblTabIndex.Enter
        m_blnEnterCell = True
    End Sub

    ''' <summary>
    ''' Only the sign of Value matters. With Left at 100 and SnapToIncr at 4, one step down gives
    ''' 96. Resetting Value to 0 raises this event again, but then neither branch runs.
    ''' </summary>
    Private Sub dblLeftScroll_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dblLeftScroll.ValueChanged
        If (dblLeftScroll.Value < 0) Then
            dblLeft.Text = CStr(Utility.NC(dblLeft.Text) - SnapToIncr)
        ElseIf (dblLeftScroll.Value > 0) Then
            dblLeft.Text = CStr(Utility.NC(dblLeft.Text) + SnapToIncr)
        End If
        dblLeftScroll.Value = 0
    End Sub

    ''' <summary>
    ''' Same step-and-reset pattern as the left scroll, applied to width.
    ''' </summary>
    Private Sub dblWidthScroll_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dblWidthScroll.ValueChanged
        If (dblWidthScroll.Value < 0) Then
            dblWidth.Text = CStr(Utility.NC(dblWidth.Text) - SnapToIncr)
        ElseIf (dblWidthScroll.Value > 0) Then
            dblWidth.Text = CStr(Utility.NC(dblWidth.Text) + SnapToIncr)
        End If
        dblWidthScroll.Value = 0
    End Sub

    ''' <summary>
    ''' Same step-and-reset pattern, applied to top.
    ''' </summary>
    Private Sub dblTopScroll_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dblTopScroll.ValueChanged
        If (dblTopScroll.Value < 0) Then

            dblTop.Text = CStr(Utility.NC(dblTop.Text) - SnapToIncr)
        ElseIf (dblTopScroll.Value > 0) Then

            dblTop.Text = CStr(Utility.NC(dblTop.Text) + SnapToIncr)
        End If
        dblTopScroll.Value = 0
    End Sub

    ''' <summary>
    ''' Same step-and-reset pattern, applied to height.
    ''' </summary>
    Private Sub dblHeightScroll_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dblHeightScroll.ValueChanged
        If (dblHeightScroll.Value < 0) Then

            dblHeight.Text = CStr(Utility.NC(dblHeight.Text) - SnapToIncr)
        ElseIf (dblHeightScroll.Value > 0) Then

            dblHeight.Text = CStr(Utility.NC(dblHeight.Text) + SnapToIncr)
        End If
        dblHeightScroll.Value = 0
    End Sub
End Class
