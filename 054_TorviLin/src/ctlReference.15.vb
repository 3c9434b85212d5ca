' Builds an input control from one row of the two-dimensional arrColumns metadata table, placing
' it and a label from CreateLabel on the tab page chosen by that row. Positions and sizes in the
' row are converted with Twips2Pixel. The label is stored in arrFieldProp(intRow, 45), and both
' the control and its label carry intRow in Tag so the shared SW_ handlers can find the row.
' Either function may also record its control as the default focus.
Imports System.Drawing.Printing
Imports VBP_Controls
Imports System.Drawing
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns a configured text box for row intRow. The control is already added to its tab page,
    ''' so callers must not add it again.
    ''' </summary>
    Private Function SetTextProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As clsTextBox
        Dim ctlNew As New clsTextBox
        With ctlNew
            Dim oTab As TabPage
            .ContextMenuStrip = FieldAttr
            ' Column 20 is the zero-based index of the tab page that will hold both the text box
            ' and its label.
            oTab = tabReference.TabPages(CInt(arrColumns(intRow, 20)))
            oTab.Controls.Add(ctlNew)

            .Visible = CC(arrColumns(intRow, 23)) = "Y"
            ' A positive column 43 gives an explicit tab order; otherwise the row index is offset
            ' by 4, so row 3 with column 43 at 0 gets TabIndex 7.
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            If CC(arrColumns(intRow, 25)) = "Y" Then .TabStop = False
            If NC(arrColumns(intRow, 19)) > 0 Then .Left = Twips2Pixel(arrColumns(intRow, 19)) Else .Left = Twips2Pixel(2305)
            If CC(arrColumns(intRow, 8)) = "Y" Then .BackColor = lngReqColor Else .BackColor = lngUnReqColor

            Dim Lbl As Label = CreateLabel(arrColumns, intRow)
            arrFieldProp(intRow, 45) = Lbl
            oTab.Controls.Add(Lbl)

            ' The label is created before Top is set so that, when column 18 is empty, the box can
            ' align vertically with the label.
            If NC(arrColumns(intRow, 18)) > 0 Then .Top = Twips2Pixel(arrColumns(intRow, 18)) Else .Top = Lbl.Top

            ' The label sits just left of the box with a 2-pixel gap: a box at Left 154 with a
            ' 60-pixel label puts the label at 92.
            Lbl.Left = .Left - Lbl.Width - 2
            Lbl.Tag = intRow

            .FocusSelect = Me.FocusSelect
            .Tag = intRow
            .UniqueID = intRow

            .ToolTip = arrColumns(intRow, 2)
            ' This assignment decides the final tab stop: "N" in column 47 or "Y" in column 25
            ' removes the box from tab navigation.
            .TabStop = IIf(CC(arrColumns(intRow, 47)) = "N" Or CC(arrColumns(intRow, 25)) = "Y", False, True)
            .Multiline = CC(arrColumns(intRow, 48)) = "Y"
            Select Case CC(arrColumns(intRow, 12))
                Case "Y"
                    .CaseStyle = clsTextBox.CaseStyleType.Uppercase
                Case "P"
                    .CaseStyle = clsTextBox.CaseStyleType.Propercase
                Case "F"
                    .CaseStyle = clsTextBox.CaseStyleType.Titlecase
                Case Else
            End Select
            .Width = Twips2Pixel(1000)
            ' The text box width comes from arrFieldProp column 50, not arrColumns; zero keeps the
            ' 1000-twip default.
            If NC(arrFieldProp(intRow, 50)) <> 0 Then .Width = Twips2Pixel(arrFieldProp(intRow, 50))
            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, 4))
            .Mask = ""
            .CharacterTable = ""
            If Trim(CC(arrColumns(intRow, 5))) <> "" Then
                .Mask = arrColumns(intRow, 5)
                ' The masked text is copied back into arrFieldProp column 19 right after the mask
                ' is applied.
                arrFieldProp(intRow, 19) = .Text
                ' Column 6 supplies a character table only when the mask contains "?".
                If InStr(arrColumns(intRow, 5), "?") > 0 Then .CharacterTable = arrColumns(intRow, 6)
            End If

            .MaxCharacters = 0
            If NC(arrColumns(intRow, 11)) > 0 Then .MaxCharacters = arrColumns(intRow, 11)

            ' Font name and size fall back to "Microsoft Sans Serif" at 8 when columns 35 and 36
            ' are empty or zero; columns 37 and 38 supply the two style flags.
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)

        End With

        ' Handlers are attached only after every property above is assigned.
        AddHandler ctlNew.Change, AddressOf SW_Change
        AddHandler ctlNew.Click, AddressOf SW_Click
        AddHandler ctlNew.DblClick, AddressOf SW_DblClick
        AddHandler ctlNew.GotFocus, AddressOf SW_GotFocus
        AddHandler ctlNew.KeyDown, AddressOf SW_KeyDown
        AddHandler ctlNew.KeyPress, AddressOf SW_KeyPress
        AddHandler ctlNew.KeyUp, AddressOf SW_KeyUp
        AddHandler ctlNew.MouseDown, AddressOf SW_MouseDown
        AddHandler ctlNew.MouseMove, AddressOf SW_MouseMove
        AddHandler ctlNew.MouseUp, AddressOf SW_MouseUp

        ' If several rows set column 32, the last control built becomes ctlDefaultFocus.
        If CC(arrColumns(intRow, 32)) = "Y" Then
            bolFirstControlSet = True
            ctlDefaultFocus = ctlNew
        End If

        Return ctlNew
    End Function

    Private Function SetMemoProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As ctlMemo
        Dim ctlNew As New ctlMemo

        With ctlNew
            .ContextMenuStrip = FieldAttr
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(ctlNew)

            .Visible = CC(arrColumns(intRow, 23)) = "Y"
            .ScrollBars = RichTextBoxScrollBars.ForcedVertical
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            If CC(arrColumns(intRow, 25)) = "Y" Then .TabStop = False
            If NC(arrColumns(intRow, 19)) > 0 Then .Left = Twips2Pixel(arrColumns(intRow, 19)) Else .Left = Twips2Pixel(2305)
            If CC(arrColumns(intRow, 8)) = "Y" Then .BackColor = lngReqColor Else .BackColor = lngUnReqColor

            Dim Lbl As Label = CreateLabel(arrColumns, intRow)
            arrFieldProp(intRow, 45) = Lbl
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(Lbl)

            ' Unless column 55 is "Y", the label goes above the memo and the memo starts one label
            ' height below it. Column 18 is then used without the positive check applied in the
            ' side-by-side case.
            If CC(arrColumns(intRow, 55)) <> "Y" Then
                Lbl.Top = Twips2Pixel(arrColumns(intRow, 18))
                .Top = Lbl.Top + Lbl.Height
                Lbl.Left = .Left
                Lbl.Tag = intRow
            Else
                ' With column 55 set to "Y", layout matches the text box, with the label to the
                ' left.
                If NC(arrColumns(intRow, 18)) > 0 Then .Top = Twips2Pixel(arrColumns(intRow, 18)) Else .Top = Lbl.Top
                Lbl.Left = .Left - Lbl.Width - 2
                Lbl.Tag = intRow
            End If
            .Tag = intRow
            .UniqueID = intRow
            .ToolTipText = arrColumns(intRow, 2)
            .UseRTF = IIf(CC(arrColumns(intRow, 44)) = "Y", True, False)
            .Width = Twips2Pixel(1000)
            ' Unlike the text box, the memo reads its width from arrColumns column 3, and its
            ' default height is 1000 twips rather than 315.
            If NC(arrColumns(intRow, 3)) <> 0 Then .Width = Twips2Pixel(arrColumns(intRow, 3))
            .Height = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 4)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, 4))
            .MaxLength = 0
            If NC(arrColumns(intRow, 11)) > 0 Then .MaxLength = arrColumns(intRow, 11)
            ' For memos, the fourth font flag is also set when column 25 is "Y".
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y" Or CC(arrColumns(intRow, 25)) = "Y", False)

        End With

        If CC(arrColumns(intRow, 32)) = "Y" Then
            bolFirstControlSet = True
            ctlDefaultFocus = ctlNew
        End If

        AddHandler ctlNew.Change, AddressOf SW_Change
        AddHandler ctlNew.Click, AddressOf SW_Click
        AddHandler ctlNew.DblClick, AddressOf SW_DblClick
        AddHandler ctlNew.GotFocus, AddressOf SW_GotFocus
        AddHandler ctlNew.KeyDown, AddressOf SW_KeyDown
        AddHandler ctlNew.KeyPress, AddressOf SW_KeyPress
        AddHandler ctlNew.KeyUp, AddressOf SW_KeyUp
        AddHandler ctlNew.MouseDown, AddressOf SW_MouseDown
        AddHandler ctlNew.MouseMove, AddressOf SW_MouseMove
        AddHandler ctlNew.MouseUp, AddressOf SW_MouseUp

        Return ctlNew
    End Function

End Class
