' Builds the reference form's field controls at runtime from one row of a column-definition array:
' a numeric double box with a caption label, or a button. Each builder reads layout, style and
' behaviour flags from fixed column positions of arrColumns for that row. It converts twip
' positions and sizes to pixels and places the control on the tab page whose index is in column
' 20. It sets Tag to the row index and wires events to the shared SW_ or PASS_ handlers. Companion
' objects (label, toolbar button, separator) are kept in arrFieldProp columns 44 and 45 for the
' same row.
Imports VALROTIA_Controls

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Creates the double box for row intRow, adds it and its caption label to the tab page from
    ''' column 20, and returns the box.
    ''' </summary>
    Private Function SetDoubleProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As ctlDoubleBox
        ' *************************************************************************************************
        ' * Procedure : SetDoubleProperties
        ' * DateTime  : 7/1/2016 16:57
        ' *************************************************************************************************

        ' **********************************************************************************************
        ' * Dimension and zero variables
        ' **********************************************************************************************
        Const PROCEDURE_NAME As String = "ctlReference.SetDoubleProperties"
        Dim lblDoubleLabel As Label
        Dim ctlDoubleBox As ctlDoubleBox

        ctlDoubleBox = New ctlDoubleBox

        With ctlDoubleBox
            .ContextMenuStrip = FieldAttr
            ' Column 20 must hold a valid tab page index, or the TabPages indexer throws before
            ' any property is set.
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(ctlDoubleBox)
            .Visible = Utility.CC(arrColumns(intRow, 23)) = "Y"
            ' Column 43 gives an explicit tab order; without it the order follows the row offset
            ' by 4, so row 3 gets TabIndex 7.
            .TabIndex = IIf(Utility.NC(arrColumns(intRow, 43)) > 0, Utility.NC(arrColumns(intRow, 43)), intRow + 4)
            If Utility.CC(arrColumns(intRow, 25)) = "Y" Then .TabStop = False
            If Utility.NC(arrColumns(intRow, 19)) > 0 Then
                .Left = CInt(Utility.Twips2Pixel(arrColumns(intRow, 19)))
            Else
                ' Without a left position, the box starts at 2305 twips.
                .Left = CInt(Utility.Twips2Pixel(2305))
            End If
            If Utility.CC(arrColumns(intRow, 8)) = "Y" Then
                .BackColor = lngReqColor
            Else
                .BackColor = lngUnReqColor
            End If
            ' CreateLabel builds the caption, which is stored in arrFieldProp column 45 so it can
            ' be reached from the row later.
            lblDoubleLabel = CreateLabel(arrColumns, intRow)
            arrFieldProp(intRow, 45) = lblDoubleLabel
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(lblDoubleLabel)
            If Utility.NC(arrColumns(intRow, 18)) > 0 Then
                .Top = CInt(Utility.Twips2Pixel(arrColumns(intRow, 18)))
            Else
                ' Without column 18, the box takes the label's top so the two sit on one line.
                .Top = lblDoubleLabel.Top
            End If
            ' This must follow the Left assignment: the label's right edge ends 2 pixels before
            ' the box's left edge.
            lblDoubleLabel.Left = .Left - lblDoubleLabel.Width - 2
            lblDoubleLabel.Tag = intRow
            .FocusSelect = Me.FocusSelect     'Default Focus-Select State
            .Tag = intRow
            .UniqueID = intRow
            .ToolTip = arrColumns(intRow, 2)
            ' Column 45 set to "Y" gives Spin 2, anything else 0.
            .Spin = IIf(arrColumns(intRow, 45) = "Y", 2, 0)
            .MinValue = Utility.NC(arrColumns(intRow, 63))
            .MaxValue = Utility.NC(arrColumns(intRow, 64))
            .Width = Utility.Twips2Pixel(1000)
            ' Width is 1000 twips unless arrFieldProp column 50 is nonzero; the numeric value is
            ' used as a Boolean, so any nonzero value counts.
            If Utility.NC(arrFieldProp(intRow, 50)) Then .Width = Utility.Twips2Pixel(arrFieldProp(intRow, 50))
            .Height = Utility.Twips2Pixel(315)
            If Utility.NC(arrColumns(intRow, 4)) Then .Height = Utility.Twips2Pixel(arrColumns(intRow, 4))
            .DecimalPlaces = 0
            ' DecimalPlaces stays 0 unless column 14 holds a nonzero count.
            If Utility.NC(arrColumns(intRow, 14)) Then .DecimalPlaces = arrColumns(intRow, 14)
            .CustomFormat = Utility.CC(arrColumns(intRow, 59))
            ' An empty font name or a zero size falls back to Microsoft Sans Serif at 8; columns
            ' 37 and 38 set to "Y" turn on the two style flags passed to CreateFont.
            .Font = Utility.CreateFont(IIf(Len(Utility.CC(arrColumns(intRow, 35))) > 0, Utility.CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(Utility.NC(arrColumns(intRow, 36)) > 0, Utility.NC(arrColumns(intRow, 36)), 8), Utility.CC(arrColumns(intRow, 37)) = "Y", Utility.CC(arrColumns(intRow, 38)) = "Y", False)
        End With
        ' All events go to the shared SW_ handlers, with the spin's ValueChanged routed to
        ' SW_SpinChanged.
        AddHandler ctlDoubleBox.Change, AddressOf SW_Change
        AddHandler ctlDoubleBox.Click, AddressOf SW_Click
        AddHandler ctlDoubleBox.DblClick, AddressOf SW_DblClick
        AddHandler ctlDoubleBox.GotFocus, AddressOf SW_GotFocus
        AddHandler ctlDoubleBox.KeyDown, AddressOf SW_KeyDown
        AddHandler ctlDoubleBox.KeyPress, AddressOf SW_KeyPress
        AddHandler ctlDoubleBox.KeyUp, AddressOf SW_KeyUp
        AddHandler ctlDoubleBox.MouseDown, AddressOf SW_MouseDown
        AddHandler ctlDoubleBox.MouseMove, AddressOf SW_MouseMove
        AddHandler ctlDoubleBox.MouseUp, AddressOf SW_MouseUp
        AddHandler ctlDoubleBox.ValueChanged, AddressOf SW_SpinChanged
        ' Column 32 set to "Y" makes this the default focus; a later row with the same flag
        ' replaces it.
        If Utility.CC(arrColumns(intRow, 32)) = "Y" Then bolFirstControlSet = True : ctlDefaultFocus = ctlDoubleBox

        Return ctlDoubleBox
    End Function

    ''' <summary>
    ''' Column 39 chooses between a Button on a tab page, which is returned, and a toolbar button
    ''' with a separator, which are stored in arrFieldProp while Nothing is returned.
    ''' </summary>
    Private Function SetButtonProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As Button
        ' *************************************************************************************************
        ' * Procedure : SetButtonProperties
        ' * DateTime  : 7/1/2016 16:57
        ' *************************************************************************************************

        ' **********************************************************************************************
        ' * Dimension and zero variables
        ' **********************************************************************************************
        Const PROCEDURE_NAME As String = "ctlReference.SetButtonProperties"
        Dim ctlButton As Button
        Dim tmrToolTip As ToolTip
        Dim tsbButtonToolBar As ToolStripButton
        Dim tssToolBarSep As ToolStripSeparator

        If Utility.NC(arrColumns(intRow, 39)) = 0 Then
            ctlButton = New Button
            With ctlButton
                .UseVisualStyleBackColor = True
                .ContextMenuStrip = FieldAttr
                tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(ctlButton)
                .Visible = True
                .TabIndex = IIf(Utility.NC(arrColumns(intRow, 43)) > 0, Utility.NC(arrColumns(intRow, 43)), intRow + 4)
                ' Top is changed only when column 18 is positive; otherwise the button keeps its
                ' default top.
                If Utility.NC(arrColumns(intRow, 18)) > 0 Then .Top = CInt(Utility.Twips2Pixel(arrColumns(intRow, 18)))
                If Utility.NC(arrColumns(intRow, 19)) > 0 Then
                    .Left = CInt(Utility.Twips2Pixel(arrColumns(intRow, 19)))
                Else
                    .Left = CInt(Utility.Twips2Pixel(2305))
                End If
                .Tag = intRow
                ' The tooltip text goes through the shared m_FieldTip component rather than a new
                ' ToolTip per button.
                tmrToolTip = m_FieldTip
                tmrToolTip.SetToolTip(ctlButton, arrColumns(intRow, 2))
                .Width = Utility.Twips2Pixel(1000)
                If Utility.NC(arrColumns(intRow, 3)) Then .Width = Utility.Twips2Pixel(arrColumns(intRow, 3))
                .Height = Utility.Twips2Pixel(315)
                If Utility.NC(arrColumns(intRow, 4)) Then .Height = Utility.Twips2Pixel(arrColumns(intRow, 4))
                .Font = Utility.CreateFont(IIf(Len(Utility.CC(arrColumns(intRow, 35))) > 0, Utility.CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(Utility.NC(arrColumns(intRow, 36)) > 0, Utility.NC(arrColumns(intRow, 36)), 8), Utility.CC(arrColumns(intRow, 37)) = "Y", Utility.CC(arrColumns(intRow, 38)) = "Y", False)
                .Text = Utility.CC(arrColumns(intRow, 29))
                ' The image is set only when column 46 holds an array.
                If Not IsNothing(arrColumns(intRow, 46)) AndAlso IsArray(arrColumns(intRow, 46)) Then .Image = Utility.ByteArray2Image(arrColumns(intRow, 46))
            End With
            AddHandler ctlButton.Click, AddressOf PASS_Click
            AddHandler ctlButton.GotFocus, AddressOf PASS_GotFocus
            AddHandler ctlButton.MouseDown, AddressOf PASS_MouseDown
            AddHandler ctlButton.MouseMove, AddressOf PASS_MouseMove
            AddHandler ctlButton.MouseUp, AddressOf PASS_MouseUp
            Return ctlButton
        Else
            tsbButtonToolBar = New ToolStripButton
            With tsbButtonToolBar
                .Text = Utility.CC(arrColumns(intRow, 29))
                .Tag = intRow
                ' The toolbar item name is "UDF" followed by column 1.
                .Name = "UDF" & Utility.CC(arrColumns(intRow, 1))
                If IsNothing(arrColumns(intRow, 46)) Or Not IsArray(arrColumns(intRow, 46)) Then
                    .DisplayStyle = ToolStripItemDisplayStyle.Text
                Else
                    .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    ' If the image conversion fails, the error is swallowed and the item falls
                    ' back to text-only display.
                    On Error Resume Next
                    .Image = Utility.ByteArray2Image(arrColumns(intRow, 46))
                    If Err.Number > 0 Then .DisplayStyle = ToolStripItemDisplayStyle.Text
                    On Error GoTo 0
                End If
                .ToolTipText = arrColumns(intRow, 2)
            End With
            ' Inserting at Count - 5 keeps the toolbar's last five items after every added button;
            ' the separator, inserted next at the same offset from the new count, lands right
            ' after its button.
            SWToolBar.Items.Insert(SWToolBar.Items.Count - 5, tsbButtonToolBar)
            With tsbButtonToolBar
                AddHandler .Click, AddressOf PASS_Click
                AddHandler .MouseDown, AddressOf PASS_MouseDown
                AddHandler .MouseMove, AddressOf PASS_MouseMove
                AddHandler .MouseUp, AddressOf PASS_MouseUp
                ' Column 44 keeps the toolbar button and column 45 its separator.
                arrFieldProp(intRow, 44) = tsbButtonToolBar
            End With
            tssToolBarSep = New ToolStripSeparator
            SWToolBar.Items.Insert(SWToolBar.Items.Count - 5, tssToolBarSep)
            arrFieldProp(intRow, 45) = tssToolBarSep
        End If
        ' Only the toolbar branch reaches here, so callers get Nothing for toolbar buttons.
        Return Nothing

    End Function

#Region "Class Level Variables"
#End Region

End Class
