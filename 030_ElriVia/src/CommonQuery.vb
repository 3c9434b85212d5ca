Option Strict Off
Option Explicit On

Imports CommonDBLayer

Partial Module CommonQuery
	'		this module has to do with definitions
	'		of queries. The idea is:
	'		given parameters, return a correct sql
	'		in practice this may be made complicated
	'		by the many variable parameters---so
	'		many string definitions will go here
	'invariant pieces:
	'
	'	SELECT <projection fields>
	'
    '	FROM <tables>
    '
    '	WHERE <condition fields>
    '		[GROUP BY <grouped fields>]
    '
    '		[ORDER by <ordered fields>]

    '	<projection fields>:
    '		<field>[, <field>]...
    '
    '			field is:
    '			[ <aggregate> (] <table>.<column> [as <alias>] [)]
    '
    '			NOTE: for a first test, assume fields come from 2 tables at most
    '					and no aggregates. As an alternative, assume every column comes from
    '					a different table (no alias necessary)

    '<condition fields>:
    '		<condition field OPERATOR>... <condition field>
    '			<condition field> Is:
    '
    '		( <field> OPERATION <value> OPERATOR )... <field> OPERATION <value>
    '			OTHERWISE
    '		( <column> OPERATION <column> OPERATOR )... <column> OPERATION <column> OPERATOR
    '
    '		OPERATOR (TO CONCATENATE) : AND OR
    '			OPERATION (TO CHECK  (VALUE AND FIELD)) : = <> + - LIKE NOT LIKE
    '
    '<ordered fields>: ([ASC | DES] ) <column>, (<column>... <column>
    '
    '<grouped fields>: 
    '                       maybe not needed at all

    'a note on naming conventions:
    'field: a column name from any table,
    '	usually field2display of type ccod/name, but could be plain field
    'column: always a column name from a given table
    'condition: a complete part of a where clause without the where
    '	condition field: is what allows building the whole condition clauses
    '					Fields from screenwhere table are redefined as:
    '					field operator value (value here is a TEXT string)
    '	condition grouped: a condition that has operators at higher or lower priority,
    '					expressed using ()
    'value: always a string

    '<value> : 
    'based on field type, different use of quotes
    'an element of type ccod, name, manual_cname is to be written with Single quotes
    'signs as delimiters--for these types apostrophes must be doubled (ApConv does this)
    'an element of type date is to be written using the formedat date expressed a str$(y.m.d)
    'numeric types have no delimiters
    Public Function BuildSQLString( _
v_intDBType As Integer, _
objRefCommonDB As CommonDBLayer.clsCommonDBLayer, _
v_lngTableNumber As Long, _
colSelect As Collection, _
colWhere As Collection, _
arsQBFields As CommonDBLayer.Arrayset, _
Optional ByRef r_strSQLCount As String = "", _
Optional ByRef r_strFrom As String = "", _
Optional ByRef r_strWhere As String = "", _
Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, _
Optional ByRef strSysRowID As String = "" _
) As String
        'based on a collection of fields to output,
        'and other parameters to build the query
        'this module builds the query into a string

        'NOTE:  Fields are stored in the arrayset and inherit all properties of their base table
        'The arrayset fields have the same name as the base table fields.

        'variables needed to build the SELECT statement

		Dim arsColumn As New Arrayset
        Dim arsGrid As New Arrayset
		Dim blnAggregated As Boolean = False

        'variables used within loops to build string pieces
		Dim strTempFrom As String = ""
		Dim strTempColumn As String
		Dim strTempKey As String
		Dim strToReplace As String
		Dim strTempExpression As String
		Dim strQuery As String
		Dim intLoop1 As Integer
		Dim intLoop2 As Integer

		'wildcard used within Like conditions
		Dim strWildCard As String = ""
			'used to store the list of columns to extract
			'(lists with , between each column string)
		Dim strProjectionFields As String = ""
			'used to store the list of from+where tables
		Dim strTablesInvolved As String = UCase(r_strFrom)

        'used to store expressions within the where clause, coming from the dynamic collection
		Dim strLevelExpression As String = ""

        'variables needed to build the WHERE statement
		Dim strWhereConditions As String = ""
		Dim strOrderFields As String = ""
		Dim strGroupedFields As String = ""

		Select Case v_intDBType
            Case 0
				strWildCard = "*"

            Case 2
                If v_blnCrystalReportsFormatted Then
					strWildCard = "*"
                Else
                    strWildCard = "%"
                End If

		End Select

        'Find the number of entries in the collection (select fields list)
		intLoop2 = colSelect.Count

        'Step thru each entry of the field collection
		If intLoop2 > 0 Then
			For intLoop1 = 1 To intLoop2

				strTempKey = ""
				strToReplace = ""
				strTempColumn = ""

				arsQBFields.AbsolutePosition = (colSelect.Item(intLoop1).FieldID)

                'if it is a column from a parent table
				strQuery = "SELECT RefParent.TableName As ParentTable, " _
                & "RefColumn.CName AS Field2Display, " _
                & "RefParent.DefWhereClause FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " _
                & arsQBFields.DefField("Tab_LinkID").Value(0) _
                & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
                & "RefColumn.Col_ID = " & arsQBFields.DefField("Col_ID").Value(0)
				If objRefCommonDB.OpenArraySet(strQuery, arsColumn) Then
					If Not arsColumn.IsEmptySet Then

                        'Get the table name on which this field from the table is based on
						If arsQBFields.DefField("ScreenType").Value(0) = "P" Then
                            'Find if there are any tables from which the grid query is based on.
							strTempFrom = UCase(WF(CC(arsColumn.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
                        Else
                            Dim lngTempTableID As Long = v_lngTableNumber
							If arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0) > 0 Then
                                'Get all join information related to the parent grid (v_lngTable in most cases will be a calculated or combo field)

                                strQuery = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
                                          "Child_Tab_LinkID = " & arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0)

								If objRefCommonDB.OpenArraySet(strQuery, arsGrid) Then
									If Not arsGrid.IsEmptySet Then
										GetGridRelation(objRefCommonDB, v_lngTableNumber, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0), strTablesInvolved, strWhereConditions, v_intDBType, v_blnCrystalReportsFormatted)
                                    End If
                                End If
                                'Get all join information related to the child grid
								GetGridRelation(objRefCommonDB, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0), arsQBFields.DefField("Tab_LinkID").Value(0), strTablesInvolved, strWhereConditions, v_intDBType, v_blnCrystalReportsFormatted)

								strTempFrom = UCase(WF(CC(arsColumn.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))

								lngTempTableID = arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0)
                            End If

							If arsQBFields.DefField("ScreenType").Value(0) = "G" Then
								GetGridRelation(objRefCommonDB, lngTempTableID, arsQBFields.DefField("Tab_LinkID").Value(0), strTablesInvolved, strWhereConditions, v_intDBType, v_blnCrystalReportsFormatted)
								strTempFrom = UCase(WF(CC(arsColumn.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
                            Else
								If arsQBFields.DefField("ScreenType").Value(0) = "C" Then
                                    strQuery = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngTempTableID & " AND " & _
                                              "Child_Tab_LinkID = " & arsQBFields.DefField("Parent_Tab_LinkID").Value(0)
									If objRefCommonDB.OpenArraySet(strQuery, arsGrid) Then
										If Not arsGrid.IsEmptySet Then
											GetGridRelation(objRefCommonDB, lngTempTableID, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), strTablesInvolved, strWhereConditions, v_intDBType, v_blnCrystalReportsFormatted)
                                        End If
                                    End If

                                    'And comboboxes are different because they depend on other base table fields:
									If Len(Trim(arsColumn.DefField("DefWhereClause").Value(0))) > 0 Then
										GetComboRelationWithWhere(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), arsQBFields.DefField("Parent_Col_ID").Value(0), _
																arsQBFields.DefField("Tab_LinkID").Value(0), arsQBFields.DefField("Col_ID").Value(0), _
																strTablesInvolved, strTempKey, strToReplace, v_intDBType, strTempColumn, v_blnCrystalReportsFormatted)
										arsColumn.DefField("DefWhereClause").Value(0) = ""
										strTempFrom = ""
                                    Else
                                        GetComboRelation(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), arsQBFields.DefField("Parent_Col_ID").Value(0), _
                                                    arsQBFields.DefField("Tab_LinkID").Value(0), arsQBFields.DefField("Col_ID").Value(0), _
                                                    strTablesInvolved, strWhereConditions, v_intDBType, strTempColumn, v_blnCrystalReportsFormatted)
                                        strTempFrom = UCase(WF(CC(arsColumn.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
									End If
                                End If
                            End If
                        End If
						If Len(strTempColumn) = 0 Then
							strTempExpression = BuildField(UCase(WF(CC(UCase(arsColumn.DefField("PARENTTABLE").Value(0))), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(arsColumn.DefField("Field2Display").Value(0))), v_intDBType, v_blnCrystalReportsFormatted), strTempKey, strToReplace, False)
                        Else
                            'if a function applies to the parent (combobox)...
							strTempExpression = strTempColumn
							If Len(strTempColumn) > 0 Then
								strTempFrom = Left(strTempColumn, InStr(strTempColumn, ".") - 1)
							End If
                        End If

						'treat aggregates
						If Len(Trim(colSelect(intLoop1).Aggregate)) > 0 Then
							strProjectionFields = strProjectionFields & Trim(colSelect(intLoop1).Aggregate) & "(" & strTempExpression & "), "
							blnAggregated = True
                        Else
                            '(any aggregated field MUST be removed from all 3 string (or kept and mantained per each output)
                            strProjectionFields = strProjectionFields & strTempExpression & ", "
                            If Len(strToReplace) = 0 Then
								'treat inner fields per key if applicable
								strGroupedFields = strGroupedFields & strTempExpression & ", "
                            End If

						End If

						If Len(Trim(arsColumn.DefField("DefWhereClause").Value(0))) > 0 Then
							If InStr(strWhereConditions, arsColumn.DefField("DefWhereClause").Value(0)) = 0 Then
								strWhereConditions = strWhereConditions & arsColumn.DefField("DefWhereClause").Value(0) & " AND "
							End If
						End If

						If InStr(strTablesInvolved, strTempFrom) = 0 Then
							strTablesInvolved = IIf(Len(Trim(strTablesInvolved)) > 0, strTablesInvolved & ", ", "") & strTempFrom
						End If

						If Len(strToReplace) = 0 Then
							If colSelect.Item(intLoop1).Sort = "A" Then
								strOrderFields = strOrderFields & strTempExpression & " ASC, "
							ElseIf colSelect.Item(intLoop1).Sort = "D" Then
								strOrderFields = strOrderFields & strTempExpression & " DESC, "
							End If
                        End If

                    End If
                End If
			Next intLoop1
            'Add ROWID field
			If Len(Trim(strSysRowID)) > 0 Then
				strProjectionFields = strProjectionFields & strSysRowID & " As SysRowID, "
            End If
		Else
            strProjectionFields = "*"
		End If

        'In woring through the select view fields for the GROUP BY clause we also need
        'to add the where view field join criteria so that the row counts will be complete
        'in the GROUP BY output

        'Find the number of entries in the collection (where fields list)
		intLoop2 = colWhere.Count
        'Step thru each entry of the field collection
		For intLoop1 = 1 To intLoop2
			strTempKey = ""
			strToReplace = ""
			strTempColumn = ""

			arsQBFields.AbsolutePosition = (colWhere.Item(intLoop1).FieldID)
            'if it is a column from a parent table
			strQuery = "SELECT RefParent.TableName As ParentTable, " _
                & "RefColumn.CName AS Field2Display, " _
                & "RefParent.DefWhereClause FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " _
                & arsQBFields.DefField("Tab_LinkID").Value(0) _
                & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
                        & "RefColumn.Col_ID = " & arsQBFields.DefField("Col_ID").Value(0)
			If objRefCommonDB.OpenArraySet(strQuery, arsColumn) Then
				If Not arsColumn.IsEmptySet Then

					If arsQBFields.DefField("ScreenType").Value(0) = "P" Then
                        'Find if there are any tables from which the grid query is based on.
						strTempFrom = UCase(WF(CC(arsColumn.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
                    Else
                        Dim lngParentTableID As Long = v_lngTableNumber
						If arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0) > 0 Then
							'Get all join information related to the parent grid
							'(v_lngTable in most cases will be a calculated or combo field)
							strQuery = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
									  "Child_Tab_LinkID = " & arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0)

							If objRefCommonDB.OpenArraySet(strQuery, arsGrid) Then
								If Not arsGrid.IsEmptySet Then
									GetGridRelation(objRefCommonDB, v_lngTableNumber, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0), strTablesInvolved, strWhereConditions, v_intDBType, v_blnCrystalReportsFormatted)
								End If
							End If
							'Get all join information related to the child grid
							GetGridRelation(objRefCommonDB, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0), arsQBFields.DefField("Tab_LinkID").Value(0), strTablesInvolved, strWhereConditions, v_intDBType, v_blnCrystalReportsFormatted)

							strTempFrom = UCase(WF(CC(arsColumn.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))

							lngParentTableID = arsQBFields.DefField("ParentGrid_Tab_LinkID").Value(0)
                        End If

						If arsQBFields.DefField("ScreenType").Value(0) = "G" Then
                            'Find if there are any tables from which the grid query is based on.
							GetGridRelation(objRefCommonDB, lngParentTableID, arsQBFields.DefField("Tab_LinkID").Value(0), strTablesInvolved, strWhereConditions, v_intDBType, v_blnCrystalReportsFormatted)
							strTempFrom = UCase(WF(CC(arsColumn.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
                        Else
							If arsQBFields.DefField("ScreenType").Value(0) = "C" Then
                                strQuery = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngParentTableID & " AND " & _
                                          "Child_Tab_LinkID = " & arsQBFields.DefField("Parent_Tab_LinkID").Value(0)
								If objRefCommonDB.OpenArraySet(strQuery, arsGrid) Then
									If Not arsGrid.IsEmptySet Then
										GetGridRelation(objRefCommonDB, lngParentTableID, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), strTablesInvolved, strWhereConditions, v_intDBType, v_blnCrystalReportsFormatted)
                                    End If
                                End If

								strTempColumn = ""
								If Len(Trim(arsColumn.DefField("DefWhereClause").Value(0))) > 0 Then
									GetComboRelationWithWhere(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), arsQBFields.DefField("Parent_Col_ID").Value(0), _
															arsQBFields.DefField("Tab_LinkID").Value(0), arsQBFields.DefField("Col_ID").Value(0), _
															strTablesInvolved, strTempKey, strToReplace, v_intDBType, strTempColumn, v_blnCrystalReportsFormatted)
									arsColumn.DefField("DefWhereClause").Value(0) = ""
									strTempFrom = ""
                                Else
                                    'And two different transpositions for combo fields:
                                    GetComboRelation(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value(0), arsQBFields.DefField("Parent_Col_ID").Value(0), _
                                                arsQBFields.DefField("Tab_LinkID").Value(0), arsQBFields.DefField("Col_ID").Value(0), _
                                                strTablesInvolved, strWhereConditions, v_intDBType, strTempColumn, v_blnCrystalReportsFormatted)
									If Len(Trim(strTempColumn)) = 0 Then
										strTempFrom = UCase(WF(CC(arsColumn.DefField("PARENTTABLE").Value(0)), v_intDBType, v_blnCrystalReportsFormatted))
									End If
                                End If
                            End If
                        End If
                    End If
					If InStr(strTablesInvolved, strTempFrom) = 0 Then
						strTablesInvolved = IIf(Len(Trim(strTablesInvolved)) > 0, strTablesInvolved & ", ", "") & strTempFrom
					End If
					If colWhere(intLoop1).BeginGroup Then
						strLevelExpression = strLevelExpression & "("
					End If
					If Len(strTempColumn) = 0 Then
						strTempExpression = BuildField(UCase(WF(CC(UCase(arsColumn.DefField("PARENTTABLE").Value(0))), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(arsColumn.DefField("Field2Display").Value(0))), v_intDBType, v_blnCrystalReportsFormatted), strTempKey, strToReplace, v_blnCrystalReportsFormatted)
                    Else
						strTempExpression = strTempColumn
						If v_blnCrystalReportsFormatted Then
							strTempExpression = "{" & strTempExpression & "}"
						End If
						If Len(strTempColumn) > 0 Then
							strTempFrom = Left(strTempColumn, InStr(strTempColumn, ".") - 1)
						End If
					End If
					If Not v_blnCrystalReportsFormatted Or _
                    (InStr("Not Like|Is Null|Is Not Null|Is Empty", Trim(colWhere(intLoop1).Operation)) = 0 Or Trim(colWhere(intLoop1).Operation) = "Like") And _
                    (colWhere(intLoop1).FieldType <> "D" Or InStr("Y|M|D", colWhere(intLoop1).DateType) > 0) Then

						If colWhere(intLoop1).FieldType = "D" And InStr("Y|M|D", colWhere(intLoop1).DateType) > 0 Then
							Select Case colWhere(intLoop1).DateType.ToString
								Case "Y"
									strLevelExpression = strLevelExpression & "Year(" & strTempExpression & ")"
                                Case "M"
                                    strLevelExpression = strLevelExpression & "Month(" & strTempExpression & ")"
                                Case "D"
									strLevelExpression = strLevelExpression & "Day(" & strTempExpression & ")"
                            End Select
							strLevelExpression = strLevelExpression & " " & Trim(colWhere(intLoop1).Operation) & " " & CLng(Val(colWhere(intLoop1).Value))
						Else
							strLevelExpression = strLevelExpression & strTempExpression & " " & Trim(colWhere(intLoop1).Operation) & " "

							If Trim(colWhere(intLoop1).Operation) = "Like" Or Trim(colWhere(intLoop1).Operation) = "Not Like" Then
								strLevelExpression = strLevelExpression & "'" & IIf(colWhere(intLoop1).FieldType = "M", strWildCard, "") & ApConv(colWhere(intLoop1).Value) & strWildCard & "' "

                            Else
								If Not Trim(colWhere(intLoop1).Operation) = "Is Null" And Not Trim(colWhere(intLoop1).Operation) = "Is Not Null" Then

                                    '10nov06 and 24jul08: this determines the simple operation types
									strLevelExpression = strLevelExpression & " " & SQLFieldType(v_intDBType, colWhere(intLoop1).Value, colWhere(intLoop1).FieldType, colWhere(intLoop1).CheckType, colWhere(intLoop1).CurrDatePlus)
								End If
							End If
						End If
					Else
						If colWhere(intLoop1).FieldType = "D" And InStr("Not Like|Is Empty", Trim(colWhere(intLoop1).Operation)) = 0 And Not Trim(colWhere(intLoop1).Operation) = "Like" Then
							Select Case Trim(colWhere(intLoop1).Operation)
								Case "Is Null"
									strLevelExpression = strLevelExpression & "Date(" & strTempExpression & ")=Date(0,0,0)"
								Case "Is Not Null"
									strLevelExpression = strLevelExpression & "Date(" & strTempExpression & ")<>Date(0,0,0)"
								Case Else
									Dim objDateValue As Object = colWhere(intLoop1).Value
									If colWhere(intLoop1).CurrDatePlus Then
										objDateValue = DateAdd("d", colWhere(intLoop1).Value, Now)
									End If
									strLevelExpression = strLevelExpression & strTempExpression & " " & Trim(colWhere(intLoop1).Operation)
									strLevelExpression = strLevelExpression & " DateTime(" & Year(objDateValue) & ", " & Month(objDateValue) & ", " & Day(objDateValue) & ")"
							End Select
						Else
							Select Case Trim(colWhere(intLoop1).Operation)
								Case "Not Like"
									strLevelExpression = strLevelExpression & "Not (" & strTempExpression & " Like " & _
									SQLFieldType(v_intDBType, IIf(colWhere(intLoop1).FieldType = "M", strWildCard, "") & colWhere(intLoop1).Value & strWildCard, colWhere(intLoop1).FieldType, colWhere(intLoop1).CheckType, colWhere(intLoop1).CurrDatePlus) & ")"
								Case "Is Null"
									strLevelExpression = strLevelExpression & "IsNull(" & strTempExpression & ")"
								Case "Is Not Null"
									strLevelExpression = strLevelExpression & "Not IsNull(" & strTempExpression & ")"
								Case "Is Empty"
									strLevelExpression = strLevelExpression & "Len(Trim(" & strTempExpression & "))=0"
							End Select
						End If
					End If

					If colWhere(intLoop1).EndGroup Then
						strLevelExpression = strLevelExpression & ")"
					End If

					If intLoop1 < intLoop2 Then
						strLevelExpression = strLevelExpression & " " & colWhere(intLoop1).Operator & " "
					End If
				End If
			End If

		Next intLoop1



        'Construct the FROM clause
        'If no tables were defined then use the last source table as the from table

		If Len(Trim(strTablesInvolved)) = 0 Then strTablesInvolved = strTempFrom

        'Enclose the condition fields within a group for query overall grouping
		If Len(strLevelExpression) > 0 Then strLevelExpression = "(" & strLevelExpression & ")"

        'Clean off all trailing commas
		If Len(strProjectionFields) > 0 And strProjectionFields <> "*" Then strProjectionFields = Left(strProjectionFields, Len(strProjectionFields) - 2)
		If Len(strOrderFields) > 0 Then strOrderFields = Left(strOrderFields, Len(strOrderFields) - 2)
		If Len(strGroupedFields) > 0 Then strGroupedFields = Left(strGroupedFields, Len(strGroupedFields) - 2)
		If Len(strWhereConditions) > 0 Then strWhereConditions = Left(strWhereConditions, Len(strWhereConditions) - 5)

		strQuery = "SELECT " & strProjectionFields & " FROM " & strTablesInvolved
		r_strSQLCount = "SELECT Count(*) FROM " & strTablesInvolved

        'strQuery and r_strSQLCount for subsequent CountValue call
		If Len(strWhereConditions) > 0 Then
			strQuery = strQuery & " WHERE " & strWhereConditions
			r_strSQLCount = r_strSQLCount & " WHERE " & strWhereConditions
        End If

		If Len(strLevelExpression) > 0 Then
			If Len(strWhereConditions) = 0 Then
				strQuery = strQuery & " WHERE "
				r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                strQuery = strQuery & " AND "
				r_strSQLCount = r_strSQLCount & " AND "
			End If
			strQuery = strQuery & strLevelExpression
			r_strSQLCount = r_strSQLCount & strLevelExpression
		End If

		If Len(r_strWhere) > 0 Then
			If Len(strWhereConditions) = 0 And Len(strLevelExpression) = 0 Then
				strQuery = strQuery & " WHERE "
				r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                strQuery = strQuery & " AND "
				r_strSQLCount = r_strSQLCount & " AND "
			End If
			strQuery = strQuery & r_strWhere
			r_strSQLCount = r_strSQLCount & r_strWhere
		End If

		If Len(strGroupedFields) > 0 And blnAggregated Then
			strQuery = strQuery & " GROUP BY " & strGroupedFields
			r_strSQLCount = "SELECT Count(*) FROM (SELECT 1 AS GroupRow" & Mid(r_strSQLCount, Len("SELECT Count(*)") + 1) & " GROUP BY " & strGroupedFields & ") AS GroupRows"
        End If
		If Len(strOrderFields) > 0 Then
			strQuery = strQuery & " ORDER BY " & strOrderFields
		End If

		r_strFrom = strTablesInvolved
		r_strWhere = strLevelExpression & IIf(Len(strLevelExpression) > 0 And Len(strWhereConditions) > 0, " AND ", "") & strWhereConditions

		Return strQuery
		End Function

End Module
