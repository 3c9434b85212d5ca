Partial Public Class ctlReference
	Inherits UserControl

#Region "Private: Methods (Scatter)"

	Private Sub ScatterUDFGrid(intGrid2Refresh As Integer, Optional ByVal v_strSQLWhere As String = "", Optional ByVal v_intTab As Integer = -1, Optional ByVal v_intContainerTab As Integer = 0)
		Dim objRec As Object = Nothing
		Dim arrColumnProp As Object
		Dim intRow As Integer
		Dim intCol As Integer
		Dim intCmdFieldCount As Integer
		Dim intRowCount As Integer
		Dim strSQLStmt As String
		Dim tmpField As String
		Dim varUniqueKey As Object = Nothing
		Dim intLoop As Integer
		Dim intFieldCount As Integer
		Dim tmpCriteria As String
		Dim strOrderBy As String
		Dim strFieldList As String
		Dim strWhereClause As String
		Dim strParentRecord As String
		Dim varSysRowID As Object
		Dim strGridTable As String
		Dim varFieldList As Object
		Dim strFixedSQL As String
		Dim objTab As TabPage
		Dim objContTab As TabControl
		Dim objGrid As DataGridView
		Dim objRow As DataGridViewRow = Nothing
		Dim intRowToBeSelected As Integer
		Dim intGrid As Integer
		Dim intGridCount As Integer
		Dim arrFields As Object = Nothing
		Dim lvwSelected As ListViewItem = Nothing

		If Me.strActivity = "ADD" Then
			Exit Sub
		End If

		If Not IsNothing(arrMasterGrids) Then
			If IsSelected(grdReference, lvwSelected, False) Then
				intGridCount = UBound(arrMasterGrids)
				For intGrid = 0 To intGridCount
					objGrid = arrGridProp(intGrid, 13)
					If arrGridProp(intGrid, 19) = "T" Then
						objTab = objGrid.Parent
						objContTab = objTab.Parent
						v_intContainerTab = objContTab.SelectedIndex
					End If
					'------------------------------------------------------------------------------------------------------------------
					'	Does this Grid need to be refreshed or filtered ?
					'------------------------------------------------------------------------------------------------------------------
					If intGrid2Refresh = -1 Or intGrid2Refresh = intGrid Or (((v_intTab + 1) = arrMasterGrids(intGrid, 11)) And Not arrMasterGrids(intGrid, 13) And (arrMasterGrids(intGrid, 12) = (v_intContainerTab + 1) Or arrMasterGrids(intGrid, 12) = 0)) Then
						arrMasterGrids(intGrid, 13) = True
						'------------------------------------------------------------------------------------------------------------------
						'	Refresh Children
						'------------------------------------------------------------------------------------------------------------------
						If arrMasterGrids(intGrid, 14) = "Y" Then
							arrColumnProp = Nothing
							ValidCol(CType(arrGridProp(intGrid, 4), String), 15, False, 0, arrColumnProp, False)
							With objGrid
								intRowToBeSelected = 0
								'Track which row that was selected previously
								If IsSelectedData(objGrid, objRow) Then intRowToBeSelected = objRow.Index
								'Clears out cell and rows so that the new cells and rows are placed in correctly
								.Rows.Clear()

								'Only enter if arrColumnProp is not empty
								If Not IsNothing(arrColumnProp) Then
									'Find out how many rows are available to add to the grid
									intRowCount = UBound(arrColumnProp, 1)
									'Find out how many columns need to be filled in
									'If grid contains a multi key then add an extra column 
									'in order to hide the key fields but populate the grid
									intCmdFieldCount = UBound(arrColumnProp, 2)

									For intRow = 0 To intRowCount
										'Create a new row, then add it when filling in the grid cells
										objRow = New DataGridViewRow
										objRow.Height = Twips2Pixel(255)
										objRow.CreateCells(objGrid)
										objRow.DefaultCellStyle.BackColor = SystemColors.Window

										'Only enter if we are not at maximium columns
										For intCol = 0 To intCmdFieldCount
											'Make sure Grid value is not nothing
											If Not IsDBNull(arrColumnProp(intRow, intCol)) Then
												'If intcol=0 then we are dealing with the SysRowID. This will be used to populate the cell that is initially hidden.
												If intCol = 0 Then
													objRow.Cells(intCol).Value = arrColumnProp(intRow, intCol)
													objRow.Tag = arrColumnProp(intRow, intCol)

												Else
													objRow.Cells(intCol).Value = arrColumnProp(intRow, intCol)
												End If
											Else
												objRow.Cells(intCol).Value = ""
											End If
										Next
										objGrid.Rows.Add(objRow)
									Next
								Else
									arrMasterGrids(intGrid, 13) = False
								End If
								'Select a row if value of row is more than 0.
								If intRowToBeSelected > 0 And .Rows.Count > intRowToBeSelected Then
									.Rows(intRowToBeSelected).Selected = True
									.FirstDisplayedScrollingRowIndex = intRowToBeSelected
								ElseIf .Rows.Count > 0 Then
									.Rows(0).Selected = True
									'Scroll grid to the currently selected row that has just been inserted.
									.FirstDisplayedScrollingRowIndex = 0
								End If
							End With
						Else	'Static Grid
							strFieldList = arrMasterGrids(intGrid, 5)
							strOrderBy = arrMasterGrids(intGrid, 4)
							strWhereClause = arrMasterGrids(intGrid, 3)
							strGridTable = arrMasterGrids(intGrid, 1)
							strFixedSQL = arrMasterGrids(intGrid, 2)
							strParentRecord = arrMasterGrids(intGrid, 7)
							varFieldList = arrMasterGrids(intGrid, 6)
							arrFields = arrMasterGrids(intGrid, 9)

							intRowCount = UBound(varFieldList, 1)
							tmpCriteria = ""
							intFieldCount = UBound(arrFieldProp)
							For intLoop = 0 To intFieldCount
								If arrFieldProp(intLoop, 16) = "N" Then
									If Not IsNothing(arrFieldProp(intLoop, 44)) Then
										Select Case arrFieldProp(intLoop, 1)
											Case "M" 'Multi-Record Select
												For intRow = 0 To intRowCount
													If arrFieldProp(intLoop, 0) = varFieldList(intRow, 0) Then
														tmpField = strTableName & "." & varFieldList(intRow, 0) & " = " & SQLFieldType(arrFieldProp(intLoop, 44).Text, arrFieldProp(intLoop, 1), arrFieldProp(intLoop, 12), arrFieldProp(intLoop, 26), intDBType, Nothing, "N", "") & " AND "
														If InStr(tmpCriteria, tmpField) = 0 Then
															tmpCriteria = tmpCriteria & tmpField
															Exit For
														Else
															Exit For
														End If
													End If
												Next intRow
											Case "C" 'Drop-down Select
												If arrFieldProp(intLoop, 9) = "Y" Then
													For intRow = 0 To intRowCount
														If arrFieldProp(intLoop, 0) = varFieldList(intRow, 0) Then
															tmpField = strTableName & "." & varFieldList(intRow, 0) & " = " & SQLFieldType(arrFieldProp(intLoop, 44).Value, arrFieldProp(intLoop, 1), arrFieldProp(intLoop, 12), arrFieldProp(intLoop, 26), intDBType, Nothing, "N", "") & " AND "

															If InStr(tmpCriteria, tmpField) = 0 Then
																tmpCriteria = tmpCriteria & tmpField
																Exit For
															Else
																Exit For
															End If
														End If
													Next intRow
												Else
													For intRow = 0 To intRowCount
														If arrFieldProp(intLoop, 0) = varFieldList(intRow, 0) Then
															tmpField = strTableName & "." & varFieldList(intRow, 0) & " = " & SQLFieldType(arrFieldProp(intLoop, 44).Text, arrFieldProp(intLoop, 1), arrFieldProp(intLoop, 12), arrFieldProp(intLoop, 26), intDBType, Nothing, "N", "") & " AND "

															If InStr(tmpCriteria, tmpField) = 0 Then
																tmpCriteria = tmpCriteria & tmpField
																Exit For
															Else
																Exit For
															End If
														End If
													Next intRow
												End If
											Case "N", "S", "A" 'Normal Search/Notepad/Scrollable tab-strip  fields
												If arrFieldProp(intLoop, 9) = "Y" Then	'All option selected
													For intRow = 0 To intRowCount
														If arrFieldProp(intLoop, 0) = varFieldList(intRow, 0) Then
															tmpField = strTableName & "." & varFieldList(intRow, 0) & " = " & SQLFieldType(arrFieldProp(intLoop, 44).Value, arrFieldProp(intLoop, 1), arrFieldProp(intLoop, 12), arrFieldProp(intLoop, 26), intDBType, Nothing, "N", "") & " AND "
															If InStr(tmpCriteria, tmpField) = 0 Then
																tmpCriteria = tmpCriteria & tmpField
																Exit For
															Else
																Exit For
															End If
														End If
													Next intRow
												Else
													For intRow = 0 To intRowCount
														If arrFieldProp(intLoop, 0) = varFieldList(intRow, 0) Then
															tmpField = strTableName & "." & varFieldList(intRow, 0) & " = " & SQLFieldType(arrFieldProp(intLoop, 44).Value, arrFieldProp(intLoop, 1), arrFieldProp(intLoop, 12), arrFieldProp(intLoop, 26), intDBType, Nothing, "N", "") & " AND "
															If InStr(tmpCriteria, tmpField) = 0 Then
																tmpCriteria = tmpCriteria & tmpField
																Exit For
															Else
																Exit For
															End If
														End If
													Next intRow
												End If
											Case "D"
												For intRow = 0 To intRowCount
													If arrFieldProp(intLoop, 0) = varFieldList(intRow, 0) Then
														tmpField = strTableName & "." & varFieldList(intRow, 0) & " = " & SQLFieldType(arrFieldProp(intLoop, 44).Value, arrFieldProp(intLoop, 1), arrFieldProp(intLoop, 12), arrFieldProp(intLoop, 26), intDBType, Nothing, "N", "") & " AND "
														If InStr(tmpCriteria, tmpField) = 0 Then
															tmpCriteria = tmpCriteria & tmpField
															Exit For
														Else
															Exit For
														End If
													End If
												Next intRow
											Case "B"
												For intRow = 0 To intRowCount
													If arrFieldProp(intLoop, 0) = varFieldList(intRow, 0) Then
														tmpField = strTableName & "." & varFieldList(intRow, 0) & " = " & SQLFieldType(arrFieldProp(intLoop, 44).Checked, arrFieldProp(intLoop, 1), arrFieldProp(intLoop, 12), arrFieldProp(intLoop, 26), intDBType, Nothing, arrFieldProp(intLoop, 28), "") & " AND "
														If InStr(tmpCriteria, tmpField) = 0 Then
															tmpCriteria = tmpCriteria & tmpField
															Exit For
														Else
															Exit For
														End If
													End If
												Next intRow
										End Select
									End If
								End If
							Next intLoop

							If Len(tmpCriteria) > 0 Then tmpCriteria = " AND " & Strings.Left(tmpCriteria, Len(tmpCriteria) - 5)

							If intDBType = 0 Or intDBType = 2 Then
								strSQLStmt = "SELECT " & strGridTable & "." & strParentRecord & " AS SysRowID, " & strFieldList & " FROM " & strFixedSQL
							Else
								strSQLStmt = "SELECT " & strGridTable & "." & strParentRecord & " AS SysRowID, " & strFieldList & " FROM " & strFixedSQL & ", " & strTableName
							End If

							strSQLStmt = strSQLStmt & " WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, lvwSelected.Tag, strSysRowIDType, "") & IIf(Len(strWhereClause) > 0, " AND " & strWhereClause, "") & tmpCriteria

							If Len(v_strSQLWhere) > 0 Then
								strSQLStmt = strSQLStmt & " AND " & v_strSQLWhere
							End If

							If strOrderBy <> "" Then
								strSQLStmt = strSQLStmt & " ORDER BY " & strOrderBy
							End If

							'++ Running a SELECT command
							If Not objSWCommonDB.OpenSQL(strSQLStmt, varUniqueKey, objRec, False) Then 'Shared with database commands class
								Exit Sub
							End If

							'-----------------------------------------------------------------------------------------------
							' Datatype warning
							'-----------------------------------------------------------------------------------------------
							ValidCol(arrGridProp(intGrid, 4), 15, False, 0, varUniqueKey, False)
							With objGrid
								intRowToBeSelected = 0
								'Track which row that was selected previously
								If IsSelectedData(objGrid, objRow) Then intRowToBeSelected = objRow.Index
								'Clears out cell and rows so that the new cells and rows are placed in correctly
								.Rows.Clear()

								'Only enter if varUniqueKey is not empty
								If Not IsNothing(varUniqueKey) Then
									'Find out how many rows are available to add to the grid
									intRowCount = UBound(varUniqueKey, 1)
									'Find out how many columns need to be filled in
									'If grid contains a multi key then add an extra column 
									'in order to hide the key fields but populate the grid
									intCmdFieldCount = UBound(varUniqueKey, 2)

									For intRow = 0 To intRowCount
										'Create a new row, then add it when filling in the grid cells
										objRow = New DataGridViewRow
										objRow.Height = Twips2Pixel(255)
										objRow.CreateCells(objGrid)
										objRow.DefaultCellStyle.BackColor = SystemColors.Window

										'Only enter if we are not at maximium columns
										For intCol = 0 To intCmdFieldCount
											'Make sure Grid value is not nothing
											If Not IsDBNull(varUniqueKey(intRow, intCol)) Then
												'If intcol=0 then we are dealing with the SysRowID. This will be used to populate the cell that is initially hidden.
												If intCol = 0 Then
													objRow.Cells(intCol).Value = varUniqueKey(intRow, intCol)
													objRow.Tag = varUniqueKey(intRow, intCol)
												Else
													If arrFields(intCol - 1, 0) = "D" Then
														varSysRowID = ""
														If Not IsEmptyDate(varUniqueKey(intRow, intCol)) Then
															If arrFields(intCol - 1, 1) = "Y" Then
																varSysRowID = Format(varUniqueKey(intRow, intCol), "Short Date") & " " & Format(varUniqueKey(intRow, intCol), "Medium Time")
															Else
																varSysRowID = Format(varUniqueKey(intRow, intCol), "Short Date")
															End If
														End If
														RaiseEvent FillingOfGrid(TableNumber, CStr(arrGridProp(intGrid, 4)), CStr(arrFields(intCol - 1, 7)), objRow, varSysRowID)
														objRow.Cells(intCol).Value = varSysRowID
													ElseIf InStr("NAS", arrFields(intCol - 1, 0)) > 0 Then ' Numeric and decimal value
														varSysRowID = varUniqueKey(intRow, intCol)
														If Len(arrFields(intCol - 1, 4)) > 0 Then
															varSysRowID = Format(varSysRowID, arrFields(intCol - 1, 4))
														End If
														'As part of the ADG3 requirments, in ADG 2.0 a percent sign '%' was appended at the end of numeric values from Amount4 fields.
														'In order for the fufillment of this requirement the Grid Property class value for FIELD_TYPE_DECIMALPERCENT was introduced.
														'Here we account for the appending of a percentage sign to the end of a numeric value
														If Len(arrFields(intCol - 1, 5)) > 0 Then
															If arrFields(intCol - 1, 5) = "PERCENT" Or InStr(arrFields(intCol - 1, 5), "%") > 0 Then
																varSysRowID = varSysRowID & "%"
															Else
																varSysRowID = Format(varSysRowID, arrFields(intCol - 1, 5))
															End If
														End If
														RaiseEvent FillingOfGrid(TableNumber, CStr(arrGridProp(intGrid, 4)), CStr(arrFields(intCol - 1, 7)), objRow, varSysRowID)
														objRow.Cells(intCol).Value = varSysRowID
													ElseIf arrFields(intCol - 1, 0) = "B" Then ' Boolean value - correct here
														varSysRowID = ""
														If IsNumeric(varUniqueKey(intRow, intCol)) Then
															varSysRowID = IIf(varUniqueKey(intRow, intCol) = 0, "No", "Yes")
														Else
															varSysRowID = IIf(varUniqueKey(intRow, intCol) = "Y", "Yes", "No")
														End If
														RaiseEvent FillingOfGrid(TableNumber, CStr(arrGridProp(intGrid, 4)), CStr(arrFields(intCol - 1, 7)), objRow, varSysRowID)
														objRow.Cells(intCol).Value = varSysRowID
													Else
														varSysRowID = varUniqueKey(intRow, intCol)
														RaiseEvent FillingOfGrid(TableNumber, CStr(arrGridProp(intGrid, 4)), CStr(arrFields(intCol - 1, 7)), objRow, varSysRowID)
														objRow.Cells(intCol).Value = varSysRowID
													End If
												End If
											Else
												objRow.Cells(intCol).Value = ""
											End If
										Next
										objGrid.Rows.Add(objRow)
									Next
								End If
								objGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect

								If arrGridProp(intGrid, 22) = "Y" AndAlso arrGridProp(intGrid, 0) <> "Y" AndAlso Not ViewOnly Then
									objGrid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
									objGrid.DefaultCellStyle.SelectionBackColor = SystemColors.ActiveCaption
								Else
									objGrid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
									objGrid.DefaultCellStyle.SelectionBackColor = SystemColors.Control
								End If

								For Each objRow In objGrid.Rows
									objRow.DefaultCellStyle.BackColor = SystemColors.Window
								Next

								.ClearSelection()

								If intRowToBeSelected > 0 And .Rows.Count > intRowToBeSelected Then
									.Rows(intRowToBeSelected).Selected = True
									If arrGridProp(intGrid, 22) = "Y" AndAlso arrGridProp(intGrid, 0) <> "Y" AndAlso Not ViewOnly Then
										.Rows(intRowToBeSelected).DefaultCellStyle.BackColor = SystemColors.ActiveCaption
									Else
										.Rows(intRowToBeSelected).DefaultCellStyle.BackColor = SystemColors.Control
										.Rows(intRowToBeSelected).DefaultCellStyle.ForeColor = SystemColors.ControlText
									End If
									'Scroll grid to the currently selected row that has just been inserted.
									.FirstDisplayedScrollingRowIndex = intRowToBeSelected
								ElseIf .Rows.Count > 0 Then
									.Rows(0).Selected = True
									If arrGridProp(intGrid, 22) = "Y" AndAlso arrGridProp(intGrid, 0) <> "Y" AndAlso Not ViewOnly Then
										.Rows(0).DefaultCellStyle.BackColor = SystemColors.ActiveCaption
									Else
										.Rows(0).DefaultCellStyle.BackColor = SystemColors.Control
										.Rows(0).DefaultCellStyle.ForeColor = SystemColors.ControlText
									End If
									'Scroll grid to the currently selected row that has just been inserted.
									On Error Resume Next
									.FirstDisplayedScrollingRowIndex = 0
									On Error GoTo 0
								End If
							End With
						End If
					End If
				Next
			End If
		End If
	End Sub

#End Region

End Class
