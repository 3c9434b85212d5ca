' Builds the list of fields a query builder can offer for one table, reading the metadata tables
' RefParent, RefColumn, RefGrids, RefCombo and RefUDFCombo through the supplied clsCommonDBLayer.
' BuildQBFields first collects the table's own fields, then the fields of its child grids and of
' their child grids. It then expands combo fields into the fields of the table they look up,
' returns every row in one Arrayset and, on request, writes the rows as HTML checkbox rows through
' a clsPL. ConvertKey and UnConvertKey turn a number into a run of one repeated letter and back.
' GetGridRelation reads the paired link columns between a table and one of its child grids and
' hands each pair to Add2Joins, which extends the FROM and WHERE text held by the caller.
Option Strict Off
Option Explicit On

Imports CommonDBLayer

Partial Public Module CommonQuery

    ''' <summary>
    ''' Rows are tagged by ScreenType: P for the table's own fields, G for grid fields and C for
    ''' fields reached through a combo, and the ParentGrid and Parent columns record how a G or C
    ''' row was reached. v_intLevelToShow limits depth: 0 means every level, 1 only the table's own
    ''' fields and their combos, 2 adds direct grids, and 3 or more adds grids of grids. r_objPL
    ''' must be passed whenever v_blnWriteGrid is True, because it is used without a check.
    ''' </summary>
    Public Function BuildQBFields(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, Optional ByVal v_blnWriteGrid As Boolean = False, Optional ByVal v_blnSearchOnly As Boolean = False, Optional ByVal v_intLevelToShow As Integer = 0, Optional ByVal v_blnSortAlpha As Boolean = True, Optional ByRef r_objPL As clsPL = Nothing) As Arrayset
        Dim intCount As Integer
        Dim intLoop As Integer
        Dim lngColID As Long
        Dim lngParent_Col_ID As Long
        Dim lngParent_Tab_LinkID As Long
        Dim lngColID1 As Long
        Dim lngTabLinkID1 As Long
        Dim arr_Query As New Arrayset
        Dim arr_ChildGrids As New Arrayset
        Dim arr_GridFields As New Arrayset
        Dim arr_UDF As New Arrayset
        Dim arr_GridFields1 As New Arrayset
        Dim arr_ChildGrids1 As New Arrayset
        Dim strOrderBy As String
        Dim strKey As String
        Dim dTotal As Double
        Dim strCategory As String
        Dim strSQL As String
        Dim strFromTables As String
        Dim strRelWhere As String
        Dim dV As Double

        Dim lngChildTableID As Long
        Dim lngParentGrid_Col_ID As Long
        Dim lngParentGrid_Tab_LinkID As Long

        ' Both orderings group by RefColumn.Tab first. The same text is reused in every field
        ' query below, including the combo query, whose GROUP BY lists Tab, SLabel, Description
        ' and TabIndex so either ordering stays valid there.
        If v_blnSortAlpha Then
            strOrderBy = "RefColumn.Tab, RTrim(RefColumn.SLabel) + RefColumn.Description"
        Else
            strOrderBy = "RefColumn.Tab, RefColumn.TabIndex"
        End If

        'get fields from parent
        strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " & _
                "RefParent.User_Reference As Category, " & _
                "RefColumn.SLabel As FieldDesc, " & _
                "RefColumn.Description, " & _
                "RefColumn.CCombo, " & _
                "RefColumn.CType as FieldType, " & _
                "'P' As ScreenType, 0 As Parent_Tab_LinkID, " & _
                "0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, RefColumn.CheckType " & _
                "FROM RefParent, RefColumn " & _
                "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND " & _
                "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " & _
                "Not RefColumn.CType In ('U','T','F') AND " & _
                "RefColumn.Reference <> 'Y' AND " & _
                "RefColumn.QBField = 'N' " & _
                "ORDER BY " & strOrderBy
        ' The parent query also fixes the column layout of arr_Query, including the zero
        ' placeholder columns, so that rows appended later with AddNew have ParentGrid and Parent
        ' fields to fill. If this query fails, nothing else runs.
        If objRefCommonDB.OpenArraySet(strSQL, arr_Query) Then

            'Get direct child grids
            If v_intLevelToShow >= 2 Or v_intLevelToShow = 0 Then
                strSQL = "SELECT Child_Tab_LinkID FROM RefGrids " & _
                        "WHERE Tab_LinkID = " & v_lngTableNumber & _
                        " GROUP BY Child_Tab_LinkID"
                If objRefCommonDB.OpenArraySet(strSQL, arr_ChildGrids) Then
                    With arr_ChildGrids
                        If Not .IsEmptySet Then
                            .MoveFirst()
                            Do While Not .EOF

                                'get fields from direct child
                                strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " & _
                                        "RefParent.User_Reference As Category, " & _
                                        "RefColumn.SLabel As FieldDesc, " & _
                                        "RefColumn.Description, " & _
                                        "RefColumn.CCombo, " & _
                                        "RefColumn.CType as FieldType, " & _
                                        "0 As Parent_Tab_LinkID, " & _
                                        "0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, RefColumn.CheckType " & _
                                        "FROM RefParent, RefColumn " & _
                                        "WHERE RefParent.Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & " AND " & _
                                        "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " & _
                                        "Not RefColumn.CType In ('U','T','F') AND " & _
                                        "RefColumn.Reference <> 'Y' AND " & _
                                        "RefColumn.QBField = 'N' " & _
                                        "ORDER BY " & strOrderBy
                                ' Each child field is copied into arr_Query as a new G row; the
                                ' ParentGrid columns are zeroed because a direct grid hangs off
                                ' the starting table itself.
                                If objRefCommonDB.OpenArraySet(strSQL, arr_GridFields) Then
                                    If Not arr_GridFields.IsEmptySet Then
                                        arr_GridFields.MoveFirst()
                                        Do While Not arr_GridFields.EOF
                                            arr_Query.AddNew()
                                            arr_Query.DefField("ParentGrid_Tab_LinkID").Value = 0
                                            arr_Query.DefField("ParentGrid_Col_ID").Value = 0
                                            arr_Query.DefField("Tab_LinkID").Value = arr_GridFields.DefField("Tab_LinkID").Value
                                            arr_Query.DefField("Col_ID").Value = arr_GridFields.DefField("Col_ID").Value
                                            arr_Query.DefField("Category").Value = arr_GridFields.DefField("Category").Value
                                            arr_Query.DefField("FieldDesc").Value = arr_GridFields.DefField("FieldDesc").Value
                                            arr_Query.DefField("Description").Value = arr_GridFields.DefField("Description").Value
                                            ' At exactly level 2 the combo flag of grid fields is
                                            ' forced to N, so the expansion pass below leaves them
                                            ' alone; at 0 or above 2 the flag is kept.
                                            arr_Query.DefField("CCombo").Value = IIf(v_intLevelToShow = 0 Or v_intLevelToShow > 2, arr_GridFields.DefField("CCombo").Value, "N")
                                            arr_Query.DefField("FieldType").Value = arr_GridFields.DefField("FieldType").Value
                                            ' Anything that CC does not turn into Y is stored as
                                            ' N, so CheckType in the result only ever holds Y or
                                            ' N.
                                            arr_Query.DefField("CheckType").Value = IIf(CC(arr_GridFields.DefField("CheckType").Value) = "Y", "Y", "N")
                                            arr_Query.DefField("ScreenType").Value = "G"
                                            arr_GridFields.MoveNext()
                                        Loop
                                    End If
                                End If

                                ' Grandchild grids are read at level 3 or more, or at 0. Inside
                                ' the inner With block the dot refers to arr_ChildGrids1, while
                                ' the cursor of arr_ChildGrids stays on the current direct child.
                                If v_intLevelToShow >= 3 Or v_intLevelToShow = 0 Then
                                    'get indirect child Grids
                                    strSQL = "SELECT Child_Tab_LinkID FROM RefGrids " & _
                                                               "WHERE Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & _
                                                               " GROUP BY Child_Tab_LinkID"
                                    If objRefCommonDB.OpenArraySet(strSQL, arr_ChildGrids1) Then
                                        With arr_ChildGrids1
                                            If Not .IsEmptySet Then
                                                .MoveFirst()
                                                Do While Not .EOF

                                                    'get fields from indirect child
                                                    strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " & _
                                                            "RefParent.User_Reference As Category, " & _
                                                            "RefColumn.SLabel As FieldDesc, " & _
                                                            "RefColumn.Description, " & _
                                                            "RefColumn.CCombo, " & _
                                                            "RefColumn.CType as FieldType, " & _
                                                            "0 As Parent_Tab_LinkID, " & _
                                                            "0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, RefColumn.CheckType " & _
                                                            "FROM RefParent, RefColumn " & _
                                                            "WHERE RefParent.Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & " AND " & _
                                                            "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " & _
                                                            "Not RefColumn.CType In ('U','T','F') AND " & _
                                                            "RefColumn.Reference <> 'Y' AND " & _
                                                            "RefColumn.QBField = 'N' " & _
                                                            "ORDER BY " & strOrderBy
                                                    If objRefCommonDB.OpenArraySet(strSQL, arr_GridFields1) Then
                                                        If Not arr_GridFields1.IsEmptySet Then
                                                            arr_GridFields1.MoveFirst()
                                                            Do While Not arr_GridFields1.EOF
                                                                arr_Query.AddNew()
                                                                ' A grandchild row records the direct child grid it
                                                                ' was reached through, read from the outer cursor.
                                                                ' Unlike direct grid rows, its CCombo flag is copied
                                                                ' unchanged.
                                                                arr_Query.DefField("ParentGrid_Tab_LinkID").Value = arr_ChildGrids.DefField("Child_Tab_LinkID").Value
                                                                arr_Query.DefField("ParentGrid_Col_ID").Value = 0
                                                                arr_Query.DefField("Tab_LinkID").Value = arr_GridFields1.DefField("Tab_LinkID").Value
                                                                arr_Query.DefField("Col_ID").Value = arr_GridFields1.DefField("Col_ID").Value
                                                                arr_Query.DefField("Category").Value = arr_GridFields1.DefField("Category").Value
                                                                arr_Query.DefField("FieldDesc").Value = arr_GridFields1.DefField("FieldDesc").Value
                                                                arr_Query.DefField("Description").Value = arr_GridFields1.DefField("Description").Value
                                                                arr_Query.DefField("CCombo").Value = arr_GridFields1.DefField("CCombo").Value
                                                                arr_Query.DefField("FieldType").Value = arr_GridFields1.DefField("FieldType").Value
                                                                arr_Query.DefField("CheckType").Value = IIf(CC(arr_GridFields1.DefField("CheckType").Value) = "Y", "Y", "N")
                                                                arr_Query.DefField("ScreenType").Value = "G"
                                                                arr_GridFields1.MoveNext()
                                                            Loop
                                                        End If
                                                    End If
                                                    ' Advances the inner grandchild cursor; the direct
                                                    ' child cursor is advanced once the inner With block
                                                    ' ends.
                                                    .MoveNext()
                                                Loop
                                            End If
                                        End With
                                    End If
                                End If
                                ' Back in the outer With block, this moves arr_ChildGrids to the
                                ' next direct child.
                                .MoveNext()
                            Loop
                        End If
                    End With
                End If
            End If
            ' Second pass: labels, optional HTML and combo expansion run only when at least one
            ' field was found; an empty set is returned as it is.
            If Not arr_Query.IsEmptySet Then
                arr_Query.MoveFirst()
                strCategory = CC(arr_Query.DefField("Category").Value)
                strKey = ConvertKey(arr_Query.AbsolutePosition + 1000)

                ' The first category header is written before the loop, so each row in the loop
                ' only has to compare its Category with strCategory to detect a change.
                If v_blnWriteGrid Then
                    r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                    r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                    r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><b><u>" & strCategory & "</u></b></FONT></TD>")
                    r_objPL.PrintLine("</tr>")
                End If

                arr_Query.MoveFirst()
                intCount = arr_Query.ArrayCount
                ' intCount is read once, and a For bound is not evaluated again, so C rows
                ' appended during the loop are never visited by it: they are neither relabelled
                ' here nor expanded in turn. The loop runs from position 0 up to and including
                ' ArrayCount, and each pass sets the cursor by position rather than stepping with
                ' MoveNext.
                For intLoop = 0 To intCount

                    arr_Query.AbsolutePosition = intLoop

                    ' Builds the display label. A non-blank label is followed by the description
                    ' in brackets: SLabel Cust with Description Customer name gives Cust (Customer
                    ' name). A blank label leaves just the description. Combo rows are formatted
                    ' the same way when appended, because this loop never reaches them.
                    If Len(Trim(arr_Query.DefField("FieldDesc").Value)) > 0 Then
                        arr_Query.DefField("FieldDesc").Value = arr_Query.DefField("FieldDesc").Value & " (" & arr_Query.DefField("Description").Value & ")"
                    Else
                        arr_Query.DefField("FieldDesc").Value = arr_Query.DefField("Description").Value
                    End If

                    If v_blnWriteGrid Then
                        ' Each field query covers one table, so its rows share one Category. A
                        ' change therefore starts the next table's block: a blank spacer row, then
                        ' an underlined header for the new category.
                        If strCategory <> CC(arr_Query.DefField("Category").Value) Then
                            r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT>&nbsp;</TD>")
                            r_objPL.PrintLine("</tr>")
                            strCategory = CC(arr_Query.DefField("Category").Value)
                            r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><b><u>" & strCategory & "</u></b></FONT></TD>")
                            r_objPL.PrintLine("</tr>")
                        End If

                        r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                        ' Only a non-combo row gets a checkbox, named SW followed by its position
                        ' in arr_Query, so the name identifies the row by position. A combo row
                        ' shows its label without a checkbox in both branches below; the fields it
                        ' leads to get their own checkboxes in the expansion further down.
                        If arr_Query.DefField("CCombo").Value <> "Y" Then
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50""><FONT SIZE=1 FACE=""Arial"" COLOR=#000000><input type=""checkbox"" name=""SW" & CStr(arr_Query.AbsolutePosition) & """ value=""Y""></FONT></TD>")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000>&nbsp;&nbsp;&nbsp;&nbsp;" & CC(arr_Query.DefField("FieldDesc").Value) & "</FONT></TD>")
                        Else
                            strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo " & _
                                    "WHERE Tab_LinkID = " & lngTabLinkID1 & " AND " & _
                                    "Col_ID = " & lngColID1
                            objRefCommonDB.OpenArraySet(strSQL, arr_UDF)
                            If arr_UDF.DefField("CountOfCombo").Value = 0 Then
                                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000>&nbsp;&nbsp;&nbsp;&nbsp;" & CC(arr_Query.DefField("FieldDesc").Value) & "</FONT></TD>")
                            Else
                                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000>&nbsp;&nbsp;&nbsp;&nbsp;" & CC(arr_Query.DefField("FieldDesc").Value) & "</FONT></TD>")
                            End If
                        End If
                        r_objPL.PrintLine("</tr>")
                    End If

                    ' Combo expansion: the column's identity is saved in locals before any rows
                    ' are appended, and these values are then stamped onto every row the expansion
                    ' adds.
                    If arr_Query.DefField("CCombo").Value = "Y" Then
                        lngParentGrid_Tab_LinkID = arr_Query.DefField("ParentGrid_Tab_LinkID").Value
                        lngParentGrid_Col_ID = arr_Query.DefField("ParentGrid_Col_ID").Value
                        lngTabLinkID1 = arr_Query.DefField("Tab_LinkID").Value
                        lngColID1 = arr_Query.DefField("Col_ID").Value

                        strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo " & _
                                "WHERE Tab_LinkID = " & lngTabLinkID1 & " AND " & _
                                "Col_ID = " & lngColID1
                        objRefCommonDB.OpenArraySet(strSQL, arr_UDF)
                        ' Only a combo with no RefUDFCombo entries is expanded through RefCombo; a
                        ' combo that has entries there adds no rows.
                        If arr_UDF.DefField("CountOfCombo").Value = 0 Then
                            ' Only visible fields are taken here, with QBField not Y and a null
                            ' QBField counted as allowed. GROUP BY removes duplicates when several
                            ' RefCombo rows join to the same column, and it includes every ORDER
                            ' BY column so strOrderBy can be reused.
                            strSQL = "SELECT RefColumn.Tab_LinkID, RefColumn.Col_ID, " & _
                                    "RefParent.User_Reference As Category, " & _
                                    "RefColumn.SLabel As FieldDesc, " & _
                                    "RefColumn.Description, " & _
                                    "RefColumn.CType as FieldType, " & _
                                    "RefColumn.CheckType " & _
                                    "FROM RefCombo, RefParent, RefColumn " & _
                                    "WHERE RefCombo.Tab_LinkID = " & lngTabLinkID1 & " AND " & _
                                    "RefCombo.Col_ID = " & lngColID1 & " AND " & _
                                    "RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND " & _
                                    "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " & _
                                    "Not RefColumn.CType In ('U','T','F') AND " & _
                                    "RefColumn.Reference <> 'Y' AND " & _
                                    "RefColumn.Visible = 'Y' AND " & _
                                    "(RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) " & _
                                    "GROUP BY RefColumn.Tab_LinkID, " & _
                                    "RefColumn.Col_ID, RefParent.User_Reference, " & _
                                    "RefColumn.Tab, RefColumn.SLabel, " & _
                                    "RefColumn.Description, RefColumn.CType, RefColumn.CheckType, " & _
                                    "RefColumn.TabIndex " & _
                                    "ORDER BY " & strOrderBy
                            If objRefCommonDB.OpenArraySet(strSQL, arr_GridFields) Then
                                If Not arr_GridFields.IsEmptySet Then
                                    arr_GridFields.MoveFirst()
                                    Do While Not arr_GridFields.EOF
                                        ' Stops at the first looked-up field that belongs to the
                                        ' starting table, which happens when the combo points back
                                        ' at it; any rows after it in sort order are dropped too.
                                        If arr_GridFields.DefField("Tab_LinkID").Value = v_lngTableNumber Then Exit Do
                                        arr_Query.AddNew()
                                        arr_Query.DefField("Tab_LinkID").Value = arr_GridFields.DefField("Tab_LinkID").Value
                                        arr_Query.DefField("Col_ID").Value = arr_GridFields.DefField("Col_ID").Value
                                        arr_Query.DefField("Category").Value = arr_GridFields.DefField("Category").Value
                                        If Len(Trim(arr_GridFields.DefField("FieldDesc").Value)) > 0 Then
                                            arr_Query.DefField("FieldDesc").Value = arr_GridFields.DefField("FieldDesc").Value & " (" & arr_GridFields.DefField("Description").Value & ")"
                                        Else
                                            arr_Query.DefField("FieldDesc").Value = arr_GridFields.DefField("Description").Value
                                        End If
                                        arr_Query.DefField("FieldType").Value = arr_GridFields.DefField("FieldType").Value
                                        ' C rows inherit the grid path of the combo row and record
                                        ' the combo column as their parent, so each added field
                                        ' stays traceable to the column that led to it.
                                        arr_Query.DefField("ParentGrid_Tab_LinkID").Value = lngParentGrid_Tab_LinkID
                                        arr_Query.DefField("ParentGrid_Col_ID").Value = lngParentGrid_Col_ID
                                        arr_Query.DefField("Parent_Tab_LinkID").Value = lngTabLinkID1
                                        arr_Query.DefField("Parent_Col_ID").Value = lngColID1
                                        arr_Query.DefField("CheckType").Value = IIf(CC(arr_GridFields.DefField("CheckType").Value) = "Y", "Y", "N")
                                        arr_Query.DefField("ScreenType").Value = "C"
                                        If v_blnWriteGrid Then
                                            r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                                            ' Written straight after the combo row's own HTML, in
                                            ' a smaller font with eight spaces of indent to show
                                            ' it sits under the combo. The checkbox name uses the
                                            ' position reported after AddNew.
                                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50""><FONT SIZE=1 FACE=""Arial"" COLOR=#000000><input type=""checkbox"" name=""SW" & CStr(arr_Query.AbsolutePosition) & """ value=""Y""></FONT></TD>")
                                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=1 FACE=""Arial"" COLOR=#000000>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & CC(arr_Query.DefField("FieldDesc").Value) & "</FONT></TD>")
                                            r_objPL.PrintLine("</tr>")
                                        End If
                                        arr_GridFields.MoveNext()
                                    Loop
                                End If
                            End If
                        End If
                    End If

                Next
            End If
            ' Assigned only inside the success branch, so a failed first query leaves the function
            ' result at Nothing.
            BuildQBFields = arr_Query
        End If

    End Function

    ''' <summary>
    ''' Example: 28 Mod 26 is 2 and Int(28 / 26) is 1, giving B twice, BB; 1030 gives remainder 16
    ''' and quotient 39, so P repeated 40 times. A multiple of 26 gives remainder 0 and character
    ''' code 64, which is @.
    ''' </summary>
    Public Function ConvertKey(ByVal lngKey As Long) As String
        'converts key to ASCII letters
        Dim intAsc As Integer
        Dim I As Integer
        Dim intMod As Integer
        Dim intLoop As Integer
        Dim strString As String
        Dim strChar As String

        'divide key by 26 to obtain number of remainder and number of times 26 divides into key
        intMod = lngKey Mod 26
        intLoop = Int(lngKey / 26) 'number of times 26 divides into key

        ' The letter comes from the remainder alone, so the result is that one letter repeated
        ' quotient plus one times.
        strString = Chr(64 + intMod)
        strChar = strString

        'for each time 26 divides into key add another letter the same as the first initial letter
        For I = 1 To intLoop
            strChar = strChar & strString
        Next I
        ConvertKey = strChar
    End Function

    ''' <summary>
    ''' Inverse of ConvertKey: the first letter's code minus 64 gives the remainder, and each extra
    ''' letter adds 26, so BB gives 2 + 1 * 26 = 28. Only the first character's value and the
    ''' string's length are read. strKey must not be empty, since Asc of an empty string raises an
    ''' error.
    ''' </summary>
    Public Function UnConvertKey(ByVal strKey As String) As Long
        Dim lngAsc As Integer
        Dim intLen As Integer

        'Reverse engineer array/collectionkey from string of  letters to array/collectionnumber
        intLen = Len(strKey) - 1 'number of letters as 26 would be AA so need to know how many occurences of A
        lngAsc = Asc(Left(strKey, 1)) - 64 'remainder of key divided by 26
        UnConvertKey = lngAsc + (intLen * 26)
    End Function

    ''' <summary>
    ''' Extends the caller's join text with the links between a table and one child grid. strFrom
    ''' and strRelWhere are passed by reference and change only through Add2Joins; when no link is
    ''' found, or the two sides differ in count, both are left as they were.
    ''' </summary>
    Private Sub GetGridRelation(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngChildTableNumber As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False)
        Dim strSQL As String
        Dim arr_Parent As New Arrayset
        Dim arr_Child As New Arrayset
        Dim strParentTable As String
        Dim strParentCName As String
        Dim strChildCName As String
        Dim strChildTable As String

        ' Parent side of each link: the table name and column name of RefGridsLink.Col_ID in the
        ' parent table, across every grid joining these two tables.
        strSQL = "SELECT RefParent.TableName, RefColumn.CName " & _
                "FROM RefGrids, RefGridsLink, RefColumn, RefParent " & _
                "WHERE RefGrids.Tab_LinkID = " & v_lngTableNumber & " AND " & _
                "RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " AND " & _
                "RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID AND " & _
                "RefGridsLink.Grid_ID = RefGrids.Grid_ID AND " & _
                "RefColumn.Tab_LinkID = RefGrids.Tab_LinkID AND " & _
                "RefColumn.Col_ID = RefGridsLink.Col_ID AND " & _
                "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                "GROUP BY RefParent.TableName, RefColumn.CName"
        objRefCommonDB.OpenArraySet(strSQL, arr_Parent)

        ' Child side: the same join, but the column comes from RefGridsLink.Child_Col_ID in the
        ' child table.
        strSQL = "SELECT RefParent.TableName, RefColumn.CName " & _
                "FROM RefGrids, RefGridsLink, RefColumn, RefParent " & _
                "WHERE RefGrids.Tab_LinkID = " & v_lngTableNumber & " AND " & _
                "RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " AND " & _
                "RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID AND " & _
                "RefGridsLink.Grid_ID = RefGrids.Grid_ID AND " & _
                "RefColumn.Tab_LinkID = RefGrids.Child_Tab_LinkID AND " & _
                "RefColumn.Col_ID = RefGridsLink.Child_Col_ID AND " & _
                "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                "GROUP BY RefParent.TableName, RefColumn.CName"
        objRefCommonDB.OpenArraySet(strSQL, arr_Child)

        ' The two sets are walked in step, pairing the nth parent column with the nth child
        ' column. The equal-count check keeps the loop from reading past the end of the shorter
        ' set. Walking starts from wherever OpenArraySet left each cursor.
        If arr_Parent.ArrayCount >= 0 And arr_Parent.ArrayCount = arr_Child.ArrayCount Then
            Do While Not arr_Parent.EOF
                ' Each table and column name is passed through WF with the database type and the
                ' Crystal Reports flag, so the names are written in the form WF gives for that
                ' target.
                strParentTable = WF(arr_Parent.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strParentCName = WF(arr_Parent.DefField("CName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strChildTable = WF(arr_Child.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strChildCName = WF(arr_Child.DefField("CName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                ' One call per column pair; Add2Joins also receives the database type and updates
                ' strFrom and strRelWhere in place.
                Add2Joins(strParentTable, strParentCName, strChildTable, strChildCName, strFrom, strRelWhere, v_intDBType)
                arr_Parent.MoveNext()
                arr_Child.MoveNext()
            Loop
        End If
    End Sub

End Module
