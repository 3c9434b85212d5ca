' Builds a SELECT statement, a matching row-count statement and the FROM and WHERE fragments for a
' query described by a select collection and a where collection of field entries. Each entry is
' resolved through r_objQBFields to a field definition. That definition's table and column names
' are then looked up in the RefParent and RefColumn metadata through objRefCommonDB. Fields on
' grid or combo screens first pull in extra tables and join conditions through GetGridRelation and
' GetComboRelationWithWhere, and only then is the field expression formed. Select items feed the
' column list, GROUP BY and ORDER BY, while where items feed a bracketed condition string written
' as SQL or in Crystal Reports formula syntax.
Imports CommonDBLayer

Partial Public Module CommonQuery

	''' <summary>
	''' Returns the full SELECT text and sets r_strSQLCount to the count query. r_strFrom is both
	''' the starting FROM list and the final one, and r_strWhere is an extra condition on input and
	''' the combined condition on output. An empty colSelect yields "SELECT *".
	''' </summary>
	Public Function BuildSQLString(v_intDBType As Int32, _
                                 ByVal objRefCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_lngTableNumber As Long, _
                                 ByVal colSelect As Collection, ByVal colWhere As Collection, _
                                 ByVal r_objQBFields As Collection, Optional ByRef r_strSQLCount As String = "", _
                                 Optional ByRef r_strFrom As String = "", Optional ByRef r_strWhere As String = "", _
                                 Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, _
                                 Optional ByRef strSysRowID As String = "", Optional ByVal r_blnUseWhereForJoins As Boolean = True) As String

		Dim rsTemp As Arrayset = Nothing
		Dim rsTemp2 As Arrayset = Nothing

		Dim intLoop1 As Integer
		Dim intCount As Integer
		' strGrouped collects the select list, strTempWhere the join and default-table conditions,
		' and strWhere the user conditions; each list is built with trailing separators that are
		' cut off after the loops.
		Dim strGrouped As String
		Dim strFrom As String
		Dim strWhere As String
		Dim strTempWhere As String
		Dim strFldSortBy As String
		Dim strGroupBy As String
		Dim blnAddedTableToSQL As Boolean
		Dim strSQLCommand As String
		Dim strParentTable As String = ""
		Dim strField As String
		Dim strArgument As String
		Dim strSelectField As String

		Dim lngTempTableNumber As Long
		' Wildcard added to Like values: "*" for Crystal formulas, "%" for SQL.
		Dim strBookmark As String = ""
		Dim strOperator As String
		Dim strAddCommand As String
		Dim strFirstTable As String = ""

		Dim iQBField As clsQBField

		strGrouped = ""
		strFrom = UCase(r_strFrom)
		strWhere = ""
		strTempWhere = ""
		strFldSortBy = ""
		strGroupBy = ""
		blnAddedTableToSQL = False

		If v_blnCrystalReportsFormatted = True Then
			strBookmark = "*"
		Else
			strBookmark = "%"
		End If

		' Only when the caller gave no FROM list and joins go in the WHERE clause is the FROM list
		' seeded with the base table, found by v_lngTableNumber in RefParent; if the lookup fails
		' or finds no row, strFrom stays empty.
		If (r_blnUseWhereForJoins And Len(Trim(r_strFrom)) = 0) Then
			strSQLCommand = "SELECT RefParent.TableName FROM RefParent WHERE RefParent.Tab_LinkID = " & v_lngTableNumber
			If objRefCommonDB.OpenArraySet(strSQLCommand, rsTemp) = True Then
				If rsTemp.IsEmptySet() = False Then
					strFrom = UCase(WF(CC(rsTemp.DefField("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted))
				End If
			End If
		End If

		intCount = colSelect.Count
		If intCount > 0 Then

			For intLoop1 = 1 To intCount
				strField = ""
				strArgument = ""
				strSelectField = ""
				' The item's FieldID is the key into r_objQBFields; the definition supplies table,
				' column, screen type and grid or combo parents.
				iQBField = r_objQBFields(colSelect(intLoop1).FieldID)
				' Fetches the field's table name, column name and that table's default WHERE
				' clause; an item whose lookup fails or returns no row is skipped entirely.
				strSQLCommand = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause FROM RefParent, RefColumn " & "WHERE RefParent.Tab_LinkID = " & iQBField.Tab_LinkID & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & iQBField.Col_ID
				If objRefCommonDB.OpenArraySet(strSQLCommand, rsTemp) = True Then
					If rsTemp.IsEmptySet() = False Then
						' Screen type "P" reads the column straight from its own table; the other
						' types first join the tables that lie between the base table and the
						' field's table.
						If iQBField.ScreenType = "P" Then
							strParentTable = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
						Else
							lngTempTableNumber = v_lngTableNumber
							' A nonzero ParentGrid_Tab_LinkID means a nested grid: the base table
							' is linked to the parent grid using the Grid_ID from RefGrids, then
							' through the optional second parent grid, down to the field's table.
							If iQBField.ParentGrid_Tab_LinkID > 0 Then
								strSQLCommand = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND Child_Tab_LinkID = " & iQBField.ParentGrid_Tab_LinkID
								If objRefCommonDB.OpenArraySet(strSQLCommand, rsTemp2) = True Then
									If rsTemp2.IsEmptySet() = False Then
										GetGridRelation(objRefCommonDB, v_lngTableNumber, iQBField.ParentGrid_Tab_LinkID, strFrom, strTempWhere, v_intDBType, rsTemp2.DefField("Grid_ID").Value, v_blnCrystalReportsFormatted, "", 0, "")
									End If
								End If
								If iQBField.ParentGrid_Tab_LinkID2 > 0 Then
									GetGridRelation(objRefCommonDB, iQBField.ParentGrid_Tab_LinkID, iQBField.ParentGrid_Tab_LinkID2, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
									GetGridRelation(objRefCommonDB, iQBField.ParentGrid_Tab_LinkID2, iQBField.Tab_LinkID, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", iQBField.Grid_ID, strSelectField)
								Else
									GetGridRelation(objRefCommonDB, iQBField.ParentGrid_Tab_LinkID, iQBField.Tab_LinkID, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
								End If
								strParentTable = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))

							ElseIf iQBField.ScreenType = "G" Then
								GetGridRelation(objRefCommonDB, lngTempTableNumber, iQBField.Tab_LinkID, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
								strParentTable = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
							ElseIf iQBField.ScreenType = "C" Then
								' A combo's parent table is joined only if RefGrids lists it as a
								' child of the current table.
								strSQLCommand = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngTempTableNumber & " AND Child_Tab_LinkID = " & iQBField.Parent_Tab_LinkID
								If objRefCommonDB.OpenArraySet(strSQLCommand, rsTemp2) = True Then
									If rsTemp2.IsEmptySet() = False Then
										GetGridRelation(objRefCommonDB, lngTempTableNumber, iQBField.Parent_Tab_LinkID, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
									End If
								End If
								' For a combo field the select expression and any argument come
								' from GetComboRelationWithWhere. The default WHERE clause is
								' blanked and strParentTable cleared, so neither the default
								' clause nor a bare table name is added below for this item.
								GetComboRelationWithWhere(objRefCommonDB, iQBField.Parent_Tab_LinkID, iQBField.Parent_Col_ID, iQBField.Tab_LinkID, iQBField.Col_ID, strFrom, strField, strArgument, v_intDBType, strSelectField, v_blnCrystalReportsFormatted, False)
								rsTemp.DefField("DefWhereClause").Value = ""
								strParentTable = ""
							End If

						End If

						' Without a prepared expression, BuildField forms it from the upper-cased
						' table and column names plus any field and argument set by the combo
						' lookup.
						If Len(strSelectField) = 0 Then
							strSelectField = BuildField( _
                                                            UCase(WF(CC(UCase(rsTemp.DefField("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), _
                                                            WF(CC(UCase(rsTemp.DefField("Field2Display").Value)), v_intDBType, v_blnCrystalReportsFormatted), _
                                                            strField, strArgument, False)

						Else
							If Len(strSelectField) > 0 Then
								' A prepared expression is read as table.column, so the table is
								' the text before the first dot: "ORDERS.QTY" gives "ORDERS".
								strParentTable = Left(strSelectField, InStr(strSelectField, ".") - 1)
							End If
						End If

						' An aggregate wraps the expression, so "Sum" gives "Sum(T.QTY), ". It
						' also sets blnAddedTableToSQL, which later allows the GROUP BY; only
						' plain columns without an argument go into the GROUP BY list.
						If Len(Trim(colSelect(intLoop1).Aggregate)) > 0 Then
							strGrouped = strGrouped & Trim(colSelect(intLoop1).Aggregate) & "(" & strSelectField & "), "
							blnAddedTableToSQL = True
						Else
							strGrouped = strGrouped & strSelectField & ", "

							If Len(strArgument) = 0 Then
								strGroupBy = strGroupBy & strSelectField & ", "
							End If
						End If
						If Len(Trim(rsTemp.DefField("DefWhereClause").Value)) > 0 Then

							' Each table's default clause is added once, followed by " AND "; the
							' substring test stops a clause shared by several fields from
							' repeating.
							If InStr(strTempWhere, rsTemp.DefField("DefWhereClause").Value) = 0 Then

								strTempWhere = strTempWhere & rsTemp.DefField("DefWhereClause").Value & " AND "

							End If
						End If

						' The table joins the FROM list only if its name is not already in it.
						If InStr(strFrom, strParentTable) = 0 Then
							strFrom = strFrom & strParentTable
						End If

						' Only columns without a combo argument can be sorted. "A" and "D" pick
						' the direction, and any other value leaves the field unsorted.
						If Len(strArgument) = 0 Then
							If colSelect(intLoop1).Sort = "A" Then
								strFldSortBy = strFldSortBy & strSelectField & " ASC, "
							ElseIf colSelect(intLoop1).Sort = "D" Then
								strFldSortBy = strFldSortBy & strSelectField & " DESC, "
							End If
						End If
					End If
				End If
			Next intLoop1
			' The row-id expression goes last in the select list under the alias SysRowID.
			If Len(Trim(strSysRowID)) > 0 Then
				strGrouped = strGrouped & strSysRowID & " As SysRowID, "
			End If
		Else
			' With no select items the list is "*". Adding a row id gives "*, T.ID As SysRowID, ",
			' whose trailing comma is removed later because the list no longer equals "*".
			strGrouped = "*"
			If Len(Trim(strSysRowID)) > 0 Then
				strGrouped = strGrouped & ", " & strSysRowID & " As SysRowID, "
			End If
		End If
		' Where items are handled in order; each may open or close a bracket group and is joined
		' to the next by its own Operator_.
		intCount = colWhere.Count
		For intLoop1 = 1 To intCount
			strField = ""
			strArgument = ""
			strSelectField = ""
			strAddCommand = ""

			iQBField = r_objQBFields(colWhere(intLoop1).FieldID)

			strSQLCommand = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause, RefColumn.InclTime FROM RefParent, RefColumn " & "WHERE RefParent.Tab_LinkID = " & iQBField.Tab_LinkID & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & iQBField.Col_ID

			If objRefCommonDB.OpenArraySet(strSQLCommand, rsTemp) Then
				If rsTemp.IsEmptySet() = False Then
					' The first table name seen here becomes the last-resort FROM when nothing
					' else supplied one.
					If rsTemp.AbsolutePosition = 0 Then
						strFirstTable = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
					End If
					If iQBField.ScreenType = "P" Then
						strParentTable = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
					Else
						lngTempTableNumber = v_lngTableNumber

						If iQBField.ParentGrid_Tab_LinkID > 0 Then
							strSQLCommand = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND Child_Tab_LinkID = " & iQBField.ParentGrid_Tab_LinkID
							If (objRefCommonDB.OpenArraySet(strSQLCommand, rsTemp2)) Then
								If (rsTemp2.IsEmptySet() = False) Then
									GetGridRelation(objRefCommonDB, v_lngTableNumber, iQBField.ParentGrid_Tab_LinkID, strFrom, strTempWhere, v_intDBType, rsTemp2.DefField("Grid_ID").Value, v_blnCrystalReportsFormatted, "", 0, "")
								End If
							End If

							If (iQBField.ParentGrid_Tab_LinkID2 > 0) Then
								GetGridRelation(objRefCommonDB, iQBField.ParentGrid_Tab_LinkID, iQBField.ParentGrid_Tab_LinkID2, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
								GetGridRelation(objRefCommonDB, iQBField.ParentGrid_Tab_LinkID2, iQBField.Tab_LinkID, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", iQBField.Grid_ID, strSelectField)

							Else
								GetGridRelation(objRefCommonDB, iQBField.ParentGrid_Tab_LinkID, iQBField.Tab_LinkID, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
							End If
							strParentTable = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
							lngTempTableNumber = iQBField.ParentGrid_Tab_LinkID
						ElseIf iQBField.ScreenType = "G" Then
							' When joins go in the WHERE clause, GetGridRelation gets empty FROM
							' and WHERE arguments and returns the link condition in strAddCommand,
							' which is written in front of this item's condition. Otherwise the
							' join goes into strFrom and strTempWhere, as it does for select
							' items.
							If (r_blnUseWhereForJoins) Then
								GetGridRelation(objRefCommonDB, lngTempTableNumber, iQBField.Tab_LinkID, "", "", v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, strAddCommand, 0, "")
							Else
								GetGridRelation(objRefCommonDB, lngTempTableNumber, iQBField.Tab_LinkID, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
								strParentTable = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
							End If
						ElseIf iQBField.ScreenType = "C" Then
							strSQLCommand = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngTempTableNumber & " AND Child_Tab_LinkID = " & iQBField.Parent_Tab_LinkID

							If (objRefCommonDB.OpenArraySet(strSQLCommand, rsTemp2)) Then
								If (rsTemp2.IsEmptySet() = False) Then
									If (r_blnUseWhereForJoins) Then
										GetGridRelation(objRefCommonDB, lngTempTableNumber, iQBField.Parent_Tab_LinkID, "", "", v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, strAddCommand, 0, "")
									Else
										GetGridRelation(objRefCommonDB, lngTempTableNumber, iQBField.Parent_Tab_LinkID, strFrom, strTempWhere, v_intDBType, iQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
									End If
								End If
							End If
							strSelectField = ""
							GetComboRelationWithWhere(objRefCommonDB, iQBField.Parent_Tab_LinkID, iQBField.Parent_Col_ID, iQBField.Tab_LinkID, iQBField.Col_ID, strFrom, strField, strArgument, v_intDBType, strSelectField, v_blnCrystalReportsFormatted, r_blnUseWhereForJoins)
							rsTemp.DefField("DefWhereClause").Value = ""
							strParentTable = ""
						End If

					End If

					' In WHERE-join mode the FROM list stays as given or seeded, so tables reached
					' here are not appended.
					If (Not r_blnUseWhereForJoins AndAlso InStr(strFrom, strParentTable) = 0) Then
						strFrom = strFrom & strParentTable
					End If
					If colWhere(intLoop1).BeginGroup Then
						strWhere = strWhere & "("
					End If

					' Builds the expression as for select items, except that BuildField gets the
					' Crystal flag; a prepared combo expression is wrapped in braces for Crystal
					' formulas.
					If Len(strSelectField) = 0 Then
						strSelectField = BuildField( _
                                                UCase(WF(CC(UCase(rsTemp.DefField("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), _
                                                WF(CC(UCase(rsTemp.DefField("Field2Display").Value)), v_intDBType, v_blnCrystalReportsFormatted), _
                                                strField, strArgument, v_blnCrystalReportsFormatted)
					Else
						If (Not r_blnUseWhereForJoins) Then
							If (Len(strSelectField) > 0) Then
								strParentTable = Left(strSelectField, InStr(strSelectField, ".") - 1)
							End If
						End If
						If v_blnCrystalReportsFormatted = True Then
							strSelectField = "{" & strSelectField & "}"
						End If
					End If
					' The SQL-style branch runs for plain SQL. It also runs for Crystal when the
					' operation is not a null, empty or Not Like test and the field is either not
					' a date or is compared by year, month or day. The explicit "Like" test is
					' needed because "Like" is a substring of the operation list, so InStr alone
					' would send it to the Crystal branch.
					If (v_blnCrystalReportsFormatted = False Or ((InStr("Not Like|Is Null|Is Not Null|Is Empty", Trim(colWhere(intLoop1).Operation)) = 0 Or Trim(colWhere(intLoop1).Operation) = "Like") _
                     And (colWhere(intLoop1).FieldType <> "D" Or (InStr("Y|M|D", colWhere(intLoop1).DateType) > 0 And Len(Trim(colWhere(intLoop1).DateType)) > 0)))) _
                        Then

						' The length check matters because InStr with an empty search string
						' returns 1, so a blank DateType would otherwise count as a match.
						If (colWhere(intLoop1).FieldType = "D" And InStr("Y|M|D", colWhere(intLoop1).DateType) > 0 And Len(Trim(colWhere(intLoop1).DateType)) > 0) Then

							Select Case colWhere(intLoop1).DateType
								Case "Y"
									strWhere = strWhere & strAddCommand & "Year(" & strSelectField & ")"
								Case "M"
									strWhere = strWhere & strAddCommand & "Month(" & strSelectField & ")"
								Case "D"
									strWhere = strWhere & strAddCommand & "Day(" & strSelectField & ")"
							End Select
							' The value is cut to a whole number: DateType "D", operation "=" and
							' value "15.6" give "Day(T.F) = 15". Every branch closes with ")" when
							' strAddCommand is not blank, pairing with the prefix written before
							' the condition.
							strWhere = strWhere & " " & Trim(colWhere(intLoop1).Operation) & " " & Fix(Val(colWhere(intLoop1).Value)) & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
						ElseIf (colWhere(intLoop1).FieldType = "D" And rsTemp.DefField("InclTime").Value = "Y") _
                        And Trim(colWhere(intLoop1).Operation) = "=" Then
							If (v_intDBType = 0) Then
								strWhere = strWhere & strAddCommand & "DateDiff('d'," & strSelectField & ", " & SQLFieldType(v_intDBType, colWhere(intLoop1).Value, colWhere(intLoop1).FieldType, colWhere(intLoop1).CheckType, colWhere(intLoop1).CurrDatePlus) & ")" & " = 0" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
							ElseIf (v_intDBType = 1) Then
								strWhere = strWhere & strAddCommand & "TRUNC(" & strSelectField & ") = " & SQLFieldType(v_intDBType, colWhere(intLoop1).Value, colWhere(intLoop1).FieldType, colWhere(intLoop1).CheckType, colWhere(intLoop1).CurrDatePlus) & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
							Else
								strWhere = strWhere & strAddCommand & "DateDiff(dd," & strSelectField & "," & SQLFieldType(v_intDBType, colWhere(intLoop1).Value, colWhere(intLoop1).FieldType, colWhere(intLoop1).CheckType, colWhere(intLoop1).CurrDatePlus) & ")" & " = 0" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
							End If

						Else
							strWhere = strWhere & strAddCommand & strSelectField & " " & Trim(colWhere(intLoop1).Operation) & " "

							' Like values are quoted with the wildcard after them, and for field
							' type "M" before them too, so value "abc" with "%" gives "'%abc%'".
							' For type 2 each underscore is bracketed so it matches only itself.
							If Trim(colWhere(intLoop1).Operation) = "Like" Or Trim(colWhere(intLoop1).Operation) = "Not Like" Then
								strOperator = colWhere(intLoop1).Value
								If (v_intDBType = 2) Then strOperator = Replace(strOperator, "_", "[_]")
								strWhere = strWhere & "'" & IIf(colWhere(intLoop1).FieldType = "M", strBookmark, "") & ApConv(strOperator) & strBookmark & "' " & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
							Else
								' Is Null and Is Not Null take no value; other operations get the
								' value formatted by SQLFieldType.
								If (Trim(colWhere(intLoop1).Operation) <> "Is Null" And Trim(colWhere(intLoop1).Operation) <> "Is Not Null") Then
									strWhere = strWhere & " " & SQLFieldType(v_intDBType, colWhere(intLoop1).Value, colWhere(intLoop1).FieldType, colWhere(intLoop1).CheckType, colWhere(intLoop1).CurrDatePlus) & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
								End If
							End If

						End If

					Else
						Dim strOp As String
						' In the Crystal branch, date nulls are tested against Date(0,0,0) and
						' other comparisons are written as Date(year, month, day).
						If (colWhere(intLoop1).FieldType = "D" And InStr("Not Like|Is Empty", Trim(colWhere(intLoop1).Operation)) = 0 And Trim(colWhere(intLoop1).Operation) <> "Like") Then
							strOp = Trim(colWhere(intLoop1).Operation)

							Select Case strOp

								Case "Is Null"
									strWhere = strWhere & strAddCommand & "Date(" & strSelectField & ")=Date(0,0,0)" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
								Case "Is Not Null"
									strWhere = strWhere & strAddCommand & "Date(" & strSelectField & ")<>Date(0,0,0)" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
								Case Else
									Dim varDateValue As Object = colWhere(intLoop1).Value
									' With CurrDatePlus the stored value is a day offset from now,
									' so 3 compares against the date three days ahead.
									If colWhere(intLoop1).CurrDatePlus Then varDateValue = DateAdd("d", colWhere(intLoop1).Value, Now())
									strWhere = strWhere & strAddCommand & strSelectField & " " & Trim(colWhere(intLoop1).Operation)
									strWhere = strWhere & " Date(" & Year(varDateValue) & ", " & Month(varDateValue) & ", " & DateAndTime.Day(varDateValue) & ")" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")

							End Select

						Else
							' The remaining Crystal tests use formula functions. Not Like wraps a
							' Like test in Not and passes the wildcarded value through
							' SQLFieldType.
							strOp = Trim(colWhere(intLoop1).Operation)

							Select Case strOp

								Case "Not Like"
									strWhere = strWhere & strAddCommand & "Not (" & strSelectField & " Like " & SQLFieldType(v_intDBType, IIf(colWhere(intLoop1).FieldType = "M", strBookmark, "") & colWhere(intLoop1).Value & strBookmark, colWhere(intLoop1).FieldType, colWhere(intLoop1).CheckType, colWhere(intLoop1).CurrDatePlus) & ")" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
								Case "Is Null"
									strWhere = strWhere & strAddCommand & "IsNull(" & strSelectField & ")" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
								Case "Is Not Null"
									strWhere = strWhere & strAddCommand & "Not IsNull(" & strSelectField & ")" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")
								Case "Is Empty"
									strWhere = strWhere & strAddCommand & "Len(Trim(" & strSelectField & "))=0" & IIf(Len(Trim(strAddCommand)) > 0, ")", "")

							End Select

						End If

					End If

					If colWhere(intLoop1).EndGroup Then
						strWhere = strWhere & ")"
					End If

					' No connector follows the last item, so the condition never ends with a
					' dangling AND or OR.
					If (intLoop1 < intCount) Then
						strWhere = strWhere & " " & colWhere(intLoop1).Operator_ & " "
					End If
				End If
			End If
		Next intLoop1
		' If FROM is still empty it falls back to the last parent table found, then to the first
		' where table.
		If Len(Trim(strFrom)) = 0 Then
			strFrom = strParentTable
		End If
		If Len(Trim(strFrom)) = 0 Then
			strFrom = strFirstTable
		End If
		' The user conditions are bracketed so their OR connectors cannot bind with the join and
		' caller conditions ANDed around them.
		If Len(strWhere) > 0 Then
			strWhere = "(" & strWhere & ")"
		End If
		' A trailing ", " is cut, so "T.A, T.B, " becomes "T.A, T.B"; further down, the join list
		' loses its final five-character " AND ".
		If Len(strGrouped) > 0 And strGrouped <> "*" Then
			strGrouped = Left(strGrouped, Len(strGrouped) - 2)
		End If
		If Len(strFldSortBy) > 0 Then
			strFldSortBy = Left(strFldSortBy, Len(strFldSortBy) - 2)
		End If
		If Len(strGroupBy) > 0 Then
			strGroupBy = Left(strGroupBy, Len(strGroupBy) - 2)
		End If

		If Len(strTempWhere) > 0 Then
			strTempWhere = Left(strTempWhere, Len(strTempWhere) - 5)
		End If

		' Conditions are added in a fixed order: join and default clauses, then user conditions,
		' then the caller's r_strWhere. The first one gets WHERE and the rest get AND, and the
		' count query gets the same FROM and WHERE.
		strSQLCommand = "SELECT " & strGrouped & " FROM " & strFrom
		r_strSQLCount = "SELECT Count(*) FROM " & strFrom
		If Len(strTempWhere) > 0 Then
			strSQLCommand = strSQLCommand & " WHERE " & strTempWhere
			r_strSQLCount = r_strSQLCount & " WHERE " & strTempWhere
		End If
		If Len(strWhere) > 0 Then
			If Len(strTempWhere) = 0 Then
				strSQLCommand = strSQLCommand & " WHERE "
				r_strSQLCount = r_strSQLCount & " WHERE "
			Else
				strSQLCommand = strSQLCommand & " AND "
				r_strSQLCount = r_strSQLCount & " AND "
			End If
			strSQLCommand = strSQLCommand & strWhere
			r_strSQLCount = r_strSQLCount & strWhere
		End If
		If Len(r_strWhere) > 0 Then
			If Len(strTempWhere) = 0 And Len(strWhere) = 0 Then
				strSQLCommand = strSQLCommand & " WHERE "
				r_strSQLCount = r_strSQLCount & " WHERE "
			Else
				strSQLCommand = strSQLCommand & " AND "
				r_strSQLCount = r_strSQLCount & " AND "
			End If
			strSQLCommand = strSQLCommand & r_strWhere
			r_strSQLCount = r_strSQLCount & r_strWhere
		End If
		' Grouping applies only when an aggregate was selected, and the count query then counts
		' groups. Its text after the 21-character "SELECT Count(*) FROM " prefix is wrapped,
		' giving "SELECT Count(*) FROM (SELECT Count(*) AS GroupRows FROM T WHERE x GROUP BY T.A)
		' GroupCount".
		If Len(strGroupBy) > 0 And blnAddedTableToSQL Then
			strSQLCommand = strSQLCommand & " GROUP BY " & strGroupBy
			r_strSQLCount = "SELECT Count(*) FROM (SELECT Count(*) AS GroupRows FROM " & Mid(r_strSQLCount, Len("SELECT Count(*) FROM ") + 1) & " GROUP BY " & strGroupBy & ") GroupCount"
		End If
		If Len(strFldSortBy) > 0 Then
			strSQLCommand = strSQLCommand & " ORDER BY " & strFldSortBy
		End If
		' Hands back the final FROM list and the user conditions plus join conditions; the
		' caller's incoming r_strWhere is not part of the returned condition.
		r_strFrom = strFrom
		r_strWhere = strWhere & IIf(Len(strTempWhere) > 0, " AND " & strTempWhere, "")
		BuildSQLString = strSQLCommand

	End Function

End Module
