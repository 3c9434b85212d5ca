' Routes WinForms events from the reference screen's field controls into per-field handlers keyed
' by each control's Tag, which indexes a row of arrFieldProp. Column 1 of the row is a type code
' that picks the handling, column 0 is the name passed to ValidCol, and column 44 holds the
' control itself. strActivity is shared across the handlers: "LOAD" suppresses most work, and in
' "NOACT" an edit first calls RefreshControls, with CancelReference on failure. bolControlChanged
' and ctlCheck carry the last edited control forward so SW_GotFocus on the next field can validate
' it and send focus back on failure. The mouse handlers keep drag state in pintLastX, pintLastY,
' pbolDragging and m_objDraggedControl.
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region " Control Set-up "

    ''' <summary>
    ''' Ignored while loading. Otherwise it passes the tab's old and new indexes to ScatterUDFGrid,
    ''' then runs ValidCol mode 2 for the field in the tab's Tag row and mode 3 with no field name,
    ''' both between UpdateControls(True) and UpdateControls(False).
    ''' </summary>
    Private Sub TAB_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' sender is assumed to be a TabControl whose Tag is a row index into arrFieldProp.
        Dim objTab As TabControl = sender

        If strActivity = "LOAD" Then
            Exit Sub
        End If


        'Need to record the current tabIndex and make it the exit condition when we return to the tab page that we came from
        ScatterUDFGrid(-2, "", tabReference.SelectedIndex, objTab.SelectedIndex)

        If m_intAutoTab > -1 Then
        End If


        UpdateControls(True)

        Call ValidCol(arrFieldProp(objTab.Tag, 0), 2, False, 0, Nothing, False)
        Call ValidCol("", 3, False, 0, Nothing, False)

        UpdateControls(False)

    End Sub


#End Region
#Region " Control Events "
    ''' <summary>
    ''' Each PASS_ handler reads sender.tag late-bound and hands it to the matching SW_ handler as
    ''' the arrFieldProp row.
    ''' </summary>
    Private Sub PASS_Change(ByVal sender As Object, ByVal e As System.EventArgs)
        SW_Change(sender.tag)
    End Sub

    Private Sub PASS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SW_Click(sender.tag)
    End Sub

    Private Sub PASS_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        SW_DblClick(sender.tag)
    End Sub

    Private Sub PASS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        SW_GotFocus(sender.tag)
    End Sub

    Private Sub PASS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SW_KeyDown(sender.tag, e)
    End Sub

    Private Sub PASS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The character goes to SW_KeyPress as a code by reference. A returned 0 swallows the key,
        ' and a changed code replaces the character, so 'a' (97) returned as 65 is typed as 'A'.
        Dim keyascii As Integer = Asc(e.KeyChar)
        SW_KeyPress(sender.tag, keyascii)
        If keyascii = 0 Then
            e.Handled = True
        ElseIf keyascii <> Asc(e.KeyChar) Then
            e.KeyChar = Chr(keyascii)
        End If
    End Sub

    Private Sub PASS_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SW_MouseDown(sender.tag, e.Button, e.X, e.Y)
    End Sub

    Private Sub PASS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SW_MouseMove(sender.tag, e.Button, e.X, e.Y)
    End Sub

    Private Sub PASS_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SW_MouseUp(sender.tag, e.Button, e.X, e.Y)
    End Sub

#End Region
#Region " Screenwriter Events "

    ''' <summary>
    ''' Only type "D" rows react. In "NOACT" a field with column 16 "N" and column 15 "Y" needs
    ''' RefreshControls to succeed, or the edit is cancelled. Outside "LOAD" the control becomes
    ''' ctlCheck and is flagged changed for the next SW_GotFocus.
    ''' </summary>
    Private Sub SW_Change(ByVal UniqueID)
        Select Case arrFieldProp(UniqueID, 1)
            Case "D"
                If strActivity = "NOACT" Then
                    If arrFieldProp(UniqueID, 16) = "N" And arrFieldProp(UniqueID, 15) = "Y" Then
                        If strActivity = "NOACT" Then
                            If RefreshControls() = False Then
                                Call CancelReference(True)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                If strActivity <> "LOAD" Then
                    ctlCheck = arrFieldProp(UniqueID, 44)
                    bolControlChanged = True
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Acts only when column 9 is "Y". After the "NOACT" refresh gate, any state other than "NOACT"
    ''' or "LOAD" runs RefFieldsCheck with the lookup's current value, flags the change and runs
    ''' ValidCol mode 7 at once.
    ''' </summary>
    Private Sub SW_DropDownChange(ByVal UniqueID)

        Dim ctlTemp As VBP_Lookup.ctlLookup


        Select Case arrFieldProp(UniqueID, 1)
            Case Is <> "C", Is <> "N", Is <> "S", "A"

                If arrFieldProp(UniqueID, 9) = "Y" Then
                    If strActivity = "NOACT" Then
                        If RefreshControls() = False Then
                            Call CancelReference(True)
                            Exit Sub
                        End If
                    End If

                    If strActivity <> "NOACT" And strActivity <> "LOAD" Then
                        If arrFieldProp(UniqueID, 9) = "Y" Then
                            ' Column 44 is treated here as a VBP_Lookup.ctlLookup, so its Value
                            ' can be read.
                            ctlTemp = arrFieldProp(UniqueID, 44)

                            Call RefFieldsCheck(arrFieldProp(UniqueID, 0), arrFieldProp(UniqueID, 1), ctlTemp.Value)

                        End If

                        bolControlChanged = True

                        Call ValidCol(arrFieldProp(UniqueID, 0), 7, False, 0, Nothing, False)
                    End If
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Skipped while loading or when the row has no control in column 44.
    ''' </summary>
    Private Sub SW_Click(ByVal UniqueID As Object)

        If strActivity <> "LOAD" And Not IsNothing(arrFieldProp(UniqueID, 44)) Then
            Select Case arrFieldProp(UniqueID, 1)
                ' Types "T" and "U" run ValidCol mode 2, then mode 3 only while bolOK2Exit is
                ' False.
                Case "T", "U"
                    UpdateControls(True)
                    Call ValidCol(arrFieldProp(UniqueID, 0), 2, False, 0, Nothing, False)
                    If Not bolOK2Exit Then
                        Call ValidCol("", 3, False, 0, Nothing, False)
                    End If
                    UpdateControls(False)

                ' A "B" click counts as the edit itself, so it passes the same refresh gate and is
                ' validated with mode 7 straight away instead of waiting for focus to move.
                Case "B"
                    If strActivity = "NOACT" Then
                        If RefreshControls() = False Then
                            Call CancelReference(True)
                            Exit Sub
                        End If
                    End If
                    bolControlChanged = True
                    Call ValidCol(arrFieldProp(UniqueID, 0), 7, False, 0, Nothing, False)
                Case "O", "H"
                    UpdateControls(True)
                    Call ValidCol(arrFieldProp(UniqueID, 0), 2, False, 0, Nothing, False)
                    Call ValidCol(arrFieldProp(UniqueID, 0), 3, False, 0, Nothing, False)
                    UpdateControls(False)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Spin edits use the same column 16 "N" / column 15 "Y" rule as key edits and are validated
    ''' with ValidCol mode 10.
    ''' </summary>
    Private Sub SW_SpinChanged(ByVal UniqueID As Object)

        If arrFieldProp(UniqueID, 16) = "N" And arrFieldProp(UniqueID, 15) = "Y" Then
            If strActivity = "NOACT" Then
                If RefreshControls() = False Then
                    Call CancelReference(True)
                    Exit Sub
                End If
            End If

            If strActivity <> "LOAD" Then
                bolControlChanged = True
                Call ValidCol(arrFieldProp(UniqueID, 0), 10, False, 0, Nothing, False)
            End If
        End If

    End Sub

    Private Sub SW_DblClick(ByVal UniqueID As Object)

    End Sub

    Private Sub SW_GotFocus(ByVal UniqueID As Object)


        ' Validates the previously edited control before focus settles. If ValidCol mode 7 or
        ' ValidCombo fails, focus goes back to ctlCheck and the method exits before ctlCheck is
        ' replaced.
        If bolCheckControl And bolControlChanged Then
            bolControlChanged = False
            If strActivity <> "NOACT" And strActivity <> "LOAD" And _
                arrFieldProp(ctlCheck.Tag, 1) <> "B" Then

                If ValidCol(arrFieldProp(ctlCheck.Tag, 0), 7, False, 0, Nothing, False) = False Then
                    ctlCheck.Focus()
                    Exit Sub
                Else
                    If ValidCombo(ctlCheck.Tag, False) = False Then
                        ctlCheck.Focus()
                        Exit Sub
                    End If

                End If
            End If
        End If

        If bolCheckControl Then
            ' Errors are ignored while resetting the old control's colour. Column 2 "Y" selects
            ' lngReqColor and anything else lngUnReqColor.
            On Error Resume Next
            If arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
                ctlCheck.BackColor = IIf(CC(arrFieldProp(ctlCheck.Tag, 2)) = "Y", lngReqColor, lngUnReqColor)
            End If
            On Error GoTo 0

        End If


        bolControlChanged = False

        Select Case arrFieldProp(UniqueID, 1)
            Case Is <> "T", Is <> "U", Is <> "O", Is <> "H", Is <> "L", Is <> "F", Is <> "P", Is <> "I", Is <> "Z"
                bolCheckControl = False
            Case Else
                bolCheckControl = True
        End Select
        bolCheckControl = True
        ' The newly focused control becomes ctlCheck, so the next GotFocus checks it.
        ctlCheck = arrFieldProp(UniqueID, 44)


        ' Ampersands are doubled so the label shows them literally instead of reading them as
        ' mnemonic prefixes.
        lblDetailStatus.Text = Replace(arrFieldProp(UniqueID, 11), "&", "&&")

        If lblDetailStatus.Text = "Print notes" Then
            Debug.Print("hello")
        End If

        Call FieldLevelMenu(bolCheckControl, False, UniqueID)
        ' FieldLevelMenu gets bolCheckControl and the row, then ValidCol mode 13 runs for the
        ' focused field.
        Call ValidCol(arrFieldProp(UniqueID, 0), 13, False, 0, Nothing, False)

    End Sub

    Private Sub SW_KeyDown(ByVal UniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs)

        ' Hot keys are handled before the type check, so they reach "T", "U", "O" and "H" fields
        ' as well.
        HotKeys(e.KeyCode, e, UniqueID)

        Dim bolControl As Boolean = e.Control

        Select Case arrFieldProp(UniqueID, 1)
            Case "T", "U", "O", "H"
                Exit Sub
        End Select
        ' In "NOACT", Delete, Backspace, Ctrl+X and Ctrl+V are suppressed unless the field passes
        ' the column 16/15 rule and RefreshControls succeeds.
        If strActivity = "NOACT" Then
            If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Or _
                (bolControl And (e.KeyCode = Keys.X Or e.KeyCode = Keys.V)) Then
                If arrFieldProp(UniqueID, 16) = "N" And arrFieldProp(UniqueID, 15) = "Y" Then
                    If RefreshControls() = False Then
                        e.SuppressKeyPress = True
                    End If
                Else
                    e.SuppressKeyPress = True
                End If
            End If
        End If
        If strActivity <> "LOAD" Then
            bolControlChanged = True
        End If

    End Sub

    ''' <summary>
    ''' Tab (9) and control codes other than Backspace (8) skip the refresh gate. A field failing
    ''' the column 16/15 rule gets every key swallowed.
    ''' </summary>
    Private Sub SW_KeyPress(ByVal UniqueID As Object, ByRef KeyAscii As Integer)

        Select Case arrFieldProp(UniqueID, 1)
            Case "T", "U", "O", "H"
                Exit Sub
        End Select
        If arrFieldProp(UniqueID, 16) = "N" And arrFieldProp(UniqueID, 15) = "Y" Then
            If strActivity = "NOACT" And KeyAscii <> 9 And (KeyAscii >= 32 Or KeyAscii = 8) Then
                If RefreshControls() = False Then
                    KeyAscii = 0
                End If
            End If
            If strActivity <> "NOACT" Then
                ' With column 7 "Y", lowercase codes 97 to 122 drop by 32, so 'q' (113) becomes
                ' 81, 'Q'.
                If KeyAscii >= 97 And KeyAscii <= 122 Then

                    If arrFieldProp(UniqueID, 7) = "Y" Then
                        KeyAscii = KeyAscii - 32
                    End If
                End If
            End If
        Else
            KeyAscii = 0
        End If
        If strActivity <> "LOAD" Then
            bolControlChanged = True
        End If
    End Sub

    Private Sub SW_KeyUp(ByVal UniqueID As Object, ByVal KeyCode As Integer, ByVal Shift As Integer)

    End Sub

    ''' <summary>
    ''' With AllowMove on, a left press records the start point for drag detection and a right press
    ''' makes the field's control ctlCheck.
    ''' </summary>
    Private Sub SW_MouseDown(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
        If AllowMove Then
            If Button = MouseButtons.Left Then
                pintLastX = x
                pintLastY = y
            ElseIf Button = MouseButtons.Right Then

                ctlCheck = arrFieldProp(UniqueID, 44)

            End If
        Else

            If Button = MouseButtons.Right Then

            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows FieldAttr against the row's control, with the coordinates rounded by CInt.
    ''' </summary>
    Private Sub ShowFieldAttr(ByVal v_intProprow As Integer, ByVal x As Single, ByVal y As Single)
        FieldAttr.Show(arrFieldProp(v_intProprow, 44), CInt(x), CInt(y))
    End Sub

    Private Sub SW_MouseMove(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
        If AllowMove Then


            ' A drag starts once the pointer moves more than 6 pixels on either axis from the
            ' press point. A press at (10,10) moved to (17,10) gives 7 and starts it. A recorded
            ' coordinate of 0 reads as no press.
            If Not pbolDragging And pintLastX > 0 And pintLastY > 0 Then
                If Math.Abs(pintLastX - x) > 6 Or Math.Abs(pintLastY - y) > 6 Then

                    pbolDragging = True
                    m_objDraggedControl = arrFieldProp(UniqueID, 44)

                    ' DoDragDrop offers the control itself as Copy data and blocks until the drag
                    ' ends.
                    arrFieldProp(UniqueID, 44).DoDragDrop(arrFieldProp(UniqueID, 44), DragDropEffects.Copy)

                End If


            ElseIf pbolDragging And Not Button = MouseButtons.Left Then
                ' If the left button is no longer held during a drag, drag state is reset through
                ' SW_MouseUp.
                SW_MouseUp(UniqueID, Button, x, y)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears all drag state. The zeroed coordinates stop SW_MouseMove from starting a drag until
    ''' the next left press.
    ''' </summary>
    Private Sub SW_MouseUp(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
        pbolDragging = False
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub


#End Region


End Class
