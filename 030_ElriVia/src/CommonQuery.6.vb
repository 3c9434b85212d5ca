Imports Microsoft.VisualBasic
Imports CommonDBLayer
Imports CommonSystem

Partial Module CommonQuery

    ' Custom function added for better readability
    Private Sub Add2Joins(ByVal v_strParentTable As String,
                                  ByVal v_strParentField As String,
                                  ByRef r_strChildTable As String,
                                  ByVal v_strChildField As String,
                                  ByRef r_strFrom As String,
                                  ByRef r_strWhere As String,
                                  ByVal intDBType As Integer)

        Dim intPos As Integer
        Dim intCount As Integer
        Dim strReturnTable As String

        ' Uppercasing makes every InStr match below case-insensitive, and because r_strChildTable
        ' is ByRef the caller gets the uppercased name, or the alias, back.
        v_strParentTable = UCase(v_strParentTable)
        v_strParentField = UCase(v_strParentField)
        r_strChildTable = UCase(r_strChildTable)
        v_strChildField = UCase(v_strChildField)
        ' An empty From starts with the parent table, so the first join always hangs off the
        ' parent.
        If Len(r_strFrom) = 0 Then r_strFrom = v_strParentTable
        Select Case intDBType

            Case 1
                ' The four tests check that the child is not already in the comma list as a
                ' middle, first, last or only entry; for From "A, B" the Right test finds B.
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And
                    Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And
                    Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And
                    r_strChildTable <> r_strFrom Then

                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If

                ' If the parent is on a screen tab then in the event of ever doing rework that may need to
                ' be accounted for, but can backtrack to the outer joins only for ease of development right now
                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & "(+) = " & v_strParentTable & "." & v_strParentField & " AND "

            ' Every join is nested in a new pair of brackets around the whole From text, so the
            ' brackets around earlier joins stay balanced.
            Case 0, 2
                ' A child that is the whole From is the base table and gets no join.
                If UCase(r_strChildTable) <> UCase(r_strFrom) Then
                    ' A column is never joined to itself.
                    If UCase(r_strChildTable & "." & v_strChildField) <> UCase(v_strParentTable & "." & v_strParentField) Then
                        ' Link tables are each aliased with a number:
                        '   If the table just occurs once on the layout, then the alias is 0
                        '   If it occurs twice, then the alias are 0 and 1
                        '   If it occurs 3 times, then the alias are 0, 1 and 2
                        ' This section checks if the table has already been included in the from 
                        ' clause (if not it will equal 0 for the intValue) and finds the next largest available
                        ' number to assign to the alias
                        ' Start with no alias number or join
                        intCount = 0
                        strReturnTable = r_strChildTable
                        ' Find the position, if any, in the from clause to start from
                        ' This will return anything after the childtable name, which will consist
                        ' of numbers, then the join conditions
                        intPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField)
                        ' Continue looking for the next largest alias number
                        Do While intPos > 0
                            ' Find the next unused alias number
                            intCount = intCount + 1
                            ' Example: if From holds "LEFT JOIN T ON T.F" and "LEFT JOIN T T1 ON
                            ' T1.F", the loop stops at intCount 2 and the new alias is T2.
                            strReturnTable = r_strChildTable & CStr(intCount)
                            intPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & strReturnTable & " ON " & strReturnTable & "." & v_strChildField)
                        Loop

                        ' This matches any join of the child table, whatever its field or alias,
                        ' so a table joined only on another field still takes the Else branch.
                        intPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " ")
                        If intPos = 0 Then
                            ' Add the join table as part of the outer parcel of brackets
                            r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                        Else
                            ' The Join table already exists within the from statement
                            If r_strChildTable = strReturnTable Then
                                ' The child table already exists and the aliases agree
                                ' So insert the join as part of the existing join
                                ' Find the first closing bracket after this existing
                                intPos = InStr(intPos, r_strFrom, ")")
                                ' The new condition goes inside the existing ON just before its
                                ' first closing bracket, so "(A LEFT JOIN B ON B.X = A.X)" becomes
                                ' "(A LEFT JOIN B ON B.X = A.X AND B.Y = A.Y)".
                                r_strFrom = Left(r_strFrom, intPos - 1) & " AND " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & Mid(r_strFrom, intPos)
                            Else
                                ' The Join table already exists within the from statement
                                ' but the aliases DO NOT agree
                                r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " " & strReturnTable & " ON " & strReturnTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                                ' Set the return so that the 'Mother' table is the join source table
                                ' so that the LEFT JOIN references that
                                r_strChildTable = strReturnTable
                            End If
                        End If
                    End If
                End If

            Case Else
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And
                    Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And
                    Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And
                    r_strChildTable <> r_strFrom Then

                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                ' A condition already in the where text is not added again, so repeated calls with
                ' the same link stay single.
                If InStr(r_strWhere, UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " &
                                 v_strParentTable & "." & v_strParentField) = 0 Then

                    ' Each condition ends in " AND ", so the where text always ends with a
                    ' trailing " AND " after this adds to it.
                    r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " &
                                 v_strParentTable & "." & v_strParentField & " AND "
                End If

        End Select

    End Sub

    Function WriteTextFile(ByRef Sys As clsSystem, ByVal v_intDBType As Integer,
                         ByRef objCommonDB As clsCommonDBLayer, ByRef objRefCommonDB As clsCommonDBLayer,
                         ByVal v_lngTableNumber As Long, ByVal colSelect As Collection, ByVal colWhere As Collection,
                         ByVal arsQBFields As Arrayset, ByVal v_strFileName As String,
                         ByVal v_blnAddHeader As Boolean, ByVal v_strFileType As String,
                         ByVal v_strWhereClause As String) As Boolean

        Dim strSQL As String
        Dim varData
        Dim strData As String
        Dim strLine As String
        Dim strNumFormat As String
        Dim intCol As Integer
        Dim intRow As Integer
        Dim intNumCols As Integer
        Dim intNumRows As Integer
        Dim pl As clsPL

        strSQL = ""
        varData = Nothing
        WriteTextFile = False
        strSQL = BuildSQLString(v_intDBType, objRefCommonDB, v_lngTableNumber, colSelect, colWhere, arsQBFields, "", "", v_strWhereClause, False, "")
        ' Only errors from OpenSQL are ignored; varData then stays Nothing, no file is opened and
        ' the function returns False.
        On Error Resume Next
        objCommonDB.OpenSQL(strSQL, varData, Nothing, False)
        On Error GoTo 0
        If Not IsNothing(varData) Then
            pl = New clsPL
            pl.OpenFile(Sys, "QB", v_strFileName)
            ' UBound gives the last index, so both loops include it; colSelect is 1-based, hence
            ' intCol + 1, and it must line up with the result columns one to one.
            intNumRows = UBound(varData, 1)
            intNumCols = UBound(varData, 2)
            If v_blnAddHeader Then
                strLine = ""
                ' Quote before/after & comma/tab after each field
                If v_strFileType = "C" Then strLine = """"
                For intCol = 0 To intNumCols
                    strLine = strLine & colSelect(intCol + 1).Title
                    If v_strFileType = "C" And intCol < intNumCols Then strLine = strLine & ""","""
                    If v_strFileType = "T" And intCol < intNumCols Then strLine = strLine & vbTab


                Next intCol
                If v_strFileType = "C" Then strLine = strLine & """"
                pl.PrintLine(strLine)
            End If
            For intRow = 0 To intNumRows
                ' Quote before/after & comma/tab after each field
                strLine = ""
                If v_strFileType = "C" Then strLine = """"
                For intCol = 0 To intNumCols
                    If Len(colSelect(intCol + 1).FieldFormat) > 0 Then
                        strData = Format(varData(intRow, intCol), colSelect(intCol + 1).FieldFormat)
                    Else
                        strData = CStr(varData(intRow, intCol))
                    End If
                    Select Case colSelect(intCol + 1).FieldType.ToString
                        Case "D", "S"
                            ' Example: NumChars 5 turns "AB" into "AB   " and "ABCDEFG" into
                            ' "ABCDE".
                            If colSelect(intCol + 1).NumChars > 0 Then
                                strData = Utility.PadRight(strData, CInt(colSelect(intCol + 1).NumChars), " ")
                                strData = Left(strData, CInt(colSelect(intCol + 1).NumChars))
                            End If
                        Case "N"
                            strNumFormat = ""
                            If colSelect(intCol + 1).FmtDecDigits > 0 Then
                                strNumFormat = "." & Utility.MyString(CLng(colSelect(intCol + 1).FmtDecDigits), "0")
                            End If
                            If colSelect(intCol + 1).FmtIntDigits > 0 Then
                                If CBool(colSelect(intCol + 1).LeadingZeros) Then
                                    strNumFormat = Utility.MyString(CLng(colSelect(intCol + 1).FmtIntDigits), "0") & strNumFormat
                                Else
                                    strNumFormat = Utility.MyString(CLng(colSelect(intCol + 1).FmtIntDigits), " ") & strNumFormat
                                End If
                            End If
                            ' This formats the text from the step above, so a FieldFormat result
                            ' is formatted again when digit counts are set.
                            If Len(strNumFormat) > 0 Then strData = Format(strData, strNumFormat)
                            If colSelect(intCol + 1).NumChars > 0 Then
                                strData = Utility.PadLeft(strData, CInt(colSelect(intCol + 1).NumChars), IIf(colSelect(intCol + 1).LeadingZeros, "0", " "))
                                ' Right keeps the last NumChars characters, so an over-long number
                                ' loses its leading digits; NumChars 4 turns "12345" into "2345".
                                strData = Right(strData, CInt(colSelect(intCol + 1).NumChars))
                            End If
                    End Select
                    If v_strFileType = "C" Then strData = Replace(strData, """", """""")
                    strLine = strLine & strData

                    If v_strFileType = "C" And intCol < intNumCols Then strLine = strLine & ""","""
                    If v_strFileType = "T" And intCol < intNumCols Then strLine = strLine & vbTab

                Next intCol
                If v_strFileType = "C" Then strLine = strLine & """"
                pl.PrintLine(strLine)
            Next intRow
            pl.CloseFile()
            WriteTextFile = True
        End If
    End Function

    Public Function AdvancedFindAuto(ByVal Sys As clsSystem, ByVal v_lngRowID As Long, ByVal v_lngTableNumber As Long, Optional ByVal v_blnApplyQuery As Boolean = False, Optional ByVal v_blnCrystalFormat As Boolean = False, Optional ByRef r_strQBWhere As String = "", Optional ByRef r_strQBFrom As String = "") As String
        ' Produces Select SQL from query property records (no UI required)
        ' This will produce an error if the table that the qbprop record references has
        ' been removed (and the qbprop record not deleted) - Ensure this is handled by caller
        Dim strWhere As String
        Dim arsSelect As Arrayset
        Dim arsProperties As Arrayset
        Dim arsQBFields As Arrayset
        Dim colSelect As Collection
        Dim colWhere As Collection
        Dim strSQL As String
        Dim strQBFrom As String
        Dim strObjectPath As String

        strObjectPath = ""
        arsProperties = New Arrayset
        arsQBFields = New Arrayset

        colSelect = New Collection
        colWhere = New Collection


        strWhere = ""
        strQBFrom = ""
        ' Get all relevant fields needed to construct the WHERE clause for a query
        arsQBFields = BuildQBFieldsQuickSearch(Sys.objRefCommonDB, v_lngRowID)
        ' Load the Query Builder properties
        LoadProperties(Sys, arsProperties, v_lngRowID, v_lngTableNumber)
        RestSelect(Sys.objSWCommonDB, CInt(Sys.DBType), arsQBFields, colSelect, v_lngRowID, v_lngTableNumber, True)
        RestWhere(Sys.objSWCommonDB, arsQBFields, colWhere, v_lngRowID, v_lngTableNumber, True)
        ' Build the web query with joins
        BuildSQLString(CInt(Sys.DBType), Sys.objRefCommonDB, v_lngTableNumber, colSelect, colWhere, arsQBFields, "",
                        strQBFrom, strWhere, False, "")

        If v_blnApplyQuery Then
            ' Keys are per table number and Session.Add overwrites an existing key, so only the
            ' last applied query for a table stays in the session.
            Sys.WebParent.Session.Add("QBWhere" & CStr(v_lngTableNumber), strWhere)
            Sys.WebParent.Session.Add("QBFrom" & CStr(v_lngTableNumber), strQBFrom)
            Sys.WebParent.Session.Add("QBID" & CStr(v_lngTableNumber), v_lngRowID)
        End If
        ' If CRYSTAL is being used make a little query
        If v_blnCrystalFormat Then
            BuildSQLString(CInt(Sys.DBType), Sys.objRefCommonDB, v_lngTableNumber, colSelect, colWhere, arsQBFields, "",
                        strQBFrom, strWhere, True, "")
            ' This second build runs after the session values above are stored, so QBWhere keeps
            ' the plain version while r_strQBWhere gets the Crystal version.
            Sys.WebParent.Session.Add("QBWhereCrystal" & CStr(v_lngTableNumber), strWhere)
        End If
        r_strQBFrom = strQBFrom
        r_strQBWhere = strWhere

        ' The where and from text come from whichever build ran last, the Crystal one when
        ' v_blnCrystalFormat is set.
        AdvancedFindAuto = "SELECT * From " & r_strQBFrom & " WHERE " & r_strQBWhere

    End Function

    Public Function BuildQBFieldsQuickSearch(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngRowID As Long) As Arrayset
        ' Builds the minimal simple equivalent of the BuildUserFields Function 
        ' so that Quick Search can pass On the information that advanced querybuilds rely on
        Dim strList As String
        Dim arsTemp2 As Arrayset
        Dim arsUtiQBFields As Arrayset
        Dim arsTemp3 As Arrayset

        ' Use this recordset to load the screen array columns from slquickformatfile
        BuildQBFieldsQuickSearch = Nothing
        arsTemp2 = New Arrayset
        arsUtiQBFields = New Arrayset
        arsTemp3 = New Arrayset

        ' Get screen linking column set up from the quick query property settings
        strList = "Select distinct tab_linkid, col_id, Parent_Tab_LinkID, Parent_Col_ID From qbwhere Where qbproperties_rowid = " & CStr(v_lngRowID)
        If objRefCommonDB.OpenArraySet(strList, arsTemp2) Then
            If Not arsTemp2.IsEmptySet Then
                ' This query's main job is to give arsUtiQBFields the columns that AddNew fills
                ' below; ParentGrid_Tab_LinkID and ParentGrid_Col_ID are never set by the loop.
                strList = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CCombo, RefColumn.CType as FieldType, ' ' As ScreenType, 0 As Parent_Tab_LinkID, 0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, RefColumn.CheckType FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = 0 AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = 0"
                ' On failure this jumps past the return assignment, so the function returns
                ' Nothing.
                If Not objRefCommonDB.OpenArraySet(strList, arsUtiQBFields) Then GoTo errBlock
                arsTemp2.MoveFirst()
                Do While Not arsTemp2.EOF
                    ' First get the field details
                    strList = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CCombo, RefColumn.CType as FieldType, ' ' As ScreenType, " & arsTemp2.DefField("Parent_Tab_LinkID").Value() & " As Parent_Tab_LinkID, " &
                              arsTemp2.DefField("Parent_Col_ID").Value() & " As Parent_Col_ID, RefColumn.CheckType " &
                              "FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & arsTemp2.DefField("tab_linkid").Value() & " AND " &
                              "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & arsTemp2.DefField("col_id").Value()
                    If objRefCommonDB.OpenArraySet(strList, arsTemp3) Then
                        If Not arsTemp3.IsEmptySet Then
                            arsTemp3.MoveFirst()
                            Do While Not arsTemp3.EOF
                                arsUtiQBFields.AddNew()
                                arsUtiQBFields.DefField("Parent_Tab_LinkID").Value(0) = arsTemp3.DefField("Parent_Tab_LinkID").Value()
                                arsUtiQBFields.DefField("Parent_Col_ID").Value(0) = arsTemp3.DefField("Parent_Col_ID").Value()
                                arsUtiQBFields.DefField("Tab_LinkID").Value(0) = arsTemp3.DefField("Tab_LinkID").Value()
                                arsUtiQBFields.DefField("Col_ID").Value(0) = arsTemp3.DefField("Col_ID").Value()
                                arsUtiQBFields.DefField("Category").Value(0) = arsTemp3.DefField("Category").Value()
                                arsUtiQBFields.DefField("FieldDesc").Value(0) = arsTemp3.DefField("FieldDesc").Value()
                                arsUtiQBFields.DefField("Description").Value(0) = arsTemp3.DefField("Description").Value()
                                arsUtiQBFields.DefField("CCombo").Value(0) = arsTemp3.DefField("CCombo").Value()
                                arsUtiQBFields.DefField("FieldType").Value(0) = arsTemp3.DefField("FieldType").Value()
                                ' Any CheckType other than Y is stored as N.
                                arsUtiQBFields.DefField("CheckType").Value(0) = IIf(Utility.CC(arsTemp3.DefField("CheckType").Value()) = "Y", "Y", "N")
                                ' A field with parent tab link id 0 is marked G, any other C.
                                arsUtiQBFields.DefField("ScreenType").Value(0) = IIf(Utility.NC(arsTemp3.DefField("Parent_Tab_LinkID").Value()) = 0, "G", "C")
                                arsTemp3.MoveNext()
                            Loop

                        End If
                    End If
                    arsTemp2.MoveNext()
                Loop
            End If
            ' The set is returned even when qbwhere has no rows for this query, in which case no
            ' rows are added to it.
            BuildQBFieldsQuickSearch = arsUtiQBFields
        End If

        Exit Function

        ' Shouldn't get this far if all is fine
errBlock:

    End Function

End Module
