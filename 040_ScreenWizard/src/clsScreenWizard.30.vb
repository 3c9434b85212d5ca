' Builds parts of a screen: HTML search cells for a results grid, outer-join text for SQL FROM and
' WHERE strings, and an encrypted query string of screen options. BuildSearchData turns each
' search row into a dropdown or text box, picking from field properties. Add2Joins changes the
' FROM and WHERE strings it is given, and may hand the caller back an alias for the child table.
' GetHTML sets m_blnHTMLOnly, clears m_strHTML and calls WriteHTML, then returns m_strHTML, so it
' relies on WriteHTML to fill that buffer.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports CommonDBLayer
Imports CommonSystem

Partial Public Class clsScreenWizard

    Private Function BuildSearchData(ByRef Sys As clsSystem, ByRef arrSearch As Object, ByRef arrFieldProp As Object) As String
        Dim strReturn As String = ""
        Dim intRow As Integer
        Dim intColumn As Integer
        Dim lngColWidth As Long
        Dim strValue As String
        Dim objDB As clsCommonDBLayer
        Dim intFieldCount As Integer

        ' Column 18 of a search row is its pixel width. Rows of width 1 or less get no cell at
        ' all. Column 15 set to "Y" marks the row as searchable.
        For intRow = 0 To UBound(arrSearch)
            lngColWidth = arrSearch(intRow, 18)
            If lngColWidth > 1 Then
                If arrSearch(intRow, 15) = "Y" Then
                    intFieldCount = UBound(arrFieldProp)
                    ' Finds the field property whose column 10 matches search column 24. If
                    ' nothing matches, the For loop ends with intColumn at intFieldCount + 1,
                    ' which the next test catches.
                    For intColumn = 0 To intFieldCount
                        If arrFieldProp(intColumn, 10) = arrSearch(intRow, 24) Then Exit For
                    Next
                    If intColumn <= intFieldCount Then
                        ' A dropdown is used only when column 9 is "Y" and neither column 35 nor
                        ' column 46 is "Y". Every other case falls back to a plain text box.
                        If CC(arrFieldProp(intColumn, 9)) = "Y" AndAlso arrFieldProp(intColumn, 35) <> "Y" AndAlso CC(arrFieldProp(intColumn, 46)) <> "Y" Then
                            Dim booUseReference As Boolean
                            ' When column 33 is true, the reference database is always used.
                            ' Otherwise it is used only when column 32 equals REFUDFCOMBO,
                            ' ignoring case.
                            If Not CType(arrFieldProp(intColumn, 33), Boolean) Then
                                booUseReference = (UCase(arrFieldProp(intColumn, 32)) = "REFUDFCOMBO")
                            Else
                                booUseReference = True
                            End If
                            If booUseReference Then
                                objDB = Sys.objRefCommonDB
                            Else
                                objDB = Sys.objSWCommonDB
                            End If
                            ' The control is named SEARCH plus the row index, so GetCgiValue can
                            ' read the posted value back for the same row. Changing the selection
                            ' submits Form1 at once.
                            strValue = "<select size=""1"" name=""SEARCH" & intRow & """ style=""WIDTH:" & lngColWidth & "px"" style=""font-family: Arial; font-size: 9pt"" onchange=""document.Form1.submit();""> " & vbCr
                            ' FillCombo gets the value already posted for this row, along with the
                            ' field's properties and the database chosen above.
                            strValue = strValue & FillCombo(arrFieldProp(intColumn, 30), arrFieldProp(intColumn, 32), arrFieldProp(intColumn, 31), GetCgiValue(Sys, "SEARCH" & intRow, False), objDB, "", arrFieldProp(intColumn, 34), "N", NC(arrFieldProp(intColumn, 47)), arrFieldProp(intColumn, 1), arrFieldProp(intColumn, 41), True, arrFieldProp(intColumn, 35), "")
                            strValue = strValue & "</select>"
                        Else
                            ' The size attribute is the width integer-divided by m_blnBoxDiv + 1.
                            ' For example, 120 px with m_blnBoxDiv at 5 gives size 20. The posted
                            ' value is HTML-encoded so quotes in it cannot break the attribute.
                            strValue = "<input type=""text"" name=""SEARCH" & intRow & """ id=""SEARCH" & intRow & """ size=""" & lngColWidth \ (Sys.m_blnBoxDiv + 1) & """ Value=""" & System.Web.HttpUtility.HtmlEncode(CStr(GetCgiValue(Sys, "SEARCH" & intRow, False))) & """ style=""WIDTH:" & lngColWidth & "px"" style=""font-family: Arial; font-size: 9pt"">"
                        End If
                    Else
                        ' Same text box as above, used when no field property matches the search
                        ' row.
                        strValue = "<input type=""text"" name=""SEARCH" & intRow & """ id=""SEARCH" & intRow & """ size=""" & lngColWidth \ (Sys.m_blnBoxDiv + 1) & """ Value=""" & System.Web.HttpUtility.HtmlEncode(CStr(GetCgiValue(Sys, "SEARCH" & intRow, False))) & """ style=""WIDTH:" & lngColWidth & "px"" style=""font-family: Arial; font-size: 9pt"">"
                    End If
                    strReturn = strReturn & "<TD ColSpan=2 class=""MainGridRowSearch"" style=""WIDTH:" & lngColWidth & "px;"">" & strValue & "</TD>" & vbCr
                Else
                    ' A row that is not searchable still gets a blank cell of the same width and
                    ' span, so the columns stay aligned with the grid.
                    strReturn = strReturn & "<TD ColSpan=2 class=""MainGridRowNoSearch"" style=""WIDTH:" & lngColWidth & "px;"">&nbsp;</TD>" & vbCr
                End If

            End If
        Next

        Return strReturn
    End Function

    ''' <summary>
    ''' Only a leading percent sign is changed. "%abc" becomes "*abc", while "a%b" and " %a" come
    ''' back unchanged. The Trim length test means Chars(0) is never read on an empty string.
    ''' </summary>
    Private Function ConvertWild(ByVal v_strValue As String) As String

        Dim strThisChar As String
        ConvertWild = v_strValue

        If Len(Trim(v_strValue)) > 0 Then
            strThisChar = v_strValue.Chars(0)

            If strThisChar = "%" Then
                ConvertWild = "*" & v_strValue.Substring(1)
            End If
        End If


    End Function

    Public Sub Add2Joins(ByVal intDBType As Integer, ByVal v_strParentTable As String, ByVal v_strParentField As String, ByRef r_strChildTable As String, ByVal v_strChildField As String, ByRef r_strFrom As String, ByRef r_strWhere As String, Optional ByVal v_blnForceNewAlias As Boolean = False, Optional ByVal v_strActualTableName As String = "", Optional ByVal v_strWhereInJoin As String = "")
        Dim strJoinCriteria As String
        Dim lngFromJoins As Integer
        Dim lngSearchPos As Integer
        Dim lngCount As Integer
        Dim strAliasName As String
        Dim strCheckAliasName As String
        Dim strTest As String
        Dim lngOriginalPos As Integer
        Dim lngPos As Integer

        ' The child table and both field names are upper-cased, but the parent table is not.
        ' r_strChildTable is ByRef, so the caller sees the upper-cased name or the alias given
        ' below.
        v_strParentField = UCase(v_strParentField)
        r_strChildTable = UCase(r_strChildTable)
        v_strChildField = UCase(v_strChildField)

        ' Joining a table to itself always needs a separate alias.
        If v_strParentTable = r_strChildTable Then v_blnForceNewAlias = True

        Select Case intDBType
            Case 1
                ' The child table is appended only if it is not already in the comma list. The
                ' tests cover the middle, the start, the end and a list holding only that table.
                ' For example, with a FROM of "A, B" and child B, the Right test matches and
                ' nothing is added.
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Left(r_strFrom, Len(r_strChildTable & ", ")) <> (r_strChildTable & ", ") And Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And r_strChildTable <> r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                ' Uses the (+) outer-join marker in the WHERE clause, as in Oracle.
                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & "(+) = " & v_strParentTable & "." & v_strParentField & " AND "

            Case 0, 2
                lngFromJoins = 0
                strCheckAliasName = r_strChildTable
                ' This is the exact join text. If it already appears followed by a space or " )",
                ' the whole step is skipped, so calling again with the same arguments adds
                ' nothing.
                strJoinCriteria = "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField

                'Bug 4145
                If InStr(r_strFrom, strJoinCriteria & " ") = 0 AndAlso InStr(r_strFrom, strJoinCriteria & " )") = 0 Then
                    lngSearchPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField)
                    ' Counts up to the first numbered alias not yet joined on this field. For
                    ' example, ORDERS becomes ORDERS1, then ORDERS2, and [ORDERS] becomes
                    ' [ORDERS1]. If the table is not yet joined on this field and no new alias is
                    ' forced, the loop never runs and the alias stays the table name.
                    Do While lngSearchPos > 0 Or v_blnForceNewAlias
                        lngFromJoins = lngFromJoins + 1
                        If Right(r_strChildTable, 1) = "]" Then
                            strCheckAliasName = Left(r_strChildTable, Len(r_strChildTable) - 1) & lngFromJoins & "]"
                        Else
                            strCheckAliasName = r_strChildTable & lngFromJoins
                        End If
                        lngSearchPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & strCheckAliasName & " ON " & strCheckAliasName & "." & v_strChildField)
                        If v_blnForceNewAlias And lngSearchPos = 0 Then Exit Do
                    Loop

                    lngSearchPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable)

                    lngPos = 0
                    'Bug 6659  9/26/2006
                    If Len(Trim(v_strActualTableName)) > 0 Then
                        ' Also finds an earlier join where v_strActualTableName was aliased as the
                        ' child name.
                        lngPos = InStr(r_strFrom, "LEFT JOIN " & UCase(v_strActualTableName) & " " & r_strChildTable)
                    End If

                    ' With no earlier join to the table, the current FROM is wrapped in a new pair
                    ' of parentheses. The LEFT JOIN and any extra condition go inside, so joins
                    ' nest one per call.
                    If lngSearchPos = 0 And lngPos = 0 And Not v_blnForceNewAlias Then
                        r_strFrom = "( " & r_strFrom & " LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                        If Len(Trim(v_strWhereInJoin)) > 0 Then r_strFrom = r_strFrom & " AND " & v_strWhereInJoin
                        r_strFrom = r_strFrom & " )"
                    ElseIf r_strChildTable = strCheckAliasName Then
                        If lngSearchPos > 0 Then
                            lngSearchPos = InStr(lngSearchPos, r_strFrom, " )")
                        Else
                            lngSearchPos = InStr(lngPos, r_strFrom, " )")
                        End If
                        strTest = " AND " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                        If InStr(r_strFrom, strTest) = 0 Then r_strFrom = Left(r_strFrom, lngSearchPos - 1) & strTest & Mid(r_strFrom, lngSearchPos)
                    Else
                        r_strFrom = "( " & r_strFrom & " LEFT JOIN " & r_strChildTable & " " & strCheckAliasName & " ON " & strCheckAliasName & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                        ' In the extra condition, references to the table (as formed by WF2) are
                        ' replaced with the new alias. r_strChildTable then returns the alias, so
                        ' the caller qualifies columns with it.
                        If Len(Trim(v_strWhereInJoin)) > 0 Then r_strFrom = r_strFrom & " AND " & Replace(UCase(v_strWhereInJoin), WF2(r_strChildTable, intDBType), strCheckAliasName)
                        r_strFrom = r_strFrom & " )"
                        r_strChildTable = strCheckAliasName
                    End If
                End If

            Case Else
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Left(r_strFrom, Len(r_strChildTable & ", ")) <> (r_strChildTable & ", ") And Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And r_strChildTable <> r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                ' Other database types use the =* outer-join operator in the WHERE clause.
                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField & " AND "
        End Select
    End Sub

    Private Function WriteAddParams(ByRef Sys As clsSystem, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean, ByVal v_strAction As String, ByVal v_blnNoTitle As Boolean, ByVal v_strWhereClause As String, ByVal v_strNewDefaults As String) As String
        Dim strCaller As String
        Dim strAns As String

        strCaller = ""
        If HideAdd Then strCaller = strCaller & "&HIDEADD=Y"
        If HideDelete Then strCaller = strCaller & "&HIDEDELETE=Y"
        If FormOnly Then strCaller = strCaller & "&FORMONLY=Y"
        If Sys.ViewOnly Then strCaller = strCaller & "&VIEWONLY=Y"

        ' A title is added only when the action has no &TITLE yet, Sys.Title is not blank and
        ' v_blnNoTitle is false.
        If InStr(UCase(v_strAction), "&TITLE") = 0 And (Len(Trim(Sys.Title)) <> 0) Then
            If Not v_blnNoTitle Then
                ' The title and QBFROM are URL-encoded. Flags and the where clause are added as
                ' they are.
                strCaller = strCaller & "&TITLE=" & Sys.WebParent.Server.URLEnCode(System.Web.HttpUtility.HtmlDecode(Sys.Title))
            End If
        End If

        If Len(Trim(Sys.Flags)) > 0 Then strCaller = strCaller & "&FLAGS=" & Sys.Flags
        'Bug 7226: Have to use &QBFROM or it will be excluded for screens with a custom handler
        If Len(Trim(GetCgiValue(Sys, "QBFROM"))) > 0 Then strCaller = strCaller & "&QBFROM=" & Sys.WebParent.Server.URLEnCode(Trim(GetCgiValue(Sys, "QBFROM")))
        If Len(Trim(v_strWhereClause)) > 0 Then strCaller = strCaller & "&WHERECLAUSE=" & v_strWhereClause
        If Len(Trim(Sys.AdditionalParams)) > 0 Then strCaller = strCaller & Sys.AdditionalParams
        strCaller = strCaller & v_strNewDefaults
        ' Unless the action already carries SWQUERY, all the parameters built so far are replaced
        ' by one encrypted SWQUERY value. When it does, they are passed on in plain text.
        If Not v_strAction.Contains("SWQUERY=") Then
            strCaller = "&SWQUERY=" & xx_crypt(strCaller)
        End If

        ' XFormsParameters is appended after encryption, so it always stays outside SWQUERY.
        strCaller = strCaller & XFormsParameters(Sys)

        Return strCaller
    End Function

    Public Function GetHTML(ByRef Sys As clsSystem, ByVal v_intDBType As Integer, _
                            ByRef g_strAction As String, ByRef Activity As String, _
                   Optional ByRef r_strSysRowID As String = "", _
                   Optional ByVal v_blnFormOnly As Boolean = False, _
                   Optional ByVal v_blnViewOnly As Boolean = False, _
                   Optional ByVal v_blnNoFrame As Boolean = False, _
                   Optional ByRef r_strDetailFile As String = "", _
                   Optional ByVal v_lngTableNumber As Long = 0) As String

        ' The flag is set and the buffer cleared before WriteHTML, so every call starts with an
        ' empty m_strHTML.
        m_blnHTMLOnly = True
        m_strHTML = ""

        WriteHTML(Sys, v_intDBType, g_strAction, Activity, r_strSysRowID, v_blnFormOnly, v_blnViewOnly, v_blnNoFrame, r_strDetailFile, "", v_lngTableNumber, False, Nothing)

        Return m_strHTML

    End Function


End Class
