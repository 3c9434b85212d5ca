' Builds WinForms controls at run time from one row of a two-dimensional column-definition array,
' where column 20 picks the tab page, columns 18 and 19 give top and left, columns 3 and 4 give
' width and height, and column 2 gives the tooltip text. Each builder adds its control to that tab
' page and stores the row index in Tag, so the shared PASS_ and SW_ handlers can map an event back
' to its row. Frames accept drops when AllowMove is set. PASS_DragDrop then passes the control
' held in m_objDraggedControl to ResetControl at the drop point and clears the drag state shared
' with the mouse handlers.
Partial Public Class ctlReference
    Inherits Global.System.Windows.Forms.UserControl

#Region "Shared Control Properties"
    ''' <summary>
    ''' Creates a black bar on the row's tab page. When column 18 is zero or less the top keeps its
    ''' default, while a left of zero or less falls back to Twips2Pixel(2305).
    ''' </summary>
    Private Function SetLineProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As PictureBox
        Dim objLine As New PictureBox
        Dim objToolTip As New ToolTip

        With objLine
            .ContextMenuStrip = FieldAttr
            Me.tabReference.TabPages.Item(CInt(arrColumns(intRow, 20))).Controls.Add(objLine)
            .Visible = True

            .BackColor = Color.Black

            If Utility.NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Utility.Twips2Pixel(arrColumns(intRow, 18))
            End If
            If Utility.NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Utility.Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Utility.Twips2Pixel(2305)
            End If
            .Tag = intRow
            objToolTip.SetToolTip(objLine, arrColumns(intRow, 2))
            ' Each control gets its own ToolTip, and disposing that ToolTip together with the
            ' control keeps it from outliving the control it describes.
            AddHandler objLine.Disposed, Sub(s As Object, ev As EventArgs) objToolTip.Dispose()
            ' The default width of 2 is set directly, not passed through Twips2Pixel, so a row
            ' with zero in column 3 yields a 2-pixel line; any non-zero value is converted and
            ' used instead.
            .Width = 2
            If Utility.NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Utility.Twips2Pixel(arrColumns(intRow, 3))
            End If
            ' Height falls back to Twips2Pixel(1000) unless column 4 is non-zero.
            .Height = Utility.Twips2Pixel(1000)
            If Utility.NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Utility.Twips2Pixel(arrColumns(intRow, 4))
            End If
        End With

        AddHandler objLine.Click, AddressOf PASS_Click
        AddHandler objLine.GotFocus, AddressOf PASS_Click
        AddHandler objLine.MouseDown, AddressOf PASS_MouseDown
        AddHandler objLine.MouseMove, AddressOf PASS_MouseMove
        AddHandler objLine.MouseUp, AddressOf PASS_MouseUp

        Me.arrFieldProp(intRow, 44) = objLine
    End Function

    Private Function SetFrameProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As Control
        Dim objFrame As New Control
        Dim objToolTip As New ToolTip

        ' Column 68 equal to "Y" selects a Panel, and any other value, including empty, selects a
        ' GroupBox; both are configured the same way afterwards.
        If CC(arrColumns(intRow, 68)) = "Y" Then
            objFrame = New Panel() 'use panel because groubox paints the text on a cross hatch look and we want it solid
        Else
            objFrame = New GroupBox()
        End If
        With objFrame
            .ContextMenuStrip = FieldAttr
            ' AllowDrop follows AllowMove, so frames are drop targets only when moving is allowed;
            ' PASS_DragEnter then always reports Copy.
            .AllowDrop = Me.AllowMove
            Me.tabReference.TabPages.Item(CInt(arrColumns(intRow, 20))).Controls.Add(objFrame)
            .Visible = True

            If Utility.NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Utility.Twips2Pixel(arrColumns(intRow, 18))
            End If
            If Utility.NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Utility.Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Utility.Twips2Pixel(2305)
            End If
            .Tag = intRow
            objToolTip.SetToolTip(objFrame, arrColumns(intRow, 2))
            AddHandler objFrame.Disposed, Sub(s As Object, ev As EventArgs) objToolTip.Dispose()
            .Width = Utility.Twips2Pixel(1000)
            If Utility.NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Utility.Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = Utility.Twips2Pixel(315)
            If Utility.NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Utility.Twips2Pixel(arrColumns(intRow, 4))
            End If
            ' The font face comes from column 35, with "Microsoft Sans Serif" when that is empty,
            ' and the size from column 36, with 8 when that is zero or less; the third and fourth
            ' arguments are true only when columns 37 and 38 hold "Y".
            .Font = Utility.CreateFont(IIf(Len(Utility.CC(arrColumns(intRow, 35))) > 0, Utility.CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(Utility.NC(arrColumns(intRow, 36)) > 0, Utility.NC(arrColumns(intRow, 36)), 8), CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)
            .Text = Utility.CC(arrColumns(intRow, 29))
        End With

        AddHandler objFrame.DoubleClick, AddressOf PASS_DoubleClick
        AddHandler objFrame.DragEnter, AddressOf PASS_DragEnter
        AddHandler objFrame.DragDrop, AddressOf PASS_DragDrop
        AddHandler objFrame.GotFocus, AddressOf PASS_GotFocus
        AddHandler objFrame.MouseDown, AddressOf PASS_MouseDown
        AddHandler objFrame.MouseMove, AddressOf PASS_MouseMove
        AddHandler objFrame.MouseUp, AddressOf PASS_MouseUp

        Return objFrame
    End Function
    Private Sub PASS_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub PASS_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' e.X and e.Y are screen coordinates, so they are converted to the client area of the
        ' frame that received the drop; ResetControl receives Y before X.
        Dim ptMousePoint As Point = sender.PointToClient(New Point(e.X, e.Y))

        If Me.AllowMove Then
            If Not IsNothing(Me.m_objDraggedControl) Then
                ' The first argument is true when the first 8 characters of the dragged control's
                ' name are "flexGrid". The row comes from its Tag, and the receiving frame is
                ' passed in as the new parent.
                ResetControl(Strings.Left(CStr(Me.m_objDraggedControl.name), 8) = "flexGrid", Me.m_objDraggedControl.Tag, ptMousePoint.Y, ptMousePoint.X, 0L, 0L, sender, 0, "", "", 0L)
            End If
        End If

        ' The drag state is cleared even when moving is off or nothing was dragged, so a later
        ' drop cannot reuse a stale control.
        pbolDragging = False
        Me.m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub

    Private Function SetUDFBoxProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Controls.clsTextBox
        Dim objText As New VBP_Controls.clsTextBox
        Dim objLabel As Label
        With objText
            .ContextMenuStrip = FieldAttr
            Me.tabReference.TabPages.Item(CInt(arrColumns(intRow, 20))).Controls.Add(objText)
            .Visible = True
            ' Column 43 sets the tab order when it is positive; otherwise the row is offset, for
            ' example row 3 with column 43 = 0 gets TabIndex 7.
            .TabIndex = IIf(Utility.NC(arrColumns(intRow, 43)) > 0, Utility.NC(arrColumns(intRow, 43)), intRow + 4)

            ' The caption label is created first so that its Top can serve as the fallback top
            ' below.
            objLabel = CreateLabel(arrColumns, intRow)
            Me.arrFieldProp(intRow, 45) = objLabel
            Me.tabReference.TabPages.Item(CInt(arrColumns(intRow, 20))).Controls.Add(objLabel)

            objLabel.Text = Utility.CC(arrColumns(intRow, 29))

            If Utility.NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Utility.Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Utility.Twips2Pixel(2305)
            End If
            If Utility.NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Utility.Twips2Pixel(arrColumns(intRow, 18))
            Else
                ' Without a stored top, the text box lines up with whatever top CreateLabel gave
                ' the label.
                .Top = objLabel.Top
            End If

            ' The label sits to the left of the text box with a 2-pixel gap; for example, a box at
            ' Left 150 with a label Width of 60 puts the label at Left 88.
            objLabel.Left = .Left - objLabel.Width - 2
            objLabel.Tag = intRow

            .Tag = intRow
            'DECLARE UNIQUE ID FOR WITHEVENTS POINTER
            .UniqueID = intRow

            .ToolTip = arrColumns(intRow, 2)
            .Width = Utility.Twips2Pixel(1000)
            If Utility.NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Utility.Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = Utility.Twips2Pixel(315)
            If Utility.NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Utility.Twips2Pixel(arrColumns(intRow, 4))
            End If

            .Font = Utility.CreateFont(IIf(Len(Utility.CC(arrColumns(intRow, 35))) > 0, Utility.CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(Utility.NC(arrColumns(intRow, 36)) > 0, Utility.NC(arrColumns(intRow, 36)), 8), CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)
            ' The text box starts empty, and only the label carries the column 29 caption.
            .Text = ""
        End With

        ' These text boxes use the SW_ handlers rather than the PASS_ set wired on bars and
        ' frames.
        AddHandler objText.Click, AddressOf SW_Click
        AddHandler objText.DblClick, AddressOf SW_DblClick
        AddHandler objText.GotFocus, AddressOf SW_GotFocus
        AddHandler objText.KeyDown, AddressOf SW_KeyDown
        AddHandler objText.KeyPress, AddressOf SW_KeyPress
        AddHandler objText.KeyUp, AddressOf SW_KeyUp
        AddHandler objText.MouseDown, AddressOf SW_MouseDown
        AddHandler objText.MouseMove, AddressOf SW_MouseMove
        AddHandler objText.MouseUp, AddressOf SW_MouseUp

        Return objText
    End Function
#End Region

    ''' <summary>
    ''' Shows the extra toolbar button and its separator with the given caption and tooltip.
    ''' DoEvents processes pending window messages so the change is painted before the caller
    ''' continues.
    ''' </summary>
    Public Sub SetExtraButton(ByVal strCaption As String, ByVal strToolTip As String)
        Me.cmdExtra.Text = strCaption
        Me.cmdExtra.ToolTipText = strToolTip
        Me.cmdExtra.Visible = True
        Me.cmdExtraSep.Visible = True
        Application.DoEvents()
    End Sub
End Class
