' Builds the field controls that the reference control places on its tab pages, each from one row
' of a column-definition array, and moves labels behind the other controls on tabs and frames.
' Each Set...Properties function takes the array and a row index, creates one control and adds it
' to the tab page that row names. It then sizes and positions the control from twip values with
' fixed defaults, tags it with the row index and wires its events to the shared PASS_ or SW_
' handlers before returning it. The date builder also creates the field's label, stores it in
' arrFieldProp and can claim the default focus.
Imports VALROTIA_Lookup.Utility
Imports TorviLin.Utility
Imports VB = Microsoft.VisualBasic
Imports VALROTIA_Controls
Imports VALROTIA_Lookup
Imports System.Data.SqlClient

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl


	'Added for compatibility with VALROTIA_Painter
	Private Sub SetLabels2Back(ByRef r_objTab As TabControl)
		Dim objLabel As Label
		Dim lngIndex As Integer
		Dim lngTab As Integer
		Dim clsTab As TabPage

		' Goes through every page of the tab control, but only each page's direct children are
		' checked, not controls inside nested containers.
		For lngTab = 0 To r_objTab.TabPages.Count - 1
			clsTab = r_objTab.TabPages.Item(lngTab)

			' Walks from the last control to the first: moving a control to the end shifts only
			' the controls after it, which were already checked, so each control is visited once.
			For lngIndex = clsTab.Controls.Count - 1 To 0 Step -1

				' The match is on the type name, so only controls whose type is named exactly
				' Label are moved.
				If (TypeName(clsTab.Controls(lngIndex))) = "Label" Then
					objLabel = CType(clsTab.Controls.Item(lngIndex), Label)
					' An index past the end makes SetChildIndex put the label in the last
					' position, which is the back of the z-order, so it draws behind the inputs on
					' the page.
					clsTab.Controls.SetChildIndex(objLabel, clsTab.Controls.Count + 1)
				End If
			Next lngIndex
		Next lngTab
	End Sub
	''Added for compatibility with VALROTIA_Painter
	Private Sub SetLabels2BackFrame(ByRef r_objFrame As Control)
		Dim objLabel As Label
		Dim lngIndex As Integer

		' Same backward walk as SetLabels2Back, applied to the direct children of a single
		' container.
		For lngIndex = r_objFrame.Controls.Count - 1 To 0 Step -1

			If (TypeName(r_objFrame.Controls(lngIndex))) = "Label" Then
				objLabel = CType(r_objFrame.Controls.Item(lngIndex), Label)
				r_objFrame.Controls.SetChildIndex(objLabel, r_objFrame.Controls.Count + 1)
			End If
		Next lngIndex
	End Sub

	''' <summary>
	''' Creates a picture box for row intRow of arrColumns, places it on that row's tab page and
	''' hooks its mouse, focus and double-click events to the PASS_ handlers.
	''' </summary>
	Private Function SetPictureProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As PictureBox
		Dim objControl As New System.Windows.Forms.PictureBox
		Dim objToolTip As System.Windows.Forms.ToolTip
		Dim clsPicture As clsPicture

		objToolTip = m_FieldTip
		clsPicture = New clsPicture

		With objControl
			.ContextMenuStrip = FieldAttr
			' The row's tab page column is used as an index into tabReference.TabPages, so an
			' out-of-range value fails here, before any handlers are attached.
			tabReference.TabPages(CInt(arrColumns(intRow, Enum_ctl_Columns.c_siTABPAGE))).Controls.Add(objControl)
			.Visible = True
			' Top is set only when the stored value is positive; otherwise the control keeps its
			' default top, while Left below falls back to 2305 twips instead.
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLTOP)) > 0 Then .Top = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLTOP))
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLLEFT)) > 0 Then
				.Left = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLLEFT))
			Else
				.Left = Twips2Pixel(2305)
			End If
			' The row index is kept in Tag, the same index used to read this control's settings.
			.Tag = intRow
			' Column 2 of the row supplies the tooltip text.
			objToolTip.SetToolTip(objControl, arrColumns(intRow, 2))
			' Width starts at 1000 twips and is replaced only by a nonzero row value, so a
			' negative stored width is still converted and applied.
			.Width = Twips2Pixel(1000)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLWIDTH)) <> 0 Then .Width = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLWIDTH))
			.Height = Twips2Pixel(1000)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLHEIGHT)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLHEIGHT))

		End With

		AddHandler objControl.DoubleClick, AddressOf PASS_DoubleClick
		AddHandler objControl.GotFocus, AddressOf PASS_GotFocus
		AddHandler objControl.MouseDown, AddressOf PASS_MouseDown
		AddHandler objControl.MouseMove, AddressOf PASS_MouseMove
		AddHandler objControl.MouseUp, AddressOf PASS_MouseUp

		Return objControl
	End Function
	Private Function SetOptionProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As RadioButton
		Dim objControl As New System.Windows.Forms.RadioButton
		Dim objToolTip As System.Windows.Forms.ToolTip = m_FieldTip

		With objControl
			.ContextMenuStrip = FieldAttr
			tabReference.TabPages(CInt(arrColumns(intRow, Enum_ctl_Columns.c_siTABPAGE))).Controls.Add(objControl)
			.Visible = True
			' With no positive tab index in the row, intRow + 4 is used; for example row 3 gets
			' tab index 7.
			.TabIndex = IIf(NC(arrColumns(intRow, Enum_ctl_Columns.c_lngTABINDEX)) > 0, NC(arrColumns(intRow, Enum_ctl_Columns.c_lngTABINDEX)), intRow + 4)
			.FlatStyle = FlatStyle.System
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLTOP)) > 0 Then .Top = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLTOP))
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLLEFT)) > 0 Then
				.Left = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLLEFT))
			Else
				.Left = Twips2Pixel(2305)
			End If
			.Tag = intRow
			objToolTip.SetToolTip(objControl, arrColumns(intRow, 2))
			.Width = Twips2Pixel(1000)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLWIDTH)) <> 0 Then .Width = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLWIDTH))
			' Option and check boxes default to a height of 315 twips rather than the picture
			' box's 1000.
			.Height = Twips2Pixel(315)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLHEIGHT)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLHEIGHT))
			' Font name falls back to Microsoft Sans Serif when empty and size to 8 when not
			' positive; bold and italic are on only for the exact value "Y".
			.Font = CreateFont(IIf(VB.Len(CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTNAME))) > 0, CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTNAME)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, Enum_ctl_Columns.c_lngLABELFONTSIZE)) > 0, NC(arrColumns(intRow, Enum_ctl_Columns.c_lngLABELFONTSIZE)), 8), CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTBOLD)) = "Y", CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTITALIC)) = "Y", False)
			' Column 29 supplies the caption shown beside the button.
			.Text = CC(arrColumns(intRow, 29))
		End With

		AddHandler objControl.Click, AddressOf PASS_Click
		AddHandler objControl.GotFocus, AddressOf PASS_GotFocus
		AddHandler objControl.KeyDown, AddressOf PASS_KeyDown
		AddHandler objControl.MouseDown, AddressOf PASS_MouseDown
		AddHandler objControl.MouseMove, AddressOf PASS_MouseMove
		AddHandler objControl.MouseUp, AddressOf PASS_MouseUp

		Return objControl
	End Function
	''' <summary>
	''' Builds a check box the same way as SetOptionProperties, with the same defaults and handlers,
	''' but assigns no context menu.
	''' </summary>
	Private Function SetUDFCheckBoxProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As CheckBox
		Dim objControl As CheckBox = New System.Windows.Forms.CheckBox
		Dim objToolTip As System.Windows.Forms.ToolTip = m_FieldTip

		With objControl
			tabReference.TabPages(CInt(arrColumns(intRow, Enum_ctl_Columns.c_siTABPAGE))).Controls.Add(objControl)
			.Visible = True
			.TabIndex = IIf(NC(arrColumns(intRow, Enum_ctl_Columns.c_lngTABINDEX)) > 0, NC(arrColumns(intRow, Enum_ctl_Columns.c_lngTABINDEX)), intRow + 4)
			.FlatStyle = FlatStyle.System
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLTOP)) > 0 Then .Top = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLTOP))
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLLEFT)) > 0 Then
				.Left = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLLEFT))
			Else
				.Left = Twips2Pixel(2305)
			End If
			.Tag = intRow
			objToolTip.SetToolTip(objControl, arrColumns(intRow, 2))
			.Width = Twips2Pixel(1000)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLWIDTH)) <> 0 Then .Width = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLWIDTH))
			.Height = Twips2Pixel(315)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLHEIGHT)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLHEIGHT))
			.Font = CreateFont(IIf(VB.Len(CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTNAME))) > 0, CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTNAME)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, Enum_ctl_Columns.c_lngLABELFONTSIZE)) > 0, NC(arrColumns(intRow, Enum_ctl_Columns.c_lngLABELFONTSIZE)), 8), CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTBOLD)) = "Y", CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTITALIC)) = "Y", False)
			.Text = CC(arrColumns(intRow, 29))
		End With

		AddHandler objControl.Click, AddressOf PASS_Click
		AddHandler objControl.GotFocus, AddressOf PASS_GotFocus
		AddHandler objControl.KeyDown, AddressOf PASS_KeyDown
		AddHandler objControl.MouseDown, AddressOf PASS_MouseDown
		AddHandler objControl.MouseMove, AddressOf PASS_MouseMove
		AddHandler objControl.MouseUp, AddressOf PASS_MouseUp

		Return objControl
	End Function
	''' <summary>
	''' Creates a date box together with its label, with Change, Click, focus, key and mouse events
	''' routed to the SW_ handlers rather than the PASS_ ones.
	''' </summary>
	Private Function SetDateProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VALROTIA_Controls.ctlDateBox
		Dim objControl As ctlDateBox = New ctlDateBox
		Dim objLabel As System.Windows.Forms.Label

		With objControl
			.ContextMenuStrip = FieldAttr
			tabReference.TabPages(CInt(arrColumns(intRow, Enum_ctl_Columns.c_siTABPAGE))).Controls.Add(objControl)
			' Unlike the other builders, visibility comes from the row: anything other than "Y"
			' hides the date box.
			.Visible = CC(arrColumns(intRow, Enum_ctl_Columns.c_strCONTROLVISIBLE)) = "Y"
			.TabIndex = IIf(NC(arrColumns(intRow, Enum_ctl_Columns.c_lngTABINDEX)) > 0, NC(arrColumns(intRow, Enum_ctl_Columns.c_lngTABINDEX)), intRow + 4)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLLEFT)) > 0 Then
				.Left = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLLEFT))
			Else
				.Left = Twips2Pixel(2305)
			End If
			' Required fields get lngReqColor as background, all others lngUnReqColor.
			If CC(arrColumns(intRow, Enum_ctl_Columns.c_strREQUIRED)) = "Y" Then
				.BackColor = lngReqColor
			Else
				.BackColor = lngUnReqColor
			End If
			objLabel = CreateLabel(arrColumns, intRow)
			' The label is stored in arrFieldProp under the same row index, linking it to this
			' field.
			arrFieldProp(intRow, colx_objLBL_FLD_LABEL) = objLabel
			tabReference.TabPages(CInt(arrColumns(intRow, Enum_ctl_Columns.c_siTABPAGE))).Controls.Add(objLabel)
			' Without a positive top value, the date box is aligned with the label's top, so the
			' label must be created first.
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLTOP)) > 0 Then
				.Top = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLTOP))
			Else
				.Top = objLabel.Top
			End If
			' The label's right edge ends 2 pixels left of the box; for a box at left 154 and a
			' label 80 wide, the label starts at 72. This needs Left to be set already.
			objLabel.Left = .Left - objLabel.Width - 2
			objLabel.Tag = intRow
			.Tag = intRow
			.UniqueID = intRow
			.ToolTip = arrColumns(intRow, 2)
			.HourFormat = HourFormat
			.UseAMPM = CC(arrColumns(intRow, Enum_ctl_Columns.c_strAMPM)) = "Y"
			' Date drop-down and spinner are shown unless the row says exactly "N", so an empty
			' value leaves them on.
			.ShowDateDrop = CC(arrColumns(intRow, Enum_ctl_Columns.c_strSHOWDATEDROP)) <> "N"
			.ShowSpinner = CC(arrColumns(intRow, Enum_ctl_Columns.c_strSHOWSPINNER)) <> "N"
			.ShowCentury = True
			' ShowTime is only ever turned on here; without "Y" it keeps the date box's own
			' setting.
			If CC(arrColumns(intRow, Enum_ctl_Columns.c_strINCLUDETIME)) = "Y" Then .ShowTime = True
			.Width = Twips2Pixel(1000)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLWIDTH)) <> 0 Then .Width = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLWIDTH))
			.Height = Twips2Pixel(315)
			If NC(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLHEIGHT)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, Enum_ctl_Columns.c_lngCONTROLHEIGHT))
			.Font = CreateFont(IIf(VB.Len(CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTNAME))) > 0, CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTNAME)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, Enum_ctl_Columns.c_lngLABELFONTSIZE)) > 0, NC(arrColumns(intRow, Enum_ctl_Columns.c_lngLABELFONTSIZE)), 8), CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTBOLD)) = "Y", CC(arrColumns(intRow, Enum_ctl_Columns.c_strLABELFONTITALIC)) = "Y", False)
		End With

		AddHandler objControl.Change, AddressOf SW_Change
		AddHandler objControl.Click, AddressOf SW_Click
		AddHandler objControl.GotFocus, AddressOf SW_GotFocus
		AddHandler objControl.KeyDown, AddressOf SW_KeyDown
		AddHandler objControl.KeyPress, AddressOf SW_KeyPress
		AddHandler objControl.MouseDown, AddressOf SW_MouseDown
		AddHandler objControl.MouseMove, AddressOf SW_MouseMove
		AddHandler objControl.MouseUp, AddressOf SW_MouseUp

		' A row flagged "Y" makes this box the default focus; a later flagged date row replaces an
		' earlier one, since the assignment is unconditional.
		If CC(arrColumns(intRow, Enum_ctl_Columns.c_strSETFOCUS)) = "Y" Then
			bolFirstControlSet = True
			ctlDefaultFocus = objControl
		End If

		Return objControl
	End Function

End Class
