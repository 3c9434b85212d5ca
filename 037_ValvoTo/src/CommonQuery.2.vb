' Builds the list of fields a query builder can offer for one table, using the column metadata in
' RefParent and RefColumn, and returns it as a Collection of clsQBField entries. The selected
' table's own fields come first. Then, depending on v_intLevelToShow, come the columns of tables
' linked through RefGrids, up to three grid levels deep, each carrying its grid and parent-grid
' link. A second pass over that list appends substitute fields for columns marked as combos, taken
' from the table that RefCombo names. Unless v_blnNoTree is set, that pass also fills treeFields
' with category and field nodes whose Tag points back into the collection.
Imports CommonDBLayer
Imports Legacy.Controls

Partial Public Module CommonQuery

    'LevelToShow, 0 = This Table Only, 1 = This table and all One To many children (not grid children)
    '             2 = This table and All One To One Children as well as All One To Many and Sub One To One Children
    'Level To Show may be 0-2 for Crystal Reports
    Public Function BuildQBFields(ByVal objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, Optional ByVal treeFields As TreeView = Nothing, Optional ByVal v_blnSearchOnly As Boolean = False, Optional ByVal v_intLevelToShow As LevelType = LevelType.All, Optional ByVal v_blnSortAlpha As Boolean = True, Optional ByVal v_blnNoTree As Boolean = False, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, Optional ByVal v_strCustomHiddenFlags As String = "") As Collection

        Dim objArraySet1 As Arrayset = Nothing
        Dim objArraySet2 As Arrayset = Nothing
        Dim objArraySetChildGridCombo As Arrayset = Nothing
        Dim strSQL As String
        Dim strCurrentCategory As String
        Dim intIndex As Integer
        Dim lngNumKids As Integer
        ' These four hold the current combo field's own keys and its grid link. They are captured
        ' before objQBField is reassigned to each substitute entry, so every substitute can still
        ' point back to the combo column it belongs to.
        Dim lngParentChildGridTab_LinkID As Long
        Dim lngParentChildGridCol_ID As Long
        Dim lngComboTab_LinkID As Long
        Dim lngComboCol_ID As Long
        Dim objRecordSet1 As Arrayset = Nothing
        Dim objRecordSet2 As Arrayset = Nothing
        Dim objRecordSet3 As Arrayset = Nothing
        Dim objRecordSet4 As Arrayset = Nothing
        Dim strTabOrder As String
        ' Set to the last column read from each second-level (grandchild) table, and copied into
        ' ParentGrid_Tab_LinkID2/ParentGrid_Col_ID2 of third-level fields. They are not reset
        ' between grandchild tables, so an empty grandchild query leaves the previous table's
        ' values in place.
        Dim lngParentGrid_Tab_LinkID As Long
        Dim lngParentGrid_Col_ID As Long
        ' Set to the last column read from the first-level grid child table, and used as the
        ' ParentGrid link of every second- and third-level field beneath it.
        Dim lngChildGrid_Tab_LinkID As Long
        Dim lngChildGrid_Col_ID As Long
        Dim NodeRoot As TreeNode = Nothing
        Dim NodeParent As TreeNode = Nothing
        Dim NodeParent2 As TreeNode
        ' Filled in order: main table, grid levels, then combo substitutes. The positions are
        ' 1-based, and the tree nodes store these positions in their Tag.
        Dim colFields As New Collection
        Dim objQBField As clsQBField

        ' Nothing is returned only when the main table query cannot be opened. In every other case
        ' the collection is returned, even when it is empty.
        BuildQBFields = Nothing

        ' Both orderings start with RefColumn.Tab, so fields stay grouped by tab. Within a tab
        ' they are sorted either by label text (SLabel trimmed and followed by Description) or by
        ' the stored TabIndex.
        If v_blnSortAlpha = True Then
            strTabOrder = "RefColumn.Tab, RTrim(RefColumn.SLabel) + RefColumn.Description"
        Else
            strTabOrder = "RefColumn.Tab, RefColumn.TabIndex"
        End If

        ' When v_blnNoTree is False, treeFields must be supplied, because its nodes are cleared
        ' here and added to later.
        If Not v_blnNoTree Then treeFields.Nodes.Clear()

        'DOES NOT RETURN FIELDS DEFINED AS TABS, USE SMARTREADER FOR THIS
        'Also CCombos need to be substituded from other tables First the next bit of code handles any parent<->child links
        'The next block of code handles any non parent<->child links (ie children of grids)

        'Changed to allow any table as selected table. Previous versin disallowed selection of a child table
        strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " & "RefParent.User_Reference As Category, " & "RefColumn.SLabel As FieldDesc, RefColumn.Description, " & "RefColumn.CCombo, RefColumn.CType as FieldType, " & "'P' As ScreenType, 0 As Parent_Tab_LinkID, " & "0 As Parent_Col_ID, " & "0 As ParentGrid_Tab_LinkID, " & "0 As ParentGrid_Col_ID, RefColumn.CheckType, " & "0 As Grid_ID, " & "0 As ParentGrid_Tab_LinkID2, " & "0 As ParentGrid_Col_ID2, " & "RefColumn.Encrypt, RefColumn.SuperEncrypt, RefColumn.CCNo " & "FROM RefParent INNER JOIN RefColumn ON " & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND " & "Not RefColumn.CType In ('U','T','F') AND " & "RefColumn.Reference <> 'Y' AND " & "(RefColumn.QBField = 'N' OR RefColumn.QBField Is Null) AND " & "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') "
        ' Memo-type columns (CType 'M') are dropped only from the selected table's own fields when
        ' formatting for Crystal Reports. The grid child queries below do not apply this filter.
        If v_blnCrystalReportsFormatted Then strSQL = strSQL & "AND RefColumn.CType <> 'M' "
        strSQL = strSQL & "ORDER BY " & strTabOrder

        ' On failure the function returns Nothing, after the tree has already been cleared.
        If Not objRefCommonDB.OpenArraySet(strSQL, objArraySet1) Then
            Exit Function
        End If

        ' Every column of the main query maps one to one onto a clsQBField. The link and grid ids
        ' come back as literal zeros and ScreenType as 'P', which together mark a field of the
        ' selected table itself.
        objArraySet1.MoveFirst()
        Do Until objArraySet1.EOF = True
            objQBField = New clsQBField
            objQBField.Tab_LinkID = CLng(objArraySet1.DefField("Tab_LinkID").Value)
            objQBField.Col_ID = CLng(objArraySet1.DefField("Col_ID").Value)
            objQBField.Category = CStr(objArraySet1.DefField("Category").Value)
            objQBField.FieldDesc = CStr(objArraySet1.DefField("FieldDesc").Value)
            objQBField.Description = CStr(objArraySet1.DefField("Description").Value)
            objQBField.CCombo = CStr(objArraySet1.DefField("CCombo").Value)
            objQBField.FieldType = CStr(objArraySet1.DefField("FieldType").Value)
            objQBField.ScreenType = CStr(objArraySet1.DefField("ScreenType").Value)
            objQBField.Parent_Tab_LinkID = CLng(objArraySet1.DefField("Parent_Tab_LinkID").Value)
            objQBField.Parent_Col_ID = CLng(objArraySet1.DefField("Parent_Col_ID").Value)
            objQBField.ParentGrid_Tab_LinkID = CLng(objArraySet1.DefField("ParentGrid_Tab_LinkID").Value)
            objQBField.ParentGrid_Col_ID = CLng(objArraySet1.DefField("ParentGrid_Col_ID").Value)
            objQBField.CheckType = CStr(objArraySet1.DefField("CheckType").Value)
            objQBField.Grid_ID = CLng(objArraySet1.DefField("Grid_ID").Value)
            objQBField.ParentGrid_Tab_LinkID2 = CLng(objArraySet1.DefField("ParentGrid_Tab_LinkID2").Value)
            objQBField.ParentGrid_Col_ID2 = CLng(objArraySet1.DefField("ParentGrid_Col_ID2").Value)
            objQBField.Encrypt = CStr(objArraySet1.DefField("Encrypt").Value)
            objQBField.SuperEncrypt = CStr(objArraySet1.DefField("SuperEncrypt").Value)
            objQBField.CCNo = CStr(objArraySet1.DefField("CCNo").Value)
            colFields.Add(objQBField)
            objArraySet1.MoveNext()
        Loop

        ' Grid children are read only for the level types tested here. LevelType.All is tested on
        ' its own as well as by the >= comparison, so it enables this block on its own account.
        If v_intLevelToShow >= LevelType.OneToOneChildren Or v_intLevelToShow = LevelType.All Then
            ' Lists the grids of the selected table. The GROUP BY collapses repeated RefGrids rows
            ' to one per Grid_ID/child table pair, so each child table is read once per grid. The
            ' custom hidden flags filter applies to this RefGrids query but not to the deeper
            ' ones.
            strSQL = "SELECT Grid_ID, Child_Tab_LinkID " & "FROM RefGrids " & "WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & "(RefGrids.Flags Is Null OR RefGrids.Flags = '' OR RefGrids.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & "GROUP BY Grid_ID, Child_Tab_LinkID"
            If objRefCommonDB.OpenArraySet(strSQL, objArraySet2) Then
                With objArraySet2
                    If Not .IsEmptySet Then
                        .MoveFirst()
                        Do Until .EOF = True

                            ' Reads the columns of the grid's child table. Unlike the main query,
                            ' a null QBField is not accepted here; the value must be exactly 'N'.
                            ' The link columns come back as literal zeros, and no ScreenType
                            ' column is selected, so it is set in code.
                            strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " & "RefParent.User_Reference As Category, " & "RefColumn.SLabel As FieldDesc, RefColumn.Description, " & "RefColumn.CCombo, RefColumn.CType as FieldType, " & "0 As Parent_Tab_LinkID, " & "0 As Parent_Col_ID, " & "0 As ParentGrid_Tab_LinkID, " & "0 As ParentGrid_Col_ID, RefColumn.CheckType, " & "0 As Grid_ID, " & "RefColumn.Encrypt, RefColumn.SuperEncrypt, RefColumn.CCNo " & "FROM RefParent INNER JOIN RefColumn ON " & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & "WHERE RefParent.Tab_LinkID = " & objArraySet2.DefField("Child_Tab_LinkID").Value & " AND " & "Not RefColumn.CType In ('U','T','F') AND " & "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & "ORDER BY " & strTabOrder

                            ' Reset before each child table, so that when its query fails or
                            ' returns no rows, the deeper levels for this grid get a zero
                            ' ParentGrid link instead of the previous child's.
                            lngChildGrid_Tab_LinkID = 0
                            lngChildGrid_Col_ID = 0
                            If objRefCommonDB.OpenArraySet(strSQL, objArraySetChildGridCombo) Then
                                If Not objArraySetChildGridCombo.IsEmptySet Then
                                    objArraySetChildGridCombo.MoveFirst()
                                    Do Until objArraySetChildGridCombo.EOF = True
                                        ' Overwritten on every row, so after the loop these hold
                                        ' the last column read. For example, if child table 20
                                        ' returns columns 5, 7 and 9, the deeper fields get
                                        ' ParentGrid 20/9.
                                        lngChildGrid_Tab_LinkID = CLng(objArraySetChildGridCombo.DefField("Tab_LinkID").Value)
                                        lngChildGrid_Col_ID = CLng(objArraySetChildGridCombo.DefField("Col_ID").Value)
                                        objQBField = New clsQBField
                                        objQBField.Tab_LinkID = CLng(objArraySetChildGridCombo.DefField("Tab_LinkID").Value)
                                        objQBField.Col_ID = CLng(objArraySetChildGridCombo.DefField("Col_ID").Value)
                                        objQBField.Category = CStr(objArraySetChildGridCombo.DefField("Category").Value)
                                        objQBField.FieldDesc = CStr(objArraySetChildGridCombo.DefField("FieldDesc").Value)
                                        objQBField.Description = CStr(objArraySetChildGridCombo.DefField("Description").Value)
                                        objQBField.CCombo = CStr(objArraySetChildGridCombo.DefField("CCombo").Value)
                                        objQBField.FieldType = CStr(objArraySetChildGridCombo.DefField("FieldType").Value)
                                        ' 'G' marks a grid field. Grid_ID comes from the current
                                        ' RefGrids row rather than the column query, and CheckType
                                        ' is normalised so that anything other than 'Y' becomes
                                        ' 'N'.
                                        objQBField.ScreenType = "G"
                                        objQBField.Parent_Tab_LinkID = 0
                                        objQBField.Parent_Col_ID = 0
                                        objQBField.ParentGrid_Tab_LinkID = CLng(objArraySetChildGridCombo.DefField("ParentGrid_Tab_LinkID").Value)
                                        objQBField.ParentGrid_Col_ID = CLng(objArraySetChildGridCombo.DefField("ParentGrid_Col_ID").Value)
                                        objQBField.CheckType = IIf(CC(objArraySetChildGridCombo.DefField("CheckType").Value) = "Y", "Y", "N")
                                        objQBField.Grid_ID = CLng(objArraySet2.DefField("Grid_ID").Value)
                                        objQBField.Encrypt = CStr(objArraySetChildGridCombo.DefField("Encrypt").Value)
                                        objQBField.SuperEncrypt = CStr(objArraySetChildGridCombo.DefField("SuperEncrypt").Value)
                                        objQBField.CCNo = CStr(objArraySetChildGridCombo.DefField("CCNo").Value)
                                        colFields.Add(objQBField)
                                        objArraySetChildGridCombo.MoveNext()
                                    Loop
                                End If
                            End If

                            ' The second and third grid levels are read only for the level types
                            ' tested here, with LevelType.All again enabling them on its own.
                            If v_intLevelToShow >= LevelType.AllSubTables Or v_intLevelToShow = LevelType.All Then
                                ' Lists the grids of the first-level child table. This RefGrids
                                ' query has no hidden flags filter.
                                strSQL = "SELECT Grid_ID, Child_Tab_LinkID " & "FROM RefGrids " & "WHERE Tab_LinkID = " & objArraySet2.DefField("Child_Tab_LinkID").Value & " GROUP BY Grid_ID, Child_Tab_LinkID"
                                If objRefCommonDB.OpenArraySet(strSQL, objRecordSet1) Then
                                    With objRecordSet1
                                        If Not .IsEmptySet Then
                                            .MoveFirst()
                                            Do Until .EOF = True

                                                ' Reads the columns of each second-level
                                                ' (grandchild) table, with the same column filters
                                                ' as the first level.
                                                strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " & "RefParent.User_Reference As Category, " & "RefColumn.SLabel As FieldDesc, RefColumn.Description, " & "RefColumn.CCombo, RefColumn.CType as FieldType, " & "0 As Parent_Tab_LinkID, " & "0 As Parent_Col_ID, " & "0 As ParentGrid_Tab_LinkID, " & "0 As ParentGrid_Col_ID, RefColumn.CheckType, " & "0 As Grid_ID, " & "RefColumn.Encrypt, RefColumn.SuperEncrypt, RefColumn.CCNo " & "FROM RefParent INNER JOIN RefColumn ON " & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & "WHERE RefParent.Tab_LinkID = " & objRecordSet1.DefField("Child_Tab_LinkID").Value & " AND " & "Not RefColumn.CType In ('U','T','F') AND " & "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & "ORDER BY " & strTabOrder

                                                If objRefCommonDB.OpenArraySet(strSQL, objRecordSet2) Then
                                                    If Not objRecordSet2.IsEmptySet Then
                                                        objRecordSet2.MoveFirst()
                                                        Do Until objRecordSet2.EOF = True
                                                            ' Like the first-level pair, these end up holding
                                                            ' the last grandchild column read, and they become
                                                            ' the ParentGrid2 link of the third-level fields
                                                            ' below.
                                                            lngParentGrid_Tab_LinkID = CLng(objRecordSet2.DefField("Tab_LinkID").Value)
                                                            lngParentGrid_Col_ID = CLng(objRecordSet2.DefField("Col_ID").Value)
                                                            objQBField = New clsQBField
                                                            objQBField.Tab_LinkID = CLng(objRecordSet2.DefField("Tab_LinkID").Value)
                                                            objQBField.Col_ID = CLng(objRecordSet2.DefField("Col_ID").Value)
                                                            ' The " (1)" suffix makes a second-level category
                                                            ' differ in text from the same table's name at
                                                            ' another depth. For example, "Contacts" becomes
                                                            ' "Contacts (1)", so the tree pass gives it its own
                                                            ' category node.
                                                            objQBField.Category = CStr(objRecordSet2.DefField("Category").Value & " (1)")
                                                            objQBField.FieldDesc = CStr(objRecordSet2.DefField("FieldDesc").Value)
                                                            objQBField.Description = CStr(objRecordSet2.DefField("Description").Value)
                                                            objQBField.CCombo = CStr(objRecordSet2.DefField("CCombo").Value)
                                                            objQBField.FieldType = CStr(objRecordSet2.DefField("FieldType").Value)
                                                            objQBField.ScreenType = "G"
                                                            ' The query returns these as literal zeros, so
                                                            ' second-level fields carry no parent column link.
                                                            objQBField.Parent_Tab_LinkID = CLng(objRecordSet2.DefField("Parent_Tab_LinkID").Value)
                                                            objQBField.Parent_Col_ID = CLng(objRecordSet2.DefField("Parent_Col_ID").Value)
                                                            ' The ParentGrid link is the last column of the
                                                            ' first-level child table read above, not a column
                                                            ' of this row's own table.
                                                            objQBField.ParentGrid_Tab_LinkID = lngChildGrid_Tab_LinkID
                                                            objQBField.ParentGrid_Col_ID = lngChildGrid_Col_ID
                                                            objQBField.CheckType = IIf(CC(objRecordSet2.DefField("CheckType").Value) = "Y", "Y", "N")
                                                            ' Grid_ID comes from the second-level RefGrids row
                                                            ' that produced this table.
                                                            objQBField.Grid_ID = CLng(objRecordSet1.DefField("Grid_ID").Value)
                                                            objQBField.Encrypt = CStr(objRecordSet2.DefField("Encrypt").Value)
                                                            objQBField.SuperEncrypt = CStr(objRecordSet2.DefField("SuperEncrypt").Value)
                                                            objQBField.CCNo = CStr(objRecordSet2.DefField("CCNo").Value)
                                                            colFields.Add(objQBField)
                                                            objRecordSet2.MoveNext()
                                                        Loop
                                                    End If
                                                End If

                                                ' Lists the grids of the current grandchild table,
                                                ' giving the third level. The nested With makes the
                                                ' unqualified calls inside it refer to
                                                ' objRecordSet3.
                                                strSQL = "SELECT Grid_ID, Child_Tab_LinkID " & "FROM RefGrids " & "WHERE Tab_LinkID = " & objRecordSet1.DefField("Child_Tab_LinkID").Value & " GROUP BY Grid_ID, Child_Tab_LinkID"
                                                If objRefCommonDB.OpenArraySet(strSQL, objRecordSet3) Then
                                                    With objRecordSet3
                                                        If Not .IsEmptySet Then
                                                            .MoveFirst()
                                                            Do Until .EOF = True

                                                                ' objRecordSet2 is reused for the third-level
                                                                ' columns because the grandchild loop above has
                                                                ' already reached EOF. Its current row is not needed
                                                                ' again.
                                                                strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " & "RefParent.User_Reference As Category, " & "RefColumn.SLabel As FieldDesc, RefColumn.Description, " & "RefColumn.CCombo, RefColumn.CType as FieldType, " & "0 As Parent_Tab_LinkID, " & "0 As Parent_Col_ID, " & "0 As ParentGrid_Tab_LinkID, " & "0 As ParentGrid_Col_ID, RefColumn.CheckType, " & "0 As Grid_ID, " & "RefColumn.Encrypt, RefColumn.SuperEncrypt, RefColumn.CCNo " & "FROM RefParent INNER JOIN RefColumn ON " & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & "WHERE RefParent.Tab_LinkID = " & objRecordSet3.DefField("Child_Tab_LinkID").Value & " AND " & "Not RefColumn.CType In ('U','T','F') AND " & "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & "ORDER BY " & strTabOrder

                                                                If objRefCommonDB.OpenArraySet(strSQL, objRecordSet2) Then
                                                                    If Not objRecordSet2.IsEmptySet Then
                                                                        objRecordSet2.MoveFirst()
                                                                        Do Until objRecordSet2.EOF = True
                                                                            objQBField = New clsQBField
                                                                            objQBField.Tab_LinkID = CLng(objRecordSet2.DefField("Tab_LinkID").Value)
                                                                            objQBField.Col_ID = CLng(objRecordSet2.DefField("Col_ID").Value)
                                                                            ' The " (2)" suffix keeps third-level categories
                                                                            ' apart from first- and second-level ones of the
                                                                            ' same table in the tree.
                                                                            objQBField.Category = CStr(objRecordSet2.DefField("Category").Value & " (2)")
                                                                            objQBField.FieldDesc = CStr(objRecordSet2.DefField("FieldDesc").Value)
                                                                            objQBField.Description = CStr(objRecordSet2.DefField("Description").Value)
                                                                            objQBField.CCombo = CStr(objRecordSet2.DefField("CCombo").Value)
                                                                            objQBField.FieldType = CStr(objRecordSet2.DefField("FieldType").Value)
                                                                            objQBField.ScreenType = "G"
                                                                            objQBField.Parent_Tab_LinkID = CLng(objRecordSet2.DefField("Parent_Tab_LinkID").Value)
                                                                            objQBField.Parent_Col_ID = CLng(objRecordSet2.DefField("Parent_Col_ID").Value)
                                                                            objQBField.ParentGrid_Tab_LinkID = lngChildGrid_Tab_LinkID
                                                                            objQBField.ParentGrid_Col_ID = lngChildGrid_Col_ID
                                                                            objQBField.CheckType = IIf(CC(objRecordSet2.DefField("CheckType").Value) = "Y", "Y", "N")
                                                                            objQBField.Grid_ID = CLng(objRecordSet3.DefField("Grid_ID").Value)
                                                                            ' Third-level fields carry two links: ParentGrid
                                                                            ' from the first-level child and ParentGrid2 from
                                                                            ' the last grandchild column read.
                                                                            objQBField.ParentGrid_Tab_LinkID2 = lngParentGrid_Tab_LinkID
                                                                            objQBField.ParentGrid_Col_ID2 = lngParentGrid_Col_ID
                                                                            objQBField.Encrypt = CStr(objRecordSet2.DefField("Encrypt").Value)
                                                                            objQBField.SuperEncrypt = CStr(objRecordSet2.DefField("SuperEncrypt").Value)
                                                                            objQBField.CCNo = CStr(objRecordSet2.DefField("CCNo").Value)
                                                                            colFields.Add(objQBField)
                                                                            objRecordSet2.MoveNext()
                                                                        Loop
                                                                    End If
                                                                End If

                                                                ' Inside the innermost With, this advances
                                                                ' objRecordSet3, the third-level grid list.
                                                                .MoveNext()
                                                            Loop
                                                        End If
                                                    End With
                                                End If

                                                ' This advances objRecordSet1, the second-level grid
                                                ' list, because its With block encloses this point.
                                                .MoveNext()
                                            Loop
                                        End If
                                    End With
                                End If
                            End If

                            ' This advances objArraySet2, the selected table's grid list, the
                            ' outermost With.
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
        End If

        'Finally go through list of fields and see if there is anything for the Combos
        If colFields.Count > 0 Then
            ' Opens the first category node from item 1 ahead of the loop, so the loop only needs
            ' to open a node when the category changes. Category nodes get Tag -1 so they can be
            ' told apart from field nodes.
            objQBField = CType(colFields(1), clsQBField)
            strCurrentCategory = CC(objQBField.Category)
            If Not v_blnNoTree Then
                NodeRoot = treeFields.Nodes.Add(strCurrentCategory)
                NodeRoot.ToolTipText = objQBField.Description
                NodeRoot.Tag = -1
            End If

            ' The count is fixed before the loop. Combo substitutes appended inside the loop fall
            ' beyond it, so they get no top-level node and are never themselves examined for
            ' combos.
            lngNumKids = colFields.Count

            For intIndex = 1 To lngNumKids
                objQBField = CType(colFields(intIndex), clsQBField)

                ' A field with a blank label takes its Description as the text shown in the tree.
                If Len(Trim(objQBField.FieldDesc)) > 0 Then objQBField.FieldDesc = objQBField.FieldDesc Else objQBField.FieldDesc = objQBField.Description

                If Not v_blnNoTree Then
                    ' Each category is compared only with the one before it, so grouping depends
                    ' on the insertion order. A category that reappears after a different one gets
                    ' a second node with the same text.
                    If strCurrentCategory <> CC(objQBField.Category) Then
                        'Category has changed - new Parent node needed
                        strCurrentCategory = CC(objQBField.Category)
                        NodeRoot = treeFields.Nodes.Add(strCurrentCategory)
                        NodeRoot.ToolTipText = objQBField.Description
                        NodeRoot.Tag = -1
                    End If
                    ' The field node's Tag is its 1-based position in colFields, so a caller can
                    ' fetch the clsQBField for a selected node directly.
                    NodeParent = NodeRoot.Nodes.Add(CC(objQBField.FieldDesc))
                    NodeParent.Tag = intIndex
                    NodeParent.ToolTipText = objQBField.Description
                End If

                ' Only fields with CCombo exactly "Y" are considered for substitution, and only
                ' when RefUDFCombo has no rows for that column.
                If objQBField.CCombo = "Y" Then
                    lngParentChildGridTab_LinkID = objQBField.ParentGrid_Tab_LinkID
                    lngParentChildGridCol_ID = objQBField.ParentGrid_Col_ID
                    lngComboTab_LinkID = objQBField.Tab_LinkID
                    lngComboCol_ID = objQBField.Col_ID

                    'Work out which fields should be made available for substitution
                    strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & lngComboTab_LinkID & " AND " & "Col_ID = " & lngComboCol_ID

                    ' Counts RefUDFCombo rows for the combo column. Substitute fields are read
                    ' from RefCombo only when this count is zero.
                    objRefCommonDB.OpenArraySet(strSQL, objRecordSet4)

                    If objRecordSet4.DefField("CountOfCombo").Value = 0 Then
                        ' Reads the visible columns of the table that RefCombo links to this combo
                        ' column. The GROUP BY lists RefColumn.Tab and RefColumn.TabIndex even
                        ' though they are not selected, so that either ORDER BY in strTabOrder
                        ' refers only to grouped columns.
                        strSQL = "SELECT RefColumn.Tab_LinkID, RefColumn.Col_ID, " & "RefParent.User_Reference As Category, " & "RefColumn.SLabel As FieldDesc, RefColumn.Description, " & "RefColumn.CType as FieldType, " & "RefColumn.CheckType, " & "RefColumn.Encrypt " & "FROM (RefCombo INNER JOIN RefParent ON " & "RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID) INNER JOIN RefColumn ON " & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID WHERE RefCombo.Tab_LinkID = " & lngComboTab_LinkID & " AND " & "RefCombo.Col_ID = " & lngComboCol_ID & " AND " & "Not RefColumn.CType In ('U','T','F') AND " & "RefColumn.Reference <> 'Y' AND " & "RefColumn.Visible = 'Y' AND " & "(RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) AND " & "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & "GROUP BY RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference, RefColumn.Tab, RefColumn.SLabel, " & "RefColumn.Description, RefColumn.CType, " & "RefColumn.CheckType, RefColumn.TabIndex, " & "RefColumn.Encrypt " & "ORDER BY " & strTabOrder

                        If objRefCommonDB.OpenArraySet(strSQL, objArraySetChildGridCombo) Then
                            If Not objArraySetChildGridCombo.IsEmptySet Then
                                objArraySetChildGridCombo.MoveFirst()
                                ' When a row belongs to the selected table itself, Exit Do ends
                                ' the loop. That row and every row after it for this combo are
                                ' skipped, not just that one row.
                                Do Until objArraySetChildGridCombo.EOF = True
                                    'Check if we are checking the main recordset to see if we are in the main parent table
                                    If objArraySetChildGridCombo.DefField("Tab_LinkID").Value = v_lngTableNumber Then Exit Do

                                    objQBField = New clsQBField
                                    objQBField.Tab_LinkID = CLng(objArraySetChildGridCombo.DefField("Tab_LinkID").Value)
                                    objQBField.Col_ID = CLng(objArraySetChildGridCombo.DefField("Col_ID").Value)
                                    objQBField.Category = CStr(objArraySetChildGridCombo.DefField("Category").Value)
                                    ' A labelled column shows as label plus description, for
                                    ' example "Code (Customer code)". A column with a blank label
                                    ' shows its description alone.
                                    If Len(Trim(CStr(objArraySetChildGridCombo.DefField("FieldDesc").Value))) > 0 Then objQBField.FieldDesc = CStr(objArraySetChildGridCombo.DefField("FieldDesc").Value & " (" & objArraySetChildGridCombo.DefField("Description").Value & ")") Else objQBField.FieldDesc = CStr(objArraySetChildGridCombo.DefField("Description").Value)
                                    objQBField.Description = CStr(objArraySetChildGridCombo.DefField("Description").Value)
                                    objQBField.FieldType = CStr(objArraySetChildGridCombo.DefField("FieldType").Value)
                                    ' 'C' marks a combo substitute. Its Parent link names the
                                    ' combo column it replaces, and its grid link is copied from
                                    ' that combo field, so a substitute inside a grid keeps the
                                    ' grid's context. Grid_ID is not set here.
                                    objQBField.ScreenType = "C"
                                    objQBField.Parent_Tab_LinkID = lngComboTab_LinkID
                                    objQBField.Parent_Col_ID = lngComboCol_ID
                                    objQBField.ParentGrid_Tab_LinkID = lngParentChildGridTab_LinkID
                                    objQBField.ParentGrid_Col_ID = lngParentChildGridCol_ID
                                    objQBField.CheckType = IIf(CC(objArraySetChildGridCombo.DefField("CheckType").Value) = "Y", "Y", "N")
                                    objQBField.Encrypt = CStr(objArraySetChildGridCombo.DefField("Encrypt").Value)
                                    colFields.Add(objQBField)
                                    If Not v_blnNoTree Then
                                        ' Once it has substitutes, the combo field's own node is
                                        ' re-tagged -1, the same marker used for category nodes,
                                        ' so it no longer carries a field index.
                                        NodeParent.Tag = -1
                                        NodeParent2 = NodeParent.Nodes.Add(CC(objQBField.FieldDesc))
                                        ' colFields.Count is the position of the substitute just
                                        ' added, so this child node maps back to it the same way
                                        ' as field nodes do.
                                        NodeParent2.Tag = colFields.Count
                                        NodeParent2.ToolTipText = objQBField.Description
                                    End If

                                    objArraySetChildGridCombo.MoveNext()
                                Loop
                            End If
                        End If
                    End If
                End If
            Next intIndex
        End If 'main count

        ' The collection includes the combo substitutes appended during the tree pass, after all
        ' the fields they belong to.
        BuildQBFields = colFields

    End Function

End Module
