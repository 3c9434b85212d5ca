' Builds the HTML for one user-defined grid on a wizard-generated screen. It reads the grid's
' placement and definition from the reference tables, gathers the rows, and renders them as a
' striped, clickable table. The rows come either from ValidCol or from a SELECT assembled out of
' the grid's link, column and lookup definitions. The parent record's SysRowID and row data drive
' the filtering, and r_arrGridDefs supplies per-grid enabled flags and extra filters. Besides the
' returned HTML, it hands back three values by reference: whether a grid was printed, the right
' edge of the last grid in pixels, and JavaScript that greys out row links and Add buttons.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Web.HttpUtility
Imports System.Drawing
Imports CommonSystem.clsSystem
Imports CommonSystem.Declarations
Imports CommonDBLayer.clsCommonDBLayer
Imports CommonDBLayer.Arrayset
Partial Public Class clsScreenWizard

#Region "UDF Tab Grid Setup"
	''' <summary>
	''' Returns an empty string unless the container query succeeds. r_strGridPrinted, r_lngLastLeft
	''' and r_strDisableButtons are outputs. r_strDisableButtons is only appended to, never reset
	''' here, so script from several grids can build up in one string.
	''' </summary>
	Private Function SetupUDFGrids(ByRef Sys As CommonSystem.clsSystem, ByVal v_varSysRowID As Object, ByRef r_arrRowData As Object, ByRef r_lngLastLeft As Long, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByRef arrFieldProp As Object, ByVal TableNumber As Long, ByVal Activity As String, ByVal ViewOnly As Boolean, ByRef strTableName As String, ByVal strSysRowID As String, ByVal strSysRowIDType As String, ByVal v_lngGrid_ID As Long, ByRef r_strGridPrinted As String, ByRef r_arrGridDefs As Object, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean, ByVal NewDefaults As String, ByVal WhereClause As String, ByVal v_strSearchParam As String, ByRef r_strDisableButtons As String, ByVal v_intTab As Integer) As String
		' This function fills the area where the UDF grids defined with the wizard appear
		Dim strSQL As String
		' Columns of arrContainer: 0 Grid_ID, 1 Grid_Name, 2 Child_Tab_LinkID, 3-6
		' top/left/height/width in twips, 7 GridTab, 8 GridViewOnly, 9 child table name, 10 child
		' Tab_LinkID, 11 DefWhereClause, 13 Container_Tab, 15 UDFGrid, 16 GridHideAdd.
		Dim arrContainer As Object
		Dim arrTable As Object
		Dim arrColumn As Object
		Dim arrJoin As Object
		Dim arrChildTab As Object
		Dim arrLink As Object
		Dim arrParent As Object
		' Holds one row per parent/child link: column 0 is the upper-cased parent column name and
		' column 1 the upper-cased child column name.
		Dim arrWhere As Object
		Dim arrTemp As Object
		' Per displayed column: 0 pixel width, 1 heading label, 2 WebLink.
		Dim arrGridButtonDefs As Object
		Dim intCol As Integer
		Dim intRow As Integer
		Dim lngTemp As Long
		Dim strDisplayName As String
		Dim strGridTable As String
		Dim strTemp As String
		Dim lngWidth As Long
		Dim lngTop As Long
		Dim lngLeft As Long
		Dim lngHeight As Long
		Dim strDisplayNameSQL As String
		Dim blnColumnAdded As Boolean
		Dim strSelectColumns As String
		Dim strOrderBy As String
		Dim intJoinPos As Integer
		Dim intJoinLoop As Integer
		Dim intLinkLoop As Integer
		Dim intCount As Integer
		Dim strChildTab As String
		Dim strAlign As String = ""
		Dim strInner As String
		Dim strEncrypt As String = ""
		Dim strSuperEncrypt As String = ""
		Dim strCCNo As String = ""
		Dim strUDFSysRowID As String = ""
		Dim strUDFSysRowIDType As String = ""
		Dim intTotalLength As Integer
		Dim intArrayLoop As Integer
		Dim intPadding As Integer
		' In both branches, column 0 of each row carries the row's link target or SysRowID, and
		' visible data starts at column 1.
		Dim arrGrid As Object
		Dim intColLoop As Integer
		Dim lngStartRow As Long
		Dim lngEndRow As Long
		Dim intRowLoop As Integer
		Dim intMinRow As Integer
		Dim intMaxRow As Integer
		Dim strValue As Object
		Dim strCellAlign As String
		Dim strRowStyle As String
		Dim strRowID As String
		Dim blnFormatDate As Boolean
		Dim intLenPerChar As Integer
		Dim strGridButtonDefs As String = ""
		Dim intFieldPropsLoop As Integer
		Dim intWhereMax As Integer
		Dim intWhereLoop As Integer
		Dim intGridDefLoop As Integer
		Dim strWhereAdd As String
		Dim strGridButtonSQL As String = ""
		Dim strGridSearchWhere As String
		Dim strWhere As String = ""
		Dim strDefaultsSeen As String
		' Starts True so the grid is drawn unless r_arrGridDefs or ValidCol turns it off.
		Dim blnFirstFieldOnTab As Boolean = True
		Dim blnGridEnabled As Boolean = True
		Dim strSortColumns As String = ""
		Dim strReplaceString As String
		Dim strInputDescription As String = ""

		strInner = ""

		'Work out which grids are to appear in this column
		r_strGridPrinted = "N"

		SetupUDFGrids = ""
		' The filter includes the grid ID, so this normally yields a single grid. The LEFT JOIN
		' keeps grids whose container column has no RefColumn row.
		strSQL = "SELECT RefGrids.Grid_ID, RefGrids.Grid_Name, RefGrids.Child_Tab_LinkID, " & _
			"RefGrids.GridTop, RefGrids.GridLeft, RefGrids.GridHeight, RefGrids.GridWidth, " & _
			"RefGrids.GridTab, RefGrids.GridViewOnly, RefParent.Tablename, RefParent.Tab_LinkID, " & _
			"RefGrids.DefWhereClause, RefGrids.Container_Col_ID, RefGrids.Container_Tab, " & _
			"RefColumn.CType, " & _
			"RefGrids.UDFGrid, RefGrids.GridHideAdd " & _
			"FROM (RefGrids INNER JOIN RefParent ON RefGrids.CHILD_TAB_LINKID = RefParent.TAB_LINKID) " & _
			"LEFT JOIN REFCOLUMN ON (RefGrids.CONTAINER_COL_ID = REFCOLUMN.COL_ID) " & _
			"AND (RefGrids.TAB_LINKID = REFCOLUMN.TAB_LINKID) " & _
			"WHERE RefGrids.Tab_LinkID = " & TableNumber & " AND " & _
			"RefGrids.GridTab = " & v_intTab & " AND " & _
			"RefGrids.Container_Col_ID = " & v_lngContainer_Col_ID & " AND " & _
			"RefGrids.Grid_ID = " & v_lngGrid_ID & " " & _
			"ORDER BY RefGrids.GridTab, RefGrids.GridTop, RefGrids.GridLeft"

		' A failed query skips everything and leaves the empty return value set above. A Nothing
		' result is treated as no grids.
		If Sys.objRefCommonDB.OpenSQL(strSQL, arrContainer) Then

			If Not IsNothing(arrContainer) Then

				For intRow = 0 To UBound(arrContainer, 1)

					'Check to see if we're already on the tab containing the grids
					If Not IsNothing(r_arrGridDefs) Then
						' r_arrGridDefs is matched on the upper-cased grid name. Column 2 is the
						' enabled flag and column 3 the flag that allows printing.
						For intGridDefLoop = 0 To UBound(r_arrGridDefs, 1)
							If r_arrGridDefs(intGridDefLoop, 0) = UCase(arrContainer(intRow, 1)) Then
								blnFirstFieldOnTab = r_arrGridDefs(intGridDefLoop, 3)
								blnGridEnabled = r_arrGridDefs(intGridDefLoop, 2)
							End If
						Next
					End If

					' A current UDF tab of 0 shows the grid whatever its container tab. Otherwise
					' the grid's container tab must equal v_intCurrentUDFTab.
					If v_intTab = arrContainer(intRow, 7) And (v_intCurrentUDFTab = arrContainer(intRow, 13) Or v_intCurrentUDFTab = 0) And blnFirstFieldOnTab Then

						r_strGridPrinted = "Y"

						strSelectColumns = ""
						strWhereAdd = ""
						If Len(CC(arrContainer(intRow, 11))) > 0 Then
							' The default where clause gets a trailing " AND " so lookup clauses
							' can be appended. The surplus is trimmed after the column loop.
							strWhereAdd = CC(arrContainer(intRow, 11)) & " AND "
						End If

						strOrderBy = ""
						arrWhere = Nothing

						strGridTable = arrContainer(intRow, 9)
						' strDisplayNameSQL starts as the bare child table name and grows into the
						' nested INNER JOIN expression used as the FROM clause.
						strDisplayNameSQL = arrContainer(intRow, 9)
						' Fetches the name and type of the child table's SysRowID column, used in
						' the final SELECT.
						Call GetDBSpecific(Sys, arrContainer(intRow, 2), strUDFSysRowID, strUDFSysRowIDType)

						' These stay in twips until the conversion after the branch.
						lngTop = NC(arrContainer(intRow, 3))
						lngLeft = NC(arrContainer(intRow, 4))
						lngHeight = NC(arrContainer(intRow, 5))
						lngWidth = NC(arrContainer(intRow, 6))

						'Read in Array Set of Column Links
						If arrContainer(intRow, 15) = "Y" Then
							' UDFGrid grids take only headings and widths from RefGridsFields. The
							' label column name is chosen by appending Sys.SWLanguage to SLabel.
							strSQL = "SELECT CSize, SLabel" & Sys.SWLanguage & " As SLabel, Column_ref, WebLink FROM RefGridsFields " & _
								 "WHERE RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
								 "RefGridsFields.Grid_ID = " & arrContainer(intRow, 0) & " " & _
							 "ORDER BY RefGridsFields.Column_ref"

							Dim arrDef As CommonDBLayer.Arrayset
							If Not Sys.objRefCommonDB.OpenArraySet(strSQL, arrDef) Then GoTo GetUDFGridsFieldsError

							ReDim arrGridButtonDefs(CInt(arrDef.ArrayCount), 2)
							With arrDef
								If Not .IsEmptySet Then
									.MoveFirst()
									While Not .EOF
										lngTemp = NC(arrDef.DefField("CSize").Value(-1))
										' A size of 0 falls back to 1000 twips, which becomes 66
										' pixels after the integer division below.
										lngTemp = IIf(lngTemp = 0, 1000, lngTemp)
										strDisplayName = CC(arrDef.DefField("SLabel").Value(-1))
										lngTemp = lngTemp \ 15  '15 Twips equals a pixel
										' Each definition is stored at the recordset's
										' AbsolutePosition, so the array order follows the
										' Column_ref ordering of the query.
										arrGridButtonDefs(.AbsolutePosition, 0) = lngTemp
										arrGridButtonDefs(.AbsolutePosition, 1) = strDisplayName
										arrGridButtonDefs(.AbsolutePosition, 2) = arrDef.DefField("WebLink").Value(-1)
										.MoveNext()
									End While
								End If
							End With
							arrGrid = Nothing

							' The flag is reset before ValidCol, which receives it together with
							' arrGrid and the definitions. A False value afterwards suppresses the
							' grid body entirely.
							blnFirstFieldOnTab = True
							Call ValidCol(Sys, arrFieldProp, arrContainer(intRow, 1), 11, TableNumber, Activity, "", HideDelete, False, r_arrRowData, arrGrid, arrGridButtonDefs, strSortColumns, "", blnFirstFieldOnTab, Nothing, Nothing, "", "", WhereClause, False, Nothing)

							If blnFirstFieldOnTab Then
								If Not IsNothing(arrGridButtonDefs) Then
									'Set up the headers for the Grid Buttons
									strGridButtonDefs = strGridButtonDefs & "<tr>"
									intTotalLength = UBound(arrGridButtonDefs, 1)
									For intCol = 0 To intTotalLength
										' Only columns wider than 1 pixel are shown. CSize must be
										' at least 30 twips (30 \ 15 = 2) unless it was 0 and
										' defaulted.
										If NC(arrGridButtonDefs(intCol, 0)) > 1 Then
											strDisplayName = CC(arrGridButtonDefs(intCol, 1))
											strGridButtonDefs = strGridButtonDefs & "<TD style=""white-space: nowrap;width:" & NC(arrGridButtonDefs(intCol, 0)) & "px;"" class=""MainGridRowTitle"" align=""left""><font SIZE=""2"" FACE=""Arial"" COLOR=""#000080"">" & strDisplayName & "</font></td>" & vbCr
										End If
									Next
									strGridButtonDefs = strGridButtonDefs & "</tr>"
								End If

								If Not IsNothing(arrGrid) Then
									intMinRow = 0
									intMaxRow = UBound(arrGrid, 1)
									intPadding = UBound(arrGrid, 2)
									' Paging starts only when the last row index exceeds MaxRows.
									' The page number comes from the request value named SWGrid
									' plus the grid ID plus Page, for example SWGrid12Page.
									If intMaxRow > MaxRows Then
										' This URL reloads the current form for the same parent
										' record, search and add parameters, so the page bar's
										' links keep the screen's context.
										strReplaceString = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&SysRowID="
										strReplaceString = strReplaceString & Sys.WebParent.Server.URLEnCode(v_varSysRowID)
										strReplaceString = strReplaceString & v_strSearchParam
										strReplaceString = strReplaceString & "&UserString=" & Sys.objSecurity.UserString
										strReplaceString = strReplaceString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)
										strGridButtonSQL = GetNextBar(Sys, intMaxRow, strReplaceString, NC(GetCgiValue(Sys, "SWGrid" & arrContainer(intRow, 0) & "Page")), True, "SWGrid" & arrContainer(intRow, 0) & "Page")

										Call GetUDFGridPage(Sys, NC(GetCgiValue(Sys, "SWGrid" & arrContainer(intRow, 0) & "Page")), lngStartRow, lngEndRow)
										' GetUDFGridPage's start and end are reduced by one to
										' become array indices. Capping by the real last index
										' keeps the last page in range: a start of 21, an end of
										' 40 and 35 rows give indices 20 to 34.
										intMinRow = lngStartRow - 1
										intMaxRow = Min(lngEndRow - 1, intMaxRow)
									End If

									For intRowLoop = intMinRow To intMaxRow

										' Even row indices get a white background and odd ones
										' #EEF2F7. The same value restores the colour on
										' mouse-out.
										blnFormatDate = (intRowLoop Mod 2 = 0)

										' Column 0 here holds a link URL. A row is clickable only
										' if that URL is non-blank, the grid is not view-only and
										' the grid is enabled.
										strReplaceString = Trim(arrGrid(intRowLoop, 0))
										If Len(Trim(strReplaceString)) > 0 And CC(arrContainer(intRow, 8)) <> "Y" And blnGridEnabled Then
											strRowStyle = "UDFGridRowActive"
											strReplaceString = "window.open('" & strReplaceString & "','" & m_strTarget & "');"
										Else
											strRowStyle = "UDFGridRowInActive"
											strReplaceString = ""
										End If

										' Row IDs are the grid name plus a three-digit index, for
										' example GRID007 for index 7. The disable script uses
										' these IDs to find each row.
										strRowID = arrContainer(intRow, 1) & Format(intRowLoop, "000")
										strGridButtonDefs = strGridButtonDefs & "<tr id=""" & strRowID & """ style=""vertical-align: top;"" class=""" & strRowStyle & """ bgcolor="""
										strGridButtonDefs = strGridButtonDefs & IIf(blnFormatDate, "white", "#EEF2F7") & """ "

										' Once a row is clicked, m_blnSearchClicked becomes 1 and
										' the hover handlers stop changing colours.
										strGridButtonDefs = strGridButtonDefs & "onMouseOver=""if (m_blnSearchClicked==0){this.style.background = '#44739d';this.style.color='white';}"" "
										strGridButtonDefs = strGridButtonDefs & "onMouseOut=""if (m_blnSearchClicked==0){this.style.background = '" & IIf(blnFormatDate, "white", "#EEF2F7") & "';this.style.color='black';}"" "

										If Len(Trim(strReplaceString)) > 0 Then
											' The disable script greys each clickable row and
											' blanks its onclick, letting the page switch off
											' every grid link at once.
											r_strDisableButtons = r_strDisableButtons & "document.getElementById('" & strRowID & "').style.color='gray';" & vbCrLf
											r_strDisableButtons = r_strDisableButtons & "document.getElementById('" & strRowID & "').onclick="""";" & vbCr
											strGridButtonDefs = strGridButtonDefs & "onclick=""m_blnSearchClicked=1;this.style.color='aqua';" & strReplaceString & """" & vbCr
										End If

										strGridButtonDefs = strGridButtonDefs & ">" & vbCr

										For intColLoop = 1 To intPadding
											' Data column intColLoop maps to definition intColLoop
											' - 1 because column 0 of arrGrid is the link. Narrow
											' columns are skipped in the body, as they were in the
											' header.
											If NC(arrGridButtonDefs(intColLoop - 1, 0)) > 1 Then
												If Not IsNothing(arrGrid(intRowLoop, intColLoop)) AndAlso Len(Trim(CC(arrGrid(intRowLoop, intColLoop)))) > 0 Then

													strValue = arrGrid(intRowLoop, intColLoop)
													strCellAlign = "LEFT"
													If IsNumeric(strValue) Then strCellAlign = "RIGHT"
													strValue = Trim(strValue)
													' Literal &nbsp; entities are turned into spaces
													' before HtmlEncode, which would otherwise print
													' them as text.
													strValue = Trim(Replace(strValue, "&nbsp;", " "))
													' About 6 pixels are allowed per character. A
													' 60-pixel column holds 10 characters: a
													' 13-character value becomes its first 10 characters
													' plus "...", while a 12-character value is kept
													' whole. Values starting with "<" are never cut.
													intLenPerChar = NC(arrGridButtonDefs(intColLoop - 1, 0)) \ 6
													If intLenPerChar < (Len(strValue) - 2) And Left(strValue, 1) <> "<" Then
														strValue = RTrim(Left(strValue, intLenPerChar)) & "..."
													End If

													strGridButtonDefs = strGridButtonDefs & "<TD class=""" & strRowStyle & """ style=""white-space: nowrap;"" ALIGN=" & strCellAlign & ">" & HtmlEncode(CStr(strValue)) & "</TD>" & vbCr

												Else
													strGridButtonDefs = strGridButtonDefs & "<TD class=""" & strRowStyle & """>&nbsp;</TD>" & vbCr
												End If
											End If
										Next
										strGridButtonDefs = strGridButtonDefs & "</tr>"
									Next
									If Len(Trim(strGridButtonSQL)) > 0 Then
										' The page bar goes in a footer row spanning intPadding
										' columns.
										strGridButtonDefs = strGridButtonDefs & "<tr><TD class=""UDFGridBottom"" colspan=""" & intPadding & """>" & strGridButtonSQL & "</td></tr>"
									End If
								End If

							Else
								' When ValidCol turns the flag off, the accumulated markup is
								' discarded and only the empty table wrapper is emitted.
								strGridButtonDefs = ""
							End If

						Else

							If Not Sys.IsWindowsForm Then
								' For web pages, the stored query-builder where and from values
								' for the child table are cleared before the grid is built.
								Sys.WebParent.XSession.Value("QBWhere" & ConvertTableNumber(arrContainer(intRow, 2), m_strFlags)) = ""
								Sys.WebParent.XSession.Value("QBFrom" & ConvertTableNumber(arrContainer(intRow, 2), m_strFlags)) = ""
							End If

							' Parent-side link columns. They are paired by position with the
							' child-side rows of the next query, so both queries are ordered by
							' RefGridsLink.Col_ID.
							strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefGridsLink, RefColumn, RefParent " & _
									"WHERE RefGridsLink.Tab_LinkID = " & TableNumber & " AND " & _
									"RefGridsLink.Grid_ID = " & arrContainer(intRow, 0) & " AND " & _
									"RefColumn.Tab_LinkID = " & TableNumber & " AND " & _
									"RefColumn.Col_ID = RefGridsLink.Col_ID AND " & _
									"RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
									"ORDER BY RefGridsLink.Col_ID"
							If Not Sys.objRefCommonDB.OpenSQL(strSQL, arrTable) Then GoTo GetUDFGridsStructureError
							strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefGridsLink, RefColumn, RefParent " & _
									"WHERE RefGridsLink.Tab_LinkID = " & TableNumber & " AND " & _
									"RefGridsLink.Grid_ID = " & arrContainer(intRow, 0) & " AND " & _
									"RefColumn.Tab_LinkID = " & arrContainer(intRow, 2) & " AND " & _
									"RefColumn.Col_ID = RefGridsLink.Child_Col_ID AND " & _
									"RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
									"ORDER BY RefGridsLink.Col_ID"
							If Not Sys.objRefCommonDB.OpenSQL(strSQL, arrParent) Then GoTo GetUDFGridsStructureError
							arrWhere = Nothing
							' Builds the FROM clause. With child table C, parent P and links K1
							' then K2, the first pass gives (C INNER JOIN P ON P.K1 = C.K1). The
							' second pass inserts " AND P.K2 = C.K2" before the first ")" after
							' that join.
							If Not IsNothing(arrTable) Then

								intCount = UBound(arrTable, 1)
								ReDim arrWhere(intCount, 1)

								For intArrayLoop = 0 To intCount
									arrWhere(intArrayLoop, 0) = Trim(UCase(arrTable(intArrayLoop, 1)))
									arrWhere(intArrayLoop, 1) = Trim(UCase(arrParent(intArrayLoop, 1)))
									intJoinPos = InStr(strDisplayNameSQL, "INNER JOIN " & arrTable(intArrayLoop, 0))
									If intJoinPos = 0 Then
										strDisplayNameSQL = "(" & strDisplayNameSQL & " INNER JOIN " & arrTable(intArrayLoop, 0) & " ON " & arrTable(intArrayLoop, 0) & "." & arrTable(intArrayLoop, 1) & " = " & arrParent(intArrayLoop, 0) & "." & arrParent(intArrayLoop, 1) & ")"
									Else
										intJoinPos = InStr(intJoinPos, strDisplayNameSQL, ")")
										strDisplayNameSQL = Left(strDisplayNameSQL, intJoinPos - 1) & " AND " & arrTable(intArrayLoop, 0) & "." & arrTable(intArrayLoop, 1) & " = " & arrParent(intArrayLoop, 0) & "." & arrParent(intArrayLoop, 1) & Mid(strDisplayNameSQL, intJoinPos)
									End If
								Next intArrayLoop
							End If

							' Columns of arrColumn: 0 child table, 1 column name, 2 CSize, 3
							' label, 4 Sort, 5 CType, 6 Link, 7 Child_Col_ID, 8 Column_Ref, 9
							' InclTime, 10 CDecDigits, 11 WebLink, 12-14 encryption and
							' card-number flags.
							strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefGridsFields.CSize, " & _
								 "RefGridsFields.SLabel" & Sys.SWLanguage & " As SLabel, RefGridsFields.Sort, " & _
								 "RefColumn.CType, RefGridsFields.Link, RefGridsFields.Child_Col_ID, " & _
								 "RefGridsFields.Column_Ref, RefColumn.InclTime, RefColumn.CDecDigits, " & _
								 "RefGridsFields.WebLink, RefColumn.Encrypt, RefColumn.SuperEncrypt, " & _
								 "RefColumn.CCNo FROM RefGridsFields, RefColumn, RefParent " & _
								 "WHERE RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
									 "RefGridsFields.Grid_ID = " & arrContainer(intRow, 0) & " AND " & _
									 "RefColumn.Tab_LinkID = " & arrContainer(intRow, 2) & " AND " & _
									 "RefColumn.Col_ID = RefGridsFields.Child_Col_ID AND " & _
									 "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
								 "ORDER BY RefGridsFields.Column_ref"

							If Not Sys.objRefCommonDB.OpenSQL(strSQL, arrColumn) Then GoTo GetUDFGridsFieldsError


							If Not IsNothing(arrColumn) Then

								intTotalLength = UBound(arrColumn, 1)
								' arrTemp keeps the per-column rendering rules read later by the
								' data loop: 0 type, 1 InclTime, 4 number format, 5 alignment, 6
								' pixel width, 8-10 decryption flags.
								ReDim arrTemp(intTotalLength, 10)
								For intCol = 0 To intTotalLength
									blnColumnAdded = True

									If CC(arrColumn(intCol, 6)) = "Y" Then
										' For a linked column, the 'A' row returns the lookup
										' table's key column and the 'B' row its display column.
										' TempOrder guarantees the key comes first.
										strSQL = "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, " & _
												"RefParent.DefWhereClause, RefColumn.Encrypt, RefColumn.SuperEncrypt, RefColumn.CCNo, 'A' As TempOrder " & _
												"FROM RefGridsFields, RefParent, RefColumn " & _
												"WHERE RefGridsFields.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
												"RefGridsFields.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
												"RefGridsFields.Link_Col_ID = RefColumn.Col_ID AND " & _
												"RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
												"RefGridsFields.Grid_ID = " & arrContainer(intRow, 0) & " AND " & _
												"RefGridsFields.Child_Col_ID = " & arrColumn(intCol, 7) & " AND " & _
												"RefGridsFields.Column_Ref = " & arrColumn(intCol, 8) & " " & _
												"UNION " & _
												"SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, " & _
												"RefParent.DefWhereClause, RefColumn.Encrypt, RefColumn.SuperEncrypt, RefColumn.CCNo, 'B' As TempOrder " & _
												"FROM RefGridsFields, RefParent, RefColumn " & _
												"WHERE RefGridsFields.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
												"RefGridsFields.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
												"RefGridsFields.Link_Disp_Col_ID = RefColumn.Col_ID AND " & _
												"RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
												"RefGridsFields.Grid_ID = " & arrContainer(intRow, 0) & " AND " & _
												"RefGridsFields.Child_Col_ID = " & arrColumn(intCol, 7) & " AND " & _
												"RefGridsFields.Column_Ref = " & arrColumn(intCol, 8) & " " & _
												"ORDER BY TempOrder"

										If Not Sys.objRefCommonDB.OpenSQL(strSQL, arrLink) Then GoTo GetUDFGridsStructureError

										If Not IsNothing(arrLink) Then
											' The lookup is used only when exactly two rows come
											' back. In that case the display column replaces the
											' child's own column in the select list and sort.
											If UBound(arrLink, 1) = 1 Then
												blnColumnAdded = False
												strChildTab = arrLink(0, 0)

												' Joins the lookup table onto strDisplayNameSQL
												' through the child column. Whatever name
												' strChildTab holds afterwards is used as the lookup
												' table's name from here on.
												Call Add2Joins(intDBType, arrColumn(intCol, 0), arrColumn(intCol, 1), strChildTab, arrLink(0, 1), strDisplayNameSQL, strWhereAdd, True, "", "")
												strInputDescription = strChildTab

												If Len(Trim(CC(arrLink(0, 3)))) > 0 And UCase(arrLink(0, 0)) <> UCase(strChildTab) Then
													' When the lookup table's name differs, its default
													' where clause is rewritten to use that name as the
													' column prefix. This also upper-cases the clause.
													arrLink(0, 3) = Replace(UCase(arrLink(0, 3)), UCase(arrLink(0, 0)) & ".", UCase(strChildTab) & ".")
												End If

												arrLink(0, 0) = strChildTab
												arrLink(1, 0) = strChildTab
												strSelectColumns = strSelectColumns & arrLink(1, 0) & "." & arrLink(1, 1) & ", "

												Select Case CC(arrColumn(intCol, 4))
													Case "A"
														strOrderBy = strOrderBy & arrLink(1, 0) & "." & arrLink(1, 1) & " ASC, "
													Case "D"
														strOrderBy = strOrderBy & arrLink(1, 0) & "." & arrLink(1, 1) & " DESC, "
												End Select
												If Len(Trim(CC(arrLink(0, 3)))) > 0 Then
													strWhereAdd = strWhereAdd & CC(arrLink(0, 3)) & " AND "
												End If

												' Type 'H' rows in RefAddLinks supply further join
												' columns between the child table and this grid's
												' lookup table.
												strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName FROM " & _
														"RefAddLinks, RefParent, RefColumn WHERE " & _
														"RefAddLinks.Tab_LinkID = " & TableNumber & " AND " & _
														"RefAddLinks.Col_ID = " & arrColumn(intCol, 7) & " AND " & _
														"RefAddLinks.Grid_ID = " & arrContainer(intRow, 0) & " AND " & _
														"RefAddLinks.LinkType = 'H' AND " & _
														"RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " & _
														"RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " & _
														"RefColumn.Col_ID = RefAddLinks.Link_Col_ID " & _
														"ORDER BY RefAddLinks.Column_Ref"

												If Sys.objRefCommonDB.OpenSQL(strSQL, arrJoin) Then

													If Not IsNothing(arrJoin) Then
														For intJoinLoop = 0 To UBound(arrJoin, 1)
															For intLinkLoop = 0 To UBound(arrColumn, 1)

																strSQL = "SELECT CName FROM RefColumn WHERE " & _
																		 "Tab_LinkID = " & arrContainer(intRow, 2) & " AND " & _
																		 "Col_ID = " & arrJoin(intJoinLoop, 0)
																If Sys.objRefCommonDB.OpenSQL(strSQL, arrChildTab) Then

																	If Not IsNothing(arrChildTab) Then
																		strChildTab = strInputDescription
																		' Each extra link is joined onto the same lookup
																		' name captured in strInputDescription, so all
																		' conditions land on one join.
																		Call Add2Joins(intDBType, WF2(arrColumn(intCol, 0), intDBType), WF2(arrChildTab(0, 0), intDBType), strChildTab, WF2(arrJoin(intJoinLoop, 2), intDBType), strDisplayNameSQL, strWhereAdd, False, WF2(arrJoin(intJoinLoop, 1), intDBType), "")
																		arrJoin(intJoinLoop, 1) = strChildTab
																	End If
																End If

																Exit For

															Next intLinkLoop

														Next intJoinLoop

													End If
												End If

												strAlign = "left"
												' Types A, S and N are right-aligned, and everything
												' else is left-aligned.
												If InStr("A|S|N", arrLink(1, 2)) > 0 Then
													strAlign = "right"
												End If

												strEncrypt = CC(arrLink(1, 4))
												strSuperEncrypt = CC(arrLink(1, 5))
												strCCNo = CC(arrLink(1, 6))
											End If
										End If

									Else
										' Unlinked columns take their encryption flags and
										' alignment from their own RefColumn row.
										strEncrypt = CC(arrColumn(intCol, 12))
										strSuperEncrypt = CC(arrColumn(intCol, 13))
										strCCNo = CC(arrColumn(intCol, 14))
										strAlign = "left"
										If InStr("A|S|N", arrColumn(intCol, 5)) > 0 Then
											strAlign = "right"
										End If
									End If

									' This is False only when a lookup replaced the column.
									' Otherwise the child column itself is selected, and sorted if
									' Sort is A or D.
									If blnColumnAdded Then

										strSelectColumns = strSelectColumns & arrColumn(intCol, 0) & "." & arrColumn(intCol, 1) & ", "

										Select Case CC(arrColumn(intCol, 4))
											Case "A"
												strOrderBy = strOrderBy & arrColumn(intCol, 0) & "." & arrColumn(intCol, 1) & " ASC, "
											Case "D"
												strOrderBy = strOrderBy & arrColumn(intCol, 0) & "." & arrColumn(intCol, 1) & " DESC, "
										End Select
									End If

									'Work out length
									lngTemp = NC(arrColumn(intCol, 2))
									lngTemp = IIf(lngTemp = 0, 1000, lngTemp)
									strDisplayName = CC(arrColumn(intCol, 3))
									' A blank label falls back to the column name.
									strDisplayName = IIf(Len(strDisplayName) = 0, arrColumn(intCol, 1), strDisplayName)

									lngTemp = lngTemp \ 15  '15 Twips equals a pixel
									' Header cells follow the same 2-pixel minimum as the body.
									' Each header cell's width is also kept in arrTemp(intCol, 6).
									If lngTemp > 1 Then
										strGridButtonDefs = strGridButtonDefs & "<TD style=""white-space: nowrap;width:" & lngTemp & "px;"" class=""MainGridRowTitle"" align=""left""><font SIZE=""2"" FACE=""Arial"" COLOR=""#000080"">" & strDisplayName & "</font></td>" & vbCr
									End If

									arrTemp(intCol, 0) = arrColumn(intCol, 5)
									arrTemp(intCol, 1) = arrColumn(intCol, 9)
									arrTemp(intCol, 2) = arrColumn(intCol, 7)
									arrTemp(intCol, 3) = arrColumn(intCol, 8)
									arrTemp(intCol, 7) = arrColumn(intCol, 11)
									arrTemp(intCol, 8) = strEncrypt
									arrTemp(intCol, 9) = strSuperEncrypt
									arrTemp(intCol, 10) = strCCNo
									arrTemp(intCol, 5) = strAlign
									arrTemp(intCol, 6) = lngTemp
									arrTemp(intCol, 4) = ""

									' Numeric types with decimal digits get a format string
									' starting with "0." from MyString. Others keep an empty
									' format and go through the decryption path when displayed.
									If InStr("NAS", arrColumn(intCol, 5)) > 0 And NC(arrColumn(intCol, 10)) > 0 Then
										arrTemp(intCol, 4) = "0." & MyString(NC(arrColumn(intCol, 10)), "0")
									End If
								Next intCol

								'strOrderBy - formatting
								strSelectColumns = Left(strSelectColumns, Len(strSelectColumns) - 2)
								' Strip the trailing ", " from the sort list and the trailing "
								' AND " from the where text left by the loop.
								If strOrderBy <> "" Then
									strOrderBy = Left(strOrderBy, Len(strOrderBy) - 2)
								End If
								If Right(strWhereAdd, 5) = " AND " Then
									strWhereAdd = Left(strWhereAdd, Len(strWhereAdd) - 5)
								End If

							End If

							' Closes the header row.
							strGridButtonDefs = strGridButtonDefs & "</tr>"

							' New or replicated records have no saved parent yet, so no rows are
							' fetched and only the header and footer are drawn.
							If Activity <> "NEW" And Activity <> "REPLICATE" And Not IsNothing(r_arrRowData) Then
								'set up where...

								strDefaultsSeen = GetNewDefaults(Sys, arrFieldProp, arrWhere, strGridTable, strWhere, r_arrRowData)
								' With no link rows, intWhereMax is -1 and the inner loop never
								' runs.
								intWhereMax = If(IsNothing(arrWhere), -1, UBound(arrWhere, 1))
								strGridSearchWhere = ""
								' Field properties whose column 16 is "N" and whose name matches a
								' parent link column each add one equality against the parent's
								' current value. InStr stops the same condition from being added
								' twice.
								For intFieldPropsLoop = 0 To UBound(arrFieldProp, 1)
									If arrFieldProp(intFieldPropsLoop, 16) = "N" Then
										For intWhereLoop = 0 To intWhereMax
											If arrFieldProp(intFieldPropsLoop, 0) = arrWhere(intWhereLoop, 0) Then
												strTemp = strTableName & "." & arrWhere(intWhereLoop, 0) & " = " & SQLFieldType(Sys, r_arrRowData(0, intFieldPropsLoop), arrFieldProp(intFieldPropsLoop, 1), arrFieldProp(intFieldPropsLoop, 12), arrFieldProp(intFieldPropsLoop, 39), arrFieldProp(intFieldPropsLoop, 48), arrFieldProp(intFieldPropsLoop, 26), intDBType) & " AND "
												If InStr(strGridSearchWhere, strTemp) = 0 Then
													strGridSearchWhere = strGridSearchWhere & strTemp
												End If
												Exit For
											End If
										Next intWhereLoop
									End If
								Next intFieldPropsLoop
								If Len(strGridSearchWhere) > 0 Then
									' Removes the final five-character " AND ".
									strGridSearchWhere = Left(strGridSearchWhere, Len(strGridSearchWhere) - 5)
								End If

								strSQL = "SELECT " & strGridTable & "." & strUDFSysRowID & " AS SysRowID, " & strSelectColumns & " FROM " & strDisplayNameSQL
								' Rows are limited to those joined to this parent SysRowID, then
								' narrowed by the default and lookup clauses and the parent-value
								' conditions.
								strSQL = strSQL & " WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(v_varSysRowID, strSysRowIDType) & IIf(Len(strWhereAdd) > 0, " AND " & strWhereAdd, "") & IIf(Len(strGridSearchWhere) > 0, " AND " & strGridSearchWhere, "")

								If Not IsNothing(r_arrGridDefs) Then
									For intGridDefLoop = 0 To UBound(r_arrGridDefs, 1)
										If r_arrGridDefs(intGridDefLoop, 0) = UCase(arrContainer(intRow, 1)) Then
											If Len(r_arrGridDefs(intGridDefLoop, 1)) > 0 Then
												' An extra filter held for this grid in
												' r_arrGridDefs column 1 is appended as-is.
												strSQL = strSQL & " AND " & r_arrGridDefs(intGridDefLoop, 1)
											End If
										End If
									Next intGridDefLoop
								End If

								If strOrderBy <> "" Then
									strSQL = strSQL & " ORDER BY " & strOrderBy
								End If

								' Structure queries use objRefCommonDB, while the grid data comes
								' from objSWCommonDB.
								If Not Sys.objSWCommonDB.OpenSQL(strSQL, arrGrid) Then GoTo GetUDFDataError

								' arrGrid passes through ValidCol before rendering. Row 0 column 0
								' is still read as the SysRowID afterwards.
								Call ValidCol(Sys, arrFieldProp, arrContainer(intRow, 1), 11, TableNumber, Activity, "", HideDelete, False, r_arrRowData, arrGrid, Nothing, "_top", "", False, Nothing, Nothing, strDefaultsSeen, strWhere, WhereClause, False, Nothing)

								If Not IsNothing(arrGrid) Then

									intMinRow = 0
									intMaxRow = UBound(arrGrid, 1)
									intPadding = UBound(arrGrid, 2)
									If intMaxRow > MaxRows Then
										strReplaceString = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&SysRowID="
										strReplaceString = strReplaceString & Sys.WebParent.Server.URLEnCode(v_varSysRowID)
										strReplaceString = strReplaceString & v_strSearchParam
										strReplaceString = strReplaceString & "&UserString=" & Sys.objSecurity.UserString
										strReplaceString = strReplaceString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)
										strGridButtonSQL = GetNextBar(Sys, intMaxRow, strReplaceString, NC(GetCgiValue(Sys, "SWGrid" & arrContainer(intRow, 0) & "Page")), True, "SWGrid" & arrContainer(intRow, 0) & "Page")

										Call GetUDFGridPage(Sys, NC(GetCgiValue(Sys, "SWGrid" & arrContainer(intRow, 0) & "Page")), lngStartRow, lngEndRow)
										intMinRow = lngStartRow - 1
										intMaxRow = Min(lngEndRow - 1, intMaxRow)
									End If

									For intRowLoop = intMinRow To intMaxRow

										blnFormatDate = (intRowLoop Mod 2 = 0)

										strReplaceString = ""
										' Row links open the child table's form for that row's
										' SysRowID. The view-only flag, defaults and where text go
										' encrypted in SWQUERY, and the target is m_strTarget.
										If Not Sys.ViewOnly And CC(arrContainer(intRow, 8)) <> "Y" And blnGridEnabled Then
											strRowStyle = "UDFGridRowActive"
											strReplaceString = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & arrContainer(intRow, 10) & "&SysRowID="
											strReplaceString = strReplaceString & Sys.WebParent.Server.URLEnCode(arrGrid(intRowLoop, 0))
											strReplaceString = strReplaceString & "&SWQUERY=" & xx_crypt("&ViewOnly=" & IIf(ViewOnly, "Y", "N") & strDefaultsSeen & strWhere) & XFormsParameters(Sys)
											strReplaceString = strReplaceString & "&UserString=" & Sys.objSecurity.UserString
											strReplaceString = "window.open('" & strReplaceString & "','" & m_strTarget & "');"
										Else
											strRowStyle = "UDFGridRowInActive"
										End If

										strRowID = arrContainer(intRow, 1) & Format(intRowLoop, "000")
										strGridButtonDefs = strGridButtonDefs & "<tr id=""" & strRowID & """ style=""vertical-align: top;"" class=""" & strRowStyle & """ bgcolor="""
										strGridButtonDefs = strGridButtonDefs & IIf(blnFormatDate, "white", "#EEF2F7") & """ "

										strGridButtonDefs = strGridButtonDefs & "onMouseOver=""if (m_blnSearchClicked==0){this.style.background = '#44739d';this.style.color='white';}"" "
										strGridButtonDefs = strGridButtonDefs & "onMouseOut=""if (m_blnSearchClicked==0){this.style.background = '" & IIf(blnFormatDate, "white", "#EEF2F7") & "';this.style.color='black';}"" "

										If Len(Trim(strReplaceString)) > 0 Then
											r_strDisableButtons = r_strDisableButtons & "document.getElementById('" & strRowID & "').style.color='gray';" & vbCrLf
											r_strDisableButtons = r_strDisableButtons & "document.getElementById('" & strRowID & "').onclick="""";" & vbCr
											strGridButtonDefs = strGridButtonDefs & "onclick=""m_blnSearchClicked=1;this.style.color='aqua';" & strReplaceString & """" & vbCr
										End If

										strGridButtonDefs = strGridButtonDefs & ">" & vbCr

										For intColLoop = 1 To intPadding
											' arrTemp is indexed one behind the data column
											' because column 0 holds the SysRowID.
											If arrTemp(intColLoop - 1, 6) > 1 Then
												If Not IsNothing(arrGrid(intRowLoop, intColLoop)) AndAlso Len(Trim(CC(arrGrid(intRowLoop, intColLoop)))) > 0 Then
													strValue = ""
													If arrTemp(intColLoop - 1, 0) = "D" Then
														' An empty date renders as blank. When InclTime is
														' "Y", the value is passed a second time to
														' DateFormatIntlLong.
														If Not IsEmptyDate(arrGrid(intRowLoop, intColLoop)) Then
															If arrTemp(intColLoop - 1, 1) = "Y" Then
																strValue = DateFormatIntlLong(Sys, arrGrid(intRowLoop, intColLoop), arrGrid(intRowLoop, intColLoop))
															Else
																strValue = DateFormatIntlLong(Sys, arrGrid(intRowLoop, intColLoop))
															End If
														End If
														strCellAlign = "LEFT"
													ElseIf arrTemp(intColLoop - 1, 0) = "B" Then
														' Numeric booleans show "No" for 0 and "Yes"
														' otherwise. Text booleans show "Yes" only for "Y".
														If IsNumeric(arrGrid(intRowLoop, intColLoop)) Then
															strValue = IIf(arrGrid(intRowLoop, intColLoop) = 0, "No", "Yes")
														Else
															strValue = IIf(arrGrid(intRowLoop, intColLoop) = "Y", "Yes", "No")
														End If

													ElseIf InStr("NAS", arrTemp(intColLoop - 1, 0)) > 0 And Len(arrTemp(intColLoop - 1, 4)) > 0 Then
														' With format "0.00", a value of 3.14159 renders as
														' 3.14.
														strValue = Format(arrGrid(intRowLoop, intColLoop), arrTemp(intColLoop - 1, 4))
														strCellAlign = "RIGHT"
													Else

														' All remaining values go through CheckDecrypt with
														' the column's Encrypt, SuperEncrypt and CCNo flags.
														strValue = CheckDecrypt(Sys, CC(arrTemp(intColLoop - 1, 8)), CC(arrTemp(intColLoop - 1, 9)), CC(arrTemp(intColLoop - 1, 10)), arrGrid(intRowLoop, intColLoop), False, "")
														strCellAlign = "LEFT"
													End If

													' Uses the same 6-pixels-per-character truncation as
													' the UDF branch, measured after formatting.
													intLenPerChar = NC(arrTemp(intColLoop - 1, 6)) \ 6
													strValue = Trim(strValue)
													If intLenPerChar < (Len(strValue) - 2) And Left(strValue, 1) <> "<" Then
														strValue = RTrim(Left(strValue, intLenPerChar)) & "..."
													End If

													' The cell alignment comes from arrTemp(, 5), the
													' alignment chosen when the columns were read.
													strGridButtonDefs = strGridButtonDefs & "<TD class=""" & strRowStyle & """ style=""white-space: nowrap;"" ALIGN=" & arrTemp(intColLoop - 1, 5) & ">" & HtmlEncode(CStr(strValue)) & "</TD>" & vbCr
												Else
													strGridButtonDefs = strGridButtonDefs & "<TD class=""" & strRowStyle & """>&nbsp;</TD>" & vbCr
												End If
											End If
										Next intColLoop
										strGridButtonDefs = strGridButtonDefs & "</tr>"
									Next intRowLoop
								End If

							End If

							If Len(Trim(strGridButtonSQL)) > 0 Then
								' The footer spans one column per defined grid field.
								strGridButtonDefs = strGridButtonDefs & "<tr><TD class=""UDFGridBottom"" colspan=""" & intTotalLength + 1 & """>" & strGridButtonSQL & "</td></tr>"
							End If

							' The button row appears only for editable screens and enabled,
							' non-view-only grids.
							If Not Sys.ViewOnly And CC(arrContainer(intRow, 8)) <> "Y" And blnGridEnabled Then
								strGridButtonDefs = strGridButtonDefs & "<tr style=""vertical-align: top;"">"
								strGridButtonDefs = strGridButtonDefs & "<TD class=""UDFGridBottom"" colspan=""" & intTotalLength + 1 & """>"

								' Add is suppressed by GridHideAdd and for unsaved parents. It
								' opens the child form in NEW mode carrying the same encrypted
								' defaults and where text as the row links.
								If CC(arrContainer(intRow, 16)) <> "Y" And Activity <> "NEW" And Activity <> "REPLICATE" Then
									'Create a New Button
									strReplaceString = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & arrContainer(intRow, 10) & "&Activity=NEW&UserString=" & Sys.objSecurity.UserString
									strReplaceString = strReplaceString & "&SWQUERY=" & xx_crypt(strDefaultsSeen & strWhere)
									strReplaceString = strReplaceString & XFormsParameters(Sys)
									strGridButtonDefs = strGridButtonDefs & "<button type=button name=""cmdAdd" & arrContainer(intRow, 0) & """ id=""cmdAdd" & arrContainer(intRow, 0) & """ " & "onclick=window.open(""" & strReplaceString & """,""" & m_strTarget & """);>" & "<img border=""0"" name=""imgAdd" & arrContainer(intRow, 0) & """ id=""imgAdd" & arrContainer(intRow, 0) & """ src=""" & Sys.SWServerName & "Images/AddGrid.gif"">" & "<label style=""font-family: Arial; font-size: 9pt"">&nbsp;Add</label></button>"
									' The Add button and its image are also named in the disable
									' script, which swaps the image for the dimmed version.
									r_strDisableButtons = r_strDisableButtons & "document.getElementById('cmdAdd" & arrContainer(intRow, 0) & "').disabled=true;" & vbCr
									r_strDisableButtons = r_strDisableButtons & "document.getElementById('imgAdd" & arrContainer(intRow, 0) & "').src=""" & Sys.SWServerName & "Images/dimAddGrid.gif"";" & vbCr
									strGridButtonDefs = strGridButtonDefs & "&nbsp;"
								End If
								strGridButtonDefs = strGridButtonDefs & "</TD>"
								strGridButtonDefs = strGridButtonDefs & "</tr>"
							End If

						End If

						' Integer division rounds down, so 1000 twips becomes 66 pixels.
						lngWidth = lngWidth \ 15 '15 Twips equals a pixel
						lngLeft = lngLeft \ 15 '15 Twips equals a pixel
						lngHeight = lngHeight \ 15 '15 Twips equals a pixel
						lngTop = lngTop \ 15 '15 Twips equals a pixel

						' The grid rows sit in an inner borderless table wrapped by a
						' UDFGrid-styled table. Output from several container rows is
						' concatenated.
						strInner = strInner & "<table class=""UDFGrid""><tr><td>"
						strInner = strInner & "<table BORDER=""0"" CELLSPACING=""0"" cellpadding=""2"">"
						strInner = strInner & strGridButtonDefs
						strInner = strInner & "</table>"
						strInner = strInner & "</td></tr></table>"
					End If

				Next intRow
			End If

			' Reports the right edge in pixels of the last grid handled. When no row passed the
			' tab check, this is the initial zero position.
			r_lngLastLeft = lngLeft + lngWidth
			' Assigned only here, so the error exits below return the empty string set at the
			' start, and r_lngLastLeft is left unchanged on those paths.
			SetupUDFGrids = strInner
		End If

		Exit Function

' Failures while reading field definitions end the function with whatever output state has been
' set so far.
GetUDFGridsFieldsError:
		Exit Function

GetUDFGridsStructureError:
		Exit Function

GetUDFDataError:
		Exit Function

	End Function
#End Region

End Class
