' Builds a SELECT statement and a matching row-count statement from query-builder selections. For
' each selected field and each filter row, the code looks up the field's table, display column and
' default where clause in RefParent/RefColumn. Depending on ScreenType, it then passes the running
' FROM list and join text to GetGridRelation, GetComboRelation or GetComboRelationWithWhere.
' Selected fields feed the SELECT, GROUP BY and ORDER BY lists, and filter rows become a bracketed
' WHERE expression. Trailing separators are then trimmed, the clauses assembled, and the final
' FROM and combined WHERE are returned through the ByRef arguments.
Imports System.Data.SqlClient
Imports CommonDBLayer
Imports System.Text.RegularExpressions
Imports ScreenWizard

Partial Module CommonQuery

	''' <summary>
	''' colSelect and colWhere items are read by FieldID into arsQBFields. r_strFrom seeds the FROM
	''' list, and r_strWhere is an extra condition appended to both statements. On return, r_strFrom
	''' and r_strWhere are overwritten with the built FROM list and the built WHERE text.
	''' </summary>
	Public Function BuildSQLString2(ByVal v_intDBType As Integer, ByVal objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal colSelect As Collection, ByVal colWhere As Collection, ByVal arsQBFields As Arrayset, Optional ByRef r_strSQLCount As String = "", Optional ByRef r_strFrom As String = "", Optional ByRef r_strWhere As String = "", Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, Optional ByRef strSysRowID As String = "") As String

		Dim arsDD As New Arrayset
		Dim arsGrids As New Arrayset
		Dim lngScreenTbl As Long
		Dim strEndSign As String
		Dim strSQLSelect As String
		Dim strGroupBy As String
		Dim strOrderBy As String
		Dim i As Integer
		Dim intFieldCnt As Integer
		Dim strDateType As String
		Dim strParent As String
		Dim strField As String
		Dim strWhereField As String
		Dim strSQLGrid As String
		Dim strTable As String
		Dim strFrom As String
		Dim strWhere As String
		Dim strSQL As String
		Dim strAggregate As String
		Dim strParentTable As String = ""
		Dim strDatePartValue As String

		strEndSign = ""
		strSQLSelect = ""
		' Upper-casing the caller's FROM text matches the upper-cased table names that later InStr
		' presence checks search for.
		strFrom = UCase(r_strFrom)
		strWhere = ""
		strSQLGrid = ""
		strOrderBy = ""
		strGroupBy = ""

		Dim blnUseAggregateOption As Boolean = False

		' Sets the wildcard appended to Like values: type 0 gives "*", type 2 gives "%", and any
		' other type gives none. For example, value Smi with type 2 becomes 'Smi%'.
		Select Case v_intDBType
			Case 0
				strEndSign = "*"
			Case 2
				strEndSign = "%"
		End Select

		' With no selected fields the statement selects every column through "*", and no GROUP BY
		' or ORDER BY text is produced.
		intFieldCnt = colSelect.Count
		If intFieldCnt > 0 Then
			For i = 1 To intFieldCnt
				strParent = ""
				strTable = ""
				strWhereField = ""

				' Moves arsQBFields to this field's record, so every DefField read below describes
				' the current field.
				arsQBFields.AbsolutePosition = colSelect.Item(i).FieldID
				strSQL = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause FROM RefParent, RefColumn" _
					& " WHERE RefParent.Tab_LinkID = " & arsQBFields.DefField("Tab_LinkID").Value(0) _
					& " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
					& "RefColumn.Col_ID = " & arsQBFields.DefField("Col_ID").Value(0)

				' If the lookup fails or returns no row, the field is skipped and adds nothing to
				' SELECT, GROUP BY, ORDER BY or FROM.
				If objRefCommonDB.OpenArraySet(strSQL, arsDD) Then
					If Not arsDD.IsEmptySet Then
						' Fields of type "P" need no join; only their table is recorded for FROM.
						If arsQBFields.DefField("ScreenType").Value(0) = "P" Then
							strParentTable = UCase(WF(CC(arsDD.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
						Else
							lngScreenTbl = v_lngTableNumber
							' The field lives in a grid nested under another grid. The main table
							' is joined to that parent grid only when RefGrids links them, and the
							' parent grid is always joined to the field's table. lngScreenTbl then
							' becomes the parent grid, so the G and C joins below start from it.
							If arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0) > 0 Then
								strSQL = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
									"Child_Tab_LinkID = " & arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0)
								If objRefCommonDB.OpenArraySet(strSQL, arsGrids) Then
									If Not arsGrids.IsEmptySet Then
										GetGridRelation(objRefCommonDB, v_lngTableNumber, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0), strFrom, strSQLGrid, v_intDBType, v_blnCrystalReportsFormatted)
									End If
								End If

								GetGridRelation(objRefCommonDB, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0), _
									arsQBFields.DefField("Tab_LinkID").Value(0), strFrom, strSQLGrid, v_intDBType, v_blnCrystalReportsFormatted)

								strParentTable = UCase(WF(CC(arsDD.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
								lngScreenTbl = arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0)
							End If
							'Parentgrid check
							If arsQBFields.DefField("ScreenType").Value(0) = "G" Then
								' A grid field is joined from the current screen table, which is
								' either the main table or the parent grid.
								GetGridRelation(objRefCommonDB, lngScreenTbl, arsQBFields.DefField("Tab_LinkID").Value(0), strFrom, strSQLGrid, v_intDBType, v_blnCrystalReportsFormatted)
								strParentTable = UCase(WF(CC(arsDD.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
							ElseIf arsQBFields.DefField("ScreenType").Value(0) = "C" Then
								' For a combo field, its parent table is first joined to the
								' screen table when RefGrids holds that link.
								strSQL = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngScreenTbl & " AND " & _
								"Child_Tab_LinkID = " & arsQBFields.DefField("Parent_Tab_LinkID").Value(0)
								If objRefCommonDB.OpenArraySet(strSQL, arsGrids) Then
									If Not arsGrids.IsEmptySet Then
										GetGridRelation(objRefCommonDB, lngScreenTbl, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), strFrom, strSQLGrid, v_intDBType, v_blnCrystalReportsFormatted)
									End If
								End If
								'combo check
								If Len(Trim(arsDD.DefField("DefWhereClause").Value(0))) > 0 Then
									' With a default where clause, the combo join goes through the
									' routine that fills strParent, strTable and strWhereField.
									GetComboRelationWithWhere(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), arsQBFields.DefField("Parent_Col_ID").Value(0), arsQBFields.DefField("Tab_LinkID").Value(0), arsQBFields.DefField("Col_ID").Value(0), strFrom, strParent, strTable, v_intDBType, strWhereField, v_blnCrystalReportsFormatted)
									' Clearing the default clause stops the later step from
									' appending it to the join text a second time.
									arsDD.DefField("DefWhereClause").Value(0) = ""
									' An empty strParentTable makes InStr return 1 at the FROM
									' check, so nothing is appended to FROM for this field.
									strParentTable = ""
								Else
									GetComboRelation(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), arsQBFields.DefField("Parent_Col_ID").Value(0), arsQBFields.DefField("Tab_LinkID").Value(0), arsQBFields.DefField("Col_ID").Value(0), strFrom, strSQLGrid, v_intDBType, strWhereField, v_blnCrystalReportsFormatted)
									strParentTable = UCase(WF(CC(arsDD.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
								End If
							End If
						End If
						'Setup default value field checks
						If Len(strWhereField) = 0 Then
							' Without a where field, the column reference is built from the
							' upper-cased table and column, with the Crystal flag forced off for
							' the select list.
							strField = BuildField(UCase(WF(CC(UCase(arsDD.DefField("PARENTTABLE").Value(0))), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(arsDD.DefField("Field2Display").Value(0))), v_intDBType, v_blnCrystalReportsFormatted), strParent, strTable, False)
						Else
							strField = strWhereField
							If Len(strWhereField) > 0 Then
								' The table is the text before the first dot of the where field;
								' for example, CUST.NAME gives CUST.
								strParentTable = Left(strWhereField, InStr(strWhereField, ".") - 1)
							End If
						End If

						' An aggregate wraps the field, so Sum and ORDERS.AMT add
						' "Sum(ORDERS.AMT), ". The flag set here is what later allows GROUP BY to
						' be emitted.
						If Len(Trim(colSelect.Item(i).Aggregate)) > 0 Then
							strSQLSelect = strSQLSelect & Trim(colSelect.Item(i).Aggregate) & "(" & strField & "), "
							blnUseAggregateOption = True
						Else
							strSQLSelect = strSQLSelect & strField & ", "
							' Only plain fields with no strTable from the combo-with-where path
							' are grouped.
							If Len(strTable) = 0 Then strGroupBy = strGroupBy & strField & ", "
						End If

						' Each distinct default clause is added to the join text once, followed by
						' " AND ". The final trim removes that trailing five-character separator.
						If Len(Trim(arsDD.DefField("DefWhereClause").Value(0))) > 0 Then
							If InStr(strSQLGrid, arsDD.DefField("DefWhereClause").Value(0)) = 0 Then
								strSQLGrid = strSQLGrid & arsDD.DefField("DefWhereClause").Value(0) & " AND "
							End If
						End If

						' The table is appended only when its name is not already a substring of
						' the FROM text.
						If InStr(strFrom, strParentTable) = 0 Then strFrom = strFrom & strParentTable
						If Len(strTable) = 0 Then
							' Sort direction "A" or "D" adds the field to ORDER BY, again only
							' when strTable is empty; any other value adds nothing.
							If colSelect.Item(i).Sort = "A" Then
								strOrderBy = strOrderBy & strField & " ASC, "
							ElseIf colSelect.Item(i).Sort = "D" Then
								strOrderBy = strOrderBy & strField & " DESC, "
							End If
						End If

					End If
				End If
			Next i
		Else
			strSQLSelect = "*"
		End If

		' Filter rows repeat the select loop's lookup and join steps, but they also build
		' condition text.
		intFieldCnt = colWhere.Count
		For i = 1 To intFieldCnt
			strParent = ""
			strTable = ""
			strWhereField = ""
			arsQBFields.AbsolutePosition = colWhere.Item(i).FieldID

			strSQL = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause FROM RefParent, RefColumn" _
					& " WHERE RefParent.Tab_LinkID = " & arsQBFields.DefField("Tab_LinkID").Value(0) _
					& " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
					& "RefColumn.Col_ID = " & arsQBFields.DefField("Col_ID").Value(0)

			If objRefCommonDB.OpenArraySet(strSQL, arsDD) Then
				If Not arsDD.IsEmptySet Then
					If arsQBFields.DefField("ScreenType").Value(0) = "P" Then
						strParentTable = UCase(WF(CC(arsDD.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
					Else
						lngScreenTbl = v_lngTableNumber
						If arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0) > 0 Then
							strSQL = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
								"Child_Tab_LinkID = " & arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0)
							If objRefCommonDB.OpenArraySet(strSQL, arsGrids) Then
								If Not arsGrids.IsEmptySet Then
									GetGridRelation(objRefCommonDB, v_lngTableNumber, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0), strFrom, strSQLGrid, v_intDBType, v_blnCrystalReportsFormatted)
								End If
							End If

							GetGridRelation(objRefCommonDB, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0), _
								arsQBFields.DefField("Tab_LinkID").Value(0), strFrom, strSQLGrid, v_intDBType, v_blnCrystalReportsFormatted)

							strParentTable = UCase(WF(CC(arsDD.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
							lngScreenTbl = arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0)
						End If
						'Parentgrid check
						If arsQBFields.DefField("ScreenType").Value(0) = "G" Then
							GetGridRelation(objRefCommonDB, lngScreenTbl, arsQBFields.DefField("Tab_LinkID").Value(0), strFrom, strSQLGrid, v_intDBType, v_blnCrystalReportsFormatted)
							strParentTable = UCase(WF(CC(arsDD.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
						ElseIf arsQBFields.DefField("ScreenType").Value(0) = "C" Then
							strSQL = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngScreenTbl & " AND " & _
							"Child_Tab_LinkID = " & arsQBFields.DefField("Parent_Tab_LinkID").Value(0)
							If objRefCommonDB.OpenArraySet(strSQL, arsGrids) Then
								If Not arsGrids.IsEmptySet Then
									GetGridRelation(objRefCommonDB, lngScreenTbl, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), strFrom, strSQLGrid, v_intDBType, v_blnCrystalReportsFormatted)
								End If
							End If
							'combo check
							strWhereField = ""
							If Len(Trim(arsDD.DefField("DefWhereClause").Value(0))) > 0 Then
								GetComboRelationWithWhere(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), arsQBFields.DefField("Parent_Col_ID").Value(0), arsQBFields.DefField("Tab_LinkID").Value(0), arsQBFields.DefField("Col_ID").Value(0), strFrom, strParent, strTable, v_intDBType, strWhereField, v_blnCrystalReportsFormatted)
								arsDD.DefField("DefWhereClause").Value(0) = ""
								strParentTable = ""
							Else
								GetComboRelation(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), arsQBFields.DefField("Parent_Col_ID").Value(0), arsQBFields.DefField("Tab_LinkID").Value(0), arsQBFields.DefField("Col_ID").Value(0), strFrom, strSQLGrid, v_intDBType, strWhereField, v_blnCrystalReportsFormatted)
								' The lookup table is used for FROM only when the combo routine
								' returned no where field.
								If Len(Trim(strWhereField)) = 0 Then
									strParentTable = UCase(WF(CC(arsDD.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
								End If
							End If
						End If
					End If
					' Unlike the select loop, FROM is updated here before the field reference is
					' built.
					If InStr(strFrom, strParentTable) = 0 Then strFrom = strFrom & strParentTable
					' BeginGroup and EndGroup wrap a run of conditions in parentheses, letting the
					' user control AND/OR precedence.
					If CBool(colWhere.Item(i).BeginGroup) Then strWhere = strWhere & "("

					'Setup default value field checks
					If Len(strWhereField) = 0 Then
						strField = BuildField(UCase(WF(CC(UCase(arsDD.DefField("PARENTTABLE").Value(0))), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(arsDD.DefField("Field2Display").Value(0))), v_intDBType, v_blnCrystalReportsFormatted), strParent, strTable, v_blnCrystalReportsFormatted)
					Else
						strField = strWhereField
						' Crystal Reports field references are wrapped in braces.
						If v_blnCrystalReportsFormatted Then strField = "{" & strField & "}"
						If Len(strWhereField) > 0 Then
							strParentTable = Left(strWhereField, InStr(strWhereField, ".") - 1)
						End If
					End If

					' Outside Crystal mode every row takes this branch. In Crystal mode it is
					' taken only when the operation is not one of the four listed (Like is let
					' through because InStr finds it inside "Not Like") and the field is not a
					' date, or has a Y/M/D date part.
					If Not v_blnCrystalReportsFormatted Or ((InStr("Not Like|Is Null|Is Not Null|Is Empty", Trim(colWhere.Item(i).Operation)) = 0 Or Trim(colWhere.Item(i).Operation) = "Like") _
							And (colWhere.Item(i).FieldType <> "D" Or InStr("Y|M|D", colWhere.Item(i).DateType) > 0)) Then
						' A date part compares Year(), Month() or Day() of the field. A numeric
						' value such as " 2023 " is emitted as 2023; other values are quoted after
						' ApConv.
						If colWhere.Item(i).FieldType = "D" And InStr("Y|M|D", colWhere.Item(i).DateType) > 0 And Len(Trim(colWhere.Item(i).DateType)) > 0 Then
							strDateType = colWhere.Item(i).DateType.ToString
							If strDateType = "Y" Then
								strWhere = strWhere & "Year(" & strField & ")"
							ElseIf strDateType = "M" Then
								strWhere = strWhere & "Month(" & strField & ")"
							ElseIf strDateType = "D" Then
								strWhere = strWhere & "Day(" & strField & ")"
							End If
							strDatePartValue = Trim(CStr(colWhere.Item(i).Value))
							strWhere = strWhere & " " & Trim(colWhere.Item(i).Operation) & " "
							If IsNumeric(strDatePartValue) Then
								strWhere = strWhere & CLng(strDatePartValue).ToString()
							Else
								strWhere = strWhere & "'" & ApConv(strDatePartValue) & "'"
							End If
						Else
							strWhere = strWhere & strField & " " & Trim(colWhere.Item(i).Operation)
							' Like quotes the value and appends the database wildcard chosen at
							' the start.
							If Trim(colWhere.Item(i).Operation) = "Like" And Trim(colWhere.Item(i).Operation) <> "Not Like" Then
								strWhere = strWhere & "'" & ApConv(colWhere.Item(i).Value) & strEndSign & "'"
							ElseIf Trim(colWhere.Item(i).Operation) <> "Is Null" And Trim(colWhere.Item(i).Operation) <> "Is Not Null" Then
								' Other operators get a value formatted by SQLFieldType. Is Null
								' and Is Not Null emit no value after the operator.
								strWhere = strWhere & " " & SQLFieldType(v_intDBType, colWhere.Item(i).Value, colWhere.Item(i).FieldType, colWhere.Item(i).CheckType, colWhere.Item(i).CurrDatePlus)
							End If
						End If
					Else
						' In Crystal mode, these operations are written as function calls in place
						' of SQL operators.
						strAggregate = Trim(colWhere.Item(i).Operation)
						If strAggregate = "Not Like" Then
							strWhere = strWhere & "Not (" & strField & " Like '" & ApConv(colWhere.Item(i).Value) & strEndSign & "')"
						ElseIf strAggregate = "Is Null" Then
							strWhere = strWhere & "IsNull(" & strField & ")"
						ElseIf strAggregate = "Is Not Null" Then
							strWhere = strWhere & "Not IsNull(" & strField & ")"
						ElseIf strAggregate = "Is Empty" Then
							strWhere = strWhere & "Len(Trim(" & strField & "))=0"
						End If
					End If
					If CBool(colWhere.Item(i).EndGroup) Then strWhere = strWhere & ")"

					' Each row's Operator joins it to the next row; the last row adds none.
					If i < intFieldCnt Then
						strWhere = strWhere & " " & colWhere.Item(i).Operator & " "
					End If
				End If
			End If
		Next i

		' If nothing was added to FROM, the last table seen is used as the FROM text.
		If Len(Trim(strFrom)) = 0 Then strFrom = strParentTable
		' Bracketing the user conditions keeps their OR terms separate when they are ANDed with
		' join text or r_strWhere.
		If Len(strWhere) > 0 Then strWhere = "(" & strWhere & ")"
		' Removes the trailing ", " from the lists and the trailing " AND " from the join text.
		If Len(strSQLSelect) > 0 And strSQLSelect <> "*" Then strSQLSelect = Left(strSQLSelect, Len(strSQLSelect) - 2)
		If Len(strOrderBy) > 0 Then strOrderBy = Left(strOrderBy, Len(strOrderBy) - 2)
		If Len(strGroupBy) > 0 Then strGroupBy = Left(strGroupBy, Len(strGroupBy) - 2)
		If Len(strSQLGrid) > 0 Then strSQLGrid = Left(strSQLGrid, Len(strSQLGrid) - 5)
		strSQL = "SELECT " & strSQLSelect & " FROM " & strFrom
		' The count statement shares FROM and every WHERE part, but never ORDER BY.
		r_strSQLCount = "SELECT Count(*) FROM " & strFrom
		If Len(strSQLGrid) > 0 Then
			strSQL = strSQL & " WHERE " & strSQLGrid
			r_strSQLCount = r_strSQLCount & " WHERE " & strSQLGrid
		End If
		If Len(strWhere) > 0 Then
			If Len(strSQLGrid) = 0 Then
				strSQL = strSQL & " WHERE "
				r_strSQLCount = r_strSQLCount & " WHERE "
			Else
				strSQL = strSQL & " AND "
				r_strSQLCount = r_strSQLCount & " AND "
			End If
			strSQL = strSQL & strWhere
			r_strSQLCount = r_strSQLCount & strWhere
		End If
		' The caller's condition is added with WHERE or AND, depending on whether any condition
		' text came before it.
		If Len(r_strWhere) > 0 Then
			If Len(strSQLGrid) = 0 And Len(strWhere) = 0 Then
				strSQL = strSQL & " WHERE "
				r_strSQLCount = r_strSQLCount & " WHERE "
			Else
				strSQL = strSQL & " AND "
				r_strSQLCount = r_strSQLCount & " AND "
			End If
			strSQL = strSQL & r_strWhere
			r_strSQLCount = r_strSQLCount & r_strWhere
		End If
		' GROUP BY is emitted only when an aggregate was selected and a plain field exists. The
		' count then counts grouped rows by wrapping the whole grouped statement.
		If Len(strGroupBy) > 0 And blnUseAggregateOption Then
			strSQL = strSQL & " GROUP BY " & strGroupBy
			r_strSQLCount = "SELECT Count(*) FROM (" & strSQL & ") AS GroupedRows"
		End If
		If Len(strOrderBy) > 0 Then
			strSQL = strSQL & " ORDER BY " & strOrderBy
		End If

		r_strFrom = strFrom
		' The returned WHERE joins user conditions and join text with AND only when both exist;
		' the caller's original r_strWhere is not included.
		r_strWhere = strWhere & IIf(Len(strWhere) > 0 And Len(strSQLGrid) > 0, " AND ", "") & strSQLGrid

		Return strSQL

	End Function


End Module
