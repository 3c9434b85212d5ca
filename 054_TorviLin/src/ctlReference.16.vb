' Builds the entry control for one row of a column-definition array, either a spin-capable double
' box or a user-defined button, and styles it from that row's cells. Twips values are converted to
' pixels, and sizes, positions and fonts fall back to fixed defaults when a cell is blank or zero.
' Each control's Tag holds its row index so that the shared SW_ and PASS_ handlers can map an
' event back to its row. Companion objects (the label, toolbar button and separator) are stored in
' arrFieldProp under the same row.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBP_Controls.clsControls

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region "Private Functions"

#Region "Set Data Entry Control Properties"

    ''' <summary>
    ''' Tab order comes from column 43 when it is positive, otherwise from intRow + 4; for example,
    ''' row 3 with a blank column 43 gets TabIndex 7.
    ''' </summary>
    Private Function SetDoubleProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Controls.ctlDoubleBox
        Dim lbl As Label
        Dim ctl As New VBP_Controls.ctlDoubleBox()
        With ctl
            .ContextMenuStrip = FieldAttr
            ' Column 20 picks the tab page that hosts both this box and its label.
            tabReference.TabPages(arrColumns(intRow, 20)).Controls.Add(ctl)
            .Visible = (CC(arrColumns(intRow, 23)) = "Y")
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

            If CC(arrColumns(intRow, 25)) = "Y" Then .TabStop = False

            ' When column 19 is not positive, Left defaults to 2305 twips.
            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If

            If CC(arrColumns(intRow, 8)) = "Y" Then
                .BackColor = lngReqColor
            Else
                .BackColor = lngUnReqColor
            End If

            ' The label is kept in arrFieldProp column 45 so it can later be found by row.
            lbl = CreateLabel(arrColumns, intRow)
            arrFieldProp(intRow, 45) = lbl
            tabReference.TabPages(arrColumns(intRow, 20)).Controls.Add(lbl)

            ' Top falls back to the label's Top, so the label has to exist before this point.
            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            Else
                .Top = lbl.Top
            End If

            ' Places the label's right edge 2 pixels left of the box, which depends on Left
            ' already being set.
            lbl.Left = .Left - lbl.Width - 2
            lbl.Tag = intRow

            .FocusSelect = FocusSelect
            .Tag = intRow
            .UniqueID = intRow 'Used in tabfield location check
            .ToolTip = arrColumns(intRow, 2)
            .Spin = IIf(arrColumns(intRow, 45) = "Y", SpinType.Double, SpinType.None)
            .MinValue = NC(arrColumns(intRow, 63))
            .MaxValue = NC(arrColumns(intRow, 64))
            .Width = Twips2Pixel(1000)
            ' The width override is read from arrFieldProp column 50 rather than from arrColumns;
            ' otherwise the width stays at 1000 twips.
            If NC(arrFieldProp(intRow, 50)) <> 0 Then .Width = Twips2Pixel(arrFieldProp(intRow, 50))
            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, 4))
            .DecimalPlaces = 0
            ' Decimal places default to 0 unless column 14 is non-zero.
            If NC(arrColumns(intRow, 14)) <> 0 Then .DecimalPlaces = arrColumns(intRow, 14)
            .CustomFormat = CC(arrColumns(intRow, 59))
            ' A blank font name falls back to Microsoft Sans Serif, and a non-positive size falls
            ' back to 8; columns 37 and 38 set the two style flags.
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"),
                               IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8),
                               CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)
        End With

        ' Every double box shares the SW_ handlers, which tell rows apart through Tag.
        AddHandler ctl.Change, AddressOf SW_Change
        AddHandler ctl.Click, AddressOf SW_Click
        AddHandler ctl.DblClick, AddressOf SW_DblClick
        AddHandler ctl.GotFocus, AddressOf SW_GotFocus
        AddHandler ctl.KeyDown, AddressOf SW_KeyDown
        AddHandler ctl.KeyPress, AddressOf SW_KeyPress
        AddHandler ctl.KeyUp, AddressOf SW_KeyUp
        AddHandler ctl.MouseDown, AddressOf SW_MouseDown
        AddHandler ctl.MouseMove, AddressOf SW_MouseMove
        AddHandler ctl.MouseUp, AddressOf SW_MouseUp
        AddHandler ctl.ValueChanged, AddressOf SW_SpinChanged

        ' A "Y" in column 32 makes this box the default focus; a later row flagged the same way
        ' simply replaces it.
        If CC(arrColumns(intRow, 32)) = "Y" Then
            bolFirstControlSet = True
            ctlDefaultFocus = ctl
        End If

        Return ctl
    End Function

#End Region 'Set Data Entry Control Properties

#Region "User Defined Button Properties"

    ''' <summary>
    ''' Column 39 chooses the form. Zero gives a Button on a tab page, which is returned. Any other
    ''' value gives a toolbar button, and the function returns Nothing, so callers must allow for
    ''' that.
    ''' </summary>
    Private Function SetButtonProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As Button
        Dim tsb As ToolStripButton
        Dim tss As ToolStripSeparator

        If NC(arrColumns(intRow, 39)) = 0 Then
            Dim ctl As New Button()
            Dim oTips As ToolTip

            With ctl
                .UseVisualStyleBackColor = True
                .ContextMenuStrip = FieldAttr
                tabReference.TabPages(arrColumns(intRow, 20)).Controls.Add(ctl)    'Must add the control to the form before you can set properties
                .Visible = True
                .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

                ' Unlike the double box, there is no fallback Top here, so the button keeps its
                ' default Top.
                If NC(arrColumns(intRow, 18)) > 0 Then
                    .Top = Twips2Pixel(arrColumns(intRow, 18))
                Else
                End If

                If NC(arrColumns(intRow, 19)) > 0 Then
                    .Left = Twips2Pixel(arrColumns(intRow, 19))
                Else
                    .Left = Twips2Pixel(2305)
                End If

                .Tag = intRow
                ' Each button gets its own ToolTip, which is disposed together with the button.
                oTips = New ToolTip
                oTips.SetToolTip(ctl, arrColumns(intRow, 2))
                AddHandler ctl.Disposed, Sub(s As Object, ev As EventArgs) oTips.Dispose()
                .Width = Twips2Pixel(1000)
                If NC(arrColumns(intRow, 3)) <> 0 Then .Width = Twips2Pixel(arrColumns(intRow, 3))
                .Height = Twips2Pixel(315)
                If NC(arrColumns(intRow, 4)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, 4))
                .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"),
                                   IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8),
                                   CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)
                .Text = CC(arrColumns(intRow, 29))
                ' An image is set only when column 46 holds an array.
                If Not IsNothing(arrColumns(intRow, 46)) AndAlso IsArray(arrColumns(intRow, 46)) Then
                    .Image = ByteArray2Image(arrColumns(intRow, 46))
                End If
            End With

            AddHandler ctl.Click, AddressOf PASS_Click
            AddHandler ctl.GotFocus, AddressOf PASS_GotFocus
            AddHandler ctl.MouseDown, AddressOf PASS_MouseDown
            AddHandler ctl.MouseMove, AddressOf PASS_MouseMove
            AddHandler ctl.MouseUp, AddressOf PASS_MouseUp

            Return ctl

        Else
            tsb = New ToolStripButton
            With tsb
                .Text = CC(arrColumns(intRow, 29))
                .Tag = intRow
                ' The item name is "UDF" followed by column 1.
                .Name = "UDF" & CC(arrColumns(intRow, 1))
                If IsNothing(arrColumns(intRow, 46)) Or Not IsArray(arrColumns(intRow, 46)) Then
                    .DisplayStyle = ToolStripItemDisplayStyle.Text
                Else
                    .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    'Get off the error returned by the frx image converting process when it begins to look for the OCX frame bytes.
                    On Error Resume Next
                    .Image = ByteArray2Image(arrColumns(intRow, 46))
                    ' If the image conversion raises an error, the item falls back to text only.
                    If Err.Number > 0 Then .DisplayStyle = ToolStripItemDisplayStyle.Text
                    On Error GoTo 0
                End If
                .ToolTipText = arrColumns(intRow, 2)
            End With

            'Position buttons from the left 5 buttons down.  If no doobs, the last 5 buttons are Help, Prev, Of, Rec, Next.
            'Sepearators are removed.
            SWToolBar.Items.Insert(SWToolBar.Items.Count - 5, tsb)

            AddHandler tsb.Click, AddressOf PASS_Click
            AddHandler tsb.MouseDown, AddressOf PASS_MouseDown
            AddHandler tsb.MouseMove, AddressOf PASS_MouseMove
            AddHandler tsb.MouseUp, AddressOf PASS_MouseUp

            ' The button is stored in arrFieldProp column 44.
            arrFieldProp(intRow, 44) = tsb
            tss = New ToolStripSeparator
            ' Count has grown by one, so Count - 5 now points just after the new button, and the
            ' separator lands directly to its right, still ahead of the last five items.
            SWToolBar.Items.Insert(SWToolBar.Items.Count - 5, tss)
            ' The separator goes into arrFieldProp column 45, the same slot a double box uses for
            ' its label.
            arrFieldProp(intRow, 45) = tss
            Return Nothing
        End If
    End Function

#End Region 'User Defined Button Properties

#End Region 'Private Functions

End Class
