' Builds the list of fields a user can pick in a query builder for one table, and can write that
' list as HTML table rows with checkboxes. BuildQBFields reads column metadata for the table from
' RefParent and RefColumn, then for its child grid tables and their own child grids listed in
' RefGrids, and appends every field to one Arrayset. A second pass over that set composes display
' labels and expands combo columns into the fields of the tables RefCombo links them to. All
' queries go through the passed CommonDBLayer object, and HTML goes to the clsPL passed by
' reference. ConvertKey turns a number into a run of one repeated letter, and UnConvertKey reads
' such a string back into a number.
Imports CommonDBLayer
Imports WebPlanner

Partial Module CommonQuery


    ''' <summary>
    ''' Returns Nothing if the first metadata query fails to open; otherwise returns the Arrayset of
    ''' all collected rows. v_intLevelToShow 0 shows every level, and 1 or below shows only the
    ''' table's own fields. 2 adds child grid fields but marks them as non-combo, and 3 or more also
    ''' adds grandchild grid fields. ScreenType records where each row came from: P for the table
    ''' itself, G for grid tables and C for fields reached through a combo.
    ''' </summary>
    Public Function BuildQBFields(ByRef objRefCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_lngTableNumber As Long, Optional ByVal v_blnWriteGrid As Boolean = False, Optional ByVal v_blnSearchOnly As Boolean = False, Optional ByVal v_intLevelToShow As Integer = 0, Optional ByVal v_blnSortAlpha As Boolean = True, Optional ByRef r_objPL As clsPL = Nothing) As Arrayset

        Dim l_arsData As New Arrayset
        Dim l_arsGrids As New Arrayset
        Dim l_arsGridTemp As New Arrayset
        Dim l_arsCombos As New Arrayset
        Dim l_arsTempFields As New Arrayset
        Dim l_arsTempGridFields As New Arrayset
        Dim l_lngFieldCount As Integer
        Dim l_lngParentTableNumber As Long
        Dim l_lngParentGridNumber As Long
        Dim l_lngTableNumber As Long
        Dim l_lngFieldNumber As Long
        Dim l_strSQL As String
        Dim l_strOrderBy As String
        Dim l_strCategory As String
        Dim l_strTabLabel As String
        Dim l_intLoopIndex As Integer

        ' The same ORDER BY is reused by every field query below, so each block of rows is sorted
        ' the same way. Rows sort by tab, then either alphabetically by label followed by
        ' description, or by the column's tab index.
        If v_blnSortAlpha = True Then
            l_strOrderBy = "RefColumn.Tab, RTrim(RefColumn.SLabel) + RefColumn.Description"
        Else
            l_strOrderBy = "RefColumn.Tab, RefColumn.TabIndex"
        End If

        ' The table's own fields, leaving out column types U, T and F, reference columns and
        ' columns whose QBField is not N. The zero-valued columns give every row, including rows
        ' appended later, the parent link fields that the combo expansion fills in.
        l_strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description," _
                   & " RefColumn.CCombo, RefColumn.CType as FieldType, 'P' As ScreenType," _
                   & " 0 As Parent_Tab_LinkID, 0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, " _
                   & "RefColumn.CheckType FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID" _
                   & " AND Not RefColumn.CType In ('U','T','F') AND RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N'" _
                   & " ORDER BY " & l_strOrderBy

        ' Leaving here before BuildQBFields is assigned is what makes the caller receive Nothing.
        If Not objRefCommonDB.OpenArraySet(l_strSQL, l_arsData) Then
            Exit Function
        End If

        If v_intLevelToShow >= 2 Or v_intLevelToShow = 0 Then

            ' GROUP BY returns a child table listed several times for this table only once, so its
            ' fields are appended once.
            l_strSQL = "SELECT Child_Tab_LinkID FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " GROUP BY Child_Tab_LinkID"
            If objRefCommonDB.OpenArraySet(l_strSQL, l_arsGrids) Then
                With l_arsGrids
                    If Not .IsEmptySet Then
                        .MoveFirst()
                        Do While Not .EOF
                            ' Same filter as the base query, but for the child grid table and
                            ' without a ScreenType column; ScreenType is set on each copied row
                            ' instead.
                            l_strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " _
                                       & "RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description," _
                                       & " RefColumn.CCombo, RefColumn.CType as FieldType, 0 As Parent_Tab_LinkID, " _
                                       & "0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, RefColumn.CheckType FROM RefParent, RefColumn " _
                                       & "WHERE RefParent.Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & " AND " _
                                       & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
                                       & "Not RefColumn.CType In ('U','T','F') AND " _
                                       & "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' " _
                                       & "ORDER BY " & l_strOrderBy
                            If objRefCommonDB.OpenArraySet(l_strSQL, l_arsTempGridFields) Then
                                With l_arsTempGridFields
                                    If Not .IsEmptySet Then
                                        .MoveFirst()
                                        Do While Not .EOF
                                            ' Rows copied from a first-level grid table keep zero
                                            ' ParentGrid fields.
                                            l_arsData.AddNew()
                                            l_arsData.DefField("ParentGrid_Tab_LinkID").Value() = 0
                                            l_arsData.DefField("ParentGrid_Col_ID").Value() = 0
                                            l_arsData.DefField("Tab_LinkID").Value() = l_arsTempGridFields.DefField("Tab_LinkID").Value
                                            l_arsData.DefField("Col_ID").Value() = l_arsTempGridFields.DefField("Col_ID").Value
                                            l_arsData.DefField("Category").Value() = l_arsTempGridFields.DefField("Category").Value
                                            l_arsData.DefField("FieldDesc").Value() = l_arsTempGridFields.DefField("FieldDesc").Value
                                            l_arsData.DefField("Description").Value() = l_arsTempGridFields.DefField("Description").Value
                                            ' At level 2 the grid fields are forced to non-combo,
                                            ' so the expansion pass below never expands them.
                                            ' Levels 0 and above 2 keep the column's own flag.
                                            l_arsData.DefField("CCombo").Value() = IIf((v_intLevelToShow = 0 Or v_intLevelToShow > 2), l_arsTempGridFields.DefField("CCombo").Value, "N")
                                            l_arsData.DefField("FieldType").Value() = l_arsTempGridFields.DefField("FieldType").Value
                                            ' Any CheckType other than Y after CC is stored as N,
                                            ' so the column holds only Y or N.
                                            l_arsData.DefField("CheckType").Value() = IIf((CC(l_arsTempGridFields.DefField("CheckType").Value) = "Y"), "Y", "N")
                                            l_arsData.DefField("ScreenType").Value() = "G"

                                            .MoveNext()
                                        Loop
                                    End If
                                End With
                            End If
                            If v_intLevelToShow >= 3 Or v_intLevelToShow = 0 Then
                                ' Grandchild grids are the tables that RefGrids lists under the
                                ' current child grid table, again one row per distinct child.
                                l_strSQL = "SELECT Child_Tab_LinkID FROM RefGrids WHERE Tab_LinkID = " & l_arsGrids.DefField("Child_Tab_LinkID").Value & " GROUP BY Child_Tab_LinkID"
                                If objRefCommonDB.OpenArraySet(l_strSQL, l_arsGridTemp) Then
                                    With l_arsGridTemp
                                        If Not .IsEmptySet Then
                                            .MoveFirst()
                                            Do While Not .EOF
                                                l_strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " _
                                                           & "RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description," _
                                                           & " RefColumn.CCombo, RefColumn.CType as FieldType, 0 As Parent_Tab_LinkID, " _
                                                           & "0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, RefColumn.CheckType FROM RefParent, RefColumn " _
                                                           & "WHERE RefParent.Tab_LinkID = " & l_arsGridTemp.DefField("Child_Tab_LinkID").Value & " AND " _
                                                           & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
                                                           & "Not RefColumn.CType In ('U','T','F') AND " _
                                                           & "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' " _
                                                           & "ORDER BY " & l_strOrderBy
                                                If objRefCommonDB.OpenArraySet(l_strSQL, l_arsTempFields) Then
                                                    With l_arsTempFields
                                                        If Not .IsEmptySet Then
                                                            .MoveFirst()
                                                            Do While Not .EOF
                                                                l_arsData.AddNew()
                                                                l_arsData.DefField("ParentGrid_Tab_LinkID").Value() = l_arsTempGridFields.DefField("Tab_LinkID").Value
                                                                l_arsData.DefField("ParentGrid_Col_ID").Value() = l_arsTempGridFields.DefField("Col_ID").Value
                                                                l_arsData.DefField("Tab_LinkID").Value() = l_arsTempFields.DefField("Tab_LinkID").Value
                                                                l_arsData.DefField("Col_ID").Value() = l_arsTempFields.DefField("Col_ID").Value
                                                                l_arsData.DefField("Category").Value() = l_arsTempFields.DefField("Category").Value
                                                                l_arsData.DefField("FieldDesc").Value() = l_arsTempFields.DefField("FieldDesc").Value
                                                                l_arsData.DefField("Description").Value() = l_arsTempFields.DefField("Description").Value
                                                                l_arsData.DefField("CCombo").Value() = l_arsTempFields.DefField("CCombo").Value
                                                                l_arsData.DefField("FieldType").Value() = l_arsTempFields.DefField("FieldType").Value
                                                                l_arsData.DefField("CheckType").Value() = IIf((CC(l_arsTempFields.DefField("CheckType").Value) = "Y"), "Y", "N")
                                                                l_arsData.DefField("ScreenType").Value() = "G"

                                                                .MoveNext()
                                                            Loop
                                                        End If
                                                    End With
                                                End If

                                                ' This advances l_arsGridTemp, the target of the
                                                ' enclosing With, not the inner field set.
                                                .MoveNext()
                                            Loop
                                        End If
                                    End With
                                End If
                            End If
                            ' The outer grid set is named explicitly because nested With blocks
                            ' sit between here and its own With.
                            l_arsGrids.MoveNext()
                        Loop
                    End If
                End With
            End If
        End If
        ' Second pass over the collected rows. It composes display text, writes HTML when asked,
        ' and appends combo expansion rows.
        If Not l_arsData.IsEmptySet Then
            l_arsData.MoveFirst()
            ' need this when writing a grid
            l_strCategory = CC(l_arsData.DefField("Category").Value)
            l_strTabLabel = ConvertKey(l_arsData.AbsolutePosition + 1000)
            ' r_objPL defaults to Nothing, so a caller asking for grid output must pass it.
            If v_blnWriteGrid Then
                r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><b><u>" & l_strCategory & "</u></b></FONT></TD>")
                r_objPL.PrintLine("</tr>")
            End If

            l_arsData.MoveFirst()
            ' The For loop reads its upper bound once, so rows appended by the combo expansion
            ' during the loop are never visited. That is why those rows build their own FieldDesc
            ' when they are added.
            l_lngFieldCount = l_arsData.ArrayCount
            For l_intLoopIndex = 0 To l_lngFieldCount
                ' Setting the position on every pass is needed because AddNew in the expansion
                ' below leaves l_arsData on the new row.
                l_arsData.AbsolutePosition = l_intLoopIndex

                ' A row with label "Cust" and description "Customer name" becomes "Cust (Customer
                ' name)". A blank label leaves just the description.
                If Len(Trim(l_arsData.DefField("FieldDesc").Value)) > 0 Then
                    l_arsData.DefField("FieldDesc").Value() = l_arsData.DefField("FieldDesc").Value & " (" & l_arsData.DefField("Description").Value & ")"
                Else
                    l_arsData.DefField("FieldDesc").Value() = l_arsData.DefField("Description").Value
                End If

                If v_blnWriteGrid Then
                    ' Displays category
                    If l_strCategory <> CC(l_arsData.DefField("Category").Value) Then
                        ' When the category changes, a blank spacer row is written, then an
                        ' underlined heading row for the new category.
                        r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                        r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                        r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT>&nbsp;</TD>")
                        r_objPL.PrintLine("</tr>")

                        l_strCategory = CC(l_arsData.DefField("Category").Value)
                        r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                        r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                        r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><b><u>" & l_strCategory & "</u></b></FONT></TD>")
                        r_objPL.PrintLine("</tr>")
                    End If

                    r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                    If l_arsData.DefField("CCombo").Value <> "Y" Then
                        ' The checkbox name is SW plus the row's position in l_arsData, so a
                        ' posted field such as SW5 points back at row 5 of the returned set.
                        r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50""><FONT SIZE=1 FACE=""Arial"" COLOR=#000000><input type=""checkbox"" name=""SW" & CStr(l_arsData.AbsolutePosition) & """ value=""Y""></FONT></TD>")
                        r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000>" & "&nbsp;&nbsp;&nbsp;&nbsp;" & CC(l_arsData.DefField("FieldDesc").Value) & "</FONT></TD>")
                    Else
                        'Check if combo is just qbe or top child is using no exceptions
                        l_strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & l_lngTableNumber & " AND Col_ID = " & l_lngFieldNumber
                        ' Both outcomes below print a blank check cell and the indented label, so
                        ' combo rows appear without a checkbox. The fields they expand to get
                        ' their own checkboxes further down.
                        objRefCommonDB.OpenArraySet(l_strSQL, l_arsCombos)
                        If l_arsCombos.DefField("CountOfCombo").Value = 0 Then
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000>" & "&nbsp;&nbsp;&nbsp;&nbsp;" & CC(l_arsData.DefField("FieldDesc").Value) & "</FONT></TD>")
                        Else
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50"">&nbsp;</TD>")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=2 FACE=""Arial"" COLOR=#000000>" & "&nbsp;&nbsp;&nbsp;&nbsp;" & CC(l_arsData.DefField("FieldDesc").Value) & "</FONT></TD>")
                        End If

                    End If
                    r_objPL.PrintLine("</tr>")
                End If

                ' A combo column is followed by the fields of the tables RefCombo links it to, but
                ' only when the column has no RefUDFCombo entries.
                If l_arsData.DefField("CCombo").Value = "Y" Then
                    l_lngParentGridNumber = l_arsData.DefField("ParentGrid_Tab_LinkID").Value
                    ' l_lngParentTableNumber receives ParentGrid_Col_ID and is written back to
                    ' ParentGrid_Col_ID on each expanded row, so the grid link carries over
                    ' unchanged.
                    l_lngParentTableNumber = l_arsData.DefField("ParentGrid_Col_ID").Value
                    l_lngTableNumber = l_arsData.DefField("Tab_LinkID").Value
                    l_lngFieldNumber = l_arsData.DefField("Col_ID").Value

                    'Check if combo is just qbe or top child is using no exceptions
                    l_strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & l_lngTableNumber & " AND Col_ID = " & l_lngFieldNumber
                    objRefCommonDB.OpenArraySet(l_strSQL, l_arsCombos)
                    ' A count of zero means the column has no RefUDFCombo entry, and only then are
                    ' the linked tables' fields added.
                    If l_arsCombos.DefField("CountOfCombo").Value = 0 Then

                        ' Only visible columns are taken here, and QBField may be anything but Y,
                        ' null included. The GROUP BY lists Tab and TabIndex so that the shared
                        ' ORDER BY is allowed. It also merges a column reached through several
                        ' RefCombo rows into one row.
                        l_strSQL = "SELECT RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description," _
                                   & " RefColumn.CType as FieldType, RefColumn.CheckType FROM RefCombo, RefParent, RefColumn " _
                                   & "WHERE RefCombo.Tab_LinkID = " & l_lngTableNumber _
                                   & " AND RefCombo.Col_ID = " & l_lngFieldNumber _
                                   & " AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID" _
                                   & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID" _
                                   & " AND Not RefColumn.CType In ('U','T','F') AND RefColumn.Reference <> 'Y' AND RefColumn.Visible = 'Y' AND (RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) GROUP BY" _
                                   & " RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference, RefColumn.Tab, RefColumn.SLabel, RefColumn.Description, RefColumn.CType, RefColumn.CheckType, RefColumn.TabIndex ORDER BY " & l_strOrderBy

                        If objRefCommonDB.OpenArraySet(l_strSQL, l_arsTempGridFields) Then
                            With l_arsTempGridFields
                                If Not .IsEmptySet Then
                                    .MoveFirst()
                                    Do While Not .EOF
                                        ' don't duplicate fields already chosen
                                        If .DefField("Tab_LinkID").Value = v_lngTableNumber Then
                                            ' MoveNext has to come before Continue Do, or the loop
                                            ' would test the same row forever.
                                            .MoveNext()
                                            Continue Do
                                        End If

                                        l_arsData.AddNew()
                                        l_arsData.DefField("Tab_LinkID").Value() = .DefField("Tab_LinkID").Value
                                        l_arsData.DefField("Col_ID").Value() = .DefField("Col_ID").Value
                                        l_arsData.DefField("Category").Value() = .DefField("Category").Value

                                        ' FieldDesc is composed here in the same "label
                                        ' (description)" form as the pass above, because that pass
                                        ' will not reach this row.
                                        If Len(Trim(.DefField("FieldDesc").Value)) > 0 Then
                                            l_arsData.DefField("FieldDesc").Value() = .DefField("FieldDesc").Value & " (" & .DefField("Description").Value & ")"
                                        Else
                                            l_arsData.DefField("FieldDesc").Value() = .DefField("Description").Value
                                        End If
                                        l_arsData.DefField("FieldType").Value() = .DefField("FieldType").Value
                                        l_arsData.DefField("ParentGrid_Tab_LinkID").Value() = l_lngParentGridNumber
                                        l_arsData.DefField("ParentGrid_Col_ID").Value() = l_lngParentTableNumber
                                        ' Parent_Tab_LinkID and Parent_Col_ID name the combo
                                        ' column the field was reached through. For example, a
                                        ' combo on column 4 of table 12 gives 12 and 4.
                                        l_arsData.DefField("Parent_Tab_LinkID").Value() = l_lngTableNumber
                                        l_arsData.DefField("Parent_Col_ID").Value() = l_lngFieldNumber
                                        l_arsData.DefField("CheckType").Value() = IIf((CC(.DefField("CheckType").Value) = "Y"), "Y", "N")
                                        l_arsData.DefField("ScreenType").Value() = "C"


                                        If v_blnWriteGrid Then
                                            r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                                            ' The checkbox takes its name from the new row's
                                            ' position. The label uses deeper indent and a smaller
                                            ' font so it sits under the combo's label.
                                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=CENTER width=""50""><FONT SIZE=1 FACE=""Arial"" COLOR=#000000><input type=""checkbox"" name=""SW" & CStr(l_arsData.AbsolutePosition) & """ value=""Y""></FONT></TD>")
                                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#00FFFF ALIGN=LEFT><FONT SIZE=1 FACE=""Arial"" COLOR=#000000>" & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & CC(l_arsData.DefField("FieldDesc").Value) & "</FONT></TD>")
                                            r_objPL.PrintLine("</tr>")
                                        End If

                                        .MoveNext()
                                    Loop
                                End If
                            End With
                        End If
                    End If
                End If
            Next l_intLoopIndex
        End If

        ' The returned set includes the appended combo rows, and each row's FieldDesc is already
        ' in display form.
        BuildQBFields = l_arsData
    End Function

    ''' <summary>
    ''' The remainder mod 26 picks the letter (1 is A), and each whole 26 adds one more copy of it.
    ''' For 28, the remainder 2 gives B and Int(28/26) = 1 adds one copy, giving BB. A multiple of
    ''' 26 gives remainder 0 and so Chr(64).
    ''' </summary>
    Public Function ConvertKey(ByVal lngKey As Long) As String

        Dim strLetter As String
        Dim intLoopVar2 As Integer
        Dim intNumOfLoops As Integer

        intLoopVar2 = lngKey Mod 26
        ' The / operator divides as floating point, so Int rounds the quotient down before it is
        ' stored.
        intNumOfLoops = Int(lngKey / 26)

        strLetter = Chr(64 + intLoopVar2)

        ConvertKey = strLetter

        For intLoopVar2 = 1 To intNumOfLoops
            ConvertKey = ConvertKey & strLetter
        Next intLoopVar2
    End Function

    ''' <summary>
    ''' Works from the first character and the string's length: BB gives 2 + 1 * 26 = 28, which
    ''' matches ConvertKey(28). Only the first letter is read, and an empty string makes Asc raise
    ''' an error.
    ''' </summary>
    Public Function UnConvertKey(ByVal strKey As String) As Long

        Dim intMultPart As Integer
        Dim intLetterPart As Integer

        intMultPart = Len(strKey) - 1

        intLetterPart = Asc(Left(strKey, 1)) - 64

        UnConvertKey = intLetterPart + (intMultPart * 26)

    End Function

End Module
