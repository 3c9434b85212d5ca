' Handles the DataGridView events for the grids hosted in the reference control. Each grid's Tag
' is a row index into arrGridProp and arrMasterGrids, and column 13 of arrGridProp holds the grid
' object itself. Focus, enter, leave and cell events switch selection modes and colours, depending
' on whether the grid can be edited in place. A grid is editable in place when column 22 is "Y",
' column 0 is not "Y", strActivity is "NOACT" and ViewOnly is off. Mouse events track a press
' point and start a drag. BeginEdit builds a child clsReference for the row and keeps it in
' m_objReference, which EndEdit then uses to update and save, so the two must run in that order.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VALROTIA_Controls.frmUsers
Imports VALROTIA_Lookup
Imports VALROTIA_Controls

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl


	''' <summary>
	''' Opens the row with OpenGridRow(…, False), except when the grid's arrGridProp column 0 is
	''' "Y".
	''' </summary>
	Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim lngGrid As Integer
		lngGrid = sender.tag
		If arrGridProp(lngGrid, 0) <> "Y" Then
			OpenGridRow(lngGrid, False)
		End If
	End Sub

	Private Sub Grid_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim dgObject As DataGridView
		dgObject = arrGridProp(sender.tag, 13)
		' Validates the pending change on the previously tracked control, but only when activity
		' is neither "NOACT" nor "LOAD" and the field type in arrFieldProp column 1 is not "B".
		' ValidCol runs first and ValidCombo only if it passes; a failure hands focus back to
		' ctlCheck.
		If bolCheckControl And bolControlChanged Then
			If (strActivity <> "NOACT" And strActivity <> "LOAD") And arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
				If Not ValidCol(arrFieldProp(ctlCheck.Tag, 0), 7, False, 0, Nothing, False) Then
					ctlCheck.Focus()
				Else
					If Not ValidCombo(ctlCheck.Tag, False) Then
						ctlCheck.Focus()
					End If
				End If
			End If
		End If
		If bolCheckControl Then

			' Errors while restoring the old control's colour are ignored, so the grid still
			' becomes the tracked control below.
			On Error Resume Next

			If arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
				' Required fields (column 2 is "Y" after Utility.CC) get lngReqColor; all others
				' get lngUnReqColor.
				ctlCheck.BackColor = IIf(Utility.CC(arrFieldProp(ctlCheck.Tag, 2)) = "Y", lngReqColor, lngUnReqColor)
			End If

			On Error GoTo 0
		End If
		' Both flags are cleared as the grid becomes ctlCheck, so the next GotFocus elsewhere does
		' not validate the grid.
		bolControlChanged = False
		bolCheckControl = False
		ctlCheck = dgObject
		lblDetailStatus.Text = ""
		FieldLevelMenu(bolCheckControl, False, -1)
	End Sub

	Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		' HotKeys runs first and may suppress the key. Otherwise letters A–Z and numpad digits
		' open the current cell for editing, with its contents selected.
		HotKeys(e.KeyCode, e, sender.Tag)
		If Not e.SuppressKeyPress Then
			If (e.KeyCode >= Keys.A AndAlso e.KeyCode <= Keys.Z) OrElse (e.KeyCode >= Keys.NumPad0 AndAlso e.KeyCode <= Keys.NumPad9) Then
				Dim grid As DataGridView = CType(sender, DataGridView)
				grid.BeginEdit(True)
			End If
		End If
	End Sub

	Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		' The press point in grid client coordinates becomes the drag origin; zero means no origin
		' is recorded.
		If AllowMove Then
			If e.Button = MouseButtons.Left Then
				pintLastX = e.X
				pintLastY = e.Y

			End If
		End If
	End Sub

	Private Sub Grid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim lngGrid As Integer
		lngGrid = sender.tag
		If AllowMove Then
			Dim grid As DataGridView = CType(sender, DataGridView)
			If e.Y > grid.ColumnHeadersHeight Then
				' A drag starts only below the header row, when no drag is running and an origin
				' exists. The pointer must also move more than 6 pixels on either axis. For
				' example, origin (20,40) moving to (27,40) gives 7 > 6, so the drag starts. A
				' press exactly at x or y zero never starts one.
				If Not pbolDragging And pintLastX > 0 And pintLastY > 0 Then
					If Math.Abs(pintLastX - e.X) > 6 Or Math.Abs(pintLastY - e.Y) > 6 Then
						pbolDragging = True

						' Kept in a field so that drop targets can identify the source grid while
						' DoDragDrop blocks.
						m_objDraggedControl = arrGridProp(lngGrid, 13)

						' Start the drag-and-drop operation with a cursor, from the grid. 
						' The DoDragDrop call will not return until the 
						' drag-and-drop operation is completed.
						arrGridProp(lngGrid, 13).DoDragDrop(arrGridProp(lngGrid, 13), DragDropEffects.Copy)
					End If
				End If
			End If
		End If
	End Sub

	Private Sub Grid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		' Resets the drag state so that a new press is needed before the next drag.
		pbolDragging = False
		m_objDraggedControl = Nothing
		pintLastX = 0
		pintLastY = 0
	End Sub

	Private Sub Grid_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim grid As DataGridView = CType(sender, DataGridView)
		Dim lngGrid As Integer = sender.tag
		' Uses CellSelect while the grid has focus; highlight colours are applied only outside
		' "LOAD".
		grid.SelectionMode = DataGridViewSelectionMode.CellSelect
		If strActivity <> "LOAD" Then
			grid.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText
			grid.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
		End If
	End Sub


	Private Sub Grid_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim lngGrid As Integer = sender.tag
		Dim row As DataGridViewRow = Nothing
		Dim grid As DataGridView = CType(sender, DataGridView)
		' Clears row shading and captures the row of the first selected cell, so it can be
		' reselected after switching to FullRowSelect.
		For Each row In grid.Rows
			row.DefaultCellStyle.BackColor = SystemColors.Window
		Next
		row = Nothing
		If grid.SelectedCells.Count > 0 Then
			row = grid.Rows(grid.SelectedCells(0).RowIndex)
		End If
		grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
		' Editable grids show their selection in ActiveCaption; other grids show a neutral Control
		' colour.
		If arrGridProp(lngGrid, 22) = "Y" AndAlso arrGridProp(lngGrid, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then
			grid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
			grid.DefaultCellStyle.SelectionBackColor = SystemColors.ActiveCaption
		Else
			grid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
			grid.DefaultCellStyle.SelectionBackColor = SystemColors.Control
		End If
		If Not IsNothing(row) Then
			row.Selected = True
		End If
	End Sub

	Private Sub Grid_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
		' Grid_Enter applies CellSelect and colours first. Then every row is cleared and only the
		' entered row is shaded and selected.
		Grid_Enter(sender, e)
		Dim grid As DataGridView = CType(sender, DataGridView)
		Dim row As DataGridViewRow
		For Each row In grid.Rows
			row.DefaultCellStyle.BackColor = SystemColors.Window
			row.Selected = False
		Next
		Dim lngGrid As Integer = sender.tag
		row = grid.Rows(e.RowIndex)
		If arrGridProp(lngGrid, 22) = "Y" AndAlso arrGridProp(lngGrid, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then
			grid.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText
			row.DefaultCellStyle.BackColor = SystemColors.ActiveCaption
			row.Selected = True
		Else
			' During "LOAD" the row is shaded grey and left unselected.
			If strActivity <> "LOAD" Then
				row.DefaultCellStyle.BackColor = SystemColors.Highlight
				row.DefaultCellStyle.ForeColor = SystemColors.HighlightText
				row.Selected = True
			Else
				row.DefaultCellStyle.BackColor = SystemColors.Control
				row.DefaultCellStyle.ForeColor = SystemColors.ControlText
			End If
		End If

	End Sub

	Private Sub Grid_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
		Dim grid As DataGridView = CType(sender, DataGridView)
		Dim row As DataGridViewRow
		row = grid.Rows(e.RowIndex)
		row.DefaultCellStyle.BackColor = SystemColors.Window
		Dim lngGrid As Integer = sender.tag
		' Editable grids keep their foreground colour; other grids revert to WindowText.
		If arrGridProp(lngGrid, 22) = "Y" AndAlso arrGridProp(lngGrid, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then
		Else
			row.DefaultCellStyle.ForeColor = SystemColors.WindowText
		End If
	End Sub


	Private Sub Grid_BeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
		Dim rfrChild As New clsReference
		Dim row As DataGridViewRow = Nothing
		Dim strWhere As String = ""
		Dim colFields As Object = Nothing
		Dim lngGrid As Integer
		Debug.Print("Grid_BeginEdit")
		lngGrid = sender.tag
		' Editing goes ahead only on an editable grid whose field flag (column 8) is true. Field
		' rows are offset by one from grid columns, so grid column 3 reads field row 2. Every
		' other case cancels the edit.
		If arrGridProp(lngGrid, 22) = "Y" AndAlso arrGridProp(lngGrid, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then
			colFields = arrMasterGrids(lngGrid, 9)
			If colFields(e.ColumnIndex - 1, 8) Then
				Dim grid As DataGridView = CType(arrGridProp(lngGrid, 13), DataGridView)
				row = grid.Rows(e.RowIndex)
				rfrChild = New clsReference
				rfrChild.MyIcon = ParentForm.Icon
				rfrChild.objSWCommonDB = objSWCommonDB
				rfrChild.objQBCommonDB = objQBCommonDB
				rfrChild.intDBType = intDBType
				rfrChild.objRefCommonDB = objRefCommonDB
				rfrChild.objParent = Me
				rfrChild.Default2New = False
				rfrChild.Default2Replicate = False
				' strWhere is handed to GetNewDefaults before the grid's own filter from
				' arrMasterGrids column 10 is prefixed. The final clause becomes "filter AND
				' strWhere".
				rfrChild.objNewDefaults = GetNewDefaults(arrMasterGrids(lngGrid, 6), arrMasterGrids(lngGrid, 1), strWhere)
				' The row's Tag identifies the record that the child reference loads.
				rfrChild.SysRowID = row.Tag
				rfrChild.ViewOnly = ViewOnly
				If Len(arrMasterGrids(lngGrid, 10)) > 0 Then
					strWhere = arrMasterGrids(lngGrid, 10) & " AND " & strWhere
				End If
				rfrChild.WhereClause = strWhere
				rfrChild.HelpFile = HelpFile
				rfrChild.WildChar = WildChar
				rfrChild.UseQueryBuilder = UseQueryBuilder
				rfrChild.InitDir = InitDir
				rfrChild.HideAdd = arrGridProp(lngGrid, 5) = "Y"
				' Replicate is hidden whenever either replicate or add is hidden.
				rfrChild.HideReplicate = arrGridProp(lngGrid, 6) = "Y" Or arrGridProp(lngGrid, 5) = "Y"
				rfrChild.HideDelete = arrGridProp(lngGrid, 7) = "Y"
				rfrChild.HidePrint = arrGridProp(lngGrid, 8) = "Y"
				rfrChild.MaxRows = MaxRows
				rfrChild.UseSWFields = UseSWFields
				rfrChild.SilentCount = SilentCount
				rfrChild.SilentSort = SilentSort
				rfrChild.StationID = StationID
				rfrChild.FirstName = FirstName
				rfrChild.LastName = LastName
				rfrChild.MailLogonUI = MailLogonUI
				rfrChild.MailPassword = MailPassword
				rfrChild.MailToCol_ID = MailToCol_ID
				rfrChild.MailUserName = MailUserName
				rfrChild.Flags = Flags
				rfrChild.CustomHiddenFlags = CustomHiddenFlags
				rfrChild.CustomTabs = CustomTabs
				rfrChild.TableNumber = arrMasterGrids(lngGrid, 0)
				' The child is kept for EndEdit only when InitReference succeeds; otherwise the
				' edit is cancelled.
				If rfrChild.InitReference Then
					m_objReference = rfrChild
					' Field type (column 0) picks the cell template. Column 9 "N" gives a text or
					' numeric cell; any other value gives a combo cell. The editing control is
					' fetched by the field identifier in column 2. Types "B" and "M" attach
					' nothing.
					Select Case colFields(e.ColumnIndex - 1, 0).ToString
						Case "C"
							If colFields(e.ColumnIndex - 1, 9) = "N" Then
								Dim objNew As TextCell = CType(grid.Columns(e.ColumnIndex).CellTemplate, TextCell)
								objNew.SWTextEditingControl = rfrChild.GetControl(colFields(e.ColumnIndex - 1, 2))
							Else
								Dim objNew As ComboCell = CType(grid.Columns(e.ColumnIndex).CellTemplate, ComboCell)
								objNew.SWComboEditingControl = rfrChild.GetControl(colFields(e.ColumnIndex - 1, 2))
							End If
						Case "D"
							Dim objNew As DateCell = CType(grid.Columns(e.ColumnIndex).CellTemplate, DateCell)
							objNew.SWDateEditingControl = rfrChild.GetControl(colFields(e.ColumnIndex - 1, 2))
						Case "N", "S", "A"
							If colFields(e.ColumnIndex - 1, 9) = "N" Then
								Dim objNew As NumericCell = CType(grid.Columns(e.ColumnIndex).CellTemplate, NumericCell)
								objNew.SWNumericEditingControl = rfrChild.GetControl(colFields(e.ColumnIndex - 1, 2))
							Else
								Dim objNew As ComboCell = CType(grid.Columns(e.ColumnIndex).CellTemplate, ComboCell)
								objNew.SWComboEditingControl = rfrChild.GetControl(colFields(e.ColumnIndex - 1, 2))
							End If
						Case "B"
						Case "M"
					End Select

				Else
					e.Cancel = True
				End If
			Else
				e.Cancel = True
			End If
		Else
			e.Cancel = True
		End If

	End Sub

	Private Sub Grid_EndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
		Dim rfrRef As clsReference = m_objReference
		Dim lngGrid As Integer = sender.tag
		Dim colFields As Object = Nothing
		Dim grid As DataGridView
		Dim row As DataGridViewRow = Nothing
		' Uses the child stored by the latest BeginEdit and saves only when UpdateControl accepts
		' the cell value.
		If arrGridProp(lngGrid, 22) = "Y" AndAlso arrGridProp(lngGrid, 0) <> "Y" AndAlso strActivity = "NOACT" AndAlso Not ViewOnly Then
			grid = arrGridProp(lngGrid, 13)
			row = grid.Rows(e.RowIndex)
			Dim cell As DataGridViewCell = row.Cells(e.ColumnIndex)
			colFields = arrMasterGrids(lngGrid, 9)
			If rfrRef.UpdateControl(colFields(e.ColumnIndex - 1, 2), cell.Value) Then
				rfrRef.SaveReference()
			End If
		End If
	End Sub

End Class
