' Lays out the reference user control and its user-defined field controls whenever it is resized.
' ResizeControl runs only once lngCalcWidth and lngCalcHeight are both positive. It places the
' splitter according to the grid-only and form-only modes, keeps the parent form at least its
' default width, and resizes the spVSet panes, tabReference and its pages. It then calls
' ResizeUDFControls, which reads the arrFieldProp and arrGridProp rows and stretches or moves each
' flagged control against its parent. Outside wizard mode, the whole pass runs between
' LockWindowUpdate calls, so the window redraws once at the end.
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    'System constants

    Public Sub ResizeControl(Optional ByVal X As Single = 0, Optional ByVal Y As Single = 0)

        Dim i As Object
        Dim lngTabWidth As Integer

        ' Both sizes must be positive; otherwise the call does nothing, and window updates are
        ' never locked.
        If lngCalcWidth > 0 And lngCalcHeight > 0 Then

            If Not UseAsWizard Then
                ' Any error from the Win32 lock call is ignored, so a failed lock never stops the
                ' layout; LockWindowUpdate(0) below releases it.
                On Error Resume Next
                LockWindowUpdate(Me.Handle)
                On Error GoTo 0
            End If

            'Size to the lowest value

            If bolGridOnly Then picSplitter.Left = Me.Width - 6
            If bolFormOnly Then picSplitter.Left = 0
            If Not bolFormOnly And Not bolGridOnly Then
                ' Pulls the splitter back when its right edge passes the calculated width. For
                ' example, with lngCalcWidth 500 and width 6, a Left of 498 becomes 494.
                If lngCalcWidth - (picSplitter.Left + picSplitter.Width) < 0 Then
                    picSplitter.Left = lngCalcWidth - picSplitter.Width
                End If
            End If

            ' A negative Left, which the clamp above can produce on a narrow control, is reset to
            ' 3.
            If picSplitter.Left < 0 Then picSplitter.Left = 3

            If Not bolGridOnly Then

                If Not bolFormOnly Then
                    ' With Y = 0, the splitter moves so the form side keeps lngDefWidth plus a
                    ' 400-twip margin, but never sits left of 50 twips. With any other Y, the
                    ' splitter stays put and the parent form is widened to fit instead.
                    If Y = 0 Then
                        picSplitter.Left = Max(Me.Width - lngDefWidth - Twips2Pixel(400), Twips2Pixel(50))
                    Else

                        Me.ParentForm.Width = picSplitter.Left + lngDefWidth + Twips2Pixel(400)
                    End If
                End If

                If Me.ParentForm.Width < lngDefWidth + Twips2Pixel(400) Then
                    ' The minimum width is enforced only for a normal window, so a maximized or
                    ' minimized form keeps its size.
                    If Me.ParentForm.WindowState = FormWindowState.Normal Then
                        Me.ParentForm.Width = lngDefWidth + Twips2Pixel(400)
                    End If
                End If

            End If

            spVSet.ScaleHeight = Me.Height - IIf(UseAsWizard = False, BordersVertical, 0) - Twips2Pixel(30)
            spVSet.ScaleWidth = Me.Width - BordersHorizontal

            spVSet.ResizePanes(X)

            tabReference.Width = Max(Frame1.Width - BordersHorizontal, 0)
            ' The detail status strip's height is reserved below the tabs only when
            ' m_blnUseDetailStatus is set.
            tabReference.Height = Max(Frame1.Height - tabReference.Top - Twips2Pixel(30) - IIf(m_blnUseDetailStatus, picDetailStatus.Height, 0), 0)

            'Adjust tab control - remember, Count starts a 1, where the TabPagesCollection starts at 0!
            If tabReference.TabCount = 1 Then
                ' A single tab gets a 1-pixel fixed button strip, which effectively hides its
                ' header. pnlReference is then shown as a frame 30 twips larger on each side.
                tabReference.Height -= 2
                tabReference.Appearance = TabAppearance.Buttons
                tabReference.SizeMode = TabSizeMode.Fixed
                tabReference.ItemSize = New Size(0, 1)
                pnlReference.Visible = True
                pnlReference.SetBounds(tabReference.Left - Twips2Pixel(30),
                                       tabReference.Top - Twips2Pixel(30),
                                       tabReference.Width + Twips2Pixel(60),
                                       tabReference.Height + Twips2Pixel(60))
            Else
                ' Divides the width evenly, less one pixel per tab. For example, 600 pixels over 3
                ' tabs gives 200 - 3 = 197 per tab, and the result is never below 0.
                lngTabWidth = Max(Fix(tabReference.Width / tabReference.TabCount) - tabReference.TabCount, 0)
                tabReference.ItemSize = New Size(lngTabWidth, Twips2Pixel(270))
                pnlReference.Visible = False
            End If

            For i = 0 To tabReference.TabPages.Count - 1
                tabReference.TabPages.Item(i).Width = tabReference.Width - BordersHorizontal
                ' Each page fills the control below its own Top, less a 45-twip margin, clamped at
                ' 0.
                tabReference.TabPages.Item(i).Height = Max(tabReference.Height - tabReference.TabPages.Item(i).Top - Twips2Pixel(45), 0)
            Next

            If bolGridOnly Then
                fraReference.Top = IIf(UseAsWizard = False, BordersVertical, 0) + Twips2Pixel(30)
                fraReference.Height = Max(fraReference.Height - IIf(UseAsWizard = False, BordersVertical, 0) - 2, 0)
                fraReference.Width = Max(fraReference.Width - Int(BordersHorizontal / 2), 0)
            End If

            ' Runs after the tab pages are sized, because the field controls measure themselves
            ' against their parents' current sizes.
            Me.ResizeUDFControls()

            If Not UseAsWizard Then
                On Error Resume Next
                LockWindowUpdate(0)
                On Error GoTo 0
            End If

        End If

    End Sub

    Private Sub ResizeUDFControls()

        Dim i As Integer
        Dim lngHolder As Long
        Dim ctlControl As Control
        Dim lblPrompt As Label
        Dim dgrControl As DataGridView
        Dim atabControl As TabControl
        Dim j As Integer

        ' Nothing is adjusted when no field properties are loaded.
        If Not IsNothing(arrFieldProp) Then

            'First of all, adjust the tab controls
            For i = 0 To UBound(arrFieldProp)

                ' Column 44 holds the control, column 1 its type code, "Y" in column 35 marks it
                ' for auto-sizing, and column 36 optionally gives a bottom margin in twips.
                If Not IsNothing(arrFieldProp(i, 44)) Then

                    If arrFieldProp(i, 35) = "Y" Then

                        ' Containers default to a 2-pixel bottom margin; the second pass uses 6.
                        lngHolder = 2

                        If arrFieldProp(i, 36) > 0 Then lngHolder = Twips2Pixel(arrFieldProp(i, 36))

                        ctlControl = DirectCast(arrFieldProp(i, 44), Control)

                        ' Only "T" and "F" rows are sized in this pass, so containers get their
                        ' final size before the controls inside them are measured against
                        ' Parent.Height.
                        Select Case arrFieldProp(i, 1)

                            Case "T"

                                atabControl = CType(ctlControl, TabControl)

                                atabControl.Height = Max(ctlControl.Parent.Height - ctlControl.Top - lngHolder, 0)
                                If bolFormOnly Then
                                    atabControl.Width = Max(ctlControl.Parent.Width - (ctlControl.Left * 2), 0)
                                End If

                                For j = 0 To atabControl.TabPages.Count - 1
                                    ' Pages are sized from the tab control's new height, less 3
                                    ' pixels. Only form-only mode also sets their width.
                                    atabControl.TabPages(j).Height = Max(atabControl.Height - atabControl.TabPages(j).Top - 3, 0)
                                    If bolFormOnly Then
                                        atabControl.TabPages(j).Width = Max(atabControl.Width - (atabControl.TabPages(j).Left * 2), 0)
                                    End If
                                Next

                            Case "F"
                                ctlControl.Height = Max(ctlControl.Parent.Height - ctlControl.Top - lngHolder, 0)
                                If bolFormOnly Then
                                    ctlControl.Width = Max(ctlControl.Parent.Width - (ctlControl.Left * 2), 0)
                                End If

                        End Select

                    End If

                End If

            Next

            'Now adjust the rest of the controls
            For i = 0 To UBound(arrFieldProp)

                ' Type "U" is included only when NC of column 43 returns 0. Every listed code is
                ' handled by the Select below.
                If Not IsNothing(arrFieldProp(i, 44)) AndAlso (InStr("P|O|H|L|C|N|S|A|D|M", arrFieldProp(i, 1)) > 0 Or (arrFieldProp(i, 1) = "U" And NC(arrFieldProp(i, 43)) = 0)) Then

                    If arrFieldProp(i, 35) = "Y" Then

                        lngHolder = 6

                        If arrFieldProp(i, 36) > 0 Then lngHolder = Twips2Pixel(arrFieldProp(i, 36))

                        ctlControl = DirectCast(arrFieldProp(i, 44), Control)

                        Select Case arrFieldProp(i, 1)
                            'Size the textbox to the full height.
                            Case "P", "M"
                                ctlControl.Height = Max(ctlControl.Parent.Height - ctlControl.Top - lngHolder, 0)
                                If bolFormOnly Then
                                    ctlControl.Width = Max(ctlControl.Parent.Width - (ctlControl.Left * 2), 0)
                                End If

                            Case "U", "O", "H", "L", "C", "N", "S", "A", "D"
                                ' These controls keep their height and are pinned to the bottom.
                                ' For example, a parent height of 300, a control height of 20 and
                                ' a margin of 6 give a Top of 274.
                                ctlControl.Top = Max(ctlControl.Parent.Height - ctlControl.Height - lngHolder, 0)

                        End Select

                        If Not IsNothing(arrFieldProp(i, 45)) Then
                            lblPrompt = DirectCast(arrFieldProp(i, 45), Label)
                            ' For "M" rows with "N" in column 29, the prompt sits above the
                            ' control. Every other prompt is set SnapToIncr below the control's
                            ' top.
                            If arrFieldProp(i, 1) = "M" And arrFieldProp(i, 29) = "N" Then
                                lblPrompt.Top = ctlControl.Top - lblPrompt.Height - SnapToIncr
                            Else
                                lblPrompt.Top = ctlControl.Top + SnapToIncr
                            End If

                        End If

                    End If

                End If

            Next

            'And lastly, anything in the grid
            If Not IsNothing(arrGridProp) Then
                For i = 0 To UBound(arrGridProp)

                    ' Only grid rows with "Y" in column 10 are sized. Column 13 holds the grid.
                    If arrGridProp(i, 10) = "Y" Then

                        dgrControl = CType(arrGridProp(i, 13), DataGridView)
                        lngHolder = 7 'gridline

                        'Now if we're using UDF's, check if they have a different pos. If so run the top function
                        If arrGridProp(i, 0) = "N" Then

                            ' The margin is the height of the object in column 14 plus 9 pixels.
                            ' Otherwise column 11 overrides the default of 7, and it is used as
                            ' pixels without conversion.
                            lngHolder = arrGridProp(i, 14).Height + 3 + 6
                        Else

                            If arrGridProp(i, 11) > 0 Then lngHolder = arrGridProp(i, 11)

                        End If

                        ' For example, a parent height of 400, a grid Top of 50 and a margin of 7
                        ' give a height of 343.
                        dgrControl.Height = Max(dgrControl.Parent.Height - dgrControl.Top - lngHolder, 0)
                        If bolFormOnly Then dgrControl.Width = Max(dgrControl.Parent.Width - (dgrControl.Left * 2), 0)

                        'do the buttons last
                        ResizeGridButtons(dgrControl, i)

                    End If

                Next

            End If

        End If

    End Sub

End Class
