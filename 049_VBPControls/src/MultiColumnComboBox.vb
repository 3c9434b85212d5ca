''' <summary>
''' ComboBox that draws its rows in columns (each shows one member of the bound item), with an
''' optional image taken from ImageList by ImageIndexMember.
''' </summary>
Public Class MultiColumnComboBox
    Inherits ComboBox

    Public Class Column
        Public Header As String
        Public ColumnMember As String
        Public Width As Integer
    End Class

    Public ReadOnly Columns As New List(Of Column)
    Public Property ShowColumnHeader As Boolean
    Public Property ShowColumns As Boolean
    Public Property ShowImageInText As Boolean
    Public Property ImageList As ImageList
    Public Property ImageIndexMember As String
    Public Property SelectionBackColor As Color = SystemColors.Highlight
    Public Property SelectionForeColor As Color = SystemColors.HighlightText
    Public Property ColumnHeaderBorderStyle As Border3DStyle

    Public Sub New()
        DrawMode = DrawMode.OwnerDrawFixed
    End Sub

    ''' <summary>
    ''' Takes the place of v_cboHost in its parent.
    ''' </summary>
    Public Sub New(ByVal v_cboHost As ComboBox)
        Me.New()
        Bounds = v_cboHost.Bounds
        TabIndex = v_cboHost.TabIndex
        v_cboHost.Visible = False
        If v_cboHost.Parent IsNot Nothing Then v_cboHost.Parent.Controls.Add(Me)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        Dim blnSelected = (e.State And DrawItemState.Selected) <> 0
        Dim blnEdit = (e.State And DrawItemState.ComboBoxEdit) <> 0
        Dim clrFore = IIf(blnSelected, SelectionForeColor, ForeColor)
        Dim x = e.Bounds.X
        Dim w As Integer

        Using b As New SolidBrush(IIf(blnSelected, SelectionBackColor, BackColor))
            e.Graphics.FillRectangle(b, e.Bounds)
        End Using
        If e.Index < 0 OrElse e.Index >= Items.Count Then Return
        Dim objItem = Items(e.Index)

        If ImageList IsNot Nothing AndAlso Len(ImageIndexMember) > 0 AndAlso (ShowImageInText Or Not blnEdit) Then
            Dim intImage = CInt(Val(FilterItemOnProperty(objItem, ImageIndexMember)))
            If intImage >= 0 And intImage < ImageList.Images.Count Then e.Graphics.DrawImage(ImageList.Images(intImage), x, e.Bounds.Y)
            x += ImageList.ImageSize.Width
        End If

        If ShowColumns And Columns.Count > 0 And Not blnEdit Then
            For Each c In Columns
                w = IIf(c.Width > 0, c.Width, DropDownWidth \ Columns.Count)
                TextRenderer.DrawText(e.Graphics, CStr(FilterItemOnProperty(objItem, c.ColumnMember)), Font, New Rectangle(x, e.Bounds.Y, w, e.Bounds.Height), clrFore, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
                x += w
            Next
        Else
            TextRenderer.DrawText(e.Graphics, GetItemText(objItem), Font, New Rectangle(x, e.Bounds.Y, e.Bounds.Right - x, e.Bounds.Height), clrFore, TextFormatFlags.VerticalCenter)
        End If
    End Sub

End Class
