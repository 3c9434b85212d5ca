' Lists Results products modified since a chosen date in a checkable grid and sends the checked
' ones to QB as item adds or modifications, or as inventory quantity adjustments. Loading fills
' the grid a page at a time. Processing first refreshes edit sequences and checks account
' settings. ProductExport then sends eligible rows in fixed-size sets through
' ExportASetAndSaveResults, which calls FixBadProdAdds to link names QB already holds so the set
' can be resent. The methods share the global cursor lvwARow/lvwACol, g_strXmlResponse, the export
' counters and the column indexes that SetupGrid must set first.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Friend Class QBIExportProductsForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set by cmdDebug_Click; WaitForDebug keeps pumping messages until it turns True.
	''' </summary>
	Private m_blnDebugClicked As Boolean
	''' <summary>
	''' Form height and width in twips, captured at Load; Resize will not let the form shrink below
	''' them.
	''' </summary>
	Dim m_lngMinHeight As Integer
	Dim m_lngMinWidth As Integer
	''' <summary>
	''' Difference in twips between the form height and the fraGUI height, recorded at Load.
	''' </summary>
	Dim m_lngSizeOffset As Integer

	''' <summary>
	''' Column indexes returned by NextColInfNet in SetupGrid. They stay 0 until SetupGrid runs, so
	''' every grid read depends on Load calling SetupGrid first.
	''' </summary>
	Private m_ProductIDcol As Short		'the ID column in the grid
	Private m_QBListIDCol As Short		'the QBListID col in grid
	Private m_QBEditSeqCol As Short		'the QB Editseq col in grid
	Private m_QBItemTypeCol As Short		'the QB item type col in grid
	Private m_ResProdCatCol As Short	'the Results product catergory col in grid


	''' <summary>
	''' Unattended single-code export started from Load. It loads the first page as button 0 would
	''' and then processes the grid as filled, with no user step in between.
	''' </summary>
	Public Sub AutoExportToItemThisCode()
        ' Puts a far-future value in the date picker, so the start-date query parameter carries
        ' that value.
        dtmProdModDate.Value = CDate("3000/12/31")
        Me.cmdLoadProducts_Click(Me.cmdLoadProducts_0, New System.EventArgs())
        Me.cmdProcess_Click(cmdProcess, New System.EventArgs())
    End Sub
	
	Private Sub cboSort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSort.SelectedIndexChanged
		
		' The next-page filter is built from the sort column's value in the last grid row. After
		' the sort choice changes, that row no longer marks a page boundary, so the button stays
		' hidden until a fresh load shows it again.
		cmdLoadProducts_1.Visible = False
		
	End Sub
	
	Private Sub cmdAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllSelect.Click
		
		Call SelectAll(lvwPick, "y")
		
	End Sub
	
	Private Sub cmdAllUnselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click
		
		Call SelectAll(lvwPick, "n")
		
	End Sub
	
	Private Sub cmdDebug_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDebug.Click
		
		m_blnDebugClicked = True
		
	End Sub
	
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		
		g_blnExitClicked = True
		Close()
		
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

	End Sub

	''' <summary>
	''' Fills the grid from qry_ProductSelect, or from qry_ProductSelectInactive in the "*^AI-"
	''' modes. cmdLoadProducts_0 loads the first page, while cmdLoadProducts_1 loads the next page
	''' by adding a lower bound on the sort column. When rows come back it enables the select and
	''' process buttons; when none come back it clears the grid and reports this by message box or
	''' log.
	''' </summary>
	Private Sub cmdLoadProducts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadProducts_0.Click, cmdLoadProducts_1.Click
		
		Dim ButtonIndex As Short
		' Query parameters sit in column 1: row 1 is the start date, 2 the second date, 4 the
		' auto-add code, 5 the sort column, 6 extra filter text ending in " AND ", and 7 the TOP
		' clause.
		Dim strValues(10, 1) As String
		Dim v_rs As System.Data.DataSet = Nothing
		
		'   Load the list with the non-exported products.

		ButtonIndex = QBIGlobals.MyGetButtonIndex(eventSender)
		Call lvwPick_ColumnClick(Me.lvwPick, Nothing)
		
		' Restores the heading text that cmdRedispGrid_Click saved in Tag before it swapped in the
		' result legend.
		If lblGrdPick.Tag <> "" Then
			lblGrdPick.Text = lblGrdPick.Tag
		End If
		
		'   Get the list of modified, un-exported products from the Results.
		'   Set the start date.
		strValues(1, 1) = CStr(Me.dtmProdModDate.Value)
		' With chkExclude set, both date parameters carry the picked date; otherwise the second
		' one is the fixed 01/01/3000.
		If chkExclude.CheckState Then
			strValues(2, 1) = CStr(strValues(1, 1))
		Else
			strValues(2, 1) = "01/01/3000"
		End If
		strValues(6, 1) = ""
		' chkExcludeN adds a filter that keeps only products whose QBI_ListID is empty or Null.
		If chkExcludeN.CheckState Then
			strValues(6, 1) = "(Results_Products.QBI_ListID = '' Or Results_Products.QBI_ListID Is Null) AND "
		End If
		strValues(4, 1) = g_strAutoAddProductCode
		
		' Next-page case. Take the sort text "Product Code" + 20 spaces +
		' "Results_Products.ProductCode 01": InStr finds the first three-space run in the padding,
		' and Mid plus Trim leave "Results_Products.ProductCode 01". Left then drops " 01" to give
		' the column name, and Right gives 01, the grid column read from the last row. If that row
		' holds O'NEIL, the filter gains "Results_Products.ProductCode >= 'O''NEIL' AND ".
		If ButtonIndex = 1 Then
			QBIGlobals.lvwARow = lvwPick.Items.Count - 1
			Dim s_Val As String		'string to hold the sort order string from the combo box
			Dim str_SortOrderStr As String
			Dim and_SortOrderCol As String
			s_Val = cboSort.Text
			str_SortOrderStr = Trim$(Mid$(s_Val, InStr(s_Val, "   ")))
			and_SortOrderCol = VB.Left(str_SortOrderStr, Len(str_SortOrderStr) - 3)
			QBIGlobals.lvwACol = CInt(Val(VB.Right(str_SortOrderStr, 2)))
			str_SortOrderStr = lvwPick.Items.Item(QBIGlobals.lvwARow).SubItems(QBIGlobals.lvwACol).Text
			' Date values go through SQLDate for the database type. Columns whose name ends in
			' "ID" are used unquoted, and anything else is quoted with its apostrophes doubled.
			If IsDate(str_SortOrderStr) Then
				str_SortOrderStr = SWUtilities.SQLDate(CInt(Program.Sys.DB_Type), CStr(str_SortOrderStr), Nothing)
			ElseIf VB.Right(and_SortOrderCol, 2) <> "ID" Then
				str_SortOrderStr = "'" & Replace$(str_SortOrderStr, "'", "''") & "'"
			End If
			' Because the bound is ">=", the last row of the current page comes back as the first
			' row of the next, and rows sharing that value are not lost at the boundary.
			strValues(6, 1) = strValues(6, 1) & and_SortOrderCol & " >= " & str_SortOrderStr & " AND "
		End If
		
		' The same parsing as above, minus the two-digit column suffix, gives the sort column
		' passed to the query.
		strValues(5, 1) = Trim$(Mid$(cboSort.Text, InStr(cboSort.Text, "   ")))
		strValues(5, 1) = VB.Left(strValues(5, 1), Len(strValues(5, 1)) - 3)
		
		
		Dim intMaxGridRecords As Integer 'To handle new setting Can go back to const if removed
		' Page size comes from QBI_MaxGridRecords, or 1000 when the setting is missing, and
		' reaches the query as "Top 1000".
		intMaxGridRecords = CInt(GetIniParam("[QBI]", "QBI_MaxGridRecords", 1000))
		strValues(7, 1) = "Top " & intMaxGridRecords
		
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' The "*^AI-" prefix on the auto-add code selects the inactive-product query; any other
        ' code, including none, uses the normal selection.
        If VB.Left(g_strAutoAddProductCode, 5) <> "*^AI-" Then
            GetRecordsToSelectDS("qry_ProductSelect", strValues, v_rs)
        Else
            GetRecordsToSelectDS("qry_ProductSelectInactive", strValues, v_rs)
        End If

        If v_rs.Tables(0).Rows.Count = 0 Then 'CAS-20177-K5Q1M2
            lvwPick.Items.Clear()
            Cursor.Current = Cursors.Default
            Call MyDoEvents() 'Restores the screen

            ' Interactive runs get a message box, while do-all runs and "*^AI-" runs only write to
            ' the log, so no dialog blocks an unattended pass.
            If Not g_blnDoingAll And VB.Left(g_strAutoAddProductCode, 5) <> "*^AI-" Then
                MsgBox("No Products to export based on date and selections.", MsgBoxStyle.Information)
            Else
                Call LogMe("No Products to export based on date and selections.", 0)
            End If
        Else
            Call FillListViewFromRecordset(v_rs, lvwPick, True, False)

            cmdAllSelect.Enabled = True
            cmdAllUnselect.Enabled = True
            cmdProcess.Enabled = True
            cmdQtyAdjust.Enabled = True
            Cursor.Current = Cursors.Default
            Application.DoEvents()

            ' The next-page button appears only when the grid holds more rows than the page size,
            ' and its caption quotes that size.
            cmdLoadProducts_1.Visible = (lvwPick.Items.Count > intMaxGridRecords)
            cmdLoadProducts_1.Text = "Load Next Set of " & CStr(intMaxGridRecords) & " Products"
        End If
	End Sub
	
	''' <summary>
	''' Runs ValidateModifiesGetEditSeq and, only when it passes, exports in three passes by QB item
	''' type and logs the totals. Outside auto-add mode it also stores today's date as the last
	''' export date. The grid frame is hidden during the run, and cmdRedispGrid is shown at the end
	''' whether or not validation passed.
	''' </summary>
	Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
		
		Dim l_strProcName, l_strLogText As String
        Cursor.Current = Cursors.WaitCursor
		
		
		fraGUI.Visible = False
        ' Code 11 marks this product export; the log calls below use 400 plus it (411), and the
        ' first call uses -411.
        g_intDoingWhat = 11
		
		
		l_strLogText = ""
		Call LogMe((l_strLogText), -(400 + g_intDoingWhat))
		' These counters are shared with ExportASetAndSaveResults, which adds to them after each
		' set it sends.
		g_lngImpExpCount = 0
		g_lngImpExpProc = 0
		
		txtProgGen.Text = "Validating Modifications..."
		
		If ValidateModifiesGetEditSeq(lvwPick) Then
			
			g_lngImpExpProc = 0
			
			'
			Call LogMe("", 0)
            Call LogMe("Export Products Processing started on", 0)
            Call LogMe("Export Products processing started by " & Program.Security.ProperUserID & " on", 1)
			
			txtProgGen.Text = "Processing Exports and Modifications..."
			
			' In "*^AI-" mode the log notes the code's last character, which ProductExport turns
			' into the active flag: "A" becomes true and "I" becomes false.
			If VB.Left(g_strAutoAddProductCode, 5) = "*^AI-" Then
				l_strProcName = " Set all inactive / active: " & VB.Right(g_strAutoAddProductCode, 1)
				Call LogMe(l_strProcName, 0)
				Call LogMe(l_strProcName, 1)
			End If

			' Each pass sends only checked rows whose QB Item Type first word appears, padded with
			' spaces, in the list. The padding prevents partial matches: " INVENTORY " is not
			' found inside " SERVICE OTHER NON-INVENTORY ".
			ProductExport(lvwPick, " SERVICE OTHER NON-INVENTORY ", False)
			ProductExport(lvwPick, " INVENTORY ", False)
			ProductExport(lvwPick, " DISCOUNT ", False)

			cmdViewLog.Visible = True

			'
            Call LogMe("Export Products Completed, " & CStr(g_lngImpExpCount) & " records processed on", 0)

			txtProgGen.Text = "Finished"
			txtProgress.Text = "Export Completed (" & CStr(g_lngImpExpCount) & " records exported)."
			
			Application.DoEvents()
			
			' Only manual runs, with no auto-add code, write QBI_LastProductExportDate as
			' yyyy/mm/dd; Load reads it back as the default start date next time.
			If g_strAutoAddProductCode = vbNullString Then
				l_strProcName = "QBI_LastProductExportDate"
				Call WriteIniParam("[QBI]", l_strProcName, VB6.Format(Now, "yyyy/mm/dd"), "")
				Call QBIDesktopForm.UpdateMenuButtonDates(g_intDoingWhat)
			End If
			
			
			' The log window and the important-message dialog appear only when neither do-all nor
			' auto-add mode is active.
			If Not g_blnDoingAll And g_strAutoAddProductCode = vbNullString Then
				Call ShowTheLog(400 + g_intDoingWhat)
				If g_blnImportantMsg Then Call ShowImportantMessage()
			End If
		End If
		
		Cursor.Current = System.Windows.Forms.Cursors.Default
		cmdRedispGrid.Visible = True
	End Sub
	
	''' <summary>
	''' Sends quantity-on-hand adjustments for checked INVENTORY rows. It refuses to start without
	''' QBI_QuanitytAdjustmentAcct, the account ProductExport writes into each record. It skips
	''' ValidateModifiesGetEditSeq and the last-export-date update.
	''' </summary>
	Private Sub cmdQtyAdjust_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQtyAdjust.Click
		
		Dim strVal As String
		Dim l_strLogText As String

        strVal = GetIniParam("[QBI]", "QBI_QuanitytAdjustmentAcct", "")
        If strVal = "" Then
            MsgBox("Please set the QOH Adjustment Account the Product tab of the QBI Configuration screen")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        fraGUI.Visible = False
        g_intDoingWhat = 11


        l_strLogText = ""
        Call LogMe((l_strLogText), -(400 + g_intDoingWhat))
        g_lngImpExpCount = 0
        g_lngImpExpProc = 0

        txtProgGen.Text = "Starting Update..."

        g_lngImpExpProc = 0

        '
        Call LogMe("", 0)
        Call LogMe("Export Quantity Adjustment started on", 0)
        Call LogMe("Export Quantity Adjustment started by " & Program.Security.ProperUserID & " on", 1)

        txtProgGen.Text = "Processing Exports Quantity Adjustment..."

        ' With the quantity flag set, ProductExport sends only rows that already have a QB list
        ' ID. The parentheses pass the grid reference by value, and it still refers to the same
        ' ListView.
        ProductExport((lvwPick), " INVENTORY ", True)

        cmdViewLog.Visible = True

        '
        Call LogMe("Export Quantity Adjustment, " & CStr(g_lngImpExpCount) & " records processed on", 0)

        txtProgGen.Text = "Finished"
        txtProgress.Text = "Export Adjustment Completed (" & CStr(g_lngImpExpCount) & " records exported)."

        Application.DoEvents()

        Cursor.Current = Cursors.Default
        cmdRedispGrid.Visible = True
    End Sub
	
	''' <summary>
	''' Brings the grid back after a run with a legend in the heading. Both process buttons stay
	''' disabled until a reload that finds rows enables them again.
	''' </summary>
	Private Sub cmdRedispGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRedispGrid.Click
		
		cmdProcess.Enabled = False
		cmdQtyAdjust.Enabled = False
		
		fraGUI.Visible = True
		lblGrdPick.Visible = True
		
		fraGUI.BringToFront()
		' Tag keeps the previous heading for cmdLoadProducts_Click to restore.
		lblGrdPick.Tag = lblGrdPick.Text
		lblGrdPick.Text = " x=Successful Export | n=Not requested to be Exported to QB"
		
	End Sub
	
	Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
		
		Call ShowTheLog("")
		
	End Sub
	
	''' <summary>
	''' Unattended do-all pass run from tmrAllStart. It loads the first page and processes it if any
	''' rows came back, then loads the next page when paging is offered, or otherwise clears the
	''' grid.
	''' </summary>
	Sub DoAllProcessing()
		
		Dim intMaxGridRecords As Integer 'To handle new setting Can go back to const if removed
		intMaxGridRecords = CInt(GetIniParam("[QBI]", "QBI_MaxGridRecords", 1000))

        cmdLoadProducts_Click(Me.cmdLoadProducts_0, New System.EventArgs())
		If lvwPick.Items.Count > 0 Then
            cmdProcess_Click(cmdProcess, New System.EventArgs())
            If cmdLoadProducts_1.Visible Then
                cmdLoadProducts_Click(Me.cmdLoadProducts_1, New System.EventArgs())
            Else
                lvwPick.Items.Clear()
            End If
		End If
		
	End Sub
	
	''' <summary>
	''' Sends one set and records the outcome. Element (0,0) of r_strParam carries the record count,
	''' and the second index is the record number. The type string is cut to its first word, so
	''' "SERVICE OTHER NON-INVENTORY" becomes "SERVICE". The reply table's cell (0,0) is the
	''' returned count. When that count equals the sent count and column 0 at that row lacks "BADS",
	''' each returned Name, ListID and FullName is saved through UpdateProductAfterExport and True
	''' is returned. Otherwise the result is the negation of FixBadProdAdds, and False asks
	''' ProductExport to resend the set.
	''' </summary>
	Public Function ExportASetAndSaveResults(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, ByVal r_WhatQBType As String, ByVal v_blnQtyUpdate As Boolean) As Boolean
		
		Dim r_intRow As Integer
		Dim tblA As DataTable
		Dim n_intRow, m_intRetCount As Short
        Dim r_strFullName As String
		Dim r_strName As String
		Dim r_strListID, r_strQBListID As String
		tblA = New DataTable
		
		If fnDMATesting() Then Call LogMe("-- Exporting the set --", 411)
		
		' Errors jump to ErrHand, which reports the numbered label reached through Erl, calls
		' CloseQBIForm and returns False.
		On Error GoTo ErrHand
1000:
1010:   r_strParam(0, 0) = CStr(r_intOutCnt) & ""
        'track whether or not this export is for products/items
1015:   r_WhatQBType = UCase(VB.Left(r_WhatQBType, InStr(r_WhatQBType & " ", " ") - 1))
1020:   Call ExportProductsToQB(r_strParam, tblA, r_WhatQBType, v_blnQtyUpdate)
1030:
1040:
1050:
1060:
1070:   m_intRetCount = CShort(Val(GetDTValue(tblA, 0, 0)))
1080:   r_strListID = "^"
1085:   If v_blnQtyUpdate Then
            ' In quantity mode the counters grow by the sent count whatever QB returned. The
            ' returned count is also forced to the sent count, so the count comparison below
            ' passes.
            g_lngImpExpCount = CInt(g_lngImpExpCount + Val(r_strParam(0, 0)))
            g_lngImpExpProc = CInt(g_lngImpExpProc + Val(r_strParam(0, 0)))
1086:       m_intRetCount = CShort(r_strParam(0, 0))
        End If

1090:   If (m_intRetCount = CDbl(r_strParam(0, 0)) And InStr(GetDTValue(tblA, 0, m_intRetCount), "BADS") = 0) Then
1100:       If v_blnQtyUpdate Then
                ' Quantity adjustments write nothing back to Results, so the update loop runs zero
                ' times.
                m_intRetCount = 0
            End If
1110:       For n_intRow = 1 To m_intRetCount
1120:           r_strName = GetDTValue(tblA, "<Name>", n_intRow)
1130:           r_strQBListID = GetDTValue(tblA, "<ListID>", n_intRow)
1135:           r_strFullName = GetDTValue(tblA, "<FullName>", n_intRow)
1140:           UpdateProductAfterExport(r_strName, r_strQBListID, r_strFullName)
1150:           r_strListID = r_strListID & r_intRow & "^" & r_strParam(1, 1)
1160:
            Next n_intRow
1170:       ExportASetAndSaveResults = True
1180:       g_lngImpExpCount = g_lngImpExpCount + m_intRetCount
1185:       g_lngImpExpProc = g_lngImpExpProc + 1
1190:
        Else
1200:
1210:
1220:       If m_intRetCount < 0 Then m_intRetCount = 0
1230:       Call LogMe("  There were some export issues that QBI will attempt to resolve automatically: ", 7)
1232:       Call LogMe("  There were some export issues which will attempt to be fixed : ", 400 + g_intDoingWhat)

1250:       ExportASetAndSaveResults = Not FixBadProdAdds(tblA, r_strParam)
1255:       If Not (ExportASetAndSaveResults) Then g_blnImportantMsg = True
1260:
        End If

        Exit Function
ErrHand:
		MsgBox("ExpProd error in export a set " & Err.Number & " " & Erl() & Chr(13) & ErrorToString())
		Call CloseQBIForm(Nothing)
		Exit Function

	End Function


	''' <summary>
	''' Handles a failed set in two stages. First it walks g_strXmlResponse for each message 'The
	''' name &amp;quot;X&amp;quot; of the list' and looks X up in QB. When QB's name matches, it
	''' writes the QB list ID to Results and stores the list ID and edit sequence in the grid, so a
	''' resend goes out as a Mod; a mismatch is reported as a probable sub item. Second, it saves
	''' each reply row with an empty error code as exported and logs the rest. Returns True only
	''' when at least one name was linked.
	''' </summary>
	Function FixBadProdAdds(ByRef r_tblA As DataTable, ByRef r_strParam(,) As String) As Boolean

		'   OK, one of the products didn't get created AND didn't get returned as a "bad" prod (possibly because of character trouble
		Dim l_intCounter, l_intRow As Integer

		Dim l_strTmp, l_strList As String
		Dim l_strRec, l_strVal, l_strQBListID As String
		Dim l_strQBName, l_strEditSeq As String
		Dim l_lngProductOrItemID As String

		Dim l_tempRS As DataTable
		Dim l_intErrRow As Short
		Dim l_intprodtries As Short
		Dim l_intQBRecCount As Short
		Dim l_intNewProdsInQBCnt As Integer
		Dim l_strCode As String = ""
		Dim l_strMsg, l_strQBFullName As String

		FixBadProdAdds = False
		
		On Error GoTo ErrHand
60000:
        ' Example: the name starts 15 characters after 'The name &quot;' and runs up to '&quot; of
        ' the list', so '...The name &quot;BOLT&quot; of the list element...' yields BOLT, which
        ' is then decoded and trimmed. l_strVal keeps the full response for the restore at the
        ' end.
        l_tempRS = New DataTable

60010:  l_strTmp = g_strXmlResponse
60015:  l_strVal = g_strXmlResponse

60020:  Call LogMe("  Parsing Problems with Return String:", 2)
60022:  Call LogMe("  Fix Bad Product Additions:", 1)

60030:  Call LogMe(l_strTmp, 2)

60040:  l_intCounter = InStr(l_strTmp, "The name &quot;")

60050:  While l_intCounter <> 0
60140:
60150:      l_intCounter = InStr(l_strTmp, "The name &quot;")
60160:      l_strTmp = Mid$(l_strTmp, l_intCounter + 15)

60170:      l_intRow = InStr(l_strTmp, "&quot; of the list")
60180:      l_strList = VB.Left(l_strTmp, l_intRow - 1)

60190:      Call DecodeSpecialCharacters(l_strList)
60192:      l_strList = Trim(l_strList)

60195:      Call LogMe("    Working on name: [" & l_strList & "]", 7)
60196:      Call LogMe("    Working on name: [" & l_strList & "]", 1)
60198:      Call LogMe("    Working on name: [" & l_strList & "]", 400 + g_intDoingWhat)

            '   Find the row that matches this name
60200:
60210:
60220:     Call SetGridRowToProd(l_strList)
            ' SetGridRowToProd leaves -1 when no grid row matches; it has already called
            ' CloseQBIForm, so the function returns False.
            If lvwARow < 0 Then Exit Function

            '   Get the stuff from the grid
60320:      lvwACol = m_ProductIDcol
60330:      l_lngProductOrItemID = lvwPick.Items.Item(lvwARow).SubItems.Item(lvwACol).Text
60340:      lvwACol = m_QBItemTypeCol
60360:      Call LogMe("    Get Info for Product " & l_strCode & ": " & l_strList, 2)

60370:
60380:
60390:      l_intQBRecCount = Get25QBRecs3("ITEM", l_strList, CDate("01/01/1980"), l_tempRS, 1, "", "", "", "", "ZZZY", "ZZZY", "")

60410:      l_strQBListID = GetDTValue(l_tempRS, "<ListID>", 1)
60420:      l_strEditSeq = GetDTValue(l_tempRS, "<EditSequence>", 1)

60422:      l_strQBName = GetDTValue(l_tempRS, "<Name>", 1)
            ' These values come from the first row of the lookup table filled by Get25QBRecs3.
            l_strQBFullName = GetDTValue(l_tempRS, "<FullName>", 1)
60445:      l_strRec = "  QB Info (qbname, listid, editseq): [" & l_strQBName & "][" & l_strQBListID & "][" & l_strEditSeq & "]"
60447:      Call LogMe(l_strRec, 2)

60450:
60452:
60460:      If UCase(l_strQBName) <> UCase(l_strList) Then
                'we can't match on the ":" separated full name
60470:          l_strRec = "Quickbooks probably has " & l_strCode & " named: " & l_strList
60472:          l_strRec += Chr(13) & "as a Sub Item and can't be matched automatically.  Try modifying it in QB and importing it."
60475:
60480:          Call LogMe(l_strRec, 0)
                Call LogMe(l_strRec, 2)
60485:          MsgBox(l_strRec)

                ' lvwACol still points at the QB Item Type column, so the type becomes "-". That
                ' matches no type list in ProductExport and keeps the row out of later passes.
                lvwPick.Items.Item(lvwARow).SubItems.Item(lvwACol).Text = "-"
                Call MyDoEvents()
                Call LogMe("Subitem? Set to - so don't process next time", 1)
60490:
            Else
                '   Exists, try mod next time
60560:
60570:
60580:
60590:          Call LogMe("   setting Results' QB List ID to " & l_strQBListID, 7)
                ' The y/n cell ends blank, which keeps the row eligible for the resend. The list
                ' ID and edit sequence stored in the grid make SetProductAddModParams send it as a
                ' Mod.
                Call LogMe("   Exists, try mod next time by setting edit sequence and qb listid " & l_strQBListID, 1)
60592:          Call LogMe("   setting Results' QB List ID to " & l_strQBListID, 400 + g_intDoingWhat)

60598:
60600:          Call UpdateProductAfterExport(l_lngProductOrItemID, l_strQBListID, l_strQBFullName)
60610:          lvwACol = m_QBListIDCol
60620:          lvwPick.Items.Item(lvwARow).SubItems.Item(lvwACol).Text = l_strQBListID

60622:
60624:          lvwPick.Items.Item(lvwARow).SubItems.Item(0).Text = "-"
60625:          lvwPick.Items.Item(lvwARow).SubItems.Item(0).Text = ""
60630:          lvwACol = m_QBEditSeqCol
60640:          lvwPick.Items.Item(lvwARow).SubItems.Item(m_QBEditSeqCol).Text = l_strEditSeq
60645:          l_intNewProdsInQBCnt = l_intNewProdsInQBCnt + 1
60700:
            End If

60710:      l_strTmp = Mid$(l_strTmp, l_intRow)
60720:      l_intCounter = InStr(l_strTmp, "The name &quot;")
60790:
        End While
        '
        '   All bad products processed, go back and get ID for those that are bad because they've been entered
        '   but couldn't be linked automatically because of problems with the qb product name, clean up
        '   by getting records again and resetting those no longer bad products..
60800:
        ' This is the reply-table column that holds <ErrCode>. Reply rows are then scanned from 1
        ' to the returned count in cell (0,0).
        l_intErrRow = CShort(WhatCol3(r_tblA, "<ErrCode>", False))
        For l_intprodtries = 1 To CInt(GetDTValue(r_tblA, 0, 0))
            If GetDTValue(r_tblA, l_intErrRow, l_intprodtries) = "" Then 'then there was no error code so proic was successful, update the item in rsult
                ' r_strParam(0, n) holds the grid row of record n, stored by ProductExport when it
                ' added the record to the set.
                lvwARow = CInt(r_strParam(0, l_intprodtries))
60850:          l_strRec = lvwPick.Items.Item(CInt(r_strParam(0, l_intprodtries))).SubItems.Item(m_ProductIDcol).Text
60860:          l_strQBListID = GetDTValue(r_tblA, "<ListID>", l_intprodtries)
60870:          l_strQBFullName = GetDTValue(r_tblA, "<FullName>", l_intprodtries)
60880:          Call UpdateProductAfterExport(l_strRec, l_strQBListID, l_strQBFullName)
                l_strList = GetDTValue(r_tblA, "<Name>", l_intprodtries)
                lvwACol = 0
                ' A "-" in the y/n cell makes ProductExport skip this row on the resend, so a
                ' product QB already accepted is not sent twice.
                lvwPick.Items.Item(lvwARow).SubItems.Item(lvwACol).Text = "-"
            Else
                ' Field 1 of the record is the QB item name that ProductExport split off the full
                ' name.
                l_strTmp = r_strParam(1, l_intprodtries)
                l_strList = GetDTValue(r_tblA, "<ErrMsg>", l_intprodtries)
                ' Messages starting "The name" were handled in the first stage and are not logged
                ' again here; any error row still sets g_blnImportantMsg.
                If VB.Left(l_strList, 8) <> "The name" Then ' skip messages not to us

                    ' An "is invalid." text found after position 10 is replaced with a hint about
                    ' the item type.
                    If InStr(l_strList, "is invalid.") > 10 Then
                        l_strList = " Is probably the wrong item type (inventory vs service)"
                    End If

                    l_strRec = " Error for " & l_strTmp & " was: " & l_strList
                    l_strMsg = " The " & l_strRec

                    Call LogMe(l_strMsg, 400 + g_intDoingWhat)
                End If
                g_blnImportantMsg = True

            End If
        Next l_intprodtries
        '
60915:  g_strXmlResponse = l_strVal
        ' True means at least one name was linked to an existing QB item. ExportASetAndSaveResults
        ' then returns False, and ProductExport resends the set. The response text saved on entry
        ' has just been put back.
        If l_intNewProdsInQBCnt > 0 Then FixBadProdAdds = True

        Exit Function
ErrHand:
		MsgBox("Error in FBA module " & Err.Number & " " & Erl() & Chr(13) & ErrorToString())
		Call CloseQBIForm(Nothing)
		Exit Function
		Resume Next

	End Function
	
	Private Sub lvwPick_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvwPick.KeyPress
		
		Call SetListViewCheckOnYN(sender, CStr(e.KeyChar))
		
	End Sub
	
	''' <summary>
	''' Walks the grid and sends eligible rows in sets of g_con_intQbMaxRecRead. l_intTypeRow marks
	''' the first grid row scanned for the current set. When a set must be resent, the loop index is
	''' moved back to that row, so the same rows are gathered again with their updated list IDs and
	''' "-" marks. A second failure from the same start asks the user whether to keep trying; Cancel
	''' logs a pointer to QbiResponse.xml, calls RespTo8 and returns.
	''' </summary>
	Sub ProductExport(ByRef lvwA As System.Windows.Forms.ListView, ByVal r_strWhatQBTypes As String, Optional ByVal v_blnQtyUpdate As Boolean = False)
		
		Dim l_strLstRec As String
		Dim i_intSetStart As Short
		Dim l_intForSetStart As Integer
		Dim blnReRunSet As Boolean
		Dim l_intTypeRow As Integer
		
		' The first index is the field and the second is the record within the set, counted from
		' 1; element (0,0) is kept for the count. Field 0 is the grid row. Fields 43 to 50 come
		' from SetProductAddModParams, and fields 11, 15, 16 and 21 to 23 are set below.
		Dim l_strData(51, QBIGlobals.g_con_intQbMaxRecRead) As String
		Dim l_strProductID As Object
		Dim l_strVal As Object
		
		Dim l_blnExportThem As Boolean
		Dim l_strTmp, l_strtmp2 As String
		Dim l_intPOint As Short
		Dim l_intRow As Integer
		Dim l_strQBQohAcct As String
		' Read once per pass and written into field 21 of each record in quantity mode.
		l_strQBQohAcct = GetIniParam("[QBI]", "QBI_QuanitytAdjustmentAcct", "")
		
		Call LogMe("Exporting " & r_strWhatQBTypes, 0)
		On Error GoTo ErrHand
		
		' -1 means no set is open, and the next row scanned takes its place.
		l_intTypeRow = -1
		
		For l_intRow = 0 To lvwA.Items.Count - 1
20030:      lvwARow = l_intRow
20040:      If l_intTypeRow = -1 Then l_intTypeRow = l_intRow
			
			'  Get The type of product that the check is pointing to (QBType)
20060:
20062:      l_strTmp = lvwA.Items.Item(lvwARow).SubItems.Item(m_QBItemTypeCol).Text
20064:      l_strTmp = UCase(VB.Left(l_strTmp, InStr((l_strTmp & " "), " ") - 1))
20066:      l_strtmp2 = Trim(lvwA.Items.Item(lvwARow).SubItems.Item(m_QBListIDCol).Text)
20068:      If InStr(" -Y", lvwA.Items(lvwARow).Text) < 2 Then
				' Reached only when the y/n text passed the InStr test above. A blank cell gives
				' 1, "-" gives 2 and "Y" gives 3, so rows marked "-" or "Y" are skipped.
				If lvwA.Items(lvwARow).Checked Then
					' The row's type is the first word of its QB Item Type in upper case, matched
					' as " TYPE " against the pass's type list.
					If InStr(r_strWhatQBTypes, " " & l_strTmp & " ") > 0 Then
						' Quantity mode needs an existing QB list ID, while normal mode takes
						' every matching row.
						If (v_blnQtyUpdate = False) Or (l_strtmp2 > "") Then
20070:                      lvwACol = m_ProductIDcol
20080:                      txtProgress.Text = ProcDisplay() & lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text
							
							If fnDMATesting() Then Call LogMe(lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text, 411)
							Call MyDoEvents()
							
20100:                      lvwACol = 0
20120:                      i_intSetStart = i_intSetStart + 1
20122:                      l_strData(0, i_intSetStart) = QBIGlobals.lvwARow
20130:                      Call SetProductAddModParams(lvwA, i_intSetStart, l_strProductID, l_strData)
							
20140:
20150:                      l_strLstRec = "'" & SWUtilities.ApostropheConvert(CStr(l_strProductID)) & "'"
20160:                      Call QBIDAO.GetProductsToExport(l_strLstRec, l_strVal)
20170:
20180:                      For l_intPOint = 1 To UBound(l_strVal, 2) + 1
20190:                          l_strData(l_intPOint, i_intSetStart) = l_strVal(0, l_intPOint - 1)
20200:
							Next 
                            '
                            ' Put all the entity and metasymbols in the html
20203:                      l_strLstRec = Trim(l_strData(16, i_intSetStart))
20205:                      l_strData(15, i_intSetStart) = ""
                            ' Field 16 holds the full colon-separated name. For
                            ' "Hardware:Fasteners:BOLT" the last colon is at 19, so field 15
                            ' becomes the parent "Hardware:Fasteners" and field 1 the item name
                            ' "BOLT". Without a colon, field 1 is the whole name and field 15
                            ' stays empty.
                            If Len(l_strLstRec) > 0 Then

20206:                          l_intPOint = InStrRev(l_strLstRec, ":")
                                If l_intPOint > 0 Then
20210:                              l_strData(15, i_intSetStart) = VB.Left(l_strData(16, i_intSetStart), l_intPOint - 1)
20215:                              l_strData(1, i_intSetStart) = Mid$(l_strLstRec, l_intPOint + 1)
                                Else
20218:                              l_strData(1, i_intSetStart) = l_strLstRec
                                End If

                            End If

                            'If QB Item Type is INVENTORY set qty update to QOH ADJ acct and date to update to today
20230:                      If v_blnQtyUpdate Then
                                ' Quantity records carry the adjustment account, today's date and
                                ' a fixed memo.
                                l_strData(21, i_intSetStart) = l_strQBQohAcct
                                l_strData(22, i_intSetStart) = VB6.Format(Now, "yyyy/mm/dd")
                                l_strData(23, i_intSetStart) = "Done by Results QBI"
20250:
                            End If

                            ' "*^AI-A" sends field 11 as "true" and "*^AI-I" as "false"; other
                            ' "*^AI-" codes leave the field as fetched.
                            If VB.Left(g_strAutoAddProductCode, 5) = "*^AI-" Then
                                Call MyDoEvents()
                                If g_strAutoAddProductCode = "*^AI-A" Then
                                    l_strData(11, i_intSetStart) = "true" 'expects strings
                                Else
                                    If g_strAutoAddProductCode = "*^AI-I" Then
                                        l_strData(11, i_intSetStart) = "false" 'expects strings
                                    End If
                                End If
                            End If


                            ' A full set is sent at once, and i_intSetStart returns to 0 either
                            ' way.
                            If i_intSetStart = g_con_intQbMaxRecRead Then
                                ' Export max amount, in case we have to send those up again ets back and start from
                                ' the first one not yet exported.
                                '
20280:
20290:                          blnReRunSet = ExportASetAndSaveResults(l_strData, i_intSetStart, Trim(r_strWhatQBTypes), v_blnQtyUpdate)
                                ' True means no resend: l_intTypeRow = -1 lets the next row open a
                                ' new set. False means resend: l_intRow = l_intTypeRow - 1 makes
                                ' Next land on the set's first row, and l_intForSetStart records
                                ' that start. For example, a set starting at row 40 fails and is
                                ' rescanned from 40; if it fails again from 40, the user is asked
                                ' before a third try.
                                i_intSetStart = 0
                                '
20310:
20320:                          If blnReRunSet Then
20330:                              l_intTypeRow = -1
20335:                              l_blnExportThem = False
20340:
                                Else
20350:                              If ((l_blnExportThem) And (l_intForSetStart = l_intTypeRow)) Then

                                        ' Cancel ends the whole pass, so later rows are not sent.
                                        If MsgBox("Not all the requested changes have been made.  Do you want to try again (else see the log)?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                                            Call LogMe("  Check your configuration settings!  see " & Program.Sys.Configuration.DataDirectory & "QbiResponse.xml for details", 0)
                                            Call RespTo8()
                                            Exit Sub
                                        End If
                                    End If
30300:                              l_intForSetStart = l_intTypeRow
30310:                              l_intRow = l_intTypeRow - 1
30320:                              Application.DoEvents()
30330:                              Call LogMe("  Trying to export the set again from " & CStr(l_intTypeRow + 1), 0)
30335:                              l_blnExportThem = True

                                End If
                            End If
                        End If

                    End If
                End If
            End If
30370:
30380:
30390:      If ((l_intRow = lvwA.Items.Count - 1) And (i_intSetStart > 0)) Then
                'still records to send and we are at the end of the selected records...  (or maybe at the end of each loop?)

30400:          blnReRunSet = ExportASetAndSaveResults(l_strData, i_intSetStart, Trim(r_strWhatQBTypes), v_blnQtyUpdate)

30410:          i_intSetStart = 0
                '
30420:
30430:          If blnReRunSet Then
30440:              l_intTypeRow = 0
30415:              l_blnExportThem = False
30450:
                Else
30460:              If ((l_blnExportThem) And (l_intForSetStart = l_intTypeRow)) Then
                        ' This is the end-of-grid flush of a partial set. On success it sets
                        ' l_intTypeRow to 0; a resend rescans from l_intTypeRow, just as for a
                        ' full set.
                        If MsgBox("Not all the requested changes have been made.  Do you want to try again  (else see the log)?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                            Call LogMe("  Check your configuration settings!  see " & Program.Sys.Configuration.DataDirectory & "QbiResponse.xml for details", 0)
                            Call RespTo8()
                            Exit Sub
                        End If
                    End If
30470:              l_intForSetStart = l_intTypeRow
30480:              l_intRow = l_intTypeRow - 1
30490:              Application.DoEvents()
30500:              Call LogMe("  Trying to export last set again from " & CStr(l_intTypeRow), 0)

                    Call LogMe("  Trying to export last set again from " & CStr(l_intTypeRow), 1)
30505:              l_blnExportThem = True
30510:
                End If
30520:
            End If
30530:
        Next l_intRow
        
        Exit Sub
ErrHand:
        ' Like the other handlers, this reports the label through Erl and closes the form.
        MsgBox("Error exporting Products: " & Err.Number & " " & Erl() & Chr(13) & ErrorToString())
        Call CloseQBIForm(Nothing)
        Exit Sub
    End Sub
	
	''' <summary>
	''' Saves the column widths under GridWidthsExpProd, the key SetupGrid reads them back from.
	''' </summary>
	Private Sub QBIExportProductsForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		Call WriteLastGridWidthsNet(Me.lvwPick, "GridWidthsExpProd", Nothing, False, "", "")
	End Sub
	
	''' <summary>
	''' Records the minimum size, builds the grid and fills the sort list. Each sort entry is
	''' display text, 20 spaces, a column name and a two-digit grid column, which
	''' cmdLoadProducts_Click parses. The suffixes 01, 02 and 07 are the Product/Item, Description
	''' and Updated columns in SetupGrid's order.
	''' </summary>
	Private Sub QBIExportProductsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sSetting As String

        m_lngMinHeight = VB6.PixelsToTwipsY(Me.Height)
        m_lngMinWidth = VB6.PixelsToTwipsX(Me.Width)
        m_lngSizeOffset = VB6.PixelsToTwipsY(Me.Height) - VB6.PixelsToTwipsY(fraGUI.Height)

        Call SetupGrid((lvwPick))
        cmdProcess.Enabled = False
        cmdQtyAdjust.Enabled = False

        Me.Icon = MainForm.Icon

        sSetting = "QBI_LastProductExportDate"
        ' The default start date is the last manual export date, or 01/01/1980 when none is
        ' stored.
        Me.dtmProdModDate.Value = CDate(GetIniParam("[QBI]", sSetting, "01/01/1980"))
        cboSort.Items.Clear()
        cboSort.Items.Add("Product Code" & Space(20) & "Results_Products.ProductCode 01")
        cboSort.Items.Add("Description" & Space(20) & "Results_Products.ProductDescription 02")
        cboSort.Items.Add("Date Updated" & Space(20) & "Results_Products.UpdatedOn 07")
        cboSort.Text = VB6.GetItemString(cboSort, 0)

        ' Auto-add mode exports and closes during Load itself. Do-all mode instead starts
        ' tmrAllStart, so its run happens in the timer tick after Load returns.
        If g_strAutoAddProductCode > "" Then
            AutoExportToItemThisCode()
            Me.Close()
        End If
        '
        If g_blnDoingAll = True And g_strAutoAddProductCode = "" Then
            tmrAllStart.Enabled = True
        End If
    End Sub
	
	Private Sub QBIExportProductsForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		
		' Heights under 500 twips are left alone; larger sizes are held at or above the Load-time
		' height and width.
		If VB6.PixelsToTwipsY(Me.Height) < 500 Then Exit Sub
		
		If VB6.PixelsToTwipsY(Me.Height) < m_lngMinHeight Then
			Me.Height = VB6.TwipsToPixelsY(m_lngMinHeight)
		End If
		
		If VB6.PixelsToTwipsX(Me.Width) < m_lngMinWidth Then
			Me.Width = VB6.TwipsToPixelsX(m_lngMinWidth)
		End If
		
	End Sub
	
	''' <summary>
	''' Fills rows 1 to 5 in the order Service, Inventory, Non-Inventory, Other Charge, Discount,
	''' matching the "SER INV NON OTH DIS" lookup. Column 0 is the label, 1 the income account, 2
	''' expense and 3 asset. "x" fills the slots a type does not use, so the all-non-empty check in
	''' ValidateModifiesGetEditSeq fails only on accounts that type needs.
	''' </summary>
	Sub ReadAllQBAcctsFromIni(ByRef r_strQBAccts(,) As String)
		
		'   Read all the QB Accts from the INI file.
		
		' Service
		r_strQBAccts(1, 0) = "Service"
        r_strQBAccts(1, 1) = GetIniParam("[QBI]", "QBI_ServiceIncomeAcct", "")
        r_strQBAccts(1, 2) = GetIniParam("[QBI]", "QBI_ServiceExpenseAcct", "")
        r_strQBAccts(1, 3) = "x"

		' Inventory
		r_strQBAccts(2, 0) = "Inventory"
        r_strQBAccts(2, 1) = GetIniParam("[QBI]", "QBI_InventoryIncomeAcct", "")
        r_strQBAccts(2, 2) = GetIniParam("[QBI]", "QBI_InventoryExpenseAcct", "")
        r_strQBAccts(2, 3) = GetIniParam("[QBI]", "QBI_InventoryAssetAcct", "")

		' Non-Inventory
		r_strQBAccts(3, 0) = "Non-Inventory"
        r_strQBAccts(3, 1) = GetIniParam("[QBI]", "QBI_NonInventoryIncomeAcct", "")
        r_strQBAccts(3, 2) = GetIniParam("[QBI]", "QBI_NonInventoryExpenseAcct", "")
        r_strQBAccts(3, 3) = "x"

		' Other Charge
		r_strQBAccts(4, 0) = "Other Charge"
		r_strQBAccts(4, 1) = GetIniParam("[QBI]", "QBI_OtherChargeIncomeAcct", "")
		r_strQBAccts(4, 2) = GetIniParam("[QBI]", "QBI_OtherChargeExpenseAcct", "")
		r_strQBAccts(4, 3) = "x"


        ' Discount
		r_strQBAccts(5, 0) = "Discount"
        r_strQBAccts(5, 1) = GetIniParam("[QBI]", "QBI_DiscountIncomeAcct", "")
        r_strQBAccts(5, 2) = "x"
        r_strQBAccts(5, 3) = "x"


    End Sub
	
	''' <summary>
	''' Checks or unchecks every row except those whose y/n text is "-". "y" checks and any other
	''' value unchecks, and the list stays hidden while the loop runs.
	''' </summary>
	Sub SelectAll(ByRef lvwA As System.Windows.Forms.ListView, ByRef r_strPutIn As String)
		
		Dim i As Integer
		
		lvwA.Visible = False
		
		For i = 0 To lvwA.Items.Count - 1
			If lvwA.Items.Item(i).Text <> "-" Then
				lvwA.Items.Item(i).Checked = (r_strPutIn = "y")
				
			End If
		Next 
		
		lvwA.Visible = True
		
	End Sub
	
	''' <summary>
	''' Leaves lvwARow on the first row whose trimmed Product/Item starts with r_strName, ignoring
	''' case; "BOLT" matches "BOLTS" if that row comes first. With no match it reports, calls
	''' CloseQBIForm and leaves lvwARow at -1.
	''' </summary>
	Sub SetGridRowToProd(ByVal r_strName As String)
		r_strName = r_strName.ToUpper()
		lvwARow = 0
		lvwACol = m_ProductIDcol
		While VB.Left(Trim(lvwPick.Items.Item(lvwARow).SubItems.Item(lvwACol).Text), Len(r_strName)).ToUpper() <> r_strName
			If lvwARow < lvwPick.Items.Count - 1 Then
				lvwARow = lvwARow + 1
			Else
				Call LogMe("Can't find match for bad name [" & r_strName & "] in grid col " & m_ProductIDcol & ".  Terminating", 0)
				MsgBox("Can't find match for bad name [" & r_strName & "] in grid col " & m_ProductIDcol & ".  Terminating")
				Call CloseQBIForm(Nothing)
				lvwARow = -1
				Exit Sub
			End If
		End While
	End Sub
	
	''' <summary>
	''' Fills fields 43 to 50 of record r_intOutCnt for the grid row at lvwARow. It returns the
	''' product ID through r_lngProductID for the caller's product query.
	''' </summary>
	Sub SetProductAddModParams(ByRef lvwA As System.Windows.Forms.ListView, ByVal r_intOutCnt As Short, ByRef r_lngProductID As Object, ByRef r_strParam(,) As String)
		Dim l_strListID, l_strQBItemType As String
		Dim l_strQBAcctName As Object
        Dim l_strQBAccts(5, 3) As String

        lvwACol = m_ProductIDcol
        r_lngProductID = lvwA.Items(lvwARow).SubItems(m_ProductIDcol).Text
        r_strParam(43, r_intOutCnt) = r_lngProductID

        lvwACol = m_QBItemTypeCol
		l_strQBItemType = lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text
		' replace sql 'O T H E R' with 'OTHERCHARGE' when exporting 
		If UCase(VB.Left(l_strQBItemType, 3)) = "OTH" Then l_strQBItemType = "OtherCharge"
		If UCase(VB.Left(l_strQBItemType, 3)) = "NON" Then l_strQBItemType = "NonInventory"
		
		r_strParam(49, r_intOutCnt) = l_strQBItemType
        ' l_strQBAccts is local and starts empty, so the settings are read from the ini file on
        ' every call.
        If l_strQBAccts(1, 0) = "" Then Call ReadAllQBAcctsFromIni(l_strQBAccts)
		
		' Get the account infomation for the Product Type
		l_strQBItemType = UCase(VB.Left(lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text, 3))
		' Example: "INV" is found at 5 in "SER INV NON OTH DIS", so (5-1)/4+1 = 2, the Inventory
		' account row; "DIS" at 17 gives 5. The prefix comes from the unchanged cell text, not the
		' renamed type above.
		l_strQBAcctName = ((InStr("SER INV NON OTH DIS", l_strQBItemType) - 1) / 4) + 1
		r_strParam(43, r_intOutCnt) = l_strQBAccts(l_strQBAcctName, 1)
		r_strParam(44, r_intOutCnt) = l_strQBAccts(l_strQBAcctName, 2)
		r_strParam(45, r_intOutCnt) = l_strQBAccts(l_strQBAcctName, 3)
		
		lvwACol = m_QBListIDCol
		l_strListID = Trim(lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text)
		' No list ID means the row has no QB item yet, so it goes as an Add with empty ListID and
		' EditSequence. Otherwise it goes as a Mod with both values wrapped in their XML tags.
		If l_strListID = vbNullString Then
			r_strParam(48, r_intOutCnt) = "Add"
			r_strParam(47, r_intOutCnt) = ""
			r_strParam(46, r_intOutCnt) = ""
		Else
			r_strParam(48, r_intOutCnt) = "Mod"
			r_strParam(47, r_intOutCnt) = "<ListID>" & l_strListID & "</ListID>"
			lvwACol = m_QBEditSeqCol
			r_strParam(46, r_intOutCnt) = "<EditSequence>" & lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text & "</EditSequence>"
		End If
		' get the country from the configuration
		r_strParam(50, r_intOutCnt) = Program.Sys.Configuration.Country
		
	End Sub
	
	''' <summary>
	''' Rebuilds the columns and captures the indexes later code uses for Product/Item, Product
	''' Line, QB Item Type, QB Product/Item ID and QB Edit Seq. Column order matters, because the
	''' sort list's two-digit suffixes name columns by position. Saved widths under
	''' GridWidthsExpProd are applied last.
	''' </summary>
	Sub SetupGrid(ByRef lvwA As System.Windows.Forms.ListView)
		
		Dim l_sngColWid As Single
		lvwA.Tag = " " ' sets up Alt column opposite in coloring as far as the MO is concerned
		' Width of the existing first column, read before the columns are cleared and passed to
		' every NextColInfNet call.
		l_sngColWid = lvwA.Columns(0).Width
		' Centres the processing frame across fraGUI, 100 twips below its top, and sizes the grid
		' to end 150 twips above the button frame.
		fraProcessing.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(fraGUI.Top)) + 100)
		fraProcessing.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(fraGUI.Left)) + ((VB6.PixelsToTwipsX(fraGUI.Width)) - (VB6.PixelsToTwipsX(fraProcessing.Width))) / 2)
		fraGUI.BringToFront()
		lvwA.Height = VB6.TwipsToPixelsY(((VB6.PixelsToTwipsY(fraButtons.Top)) - (VB6.PixelsToTwipsY(lvwA.Top))) - 150)
		lvwARow = 0 : lvwACol = 0
		
		lvwA.Items.Clear()
		lvwA.Columns.Clear()
		
		
		' H E A D I N G S
		
		Call NextColInfNet(lvwA, -l_sngColWid, 0.6, "y/n", "C", "K", "")
		m_ProductIDcol = NextColInfNet(lvwA, l_sngColWid, 1.1, "Product/Item", "L", "", "#")
		Call NextColInfNet(lvwA, l_sngColWid, 2.9, "Description", "L", "", "#")
		m_ResProdCatCol = NextColInfNet(lvwA, l_sngColWid, 1.2, "Product Line", "L", "", "#")
		
		m_QBItemTypeCol = NextColInfNet(lvwA, l_sngColWid, 1, "QB Item Type", "L", "", "#")
		Call NextColInfNet(lvwA, l_sngColWid, 0.8, "Qty", "R", "n", "#")
		Call NextColInfNet(lvwA, l_sngColWid, 0.8, "Price", "R", "$", "#")
		
		Call NextColInfNet(lvwA, l_sngColWid, 0.9, "Updated", "L", "d", "#")
		Call NextColInfNet(lvwA, l_sngColWid, 0.9, "Imported", "L", "d", "#")
		Call NextColInfNet(lvwA, l_sngColWid, 0.9, "Exported", "L", "d", "#")
		m_QBListIDCol = NextColInfNet(lvwA, l_sngColWid, 1.2, "QB Product/Item ID", "L", "", "#")
		m_QBEditSeqCol = NextColInfNet(lvwA, l_sngColWid, 1.2, "QB Edit Seq", "L", "", "#")
		
		
		Call NextColInfNet(lvwA, l_sngColWid, 2.1, "Linked Supplier/Vendor", "L", "", "#")
		Call NextColInfNet(lvwA, l_sngColWid, 1.9, "QB Supplier/Vendor", "L", "", "#")
		
		
		Call GetLastGridWidthsNet(lvwA, "GridWidthsExpProd", Nothing, "!!*!!", "", 1)
		
	End Sub
	
	''' <summary>
	''' Disabled first so the tick runs the pass only once; the form closes when the pass ends.
	''' </summary>
	Private Sub tmrAllStart_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAllStart.Tick
		
		tmrAllStart.Enabled = False
		Call DoAllProcessing()
		Call Me.Close()
		
	End Sub
	
	''' <summary>
	''' Requests list IDs and edit sequences for one set, where field 2 is the list ID and field 3
	''' the grid row. Replies are read from g_strXmlResponse in order, one "statusCode=" per record.
	''' Status 0 stores the returned edit sequence in the grid. Any other status clears the row's
	''' list ID, so later steps treat the product as not in QB and send it as an Add.
	''' </summary>
	Public Sub ValidateASetAndSaveResults(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, ByRef lvwA As System.Windows.Forms.ListView)
		
		Dim l_intstartPointer, i As Integer
		Dim l_tblA As DataTable
		Dim l_intRow As Short
		Dim l_strEditSeq As String
		l_tblA = New DataTable
		
		r_strParam(0, 0) = CStr(r_intOutCnt) & ""
                       
        Call GetQBIDsAndEditSeq(r_strParam, "ItemGetEditSeq.Txt")
        l_intstartPointer = 1
		For l_intRow = 1 To r_intOutCnt
			' The +12 skips 'statusCode=' and its opening quote. For 'statusCode="0"' the three
			' characters read are '0" ', whose Val is 0; a 3100 status reads as 310, not 0.
			l_intstartPointer = InStr(l_intstartPointer + 1, g_strXmlResponse, "statusCode=") + 12
			If Val(Mid$(g_strXmlResponse, l_intstartPointer, 3)) = 0 Then
				' The +13 is the length of "EditSequence>", and the value runs to the next "<".
				l_intstartPointer = InStr(l_intstartPointer, g_strXmlResponse, "EditSequence>") + 13
				i = InStr(l_intstartPointer, g_strXmlResponse, "<")
				l_strEditSeq = Mid$(g_strXmlResponse, l_intstartPointer, i - l_intstartPointer)
				lvwARow = CInt(r_strParam(3, l_intRow))
				lvwACol = m_QBEditSeqCol
				lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text = l_strEditSeq
			Else
				lvwARow = CInt(r_strParam(3, l_intRow))
				lvwACol = m_QBListIDCol
				lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text = ""

			End If
		Next
		
	End Sub
	
	''' <summary>
	''' Returns False when a checked row without a QB list ID has a type whose required accounts are
	''' not configured; cmdProcess_Click then exports nothing. Checked rows with a list ID are first
	''' sent in sets to ValidateASetAndSaveResults. Rows whose lookup fails therefore lose their
	''' list ID before the account check.
	''' </summary>
	Function ValidateModifiesGetEditSeq(ByRef lvwA As System.Windows.Forms.ListView) As Boolean
		
		Dim l_strData(10, g_con_intQbMaxRecRead) As String
		Dim l_intCOunter As Short
		Dim l_strQBQty As String
		
		Dim l_strmsg As String = ""
						
		Dim l_strAccts(5, 3) As String
		
		Dim l_intRow, l_intAcctRow As Integer
		
		Dim l_strQBitemType As String
		
		ValidateModifiesGetEditSeq = True
		
		Dim l_strQbDefProdtype As String
		' Default type for checked rows whose QB Item Type is blank; it is Service when the
		' setting is missing.
		l_strQbDefProdtype = GetIniParam("[QBI]", "QBI_QBDefaultProdType", "Service")
		'
		For l_intRow = 0 To lvwA.Items.Count - 1
			lvwARow = l_intRow
			lvwACol = m_ProductIDcol
			txtProgress.Text = ProcDisplay() & lvwA.Items(lvwARow).SubItems.Item(lvwACol).Text
			Application.DoEvents()
			lvwACol = 0
			If lvwA.Items.Item(lvwARow).Checked Then
				
				If lvwA.Items.Item(lvwARow).SubItems.Item(m_QBItemTypeCol).Text = "" Then
					lvwA.Items.Item(lvwARow).SubItems.Item(m_QBItemTypeCol).Text = l_strQbDefProdtype ' must be SERVICE in IMS.  These should never be processed by results and will always be blank
				End If
				lvwACol = m_QBListIDCol
				l_strQBQty = Trim(NullB(lvwA.Items.Item(lvwARow).SubItems.Item(m_QBListIDCol).Text))
				If l_strQBQty > "" Then
					' Gotta be pointing to something better be a mod  qb product always has a listID of 8 chars
					lvwACol = m_QBItemTypeCol
					l_intCOunter = l_intCOunter + 1
					l_strData(2, l_intCOunter) = l_strQBQty
					l_strData(3, l_intCOunter) = CStr(l_intRow)
				End If
				' A full set is sent as soon as it reaches g_con_intQbMaxRecRead records, and the
				' remainder is sent after the loop.
				If (l_intCOunter = g_con_intQbMaxRecRead) Then
					
					Call ValidateASetAndSaveResults(l_strData, l_intCOunter, lvwA)
					l_intCOunter = 0
				End If
			End If
		Next 'l_intRow
		
        If Len(l_strmsg) <> 0 Then l_strmsg = l_strmsg & Chr(13)
		
		If l_intCOunter > 0 Then
			Call ValidateASetAndSaveResults(l_strData, l_intCOunter, lvwA)
			l_intCOunter = 0
		End If
		
		For l_intRow = 0 To lvwA.Items.Count - 1
			lvwARow = l_intRow
			lvwACol = m_QBListIDCol
			l_strQBQty = Trim(NullB(lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text))
			lvwACol = 0
            ' Only checked rows still without a list ID become Adds, so only their types need
            ' accounts.
            If lvwA.Items.Item(lvwARow).Checked And l_strQBQty = vbNullString Then
                'check to make sure that we have the prducts which need to be set up as being either inventory or service
                'checked but not in QB already so export them
                If l_strAccts(1, 0) = "" Then Call ReadAllQBAcctsFromIni(l_strAccts)

                lvwACol = m_QBItemTypeCol
                l_strQBitemType = UCase(VB.Left(lvwA.Items.Item(lvwARow).SubItems.Item(lvwACol).Text, 3))
                ' An unlisted prefix gives InStr 0, so (0-1)/4+1 = 0.75, which rounds to 1, the
                ' Service row, when stored in the Integer.
                l_intAcctRow = ((InStr("SER INV NON OTH DIS", l_strQBitemType) - 1) / 4) + 1
                If (l_strQBitemType <> "") And (l_strAccts(l_intAcctRow, 1) = "" Or l_strAccts(l_intAcctRow, 2) = "" Or l_strAccts(l_intAcctRow, 3) = "") Then
                    ' The "*need*" mark in the income slot makes the message below list that type
                    ' once, however many rows need it.
                    l_strAccts(l_intAcctRow, 1) = "*need*"
                    ValidateModifiesGetEditSeq = False
                End If
            End If
        Next 'l_intRow


        'check for  the accounts needed yet ???
        '
        l_strQBitemType = ""
        For l_intAcctRow = 1 To 5
            If l_strAccts(l_intAcctRow, 1) = "*need*" Then
                If l_strQBitemType = "" Then l_strQBitemType = "Can not export.  Please go to the Configuration screen and set Accounts for exporting products: "
                l_strQBitemType = l_strQBitemType & l_strAccts(l_intAcctRow, 0)
            End If
        Next

        If Not ValidateModifiesGetEditSeq Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox(l_strmsg + l_strQBitemType)

            txtProgress.Text = "Validation failed -- Please fix configuration"
            Call MyDoEvents()

        End If

    End Function
	
	''' <summary>
	''' Blocks the caller until cmdDebug is clicked, pumping messages with MyDoEvents so the click
	''' can arrive. The button is visible only while waiting.
	''' </summary>
	Sub WaitForDebug()
		m_blnDebugClicked = False
		cmdDebug.Visible = True
		cmdDebug.Focus()
		
		While Not m_blnDebugClicked
			Call MyDoEvents()
		End While
		cmdExit.Focus()
		cmdDebug.Visible = False
		
	End Sub
	
    Private Sub lvwPick_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPick.ColumnClick
        ' Static locals keep their values between calls, so the index list is built once, on the
        ' first call, from m_ProductIDcol. Load runs SetupGrid before any load triggers this
        ' handler.
        Static ColIndexes() As Integer
        Static ColSortOrder() As Integer = Nothing

        If ColIndexes Is Nothing Then
            ColIndexes = New Integer() {-1, Me.m_ProductIDcol}
        End If

        SortListView(sender, e, ColIndexes, ColSortOrder)
    End Sub
End Class
