' Exports query results to text files and turns a saved quick-search definition into SQL.
' BuildQBFieldsQuickSearch reads the saved qbwhere rows for a query and pairs them with
' RefParent/RefColumn metadata to form a field Arrayset. AdvancedFindAuto feeds that set, with the
' select and where collections, through BuildSQLString. It can store the resulting WHERE and FROM
' in the web session by table number, and it merges the FROM with a caller's one through
' CompareAndJoinFroms. WriteTextFile runs SQL from BuildSQLString and writes each result row as a
' comma-separated, tab-separated or undelimited line.
Imports CommonDBLayer
Imports CommonSystem

Partial Public Module CommonQuery

    ''' <summary>
    ''' Returns True only after every row has been written and the file closed. It returns False,
    ''' without opening a file, when the query yields nothing, and it lets a write exception
    ''' propagate after closing the file. v_strFileType "C" gives quoted comma-separated fields and
    ''' "T" tab-separated ones; any other value joins fields with no separator, which suits the
    ''' fixed-width padding below.
    ''' </summary>
    Public Function WriteTextFile(ByRef Sys As clsSystem, ByVal v_intDBType As Integer, ByRef objCommonDB As clsCommonDBLayer, ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal colSelect As Microsoft.VisualBasic.Collection, ByVal colWhere As Microsoft.VisualBasic.Collection, ByVal arsQBFields As Arrayset, ByVal v_strFileName As String, ByVal v_blnAddHeader As Boolean, ByVal v_strFileType As String, ByVal v_strWhereClause As String) As Boolean

        Dim strSQL As String = ""
        Dim varItems As Object = Nothing
        Dim blnDoneWrite As Boolean = False

        ' colSelect items are addressed from 1 while result columns start at 0, so column intCol
        ' is described by colSelect(intCol + 1) throughout.
        strSQL = BuildSQLString(v_intDBType, objRefCommonDB, v_lngTableNumber, colSelect, colWhere, arsQBFields, , , v_strWhereClause)

        ' A failing query is swallowed here; varItems then stays Nothing and the function returns
        ' False without touching the file.
        Try
            objCommonDB.OpenSQL(strSQL, varItems)
        Catch
        End Try

        If Not IsNothing(varItems) Then

            Dim TextFile As New clsPL
            ' The file is opened before the Try, so a failure while opening skips CloseFile and
            ' goes straight to the caller.
            TextFile.OpenFile(Sys, "QB", v_strFileName)
            Try

            Dim intRow As Integer
            Dim intCol As Integer
            Dim lngMaxRow As Integer
            Dim lngMaxCol As Integer
            Dim strField As String
            Dim strNum As String
            Dim strLine As String

            ' The result array is indexed (row, column), with the first dimension counting rows.
            lngMaxRow = UBound(varItems, 1)
            lngMaxCol = UBound(varItems, 2)

            If v_blnAddHeader Then
                strLine = ""
                If v_strFileType = "C" Then
                    strLine = Chr(34)
                End If
                ' For CSV, titles Name and Qty give "Name","Qty": the opening quote is set before
                ' the loop, the "," pair goes between columns, and the closing quote is added
                ' after.
                For intCol = 0 To lngMaxCol
                    strLine = strLine & colSelect(intCol + 1).Title
                    If v_strFileType = "C" And intCol < lngMaxCol Then
                        strLine = strLine & Chr(34) & "," & Chr(34)
                    End If
                    If v_strFileType = "T" And intCol < lngMaxCol Then
                        strLine = strLine & Chr(9)
                    End If
                Next
                If v_strFileType = "C" Then
                    strLine = strLine & Chr(34)
                End If
                TextFile.PrintLine(strLine)
            End If

            For intRow = 0 To lngMaxRow
                strLine = ""
                If v_strFileType = "C" Then
                    strLine = Chr(34)
                End If

                For intCol = 0 To lngMaxCol

                    ' FieldFormat is applied first, so the type-specific padding below works on
                    ' the already formatted text.
                    If Len(colSelect(intCol + 1).FieldFormat) > 0 Then
                        strField = Format(varItems(intRow, intCol), colSelect(intCol + 1).FieldFormat)
                    Else
                        strField = varItems(intRow, intCol)
                    End If
                    Select Case colSelect(intCol + 1).FieldType.ToString
                        ' For types D and S a positive NumChars makes the field exactly that wide:
                        ' it is padded by PadRight, then cut with Left, so longer values lose
                        ' their trailing characters.
                        Case "D", "S"
                            'items are fixed width (left justify)
                            If colSelect(intCol + 1).NumChars > 0 Then
                                strField = PadRight(strField, colSelect(intCol + 1).NumChars, "")
                                strField = Left(strField, colSelect(intCol + 1).NumChars)
                            End If
                        Case "N"
                            ' For N fields a Format mask is built from FmtIntDigits and
                            ' FmtDecDigits, with '0' for the integer part when LeadingZeros is set
                            ' and spaces otherwise; when both counts are 0 the mask stays empty
                            ' and the value is not reformatted.
                            strNum = ""
                            If colSelect(intCol + 1).FmtDecDigits > 0 Then
                                strNum = "." & MyString(colSelect(intCol + 1).FmtDecDigits, "0")
                            End If
                            If colSelect(intCol + 1).FmtIntDigits > 0 Then
                                If colSelect(intCol + 1).LeadingZeros Then
                                    strNum = MyString(colSelect(intCol + 1).FmtIntDigits, "0") & strNum
                                Else
                                    strNum = MyString(colSelect(intCol + 1).FmtIntDigits, " ") & strNum
                                End If

                            End If
                            If Len(strNum) > 0 Then
                                strField = Format(strField, strNum)
                            End If
                            ' A positive NumChars right-justifies the number, padded with "0" or a
                            ' space according to LeadingZeros, and Right then keeps only the last
                            ' NumChars characters, so an overlong value loses its leading digits.
                            If colSelect(intCol + 1).NumChars > 0 Then
                                strField = PadLeft(strField, colSelect(intCol + 1).NumChars, IIf(colSelect(intCol + 1).LeadingZeros, "0", " "))
                                strField = Right(strField, colSelect(intCol + 1).NumChars)
                            End If
                    End Select
                    ' Doubling embedded quotes keeps a value like He said "hi" readable as one
                    ' field inside the surrounding quotes.
                    If v_strFileType = "C" Then strField = Replace(strField, Chr(34), Chr(34) & Chr(34))
                    strLine = strLine & strField
                    If v_strFileType = "C" And intCol < lngMaxCol Then
                        strLine = strLine & Chr(34) & "," & Chr(34)
                    End If
                    If v_strFileType = "T" And intCol < lngMaxCol Then
                        strLine = strLine & Chr(9)
                    End If
                Next intCol
                If v_strFileType = "C" Then
                    strLine = strLine & Chr(34)
                End If
                TextFile.PrintLine(strLine)
            Next intRow
            Finally
            ' CloseFile runs even if a row fails, but blnDoneWrite is then never set because the
            ' exception leaves the function.
            TextFile.CloseFile()
            End Try

            blnDoneWrite = True

        End If

        WriteTextFile = blnDoneWrite

    End Function


    ''' <summary>
    ''' Builds the FROM and WHERE for saved quick-search query v_lngRowID on table v_lngTableNumber
    ''' and returns "SELECT * From &lt;from&gt; WHERE &lt;where&gt;". The ByRef arguments carry the
    ''' pieces back. blnValidSQL is False when any step throws or the FROM ends up empty, yet the
    ''' SELECT string is returned either way, so callers must check the flag.
    ''' </summary>
    Public Function AdvancedFindAuto(ByVal Sys As clsSystem, ByVal v_lngRowID As Long, ByVal v_lngTableNumber As Long, Optional ByVal v_blnApplyQuery As Boolean = False, Optional ByVal v_blnCrystalFormat As Boolean = False, Optional ByRef v_strQBWhere As String = "", Optional ByRef v_strQBFrom As String = "", Optional ByRef blnValidSQL As Boolean = True) As String
        Dim strSQL As String = ""
        Dim arsQB As New CommonDBLayer.Arrayset
        Dim arsQBFields As New CommonDBLayer.Arrayset
        Dim colSelect As New Microsoft.VisualBasic.Collection
        Dim colWhere As New Microsoft.VisualBasic.Collection
        Dim strWhere As String = ""
        Dim strFrom As String = ""
        Dim blnBuildFailed As Boolean = False
        Try
            ' The field set is built first because RestSelect and RestWhere read it to fill
            ' colSelect and colWhere.
            arsQBFields = BuildQBFieldsQuickSearch(Sys, v_lngRowID)

            LoadProperties(Sys, arsQB, v_lngRowID, v_lngTableNumber)

            RestSelect(Sys.objSWCommonDB, Sys.DBType, arsQBFields, colSelect, v_lngRowID, v_lngTableNumber, True)

            RestWhere(Sys.objSWCommonDB, arsQBFields, colWhere, v_lngRowID, v_lngTableNumber, True)

            ' Parent_Tab_LinkID on the field set is rewritten before the SQL is built, so
            ' BuildSQLString sees the adjusted value.
            arsQBFields.DefField("Parent_Tab_LinkID").Value = AdvancedSearchDefault(arsQBFields.DefField("Parent_Tab_LinkID").Value)

            BuildSQLString(Sys.DBType, Sys.objRefCommonDB, v_lngTableNumber, colSelect, colWhere, arsQBFields, , strFrom, strWhere)


            ' Session keys end in the table number, so table 12 stores QBWhere12, QBFrom12 and
            ' QBID12 and each table keeps its own applied query.
            If v_blnApplyQuery Then
                Sys.WebParent.XSession.Value("QBWhere" & v_lngTableNumber) = strWhere
                Sys.WebParent.XSession.Value("QBFrom" & v_lngTableNumber) = strFrom
                Sys.WebParent.XSession.Value("QBID" & v_lngTableNumber) = v_lngRowID
            End If

            ' The second build passes True as its last argument, and the strWhere it leaves is
            ' stored under QBWhereCrystal; v_strQBWhere is assigned after this call, so it
            ' receives that later value when Crystal format is requested.
            If v_blnCrystalFormat Then
                BuildSQLString(Sys.DBType, Sys.objRefCommonDB, v_lngTableNumber, colSelect, colWhere, arsQBFields, , strFrom, strWhere, True)
                Sys.WebParent.XSession.Value("QBWhereCrystal" & v_lngTableNumber) = strWhere
            End If


            ' A FROM passed in by the caller is merged with the new one rather than replaced; if
            ' the new FROM is empty, the caller's stays as it was.
            If v_strQBFrom.Length > 0 Then
                If strFrom.Length > 0 Then
                    v_strQBFrom = CompareAndJoinFroms(strFrom, v_strQBFrom)
                End If
            Else
                v_strQBFrom = strFrom
            End If

            v_strQBWhere = strWhere
        Catch ex As Exception
            blnBuildFailed = True
            Dim objError As New ErrorLog
            ErrorLog.WriteEvent("AdvancedFindAuto", ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
        End Try

        If String.IsNullOrEmpty(v_strQBFrom) OrElse blnBuildFailed Then
            blnValidSQL = False
        Else
            blnValidSQL = True
        End If

        Return "SELECT * From " & v_strQBFrom & " WHERE " & v_strQBWhere

    End Function
    ''' <summary>
    ''' Merges two FROM clauses by comparing only the first joined table in each. Both are trimmed,
    ''' space runs collapsed and parentheses removed, and text equal ignoring case returns pFrom1.
    ''' If both have JOIN after position 0 naming different tables, pFrom2 minus its first word is
    ''' appended: "Orders JOIN Items ON a=b" and "Orders JOIN Stock ON c=d" give "Orders JOIN Items
    ''' ON a=b JOIN Stock ON c=d". If only one has a JOIN, that one is returned; if neither does,
    ''' pFrom1 is returned.
    ''' </summary>
    Private Function CompareAndJoinFroms(ByVal pFrom1 As String, ByVal pFrom2 As String) As String

        pFrom1 = pFrom1.Trim
        pFrom2 = pFrom2.Trim
        Dim iIndex As Integer = pFrom1.IndexOf("  ")

        ' One Replace pass can leave double spaces (three spaces become two), so the loop repeats
        ' until none remain.
        While iIndex > 0
            pFrom1 = pFrom1.Replace("  ", " ")
            iIndex = pFrom1.IndexOf("  ")
        End While

        iIndex = pFrom2.IndexOf("  ")

        While iIndex > 0
            pFrom2 = pFrom2.Replace("  ", " ")
            iIndex = pFrom2.IndexOf("  ")
        End While

        Dim iPos As Integer
        Dim iPosI As Integer

        ' Parentheses are stripped so that groupings of joins compare as plain text.
        iIndex = pFrom1.IndexOf("(")
        While iIndex >= 0
            pFrom1 = pFrom1.Remove(iIndex, 1)
            iIndex = pFrom1.IndexOf("(")
        End While

        iIndex = pFrom2.IndexOf("(")
        While iIndex >= 0
            pFrom2 = pFrom2.Remove(iIndex, 1)
            iIndex = pFrom2.IndexOf("(")
        End While

        iIndex = pFrom1.IndexOf(")")
        While iIndex >= 0
            pFrom1 = pFrom1.Remove(iIndex, 1)
            iIndex = pFrom1.IndexOf(")")
        End While

        iIndex = pFrom2.IndexOf(")")
        While iIndex >= 0
            pFrom2 = pFrom2.Remove(iIndex, 1)
            iIndex = pFrom2.IndexOf(")")
        End While

        If pFrom1.ToUpper = pFrom2.ToUpper Then
            Return pFrom1
        End If

        iPos = pFrom1.IndexOf("JOIN", 0, StringComparison.CurrentCultureIgnoreCase)

        iPosI = pFrom2.IndexOf("JOIN", 0, StringComparison.CurrentCultureIgnoreCase)

        If iPos > 0 Then
            If iPosI > 0 Then
                iPos += 5
                ' The table name is read from just past "JOIN " up to the next space, so a space
                ' must follow it in both clauses.
                Dim sTable As String = UCase(pFrom1.Substring(iPos, pFrom1.IndexOf(" ", iPos) - iPos))
                iPosI += 5
                Dim sTable2 As String = UCase(pFrom2.Substring(iPosI, pFrom2.IndexOf(" ", iPosI) - iPosI))
                If sTable = sTable2 Then
                    Return pFrom1
                Else
                    Return pFrom1 & pFrom2.Substring(pFrom2.IndexOf(" "))
                End If
            Else
                Return pFrom1
            End If
        Else
            If iPosI > 0 Then
                Return pFrom2
            Else
                Return pFrom1
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing when the qbwhere read or the template query fails. When the saved query has
    ''' no qbwhere rows it returns an empty set. Otherwise it holds one row for each matching
    ''' RefColumn definition of each distinct saved tab/column pair.
    ''' </summary>
    Public Function BuildQBFieldsQuickSearch(ByRef Sys As clsSystem, ByVal v_lngRowID As Long) As Arrayset
        Dim rschanged As Arrayset = Nothing
        Dim rsSaved As New Arrayset
        Dim rsLoad As New Arrayset
        Dim rsDefinition As New Arrayset

        Dim strSQL As String = ""


        strSQL = "Select distinct tab_linkid, col_id, Parent_Tab_LinkID, Parent_Col_ID From qbwhere" &
            " Where qbproperties_rowid = " & v_lngRowID

        With Sys.objCommonDB
            If .OpenArraySet(strSQL, rsSaved) Then
                If Not rsSaved.IsEmptySet Then
                    ' With Tab_LinkID and Col_ID of 0, this query gives rsLoad the columns,
                    ' including the ParentGrid ones, that rows are appended to below; the appended
                    ' rows never set ParentGrid_Tab_LinkID or ParentGrid_Col_ID.
                    strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category," &
                                        " RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CCombo," &
                                        " RefColumn.CType as FieldType, ' ' As ScreenType," &
                                        " 0 As Parent_Tab_LinkID, 0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID," &
                                        " RefColumn.CheckType" &
                                        " FROM RefParent, RefColumn" &
                                        " WHERE RefParent.Tab_LinkID = 0" &
                                        " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = 0"


                    If Sys.objRefCommonDB.OpenArraySet(strSQL, rsLoad) Then


                        'Load arset with data from table
                        rsSaved.MoveFirst()

                        While Not rsSaved.EOF

                            ' The saved parent ids are written into the query as literal columns,
                            ' so each definition row carries the parent link of the qbwhere row it
                            ' came from.
                            strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category," &
                                        " RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CCombo," &
                                        " RefColumn.CType as FieldType, ' ' As ScreenType," &
                                        " " & rsSaved.DefField("Parent_Tab_LinkID").Value & " As Parent_Tab_LinkID, " & rsSaved.DefField("Parent_Col_ID").Value & " As Parent_Col_ID, RefColumn.CheckType " &
                                        "FROM RefParent, RefColumn " &
                                        "WHERE RefParent.Tab_LinkID = " & rsSaved.DefField("tab_linkid").Value & " AND " &
                                        "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & rsSaved.DefField("col_id").Value

                            ' A definition query that fails or finds nothing adds no row for that
                            ' pair, and the loop moves on.
                            If Sys.objRefCommonDB.OpenArraySet(strSQL, rsDefinition) Then
                                If Not rsDefinition.IsEmptySet Then

                                    rsDefinition.MoveFirst()

                                    While Not rsDefinition.EOF

                                        rsLoad.AddNew        'Append new record
                                        rsLoad.DefField("Parent_Tab_LinkID").Value() = rsDefinition.DefField("Parent_Tab_LinkID").Value
                                        rsLoad.DefField("Parent_Col_ID").Value() = rsDefinition.DefField("Parent_Col_ID").Value
                                        rsLoad.DefField("Tab_LinkID").Value() = rsDefinition.DefField("Tab_LinkID").Value
                                        rsLoad.DefField("Col_ID").Value() = rsDefinition.DefField("Col_ID").Value
                                        rsLoad.DefField("Category").Value() = rsDefinition.DefField("Category").Value
                                        rsLoad.DefField("FieldDesc").Value() = rsDefinition.DefField("FieldDesc").Value
                                        rsLoad.DefField("Description").Value() = rsDefinition.DefField("Description").Value
                                        rsLoad.DefField("CCombo").Value() = rsDefinition.DefField("CCombo").Value
                                        rsLoad.DefField("FieldType").Value() = rsDefinition.DefField("FieldType").Value
                                        ' CheckType is reduced to Y or N, and ScreenType is G when
                                        ' the parent tab link id is 0 and C otherwise.
                                        rsLoad.DefField("CheckType").Value() = IIf(Utility.CC(rsDefinition.DefField("CheckType").Value) = "Y", "Y", "N")
                                        rsLoad.DefField("ScreenType").Value() = IIf(Utility.NC(rsDefinition.DefField("Parent_Tab_LinkID").Value) = 0, "G", "C")

                                        rsDefinition.MoveNext()
                                    End While
                                End If
                            End If
                            rsSaved.MoveNext()
                        End While
                    Else
                        ' Returning here leaves rschanged as Nothing.
                        Return rschanged
                    End If

                End If

                ' Also reached when rsSaved is empty, so that case returns the newly constructed
                ' rsLoad, never filled by the template query, rather than Nothing.
                rschanged = rsLoad

            End If
        End With
        Return rschanged

    End Function
End Module
