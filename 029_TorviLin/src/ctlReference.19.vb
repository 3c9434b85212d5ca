' Event handling for a reference-entry user control whose field controls are built at run time and
' share one set of handlers. Each control's Tag is a row key into arrFieldProp, and the handlers
' read that row by column index: column 1 holds a type code that picks the behaviour, and column
' 44 holds the control itself. The PASS_ handlers unwrap the WinForms event and forward to an SW_
' routine, which consults strActivity ("LOAD", "NOACT" or other) before acting. Edits set
' bolControlChanged, and GotFocus records the newly focused control in ctlCheck. The next GotFocus
' elsewhere validates that recorded control and sends focus back to it if validation fails.
Imports VBP_Search
Imports VBP_SQLObjects
Imports VBP_Controls
Imports VBP_Lookup

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Owner-draw handler for a tab strip whose Tag is a row key into arrFieldProp; the control
    ''' needs owner drawing turned on for this event to be raised.
    ''' </summary>
    Private Sub Tab_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim tp As TabControl = CType(sender, TabControl)
        Dim drawFont As New Font(Me.Font, FontStyle.Regular)
        Dim sf As New StringFormat()
        Dim r As Rectangle = tp.GetTabRect(e.Index)
        ' Zero offsets make the text rectangle identical to the tab rectangle, so the caption is
        ' centred in the whole tab.
        Dim rInside As RectangleF = New RectangleF(r.Left + 0, r.Y + 0, r.Width - 0, r.Height - 0)

        'set format
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' The selected tab is filled flat with the window colour, and the other tabs get a
        ' vertical light gradient that sets them apart from it.
        If e.Index = tp.SelectedIndex Then
            e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds)
        Else
            Using b As New System.Drawing.Drawing2D.LinearGradientBrush(e.Bounds, SystemColors.ControlLightLight, SystemColors.ControlLight, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(b, e.Bounds)
            End Using
        End If
        ' Column 48 may hold a Collection with one entry per tab; when it is present, a False
        ' Value draws that tab's caption grey.
        If IsNothing(arrFieldProp(tp.Tag, 48)) = False Then
            ' A VB Collection is 1-based, so tab index 0 reads item 1.
            If Not CType(arrFieldProp(tp.Tag, 48), Collection)(e.Index + 1).Value Then
                e.Graphics.DrawString(tp.TabPages(e.Index).Text, drawFont, Brushes.Gray, rInside, sf)
            Else
                e.Graphics.DrawString(tp.TabPages(e.Index).Text, drawFont, SystemBrushes.ControlText, rInside, sf)
            End If
        Else
            e.Graphics.DrawString(tp.TabPages(e.Index).Text, drawFont, SystemBrushes.ControlText, rInside, sf)
        End If
        ' The format and font were created in this handler, so both are released once drawing is
        ' done.
        sf.Dispose()
        drawFont.Dispose()

    End Sub

    Private Sub TAB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tp As TabControl = CType(sender, TabControl)

        ' Tab changes raised while the form loads are ignored, so no grid scatter or validation
        ' runs for them.
        If strActivity = "LOAD" Then Exit Sub

        ' The grid is rescattered for the pair of the outer reference tab and the inner tab that
        ' was clicked. UpdateControls(True) and UpdateControls(False) bracket the two ValidCol
        ' calls, mode 2 with the tab's column 0 and then mode 3 with an empty name.
        ScatterUDFGrid(-2, "", tabReference.SelectedIndex, tp.SelectedIndex)
        UpdateControls(True)
        ValidCol(arrFieldProp(tp.Tag, 0), 2, False, 0, Nothing, False)
        ValidCol("", 3, False, 0, Nothing, False)

        UpdateControls(False)
    End Sub

    Private Sub PASS_Change(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Late-bound Tag access; the sender's Tag must be a valid arrFieldProp row key.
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
        ' The key is passed ByRef as a number so SW_KeyPress can cancel it or replace it. If it
        ' comes back as 0, the key is swallowed; any other changed value becomes the typed
        ' character. For example, 'a' (97) returns as 65 and is entered as 'A'.
        Dim intKey As Integer = Asc(e.KeyChar)
        SW_KeyPress(sender.tag, intKey)
        If intKey = 0 Then
            e.Handled = True
        ElseIf intKey <> Asc(e.KeyChar) Then
            e.KeyChar = Chr(intKey)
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


    Private Sub SW_Change(ByVal UniqueID As Object)
        ' Only type "D" fields react to Change. Outside LOAD, the control becomes the pending
        ' ctlCheck and is marked changed, so the next GotFocus validates it.
        If arrFieldProp(UniqueID, 1) = "D" Then
            'code to check reqd field if default value (leading to pick list) is not met 
            If strActivity = "NOACT" Then
                If ((arrFieldProp(UniqueID, 16) = "N") And (arrFieldProp(UniqueID, 15) = "Y")) Then
                    If strActivity = "NOACT" Then
                        If RefreshControls() = False Then
                            ' If RefreshControls fails while nothing is active, the whole
                            ' reference edit is cancelled and the change is not recorded.
                            CancelReference(True)
                            Exit Sub
                        End If
                    End If
                End If
            End If
            'code to check reqd field if default value (leading to pick list) is not met 
            If strActivity <> "LOAD" Then
                ctlCheck = arrFieldProp(UniqueID, 44)
                bolControlChanged = True
            End If
        End If

    End Sub
    Private Sub SW_DropDownChange(ByVal UniqueID As Object)
        Dim ctlPassLookup As ctlLookup
        ' Only type codes C, N, S and A with column 9 set to "Y" respond to dropdown changes.
        Select Case arrFieldProp(UniqueID, 1)
            Case "C", "N", "S", "A"
                If arrFieldProp(UniqueID, 9) = "Y" Then
                    'code to check reqd field if default value (leading to pick list) is not met 
                    If strActivity = "NOACT" Then
                        If Not RefreshControls() Then
                            CancelReference(True)
                            Exit Sub
                        End If
                    End If
                    'code to check reqd field if default value (leading to pick list) is not met 
                    If strActivity <> "NOACT" And strActivity <> "LOAD" Then
                        If arrFieldProp(UniqueID, 9) = "Y" Then
                            ctlPassLookup = arrFieldProp(UniqueID, 44)
                            ' Outside NOACT and LOAD, the lookup's current value goes to
                            ' RefFieldsCheck for this field, and the field is then validated at
                            ' once with mode 7.
                            RefFieldsCheck(arrFieldProp(UniqueID, 0), arrFieldProp(UniqueID, 1), ctlPassLookup.Value(False))
                        End If
                        bolControlChanged = True
                        If ValidCol(arrFieldProp(UniqueID, 0), 7) = False Then Exit Sub
                    End If
                End If
        End Select
    End Sub

    Private Sub SW_Click(ByVal UniqueID As Object)
        ' Clicks during LOAD are ignored, as are clicks on rows with no control in column 44.
        If strActivity = "LOAD" Then Exit Sub

        If IsNothing(arrFieldProp(UniqueID, 44)) = False Then
            Select Case arrFieldProp(UniqueID, 1)
                Case "T", "U"
                    UpdateControls(True)
                    ValidCol(arrFieldProp(UniqueID, 0), 2, False, 0, Nothing, False)

                    ' Mode 3 is skipped when bolOK2Exit is already set.
                    If bolOK2Exit = False Then ValidCol("", 3, False, 0, Nothing, False)
                    UpdateControls(False)

                ' GotFocus skips validation for type "B" controls, so a click on one marks it
                ' changed and validates it right away with mode 7.
                Case "B"
                    'code to check reqd field if default value (leading to pick list) is not met 
                    If strActivity = "NOACT" Then
                        If Not RefreshControls() Then
                            CancelReference(True)
                            Exit Sub
                        End If
                    End If
                    'code to check reqd field if default value (leading to pick list) is not met 
                    bolControlChanged = True
                    ValidCol(arrFieldProp(UniqueID, 0), 7, False, 0, Nothing, False)
                Case "O", "H"
                    UpdateControls(True)
                    ValidCol(arrFieldProp(UniqueID, 0), 2, False, 0, Nothing, False)
                    ValidCol(arrFieldProp(UniqueID, 0), 3, False, 0, Nothing, False)
                    UpdateControls(False)
            End Select
        End If
    End Sub

    Private Sub SW_SpinChanged(ByVal UniqueID As Object)

        ' Spin changes count only for fields whose column 16 is "N" and column 15 is "Y", the same
        ' test the key handlers use before allowing edits.
        If ((arrFieldProp(UniqueID, 16) = "N") And (arrFieldProp(UniqueID, 15) = "Y")) Then
            'code to check reqd field if default value (leading to pick list) is not met 
            If strActivity = "NOACT" Then
                If Not RefreshControls() Then
                    CancelReference(True)
                    Exit Sub
                End If
            End If
            'code to check reqd field if default value (leading to pick list) is not met 
            If strActivity <> "LOAD" Then
                bolControlChanged = True
                ValidCol(arrFieldProp(UniqueID, 0), 10, False, 0, Nothing, False)
            End If
        End If
    End Sub

    Private Sub SW_DblClick(ByVal UniqueID As Object)
    End Sub

    Private Sub SW_GotFocus(ByVal UniqueID As Object)

        ' Validates the control that was edited before this one. If ValidCol mode 7 or ValidCombo
        ' rejects it, focus goes back to it and the changed flag is set again, so the check
        ' repeats on the next focus change.
        If bolCheckControl And bolControlChanged Then
            bolControlChanged = False
            If strActivity <> "NOACT" And strActivity <> "LOAD" And arrFieldProp(ctlCheck.Tag, 1) <> "B" Then

                If Not (ValidCol(arrFieldProp(ctlCheck.Tag, 0), 7)) Then
                    ctlCheck.Focus()
                    bolControlChanged = True
                    Exit Sub
                End If
                If Not ValidCombo(ctlCheck.Tag) Then
                    ctlCheck.Focus()
                    bolControlChanged = True
                    Exit Sub
                End If

            End If
        End If

        ' Do not check the control for REQD field (because LAST FOCUS lost is what want to verify!!
        If (bolCheckControl) Then
            ' Errors from resetting the previous control's colour are ignored so focus handling
            ' goes on. Column 2 set to "Y" picks lngReqColor; anything else picks lngUnReqColor.
            On Error Resume Next
            If arrFieldProp(ctlCheck.Tag, 1) <> "B" Then ctlCheck.BackColor = IIf(Utility.CC(arrFieldProp(ctlCheck.Tag, 2)) = "Y", lngReqColor, lngUnReqColor)
            On Error GoTo 0
        End If
        bolControlChanged = False
        Select Case arrFieldProp(UniqueID, 1)
            Case "T", "U", "O", "H", "L", "F", "P", "I", "Z"
                bolCheckControl = False
            Case Else
                bolCheckControl = True
        End Select
        ctlCheck = arrFieldProp(UniqueID, 44)

        ' In a Label an ampersand marks a mnemonic, so each one is doubled to show it literally.
        lblDetailStatus.Text = Replace(arrFieldProp(UniqueID, 11), "&", "&&")

        FieldLevelMenu(bolCheckControl, False, UniqueID)

        If ValidCol(arrFieldProp(UniqueID, 0), 13) = False Then Exit Sub
    End Sub


    Private Sub SW_KeyDown(ByVal UniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs)
        ' HotKeys sees every key first, whatever the field type.
        HotKeys(e.KeyCode, e, UniqueID)

        Select Case arrFieldProp(UniqueID, 1)
            Case "T", "U", "O", "H"

            Case Else
                If strActivity = "NOACT" Then
                    ' Delete does not raise KeyPress, and Ctrl+X and Ctrl+V arrive there as
                    ' control characters below 32, which SW_KeyPress's NOACT test ignores. These
                    ' edits are therefore blocked here when the field is not editable or
                    ' RefreshControls fails.
                    If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Or (e.Control And (e.KeyCode = Keys.X Or e.KeyCode = Keys.V)) Then
                        If arrFieldProp(UniqueID, 16) = "N" And arrFieldProp(UniqueID, 15) = "Y" Then
                            If RefreshControls() = False Then e.SuppressKeyPress = True
                        Else
                            e.SuppressKeyPress = True
                        End If
                    End If
                End If
                If strActivity <> "LOAD" Then
                    bolControlChanged = True
                End If

        End Select
    End Sub
    Private Sub SW_KeyPress(ByVal UniqueID As Object, ByRef KeyAscii As Integer)

        Select Case arrFieldProp(UniqueID, 1)
            Case "T", "U", "O", "H"
                Exit Sub
            Case Else
                If arrFieldProp(UniqueID, 16) = "N" And arrFieldProp(UniqueID, 15) = "Y" Then
                    'code to check reqd field if default value (leading to pick list) is not met 
                    If strActivity = "NOACT" And KeyAscii <> 9 And (KeyAscii >= 32 Or KeyAscii = 8) Then
                        If RefreshControls() = False Then KeyAscii = 0
                    End If
                    'code to check reqd field if default value (leading to pick list) is not met 
                    If strActivity <> "NOACT" Then
                        ' When column 7 is "Y", lowercase a to z (97 to 122) become uppercase by
                        ' subtracting 32, so 'q' (113) becomes 'Q' (81).
                        If KeyAscii >= 97 And KeyAscii <= 122 Then
                            If arrFieldProp(UniqueID, 7) = "Y" Then
                                KeyAscii = KeyAscii - 32
                            End If
                        End If
                    End If
                Else
                    ' Fields that fail the column 16 and 15 test reject every typed character.
                    KeyAscii = 0
                End If
                ' The changed flag is set even when the key was rejected above.
                If strActivity <> "LOAD" Then
                    bolControlChanged = True
                End If
        End Select
    End Sub
    Private Sub SW_KeyUp(ByVal UniqueID As Object, ByVal KeyCode As Integer, ByVal Shift As Integer)
    End Sub
    Private Sub SW_MouseDown(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
        ' With AllowMove on, a left press stores the press position in pintLastX and pintLastY. A
        ' right press makes this field's control the current ctlCheck.
        If AllowMove Then
            Select Case Button
                Case MouseButtons.Left
                    pintLastX = CInt(x)
                    pintLastY = CInt(y)
                Case MouseButtons.Right
                    ctlCheck = arrFieldProp(UniqueID, 44)
            End Select
        End If
    End Sub
    Private Sub ShowFieldAttr(ByVal v_intProprow As Integer, ByVal x As Single, ByVal y As Single)
        ' The control stored in column 44 of the given row anchors FieldAttr at the given
        ' position.
        FieldAttr.Show(arrFieldProp(v_intProprow, 44), x, y)

    End Sub

End Class
