' Provides paging and SQL-building helpers for the screen wizard. A page number becomes a row
' window, either on the database layer object or through output parameters, and the paging bar
' renders matching HTML links. Both GetUDFGridPage and GetNextBar size pages by MaxRows, so a link
' for page N selects the same rows the grid fetches. GetComboWhere and CheckDecrypt2 read one
' two-dimensional definitions array: column 0 holds the field name, 3 the type code, 4 a flag, and
' 9 the entered value.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Globalization

Partial Public Class clsScreenWizard

    Private m_lngValue As Long

    ''' <summary>
    ''' Page numbers below 1 become 1. For example, page 3 with MaxRecords 20 sets rows 41 to 60 on
    ''' the database layer object, which carries them into its next query.
    ''' </summary>
    Private Sub GetPage(ByRef Sys As CommonSystem.clsSystem, ByRef r_objCommonDBLayer As CommonDBLayer.clsCommonDBLayer, ByVal v_lngPage As Long)

        Dim lngMinRowToRetrieve As Long
        Dim lngMaxRowToRetrieve As Long

        v_lngPage = Max(v_lngPage, 1)
        lngMinRowToRetrieve = ((v_lngPage - 1) * r_objCommonDBLayer.MaxRecords) + 1
        lngMaxRowToRetrieve = v_lngPage * r_objCommonDBLayer.MaxRecords

        r_objCommonDBLayer.MinRowToRetrieve = Max(lngMinRowToRetrieve, 1)
        r_objCommonDBLayer.MaxRowToRetrieve = lngMaxRowToRetrieve

    End Sub

    ''' <summary>
    ''' Uses the same arithmetic as GetPage but sizes pages by MaxRows and returns the window
    ''' through the ByRef arguments. For example, page 2 with MaxRows 10 gives rows 11 to 20.
    ''' </summary>
    Private Sub GetUDFGridPage(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngPage As Long, _
        ByRef r_lngMinRowToRetrieve As Long, ByRef r_lngMaxRowToRetrieve As Long)

        Dim lngMinRowToRetrieve As Long
        Dim lngMaxRowToRetrieve As Long

        v_lngPage = Max(v_lngPage, 1)
        lngMinRowToRetrieve = ((v_lngPage - 1) * MaxRows) + 1
        lngMaxRowToRetrieve = v_lngPage * MaxRows

        r_lngMinRowToRetrieve = Max(lngMinRowToRetrieve, 1)
        r_lngMaxRowToRetrieve = lngMaxRowToRetrieve

    End Sub


    ''' <summary>
    ''' Builds links for first and previous, up to ten page numbers, a trailing partial page, and
    ''' next and last. The current page is shown bold instead of linked. The page number is passed
    ''' as query parameter v_strPageName.
    ''' </summary>
    Private Function GetNextBar(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTotalRecords As Long, _
                                ByVal v_strAction As String, ByVal v_lngCurrentPage As Long, _
                                Optional ByVal v_blnWrapAction As Boolean = False, Optional ByVal v_strPageName As String = "SWPage") As String

        Dim strTempString As String
        Dim lngCounter As Integer
        Dim lngLastPage As Long

        strTempString = ""
        v_lngCurrentPage = Max(v_lngCurrentPage, 1)

        'Do not display the previous link on the first page:
        If v_lngCurrentPage > 1 Then
            strTempString &= "<a href=" & WP(Sys, v_strAction & "&" & v_strPageName & "=1", v_blnWrapAction) & " target=""" & m_strTarget & """><<</a>&nbsp;"
            strTempString &= "<a href=" & WP(Sys, v_strAction & "&" & v_strPageName & "=" & CStr(v_lngCurrentPage - 1), v_blnWrapAction) & " target=""" & m_strTarget & """><&nbsp;Previous</a>&nbsp;"
        Else
            strTempString &= "<<&nbsp"
            strTempString &= "<&nbsp;Previous&nbsp;"
        End If

        ' The loop runs only over full pages and stops at ten. After the loop, VB leaves
        ' lngCounter one past the last number shown, or at 1 if the loop never ran.
        For lngCounter = 1 To Min(CInt(v_lngTotalRecords \ MaxRows), 10)
            If v_lngCurrentPage <> lngCounter Then
                strTempString &= "<a href=" & WP(Sys, v_strAction & "&" & v_strPageName & "=" & CStr(lngCounter), v_blnWrapAction) & " target=""" & m_strTarget & """>" & CStr(lngCounter) & "</a> "
            Else
                strTempString &= "<b>" & CStr(lngCounter) & "</b> "
            End If
        Next lngCounter

        ' Adds the partial last page only when it directly follows the numbers already shown. With
        ' 45 records and MaxRows 20, the loop shows 1 and 2, and this adds 3. With 505 records the
        ' counter stops at 11, which is not past 25, so nothing is added.
        If v_lngTotalRecords Mod MaxRows > 0 And lngCounter > v_lngTotalRecords \ MaxRows Then
            If (v_lngCurrentPage <> lngCounter) Then
                strTempString &= "<a href=" & WP(Sys, v_strAction & "&" & v_strPageName & "=" & CStr(lngCounter), v_blnWrapAction) & " target=""" & m_strTarget & """>" & CStr(lngCounter) & "</a> "
            Else
                strTempString &= "<b>" & CStr(lngCounter) & "</b> "
            End If
        End If

        ' The last page rounds up for a remainder, so 45 records at 20 per page gives 3. The next
        ' and last links use this value even when the numbered links stop at ten.
        lngLastPage = v_lngTotalRecords \ MaxRows
        If v_lngTotalRecords Mod MaxRows > 0 Then lngLastPage += 1

        'Do not display the next link on the last page:
        If v_lngCurrentPage < lngLastPage Then
            strTempString &= "<a href=" & WP(Sys, v_strAction & "&" & v_strPageName & "=" & CStr(v_lngCurrentPage + 1), v_blnWrapAction) & " target=""" & m_strTarget & """>Next&nbsp;></a>&nbsp;"
            strTempString &= "<a href=" & WP(Sys, v_strAction & "&" & v_strPageName & "=" & CStr(lngLastPage), v_blnWrapAction) & " target=""" & m_strTarget & """>>></a>"
        Else
            strTempString &= "Next&nbsp;>&nbsp;"
            strTempString &= ">>"
        End If

        strTempString = "<table sytle=""width:100%;""><tr><td style=""white-space: nowrap;width:100%;text-align: center;"" ><font face=""Arial"" size=""2"">" & strTempString & "</font></td></tr></table>"
        GetNextBar = strTempString

    End Function

    ''' <summary>
    ''' Leaves the URL unchanged unless wrapping is requested. When it is, WrapAction also receives
    ''' a fragment that references m_intTab and m_intUDFTab.
    ''' </summary>
    Private Function WP(ByRef Sys As CommonSystem.clsSystem, ByVal v_strAction As String, ByVal v_blnWrapAction As Boolean) As String
        If (v_blnWrapAction) Then
            v_strAction = WrapAction(Sys, v_strAction, True, "&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'")
        End If
        WP = v_strAction
    End Function

    ''' <summary>
    ''' Builds a condition only from definition rows whose column 9 is non-blank, does not clean to
    ''' "//", and passes ValidRefTextCombo. If no row qualifies, the result is an empty string.
    ''' </summary>
    Private Function GetComboWhere(ByRef Sys As CommonSystem.clsSystem, ByRef arrDefinitions As Object) As String

        Dim strWhere As String
        Dim lngCount As Integer

        strWhere = ""
        For lngCount = 0 To UBound(arrDefinitions)
            If CleanString(arrDefinitions(lngCount, 9)) <> "//" And Trim(arrDefinitions(lngCount, 9)) <> "" Then
                If ValidRefTextCombo(arrDefinitions, CType(arrDefinitions(lngCount, 0), String), arrDefinitions(lngCount, 9)) Then

                    ' Type "D" and any type other than "C" or "M" are compared with "=". Types "C"
                    ' and "M" become a Unicode Like prefix match ending in the database's wildcard
                    ' character.
                    If arrDefinitions(lngCount, 3) = "D" Then
                        strWhere = strWhere & arrDefinitions(lngCount, 0) & " = " & SQLFieldType(Sys, arrDefinitions(lngCount, 9), arrDefinitions(lngCount, 3), arrDefinitions(lngCount, 4), "", "", arrDefinitions(lngCount, 10), Sys.DBType, True, "N", 0) & " AND "
                    ElseIf arrDefinitions(lngCount, 3) = "C" Or arrDefinitions(lngCount, 3) = "M" Then
                        strWhere = strWhere & arrDefinitions(lngCount, 0) & " Like N'" & SQLFieldType(Sys, arrDefinitions(lngCount, 9), arrDefinitions(lngCount, 3), arrDefinitions(lngCount, 4), "", "", arrDefinitions(lngCount, 10), Sys.DBType, True, True, 0) & Sys.DBWildChar & "' AND "
                    Else
                        strWhere = strWhere & arrDefinitions(lngCount, 0) & " = " & SQLFieldType(Sys, arrDefinitions(lngCount, 9), arrDefinitions(lngCount, 3), arrDefinitions(lngCount, 4), "", "", arrDefinitions(lngCount, 10), Sys.DBType, True, "N", 0) & " AND "
                    End If

                End If
            End If
        Next

        ' Each condition ends in " AND " (five characters), so only the final one is trimmed off.
        If Len(Trim(strWhere)) > 0 Then strWhere = Left(strWhere, Len(strWhere) - 5)
        GetComboWhere = strWhere

    End Function

    ''' <summary>
    ''' Decrypts the value only when the field's definition row has "Y" in column 4. Any other row,
    ''' or a row index beyond UBound, returns the value unchanged.
    ''' </summary>
    Public Function CheckDecrypt2(ByVal strField As String, ByVal varValue As Object, ByVal arrDefinitions As Object) As Object

        Dim lngCount As Integer

        lngCount = FindPropRow(strField, arrDefinitions)

        If lngCount <= UBound(arrDefinitions) Then
            If arrDefinitions(lngCount, 4) = "Y" Then
                CheckDecrypt2 = xx_uncrypt(CStr(varValue))
            Else
                CheckDecrypt2 = varValue
            End If
        Else
            CheckDecrypt2 = varValue
        End If

    End Function

    ''' <summary>
    ''' A non-empty third argument overrides the type code. Types other than C, D and N produce an
    ''' empty string.
    ''' </summary>
    Private Function SQLSysRowIDType(ByVal varText As Object, ByVal strSysRowIDType As String, Optional ByVal l_strSysRowIDType As String = "") As String

        SQLSysRowIDType = ""

        If Len(l_strSysRowIDType) = 0 Then
            l_strSysRowIDType = strSysRowIDType
        End If

        Select Case l_strSysRowIDType

            Case "C"
                ' Character IDs go through ApConv before being wrapped in single quotes.
                SQLSysRowIDType = "'" & ApConv(CStr(varText)) & "'"

            Case "D"
                SQLSysRowIDType = SQLDate(intDBType, CDate(varText), Nothing)

            Case "N"
                Dim decRowID As Decimal
                ' Parses with invariant culture and allows exponents, so "1e3" becomes "1000".
                ' Non-numeric input throws instead of reaching the SQL text.
                If Not Decimal.TryParse(CStr(varText), NumberStyles.Float, CultureInfo.InvariantCulture, decRowID) Then
                    Throw New ArgumentException("Row ID is not numeric.", "varText")
                End If
                SQLSysRowIDType = decRowID.ToString(CultureInfo.InvariantCulture)

        End Select

    End Function


End Class
