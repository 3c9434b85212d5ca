' FillGrid loads the grdReference list view from the database and restores the selection. It first
' builds a WHERE clause from several sources: the caller's filter, the query-builder filter, the
' default clause, WhereClause, the one-shot WhereClauseInitial and strJoin. It also builds an
' ORDER BY clause from arrSort. It then runs two count queries: an unfiltered total kept in
' m_lngTotalRecords and a filtered count. If the filtered count exceeds MaxRows, retrieval is
' capped unless m_blnRetrieveAll is set. Each column is formatted by its type code in arrSearch.
' Flagged numeric columns are summed into a trailing totals row. The method also updates the
' shared state m_strSWWhere, m_strSWOrderBy and objSWCommonDB.MaxRecords.
Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl

#Region "Declarations"
	Dim d As Long
#End Region

#Region "Raised Events"

#End Region
	''' <summary>
	''' Returns False when any query fails or the filtered select returns no rows, and True
	''' otherwise. A non-empty strSaveSysRowID reselects the row with that SysRowID after the
	''' reload.
	''' </summary>
	Private Function FillGrid(Optional ByVal strSaveSysRowID As String = "", Optional ByVal strWhere As String = "", Optional ByVal v_strFrom As String = "", Optional ByVal v_blnForceSearch As Boolean = False) As Boolean
		' VB arrays take an upper bound, so dblSubTotal has 29 slots, indexes 0 through 28.
		Const gintMaxFields As Integer = 28

		Dim objTmpRow As System.Windows.Forms.ListViewItem = Nothing
		Dim rsRetrieve As CommonDBLayer.Arrayset = Nothing
		Dim intPrevItem As Integer
		Dim fFirstLoop As Boolean

		Dim intCol As Integer
		Dim intCount As Integer
		Dim intFieldCount As Integer
		Dim lngRecCount As Long

		Dim varData As Object = Nothing
		Dim strSelect As String
		Dim strReadOnlySelect As String

		Dim intRetCode As Integer
		Dim strSort As String
		Dim dblSubTotal(gintMaxFields) As Double

		Dim strCountSQL As String
		Dim lngRecordCount As Long
		Dim strFrom2 As String
		Dim strSWFrom As String
		Dim wrkItem As System.Windows.Forms.ListViewItem.ListViewSubItem

		FillGrid = True

		' When a query-builder FROM is set and is not already contained in strFrom, it replaces
		' the FROM source, and both the count and the select then use SELECT DISTINCT.
		strFrom2 = strFrom
		strReadOnlySelect = "SELECT "
		If Len(Trim(m_strQBFROM)) > 0 And InStr(strFrom, m_strQBFROM) = 0 Then
			strFrom2 = m_strQBFROM
			strReadOnlySelect = "SELECT DISTINCT "
		End If

		For intCount = 0 To gintMaxFields
			dblSubTotal(intCount) = 0
		Next

		' WHERE CLAUSE *************************
		If strWhere <> "" Then
			' The caller's filter comes first. Later fragments are appended with AND in this
			' order: query builder, default, WhereClause, WhereClauseInitial, then the join.
			strWhere = "WHERE " & strWhere & " "
		End If

		If m_strQBWhere <> "" Then
			If strWhere = "" Then
				strWhere = "WHERE " & m_strQBWhere
			Else
				strWhere = strWhere & " AND " & m_strQBWhere
			End If
		End If

		If strDefWhereClause <> "" Then
			If strWhere = "" Then
				strWhere = "WHERE " & strDefWhereClause
			Else
				strWhere = strWhere & " AND " & strDefWhereClause
			End If
		End If

		If Me.WhereClause <> "" Then
			If strWhere = "" Then
				strWhere = "WHERE " & Me.WhereClause
			Else
				strWhere = strWhere & " AND " & Me.WhereClause
			End If
		End If

		If Len(Trim(WhereClauseInitial)) > 0 Then
			If Len(Trim(strWhere)) = 0 Then
				strWhere = "WHERE " & WhereClauseInitial
			Else
				strWhere = strWhere & " AND " & WhereClauseInitial
			End If
			' WhereClauseInitial is cleared here, so it filters only one fill.
			WhereClauseInitial = ""

		End If
		m_strSWWhere = ""
		If Len(strWhere) > 0 Then
			' Drops the six-character "WHERE " prefix, so "WHERE A=1" is stored as "A=1". This is
			' captured before strJoin is appended, so m_strSWWhere never contains the join.
			m_strSWWhere = Strings.Right(strWhere, Len(strWhere) - 6)
		End If

		'++++++ ORDER BY ++++++++++++++++
		m_strSWOrderBy = ""
		strSort = ""
		' arrSort row 0 holds the column names and row 1 holds the directions. Any entry whose
		' direction is "NONE" is skipped.
		intCol = UBound(arrSort, 2)
		If intCol >= 0 Then
			strSort = "ORDER BY "
			For intCount = 0 To intCol
				If arrSort(1, intCount) <> "NONE" Then
					strSort = strSort & arrSort(0, intCount) & " " & arrSort(1, intCount) & ", "
				End If
			Next
			' Nine is the length of "ORDER BY ". If no column was added, the clause is dropped;
			' otherwise the trailing ", " is removed, so "ORDER BY Name ASC, " becomes "ORDER BY
			' Name ASC".
			If Len(strSort) > 9 Then
				strSort = Strings.Left(strSort, Len(strSort) - 2)
				m_strSWOrderBy = strSort
			Else
				strSort = ""
			End If
		End If

		' Do the Join IF necessary *************
		If strJoin <> "" Then
			If strWhere <> "" Then
				strWhere = strWhere & " AND " & strJoin
			Else
				strWhere = "WHERE " & strJoin
			End If
		End If

		'++++++ Count of database records +++++++
		strCountSQL = strReadOnlySelect & "Count(*) " & "FROM " & strTableName
		' The first count uses only the table name plus the default clause and WhereClause,
		' ignoring the caller filter and the join, so it yields the overall total shown in the
		' status bar.
		strSWFrom = ""
		If Len(Trim(strDefWhereClause)) > 0 Then
			strSWFrom = " WHERE " & strDefWhereClause
		End If
		If Len(Trim(WhereClause)) > 0 Then
			If Len(strSWFrom) > 0 Then
				strSWFrom = strSWFrom & " AND " & WhereClause
			Else
				strSWFrom = strSWFrom & " WHERE " & WhereClause
			End If
		End If

		' ---> DALTETEC1007
		If Not Me.objSWCommonDB.OpenArraySet(strCountSQL & strSWFrom, rsRetrieve) Then
			' ---> DALTETEC990
			FillGrid = False
			' <--- DALTETEC990
		Else
			If Not rsRetrieve.IsEmptySet() Then
				m_lngTotalRecords = rsRetrieve.Fields(1).Value
			End If

			' The filtered count wraps the full select as a derived table named Temp, so DISTINCT,
			' the joins and every WHERE fragment are reflected in the count.
			strCountSQL = "SELECT Count(*) FROM (" & strReadOnlySelect & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID FROM " & strFrom2 & " " & strWhere & ") Temp"

			If Not Me.objSWCommonDB.OpenArraySet(strCountSQL, rsRetrieve) Then
				FillGrid = False
			Else

				lngRecordCount = rsRetrieve.Fields(1).Value

				lngRecCount = lngRecordCount

				' Added handling for potential large record sets for all DB types.
				' ---> SBSDEV-51119 - Add retrieval limits to all fill grid return actions.
				If lngRecordCount > MaxRows And m_blnRetrieveAll = False Then

					' With SilentCount the result is capped at MaxRows without asking. Otherwise
					' the frmRetrieve dialog lets the user choose the row count, which is read
					' back from its MaxRows.
					If SilentCount = True Then
						lngRecCount = MaxRows
					Else
						Dim LookupDlg As New frmRetrieve
						LookupDlg.Icon = Me.ParentForm.Icon
						LookupDlg.MaxRecords = lngRecordCount
						LookupDlg.MaxRows = MaxRows
						LookupDlg.ShowDialog(Me)

						lngRecCount = LookupDlg.MaxRows
						LookupDlg.Close()
						LookupDlg.Dispose()
					End If

					SetStatusBar(m_lngTotalRecords, lngRecCount, lngRecordCount, 0, 0)
					Select Case intDBType
						Case CommonDBLayer.clsCommonDBLayer.SWDBTypeEnum.swSQLServer
							' On SQL Server the cap is applied with TOP in the SQL text. Other
							' database types cap through objSWCommonDB.MaxRecords, which is reset
							' to 0 after the select so later queries are not limited.
							strSelect = strReadOnlySelect & "TOP " & lngRecCount & " " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & strFrom2 & " " & strWhere

							' Up to 1000 rows the sort is always applied. Above that it needs
							' SilentSort or a Yes from the user; answering No returns the rows
							' unsorted.
							If lngRecordCount <= 1000 Then
								strSelect &= " " & strSort
							Else
								If SilentSort = True Then
									strSelect &= " " & strSort
								Else
									Dim SortDecision As MsgBoxResult
									SortDecision = MsgBox("You have asked to sort a large number of records.  Continue with Sort?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Performance Warning")
									If SortDecision = MsgBoxResult.Yes Then
										strSelect &= " " & strSort
									End If
								End If
							End If
						Case Else
							objSWCommonDB.MaxRecords = lngRecCount

							strSelect = strReadOnlySelect & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & strFrom2 & " " & strWhere & " " & strSort
					End Select
				Else

					SetStatusBar(m_lngTotalRecords, lngRecCount, lngRecordCount, 0, 0)

					strSelect = strReadOnlySelect & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & strFrom2 & " " & strWhere & " " & strSort

				End If
				' <--- SBSDEV-51119

				If Not Me.objSWCommonDB.OpenArraySet(strSelect, rsRetrieve) Then
					objSWCommonDB.MaxRecords = 0
					FillGrid = False
				Else
					objSWCommonDB.MaxRecords = 0
					If Not rsRetrieve.IsEmptySet Then
						With Me.grdReference
							fFirstLoop = False
							intPrevItem = 0
							' Field 1 is SysRowID, and field intCol+1 maps to arrSearch row
							' intCol-1. For example, display column 1 reads field 2 using
							' arrSearch row 0.
							intFieldCount = rsRetrieve.Fields.Count - 1
							' Sorting is switched off so that rows stay in the order the query
							' returned them.
							.Sorting = System.Windows.Forms.SortOrder.None
							.Items.Clear()

							rsRetrieve.MoveFirst()

							While Not rsRetrieve.EOF

								' The SysRowID is stored both as the first column text and in Tag,
								' and the reselection below compares against field 1.
								objTmpRow = .Items.Add(rsRetrieve.Fields(1).Value)
								objTmpRow.Tag = rsRetrieve.Fields(1).Value

								For intCol = 1 To intFieldCount

									' Column 5 of arrSearch is the type code: N, S and A are
									' formatted as numbers, D as a date, B as Yes/No, and anything
									' else is right-trimmed text.
									If (arrSearch(intCol - 1, 5) = "N" Or arrSearch(intCol - 1, 5) = "S" Or arrSearch(intCol - 1, 5) = "A") Then
										'+++ Check for number
										varData = CommonRef.CheckDecrypt(CStr(arrSearch(intCol - 1, 13)), (rsRetrieve.Fields(intCol + 1).Value), True, CStr(arrSearch(intCol - 1, 5)))
										intRetCode = CommonRef.FindPropRow(CStr(arrSearch(intCol - 1, 0)), arrFieldProp, -1)
										If intRetCode >= 0 Then
											' The field-property format in column 27 is applied
											' first. Then column 19 either appends "%", when it is
											' "PERCENT" or contains "%", or applies a second
											' format.
											If Len(arrFieldProp(intRetCode, 27)) > 0 Then
												varData = Format(varData, arrFieldProp(intRetCode, 27))
											End If
										End If

										' Columns flagged "Y" in arrSearch column 6 are summed,
										' and fFirstLoop records that a totals row is needed. For
										' example, values 10 and 2.5 give a subtotal of 12.5.
										If arrSearch(intCol - 1, 6) = "Y" Then
											fFirstLoop = True
											dblSubTotal(intCol - 1) = dblSubTotal(intCol - 1) + Utility.NC(varData)
										End If
										'--- Check for number
										If Len(arrSearch(intCol - 1, 19)) > 0 Then
											If arrSearch(intCol - 1, 19) = "PERCENT" Or InStr(CStr(arrSearch(intCol - 1, 19)), "%") > 0 Then
												varData = varData & "%"
											Else
												varData = Format(varData, CStr(arrSearch(intCol - 1, 19)))
											End If
										End If

									ElseIf arrSearch(intCol - 1, 5) = "D" Then
										varData = Nothing
										If Not Utility.IsEmptyDate(rsRetrieve.Fields(intCol + 1).Value) Then
											' An arrSearch column 14 value of "Y" adds the medium
											' time after the short date. Empty dates leave the
											' cell blank.
											If arrSearch(intCol - 1, 14) = "Y" Then
												varData = Format(rsRetrieve.Fields(intCol + 1).Value, "Short Date") & " " & Format(rsRetrieve.Fields(intCol + 1).Value, "Medium Time")
											Else
												varData = Format(rsRetrieve.Fields(intCol + 1).Value, "Short Date")
											End If

										End If
									ElseIf arrSearch(intCol - 1, 5) = "B" Then
										If IsNumeric(rsRetrieve.Fields(intCol + 1).Value) Then
											' A numeric 0 shows "No" and any other number shows
											' "Yes". A non-numeric value shows "Yes" only when it
											' equals "Y".
											varData = IIf(rsRetrieve.Fields(intCol + 1).Value = 0, "No", "Yes")
										Else
											varData = IIf(rsRetrieve.Fields(intCol + 1).Value = "Y", "Yes", "No")
										End If
									Else
										varData = RTrim(CStr(CommonRef.CheckDecrypt(CStr(arrSearch(intCol - 1, 13)), (rsRetrieve.Fields(intCol + 1).Value), True, CStr(arrSearch(intCol - 1, 5)))))
									End If

									' Raised once per cell, after formatting and before the
									' subitem is added, with the row and the formatted value.
									RaiseEvent FillingOfGrid(Me.TableNumber, "MAIN", arrSearch(intCol - 1, 0), objTmpRow, varData)

									wrkItem = objTmpRow.SubItems.Add("")
									If Not IsNothing(varData) Then
										wrkItem.Text = varData
									End If
								Next

								' If no row matches, intPrevItem stays 0 and the first row is
								' selected.
								If Len(strSaveSysRowID) > 0 Then
									If rsRetrieve.Fields(1).Value = strSaveSysRowID Then
										intPrevItem = objTmpRow.Index()
										objTmpRow.Selected = True
									End If
								End If

								rsRetrieve.MoveNext()

							End While


							If fFirstLoop Then
								strActivity = "LOAD"
								' The totals row is tagged "SUMMINGCOL" to set it apart from data
								' rows, and any subtotal of zero leaves its cell empty.
								objTmpRow = .Items.Add("")
								objTmpRow.Tag = "SUMMINGCOL"

								For intCount = 0 To gintMaxFields
									If dblSubTotal(intCount) <> 0 Then
										varData = dblSubTotal(intCount)
										intRetCode = CommonRef.FindPropRow(CStr(arrSearch(intCount, 0)), arrFieldProp, -1)
										If intRetCode >= 0 Then
											If Len(arrFieldProp(intRetCode, 27)) > 0 Then
												varData = Format(varData, arrFieldProp(intRetCode, 27))
											End If
										End If

										If Len(arrSearch(intCount, 19)) > 0 Then
											If arrSearch(intCount, 19) = "PERCENT" Or InStr(arrSearch(intCount, 19), "%") > 0 Then
												varData = varData & "%"
											Else
												varData = Format(varData, arrSearch(intCount, 19))
											End If
										End If

										' Subitem 0 is the row text, so the column at index
										' intCount lives at subitem intCount+1. The loop pads the
										' row until that subitem exists.
										Do While objTmpRow.SubItems.Count <= intCount + 1
											objTmpRow.SubItems.Add("")
										Loop
										objTmpRow.SubItems(intCount + 1).Text = CStr(varData)
									End If
								Next
								strActivity = "NOACT"
							End If
							.SelectedItems.Clear()
							.Items(intPrevItem).Selected = True
							.Items(intPrevItem).EnsureVisible()
							' At this point objTmpRow is the last row added, which is the totals
							' row whenever one was built. Scatter runs only if IsSelected reports
							' that row as selected.
							If IsSelected(Me.grdReference, objTmpRow, False) Then
								Scatter(objTmpRow, True)
							End If
							If strActivity <> "LOAD" And .Enabled And .Visible Then
								.Focus()
							End If
							.TopItem = .Items(intPrevItem)
						End With

					Else
						' An empty result leaves the previous rows in place unless the search is
						' forced, in which case the grid is cleared.
						If v_blnForceSearch Then
							grdReference.Items.Clear()
						End If

						FillGrid = False
					End If

				End If

			End If

		End If

	End Function

End Class
