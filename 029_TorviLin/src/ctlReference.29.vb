Imports CommonDBLayer
Imports System.Windows.Forms

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl

	' Is this control allowed to move
	' List of custom tabs to display on the reference screen
	' USed to get the default values from the control on the E2 screen
	' Defaults to ON replicate.
	'public name of the logged in user (this also exists in clsReference
	' public last name of user
	' initialization file directory - this is passed to the reference control so it knows where to look for the .admin file
	' this is passed to the reference
	'Added this in to fix the retrieval issues with large tables on high collab
	'What DB should the DD data live in
	' Holds the references for all the various reference details
	' Holds the references for the optional querybuilder code
	' are we running the query builder code or not
	' used to see if SW is really running.
	'Passed in where clause
	' What is the wildcard character to be used. Normally *
	'public string for mail header
	'public string for mail header
	'public bool for mail header.
	'public int for the mail recipient
	' Control Change flags - used by apps to notify SW that something has changed
	' background colour for div given required state
	' list of additional hidden default values to send the reference control
	' what are the default values for the reference screen
	' a list of field properties
	' A list of grid properties.
	' has the control changed - needs validation.
	' has the control changed - needs validation.
	' control that triggered the change - need to revalidate this
	' Used for moving the controls
	'Control being moved.

	Private Sub Grid_DoubleClick(sender As Object, e As EventArgs)

		' if the user dbl-clicks the grid then bring up a reference screen
		Dim intGridPos As Integer
		' this is the reference to the grid positionin the array
		intGridPos = sender.tag
		' Rows are not opened when item 0 of the grid's properties is "Y".
		If arrGridProp(intGridPos, 0) <> "Y" Then
			OpenGridRow(intGridPos, False)
		End If
	End Sub

	Private Sub Grid_GotFocus(sender As Object, e As EventArgs)

		Dim ctlThis As DataGridView
		Dim ctlActual As Object ' the underlying control - either a text, combo or datebox

		' The grid is held in item 13 of its properties row. It becomes ctlCheck below.
		ctlThis = arrGridProp(sender.tag, 13)
		' The field edited before the grid took focus is validated now. This is skipped during
		' NOACT or LOAD and for type B fields. Focus goes back to the field if it fails.
		If bolCheckControl And bolControlChanged Then ' if the control's changed then validate it
			If strActivity & "" <> "NOACT" And strActivity & "" <> "LOAD" _
				      And arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
				If Not ValidCol(arrFieldProp(ctlCheck.Tag, 0), 7, False, 0, Nothing, False) Then
					ctlCheck.Focus()
					Exit Sub
					' revalidate the control if necessary
				ElseIf Not ValidCombo(ctlCheck.Tag, False) Then
					ctlCheck.Focus()
					Exit Sub
				End If
			End If
		End If
		If bolCheckControl Then
			' Errors while restoring the field's colour are ignored so the focus change still
			' completes.
			On Error Resume Next
			If arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
				ctlCheck.BackColor = IIf(CC(arrFieldProp(ctlCheck.Tag, 2)) = "Y", lngReqColor, lngUnReqColor)
			End If
			On Error GoTo 0
		End If
		' Flags are cleared before ctlCheck becomes the grid, so the grid itself is not validated
		' as a changed field on the next focus change.
		bolControlChanged = False
		bolCheckControl = False
		ctlCheck = ctlThis
		lblDetailStatus.Text = ""
		' bolCheckControl is always False at this point.
		FieldLevelMenu(bolCheckControl, False, -1)
	End Sub

	Private Sub Grid_KeyDown(sender As Object, e As Windows.Forms.KeyEventArgs)

		' HotKeys gets the key first and can consume it by setting SuppressKeyPress. Only keys
		' left over start an edit: letters and keypad digits.
		HotKeys(e.KeyCode, e, sender.Tag)
		If Not e.SuppressKeyPress Then
			Select Case e.KeyCode
				Case Keys.A To Keys.Z, Keys.NumPad0 To Keys.NumPad9
					DirectCast(sender, DataGridView).BeginEdit(True)
			End Select
		End If


	End Sub

	Private Sub Grid_MouseDown(sender As Object, e As MouseEventArgs)

		If AllowMove Then
			If e.Button = Windows.Forms.MouseButtons.Left Then
				' Keep the x and y position from when the mouse was first put down
				pintLastX = e.X
				pintLastY = e.Y
			End If
		End If

	End Sub

	Private Sub Grid_MouseMove(sender As Object, e As MouseEventArgs)

		' If we are dragging a control around the screen this moves it
		Dim intGridPos As Integer

		intGridPos = sender.tag
		If AllowMove Then ' Has the user granted permission for the controls to be moved on the screen
			Dim ctlTemp As DataGridView = sender

			' Drags start only below the column headers, so header clicks stay with the grid.
			If e.Y > ctlTemp.ColumnHeadersHeight Then
				' A recorded X or Y of 0 means no press, because MouseUp resets both to 0. A press
				' exactly on the left or top edge therefore never starts a drag.
				If (Not pbolDragging) And pintLastX > 0 And pintLastY > 0 Then
					' Max distance mouse has moved
					If Math.Abs(pintLastX - e.X) > 6 Or Math.Abs(pintLastY - e.Y) > 6 Then
						pbolDragging = True
						m_objDraggedControl = arrGridProp(intGridPos, 13)
						' DoDragDrop does not return until the drop ends. pbolDragging keeps
						' further mouse moves from starting a second drag meanwhile.
						arrGridProp(intGridPos, 13).DoDragDrop(arrGridProp(intGridPos, 13), DragDropEffects.Copy)

					End If
				End If
			End If
		End If

	End Sub

	Private Sub Grid_MouseUp(sender As Object, e As MouseEventArgs)

		' Ends any drag and marks that no press is recorded.
		pbolDragging = False
		m_objDraggedControl = Nothing
		pintLastX = 0
		pintLastY = 0

	End Sub

	Private Sub Grid_Enter(sender As Object, e As EventArgs)

		' when the control gets the focus it should go to cell selection mode
		Dim dgThis As DataGridView
		dgThis = DirectCast(sender, DataGridView)
		Dim intGridPos As Int32

		intGridPos = sender.tag

		dgThis.SelectionMode = DataGridViewSelectionMode.CellSelect
		' During LOAD the selection colours are left unchanged.
		If strActivity <> "LOAD" Then
			' set selection to blue when in focus
			dgThis.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText ' highlighttext
			dgThis.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight ' highlight
		End If

	End Sub

	Private Sub Grid_Leave(sender As Object, e As EventArgs)

		' When the control loses the focus it should go to row selection mode
		Dim objRow As DataGridViewRow = Nothing

		Dim intGridPos As Int32
		Dim dgThis As DataGridView

		intGridPos = sender.tag

		dgThis = DirectCast(sender, DataGridView)
		' Clears the row colours set by CellEnter.
		For Each objRow In dgThis.Rows
			objRow.DefaultCellStyle.BackColor = SystemColors.Window
		Next
		objRow = Nothing
		' Changing SelectionMode below clears the grid's selection, so the row of the first
		' selected cell is kept here and reselected afterwards.
		If dgThis.SelectedCells.Count > 0 Then
			' keep the current row
			objRow = dgThis.Rows(dgThis.SelectedCells(0).RowIndex)
		End If

		dgThis.SelectionMode = DataGridViewSelectionMode.FullRowSelect ' Move to row selection mode
		' if the reference from code is present then put a different selection colour in
		' different cells
		If arrGridProp(intGridPos, 22) = "Y" AndAlso arrGridProp(intGridPos, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then
			dgThis.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
			dgThis.DefaultCellStyle.SelectionBackColor = SystemColors.ActiveCaption
		Else
			dgThis.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
			dgThis.DefaultCellStyle.SelectionBackColor = SystemColors.Control
		End If

		If Not IsNothing(objRow) Then
			' keep the current row
			objRow.Selected = True
		End If
	End Sub

	Private Sub Grid_CellEnter(sender As Object, e As DataGridViewCellEventArgs)

		Dim dgThis As DataGridView
		Dim objRow As DataGridViewRow

		Dim intGridPos As Integer

		' Grid_Enter runs first to restore cell selection mode and colours. All rows are then
		' cleared so only the entered row is highlighted.
		Call Grid_Enter(sender, e)
		dgThis = DirectCast(sender, DataGridView)
		For Each objRow In dgThis.Rows
			objRow.DefaultCellStyle.BackColor = SystemColors.Window
			objRow.Selected = False
		Next
		intGridPos = sender.tag

		objRow = dgThis.Rows(e.RowIndex)
		' if the reference from code is present then put a different selection colour in
		' different cells
		If arrGridProp(intGridPos, 22) = "Y" AndAlso arrGridProp(intGridPos, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then
			dgThis.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText
			objRow.DefaultCellStyle.BackColor = SystemColors.ActiveCaption
			objRow.Selected = True
		Else
			If strActivity <> "LOAD" Then
				' set selection to blue when in focus
				objRow.DefaultCellStyle.BackColor = SystemColors.Highlight ' highlight
				objRow.DefaultCellStyle.ForeColor = SystemColors.HighlightText ' highlighttext
				objRow.Selected = True
			Else
				objRow.DefaultCellStyle.BackColor = SystemColors.Control ' control
				objRow.DefaultCellStyle.ForeColor = SystemColors.ControlText ' control
			End If
		End If

	End Sub

	Private Sub Grid_CellLeave(sender As Object, e As DataGridViewCellEventArgs)

		Dim objRow As DataGridViewRow
		Dim dgThis As DataGridView

		Dim intGridPos As Integer

		dgThis = DirectCast(sender, DataGridView)
		objRow = dgThis.Rows(e.RowIndex)
		objRow.DefaultCellStyle.BackColor = SystemColors.Window
		intGridPos = sender.tag
		' In inline edit mode CellEnter never sets the row's text colour, so there is nothing to
		' reset.
		If Not (arrGridProp(intGridPos, 22) = "Y" AndAlso arrGridProp(intGridPos, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly) Then
			objRow.DefaultCellStyle.ForeColor = SystemColors.WindowText
		End If

	End Sub

	Private Sub Grid_BeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)

		Dim objChildRef As New clsReference
		Dim objThisRow As DataGridViewRow = Nothing
		Dim strInitWhere As String = ""
		Dim vntDefault As Object = Nothing
		Dim intGridPos As Integer
		Dim ctlThisGrid As DataGridView

		intGridPos = sender.tag

		If arrGridProp(intGridPos, 22) = "Y" AndAlso arrGridProp(intGridPos, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then

			' get a list of columns and types here
			vntDefault = arrMasterGrids(intGridPos, 9)

			' The column table has no entry for grid column 0, so grid column 3 reads entry 2. Its
			' item 8 decides whether the column can be edited inline; if not, the edit is
			' cancelled.
			If CBool(vntDefault(e.ColumnIndex - 1, 8)) Then
				ctlThisGrid = arrGridProp(intGridPos, 13)
				objThisRow = ctlThisGrid.Rows(e.RowIndex)
				objChildRef = New clsReference

				objChildRef.MyIcon = Me.ParentForm.Icon
				objChildRef.objSWCommonDB = objSWCommonDB
				' Pass in the reference to the tables themselves
				objChildRef.objQBCommonDB = objQBCommonDB
				objChildRef.intDBType = intDBType ' replicate the dbtype from the parent
				' Pass in the reference to the tables themselves
				objChildRef.objRefCommonDB = objRefCommonDB
				objChildRef.objParent = Me
				objChildRef.Default2New = False
				objChildRef.Default2Replicate = False
				' strInitWhere goes to GetNewDefaults before the grid's own filter (item 10) is
				' put in front of it.
				objChildRef.objNewDefaults = GetNewDefaults(arrMasterGrids(intGridPos, 6), arrMasterGrids(intGridPos, 1), strInitWhere)
				objChildRef.SysRowID = objThisRow.Tag
				objChildRef.ViewOnly = CBool(ViewOnly)

				If Len(arrMasterGrids(intGridPos, 10)) > 0 Then
					If strInitWhere <> "" Then strInitWhere = " AND " & strInitWhere
					strInitWhere = arrMasterGrids(intGridPos, 10) & strInitWhere
				End If
				objChildRef.WhereClause = strInitWhere

				objChildRef.HelpFile = HelpFile ' this is passed when the Screenwizard control in initialized
				objChildRef.WildChar = WildChar
				objChildRef.UseQueryBuilder = UseQueryBuilder
				objChildRef.InitDir = InitDir
				objChildRef.HideAdd = (arrGridProp(intGridPos, 5) = "Y")
				' Replicate is also hidden whenever Add is hidden.
				objChildRef.HideReplicate = (arrGridProp(intGridPos, 6) = "Y" Or arrGridProp(intGridPos, 5) = "Y")
				objChildRef.HideDelete = (arrGridProp(intGridPos, 7) = "Y")
				objChildRef.HidePrint = (arrGridProp(intGridPos, 8) = "Y")
				objChildRef.MaxRows = MaxRows
				objChildRef.UseSWFields = UseSWFields
				objChildRef.SilentCount = SilentCount
				objChildRef.SilentSort = SilentSort

				objChildRef.StationID = StationID
				objChildRef.FirstName = FirstName
				objChildRef.LastName = LastName
				objChildRef.MailLogonUI = MailLogonUI
				objChildRef.MailPassword = MailPassword
				objChildRef.MailToCol_ID = MailToCol_ID
				objChildRef.MailUserName = MailUserName
				objChildRef.Flags = Flags
				objChildRef.CustomHiddenFlags = CustomHiddenFlags
				objChildRef.CustomTabs = CustomTabs
				objChildRef.TableNumber = arrMasterGrids(intGridPos, 0)
				If objChildRef.InitReference Then
					' you MUST keep a local copy in the class otherwise the reference is lost and the polling event never gets
					' fired in the child screen
					m_objReference = objChildRef
					Select Case vntDefault(e.ColumnIndex - 1, 0).ToString()
						Case "C"
							If vntDefault(e.ColumnIndex - 1, 9) = "N" Then
								DirectCast(ctlThisGrid.Columns(e.ColumnIndex).CellTemplate, TextCell).SWTextEditingControl = DirectCast(objChildRef.GetControl(CLng(vntDefault(e.ColumnIndex - 1, 2))), VALROTIA_Controls.clsTextBox)
							Else
								DirectCast(ctlThisGrid.Columns(e.ColumnIndex).CellTemplate, ComboCell).SWComboEditingControl = DirectCast(objChildRef.GetControl(CLng(vntDefault(e.ColumnIndex - 1, 2))), VALROTIA_Lookup.ctlLookup)
							End If
						Case "D"
							DirectCast(ctlThisGrid.Columns(e.ColumnIndex).CellTemplate, DateCell).SWDateEditingControl = DirectCast(objChildRef.GetControl(CLng(vntDefault(e.ColumnIndex - 1, 2))), VALROTIA_Controls.ctlDateBox)
						Case "N", "S", "A"
							If vntDefault(e.ColumnIndex - 1, 9) = "N" Then
								DirectCast(ctlThisGrid.Columns(e.ColumnIndex).CellTemplate, NumericCell).SWNumericEditingControl = DirectCast(objChildRef.GetControl(CLng(vntDefault(e.ColumnIndex - 1, 2))), VALROTIA_Controls.ctlDoubleBox)
							Else
								DirectCast(ctlThisGrid.Columns(e.ColumnIndex).CellTemplate, ComboCell).SWComboEditingControl = DirectCast(objChildRef.GetControl(CLng(vntDefault(e.ColumnIndex - 1, 2))), VALROTIA_Lookup.ctlLookup)
							End If
						Case "B"

						Case "M"

						Case Else
					End Select
				Else
					' Cancel editing if the reference screen fails to launch
					e.Cancel = True
				End If
			Else
				e.Cancel = True
			End If
		Else
			e.Cancel = True
		End If

	End Sub

	Private Sub Grid_EndEdit(sender As Object, e As DataGridViewCellEventArgs)

		Dim intGridPos As Integer
		Dim objChildRef As clsReference
		Dim ctlThisGrid As DataGridView
		Dim vntDefault As Object = Nothing

		' This relies on BeginEdit having stored the child screen opened for this cell.
		objChildRef = m_objReference


		intGridPos = sender.tag

		If arrGridProp(intGridPos, 22) = "Y" AndAlso arrGridProp(intGridPos, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then
			Dim objCurrCell As DataGridViewCell
			ctlThisGrid = arrGridProp(intGridPos, 13)
			objCurrCell = ctlThisGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
			vntDefault = arrMasterGrids(intGridPos, 9)

			' we are definitely setting the row that the child screen has been invoked from and the current column
			If objChildRef.UpdateControl(vntDefault(e.ColumnIndex - 1, 2), objCurrCell.Value) Then
				objChildRef.SaveReference()
			End If
		End If

	End Sub
End Class
