' Loads one record into the form's field controls and reads the grid definitions for the current
' table into the grid arrays. Scatter runs a query for one system row ID and walks the returned
' columns in step with the rows of arrFieldProp, so row N of that table must describe select
' column N. Column 44 of each row holds the bound control, and the type code in column 1 picks how
' the value is assigned. SetupUDFGrids reads RefGrids rows for Me.TableNumber and appends one
' arrGridProp row per grid, while it rebuilds arrMasterGrids from scratch.
Imports System.Windows.Forms
Imports CommonDBLayer
Imports VALROTIA_Controls
Imports VALROTIA_Lookup

Partial Public Class clsReference
	
	''' <summary>
	''' Returns False, with strActivity left at "NOACT", when the query fails or returns no rows;
	''' otherwise it fills the controls and returns True.
	''' </summary>
	Private Function Scatter(ByVal v_objSysRowID As Object, Optional ByVal bolRewriteUDFGrid As Boolean = True) As Boolean
		Dim rstScatter As CommonDBLayer.Arrayset = Nothing
		Dim strSQL As String
		Dim strType As String
		Dim datTemp As Date
		
		Scatter = True
		' The key value is formatted by SQLSysRowIDType for the current database type, so it is
		' quoted or left bare as that type needs.
		strSQL = "SELECT " & strScatterCols & " FROM " & strScatterTables & " WHERE " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " & CommonRef.SQLSysRowIDType(intDBType, v_objSysRowID, strSysRowIDType, "")
		' The default filter and the join condition are each added with AND only when they are not
		' blank.
		If Len(Trim(strDefWhereClause)) > 0 Then
			strSQL = strSQL & " AND " & strDefWhereClause
		End If
		If Len(Trim(strScatterJoin)) > 0 Then
			strSQL = strSQL & " AND " & strScatterJoin
		End If
		If objSWCommonDB.OpenArraySet(strSQL, rstScatter) = False Then
			Scatter = False
			strActivity = "NOACT"
		Else
			If rstScatter.IsEmptySet = True Then
				Scatter = False
				strActivity = "NOACT"
			Else
				' strActivity stays "LOAD" while the controls are filled and through the ValidCol
				' call, and is then set back to "NOACT".
				strActivity = "LOAD"
				Dim intRecCount As Integer
				' Recordset fields are read one-based while arrFieldProp rows are zero-based, so
				' row 0 takes Fields.Item(1), row 1 takes Fields.Item(2), and so on.
				For intRecCount = 0 To rstScatter.Fields.Count - 1 Step 1
					Dim intFldCount As Integer = intRecCount
					strType = arrFieldProp(intFldCount, 1)
					' Rows with no control in column 44 are skipped, but the column index still
					' advances.
					If Not IsNothing(arrFieldProp(intFldCount, 44)) Then
						Select Case strType
							Case "M"
								' Each value passes through CheckDecrypt, using the setting in
								' column 12 of the same row.
								arrFieldProp(intFldCount, 44).Text = CommonRef.CheckDecrypt(arrFieldProp(intFldCount, 12), Utility.CC(rstScatter.Fields.Item(intRecCount + 1).Value), Nothing, "")
							Case "C"
								' When column 9 is "Y", the value goes into a ctlLookup through
								' Value(False) instead of the Text property.
								If arrFieldProp(intFldCount, 9) <> "Y" Then
									arrFieldProp(intFldCount, 44).Text = CommonRef.CheckDecrypt(arrFieldProp(intFldCount, 12), Utility.CC(rstScatter.Fields.Item(intRecCount + 1).Value), Nothing, "")
								Else
									With CType(arrFieldProp(intFldCount, 44), ctlLookup)
										If IsNothing(rstScatter.Fields.Item(intRecCount + 1).Value) = False Then
											.Value(False) = CommonRef.CheckDecrypt(arrFieldProp(intFldCount, 12), rstScatter.Fields.Item(intRecCount + 1).Value, Nothing, "")
										Else
											.Value(False) = ""
										End If
									End With
								End If
								
							Case "D"
								If IsNothing(rstScatter.Fields.Item(intRecCount + 1).Value) = False Then
									arrFieldProp(intFldCount, 44).Value = rstScatter.Fields.Item(intRecCount + 1).Value
								Else
									' datTemp is never assigned, so a null date sets the control
									' to the default Date value.
									arrFieldProp(intFldCount, 44).Value = datTemp
								End If
							Case "N", "S", "A"
								If arrFieldProp(intFldCount, 9) <> "Y" Then
									CType(arrFieldProp(intFldCount, 44), ctlDoubleBox).Value = CommonRef.CheckDecrypt(arrFieldProp(intFldCount, 12), Utility.NC(rstScatter.Fields.Item(intRecCount + 1).Value), Nothing, "")
								Else
									With CType(arrFieldProp(intFldCount, 44), ctlLookup)
										If IsNothing(rstScatter.Fields.Item(intRecCount + 1).Value) = False Then
											.Value(False) = CommonRef.CheckDecrypt(arrFieldProp(intFldCount, 12), rstScatter.Fields.Item(intRecCount + 1).Value, Nothing, "")
										Else
											' A null value clears a numeric lookup to 0, where a
											' "C" lookup is cleared to "".
											.Value(False) = 0
										End If
									End With
								End If
							Case "B"
								With CType(arrFieldProp(intFldCount, 44), CheckBox)
									' The box starts unchecked, so an empty string value leaves it
									' unchecked. When column 28 is "Y", any nonzero number checks
									' it (for example 2). Otherwise only the exact text "Y" checks
									' it, so "N" or "y" leaves it clear.
									.Checked = False
									If arrFieldProp(intFldCount, 28) = "Y" Then
										.Checked = IIf(Utility.NC(rstScatter.Fields.Item(intRecCount + 1).Value) = 0, False, True)
									Else
										If Len(Utility.CC(rstScatter.Fields.Item(intRecCount + 1).Value)) > 0 Then
											.Checked = IIf(Utility.CC(rstScatter.Fields.Item(intRecCount + 1).Value) = "Y", True, False)
										End If
									End If
								End With
						End Select
					End If
				Next intRecCount
				' This runs once, after every control has been filled.
				Call ValidCol("", 3, False, 0, Nothing, False)
				strActivity = "NOACT"
			End If
		End If
		
	End Function
	
	Private Sub SetupUDFGrids(ByRef lngMaxHeight As Long, ByRef lngMaxWidth As Long)
		Dim rstGrids As Object = Nothing
		Dim rstBuildSQL As Object = Nothing
		Dim strSQL, strParentObjectName, strParentTableName, strName As String
		Dim intCount, NumGrids As Integer
		Dim strWhereClause, strChildTable, strParentTableLinkID, strChildTableLinkID As String
		Dim intCount2 As Integer
		Dim strFilterClause As String
		
		strFilterClause = ""
		
		strName = ""
		' The array is cleared first, so it stays Nothing when the query fails or returns no rows.
		arrMasterGrids = Nothing
		strSQL = "SELECT RefGrids.Grid_ID, RefGrids.Grid_Name, RefGrids.Child_Tab_LinkID, RefGrids.GridTop, RefGrids.GridLeft," & " RefGrids.GridHeight, RefGrids.GridWidth, RefGrids.GridTab, RefGrids.GridViewOnly, RefParent.Tablename," & " RefParent.Tab_LinkID, RefGrids.DefWhereClause, RefGrids.Container_Col_ID, RefGrids.Container_Tab, RefColumn.CType," & " RefGrids.GridHideAdd, RefGrids.GridHideReplicate, RefGrids.GridHideDelete, RefGrids.GridHidePrint, RefGrids.UDFGrid," & " RefGrids.ResizeField, RefGrids.DistanceFromBottom, RefColumn.UDFTABS, RefColumn.UDFTABSPERROW, RefGrids.GridEdit" & " FROM (RefGrids INNER JOIN RefParent ON RefGrids.CHILD_TAB_LINKID = RefParent.TAB_LINKID)" & " LEFT JOIN REFCOLUMN ON (RefGrids.CONTAINER_COL_ID = REFCOLUMN.COL_ID) AND (RefGrids.TAB_LINKID = REFCOLUMN.TAB_LINKID)" & " WHERE RefGrids.Tab_LinkID = " & Me.TableNumber & " "
		' Only grids whose Flags are null, empty or equal to CustomHiddenFlags are loaded. Single
		' quotes in the flags are doubled so the literal stays intact.
		strSQL = strSQL & "AND (RefGrids.Flags Is Null OR RefGrids.Flags = '' OR RefGrids.Flags = '" & Replace(CStr(Me.CustomHiddenFlags), "'", "''") & "')"
		strSQL = strSQL & "ORDER BY RefGrids.GridTab"
		If objRefCommonDB.OpenSQL(strSQL, rstGrids, Nothing, False) Then
			If Not IsNothing(rstGrids) Then
				' UBound gives the last row index, so arrMasterGrids gets NumGrids+1 rows of 16
				' columns.
				NumGrids = UBound(rstGrids, 1)
				ReDim arrMasterGrids(NumGrids, 15)
				For intCount = 0 To NumGrids
					'add a row into the arrGridProp array based
					'on the # of grids that there are
					arrGridProp = Utility.AddRow(arrGridProp, 22)
					intCount2 = UBound(arrGridProp, 1)
					
					' The flag columns are reduced to "Y" or "N": anything other than exactly "Y"
					' becomes "N".
					arrGridProp(intCount2, 0) = IIf(Utility.CC(rstGrids(intCount, 8)) = "Y", "Y", "N")
					' GridTab is stored zero-based here (tab 1 becomes 0), while column 11 of
					' arrMasterGrids keeps the raw value.
					arrGridProp(intCount2, 1) = rstGrids(intCount, 7) - 1
					arrGridProp(intCount2, 2) = rstGrids(intCount, 3)
					arrGridProp(intCount2, 3) = Utility.Twips2Pixel(rstGrids(intCount, 4))
					arrGridProp(intCount2, 4) = UCase(rstGrids(intCount, 1))
					arrGridProp(intCount2, 5) = IIf(Utility.CC(rstGrids(intCount, 15)) = "Y", "Y", "N")
					arrGridProp(intCount2, 6) = IIf(Utility.CC(rstGrids(intCount, 16)) = "Y", "Y", "N")
					arrGridProp(intCount2, 7) = IIf(Utility.CC(rstGrids(intCount, 17)) = "Y", "Y", "N")
					arrGridProp(intCount2, 8) = IIf(Utility.CC(rstGrids(intCount, 18)) = "Y", "Y", "N")
					arrGridProp(intCount2, 9) = IIf(Utility.CC(rstGrids(intCount, 19)) = "Y", "Y", "N")
					arrGridProp(intCount2, 10) = IIf(Utility.CC(rstGrids(intCount, 20)) = "Y", "Y", "N")
					arrGridProp(intCount2, 11) = Utility.Twips2Pixel(rstGrids(intCount, 21))
					arrGridProp(intCount2, 12) = "Y"
					arrGridProp(intCount2, 19) = Utility.CC(rstGrids(intCount, 14))
					arrGridProp(intCount2, 20) = Utility.NC(rstGrids(intCount, 22))
					arrGridProp(intCount2, 21) = Utility.NC(rstGrids(intCount, 23))
					arrGridProp(intCount2, 22) = IIf(Utility.CC(rstGrids(intCount, 24)) = "Y", "Y", "N")
					
					strChildTable = ""
					strChildTableLinkID = ""
					' The grid's default WHERE text is stored with a trailing " AND " so it can be
					' put in front of further conditions. The bare text is kept in column 10.
					If Len(Utility.CC(rstGrids(intCount, 11))) > 0 Then
						strChildTableLinkID = Utility.CC(rstGrids(intCount, 11)) & " AND "
					End If
					strWhereClause = ""
					strParentTableName = rstGrids(intCount, 9)
					strParentObjectName = rstGrids(intCount, 9)
					
					arrMasterGrids(intCount, 1) = strParentTableName
					arrMasterGrids(intCount, 2) = strParentObjectName
					arrMasterGrids(intCount, 3) = strChildTableLinkID
					arrMasterGrids(intCount, 10) = Utility.CC(rstGrids(intCount, 11))
					arrMasterGrids(intCount, 4) = strWhereClause
					arrMasterGrids(intCount, 5) = strChildTable
					arrMasterGrids(intCount, 6) = strParentTableLinkID
					arrMasterGrids(intCount, 7) = strFilterClause
					arrMasterGrids(intCount, 8) = strName
					' Column 0 holds the child link ID, and column 15 holds Grid_ID.
					arrMasterGrids(intCount, 0) = rstGrids(intCount, 2)
					arrMasterGrids(intCount, 9) = rstBuildSQL
					arrMasterGrids(intCount, 11) = rstGrids(intCount, 7)
					arrMasterGrids(intCount, 12) = rstGrids(intCount, 13)
					arrMasterGrids(intCount, 13) = False
					arrMasterGrids(intCount, 14) = rstGrids(intCount, 19)
					arrMasterGrids(intCount, 15) = rstGrids(intCount, 0)
				Next intCount
			End If
		End If
		
	End Sub
	
End Class
