Imports VB = Microsoft.VisualBasic
Imports CommonDBLayer.clsCommonDBLayer

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl

	Public Property intDBType() As Integer
	Public Property TableNumber() As Long

	Private Function SetLookupProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Lookup.ctlLookup
'************************************************************************************************
		'DESCRIPTION:
		'To set the properties of the lookup control, so it matchs what the designer created. This
		'includes the backcolor, size,text etc.
		'
		'PARAMETERS:
		'arrColumns - array of properties to be applied to the control
		'intRow	- used to relay which row in the array of properties applies to this control
		'
		'RETURNS:
		'a reference to the lookup value
'************************************************************************************************
		Dim lkup As New VBP_Lookup.ctlLookup
		Dim bolCanAdd As Boolean		'this will determine if lookup values can be edited
		Dim bolNewCanAdd As Boolean
		Dim lngAddFieldNum As Long

		'add the necessary properties to this control
		lkup.AllowEdit = True
		'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonQuery2.SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, lkup, Me.TableNumber, CLng(arrColumns(intRow, 15)), CStr(arrColumns(intRow, 7)), Me.MaxRows, WildChar, m_strFlags, bolCanAdd, lngAddFieldNum)
		' Start from what SetupLookup reported. The event is raised only when adding is allowed,
		' so its handlers can only narrow or confirm that value before it becomes AllowEdit.
		bolNewCanAdd = bolCanAdd
		If bolCanAdd Then
			'test to see if they can add new entries, if so, set canadd to true to allow the designer to edit the lookup field
			RaiseEvent CheckForAddOnTheFly(lngAddFieldNum, bolNewCanAdd)
		End If
		lkup.AllowEdit = bolNewCanAdd
		With lkup
			.ContextMenuStrip = Me.FieldAttr
			Me.tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(lkup)
			.Visible = (CC(arrColumns(intRow, 23)) = "Y")
			' A positive stored tab index is used as is; otherwise the row number plus 4, so row 2
			' gets TabIndex 6.
			.TabIndex = CInt(VB.IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4))
			If NC(arrColumns(intRow, 19)) > 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(intRow, 19). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.Left = CInt(Twips2Pixel(arrColumns(intRow, 19)))
			Else
				' With no positive stored left, the control goes to the fixed default left of 2305
				' twips.
				.Left = CInt(Twips2Pixel(2305))
			End If
			Dim lblDesc As Label
			' The label must exist before the lookup's position is finished. With no stored top
			' the lookup takes the label's Top, and the label is then placed just left of the
			' lookup.
			lblDesc = CreateLabel(arrColumns, intRow)
			' Keep the label in the field's property row so it can be found later from the same
			' row index.
			arrFieldProp(intRow, 45) = lblDesc
			Me.tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(lblDesc)
			If NC(arrColumns(intRow, 18)) > 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(intRow, 18). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.Top = CInt(Twips2Pixel(arrColumns(intRow, 18)))
			Else
				.Top = lblDesc.Top
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(intRow, 19). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			lblDesc.Left = .Left - lblDesc.Width - 2
			lblDesc.Tag = intRow
			.Tag = intRow
			.UniqueID = intRow 'this is used soley by designers to determine the sequence the fields were set in the table
			.ToolTip = CStr(arrColumns(intRow, 2))
			.FocusSelect = Me.FocusSelect
			.EmptyIsValid = (arrColumns(intRow, 30) = "Y")	 'this will determine if the value can legally be empty
			.FieldRequired = (arrColumns(intRow, 8) = "Y")	 'this will determine if the value is required
			.Width = CInt(Twips2Pixel(1000))
			' The Then branch is empty on purpose. The 1000 twip default width stays only when the
			' stored width is zero; any other value replaces it. Height follows the same rule with
			' 315 twips.
			If NC(arrColumns(intRow, 3)) = 0 Then Else .Width = CInt(Twips2Pixel(arrColumns(intRow, 3)))
			.Height = CInt(Twips2Pixel(315))
			If NC(arrColumns(intRow, 4)) = 0 Then Else .Height = CInt(Twips2Pixel(arrColumns(intRow, 4)))
			' Column 8 drives both FieldRequired and the required shading, so the two always
			' agree.
			If CC(arrColumns(intRow, 8)) = "Y" Then .BackColor = Me.lngReqColor Else .BackColor = Me.lngUnReqColor
			' An empty font name falls back to Microsoft Sans Serif, and a size of zero or less
			' falls back to 8. Columns 37 and 38 are passed as "Y" flags.
			.Font = CreateFont(CStr(VB.IIf(VB.Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif")), CDbl(VB.IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8)), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), False)
		End With

		'add handlers
		AddHandler lkup.Change, AddressOf Me.SW_Change
		AddHandler lkup.Click, AddressOf Me.SW_Click
		AddHandler lkup.DblClick, AddressOf Me.SW_DblClick
		AddHandler lkup.DropDownChange, AddressOf Me.SW_DropDownChange
		AddHandler lkup.GotFocus, AddressOf Me.SW_GotFocus
		AddHandler lkup.KeyDown, AddressOf Me.SW_KeyDown
		AddHandler lkup.KeyPress, AddressOf Me.SW_KeyPress
		AddHandler lkup.MouseDown, AddressOf Me.SW_MouseDown
		AddHandler lkup.MouseMove, AddressOf Me.SW_MouseMove
		AddHandler lkup.MouseUp, AddressOf Me.SW_MouseUp

		' Every row marked for default focus overwrites ctlDefaultFocus, so the last such control
		' created wins.
		If CC(arrColumns(intRow, 32)) = "Y" Then 'default focus
			'this control is a default focus control
			bolFirstControlSet = True
			ctlDefaultFocus = lkup
		End If
		SetLookupProperties = lkup
	End Function
	Private Function SetLabelProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As Label
'************************************************************************************************
		'DESCRIPTION:
		'To set the properties of the label control, so it matchs what the designer created. This
		'includes the backcolor, size,text etc.
		'
		'PARAMETERS:
		'arrColumns - array of properties to be applied to the control
		'intRow	- used to relay which row in the array of properties applies to this control
		'
		'RETURNS:
		'a reference to the label
		'************************************************************************************************
		Dim lbl As New Label

		Dim tolTTip As New ToolTip

		'add the new control
		With lbl
			.ContextMenuStrip = Me.FieldAttr
			Me.tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(lbl)
			' Labels are always shown; column 23 is not consulted here.
			.Visible = True
			' With no positive stored top the label keeps its default Top.
			If NC(arrColumns(intRow, 18)) > 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(intRow, 18). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.Top = CInt(Twips2Pixel(arrColumns(intRow, 18)))
			Else
			End If
			If NC(arrColumns(intRow, 19)) > 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(intRow, 19). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.Left = CInt(Twips2Pixel(arrColumns(intRow, 19)))
			Else
				.Left = CInt(Twips2Pixel(2305))
			End If
			.Tag = intRow
			tolTTip.SetToolTip(lbl, CStr(arrColumns(intRow, 2)))
			AddHandler lbl.Disposed, Sub(s As Object, ev As EventArgs) tolTTip.Dispose()
			.Width = CInt(Twips2Pixel(1000))
			If NC(arrColumns(intRow, 3)) = 0 Then Else .Width = CInt(Twips2Pixel(arrColumns(intRow, 3)))
			.Height = CInt(Twips2Pixel(315))
			If NC(arrColumns(intRow, 4)) = 0 Then Else .Height = CInt(Twips2Pixel(arrColumns(intRow, 4)))
			' A "Y" in column 45 gives the label a window background and a single border, so it
			' looks like a read-only field.
			If CC(arrColumns(intRow, 45)) = "Y" Then	 'make appear as label with border
				.BackColor = SystemColors.Window
				.ForeColor = SystemColors.WindowText
				.BorderStyle = BorderStyle.FixedSingle
			Else
				.BorderStyle = BorderStyle.None
			End If
			' A non-empty column 61 styles the label like a link: blue text, a hand cursor, and
			' True as the last font argument.
			If VB.Len(CC(arrColumns(intRow, 61))) > 0 Then
				.ForeColor = System.Drawing.Color.Blue
				.Cursor = System.Windows.Forms.Cursors.Hand
				.Font = CreateFont(CStr(VB.IIf(VB.Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif")), CDbl(VB.IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8)), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), True)
			Else
				.Font = CreateFont(CStr(VB.IIf(VB.Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif")), CDbl(VB.IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8)), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), False)
			End If

			.Text = CC(arrColumns(intRow, 29))
			'set the alignment of the text dependant on it is numeric or not
			If IsNumeric(.Text) Then
				.TextAlign = ContentAlignment.MiddleRight
			Else
				.TextAlign = ContentAlignment.MiddleLeft
			End If
		End With

		AddHandler lbl.GotFocus, AddressOf Me.PASS_GotFocus
		AddHandler lbl.MouseDown, AddressOf Me.PASS_MouseDown
		AddHandler lbl.MouseMove, AddressOf Me.PASS_MouseMove
		AddHandler lbl.MouseUp, AddressOf Me.PASS_MouseUp

		SetLabelProperties = lbl
	End Function
	Private Function SetCheckBoxProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As CheckBox
'************************************************************************************************
		'DESCRIPTION:
		'To set the properties of the checkbox control, so it matchs what the designer created.
		'This includes the backcolor, size,text etc.
		'
		'PARAMETERS:
		'arrColumns - array of properties to be applied to the control
		'intRow	- used to relay which row in the array of properties applies to this control
		'
		'RETURNS:
		'a reference to the checkbox
		'
		'************************************************************************************************
		Dim chk As New CheckBox
		Dim tolTTip As New ToolTip

		'add the new control
		With chk
			.ContextMenuStrip = Me.FieldAttr
			Me.tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(chk)
			.Visible = (CC(arrColumns(intRow, 23)) = "Y")
			' Column 0 holds the caption, not the column name.
			.Text = CStr(arrColumns(intRow, 0)) 'caption is used for the displayed name, not the coluimn name
			.TabIndex = CInt(VB.IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4))
			.FlatStyle = System.Windows.Forms.FlatStyle.System
			' The stored top is applied only to visible checkboxes with a positive top; otherwise
			' Top stays at its default.
			If CC(arrColumns(intRow, 23)) = "Y" Then
				If NC(arrColumns(intRow, 18)) > 0 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(intRow, 18). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					.Top = CInt(Twips2Pixel(arrColumns(intRow, 18)))
				Else
				End If
			End If
			If NC(arrColumns(intRow, 19)) > 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object arrColumns(intRow, 19). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.Left = CInt(Twips2Pixel(arrColumns(intRow, 19)))
			Else
				.Left = CInt(Twips2Pixel(2305))
			End If
			.Tag = intRow
			tolTTip.SetToolTip(chk, CStr(arrColumns(intRow, 2)))
			AddHandler chk.Disposed, Sub(s As Object, ev As EventArgs) tolTTip.Dispose()
			.Width = CInt(Twips2Pixel(1000))
			If NC(arrColumns(intRow, 3)) = 0 Then Else .Width = CInt(Twips2Pixel(arrColumns(intRow, 3)))
			.Height = CInt(Twips2Pixel(315))
			If NC(arrColumns(intRow, 4)) = 0 Then Else .Height = CInt(Twips2Pixel(arrColumns(intRow, 4)))
			.Font = CreateFont(CStr(VB.IIf(VB.Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif")), CDbl(VB.IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8)), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), False)
		End With
		If CC(arrColumns(intRow, 32)) = "Y" Then 'default focus
			'this control is a default focus control
			bolFirstControlSet = True
			ctlDefaultFocus = chk
		End If

		'add handlers
		AddHandler chk.Click, AddressOf Me.PASS_Click
		AddHandler chk.GotFocus, AddressOf Me.PASS_GotFocus
		AddHandler chk.KeyDown, AddressOf Me.PASS_KeyDown
		AddHandler chk.MouseDown, AddressOf Me.PASS_MouseDown
		AddHandler chk.MouseMove, AddressOf Me.PASS_MouseMove
		AddHandler chk.MouseUp, AddressOf Me.PASS_MouseUp

		SetCheckBoxProperties = chk
	End Function

    Private Sub Tab_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs)
        Dim theTabControl As TabControl = CType(sender, TabControl)
        Dim theTabFont As New Font(Me.Font, FontStyle.Regular)
        Dim fmt As StringFormat = New StringFormat()

        Dim theTabRect As Rectangle = theTabControl.GetTabRect(e.Index)
        Dim theTabRectF As RectangleF = New RectangleF(theTabRect.Left + 0, theTabRect.Y + 0, theTabRect.Width - 0, theTabRect.Height - 0)

        fmt.Alignment = StringAlignment.Center
        fmt.LineAlignment = StringAlignment.Center


        ' The selected tab is filled with the window colour and the others with a vertical light
        ' gradient, so the active tab stands out.
        If e.Index = theTabControl.SelectedIndex Then
            e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds)
        Else
            Using br As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(e.Bounds, SystemColors.ControlLightLight, SystemColors.ControlLight, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(br, e.Bounds)
            End Using
        End If
        ' Tag holds the row of arrFieldProp for this tab control. Column 48 of that row, when set,
        ' is a Collection of per-tab enabled flags. Collection is 1-based, so tab index 0 reads
        ' item 1, and a False flag draws the caption in grey.
        If Not IsNothing(arrFieldProp(theTabControl.Tag, 48)) Then 'check for conditional tab
            Dim col As Collection = arrFieldProp(theTabControl.Tag, 48)
            If Not col(e.Index + 1).Value Then 'disabled tab
                e.Graphics.DrawString(theTabControl.TabPages(e.Index).Text, theTabFont, Brushes.Gray, theTabRectF, fmt)
            Else
                e.Graphics.DrawString(theTabControl.TabPages(e.Index).Text, theTabFont, SystemBrushes.ControlText, theTabRectF, fmt)
            End If
        Else
            e.Graphics.DrawString(theTabControl.TabPages(e.Index).Text, theTabFont, SystemBrushes.ControlText, theTabRectF, fmt)
        End If
        theTabFont.Dispose()
        fmt.Dispose()
    End Sub

End Class
