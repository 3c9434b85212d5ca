' Supports letter and document merging by loading the list of merge fields a table offers,
' recording a one-record WHERE clause in the session, and filling a document's merge fields with
' values read from the database. Each database field is keyed as "table|column|parent table|parent
' column". LoadMergeFields writes that key into client-side links, and MergeDocument parses it
' back out of the document text. MergeDocument reads FieldDesc and FieldType from the field
' Arrayset it is given, so it expects a set shaped like the one LoadMergeFields fills for the same
' table. Table structure and reference data are read through objRefCommonDB, while record values
' are read through objSWCommonDB.
Imports Solberix.Components.Web

Module SWDocumentsCode

	''' <summary>
	''' Stores a "Table.Column=literal" condition for one record in the session under
	''' "LettersWhereClause". For example, with table Clients, SysRowID "ID", type "N" and value 42
	''' it stores "Clients.ID=42". If the lookup fails or returns no rows, nothing is written and
	''' any earlier session value stays.
	''' </summary>
	Public Sub SetLettersFilter(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_varSysRowID As Object)

		Dim l_rsTableInfo As CommonDBLayer.Arrayset
		Dim l_strSQL As String
		Dim l_blnResult As Boolean
		Dim l_strTableName As String
		Dim l_strSysRowIDType As String
		Dim l_strSysRowID As String
		Dim l_strWhere As String

		l_strSQL = ""
		l_rsTableInfo = New CommonDBLayer.Arrayset

		' Rows with DBType -1 apply to every database type. Only the first returned row is used
		' below.
		l_strSQL = "SELECT RefParent.TableName, RefDBSpecific.DBType, RefDBSpecific.SysRowIDType, RefDBSpecific.SysRowID FROM RefParent" & _
			" INNER JOIN RefDBSpecific ON RefDBSpecific.Tab_LinkID = RefParent.Tab_LinkID WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & _
			" AND (DBType = -1 or DBType = " & CInt(Sys.DBType) & ")"

		l_blnResult = Sys.objRefCommonDB.OpenArraySet(l_strSQL, l_rsTableInfo)
		If l_blnResult Then
			If Not l_rsTableInfo.IsEmptySet() Then
				l_strTableName = l_rsTableInfo.DefField("TableName").Value(0)
				l_strSysRowIDType = l_rsTableInfo.DefField("SysRowIDType").Value(0)
				l_strSysRowID = l_rsTableInfo.DefField("SysRowID").Value(0)
				' The column side comes from ConvertSysRowID and the value side from
				' SQLSysRowIDType, both using the row-ID type read from the reference tables.
				l_strWhere = ConvertSysRowID(l_strTableName, l_strSysRowID) & "=" & SQLSysRowIDType(Sys, v_varSysRowID, l_strSysRowIDType)

				' Session.Add overwrites an existing item with the same name, so each call
				' replaces the previous filter.
				Call Sys.WebParent.Session.Add("LettersWhereClause", l_strWhere)
			End If
		End If

	End Sub

	'
	Private Function SQLSysRowIDType(ByRef Sys As CommonSystem.clsSystem, ByVal varText As Object, _
					 ByVal strSysRowIDType As String, _
					 Optional ByVal l_strSysRowIDType As String = "") As String
		'
		' Surrounded by quotes for a character field
		' Surrounded by pound signs for a date field
		'
		Dim l_strTemp As String

		l_strTemp = ""
		' A non-empty optional type takes precedence over strSysRowIDType.
		If Len(l_strSysRowIDType) = 0 Then
			l_strSysRowIDType = strSysRowIDType
		End If

		' Any type code other than C, D or N leaves the result as an empty string.
		Select Case l_strSysRowIDType

			Case "C" ' Character
				' Character values are passed through Utility.ApConv and then wrapped in single
				' quotes.
				l_strTemp = "'" & Utility.ApConv(varText) & "'"
			Case "D" ' Date
				' CDate raises an error when the value cannot be converted to a date.
				l_strTemp = Utility.SQLDate(Sys.DBType, CDate(varText), Nothing)
			Case "N" ' Numeric
				' Numeric values are inserted into the SQL as they are, with no quoting.
				l_strTemp = varText
		End Select

		SQLSysRowIDType = l_strTemp

	End Function
	''' <summary>
	''' Qualifies a row-ID column with its table name unless the expression begins,
	''' case-insensitively, with LTRIM, TRIM or RTRIM. For example, ("Clients","ID") gives
	''' "Clients.ID", while ("Clients","LTRIM(Code)") is returned unchanged.
	''' </summary>
	Public Function ConvertSysRowID(ByVal v_strTableName As String, ByVal v_strSysRowID As String) As String
		Dim l_strFieldName As String

		l_strFieldName = v_strSysRowID

		If UCase(Left(v_strSysRowID, 5)) <> "LTRIM" And UCase(Left(v_strSysRowID, 4)) <> "TRIM" And UCase(Left(v_strSysRowID, 5)) <> "RTRIM" Then
			l_strFieldName = v_strTableName & "." & v_strSysRowID
		End If

		ConvertSysRowID = l_strFieldName

	End Function

	''' <summary>
	''' Fills r_arsSWFields with the table's letter fields and, for each combo column, the letter
	''' fields of its linked table. When r_tblFields is supplied, it also adds one clickable row per
	''' field. v_blnSortAlpha selects ordering by description or by tab position.
	''' </summary>
	Public Sub LoadMergeFields(ByVal objRefCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByRef r_arsSWFields As CommonDBLayer.Arrayset, Optional ByVal v_blnSortAlpha As Boolean = True, Optional ByVal r_tblFields As System.Web.UI.WebControls.Table = Nothing)

		Dim l_arsParentFields As CommonDBLayer.Arrayset
		Dim l_arsGrandParentFields As CommonDBLayer.Arrayset
		Dim l_arsCountOfCombo As CommonDBLayer.Arrayset

		Dim l_strSQL As String
		Dim l_lngFieldCount As Integer
		Dim l_lngParentFieldCount As Integer
		Dim l_lngGrandParentFieldCount As Integer
		Dim l_lngCounter As Integer
		Dim l_strSortClause As String
		Dim l_lngGetParentTableNumber As Long
		Dim l_lngGetParentFieldNumber As Long
		Dim l_lngParentTableNumber As Long
		Dim l_lngParentFieldNumber As Long
		Dim l_intCountOfCombo As Integer
		Dim l_strTempFullName As String

		Dim r_objTableRow As System.Web.UI.WebControls.TableRow
		Dim r_objTableCell As System.Web.UI.WebControls.TableCell
		Dim l_strCellText As String

		l_strSQL = ""
		l_lngFieldCount = 0
		l_lngParentFieldCount = 0
		l_strSortClause = ""
		l_lngGetParentTableNumber = 0
		l_lngGetParentFieldNumber = 0
		l_lngParentTableNumber = 0
		l_lngParentFieldNumber = 0
		l_arsParentFields = New CommonDBLayer.Arrayset
		l_arsCountOfCombo = New CommonDBLayer.Arrayset

		l_intCountOfCombo = 0
		l_strTempFullName = ""

		r_objTableRow = Nothing
		r_objTableCell = Nothing
		l_strCellText = ""

		' The same sort clause is reused for the combo-table query, which is why that query's
		' GROUP BY includes both Tab and TabIndex.
		If v_blnSortAlpha = True Then
			l_strSortClause = "RefColumn.Description"
		Else
			l_strSortClause = "RefColumn.Tab, RefColumn.TabIndex"
		End If

		' The constant ScreenType 'P' and the zero parent columns give own-table rows the same
		' shape as the combo rows appended later with AddNew.
		l_strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, " & _
			"RefColumn.Description, RefColumn.CCombo, RefColumn.CType as FieldType, 'P' As ScreenType, 0 As Parent_Tab_LinkID, 0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, RefColumn.CheckType " & _
						 "FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
						 "AND Not RefColumn.CType In ('U','T','F') AND RefColumn.Reference <> 'Y' AND RefColumn.ShowInLetters = 'Y' ORDER BY " & l_strSortClause

		' If the query fails, nothing else happens and r_arsSWFields is left as OpenArraySet
		' leaves it.
		If Not objRefCommonDB.OpenArraySet(l_strSQL, r_arsSWFields) Then
		Else
			If Not r_arsSWFields.IsEmptySet Then
				r_arsSWFields.MoveFirst()
				r_arsSWFields.MoveFirst()

				l_lngFieldCount = r_arsSWFields.ArrayCount
				l_lngCounter = 0

				' The upper bound is evaluated once, before any AddNew below, so the loop does not
				' grow to cover the combo rows appended during it.
				For l_lngCounter = 0 To l_lngFieldCount
					r_arsSWFields.AbsolutePosition = l_lngCounter

					' A blank label falls back to the column description.
					If Len(Trim(r_arsSWFields.DefField("FieldDesc").Value(0))) = 0 Then
						r_arsSWFields.DefField("FieldDesc").Value(0) = r_arsSWFields.DefField("Description").Value(0)
					End If

					' For own-table rows the parent parts come from the zero constants in the
					' query, giving a key like "12|5|0|0".
					l_strTempFullName = CStr(r_arsSWFields.DefField("Tab_LinkID").Value(0)) & "|" & _
						r_arsSWFields.DefField("Col_ID").Value(0) & "|" & Utility.NC(r_arsSWFields.DefField("Parent_Tab_LinkID").Value(0)) & "|" & _
						Utility.NC(r_arsSWFields.DefField("Parent_Col_ID").Value(0))

					If Not IsNothing(r_tblFields) Then
						r_objTableRow = New System.Web.UI.WebControls.TableRow
						' The link calls the client-side doSelect with "\nSW*key*-label". Single
						' quotes are removed from that argument so the label cannot end the
						' JavaScript string literal.
						l_strCellText = "<a href = ""#"" onclick=""javascript:doSelect('" & Replace("\nSW*" & l_strTempFullName & "*" & "-" & r_arsSWFields.DefField("FieldDesc").Value(0), "'", "") & "');"">" & r_arsSWFields.DefField("Description").Value(0) & "</a>"
						r_objTableCell = FormatCell(l_strCellText)
						r_objTableRow.Cells.Add(r_objTableCell)
						r_tblFields.Rows.Add(r_objTableRow)

					End If

					' Only combo columns pull in fields from a linked table.
					If r_arsSWFields.DefField("CCombo").Value(0) = "Y" Then
						' For own-table rows these ParentGrid values are the zero constants from
						' the first query.
						l_lngGetParentFieldNumber = r_arsSWFields.DefField("ParentGrid_Col_ID").Value(0)
						l_lngGetParentTableNumber = r_arsSWFields.DefField("ParentGrid_Tab_LinkID").Value(0)

						l_lngParentFieldNumber = r_arsSWFields.DefField("Col_ID").Value(0)
						l_lngParentTableNumber = r_arsSWFields.DefField("Tab_LinkID").Value(0)

						' The linked table's fields are listed only when this column has no
						' RefUDFCombo entries.
						l_strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & l_lngParentTableNumber & " AND Col_ID = " & l_lngParentFieldNumber
						Call objRefCommonDB.OpenArraySet(l_strSQL, l_arsCountOfCombo)

						If l_arsCountOfCombo.DefField("CountOfCombo").Value(0) = 0 Then
							' Joins through RefCombo to the linked table, which is identified by
							' Combo_Tab_LinkID. This query adds Visible and QBField filters that
							' the own-table query lacks.
							l_strSQL = "SELECT RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, " & _
							 "RefColumn.Description, RefColumn.CType as FieldType, RefColumn.CheckType " & _
							 "FROM RefCombo, RefParent, RefColumn WHERE RefCombo.Tab_LinkID = " & l_lngParentTableNumber & " AND RefCombo.Col_ID = " & l_lngParentFieldNumber & _
							 " AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID " & _
							 "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND Not RefColumn.CType In ('U','T','F') AND RefColumn.Reference <> 'Y' AND RefColumn.Visible = 'Y' AND (RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) AND RefColumn.ShowInLetters = 'Y' " & _
							 "GROUP BY RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference, RefColumn.Tab, RefColumn.SLabel, " & _
																					 "RefColumn.Description, RefColumn.CType, RefColumn.CheckType, RefColumn.TabIndex " & _
							 "ORDER BY " & l_strSortClause

							If objRefCommonDB.OpenArraySet(l_strSQL, l_arsParentFields) Then
								If Not l_arsParentFields.IsEmptySet() Then
									l_arsParentFields.MoveFirst()

									Do While Not l_arsParentFields.EOF
										' Exit Do ends this combo's whole listing, so a row of the
										' table being loaded also drops every row that sorts after
										' it.
										If l_arsParentFields.DefField("Tab_LinkID").Value(0) = v_lngTableNumber Then
											Exit Do
										Else
											' The combo column being expanded becomes the parent,
											' giving a key such as "40|3|12|7" and ScreenType 'C'.
											r_arsSWFields.AddNew()
											r_arsSWFields.DefField("Tab_LinkID").Value(0) = l_arsParentFields.DefField("Tab_LinkID").Value(0)
											r_arsSWFields.DefField("Col_ID").Value(0) = l_arsParentFields.DefField("Col_ID").Value(0)
											r_arsSWFields.DefField("Category").Value(0) = l_arsParentFields.DefField("Category").Value(0)
											r_arsSWFields.DefField("FieldDesc").Value(0) = l_arsParentFields.DefField("FieldDesc").Value(0)
											r_arsSWFields.DefField("Description").Value(0) = l_arsParentFields.DefField("Description").Value(0)
											r_arsSWFields.DefField("FieldType").Value(0) = l_arsParentFields.DefField("FieldType").Value(0)
											r_arsSWFields.DefField("ParentGrid_Tab_LinkID").Value(0) = l_lngGetParentTableNumber
											r_arsSWFields.DefField("ParentGrid_Col_ID").Value(0) = l_lngGetParentFieldNumber
											r_arsSWFields.DefField("Parent_Tab_LinkID").Value(0) = l_lngParentTableNumber
											r_arsSWFields.DefField("Parent_Col_ID").Value(0) = l_lngParentFieldNumber
											' CheckType is normalised so that anything other than
											' "Y" is stored as "N".
											r_arsSWFields.DefField("CheckType").Value(0) = IIf(Utility.CC(l_arsParentFields.DefField("CheckType").Value(0)) = "Y", "Y", "N")
											r_arsSWFields.DefField("ScreenType").Value(0) = "C"

											If Len(Trim(l_arsParentFields.DefField("FieldDesc").Value(0))) = 0 Then
												r_arsSWFields.DefField("FieldDesc").Value(0) = l_arsParentFields.DefField("Description").Value(0)
											End If

											l_strTempFullName = CStr(r_arsSWFields.DefField("Tab_LinkID").Value(0)) & "|" & _
												r_arsSWFields.DefField("Col_ID").Value(0) & "|" & Utility.NC(r_arsSWFields.DefField("Parent_Tab_LinkID").Value(0)) & "|" & _
												Utility.NC(r_arsSWFields.DefField("Parent_Col_ID").Value(0))

											If Not IsNothing(r_tblFields) Then
												r_objTableRow = New System.Web.UI.WebControls.TableRow
												l_strCellText = "<a href = ""#"" onclick=""javascript:doSelect('" & Replace("\nSW*" & l_strTempFullName & "*" & "-" & r_arsSWFields.DefField("FieldDesc").Value(0), "'", "") & "');"">" & " - " & r_arsSWFields.DefField("Description").Value(0) & "</a>"
												' Combo rows are shown with a " - " prefix and font
												' size 1, against the default 2 for own-table rows.
												r_objTableCell = FormatCell(l_strCellText, False, 100, 1)
												r_objTableRow.Cells.Add(r_objTableCell)
												r_tblFields.Rows.Add(r_objTableRow)

											End If
										End If

										l_arsParentFields.MoveNext()
									Loop
								End If
							End If
						End If
					End If

				Next
			End If
		End If

	End Sub

	'From clsSWDocumentsMenu
	Private Function FormatCell(ByVal v_strValue As String, Optional ByVal v_blnBold As Boolean = False, Optional ByVal v_intWidth As Integer = 100, Optional ByVal v_intFontSize As Integer = 2) As System.Web.UI.WebControls.TableCell
		' Builds a non-wrapping cell with a 1px black solid border. The value is placed unencoded
		' inside a FONT tag padded with non-breaking spaces, so link markup renders as HTML.
		Dim r_objCell As New System.Web.UI.WebControls.TableCell

		r_objCell.Wrap = False
		' With view state off, the cell is not kept across postbacks and must be rebuilt on each
		' request.
		r_objCell.EnableViewState = False
		r_objCell.Font.Bold = v_blnBold
		r_objCell.Text = "<FONT SIZE=" & v_intFontSize & " FACE=""Arial"">&nbsp;" & v_strValue & "&nbsp;</FONT>"
		r_objCell.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
		r_objCell.BorderColor = System.Drawing.Color.Black
		r_objCell.BorderWidth = System.Web.UI.WebControls.Unit.Pixel(1)

		FormatCell = r_objCell

	End Function

	''' <summary>
	''' Adds a "Custom Fields" menu button to the toolbar, with one list item per custom merge field
	''' for the table. The button is added even when there are no custom fields.
	''' </summary>
	Public Sub LoadCustomMergeFields(ByRef Sys As CommonSystem.clsSystem,  _
					 ByVal v_lngTableNumber As Long, _
					 ByRef r_objToolBar As pinToolbar.Toolbar)


		Dim l_objCustomFields As Collection
		Dim l_objSWMergeField As clsSWMergeField
		Dim l_objSWCustomToolBarMenu As pinToolbar.MenuButton
		Dim l_objSWCustomToolbarItem As pinToolbar.ListItem
		Dim l_lngCounter As Integer
		Dim l_strFFID As String

		l_objCustomFields = SWDocumentsCustomCode.SWGetCustomMergeFields(v_lngTableNumber)

		l_objSWCustomToolBarMenu = New pinToolbar.MenuButton
		l_objSWCustomToolBarMenu.Action = "onSWClicked"
		l_objSWCustomToolBarMenu.Id = "SWC"
		l_objSWCustomToolBarMenu.ImageUrl = _
								 "design/image/style3/image.gif"
		l_objSWCustomToolBarMenu.ImageUrl2 = _
								  "design/image/style3/selector.gif"
		l_objSWCustomToolBarMenu.PopupWidth = 300
		l_objSWCustomToolBarMenu.Text = "Custom Fields"
		l_objSWCustomToolBarMenu.ToolTip = "Insert Custom Fields"

		l_objSWCustomToolBarMenu.Update = False

		Call r_objToolBar.Items.Add(l_objSWCustomToolBarMenu)

		If l_objCustomFields.Count > 0 Then

			' Collection indexes are 1-based, so the loop runs from 1 to Count.
			For l_lngCounter = 1 To l_objCustomFields.Count
				l_objSWMergeField = l_objCustomFields.Item(l_lngCounter)

				l_objSWCustomToolbarItem = New pinToolbar.ListItem
				l_objSWCustomToolbarItem.Text = l_objSWMergeField.Name
				l_objSWCustomToolbarItem.ToolTip = l_objSWMergeField.ToolTip
				l_objSWCustomToolbarItem.ImageUrl = _
										"design/image/style3/computer.gif"
				' The tag holds the item's 1-based position in the custom field collection.
				l_objSWCustomToolbarItem.Tag = l_lngCounter
				l_objSWCustomToolbarItem.Selected = False
				' Every item gets the same value, "SW0".
				l_objSWCustomToolbarItem.Value = "SW" & 0
				l_strFFID = l_objSWMergeField.ID
				' The marker "\nSW*ID*" uses the same prefix as the database field links, with the
				' custom field ID in place of the four-part key.
				l_objSWCustomToolbarItem.ToolTip = l_objSWCustomToolbarItem.ToolTip & "\nSW*" & _
												   l_strFFID & "*"

				l_objSWCustomToolBarMenu.Items.Add(l_objSWCustomToolbarItem)
			Next

		End If

	End Sub

	' Merges document from one table, can have a parent tables.
	Public Function MergeDocument(ByRef Sys As CommonSystem.clsSystem,
					 ByVal v_lngTableNumber As Long,
					 ByVal arsSWFields As CommonDBLayer.Arrayset,
					 ByVal v_strSQLWhere As String,
					 ByVal v_strDocument As String,
					 Optional ByVal v_strEMailSubject As String = "",
					 Optional ByVal v_lngMailToCol_ID As Long = 0,
					 Optional ByVal v_strFlags As String = "",
					 Optional ByVal v_strSQLFrom As String = "",
					 Optional ByVal v_strSQLOrderBy As String = "",
					 Optional ByVal MailUserName As String = "",
					 Optional ByVal MailPassword As String = "",
					 Optional ByVal MailLogonUI As Boolean = False,
					 Optional ByVal v_strSysRowID As String = "") As String

		'
		' This function is something like the MergeDocument general function, but decided to redesign for VFF!!!
		' This procedure has the functionality of both the document and letter wizard.
		' From this function is called generate SQL string to get information from database.
		'
		' Returns pasted document.
		'
		Dim l_arsGetValues As CommonDBLayer.Arrayset
		Dim l_blnEOF As Boolean
		Dim l_blnOK As Boolean
		Dim l_intPos As Integer
		Dim l_strTempName As String
		Dim l_strField As String
		Dim l_strMyList As Collection
		Dim l_strMyHidden As Collection
		Dim l_objSelect As clsSelect
		Dim l_rsPictures As CommonDBLayer.Arrayset

		Dim l_strTempSQL As String
		Dim l_strNumericTable As String
		Dim l_strNumericFieldID As String
		Dim l_strCharacterIndex As String
		Dim l_strDateIndex As String
		Dim l_intPictureCounter As Integer
		Dim l_intField As Integer
		Dim l_intDelimiter As Integer
		Dim l_strTempSQLWhere As String

		Dim l_lngNumericTable As Long
		Dim l_lngNumericFieldID As Long
		Dim l_lngCharacterIndex As Long
		Dim l_lngDateIndex As Long
		Dim l_lngFieldID As Long

		Dim l_strSQL As String
		Dim l_strSQLOrder As String
		Dim l_objSWDocument As clsSWDocument
		Dim l_arsGetField As CommonDBLayer.Arrayset
		Dim l_intFieldID As Integer
		Dim l_strTempFullName As String

		Dim l_arrFieldCol As New clsSelect

		' Section which are used to execute Customised version
		Dim l_strTempFullFlags As String

		Dim l_objTempMyList As New Collection
		' The hidden-field collection is passed to BuildSQLString empty.
		Dim l_objTempMyHidden As New Collection
		Dim l_rsLettersTable As CommonDBLayer.Arrayset
		Dim l_strParentTableName As String
		Dim l_rstGetData As CommonDBLayer.Arrayset

		Dim l_strTemp As String
		Dim l_blnHasMemoField As Boolean
		Dim l_blnUseAllFields As Boolean

		Dim l_lngCharTabID As Long
		Dim l_lngCharColID As Long
		Dim l_lngParentTableNumber As Long
		Dim l_lngParentColumnNumber As Long

		l_strSQL = ""
		l_strMyList = New Collection
		l_strMyHidden = New Collection

		l_objSWDocument = New clsSWDocument
		l_rsPictures = New CommonDBLayer.Arrayset
		l_intPictureCounter = 0

		l_intField = 0
		l_intFieldID = 0
		l_intPos = 0
		l_strTempName = ""

		l_intPictureCounter = 0
		l_strField = ""
		l_intPos = 0

		l_intFieldID = 0
		l_intField = 0
		l_intDelimiter = 0
		l_intPictureCounter = 0

		l_rstGetData = New CommonDBLayer.Arrayset
		l_arsGetValues = New CommonDBLayer.Arrayset

		l_blnUseAllFields = False
		l_lngCharTabID = 0
		l_lngCharColID = 0

		l_strSQL = ""

		l_arsGetField = New CommonDBLayer.Arrayset
		l_blnHasMemoField = False
		l_objSelect = New clsSelect

		l_strTemp = ""
		l_blnOK = False

		l_lngNumericTable = 0
		l_lngNumericFieldID = 0
		l_lngCharacterIndex = 0
		l_lngDateIndex = 0
		l_lngFieldID = 0

		MergeDocument = ""

		'
		' Initialize variables in our WORD document text.
		' This object will do most of the work.
		'
		l_objSWDocument.Text = v_strDocument

		'
		' Read each variable from the WORD document text.
		'
		l_blnEOF = False
		' FieldNext(0) returns the first field, and 0 means there are none. This first pass builds
		' the select list in document order from fields whose data starts with a number.
		l_intField = l_objSWDocument.FieldNext(0)

		Do While Not l_intField = 0
			l_objSWDocument.FieldCurrent = l_intField
			l_strField = l_objSWDocument.FieldData(l_intField)

			If Val(l_strField) > 0 Then
				'
				' First part of field should be table number
				'
				l_intFieldID = 1
				l_intDelimiter = InStr(l_strField, "|")
				' Each part is read with Mid between "|" positions. For "12|5|0|0" this gives
				' table 12, field 5, parent table 0 and, from the rest of the string, parent
				' column 0.
				l_lngNumericTable = Val(Mid$(l_strField, l_intFieldID, l_intDelimiter - 1))
				If InStr(v_strFlags, "DPS") > 0 Then
					' With the "DPS" flag, a table number of 27 or 31 is replaced by the current
					' table, unless the current table is 34 or 30. The same rule is applied to the
					' parent table below.
					If (l_lngNumericTable = 27 Or l_lngNumericTable = 31) And l_lngNumericTable <> v_lngTableNumber And v_lngTableNumber <> 34 And v_lngTableNumber <> 30 Then l_lngNumericTable = v_lngTableNumber
				End If

				'
				' Second part of field should be field number
				'
				l_intFieldID = l_intDelimiter + 1
				l_intDelimiter = InStr(l_intFieldID, l_strField, "|")
				l_lngNumericFieldID = Val(Mid$(l_strField, l_intFieldID, l_intDelimiter - l_intFieldID))

				'
				' Third part should be Character Parent Table Number
				'
				l_intFieldID = l_intDelimiter + 1
				l_intDelimiter = InStr(l_intFieldID, l_strField, "|")
				l_lngCharacterIndex = Val(Mid(l_strField, l_intFieldID, l_intDelimiter - l_intFieldID))
				If InStr(v_strFlags, "DPS") > 0 Then
					If (l_lngCharacterIndex = 27 Or l_lngCharacterIndex = 31) And l_lngCharacterIndex <> v_lngTableNumber And v_lngTableNumber <> 34 And v_lngTableNumber <> 30 Then l_lngCharacterIndex = v_lngTableNumber
				End If

				'
				' And the fourth part should be Character Parent Column Number
				'
				l_intFieldID = l_intDelimiter + 1
				l_lngDateIndex = Val(Mid(l_strField, l_intFieldID))

				'
				' Find index where need to add to merge fieldlist.
				'
				l_lngFieldID = CommonQuery.GetFieldID(arsSWFields, l_lngNumericTable, l_lngNumericFieldID, l_lngCharacterIndex, l_lngDateIndex)

				' A negative result means the key was not found, and no select entry is added for
				' that field.
				If l_lngFieldID >= 0 Then
					arsSWFields.AbsolutePosition = l_lngFieldID

					'
					' Add new to field list
					'
					l_objSelect = New clsSelect

					' FieldID records the row position in arsSWFields where the match was found.
					l_objSelect.FieldID = arsSWFields.AbsolutePosition
					l_objSelect.Title = arsSWFields.DefField("FieldDesc").Value(0)
					l_objSelect.FieldName = arsSWFields.DefField("FieldDesc").Value(0)
					l_objSelect.FieldType = arsSWFields.DefField("FieldType").Value(0)
					l_objSelect.FieldOrder = 0

					'
					' Check if memo fields exist.
					'
					If arsSWFields.DefField("FieldType").Value(0) = "M" Then
						' A memo field affects whether DISTINCT is added to the data query.
						l_blnHasMemoField = True
					End If

					Call l_strMyList.Add(l_objSelect)
				Else
					' Nothing to do
				End If
			End If

			l_intField = l_objSWDocument.FieldNext(l_intField)
		Loop

		' Gets table to which related for select SQL string.
		l_strSQL = "SELECT TableName FROM RefParent WHERE Tab_LinkID = " & v_lngTableNumber
		l_blnOK = Sys.objRefCommonDB.OpenArraySet(l_strSQL, l_arsGetValues)

		If l_blnOK Then
			If Not l_arsGetValues.IsEmptySet Then
				' A caller-supplied FROM clause overrides the table name looked up here.
				If Len(Trim(v_strSQLFrom)) <> 0 Then
					' Nothing to do
				Else
					v_strSQLFrom = Utility.WF(UCase$(l_arsGetValues.DefField("TableName").Value(0)), Sys.DBType, False)
				End If

				If l_strMyList.Count = 0 Then
					' With no database fields selected, this query still returns one row per
					' matching record, so the custom fields are still filled.
					l_strSQL = "SELECT 0 As Temp FROM " & v_strSQLFrom
					If Utility.CC(v_strSQLWhere).Trim.Length > 0 Then
						l_strSQL = l_strSQL & " WHERE " & v_strSQLWhere
					End If
				Else
					l_strTempSQLWhere = v_strSQLWhere
					l_objTempMyList = l_strMyList

					l_strSQL = CommonQuery.BuildSQLString(Sys.DBType, _
						Sys.objRefCommonDB, _
						v_lngTableNumber, _
						l_objTempMyList, _
						l_objTempMyHidden, _
						arsSWFields, _
						"", _
						v_strSQLFrom, _
						l_strTempSQLWhere, _
						False, "")

					'This code inputs the DISTINCT keyword in the select query.
					If Not Sys.DBType = 2 Or Not l_blnHasMemoField Then
						' DISTINCT is added unless DBType is 2 and a memo field is present. Mid
						' from position 7 drops the leading "SELECT", so "SELECT a FROM t" becomes
						' "SELECT DISTINCT  a FROM t".
						l_strSQL = "SELECT DISTINCT " & Mid(l_strSQL, 7)
					End If
				End If

				' Open value of each variables.
				If Sys.objSWCommonDB.OpenArraySet(l_strSQL, l_rstGetData) Then
					' Record values are read through objSWCommonDB, while the table name above
					' came from objRefCommonDB.
					If Not l_rstGetData.IsEmptySet Then
						Call l_rstGetData.MoveFirst()

						' Each data row refills the fields of the same document object.
						Do While Not l_rstGetData.EOF
							l_intFieldID = 1
							l_intField = l_objSWDocument.FieldNext(0)

							Do While Not l_intField = 0
								l_objSWDocument.FieldCurrent = l_intField
								l_strField = l_objSWDocument.FieldData(l_intField)

								If Val(l_strField) > 0 Then
									' Gets field values
									If l_intFieldID <= l_rstGetData.Fields.Count + 1 Then
										' Columns are taken by position, one per numeric field, so
										' the document order must match the column order of the
										' built query.
										l_objSWDocument.FieldText = l_rstGetData.Fields.Item(l_intFieldID).Value
										l_intFieldID = l_intFieldID + 1
									End If
								Else
									' Gets value of custom field.
									l_strTempName = l_objSWDocument.FieldData(l_intField)

									'We are getting values only for the custom fields from here
									l_objSWDocument.FieldText = SWDocumentsCustomCode.SWGetCustomMergeFieldsData(Sys, v_lngTableNumber, l_strTempName, v_strSQLWhere)
								End If

								' The search restarts with FieldNext(0), so the loop ends only
								' once setting FieldText stops FieldNext from returning the fields
								' already filled.
								l_intField = l_objSWDocument.FieldNext(0)
							Loop

							Call l_rstGetData.MoveNext()
						Loop
					End If
				End If
			End If
		End If

		' When a lookup fails or returns no rows, the text is returned with no values filled.
		MergeDocument = l_objSWDocument.Text
	End Function


End Module
