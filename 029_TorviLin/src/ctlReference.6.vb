' This part of the control keeps the reference list view in step with the database and chooses
' which editor field gets focus. RefreshGrid saves the row ID of the selected row and passes it to
' FilterReference, between two UpdateControls calls. UpdateGrid queries one record by its row ID,
' using an ORDER BY built from arrSort. It writes the formatted values into a newly added list
' item or into the selected one. FindFirst scans the field property table for the topmost, then
' leftmost, eligible control and focuses it on the first tab.
Partial Public Class ctlReference

	Inherits System.Windows.Forms.UserControl

	Public Sub RefreshGrid()
		Dim lvItem As ListViewItem = Nothing
		Dim strSelectedID As String = ""

		' Item tags hold the row ID, as UpdateGrid sets them. An empty string is passed on when no
		' row is selected.
		If IsSelected(grdReference, lvItem, False) Then
			strSelectedID = CStr(lvItem.Tag)
		End If

		UpdateControls(True)
		FilterReference(True, strSelectedID, False, False)
		UpdateControls(False)
	End Sub

	Private Sub UpdateGrid(ByVal strSaveSysRowID As Object, ByVal bolAddMode As Boolean)
		Dim arrData As Object = Nothing
		Dim intCol As Integer
		Dim intItem As Integer
		Dim strSQL As String
		Dim objValue As Object = Nothing
		Dim intPropRow As Integer
		Dim lvItem As ListViewItem = Nothing
		Dim lvSubItem As ListViewItem.ListViewSubItem
		Dim strOrderBy As String = ""
		Dim intSort As Integer
		Dim intSortMax As Integer = UBound(arrSort, 2)

		' Row 0 of arrSort holds the column and row 1 holds the direction. Entries marked NONE are
		' skipped, so (Name, ASC) and (Code, NONE) give "ORDER BY Name ASC, " before the trailing
		' ", " is cut.
		If intSortMax >= 0 Then
			strOrderBy = "ORDER BY "
			For intSort = 0 To intSortMax
				If arrSort(1, intSort) <> "NONE" Then
					strOrderBy = strOrderBy & arrSort(0, intSort) & " " & arrSort(1, intSort) & ", "
				End If
			Next
			' Nine characters is exactly "ORDER BY ", so a clause with no columns is dropped.
			If Len(strOrderBy) > 9 Then
				strOrderBy = Strings.Left(strOrderBy, Len(strOrderBy) - 2)
			Else
				strOrderBy = ""
			End If
		End If

		strSQL = "SELECT " & strColumns & " FROM " & strFrom & " WHERE " & IIf(strJoin <> "", strJoin & " AND ", "") & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " & CommonRef.SQLSysRowIDType(intDBType, strSaveSysRowID, strSysRowIDType, "") & " "
		If Len(Trim(strOrderBy)) > 0 Then
			strSQL &= strOrderBy
		End If

		If objSWCommonDB.OpenSQL(strSQL, arrData, Nothing, False) AndAlso Not IsNothing(arrData) Then
			With grdReference
				' Add mode clears every selection and appends an item tagged with the new row ID.
				' Otherwise the currently selected item is reused and its subitems are
				' overwritten.
				If bolAddMode Then
					For intItem = 0 To .Items.Count - 1
						.Items(intItem).Selected = False
					Next
					lvItem = .Items.Add(strSaveSysRowID)
					lvItem.Tag = strSaveSysRowID
					m_intCurrRow = lvItem.Index
					lvItem.Selected = True
					lvItem.EnsureVisible()
					.TopItem = lvItem
				Else
					IsSelected(grdReference, lvItem, False)
					m_intCurrRow = lvItem.Index
				End If

				' Only the first result row is read, and result column intCol is described by row
				' intCol of arrSearch.
				For intCol = 0 To UBound(arrData, 2)
					' For these types the value is decrypted first. It is then formatted from
					' field property column 27, and search column 19 either appends a percent sign
					' or applies a further format.
					If arrSearch(intCol, 5) = "N" Or arrSearch(intCol, 5) = "S" Or arrSearch(intCol, 5) = "A" Then
						objValue = CommonRef.CheckDecrypt(CStr(arrSearch(intCol, 13)), arrData(0, intCol), True, CStr(arrSearch(intCol, 5)))
						intPropRow = CommonRef.FindPropRow(CStr(arrSearch(intCol, 0)), arrFieldProp, -1)
						If intPropRow >= 0 AndAlso Len(arrFieldProp(intPropRow, 27)) > 0 Then
							objValue = Format(objValue, CStr(arrFieldProp(intPropRow, 27)))
						End If
						If Len(arrSearch(intCol, 19)) > 0 Then
							If arrSearch(intCol, 19) = "PERCENT" Or InStr(CStr(arrSearch(intCol, 19)), "%") > 0 Then
								objValue = objValue & "%"
							Else
								objValue = Format(objValue, CStr(arrSearch(intCol, 19)))
							End If
						End If
					ElseIf arrSearch(intCol, 5) = "D" Then
						If arrSearch(intCol, 14) = "Y" Then
							objValue = Format(arrData(0, intCol), "Short Date") & " " & Format(arrData(0, intCol), "Medium Time")
						Else
							objValue = Format(arrData(0, intCol), "Short Date")
						End If
					ElseIf arrSearch(intCol, 5) = "B" Then
						' Numeric flags map 0 to No and anything else to Yes. Text flags map only
						' "Y" to Yes.
						If IsNumeric(arrData(0, intCol)) Then
							objValue = IIf(arrData(0, intCol) = 0, "No", "Yes")
						Else
							objValue = IIf(arrData(0, intCol) = "Y", "Yes", "No")
						End If
					Else
						objValue = CommonRef.CheckDecrypt(CStr(arrSearch(intCol, 13)), arrData(0, intCol), True, CStr(arrSearch(intCol, 5)))
					End If

					If Not IsNothing(objValue) Then
						If bolAddMode Then
							lvSubItem = lvItem.SubItems.Add("")
						Else
							' Subitem 0 is the item text, so data columns start at index 1.
							lvSubItem = lvItem.SubItems(intCol + 1)
						End If
						lvSubItem.Text = CStr(objValue)
					End If
				Next

				If bolAddMode Then
					.Items(.Items.Count - 1).Selected = True
					.Items(.Items.Count - 1).EnsureVisible()
					.TopItem = .Items(.Items.Count - 1)
				End If
			End With
		End If
	End Sub

	Private Sub FindFirst(ByVal bolAdd As Boolean)
		If Not bolGridOnly And bolEditButtons Then
			If bolFirstControlSet And Not bolAdd Then
				ctlFirst = ctlDefaultFocus
				bolctlFirstHasBeenSet = True
			Else
				ctlFirst = Nothing
				Dim intRow As Integer
				' Starting from the tab's own size lets any control placed inside it win the first
				' comparison.
				Dim lngTop As Long = tabReference.Height
				Dim lngLeft As Long = tabReference.Width

				For intRow = 0 To UBound(arrFieldProp, 1)
					' The length check is needed because InStr finds an empty type at position 1.
					If (arrFieldProp(intRow, 17) = 0 And (arrFieldProp(intRow, 4) = "E" Or bolAdd) And arrFieldProp(intRow, 15) = "Y" And arrFieldProp(intRow, 18) = "Y") AndAlso InStr("C|D|N|S|A|B|M", CStr(arrFieldProp(intRow, 1))) > 0 AndAlso Len(arrFieldProp(intRow, 1)) > 0 Then
						If IsNothing(ctlFirst) Then
							ctlFirst = arrFieldProp(intRow, 44)
						End If
						' Lower Top wins, and Left breaks ties. A control at Top 20, Left 40 beats
						' one at Top 20, Left 100.
						If arrFieldProp(intRow, 17) = 0 AndAlso (lngTop > arrFieldProp(intRow, 44).Top Or (lngTop = arrFieldProp(intRow, 44).Top And lngLeft > arrFieldProp(intRow, 44).Left)) Then
							bolctlFirstHasBeenSet = True
							ctlFirst = arrFieldProp(intRow, 44)
							lngTop = CLng(arrFieldProp(intRow, 44).Top)
							lngLeft = CLng(arrFieldProp(intRow, 44).Left)
						End If
					End If
				Next
			End If

			tabReference.SelectedIndex = 0
			' Focus is given only to an enabled, visible control, and ctlCheck records which
			' control received it.
			If Not IsNothing(ctlFirst) AndAlso (ctlFirst.Enabled And ctlFirst.Visible) Then
				ctlFirst.Focus()
				ctlCheck = ctlFirst
			End If
		End If
	End Sub

End Class
