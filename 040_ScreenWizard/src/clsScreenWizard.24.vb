' Builds a pop-up lookup page that lists rows of a table so the user can click one and send a
' value back to the page that opened it. ShowCombo reads the search text posted for each visible
' column and combines fixed filter values, two caller-supplied WHERE fragments and the search
' filter from GetComboWhere into one WHERE clause. It runs a count query with that clause to
' decide between showing everything and paging through GetPage and GetNextBar, then runs the row
' query. It writes the HTML straight to the response through clsPL. The class members intDBType
' and UseHTML40, and the data layer's row-window properties, are state the method shares with its
' helpers.
Imports System.Web
Imports System.Web.UI
Imports CommonSystem
Imports CommonDBLayer

Partial Public Class clsScreenWizard
    ''' <summary>
    ''' Each row of arrDefinitions describes one column, and the code reads these entries: 0 column
    ''' name, 1 display width (a column is shown only when this is above 10), 2 caption, 3 type
    ''' code, 5 description flag, 7 fixed filter value, 8 sort flag, 9 search text, 11 format
    ''' string, and 12 to 14 lookup table, key and column. The page goes to the response, so the
    ''' string returned is always empty.
    ''' </summary>
    Private Function ShowCombo(ByRef Sys As clsSystem, ByRef arrFieldProp As Object, ByVal v_intRow As Integer, ByRef arrDefinitions As Object, ByVal v_strTableName As String, ByVal v_strDefWhereClause As String, ByVal v_strDefWhere2 As String, ByVal v_strComboNotReq As String, ByVal v_lngComboWebWidth As Long, ByVal v_lngTableNumber As Long, ByVal v_strSysRowID As String, ByVal MaxRows As Long, ByVal v_strActivity As String) As String
        Dim l_strTemp As String
        Dim l_strMainView As String
        Dim l_strWinTitle As String
        Dim l_strSelect As String
        Dim l_strSQL As String
        Dim l_strWhere As String
        Dim l_rsTemp As Object
        Dim l_rsTemp2 As Arrayset
        Dim l_strOrderBy As String
        Dim l_strTemp1 As String
        Dim nUBoundDefinitions As Integer
        Dim l_intCOunter As Integer
        Dim l_intCOunter2 As Integer
        Dim l_strSpecialCase As String
        Dim l_strSpecialCaseWidth As String
        Dim l_intDescField As Integer
        Dim l_strData As String
        Dim l_strWhere2 As String
        Dim l_objDBLayer As clsCommonDBLayer
        Dim l_strBGColor As String
        Dim l_strTemp4 As String
        Dim l_lngCharLength As Long
        Dim l_lngCharPercentage As Long
        Dim l_strWebWidth As String
        Dim l_objPageBreak As clsPL
        Dim l_strURL As String
        Dim l_strWinParams As String
        Dim l_strOtherParams As String = ""
        Dim l_strAddParams As String = ""
        Dim l_strNextBar As String
        Dim l_strParams As String

        ShowCombo = ""
        ' Entry 8 of the field's property row gives the noun used in the window title.
        l_strWinTitle = "Select a " & arrFieldProp(v_intRow, 8)
        m_strTarget = "_self"
        ' Base URL carrying table number, column id, encoded row id, activity and user string. It
        ' is reused unchanged as the form's post target, so a new search starts from this URL plus
        ' whatever the search boxes post.
        l_strParams = (Sys.SWServerName & Sys.WebForm & "?TableNumber=" & v_lngTableNumber & "&Col_ID=" & arrFieldProp(v_intRow, 10) & "&SysRowID=" & Sys.WebParent.Server.URLEnCode(v_strSysRowID) & "&Activity=" & v_strActivity & "&UserString=" & Sys.objSecurity.UserString)

        ' The paging URL starts as the base URL and gains the current search terms below, so
        ' moving between pages keeps the filter.
        l_strNextBar = l_strParams

        nUBoundDefinitions = UBound(arrDefinitions)
        For l_intCOunter = 0 To nUBoundDefinitions
            If arrDefinitions(l_intCOunter, 1) > 10 Then
                ' The posted search text is stored in entry 9 before GetComboWhere is called with
                ' the same array, so it can use these values.
                arrDefinitions(l_intCOunter, 9) = UtilityWeb.GetCgiValue(Sys, "COMBOSEARCH" & l_intCOunter, False)
                If Len(Trim(arrDefinitions(l_intCOunter, 9))) > 0 Then l_strNextBar = l_strNextBar & "&COMBOSEARCH" & l_intCOunter & "=" & Sys.WebParent.Server.URLEnCode(arrDefinitions(l_intCOunter, 9))
            End If
        Next

        l_strWhere2 = GetComboWhere(Sys, arrDefinitions)

        ' Entry 33 of the field's properties chooses the reference database connection over the
        ' main one. Both are shared objects held by Sys.
        If arrFieldProp(v_intRow, 33) Then
            l_objDBLayer = Sys.objRefCommonDB
        Else
            l_objDBLayer = Sys.objSWCommonDB
        End If

        ' If no column is flagged as the description, column 0 is used as the value returned on
        ' selection.
        l_intDescField = 0
        l_strOrderBy = ""
        l_strTemp1 = ""
        l_strWhere = ""

        For l_intCOunter = 0 To UBound(arrDefinitions)
            If Utility.CC(arrDefinitions(l_intCOunter, 5)) = "Y" Then
                l_intDescField = l_intCOunter
            End If

            If Len(Trim(arrDefinitions(l_intCOunter, 12))) = 0 Then
                If arrDefinitions(l_intCOunter, 3) = "D" Then
                    ' The date function depends on intDBType: Format for 0, TO_CHAR for 1,
                    ' otherwise CONVERT style 101. Each one yields MM/dd/yyyy text.
                    Select Case intDBType
                        Case 0
                            l_strTemp1 = l_strTemp1 & "Format(" & arrDefinitions(l_intCOunter, 0) & ",'MM/dd/yyyy'), "
                        Case 1
                            l_strTemp1 = l_strTemp1 & "TO_CHAR(" & arrDefinitions(l_intCOunter, 0) & ",'MM/dd/yyyy'), "
                        Case Else
                            l_strTemp1 = l_strTemp1 & "Convert(char(10)," & arrDefinitions(l_intCOunter, 0) & ",101), "
                    End Select
                Else
                    l_strTemp1 = l_strTemp1 & arrDefinitions(l_intCOunter, 0) & ", "
                End If
            Else
                ' A column with a lookup table becomes a correlated subquery named
                ' ParentDescription, matched on the current table's column.
                l_strTemp1 = l_strTemp1 & "(" & "SELECT " & arrDefinitions(l_intCOunter, 14) & " FROM " & arrDefinitions(l_intCOunter, 12) & " " & "WHERE " & arrDefinitions(l_intCOunter, 13) & " = " & v_strTableName & "." & arrDefinitions(l_intCOunter, 0) & ") As ParentDescription, "
            End If

            ' Every definition with a value in entry 7 adds an equality test joined by " AND ".
            ' The trailing joiner is cut off after the loop.
            If Not IsNothing(arrDefinitions(l_intCOunter, 7)) Then
                l_strWhere = l_strWhere & arrDefinitions(l_intCOunter, 0) & " = "
                Select Case arrDefinitions(l_intCOunter, 3).ToString()
                    Case "C", "M"
                        ' Character and memo values are quoted, with embedded single quotes
                        ' doubled so they stay inside the SQL literal.
                        l_strWhere = l_strWhere & "'" & Replace(Convert.ToString(arrDefinitions(l_intCOunter, 7)), "'", "''") & "'"
                    Case "D"
                        l_strWhere = l_strWhere & Utility.SQLDate(intDBType, CDate(arrDefinitions(l_intCOunter, 7)), Nothing)
                    Case "N", "S", "A"
                        l_strWhere = l_strWhere & arrDefinitions(l_intCOunter, 7)
                    Case "B"
                        ' Type B is written bare when numeric and quoted otherwise.
                        If IsNumeric(arrDefinitions(l_intCOunter, 7)) Then
                            l_strWhere = l_strWhere & arrDefinitions(l_intCOunter, 7)
                        Else
                            l_strWhere = l_strWhere & "'" & Replace(Convert.ToString(arrDefinitions(l_intCOunter, 7)), "'", "''") & "'"
                        End If
                End Select

                l_strWhere = l_strWhere & " AND "
            End If

            If Utility.CC(arrDefinitions(l_intCOunter, 8)) = "Y" Then
                l_strOrderBy = l_strOrderBy & arrDefinitions(l_intCOunter, 0) & ", "
            End If
        Next

        ' Each list part ends with ", ", so two characters are trimmed. For example "ID, Name, "
        ' becomes "ID, Name".
        If l_strTemp1 <> "" Then
            l_strTemp1 = Left(l_strTemp1, Len(l_strTemp1) - 2)
        End If
        If l_strWhere <> "" Then
            ' Cuts the final " AND " (five characters). "ID = 5 AND Code = 'X' AND " becomes
            ' "WHERE ID = 5 AND Code = 'X' ".
            l_strWhere = "WHERE " & Left(l_strWhere, Len(l_strWhere) - 5) & " "
        End If
        ' The next three blocks append the default clause, the second clause and the search filter
        ' in that order. Each one starts the WHERE if none exists yet and is joined with AND
        ' otherwise.
        If Len(Trim(v_strDefWhereClause)) > 0 Then
            If Len(Trim(l_strWhere)) = 0 Then
                l_strWhere = "WHERE " & v_strDefWhereClause
            Else
                l_strWhere = l_strWhere & " AND " & v_strDefWhereClause
            End If
        End If

        If Len(Trim(v_strDefWhere2)) > 0 Then
            If Len(Trim(l_strWhere)) = 0 Then
                l_strWhere = "WHERE " & v_strDefWhere2
            Else
                l_strWhere = l_strWhere & " AND " & v_strDefWhere2
            End If
        End If

        If Len(Trim(l_strWhere2)) > 0 Then
            If Len(Trim(l_strWhere)) = 0 Then
                l_strWhere = "WHERE " & l_strWhere2
            Else
                l_strWhere = l_strWhere & " AND " & l_strWhere2
            End If
        End If

        If l_strOrderBy <> "" Then
            l_strOrderBy = Left(l_strOrderBy, Len(l_strOrderBy) - 2)
        End If

        l_strWinParams = "SELECT "
        ' The count uses the same WHERE as the row query, so the total and the paging reflect the
        ' filters.
        l_strTemp = "SELECT Count(*) As CountOfRecs FROM " & v_strTableName & " " & l_strWhere
        If l_objDBLayer.OpenArraySet(l_strTemp, l_rsTemp2) Then
            If Not l_rsTemp2.IsEmptySet Then
                ' With MaxRows -1, or a total within MaxRows, every row is shown. A total of 42
                ' gives "(1 - 42) of 42 Total Records".
                If l_rsTemp2.DefField("CountOfRecs").Value(-1) <= MaxRows OrElse MaxRows = -1 Then
                    l_strOtherParams = "(1 - " & l_rsTemp2.DefField("CountOfRecs").Value(-1) & ") of " & l_rsTemp2.DefField("CountOfRecs").Value(-1) & " Total Records"
                Else
                    ' Otherwise GetPage sets the row window on the data layer from the SWPage
                    ' value posted back. The caption and the pager links are then built from that
                    ' window and the total.
                    l_objDBLayer.MaxRecords = MaxRows
                    GetPage(Sys, l_objDBLayer, CLng(Utility.NC(UtilityWeb.GetCgiValue(Sys, "SWPage", False))))
                    l_strOtherParams = "(" & l_objDBLayer.MinRowToRetrieve & " - " & Utility.Min(l_rsTemp2.DefField("CountOfRecs").Value(-1), l_objDBLayer.MaxRowToRetrieve) & ") of " & Format(l_rsTemp2.DefField("CountOfRecs").Value(-1), "###,###,##0") & " Total Records"
                    ' Pager links are built from l_strNextBar, which carries the search terms, so
                    ' each page link reruns the same filter.
                    l_strAddParams = GetNextBar(Sys, l_rsTemp2.DefField("CountOfRecs").Value(-1), l_strNextBar, CLng(Utility.NC(UtilityWeb.GetCgiValue(Sys, "SWPage", False))), False, "SWPage")
                End If
            End If
        End If

        If Len(l_strOrderBy) > 0 Then
            ' TOP is left out only when MaxRows is -1 and no row window is set. Otherwise it takes
            ' the larger of MaxRows and MaxRowToRetrieve, so it is never smaller than the end of
            ' the window.
            l_strWinParams = l_strWinParams & If(MaxRows = -1 AndAlso l_objDBLayer.MaxRowToRetrieve <= 0, "", " TOP " & Utility.Max(MaxRows, l_objDBLayer.MaxRowToRetrieve) & " ") & l_strTemp1 & " FROM " & v_strTableName & " " & l_strWhere & " ORDER BY " & l_strOrderBy
        Else
            ' With no column flagged for sorting, rows are ordered by the first definition's
            ' column.
            l_strWinParams = l_strWinParams & If(MaxRows = -1 AndAlso l_objDBLayer.MaxRowToRetrieve <= 0, "", " TOP " & Utility.Max(MaxRows, l_objDBLayer.MaxRowToRetrieve) & " ") & l_strTemp1 & " FROM " & v_strTableName & " " & l_strWhere & " ORDER BY " & arrDefinitions(0, 0)
        End If
        l_objDBLayer.OpenSQL(l_strWinParams, l_rsTemp, Nothing, False)
        ' The paging settings are reset after the query because the data layer object is shared
        ' through Sys and would otherwise limit later queries.
        l_objDBLayer.MaxRecords = 0
        l_objDBLayer.MinRowToRetrieve = 0
        l_objDBLayer.MaxRowToRetrieve = 0
        nUBoundDefinitions = UBound(arrDefinitions)

        ' With Write2Response set, everything printed through clsPL goes to the HTTP response.
        l_objPageBreak = New clsPL(Sys)
        l_objPageBreak.Write2Response = True
        l_objPageBreak.OpenFile("DT", "")
        l_strURL = l_objPageBreak.FileName
        If UseHTML40 Then
            l_objPageBreak.PrintLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"">")
        Else
            l_objPageBreak.PrintLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">")
        End If
        l_objPageBreak.PrintLine("<html><head>")
        l_objPageBreak.PrintLine("<base target=""_self"">")
        l_objPageBreak.PrintLine("<title>" & l_strWinTitle & "</title>")
        l_objPageBreak.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
        l_objPageBreak.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Main.css"" rel=""stylesheet"" type=""text/css"" />")
        l_objPageBreak.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
        l_objPageBreak.PrintLine("</head>")
        ' Outside Internet Explorer, the body tells the opener to block its events while this page
        ' is open and to unblock them on unload.
        If Sys.IsIE Then
            l_objPageBreak.PrintLine("<body>")
        Else
            l_objPageBreak.PrintLine("<body onload=""if (parent.window.opener && parent.window.opener.blockEvents) parent.window.opener.blockEvents( )"" onunload=""if (parent.window.opener && parent.window.opener.unblockEvents) parent.window.opener.unblockEvents( )"">")
        End If
        l_objPageBreak.PrintLine("<SCRIPT language=""JavaScript"" type=""text/javascript"">")
        l_objPageBreak.PrintLine("function doSelect(v_strValue) {")
        ' Internet Explorer returns the chosen value through the modal dialog's returnValue. Other
        ' browsers hand it to the opener's dialogRetVal and returnFunc and then ask the opener to
        ' close the window.
        If Sys.IsIE Then
            l_objPageBreak.PrintLine("window.returnValue = v_strValue;")
            l_objPageBreak.PrintLine("window.close();")
        Else
            l_objPageBreak.PrintLine("var myParent;")
            ' The chain tests the highest ancestor first. Because a top-level window's parent is
            ' itself, this resolves to the topmost window.
            l_objPageBreak.PrintLine("if (parent.parent.parent.parent.parent.window) {myParent=parent.parent.parent.parent.parent.window}")
            l_objPageBreak.PrintLine("else if (parent.parent.parent.parent.window) {myParent=parent.parent.parent.parent.window}")
            l_objPageBreak.PrintLine("else if (parent.parent.parent.window) {myParent=parent.parent.parent.window}")
            l_objPageBreak.PrintLine("else if (parent.parent.window) {myParent=parent.parent.window}")
            l_objPageBreak.PrintLine("else if (parent.window) {myParent=parent.window}")
            l_objPageBreak.PrintLine("myParent.opener.dialogRetVal=v_strValue;")
            l_objPageBreak.PrintLine("myParent.opener.dialogWin.returnFunc();")
            l_objPageBreak.PrintLine("myParent.opener.CloseFFNNMe();")
        End If
        l_objPageBreak.PrintLine("}")
        l_objPageBreak.PrintLine("</SCRIPT>")

        ' The total of (width \ 15) over the visible columns is the base for the column
        ' percentages. Widths 150 and 300 give 10 + 20 = 30.
        l_lngCharPercentage = 0
        For l_intCOunter = 0 To nUBoundDefinitions
            If arrDefinitions(l_intCOunter, 1) > 10 Then
                l_lngCharPercentage = l_lngCharPercentage + arrDefinitions(l_intCOunter, 1) \ 15
            End If
        Next

        ' The search boxes below are named COMBOSEARCHn with the same index n read earlier, so a
        ' posted search feeds straight back into the filter.
        l_objPageBreak.PrintLine("    <form method=""POST"" action=""" & l_strParams & """>")
        If Sys.IsIE Then
            l_objPageBreak.PrintLine("<button type=""submit""><img border=""0"" src=""" & Sys.SWServerName & "Images/Search.gif"">&nbsp;Search</button>")
        Else
            l_objPageBreak.PrintLine("<input type=""submit"" value=""Search"" name=""SWCMDSEARCH"">")
        End If
        l_objPageBreak.PrintLine("<font face=""Arial"" size=""1"">&nbsp;&nbsp;" & l_strOtherParams & "</font>")
        l_objPageBreak.PrintLine("<Table border=""0"" style=""width:100%;"" style=""border-collapse: collapse"" bordercolor=""#111111"">")
        l_objPageBreak.PrintLine("<tr>" & vbCr)
        For l_intCOunter = 0 To nUBoundDefinitions
            If arrDefinitions(l_intCOunter, 1) > 10 Then
                ' Each column's share of the total, rounded: 10 / 30 * 100 gives 33% and 20 / 30
                ' gives 67%.
                l_lngCharLength = Math.Round((((arrDefinitions(l_intCOunter, 1) \ 15) / l_lngCharPercentage) * 100), 0)
                l_objPageBreak.PrintLine("<TD style=""white-space: nowrap;width:" & l_lngCharLength & "%;"" class=""SWSearchCellTitle"" bgcolor=""#8CA9CF"" align=""Left""><b>" & arrDefinitions(l_intCOunter, 2) & "</b></td>")
            End If
        Next
        l_objPageBreak.PrintLine("</tr>")
        l_objPageBreak.PrintLine("<tr>" & vbCr)
        For l_intCOunter = 0 To nUBoundDefinitions
            If arrDefinitions(l_intCOunter, 1) > 10 Then
                l_lngCharLength = Math.Round((((arrDefinitions(l_intCOunter, 1) \ 15) / l_lngCharPercentage) * 100), 0)
                ' The box's size attribute comes from the width divided by 15 and then by
                ' m_blnBoxDiv + 1. The current search text is HTML-encoded back into the box.
                l_strTemp = "<input type=""text"" name=""COMBOSEARCH" & l_intCOunter & """ size=""" & ((arrDefinitions(l_intCOunter, 1) \ 15) \ (Sys.m_blnBoxDiv + 1)) & """ " & "Value=""" & HttpUtility.HtmlEncode(Convert.ToString(UtilityWeb.GetCgiValue(Sys, "COMBOSEARCH" & l_intCOunter, False))) & """ style=""WIDTH:100%"">"
                l_objPageBreak.PrintLine("<TD style=""white-space: nowrap;width:" & l_lngCharLength & "%;"" bgcolor=""#FFFFFF"" align=""Left"">" & l_strTemp & "</td>")
            End If
        Next
        l_objPageBreak.PrintLine("</tr>")
        l_objPageBreak.PrintLine("<tr>" & vbCr)
        For l_intCOunter = 0 To nUBoundDefinitions
            If arrDefinitions(l_intCOunter, 1) > 10 Then
                l_lngCharLength = Math.Round((((arrDefinitions(l_intCOunter, 1) \ 15) / l_lngCharPercentage) * 100), 0)
                l_objPageBreak.PrintLine("<TD style=""white-space: nowrap;width:" & l_lngCharLength & "%;"" class=""SWSearchCellTitle"" bgcolor=""#8CA9CF"" align=""Left""><b>" & arrDefinitions(l_intCOunter, 2) & "</font></td>")
            End If
        Next
        l_objPageBreak.PrintLine("</tr>")
        ' The result is indexed as (row, column), with rows in dimension 1. Its columns follow the
        ' definitions in order because the select list was built in that order.
        If Not IsNothing(l_rsTemp) Then
            nUBoundDefinitions = UBound(l_rsTemp, 2)
            For l_intCOunter2 = 0 To UBound(l_rsTemp, 1)
                l_strBGColor = "#E1E1E1"
                ' Even rows are white and odd rows grey, and hovering highlights a row.
                If l_intCOunter2 Mod 2 = 0 Then
                    l_strBGColor = "#FFFFFF"
                End If
                l_objPageBreak.PrintLine("<tr class=""SWSearchCell"" bgcolor=""" & l_strBGColor & """ onMouseOver=""this.style.background='#44739d';this.style.color='white'"" onMouseOut=""this.style.background='" & l_strBGColor & "';this.style.color='black'"" onclick=""this.style.color='aqua'"">" & vbCr)
                l_strData = ""
                l_strTemp1 = ""
                ' When entry 45 of the field's properties is "Y", the returned value packs every
                ' column as name=value pairs, for example "ID=5:Name=Acme:". Otherwise only the
                ' description column's value is returned.
                If arrFieldProp(v_intRow, 45) = "Y" Then
                    For l_intCOunter = 0 To nUBoundDefinitions
                        l_strTemp1 = l_strTemp1 & arrDefinitions(l_intCOunter, 0) & "=" & CheckDecrypt2(arrDefinitions(l_intCOunter, 0), l_rsTemp(l_intCOunter2, l_intCOunter), arrDefinitions) & ":"
                    Next
                ElseIf l_intDescField >= 0 And l_intDescField <= nUBoundDefinitions Then
                    l_strTemp1 = CheckDecrypt2(arrDefinitions(l_intDescField, 0), l_rsTemp(l_intCOunter2, l_intDescField), arrDefinitions)
                End If
                For l_intCOunter = 0 To nUBoundDefinitions
                    If arrDefinitions(l_intCOunter, 1) > 10 Then
                        ' CheckDecrypt2 receives the column name, the raw value and the
                        ' definitions, and its result is what is shown and returned.
                        l_strData = CheckDecrypt2(arrDefinitions(l_intCOunter, 0), l_rsTemp(l_intCOunter2, l_intCOunter), arrDefinitions)
                        If Len(Trim(arrDefinitions(l_intCOunter, 11))) > 0 Then
                            ' A format string in entry 11 is applied to the value before display.
                            l_strData = Format(l_strData, arrDefinitions(l_intCOunter, 11))
                        End If
                        l_strSpecialCase = "Left"
                        ' Type codes N, A and S are aligned right and all others left.
                        If InStr("N|A|S", arrDefinitions(l_intCOunter, 3)) > 0 Then
                            l_strSpecialCase = "Right"
                        End If
                        l_lngCharLength = Math.Round((((arrDefinitions(l_intCOunter, 1) \ 15) / l_lngCharPercentage) * 100), 0)
                        If l_intCOunter >= 0 Then
                            ' Backslashes are escaped first, so that the backslashes added before
                            ' single quotes are not doubled. Double quotes are then removed, and
                            ' the result is HTML-encoded to fit inside the onclick attribute's
                            ' JavaScript string.
                            l_objPageBreak.PrintLine("<TD style=""white-space: nowrap;width:" & l_lngCharLength & "%;"" align=""" & l_strSpecialCase & """ " & "onclick=""doSelect('" & HttpUtility.HtmlEncode(Replace(Replace(Replace(l_strTemp1, "\", "\\"), "'", "\'"), Chr(34), "")) & "');" & """>" & HttpUtility.HtmlEncode(l_strData) & "</td>")
                        Else
                            l_objPageBreak.PrintLine("<TD style=""white-space: nowrap;width:" & l_lngCharLength & "%;"" align=""" & l_strSpecialCase & """ " & ">" & HttpUtility.HtmlEncode(l_strData) & "</td>")
                        End If
                    End If
                Next
                l_objPageBreak.PrintLine("</tr>")
            Next
        End If
        l_objPageBreak.PrintLine("</Table>")

        ' Pager links exist only when the paging branch ran.
        If Len(Trim(l_strAddParams)) > 0 Then l_objPageBreak.PrintLine(l_strAddParams)
        ' An empty query result leaves l_rsTemp as Nothing, which shows this message instead of
        ' rows.
        If IsNothing(l_rsTemp) Then
            l_objPageBreak.PrintLine("Nothing to Retrieve!")
        End If

        l_objPageBreak.PrintLine("</form>")
        l_objPageBreak.PrintLine("</body>")
        l_objPageBreak.PrintLine("</html>")
        ' Closing the writer finishes the page output.
        l_objPageBreak.CloseFile()
    End Function
End Class
