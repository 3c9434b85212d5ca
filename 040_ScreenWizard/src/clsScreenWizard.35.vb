' Builds the HTML rows of a paged data grid for one table view. A WHERE clause is assembled from
' several sources, the matching rows are counted, and the count decides whether paging is used.
' The page's rows are then selected and each one becomes a `<tr>` string in r_arrGridData, with
' click handlers, formatted cells and an optional totals row. The row window on Sys.objSWCommonDB
' (MaxRecords, MinRowToRetrieve, MaxRowToRetrieve) is set before the main select and reset to zero
' afterwards. It returns False only when the main select succeeds but yields no rows.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports CommonSystem
Imports ScreenWizard.clsSWDefinitions
Imports ScreenWizard.clsScreenWizard

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Parameters prefixed r_ are outputs. strSaveSysRowID is the row to show as selected and is
    ''' cleared when an unpaged result does not contain it. arrSort is indexed (0 = column
    ''' expression or 1 = direction, column). arrSearch has one row per displayed column, matching
    ''' result column l_intK at row l_intK - 1.
    ''' </summary>
    Private Function FillGrid(ByRef Sys As clsSystem, ByRef r_varFirstSysRowID As Object, ByRef r_arrGridData() As String, ByRef arrSearch As Object, ByRef arrSort As Object, ByVal DefWhereClause As String, ByVal WhereClause As String, ByRef r_lngMaxRows As Long, ByVal GridOnly As Boolean, ByVal TableNumber As Long, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean, ByVal NewDefaults As String, ByVal ViewOnly As Boolean, ByRef Activity As String, ByRef strColumns As String, ByRef strFrom As String, ByRef strJoin As String, ByVal strTableName As String, ByVal strSysRowID As String, ByRef strSaveSysRowID As String, ByVal strWhere As String, ByRef r_strStatusBar As String, ByRef r_strSearchParam As String, ByRef r_blnNoRecords As Boolean, ByRef arrFieldProp As Object, ByRef r_strPageBar As String, ByRef r_strDisableButtons As String, ByVal v_blnShowCombo As Boolean, ByRef arrColumns As Object, ByVal v_strSysRowIDType As String, ByRef strShowItem As String) As Boolean
        Dim l_blnOK As Boolean
        Dim l_strSQL As String
        Dim l_rsTemp As Object = Nothing
        Dim l_varResult As Object
        Dim l_dblTotals() As Double
        Dim l_blnShowTotal As Boolean
        Dim l_intI As Integer
        Dim l_intJ As Integer
        Dim l_intLastField As Integer
        Dim l_intNumberOfCodeTabs As Integer
        Dim l_intK As Integer
        Dim l_strAlign As String = ""
        Dim l_lngNumberOfRecords As Long
        Dim l_lngMaxRows As Long
        Dim l_varTemp As Object
        Dim l_intTotalColumns As Integer
        Dim l_intCurrentRow As Integer
        Dim l_lngMinRowToRetrieve As Long
        Dim l_strLink As String
        Dim l_strFrom As String
        Dim l_strSQLSelect As String
        Dim l_From As String
        Dim l_strColumns As String = ""
        Dim l_lngReturnFieldType As Long
        Dim l_strRowString As String = ""
        Dim l_strAutoCode As String
        Dim l_blnHighlight As Boolean = False
        Dim l_blnSelected As Boolean = False
        Dim l_strValue As String
        Dim l_strLen As String
        Dim l_strTarget As String

        l_strValue = ""
        l_strFrom = strFrom
        l_strSQLSelect = "SELECT "

        ' The converted table number is the suffix of the per-table session keys "QBFrom" and
        ' "QBWhere".
        l_lngReturnFieldType = CLng(ConvertTableNumber(TableNumber, m_strFlags))

        ' On the web, a session value may replace the FROM source. Brackets are stripped only for
        ' the comparison, so "[Orders]" is compared as "Orders", but the bracketed value is what
        ' replaces the FROM.
        If Not Sys.IsWindowsForm Then
            If CInt(Len(Trim(Sys.WebParent.XSession.Value("QBFrom" & l_lngReturnFieldType)))) > 0 Then
                l_From = Sys.WebParent.XSession.Value("QBFrom" & l_lngReturnFieldType)
                If Left$(l_From, 1) = "[" Then
                    l_From = Mid$(l_From, 2)
                End If
                If Right$(l_From, 1) = "]" Then
                    l_From = Mid$(l_From, 1, Len(l_From) - 1)
                End If

                'Only apply distinct if QBFrom is not in the tableview, otherwise we don't call down the correct sysrowids
                If InStr(strFrom, l_From) = 0 Then
                    l_strFrom = Sys.WebParent.XSession.Value("QBFrom" & l_lngReturnFieldType)
                    l_strSQLSelect &= "DISTINCT "
                End If
            End If
        End If

        l_blnOK = True
        r_blnNoRecords = False
        ' Running totals for up to 28 columns, indexed by result column minus one, so l_intK - 1
        ' must stay at 27 or below.
        ReDim l_dblTotals(27)
        l_intI = 0
        Do While l_intI <= 27
            l_dblTotals(l_intI) = 0
            l_intI = l_intI + 1
        Loop

        ' Clauses are joined with AND in a fixed order: strWhere, DefWhereClause, QBWhere,
        ' WhereClause, then strJoin. For example, "A=1", "B=2" and a session value "C=3 OR D=4"
        ' give "WHERE A=1  AND B=2 AND (C=3 OR D=4)". Only the session clause is wrapped in
        ' parentheses.
        If Len(Trim(strWhere)) > 0 Then
            If strWhere <> "" Then
                strWhere = "WHERE " & strWhere & " "
            End If
        Else
            strWhere = ""
        End If
        If DefWhereClause <> "" Then
            If strWhere = "" Then
                strWhere = "WHERE " & DefWhereClause
            Else
                strWhere = strWhere & " AND " & DefWhereClause
            End If
        End If

        'New QBWhere code is added here

        Dim l_strSession2 As String
        ' This recomputes the same session key suffix as above.
        l_lngReturnFieldType = CLng(ConvertTableNumber(TableNumber, m_strFlags))

        If Not Sys.IsWindowsForm Then
            l_strSession2 = Trim(Sys.WebParent.XSession.Value("QBWhere" & l_lngReturnFieldType))
            ' Backticks stored in the session clause are turned back into single quotes before
            ' use.
            l_strSession2 = Replace(l_strSession2, "`", "'")
            If Len(l_strSession2) > 0 Then
                If strWhere = "" Then
                    strWhere = "WHERE " & l_strSession2
                Else
                    strWhere = strWhere & " AND " & "(" & l_strSession2 & ")"
                End If
            End If
        End If

        If WhereClause <> "" Then
            If strWhere = "" Then
                strWhere = "WHERE " & WhereClause
            Else
                strWhere = strWhere & " AND " & WhereClause
            End If
        End If

        l_strAutoCode = ""
        ' Sort entries whose direction is "NONE" are skipped. "ORDER BY " is 9 characters, so a
        ' length of 9 means nothing was added and the clause is dropped. Otherwise the trailing ",
        ' " is cut, so ("Name","ASC") and ("Id","NONE") give "ORDER BY Name ASC". With an empty
        ' arrSort the clause stays "".
        l_intTotalColumns = UBound(arrSort, 2)
        If l_intTotalColumns >= 0 Then
            l_strAutoCode = "ORDER BY "
            For l_intI = 0 To l_intTotalColumns
                If arrSort(1, l_intI) <> "NONE" Then
                    l_strAutoCode = l_strAutoCode & arrSort(0, l_intI) & " " & arrSort(1, l_intI) & ", "
                End If
            Next l_intI
            If Len(l_strAutoCode) > 9 Then
                l_strAutoCode = Left$(l_strAutoCode, Len(l_strAutoCode) - 2)
            Else
                l_strAutoCode = ""
            End If
        End If

        ' The join condition is appended last so it applies on top of every filter.
        If strJoin <> "" Then
            If strWhere <> "" Then
                strWhere = strWhere & " AND " & strJoin
            Else
                strWhere = "WHERE " & strJoin
            End If
        End If

        l_lngNumberOfRecords = 0
        ' The select is wrapped as a derived table, so the count honours DISTINCT. Result arrays
        ' are indexed (row, column), and the count is read from (0, 0).
        l_strSQL = "SELECT Count(*) FROM (" & l_strSQLSelect & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID FROM " & l_strFrom & " " & strWhere & ") Temp"
        l_varResult = Sys.objSWCommonDB.OpenSQL(l_strSQL, l_rsTemp, Nothing, False)
        If l_varResult Then

            l_lngNumberOfRecords = l_rsTemp(0, 0)
            l_lngNumberOfRecords = l_rsTemp(0, 0)
            ' A page size posted in txtMaxRows overrides the incoming r_lngMaxRows and is also
            ' stored on Sys.
            Sys.MaxRecords = 0

            If NC(GetCgiValue(Sys, "txtMaxRows", False)) > 0 Then
                r_lngMaxRows = NC(GetCgiValue(Sys, "txtMaxRows", False))
                Sys.MaxRecords = r_lngMaxRows
            End If

            ' Paging is used only when the page size is positive and smaller than the record
            ' count.
            If l_lngNumberOfRecords > r_lngMaxRows And r_lngMaxRows > 0 Then
                l_lngMaxRows = r_lngMaxRows
                Sys.objSWCommonDB.MaxRecords = l_lngMaxRows

                If Not v_blnShowCombo And Not FormOnly Then
                    'Get Previous Page
                    Sys.SWPage = CInt(NC(GetCgiValue(Sys, "SWPage", False)))
                    If Len(Trim(strSaveSysRowID)) > 0 And Len(Trim(l_strAutoCode)) > 0 Then
                        If intDBType = 2 Then
                            l_strSQL = "SELECT RowNumber FROM (" & l_strSQLSelect & " Row_Number() OVER(" & l_strAutoCode & ") As 'RowNumber', " & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID FROM " & l_strFrom & " " & strWhere & ") Temp WHERE SysRowID = " & SQLSysRowIDType(strSaveSysRowID, v_strSysRowIDType, "")
                            l_varResult = Sys.objSWCommonDB.OpenSQL(l_strSQL, l_rsTemp, Nothing, False)
                            If l_varResult AndAlso Not IsNothing(l_rsTemp) Then
                                Sys.SWPage = System.Math.Truncate(Utility.Divz(l_rsTemp(0, 0) - 1, l_lngMaxRows, 0)) + 1
                            End If
                        End If
                    End If

                    ' MinRowToRetrieve and MaxRowToRetrieve on the DB object are read below, for
                    ' TOP and the status bar, after this page call.
                    Call GetPage(Sys, Sys.objSWCommonDB, Sys.SWPage)
                End If

                ' When intDBType is 0 there is no TOP, and ORDER BY is added only for 5000 records
                ' or fewer. Otherwise TOP fetches up to the larger of the page size and the page's
                ' last row number.
                Select Case intDBType
                    Case 0
                        l_strSQL = l_strSQLSelect & " " & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & l_strFrom & " " & strWhere
                        If l_lngNumberOfRecords <= 5000 Then
                            l_strSQL = l_strSQL & " " & l_strAutoCode
                        End If
                    Case Else
                        l_strSQL = l_strSQLSelect & " TOP " & Max(l_lngMaxRows, Sys.objSWCommonDB.MaxRowToRetrieve) & " " & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & l_strFrom & " " & strWhere & " " & l_strAutoCode
                End Select

                ' The status text reads "(first - last) of total", with the last capped at the
                ' total, followed by an editable rows-per-page box. For example, rows 41 to 60 of
                ' 45 records show "(41 - 45) of 45".
                r_strStatusBar = "(" & Sys.objSWCommonDB.MinRowToRetrieve & " - " & Min(l_lngNumberOfRecords, Sys.objSWCommonDB.MaxRowToRetrieve) & ") of " & Format$(l_lngNumberOfRecords, "###,###,##0") & " at " & "<input type=""text"" name=""txtMaxRows"" size=""4"" style=""font-family: Arial; font-size: 8pt; WIDTH:30px"" value=""" & l_lngMaxRows & """> " & "Rows/Page"
                ' The page bar links keep the search parameters, user string and add/delete
                ' options, so moving between pages keeps the same view.
                l_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & r_strSearchParam & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)
                r_strPageBar = GetNextBar(Sys, l_lngNumberOfRecords, l_strLink, Sys.SWPage, True, "SWPage")
            Else
                ' Without paging, a posted page size is carried forward in a hidden txtMaxRows
                ' field so it survives the next post.
                r_strStatusBar = Format$(l_lngNumberOfRecords, "###,###,##0") & " of " & Format$(l_lngNumberOfRecords, "###,###,##0") & " Total Records)"
                If NC(GetCgiValue(Sys, "txtMaxRows", False)) > 0 Then
                    r_lngMaxRows = NC(GetCgiValue(Sys, "txtMaxRows", False))
                    r_strStatusBar = r_strStatusBar & "<input type=""hidden"" name=""txtMaxRows"" value = """ & NC(GetCgiValue(Sys, "txtMaxRows", False)) & """ >"
                End If
                l_strSQL = l_strSQLSelect & " " & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & l_strFrom & " " & strWhere & " " & l_strAutoCode
            End If

            ' The first row of the window is saved for the position text at the end. The window is
            ' then cleared so later queries on the shared DB object are not limited.
            l_varResult = Sys.objSWCommonDB.OpenSQL(l_strSQL, l_rsTemp, Nothing, False)
            If l_varResult = False Then
                Sys.objSWCommonDB.MaxRecords = 0
            Else
                l_lngMinRowToRetrieve = Sys.objSWCommonDB.MinRowToRetrieve
                Sys.objSWCommonDB.MaxRecords = 0
                Sys.objSWCommonDB.MinRowToRetrieve = 0
                Sys.objSWCommonDB.MaxRowToRetrieve = 0

                ' ValidCol is called once with the whole rowset before any row is rendered.
                ValidCol(Sys, arrFieldProp, "", 12, TableNumber, Activity, "", HideDelete, False, Nothing, l_rsTemp, Nothing, "_top", "", False, Nothing, arrSearch, "", "", WhereClause, False, Nothing)

                ' Column 0 of every row is the SysRowID alias. Combo mode only needs the first ID
                ' and returns before any HTML is built.
                If Not IsNothing(l_rsTemp) AndAlso UBound(l_rsTemp, 1) >= 0 AndAlso UBound(l_rsTemp, 2) >= 0 Then
                    r_varFirstSysRowID = l_rsTemp(0, 0)
                    If v_blnShowCombo Then Return l_blnOK

                    l_blnShowTotal = False

                    l_intCurrentRow = 1
                    ' Despite its name, l_intNumberOfCodeTabs is the last row index. Data columns
                    ' run from 1 to l_intTotalColumns because column 0 is the ID.
                    l_intNumberOfCodeTabs = UBound(l_rsTemp, 1)
                    l_intTotalColumns = UBound(l_rsTemp, 2)

                    ' Without paging, a saved ID missing from the results is cleared, so the first
                    ' row becomes the selected one below.
                    If l_lngNumberOfRecords <= r_lngMaxRows Then
                        If Len(Trim(CC(strSaveSysRowID))) > 0 Then
                            'Find out the position of the selected item
                            For l_intI = 0 To l_intNumberOfCodeTabs
                                If l_rsTemp(l_intI, 0) = strSaveSysRowID Then Exit For
                            Next l_intI
                            If l_intI > l_intNumberOfCodeTabs Then
                                strSaveSysRowID = ""
                            End If
                        End If
                    End If

                    ' The script sets m_blnSearchClicked to 1, which switches off the hover
                    ' colouring that the row handlers only apply while it is 0.
                    r_strDisableButtons = r_strDisableButtons & "m_blnSearchClicked=1;" & vbCr

                    'If there are no grid columns show HTML link code on ANY column
                    l_intLastField = UBound(arrFieldProp, 1)
                    For l_intJ = 0 To l_intLastField
                        If arrFieldProp(l_intJ, 53) = "Y" Then Exit For
                    Next l_intJ

                    ' There is one HTML string per row. A totals row may be added after the last
                    ' one.
                    ReDim r_arrGridData(l_intNumberOfCodeTabs)

                    For l_intI = 0 To l_intNumberOfCodeTabs
                        l_varTemp = l_rsTemp(l_intI, 0)    'save code for later link
                        l_blnSelected = False
                        ' The selected row is the one matching the saved ID, or row 0 when no ID
                        ' is saved. l_intCurrentRow keeps its index for the status text.
                        If Len(strSaveSysRowID) > 0 Then
                            If l_rsTemp(l_intI, 0) = strSaveSysRowID Then
                                l_intCurrentRow = l_intI
                                l_blnSelected = True
                            End If
                        ElseIf Len(strSaveSysRowID) = 0 And l_intI = 0 Then
                            l_intCurrentRow = l_intI
                            l_blnSelected = True
                        End If

                        ' Even rows are white and odd rows are light blue-grey. The selected row
                        ' uses pSELECTEDCOLOR, and onMouseOut restores the same colour.
                        l_blnHighlight = ((l_intI Mod 2) = 0)

                        ' This link opens the row's record. The tab values are appended in
                        ' JavaScript when the action runs.
                        l_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&SysRowID=" & Sys.WebParent.Server.URLEncode(l_varTemp)
                        l_strColumns = WrapAction(Sys, l_strLink & r_strSearchParam & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults), False, "&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'")
                        ' Row IDs run MainGrid000, MainGrid001 and so on. They are used by the
                        ' disable script and returned in strShowItem.
                        l_strRowString = "MainGrid" & Format(l_intI, "000")

                        ' The disable script greys every row and clears its onclick, so the grid
                        ' can be frozen on the client.
                        If Not FormOnly Then
                            r_strDisableButtons = r_strDisableButtons & "document.getElementById('" & l_strRowString & "').style.color='gray';" & vbCrLf
                            r_strDisableButtons = r_strDisableButtons & "document.getElementById('" & l_strRowString & "').onclick="""";" & vbCr
                        End If

                        l_strFrom = "<tr id=""" & l_strRowString & """ style=""vertical-align: top;"" class=""MainGridRow"" bgcolor=""" & IIf(l_blnSelected = True, pSELECTEDCOLOR, IIf(l_blnHighlight, "white", "#EEF2F7")) & """ "
                        l_strFrom = l_strFrom & "onMouseOver=""if (m_blnSearchClicked==0){this.style.background = '#44739d';this.style.color='white';}"" "
                        l_strFrom = l_strFrom & "onMouseOut=""if (m_blnSearchClicked==0){this.style.background = '" & IIf(l_blnSelected = True, pSELECTEDCOLOR, IIf(l_blnHighlight, "white", "#EEF2F7")) & "';this.style.color='black';}"" "

                        If l_blnSelected = True Then
                            strShowItem = l_strRowString
                        End If

                        ' For a link field, a single click is delayed 250 ms so that a
                        ' double-click can cancel it with clearTimeout and open the field's link
                        ' instead.
                        If l_intJ <= l_intLastField Then
                            l_strFrom = l_strFrom & "onclick=""timer=setTimeout(function() {m_blnSearchClicked=1;document.getElementById('" & l_strRowString & "').style.color='aqua';" & l_strColumns & "},250);"" " & vbCr
                            l_strColumns = ""

                            ' The target window is "_blank" unless the column's pTARGETWINDOW
                            ' setting is zero, in which case m_strTarget is used.
                            l_strTarget = "_blank"

                            If Not IsNothing(arrColumns) Then
                                If NC(arrColumns(l_intJ, pTARGETWINDOW)) = 0 Then
                                    l_strTarget = m_strTarget
                                End If
                            End If

                            ' l_strColumns is emptied above and reused here: ValidCol fills it
                            ' with the link for this row's value.
                            ValidCol(Sys, arrFieldProp, arrFieldProp(l_intJ, 0), 1, TableNumber, Activity, _
                            l_strColumns, HideDelete, False, Nothing, Nothing, Nothing, _
                            l_strTarget, "", False, Nothing, Nothing, "", "", WhereClause, True, l_varTemp)

                            ' Anything that does not start with a JavaScript action within its
                            ' first 10 characters is treated as a URL and opened with window.open.
                            If InStr(UCase(Left$(l_strColumns, 10)), "JAVA") = 0 Then
                                l_strColumns = "window.open('" & l_strColumns & "','" & l_strTarget & "')"
                            End If
                            l_strFrom = l_strFrom & "ondblclick=""clearTimeout(timer);" & l_strColumns & """"
                        Else
                            l_strFrom = l_strFrom & "onclick=""m_blnSearchClicked=1;this.style.color='aqua';" & l_strColumns & """ " & vbCr
                        End If

                        l_strFrom = l_strFrom & ">"

                        ' Each data column uses the arrSearch row one below its result column.
                        ' Type code N, S or A means a decrypted, formatted, right-aligned value
                        ' that can be totalled.
                        For l_intK = 1 To l_intTotalColumns
                            If arrSearch(l_intK - 1, 5) = "N" Or arrSearch(l_intK - 1, 5) = "S" Or arrSearch(l_intK - 1, 5) = "A" Then
                                l_varResult = CheckDecrypt(Sys, arrSearch(l_intK - 1, 13), arrSearch(l_intK - 1, 19), arrSearch(l_intK - 1, 26), l_rsTemp(l_intI, l_intK), True, arrSearch(l_intK - 1, 5))

                                ' The index 17 format is applied first. Index 22 then either
                                ' appends "%", when it is "PERCENT" or contains "%", or applies a
                                ' second format.
                                If Len(arrSearch(l_intK - 1, 17)) > 0 Then l_varResult = Format(l_varResult, arrSearch(l_intK - 1, 17))

                                ' The total adds the already formatted value, converted by NC.
                                If arrSearch(l_intK - 1, 6) = "Y" Then
                                    l_blnShowTotal = True
                                    l_dblTotals(l_intK - 1) = l_dblTotals(l_intK - 1) + NC(l_varResult)
                                End If

                                l_strAlign = "RIGHT"
                                If Len(arrSearch(l_intK - 1, 22)) > 0 Then
                                    If arrSearch(l_intK - 1, 22) = "PERCENT" Or InStr(arrSearch(l_intK - 1, 22), "%") > 0 Then
                                        l_varResult = l_varResult & "%"
                                    Else
                                        l_varResult = Format(l_varResult, arrSearch(l_intK - 1, 22))
                                    End If
                                End If
                            ElseIf arrSearch(l_intK - 1, 5) = "D" Then
                                ' Empty dates stay Nothing and so render as an empty &nbsp; cell.
                                l_varResult = Nothing
                                If Not IsEmptyDate(l_rsTemp(l_intI, l_intK)) Then
                                    If arrSearch(l_intK - 1, 14) = "Y" Then
                                        l_varResult = DateFormatIntlLong(Sys, l_rsTemp(l_intI, l_intK), l_rsTemp(l_intI, l_intK))
                                    Else
                                        l_varResult = DateFormatIntlLong(Sys, l_rsTemp(l_intI, l_intK), Nothing)
                                    End If
                                End If
                                l_strAlign = "LEFT"
                            ElseIf arrSearch(l_intK - 1, 5) = "B" Then
                                ' For boolean columns, a numeric 0 is "No" and any other number is
                                ' "Yes". A non-numeric value is "Yes" only when it is "Y".
                                If IsNumeric(l_rsTemp(l_intI, l_intK)) Then
                                    l_varResult = IIf(l_rsTemp(l_intI, l_intK) = 0, "No", "Yes")
                                Else
                                    l_varResult = IIf(l_rsTemp(l_intI, l_intK) = "Y", "Yes", "No")
                                End If
                            Else
                                l_varResult = CheckDecrypt(Sys, arrSearch(l_intK - 1, 13), arrSearch(l_intK - 1, 19), arrSearch(l_intK - 1, 26), l_rsTemp(l_intI, l_intK), True, arrSearch(l_intK - 1, 5))
                                l_strAlign = "LEFT"


                                If Len(arrSearch(l_intK - 1, 22)) > 0 Then
                                    If arrSearch(l_intK - 1, 22) = "PERCENT" Or InStr(arrSearch(l_intK - 1, 22), "%") > 0 Then
                                        l_varResult = l_varResult & "%"
                                    Else
                                        l_varResult = Format(l_varResult, arrSearch(l_intK - 1, 22))
                                    End If
                                End If


                                'Masking
                                If arrSearch(l_intK - 1, 26) = "Y" And arrSearch(l_intK - 1, 27) = "Y" Then
                                    ' The MaskCCNo event is raised when flags 26 and 27 are both
                                    ' "Y", and its handlers receive the formatted value.
                                    RaiseEvent MaskCCNo(Sys, TableNumber, arrSearch(l_intK - 1, 0), 2, l_varResult)
                                End If
                            End If

                            ' Only columns with a width above 1 get a cell, and the totals row
                            ' uses the same test so its cells line up. The kept length is width \
                            ' 6, so a width of 120 keeps 20 characters. A 25-character value
                            ' becomes 20 characters plus "...", while a 22-character value is kept
                            ' whole. Values starting with an anchor tag are never cut.
                            If arrSearch(l_intK - 1, 18) > 1 Then
                                If Not IsNothing(l_varResult) AndAlso Len(Trim(l_varResult)) > 0 Then
                                    l_strValue = Trim(l_varResult)
                                    l_strLen = arrSearch(l_intK - 1, 18) \ 6

                                    If l_strLen < Len(l_strValue) - 2 Then
                                        If UCase(Left$(l_strValue, 7)) <> "<A HREF" Then
                                            l_strValue = Left$(l_strValue, CInt(l_strLen)) & "..."
                                        End If
                                    End If

                                    If arrSearch(l_intK - 1, 25) <> "Y" Then
                                        l_strFrom = l_strFrom & "<TD class=""MainGridRow""  style=""white-space: nowrap;"" " & "ColSpan=2 " & "ALIGN=" & l_strAlign & ">" & l_strValue & "</TD>" & vbCr
                                    Else
                                        l_strFrom = l_strFrom & "<TD class=""MainGridRow""  style=""white-space: nowrap;"" " & "ColSpan=2 " & "ALIGN=" & l_strAlign & ">" & l_strValue & "</TD>" & vbCr
                                    End If
                                Else
                                    ' An empty value still emits a cell so the columns stay
                                    ' aligned.
                                    l_strFrom = l_strFrom & "<TD class=""MainGridRow""  style=""white-space: nowrap;"" " & "ColSpan=2 " & "ALIGN=" & l_strAlign & ">&nbsp;</TD>" & vbCr
                                End If
                            End If
                        Next l_intK
                        l_strFrom = l_strFrom & "</tr>" & vbCr

                        r_arrGridData(l_intI) = l_strFrom

                    Next l_intI

                    ' The totals row is added as one extra element. Zero totals show blank, and
                    ' the others use only the index 17 format.
                    If l_blnShowTotal Then
                        ReDim Preserve r_arrGridData(l_intNumberOfCodeTabs + 1)
                        l_strFrom = "<tr style=""vertical-align: top;"">" & vbCr
                        For l_intK = 1 To l_intTotalColumns
                            If arrSearch(l_intK - 1, 18) > 1 Then
                                If l_dblTotals(l_intK - 1) = 0 Then
                                    l_strFrom = l_strFrom & "<TD ColSpan=2 class=""SWGridSumming"">&nbsp;</TD>" & vbCr
                                Else
                                    l_varResult = l_dblTotals(l_intK - 1)
                                    If Len(arrSearch(l_intK - 1, 17)) > 0 Then l_varResult = Format(l_varResult, arrSearch(l_intK - 1, 17))
                                    l_strFrom = l_strFrom & "<TD ColSpan=2 class=""SWGridSumming"">" & l_varResult & "</TD>" & vbCr
                                End If
                            End If
                        Next l_intK
                        r_arrGridData(l_intNumberOfCodeTabs + 1) = l_strFrom & "</tr>"
                    End If

                    ' The status text is prefixed with the selected row's one-based position.
                    ' Max(..., 1) applies when no window was set, so row index 4 gives "5 of ".
                    r_strStatusBar = l_intCurrentRow + Max(l_lngMinRowToRetrieve, 1) & " of " & r_strStatusBar
                Else
                    ' No rows: the grid is empty, and Activity switches to adding a record,
                    ' staying in combo-add mode if it was in a combo mode.
                    l_blnOK = False
                    r_blnNoRecords = True

                    If Activity = "SHOWCOMBO" Or Activity = "SHOWCOMBOADD" Then
                        Activity = "SHOWCOMBOADD"
                    Else
                        Activity = "NEW"
                    End If
                End If
                ' The window is cleared again so the next query on the shared DB object starts
                ' unlimited.
                Sys.objSWCommonDB.MinRowToRetrieve = 0
                Sys.objSWCommonDB.MaxRowToRetrieve = 0
            End If
        End If 'Select query ran sucesssfully
        ' True is also returned when the count or the select query itself fails.
        FillGrid = l_blnOK
        Exit Function

    End Function

End Class
