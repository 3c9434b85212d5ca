''' <summary>
''' A dialog that edits a field control's top, left, width, height, tab index, label width, label
''' text and tooltip, and pushes the values back to ParentRef through ResetControl. The caller fills
''' the public fields and then shows the form. Load copies those fields into the inputs while
''' m_blnLoading is set. Edits to the four coordinate boxes, whether typed or made with the scroll
''' buttons, are applied at once. OK applies every value again and closes; Cancel only closes, so
''' coordinate changes already applied remain.
''' </summary>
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
    ''' Step added or subtracted by each scroll-button press, and the label-width spinner increment.
    ''' </summary>
    Public SnapToIncr As Integer = 4
    Public Desc As String

    Public ParentRef As TorviLin.ctlReference
    Public PropRow As Integer
    Public IsGrid As Boolean
    Public OK2Save As Boolean = False
    ''' <summary>
    ''' Starts True so that Change events raised while Load fills the boxes do not call SetControl
    ''' on a half-filled form.
    ''' </summary>
    Private m_blnLoading As Boolean = True
    ''' <summary>
    ''' Set by Enter and cleared by the next Click, so only the click that brings focus selects the
    ''' spinner's text.
    ''' </summary>
    Private m_blnEnterCell As Boolean = False

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub SetControl()
        ' Re-reads every input on each call and sends the whole set, not just the value that
        ' changed; Utility.NC runs on the text before CLng.
        ParentRef.ResetControl(IsGrid, PropRow, CLng(Utility.NC(dblTop.Text)), CLng(Utility.NC(dblLeft.Text)), CLng(Utility.NC(dblHeight.Text)), CLng(Utility.NC(dblWidth.Text)), Nothing, CInt(dblTabIndex.Value), txtSLabel.Text, txtToolTip.Text, CLng(dblLabelWidth.Value))
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Tab index, label text, tooltip and label width have no live handler, so only this call
        ' applies them.
        SetControl()
        Me.Close()
    End Sub

    Private Sub frmAttributes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = MyIcon
        m_blnLoading = True
        dblTop.Text = CStr(lngTop)
        dblLeft.Text = CStr(lngLeft)
        dblWidth.Text = CStr(lngWidth)
        dblHeight.Text = CStr(lngHeight)
        dblLabelWidth.Value = LabelWidth
        dblTabIndex.Value = lngTabIndex

        txtSLabel.Text = SLabel
        txtToolTip.Text = Desc
        OK2Save = False
        Me.Text = "Attributes of (" & FieldName & ")"
        dblLabelWidth.Increment = SnapToIncr
        dblLabelWidth.Visible = Not IsGrid
        lblLabelWidth.Visible = Not IsGrid
        m_blnLoading = False
    End Sub

    Private Sub dblHeight_ValueChanged(UniqueID As Object) Handles dblHeight.Change
        If Not m_blnLoading Then
            SetControl()
        End If
    End Sub

    Private Sub dblLeft_ValueChanged(UniqueID As Object) Handles dblLeft.Change
        If Not m_blnLoading Then
            SetControl()
        End If
    End Sub

    Private Sub dblTop_ValueChanged(UniqueID As Object) Handles dblTop.Change
        If Not m_blnLoading Then
            SetControl()
        End If
    End Sub

    Private Sub dblWidth_ValueChanged(UniqueID As Object) Handles dblWidth.Change
        If Not m_blnLoading Then
            SetControl()
        End If
    End Sub

    Private Sub dblLabelWidth_Click(sender As Object, e As EventArgs) Handles dblLabelWidth.Click
        If m_blnEnterCell Then
            ' Selects as many characters as the value's digits: for 120, Str gives " 120", Trim
            ' gives "120", so three characters are selected and typing replaces the number.
            dblLabelWidth.Select(0, Len(Trim(Str(dblLabelWidth.Value))))
            m_blnEnterCell = False
        End If
    End Sub
    Private Sub dblLabelWidth_Enter(sender As Object, e As EventArgs) Handles dblLabelWidth.Enter
        m_blnEnterCell = True
    End Sub

    Private Sub dblTabIndex_Click(sender As Object, e As EventArgs) Handles dblTabIndex.Click
        If m_blnEnterCell Then
            dblTabIndex.Select(0, Len(Trim(Str(dblTabIndex.Value))))
            m_blnEnterCell = False
        End If
    End Sub

    Private Sub dblTabIndex_Enter(sender As Object, e As EventArgs) Handles dblTabIndex.Enter
        m_blnEnterCell = True
    End Sub

    Private Sub dblLeftScroll_ValueChanged(sender As Object, e As EventArgs) Handles dblLeftScroll.ValueChanged
        ' The scroll bar acts as a spin button, and only the sign of its value matters; with
        ' SnapToIncr 4, Left "100" becomes "96". Setting Text raises dblLeft.Change, which applies
        ' the new value.
        If dblLeftScroll.Value < 0 Then
            dblLeft.Text = CStr(Utility.NC(dblLeft.Text) - SnapToIncr)
        ElseIf dblLeftScroll.Value > 0 Then
            dblLeft.Text = CStr(Utility.NC(dblLeft.Text) + SnapToIncr)
        End If
        ' Resetting to 0 lets the next press register again; the ValueChanged this raises changes
        ' nothing because 0 matches neither branch.
        dblLeftScroll.Value = 0
    End Sub

    Private Sub dblWidthScroll_ValueChanged(sender As Object, e As EventArgs) Handles dblWidthScroll.ValueChanged
        If dblWidthScroll.Value < 0 Then
            dblWidth.Text = CStr(Utility.NC(dblWidth.Text) - SnapToIncr)
        ElseIf dblWidthScroll.Value > 0 Then
            dblWidth.Text = CStr(Utility.NC(dblWidth.Text) + SnapToIncr)
        End If
        dblWidthScroll.Value = 0
    End Sub

    Private Sub dblTopScroll_ValueChanged(sender As Object, e As EventArgs) Handles dblTopScroll.ValueChanged
        If dblTopScroll.Value < 0 Then
            dblTop.Text = CStr(Utility.NC(dblTop.Text) - SnapToIncr)
        ElseIf dblTopScroll.Value > 0 Then
            dblTop.Text = CStr(Utility.NC(dblTop.Text) + SnapToIncr)
        End If
        dblTopScroll.Value = 0
    End Sub

    Private Sub dblHeightScroll_ValueChanged(sender As Object, e As EventArgs) Handles dblHeightScroll.ValueChanged
        If dblHeightScroll.Value < 0 Then
            dblHeight.Text = CStr(Utility.NC(dblHeight.Text) - SnapToIncr)
        ElseIf dblHeightScroll.Value > 0 Then
            dblHeight.Text = CStr(Utility.NC(dblHeight.Text) + SnapToIncr)
        End If
        dblHeightScroll.Value = 0
    End Sub
End Class
