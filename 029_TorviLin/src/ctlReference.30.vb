Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports CommonDBLayer
Imports System.Windows.Forms

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl

	'Declaration: Commandorform undone

	'arrays that contain field properties (arrFieldProp see line 1 in sub Refresh)

	'hSplit Ojects - Temporarily unused until multiple grids are supported
	''' <summary>
	''' Column 0 of the grid has no entry in the master field array, so column N maps to field row N
	''' - 1.
	''' </summary>
	Private Sub Grid_ColumnClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
		Dim ctlGrid As System.Windows.Forms.DataGridView

		Dim iGrid As Integer 'The current grid index
		Dim arrMasterGrid As Object 'The current master grid (2 dim array that contains all of the current grid's fields)

		iGrid = sender.tag

		ctlGrid = arrGridProp(iGrid, 13) 'current grid's nam (zero based)
		'BugzID: 2530
		arrMasterGrid = arrMasterGrids(iGrid, 9)
		'2 dim array containing all of the current grid's fields.
		'2nd dimension contains following index items:
		'   ----------------------------------------------------------------
		'   0   |The field's name
		'   2   |The data structure component
		'   3   |The link parent field
		'   4   |The sort format for this column ("Name ASC")
		'   5   |The database structure table
		'   6   |The sort direction
		'   7   |The field table name and sort format when database queried ("tablename.field desc")
		'   ----------------------------------------------------------------

		'Update the array that holds the grid sort information
		If arrMasterGrids(iGrid, 14) <> "Y" Then
			' The stored direction is used for this sort and then flipped below, so each click
			' reverses the previous order.
			If arrMasterGrid(e.ColumnIndex - 1, 6) = "A" Then
				arrMasterGrids(iGrid, 4) = arrMasterGrid(e.ColumnIndex - 1, 7) & " ASC"
			Else
				arrMasterGrids(iGrid, 4) = arrMasterGrid(e.ColumnIndex - 1, 7) & " DESC"
			End If

			'Reload the grid
			ScatterUDFGrid(iGrid, "", -1, 0)
			ValidCol("", 3, False, 0, Nothing, False)
		End If

		'toggle the sort direction.
		arrMasterGrid(e.ColumnIndex - 1, 6) = IIf(arrMasterGrid(e.ColumnIndex - 1, 6) = "A", "D", "A")
		' Writes the changed field array back into slot 9 so the new direction is kept for the
		' next click.
		arrMasterGrids(iGrid, 9) = arrMasterGrid

	End Sub

	Private Sub grdReference_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles grdReference.ColumnClick
		Dim intCount As Integer

		Cursor = System.Windows.Forms.Cursors.WaitCursor
		' Repainting stays suspended until the LockWindowUpdate(0) call below.
		LockWindowUpdate(Handle)

		' find the selected field in arrSort
		For intCount = 0 To UBound(arrSort, 2)
			' Column N of the list maps to search row N - 1; slot 21 of that row is matched
			' against row 3 of arrSort.
			If arrSort(3, intCount) = arrSearch(e.Column - 1, 21) Then
				Exit For
			End If
		Next intCount

		' If no match was found the loop ends one past UBound, and the click changes nothing.
		If intCount <= UBound(arrSort, 2) Then
			If arrSearch(e.Column - 1, 20) = "A" Then
				ReOrderGrid(intCount, "ASC")
			Else
				ReOrderGrid(intCount, "DESC")
			End If

			arrSearch(e.Column - 1, 20) = IIf(arrSearch(e.Column - 1, 20) = "A", "D", "A")
		End If

		LockWindowUpdate(0)
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Public Sub ReOrderGrid(ByVal intLeadingSort As Integer, ByVal strSortOrder As String)

		UpdateControls(True)
		'Perform the actual reordering of the array
		ReOrderSort(arrSort, intLeadingSort, strSortOrder)

		'Reselect the rec in the bottom grid, or if none, select the first record in the bottom grid (if no records in bottom grid, don't worry about it, let the function do the work)
		If Not FilterReference(True, "", False, False) Then
			MsgBox("No records retrieved based on the current search criteria!", MsgBoxStyle.Exclamation,
			   "Search Error")
		End If

		' The list has just been refilled, so the tracked current row restarts at the top.
		m_intCurrRow = 0
		UpdateControls(False)

	End Sub

	''' <summary>
	''' arrSort holds five rows per sort field. The array is passed by reference, so the caller's
	''' copy is reordered in place.
	''' </summary>
	Private Sub ReOrderSort(ByVal arrSort As Object, ByVal intLeadingSort As Integer, ByVal strSortOrder As String)
		'if no Order defined, then sort fields in fixed order
		Const NONE As String = "NONE"
		Dim arrHeaders(4) As Object
		Dim i As Integer

		' Swaps the chosen field with field 0. With intLeadingSort = 2, field 2 moves to position
		' 0 with the new order, and the old field 0 moves to position 2.
		If strSortOrder <> NONE Then
			'Save first row of arr Sort in headers array
			For i = 0 To 4
				arrHeaders(i) = arrSort(i, 0)
			Next i

			'Move the selected sort column into the first row of the array
			arrSort(0, 0) = arrSort(0, intLeadingSort)
			arrSort(1, 0) = strSortOrder
			arrSort(2, 0) = arrSort(2, intLeadingSort)
			arrSort(3, 0) = arrSort(3, intLeadingSort)
			arrSort(4, 0) = arrSort(4, intLeadingSort)

			' When the chosen field is already first, only its order word is replaced.
			If intLeadingSort > 0 Then
				arrSort(0, intLeadingSort) = arrHeaders(0)
				arrSort(1, intLeadingSort) = arrHeaders(1)
				arrSort(2, intLeadingSort) = arrHeaders(2)
				arrSort(3, intLeadingSort) = arrHeaders(3)
				arrSort(4, intLeadingSort) = arrHeaders(4)
			End If
		Else
			'If fixed order existed, so just adding desc to the neccessary field's sort word, such that SortMSHFlexgrid works
			arrSort(1, intLeadingSort) = strSortOrder
		End If

	End Sub

	Private Sub grdReference_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReference.DoubleClick
		Dim intPropRow As Integer

		' When the extra button is shown, its action replaces opening the detail.
		If cmdExtra.Visible Then
			ExtraClick()
			Exit Sub
		End If

		'Find double clicked row in properties array
		For intPropRow = 0 To UBound(arrFieldProp, 1)
			If arrFieldProp(intPropRow, 1) = "U" Then
				If (arrFieldProp(intPropRow, 37) = "Y") Then
					Call SW_Click(intPropRow)
					Exit For
				End If
			End If
		Next intPropRow

	End Sub

	Private Sub grdReference_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReference.GotFocus
		' changed 9/21/07 due to bug ID 294:
		If bolCheckControl And bolControlChanged Then
			If ((strActivity <> "NOACT" And strActivity <> "LOAD") And (arrFieldProp(ctlCheck.Tag, 1) <> "B")) Then
				If Not ValidCol(arrFieldProp(ctlCheck.Tag, 0), 7, False, 0, Nothing, False) Then
					ctlCheck.Focus()
					Exit Sub
				ElseIf Not ValidCombo(ctlCheck.Tag, False) Then
					ctlCheck.Focus()
					Exit Sub
				End If
			End If
		End If

		If bolCheckControl Then
			On Error Resume Next
			If arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
				ctlCheck.BackColor = IIf(Utility.CC(arrFieldProp(ctlCheck.Tag, 2)) = "Y",
									 lngReqColor, lngUnReqColor)
			End If
			On Error GoTo 0
		End If

		' These flags are cleared only when no check sent focus back.
		bolControlChanged = False
		bolCheckControl = False
		lblDetailStatus.Text = ""
		FieldLevelMenu(bolCheckControl, False, -1)
	End Sub

	Private Sub FieldLevelMenu(ByVal bolEnabled As Boolean, ByVal bolUDF As Boolean, Optional ByVal v_intPropRow As Integer = -1)
	End Sub

	Private Sub grdReference_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles grdReference.ItemSelectionChanged
		Dim lvwItem As ListViewItem = Nothing

		Application.DoEvents()

		If strActivity <> "NOACT" Then Exit Sub
		If strActivity = "LOAD" Then Exit Sub

		If IsSelected(grdReference, lvwItem, False) Then
			' A row with an empty tag is not a record, so the last row is selected instead.
			If (Len(lvwItem.Tag) = 0) And (grdReference.Items.Count > 0) Then
				grdReference.Items(grdReference.Items.Count - 1).Selected = True
				grdReference.Items(grdReference.Items.Count - 1).EnsureVisible()
			End If


			' Guard against re-entry, because setting Selected below raises this event again.
			If Not bolModifyRow Then
				bolModifyRow = True
				With grdReference

					If m_intCurrRow <> lvwItem.Index Then
						LockWindowUpdate(Handle)
						' The summing row is not a record, so selection moves to the row above it.
						If Utility.CC(lvwItem.Tag) = "SUMMINGCOL" Then
							lvwItem.Selected = False
							lvwItem = grdReference.Items(grdReference.Items.Count - 2)
							lvwItem.Selected = True
						End If
						Scatter(lvwItem, True)
						On Error Resume Next
						m_intCurrRow = lvwItem.Index
						On Error GoTo 0
						LockWindowUpdate(0)
					End If

				End With
				bolModifyRow = False
			End If

			If grdReference.Enabled And grdReference.Visible Then
				grdReference.Focus()
			End If
		End If

	End Sub

	Public Function OK2Exit(Optional ByVal bolVerify As Boolean = True) As Boolean
		Dim intUserResponse As Integer
		Dim lvwItem As ListViewItem = Nothing

		If (Not bolOK2Exit) Then
			intUserResponse = 0
			If (strActivity <> "NOACT" And strActivity <> "LOAD") Then
				intUserResponse = MsgBoxResult.Yes

				' prompt the user to save/cancel changes
				If bolVerify Then
					intUserResponse = MsgBox("Do you wish to save your changes?", MsgBoxStyle.YesNoCancel,
											 "System Message")
				End If

				Select Case intUserResponse
					Case MsgBoxResult.Yes
						' user chose to save
						If SaveReference() Then bolOK2Exit = True
					Case MsgBoxResult.No
						CancelReference(False)
						bolOK2Exit = True
					' Cancel leaves bolOK2Exit False, so the control stays open.
					Case Else
						' we need to abort exit
				End Select

			Else
				bolOK2Exit = True
			End If

			If bolOK2Exit Then
				If IsSelected(grdReference, lvwItem, False) Then SysRowID = lvwItem.Tag
				Call WrapCommandExit()
			End If
			OK2Exit = bolOK2Exit
		Else
			' Once exit has been allowed, later calls succeed without prompting again.
			OK2Exit = True
		End If
	End Function

	Public Sub WrapCommandExit()
		If Not m_blnAlreadyUnloaded Then
			If ValidCol("", 9, False, 0, Nothing, False) Then
				UnloadAllControls()
				RaiseEvent CommandExit()
			Else
				' Validation failed, so the next OK2Exit call runs the whole exit process again.
				bolOK2Exit = False
			End If
		End If
	End Sub

	Private Sub UnloadAllControls()
		Dim intPropRow As Integer
		Dim intGridRow As Integer
		Dim intItem As Integer

		' track to see if we have already run this
		m_blnAlreadyUnloaded = True

		' cycle through all the fields IN THIS tab
		' unload all the controls
		' NOTE: in this version of SW, there exists only one property/grid array - for both this and all
		' other secondary tabs in SW.  In future versions tab, we'll either need to scrap the single text file
		' reference of the units or filter out something in the array for active tab.
		For intPropRow = 0 To UBound(arrFieldProp, 1)
			If Not IsNothing(arrFieldProp(intPropRow, 44)) Then
				' Types "N" and "C" need their own Unload before they are disposed.
				If arrFieldProp(intPropRow, 1) = "N" Or arrFieldProp(intPropRow, 1) = "C" Then
					arrFieldProp(intPropRow, 44).Unload()
				End If
				arrFieldProp(intPropRow, 44).Dispose()
			End If

			If Not IsNothing(arrFieldProp(intPropRow, 45)) Then
				arrFieldProp(intPropRow, 45).Dispose()
			End If
		Next intPropRow

		' get rid of the grid controls also
		If Not IsNothing(arrGridProp) Then
			For intGridRow = 0 To UBound(arrGridProp, 1)
				If Not IsNothing(arrGridProp(intGridRow, 13)) Then
					arrGridProp(intGridRow, 13).Dispose()
				End If

				If Not IsNothing(arrGridProp(intGridRow, 14)) Then
					arrGridProp(intGridRow, 14).Dispose()
				End If

				If Not IsNothing(arrGridProp(intGridRow, 15)) Then
					arrGridProp(intGridRow, 15).Dispose()
				End If

				If Not IsNothing(arrGridProp(intGridRow, 16)) Then
					arrGridProp(intGridRow, 16).Dispose()
				End If

				If Not IsNothing(arrGridProp(intGridRow, 17)) Then
					arrGridProp(intGridRow, 17).Dispose()
				End If

				If Not IsNothing(arrGridProp(intGridRow, 18)) Then
					arrGridProp(intGridRow, 18).Dispose()
				End If

			Next intGridRow
		End If

		'Remove the toolbar
		For intItem = SWToolBar.Items.Count - 1 To 0 Step -1
			SWToolBar.Items(intItem).Dispose()
		Next intItem

		SWToolBar.Parent = Nothing
		SWToolBar.Dispose()

		' remove the tabcontrol
		For intItem = tabReference.TabPages.Count - 1 To 0 Step -1
			tabReference.TabPages(intItem).Dispose()
		Next intItem
		tabReference.Dispose()

		' remove the grid
		grdReference.Dispose()

		spVSet = Nothing
		objSWCommonDB = Nothing
		objRefCommonDB = Nothing
		objQBCommonDB = Nothing
		ctlFirst = Nothing
		bolctlFirstHasBeenSet = False
		ctlDefaultFocus = Nothing
		objNewDefaults = Nothing
		ctlCheck = Nothing
		arrSort = Nothing
		arrFieldProp = Nothing
		arrGridProp = Nothing

		' This disposes the control itself, so none of its members can be used after this call.
		MyBase.Dispose()
	End Sub

	Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
		Call OK2Exit()
	End Sub

	Private Sub cmdExitLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExitLeft.Click
		Call OK2Exit()
	End Sub

	Private Sub cmdExit2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit2.Click
		' Raises the exit event without the save prompt and without unloading the controls.
		RaiseEvent CommandExit()
	End Sub

	Private Sub picDetailStatus_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDetailStatus.Resize
		If Not UseAsWizard And Not bolGridOnly Then
			' Max keeps the width from going negative on a narrow strip. At 96 DPI, 120 twips are
			' 8 pixels.
			lblDetailStatus.Width = Utility.Max(picDetailStatus.Width - lblEditStatus.Width - Utility.Twips2Pixel(120), 0)
		Else
			' In wizard or grid-only mode the detail label takes the whole strip.
			lblEditStatus.Visible = False
			lblDetailStatus.Width = picDetailStatus.Width
		End If

	End Sub
End Class
