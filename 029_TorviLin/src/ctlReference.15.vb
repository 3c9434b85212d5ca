' Builds controls at runtime on the tab pages of tabReference, one per row of a layout array. The
' row fixes the control's kind and look: a black PictureBox used as a line, a Panel or GroupBox
' frame, or a clsTextBox with a label. Each builder reads the same columns: column 20 for the tab
' page, 18 and 19 for top and left, and 3 and 4 for size. The twip values in those columns are
' converted to pixels, and every control's Tag is set to its row. Frames accept drops; the drop
' handler hands the dragged control's row and the drop point to ResetControl, then clears the
' shared drag state.
Imports VALROTIA_Lookup.Lookup
Imports VALROTIA_Lookup
Imports ValvoTo
Imports VALROTIA_Controls
Imports CommonDBLayer

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The line is added to its tab page first and then sized. When column 3 is zero, its width
    ''' stays at 2 pixels, not twips; when column 4 is zero, its height is 1000 twips.
    ''' </summary>
    Private Function SetLineProperties(arrColumns As Object, intRow As Integer) As PictureBox
        Dim objNewControl As New PictureBox
        Dim objNewToolTip As ToolTip = m_FieldTip

        With objNewControl
            .ContextMenuStrip = FieldAttr
            ' Column 20 goes through CInt to pick the tab page, so a non-numeric value or an index
            ' outside TabPages throws here.
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(objNewControl)
            .Visible = True
            .BackColor = Color.Black

            ' Top is set only when column 18 is positive; otherwise it keeps the control's
            ' default. Left falls back to 2305 twips instead.
            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            End If
            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If
            ' PASS_DragDrop passes a dragged control's Tag to ResetControl as its row.
            .Tag = intRow

            objNewToolTip.SetToolTip(objNewControl, arrColumns(intRow, 2))

            .Width = 2
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If

            .Height = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If
        End With

        ' GotFocus shares the Click handler, so focusing a line acts like clicking it.
        AddHandler objNewControl.Click, AddressOf PASS_Click
        AddHandler objNewControl.GotFocus, AddressOf PASS_Click
        AddHandler objNewControl.MouseDown, AddressOf PASS_MouseDown
        AddHandler objNewControl.MouseMove, AddressOf PASS_MouseMove
        AddHandler objNewControl.MouseUp, AddressOf PASS_MouseUp

        ' Column 44 of arrFieldProp keeps this row's line control for later lookup.
        arrFieldProp(intRow, 44) = objNewControl
        Return objNewControl
    End Function

    Private Function SetFrameProperties(arrColumns As Object, intRow As Integer) As Control
        Dim objNewControl As New Control
        Dim objNewToolTip As ToolTip = m_FieldTip

        ' Column 68 equal to "Y" yields a Panel; any other value yields a GroupBox. The Control
        ' created on the Dim line is replaced either way.
        If CC(arrColumns(intRow, 68)) = "Y" Then
            objNewControl = New Panel
        Else
            objNewControl = New GroupBox
        End If

        With objNewControl
            .ContextMenuStrip = FieldAttr
            ' Frames are drop targets only while moving is enabled.
            .AllowDrop = AllowMove

            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(objNewControl)
            .Visible = True

            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            End If
            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If
            .Tag = intRow

            objNewToolTip.SetToolTip(objNewControl, arrColumns(intRow, 2))

            ' Default frame size is 1000 by 315 twips, overridden by nonzero columns 3 and 4.
            .Width = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If

            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If

            ' The font name comes from column 35 and the size from column 36, with columns 37 and
            ' 38 compared to "Y" as flags. For example, an empty column 35 and a size of 0 give
            ' Microsoft Sans Serif at 8.
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"),
                               IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8),
                               CC(arrColumns(intRow, 37)) = "Y",
                               CC(arrColumns(intRow, 38)) = "Y",
                               False)

            .Text = CC(arrColumns(intRow, 29))
        End With

        AddHandler objNewControl.DoubleClick, AddressOf PASS_DoubleClick
        AddHandler objNewControl.DragEnter, AddressOf PASS_DragEnter
        AddHandler objNewControl.DragDrop, AddressOf PASS_DragDrop
        AddHandler objNewControl.GotFocus, AddressOf PASS_GotFocus
        AddHandler objNewControl.MouseDown, AddressOf PASS_MouseDown
        AddHandler objNewControl.MouseMove, AddressOf PASS_MouseMove
        AddHandler objNewControl.MouseUp, AddressOf PASS_MouseUp

        Return objNewControl
    End Function

    Private Sub PASS_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Every drag entering a frame shows the Copy effect, whatever data it carries.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub PASS_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' The drop position arrives in screen coordinates and is converted to the frame's client
        ' area. This call is late-bound because sender is typed Object.
        Dim po_Point As Point = CType(sender.PointToClient(New Point(e.X, e.Y)), Point)

        If AllowMove AndAlso Not IsNothing(m_objDraggedControl) Then
            ' The first argument is True when the dragged control's name starts with the eight
            ' characters "flexGrid". The drop point is passed Y first, then X, with the frame as
            ' sender.
            ResetControl(Strings.Left(m_objDraggedControl.name, 8) = "flexGrid",
                                       m_objDraggedControl.Tag,
                                       po_Point.Y,
                                       po_Point.X,
                                       0, 0,
                                       sender, 0, "", "", 0)
        End If

        ' Drag state is cleared whether or not a move was made, so a later drop cannot reuse a
        ' stale control.
        pbolDragging = False
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub

    Private Function SetUDFBoxProperties(arrColumns As Object, intRow As Integer) As clsTextBox
        Dim objNewControl As New clsTextBox
        Dim objNewLabel As Label

        With objNewControl
            .ContextMenuStrip = FieldAttr
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(objNewControl)
            .Visible = True

            ' A positive column 43 sets the tab order; otherwise it is the row plus 4, so row 3
            ' gets 7.
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

            ' Now set up the label
            objNewLabel = CreateLabel(arrColumns, intRow)
            ' Column 45 of arrFieldProp keeps the label paired with this row's text box.
            arrFieldProp(intRow, 45) = objNewLabel

            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(objNewLabel)
            objNewLabel.Text = CC(arrColumns(intRow, 29))

            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If

            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            Else
                ' Without a positive column 18, the box aligns with the label's top as CreateLabel
                ' placed it.
                .Top = objNewLabel.Top
            End If

            ' The label sits just left of the box with a 2-pixel gap: a box at 150 with a 60-pixel
            ' label puts the label at 88.
            objNewLabel.Left = .Left - objNewLabel.Width - 2

            objNewLabel.Tag = intRow
            .Tag = intRow

            .UniqueID = intRow
            .ToolTip = arrColumns(intRow, 2)
            .Width = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If

            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If

            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"),
                                   IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8),
                                   CC(arrColumns(intRow, 37)) = "Y",
                                   CC(arrColumns(intRow, 38)) = "Y",
                                   False)

            ' The box starts empty, since its caption went to the label from column 29.
            .Text = ""
        End With

        ' Text boxes use the SW_ handlers rather than the PASS_ handlers wired to lines and
        ' frames.
        AddHandler objNewControl.Click, AddressOf SW_Click
        AddHandler objNewControl.DblClick, AddressOf SW_DblClick
        AddHandler objNewControl.GotFocus, AddressOf SW_GotFocus
        AddHandler objNewControl.KeyDown, AddressOf SW_KeyDown
        AddHandler objNewControl.KeyPress, AddressOf SW_KeyPress
        AddHandler objNewControl.KeyUp, AddressOf SW_KeyUp
        AddHandler objNewControl.MouseDown, AddressOf SW_MouseDown
        AddHandler objNewControl.MouseMove, AddressOf SW_MouseMove
        AddHandler objNewControl.MouseUp, AddressOf SW_MouseUp

        Return objNewControl
    End Function

    ''' <summary>
    ''' Shows the cmdExtra button and its separator with the given caption and tooltip. DoEvents
    ''' handles pending messages so the change appears at once.
    ''' </summary>
    Public Sub SetExtraButton(strCaption As String, strToolTip As String)
        cmdExtra.Text = strCaption
        cmdExtra.ToolTipText = strToolTip
        cmdExtra.Visible = True
        cmdExtraSep.Visible = True
        Application.DoEvents()
    End Sub

End Class
