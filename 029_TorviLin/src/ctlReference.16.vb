' Builds the text box and memo controls for one row of a column-definition array, where each
' numbered column of the row holds one setting such as tab page, position, size, colour or mask.
' Each builder adds its control and a caption label from CreateLabel to the tab page named by
' column 20, then places the label beside or above the control. It stores the label in
' arrFieldProp column 45 and routes all events to the shared SW_ handlers. The row number goes in
' Tag and UniqueID so those handlers can find the row again. A row flagged in column 32 becomes
' ctlDefaultFocus, so the last such row built wins.
Imports VALROTIA_Controls
Imports VBP_Controls.clsTextBox
Imports CommonDBLayer.Base_Classes.Encapsulator
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns a configured clsTextBox for row intRow; the caller still owns the returned instance
    ''' even though it is already parented to a tab page.
    ''' </summary>
    Private Function SetTextProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As clsTextBox

        Dim txt As New clsTextBox

        With txt
            .ContextMenuStrip = FieldAttr

            Dim tabPage As System.Windows.Forms.TabPage
            tabPage = tabReference.TabPages(arrColumns(intRow, 20))
            ' The box is added to the page before its geometry is set, so later Left/Top/Size
            ' assignments apply to a control already on the page.
            tabPage.Controls.Add(txt)

            .Visible = CC(arrColumns(intRow, 23)) = "Y"
            ' Column 43 gives an explicit tab order; when it is zero or less the row number plus
            ' four is used, e.g. row 7 gives TabIndex 11.
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            If CC(arrColumns(intRow, 25)) = "Y" Then
                .TabStop = False
            End If

            If NC(arrColumns(intRow, 19)) > 0 Then
                ' Column 19 is a left position in twips; zero falls back to 2305 twips, converted
                ' by Utility.Twips2Pixel like every size here.
                .Left = Utility.Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Utility.Twips2Pixel(2305)
            End If

            If CC(arrColumns(intRow, 8)) = "Y" Then
                .BackColor = lngReqColor
            Else
                .BackColor = lngUnReqColor
            End If

            Dim lbl As Label
            lbl = CreateLabel(arrColumns, intRow)
            arrFieldProp(intRow, 45) = lbl

            tabPage.Controls.Add(lbl)

            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Utility.Twips2Pixel(arrColumns(intRow, 18))
            Else
                ' With no top in column 18, the box lines up with whatever top CreateLabel gave
                ' the label.
                .Top = lbl.Top
            End If

            ' Puts the label's right edge 2 pixels left of the box, e.g. box Left 150 and label
            ' Width 60 give label Left 88.
            lbl.Left = .Left - (lbl.Width) - 2
            lbl.Tag = intRow

            .FocusSelect = FocusSelect

            .Tag = intRow
            .UniqueID = intRow

            .ToolTip = arrColumns(intRow, 2)
            ' This assignment decides the final TabStop: false when column 47 is "N" or column 25
            ' is "Y", otherwise true.
            .TabStop = IIf(CC(arrColumns(intRow, 47)) = "N" Or CC(arrColumns(intRow, 25)) = "Y", False, True)

            .Multiline = CC(arrColumns(intRow, 48)) = "Y"

            Dim strCase As String
            strCase = CC(arrColumns(intRow, 12))
            ' Any case code other than Y, P or F leaves CaseStyle at the control's own default.
            Select Case strCase
                Case "Y"
                    .CaseStyle = CaseStyleType.UPPERCASE
                Case "P"
                    .CaseStyle = CaseStyleType.ProperCase
                Case "F"
                    .CaseStyle = CaseStyleType.FirstCap
            End Select

            .Width = Utility.Twips2Pixel(1000)
            ' The width override is read from arrFieldProp column 50 rather than arrColumns; zero
            ' keeps the 1000-twip default.
            If NC(arrFieldProp(intRow, 50)) <> 0 Then
                .Width = Utility.Twips2Pixel(arrFieldProp(intRow, 50))
            End If

            .Height = Utility.Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Utility.Twips2Pixel(arrColumns(intRow, 4))
            End If

            .Mask = ""
            .CharacterTable = ""
            If Trim(CC(arrColumns(intRow, 5))) <> "" Then
                'validation field
                .Mask = arrColumns(intRow, 5)
                ' Captures the box's text right after the mask is applied and keeps it in
                ' arrFieldProp column 19.
                arrFieldProp(intRow, 19) = .Text
                If InStr(arrColumns(intRow, 5), "?") > 0 Then 'only validate if table is specified
                    .CharacterTable = arrColumns(intRow, 6) 'look up table is concatenated to the field mask seperated by a question mark
                End If
            End If

            .MaxCharacters = 0
            If NC(arrColumns(intRow, 11)) > 0 Then
                .MaxCharacters = arrColumns(intRow, 11)
            End If

            ' A blank font name or a size of zero or less falls back to "Microsoft Sans Serif" at
            ' 8; columns 37 and 38 are passed as Y/N flags.
            .Font = Utility.CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), _
                                       IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), _
                                       CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)

        End With

        AddHandler txt.Change, AddressOf SW_Change
        AddHandler txt.Click, AddressOf SW_Click
        AddHandler txt.DblClick, AddressOf SW_DblClick
        AddHandler txt.GotFocus, AddressOf SW_GotFocus
        AddHandler txt.KeyDown, AddressOf SW_KeyDown
        AddHandler txt.KeyPress, AddressOf SW_KeyPress
        AddHandler txt.KeyUp, AddressOf SW_KeyUp
        AddHandler txt.MouseDown, AddressOf SW_MouseDown
        AddHandler txt.MouseMove, AddressOf SW_MouseMove
        AddHandler txt.MouseUp, AddressOf SW_MouseUp

        ' Sets the shared first-control flag; each later flagged row replaces ctlDefaultFocus.
        If CC(arrColumns(intRow, 32)) = "Y" Then
            bolFirstControlSet = True
            ctlDefaultFocus = txt
        End If

        SetTextProperties = txt

    End Function

    ''' <summary>
    ''' Same pattern as SetTextProperties for a ctlMemo, but with a forced vertical scroll bar and a
    ''' 1000-twip default height. Its width comes from arrColumns column 3, and its label can sit
    ''' above the control.
    ''' </summary>
    Private Function SetMemoProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As ctlMemo

        Dim memo As New ctlMemo

        With memo
            .ContextMenuStrip = FieldAttr

            tabReference.TabPages(arrColumns(intRow, 20)).Controls.Add(memo)

            .Visible = CC(arrColumns(intRow, 23)) = "Y"

            .ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical

            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            If CC(arrColumns(intRow, 25)) = "Y" Then .TabStop = False

            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Utility.Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Utility.Twips2Pixel(2305)
            End If

            If CC(arrColumns(intRow, 8)) = "Y" Then
                .BackColor = lngReqColor
            Else
                .BackColor = lngUnReqColor
            End If

            Dim lbl As Label
            lbl = CreateLabel(arrColumns, intRow)
            arrFieldProp(intRow, 45) = lbl

            tabReference.TabPages(arrColumns(intRow, 20)).Controls.Add(lbl)

            ' Unless column 55 is "Y", the label goes above the memo: label top from column 18,
            ' memo directly below it and left-aligned, e.g. label top 40 and height 13 give memo
            ' top 53.
            If CC(arrColumns(intRow, 55)) <> "Y" Then
                lbl.Top = Utility.Twips2Pixel(arrColumns(intRow, 18))
                .Top = lbl.Top + lbl.Height
                lbl.Left = .Left
                lbl.Tag = intRow
            Else
                If NC(arrColumns(intRow, 18)) > 0 Then
                    .Top = Utility.Twips2Pixel(arrColumns(intRow, 18))
                Else
                    .Top = lbl.Top
                End If
                lbl.Left = .Left - (lbl.Width) - 2
                lbl.Tag = intRow
            End If

            .Tag = intRow
            .UniqueID = intRow

            .ToolTipText = arrColumns(intRow, 2)
            ' Column 44 "Y" switches the memo to RTF content.
            .UseRTF = IIf(CC(arrColumns(intRow, 44)) = "Y", True, False)

            .Width = Utility.Twips2Pixel(1000)
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Utility.Twips2Pixel(arrColumns(intRow, 3))
            End If

            .Height = Utility.Twips2Pixel(1000)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Utility.Twips2Pixel(arrColumns(intRow, 4))
            End If

            ' Column 11 sets the character limit only when positive; otherwise MaxLength stays 0.
            .MaxLength = 0
            If NC(arrColumns(intRow, 11)) > 0 Then
                .MaxLength = arrColumns(intRow, 11)
            End If

            ' Unlike the text box, the second flag is also true when column 25 marks the row as
            ' skipped in tab order.
            .Font = Utility.CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), _
                                      IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), _
                                       CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y" Or CC(arrColumns(intRow, 25)) = "Y", False)

        End With

        If CC(arrColumns(intRow, 32)) = "Y" Then
            bolFirstControlSet = True
            ctlDefaultFocus = memo
        End If

        AddHandler memo.Change, AddressOf SW_Change
        AddHandler memo.Click, AddressOf SW_Click
        AddHandler memo.DblClick, AddressOf SW_DblClick
        AddHandler memo.GotFocus, AddressOf SW_GotFocus
        AddHandler memo.KeyDown, AddressOf SW_KeyDown
        AddHandler memo.KeyPress, AddressOf SW_KeyPress
        AddHandler memo.KeyUp, AddressOf SW_KeyUp
        AddHandler memo.MouseDown, AddressOf SW_MouseDown
        AddHandler memo.MouseMove, AddressOf SW_MouseMove
        AddHandler memo.MouseUp, AddressOf SW_MouseUp

        SetMemoProperties = memo

    End Function

End Class
