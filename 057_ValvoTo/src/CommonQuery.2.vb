' Builds the list of fields a query builder can offer for one table by reading column metadata
' from the RefParent, RefColumn, RefGrids, RefCombo and RefUDFCombo tables through a
' clsCommonDBLayer connection. BuildQBFields first collects the table's own columns, then the
' columns of grid child tables up to three levels down, and then the columns of tables linked
' through combo columns. Each field becomes a clsQBField in one Collection, in that order. When a
' TreeView is given, the same pass also adds category nodes and field nodes whose Tag is the
' field's 1-based index in the returned collection, or -1 for nodes that are not selectable
' fields. Option Strict Off is what lets the untyped DefField(...).Value results be assigned
' straight to typed properties here.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports System.Windows.Forms

Partial Public Module CommonQuery

    ''' <summary>
    ''' Returns Nothing when the first column query cannot be opened, and otherwise the collection,
    ''' which may be empty. When v_blnNoTree is False, treeFields must be supplied, because it is
    ''' cleared and filled without a Nothing check. v_lngTableNumber and all IDs read back from the
    ''' database are concatenated into the SQL as plain numbers, while v_strCustomHiddenFlags is the
    ''' only text value placed inside quotes.
    ''' </summary>
    Public Function BuildQBFields(objRefCommonDB As clsCommonDBLayer, v_lngTableNumber As Long, _
                                         Optional treeFields As System.Windows.Forms.TreeView = Nothing, _
                                         Optional v_blnSearchOnly As Boolean = False, _
                                         Optional v_intLevelToShow As LevelType = LevelType.All, _
                                         Optional v_blnSortAlpha As Boolean = True, _
                                         Optional v_blnNoTree As Boolean = False, _
                                         Optional v_blnCrystalReportsFormatted As Boolean = False, _
                                         Optional v_strCustomHiddenFlags As String = "") As Microsoft.VisualBasic.Collection

    ' rstMain holds the base table's own columns, and rstGridParent, rstGridParent2 and
    ' rstGridParent3 hold the grid links found at levels 2, 3 and 4.
    Dim rstMain As Arrayset
    Dim rstGridParent As Arrayset
    ' rstGrid holds a level-2 child table's columns, and rstGrid2 is reused for the level-3 and
    ' level-4 child columns, so each level-4 query replaces whatever level 3 left in it.
    Dim rstGrid As Arrayset
    Dim strSQL As String
    Dim intFieldCount As Integer
    Dim lngTableLinkID As Long
    Dim lngColID As Long
    Dim lngGridTableLinkID As Long
    Dim lngGridColID As Long
    Dim rstCombos As Arrayset
    Dim rstGrid2 As Arrayset
    Dim rstGridParent2 As Arrayset
    Dim rstGridParent3 As Arrayset
    Dim rstComboValues As Arrayset
    Dim strOrderBy As String
    Dim fldField As clsQBField
    Dim strTableDesc As String
    ' These two remember the Tab_LinkID and Col_ID of the last level-3 column read, and every
    ' level-4 field is stamped with them.
    Dim lngParentGrid_Tab_LinkID2 As Long
    Dim lngParentGrid_Col_ID2 As Long

    Dim ndeCategory As TreeNode
    Dim ndeField As TreeNode
    ' Fields are appended in discovery order, and the tree node Tags depend on that order, so it
    ' must not be re-sorted after nodes are created.
    Dim colFields As New Collection

    BuildQBFields = Nothing

    ' Doubling each single quote keeps the flags text inside its one SQL string literal. For
    ' example, ab'c becomes ab''c and is matched as the literal ab'c.
    v_strCustomHiddenFlags = Replace(v_strCustomHiddenFlags, "'", "''")

    ' Both orderings sort first by RefColumn.Tab. Alphabetic mode then sorts on the trimmed short
    ' label joined to the description, so a blank SLabel sorts by its description alone.
    If v_blnSortAlpha Then
      strOrderBy = "RefColumn.Tab, RTrim(RefColumn.SLabel) + RefColumn.Description"
    Else
      strOrderBy = "RefColumn.Tab, RefColumn.TabIndex"
    End If

    If Not v_blnNoTree Then
      treeFields.Nodes.Clear()
    End If
    ' first build the initial parent fields
    strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " & _
      "RefParent.User_Reference As Category, " & _
      "RefColumn.SLabel As FieldDesc, " & _
      "RefColumn.Description, " & _
      "RefColumn.CCombo, " & _
      "RefColumn.CType as FieldType, " & _
      "'P' As ScreenType, " & _
      "0 As Parent_Tab_LinkID, " & _
      "0 As Parent_Col_ID, " & _
      "0 As ParentGrid_Tab_LinkID, " & _
      "0 As ParentGrid_Col_ID, " & _
      "RefColumn.CheckType, " & _
      "0 As Grid_ID, " & _
      "0 As ParentGrid_Tab_LinkID2, " & _
      "0 As ParentGrid_Col_ID2, " & _
      "RefColumn.Encrypt, " & _
      "RefColumn.SuperEncrypt, " & _
      "RefColumn.CCNo " & _
      "FROM RefParent " & _
      "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
      "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND " & _
      "Not RefColumn.CType In ('U','T','F') AND " & _
      "RefColumn.Reference <> 'Y' AND (RefColumn.QBField = 'N' OR RefColumn.QBField Is Null) " & _
      "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & v_strCustomHiddenFlags & "') "
    ' Only the base table's columns are filtered on CType M here. The grid and combo queries below
    ' do not apply this filter.
    If v_blnCrystalReportsFormatted Then
      strSQL = strSQL & "AND RefColumn.CType <> 'M' "
    End If
    strSQL = strSQL & "ORDER BY " & strOrderBy
    ' Any failure to open this query skips everything below, including the grids and the tree, so
    ' the return value stays Nothing.
    If objRefCommonDB.OpenArraySet(strSQL, rstMain) Then
      ' Each base-table column becomes a field with ScreenType 'P' and zero parent and grid links,
      ' copied as returned by the query.
      rstMain.MoveFirst()
      Do While Not rstMain.EOF
        fldField = New clsQBField
        fldField.Tab_LinkID = rstMain.DefField("Tab_LinkID").Value()
        fldField.Col_ID = rstMain.DefField("Col_ID").Value()
        fldField.Category = rstMain.DefField("Category").Value()
        fldField.FieldDesc = rstMain.DefField("FieldDesc").Value()
        fldField.Description = rstMain.DefField("Description").Value()
        fldField.CCombo = rstMain.DefField("CCombo").Value()
        fldField.FieldType = rstMain.DefField("FieldType").Value()
        fldField.ScreenType = rstMain.DefField("ScreenType").Value()
        fldField.Parent_Tab_LinkID = rstMain.DefField("Parent_Tab_LinkID").Value()
        fldField.Parent_Col_ID = rstMain.DefField("Parent_Col_ID").Value()
        fldField.ParentGrid_Tab_LinkID = rstMain.DefField("ParentGrid_Tab_LinkID").Value()
        fldField.ParentGrid_Col_ID = rstMain.DefField("ParentGrid_Col_ID").Value()
        fldField.CheckType = rstMain.DefField("CheckType").Value()
        fldField.Grid_ID = rstMain.DefField("Grid_ID").Value()
        fldField.ParentGrid_Tab_LinkID2 = rstMain.DefField("ParentGrid_Tab_LinkID2").Value()
        fldField.ParentGrid_Col_ID2 = rstMain.DefField("ParentGrid_Col_ID2").Value()
        fldField.Encrypt = rstMain.DefField("Encrypt").Value()
        fldField.SuperEncrypt = rstMain.DefField("SuperEncrypt").Value()
        fldField.CCNo = rstMain.DefField("CCNo").Value()
        colFields.Add(fldField)
        rstMain.MoveNext()
      Loop

      ' Do Grids at level 2
      If (v_intLevelToShow >= 2) Or (v_intLevelToShow = LevelType.All) Then
        ' RefGrids gives the child tables shown as grids on this table. GROUP BY lists each
        ' Grid_ID and child table pair once, and only this first level of links is filtered by the
        ' custom flags.
        strSQL = "SELECT Grid_ID, Child_Tab_LinkID FROM RefGrids " & _
          "WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
          "(RefGrids.Flags Is Null OR RefGrids.Flags = '' OR RefGrids.Flags = '" & v_strCustomHiddenFlags & "') " & _
          "GROUP BY Grid_ID, Child_Tab_LinkID"
        If objRefCommonDB.OpenArraySet(strSQL, rstGridParent) Then
          With rstGridParent
            If Not .IsEmptySet Then
              .MoveFirst()
              Do While Not .EOF
                ' Unlike the base query, this one requires QBField to be exactly 'N', so child
                ' columns with a null QBField are left out.
                strSQL = "SELECT RefParent.Tab_LinkID, " & _
                  "RefColumn.Col_ID, " & _
                  "RefParent.User_Reference As Category, " & _
                  "RefColumn.SLabel As FieldDesc, " & _
                  "RefColumn.Description, " & _
                  "RefColumn.CCombo, " & _
                  "RefColumn.CType as FieldType, " & _
                  "0 As Parent_Tab_LinkID, " & _
                  "0 As Parent_Col_ID, " & _
                  "0 As ParentGrid_Tab_LinkID, " & _
                  "0 As ParentGrid_Col_ID, " & _
                  "RefColumn.CheckType, " & _
                  "0 As Grid_ID, " & _
                  "RefColumn.Encrypt, " & _
                  "RefColumn.SuperEncrypt, " & _
                  "RefColumn.CCNo " & _
                  "FROM RefParent " & _
                  "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                  "WHERE RefParent.Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & " AND " & _
                  "Not RefColumn.CType In ('U','T','F') AND " & _
                  "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & _
                  "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & v_strCustomHiddenFlags & "') " & _
                  "ORDER BY " & strOrderBy
                If objRefCommonDB.OpenArraySet(strSQL, rstGrid) Then
                  With rstGrid
                    If Not .IsEmptySet Then
                      .MoveFirst()
                      Do While Not .EOF
                        fldField = New clsQBField
                        fldField.Tab_LinkID = .DefField("Tab_LinkID").Value()
                        fldField.Col_ID = .DefField("Col_ID").Value()
                        fldField.Category = .DefField("Category").Value()
                        fldField.FieldDesc = .DefField("FieldDesc").Value()
                        fldField.Description = .DefField("Description").Value()
                        fldField.CCombo = .DefField("CCombo").Value()
                        fldField.FieldType = .DefField("FieldType").Value()
                        ' Grid fields are marked 'G' and carry the Grid_ID of the link that led to
                        ' them. CheckType is normalised so that anything other than 'Y', including
                        ' null, is stored as 'N'.
                        fldField.ScreenType = "G"
                        fldField.Parent_Tab_LinkID = 0
                        fldField.Parent_Col_ID = 0
                        ' These grid-parent values come from the query's literal zero columns, so
                        ' at level 2 they are always 0.
                        fldField.ParentGrid_Tab_LinkID = .DefField("ParentGrid_Tab_LinkID").Value()
                        fldField.ParentGrid_Col_ID = .DefField("ParentGrid_Col_ID").Value()
                        fldField.CheckType = IIf(Utility.CC(.DefField("CheckType").Value) = "Y", "Y", "N")
                        fldField.Grid_ID = rstGridParent.DefField("Grid_ID").Value()
                        fldField.Encrypt = .DefField("Encrypt").Value()
                        fldField.SuperEncrypt = .DefField("SuperEncrypt").Value()
                        fldField.CCNo = .DefField("CCNo").Value()
                        colFields.Add(fldField)
                        .MoveNext()
                      Loop
                    End If
                  End With
                End If

                ' Do Grids at level 3
                If (v_intLevelToShow >= 3) Or (v_intLevelToShow = LevelType.All) Then
                  ' This lookup has no Flags filter, so every grid link of the child table is
                  ' followed.
                  strSQL = "SELECT Grid_ID, Child_Tab_LinkID FROM RefGrids " & _
                    "WHERE Tab_LinkID = " & rstGridParent.DefField("Child_Tab_LinkID").Value & _
                    " GROUP BY Grid_ID, Child_Tab_LinkID"
                  If objRefCommonDB.OpenArraySet(strSQL, rstGridParent2) Then
                    With rstGridParent2
                      If Not .IsEmptySet Then
                        .MoveFirst()
                        Do While Not .EOF
                          strSQL = "SELECT RefParent.Tab_LinkID, " & _
                            "RefColumn.Col_ID, " & _
                            "RefParent.User_Reference As Category, " & _
                            "RefColumn.SLabel As FieldDesc, " & _
                            "RefColumn.Description, " & _
                            "RefColumn.CCombo, " & _
                            "RefColumn.CType as FieldType, " & _
                            "0 As Parent_Tab_LinkID, " & _
                            "0 As Parent_Col_ID, " & _
                            "0 As ParentGrid_Tab_LinkID, " & _
                            "0 As ParentGrid_Col_ID, " & _
                            "RefColumn.CheckType, " & _
                            "0 As Grid_ID, " & _
                            "RefColumn.Encrypt, " & _
                            "RefColumn.SuperEncrypt, " & _
                            "RefColumn.CCNo " & _
                            "FROM RefParent " & _
                            "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                            "WHERE RefParent.Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & " AND " & _
                            "Not RefColumn.CType In ('U','T','F') AND " & _
                            "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & _
                            "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & v_strCustomHiddenFlags & "') " & _
                            "ORDER BY " & strOrderBy
                          If objRefCommonDB.OpenArraySet(strSQL, rstGrid2) Then
                            With rstGrid2
                              If Not .IsEmptySet Then
                                .MoveFirst()
                                Do While Not .EOF
                                  ' These are overwritten on every row, so after the loop they
                                  ' hold the last level-3 column read, and the level-4 fields
                                  ' below inherit those values.
                                  lngParentGrid_Tab_LinkID2 = .DefField("Tab_LinkID").Value()
                                  lngParentGrid_Col_ID2 = .DefField("Col_ID").Value()
                                  fldField = New clsQBField
                                  fldField.Tab_LinkID = .DefField("Tab_LinkID").Value()
                                  fldField.Col_ID = .DefField("Col_ID").Value()
                                  ' The (1) suffix gives level-3 fields a category name of their
                                  ' own, which makes the tree group them under a separate node.
                                  ' For example, Orders becomes Orders (1).
                                  fldField.Category = .DefField("Category").Value & " (1)"
                                  fldField.FieldDesc = .DefField("FieldDesc").Value()
                                  fldField.Description = .DefField("Description").Value()
                                  fldField.CCombo = .DefField("CCombo").Value()
                                  fldField.FieldType = .DefField("FieldType").Value()
                                  fldField.ScreenType = "G"
                                  fldField.Parent_Tab_LinkID = .DefField("Parent_Tab_LinkID").Value()
                                  fldField.Parent_Col_ID = .DefField("Parent_Col_ID").Value()
                                  ' The grid parent is read from rstGrid, the level-2 column set,
                                  ' not from this row.
                                  fldField.ParentGrid_Tab_LinkID = rstGrid.DefField("Tab_LinkID").Value()
                                  fldField.ParentGrid_Col_ID = rstGrid.DefField("Col_ID").Value()
                                  fldField.CheckType = IIf(Utility.CC(.DefField("CheckType").Value) = "Y", "Y", "N")
                                  fldField.Grid_ID = rstGridParent2.DefField("Grid_ID").Value()
                                  fldField.Encrypt = .DefField("Encrypt").Value()
                                  fldField.SuperEncrypt = .DefField("SuperEncrypt").Value()
                                  fldField.CCNo = .DefField("CCNo").Value()
                                  colFields.Add(fldField)

                                  .MoveNext()
                                Loop
                              End If
                            End With
                          End If

                          ' Do Grids at level 4
                          strSQL = "SELECT Grid_ID, Child_Tab_LinkID FROM RefGrids " & _
                            "WHERE Tab_LinkID = " & rstGridParent2.DefField("Child_Tab_LinkID").Value & _
                            " GROUP BY Grid_ID, Child_Tab_LinkID"
                          If objRefCommonDB.OpenArraySet(strSQL, rstGridParent3) Then
                            With rstGridParent3
                              If Not .IsEmptySet Then
                                .MoveFirst()
                                Do While Not .EOF
                                  strSQL = "SELECT RefParent.Tab_LinkID, " & _
                                    "RefColumn.Col_ID, " & _
                                    "RefParent.User_Reference As Category, " & _
                                    "RefColumn.SLabel As FieldDesc, " & _
                                    "RefColumn.Description, " & _
                                    "RefColumn.CCombo, " & _
                                    "RefColumn.CType as FieldType, " & _
                                    "0 As Parent_Tab_LinkID, " & _
                                    "0 As Parent_Col_ID, " & _
                                    "0 As ParentGrid_Tab_LinkID, " & _
                                    "0 As ParentGrid_Col_ID, " & _
                                    "RefColumn.CheckType, " & _
                                    "0 As Grid_ID, " & _
                                    "RefColumn.Encrypt, " & _
                                    "RefColumn.SuperEncrypt, " & _
                                    "RefColumn.CCNo " & _
                                    "FROM RefParent " & _
                                    "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                    "WHERE RefParent.Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & " AND " & _
                                    "Not RefColumn.CType In ('U','T','F') AND " & _
                                    "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & _
                                    "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & v_strCustomHiddenFlags & "') " & _
                                    "ORDER BY " & strOrderBy
                                  If objRefCommonDB.OpenArraySet(strSQL, rstGrid2) Then
                                    With rstGrid2
                                      If Not .IsEmptySet Then
                                        .MoveFirst()
                                        Do While Not .EOF
                                          fldField = New clsQBField
                                          fldField.Tab_LinkID = .DefField("Tab_LinkID").Value()
                                          fldField.Col_ID = .DefField("Col_ID").Value()
                                          ' The (2) suffix keeps level-4 categories apart from
                                          ' level-3 ones that come from the same child table.
                                          fldField.Category = .DefField("Category").Value & " (2)"
                                          fldField.FieldDesc = .DefField("FieldDesc").Value()
                                          fldField.Description = .DefField("Description").Value()
                                          fldField.CCombo = .DefField("CCombo").Value()
                                          fldField.FieldType = .DefField("FieldType").Value()
                                          fldField.ScreenType = "G"
                                          fldField.Parent_Tab_LinkID = .DefField("Parent_Tab_LinkID").Value()
                                          fldField.Parent_Col_ID = .DefField("Parent_Col_ID").Value()
                                          fldField.ParentGrid_Tab_LinkID = rstGrid.DefField("Tab_LinkID").Value()
                                          fldField.ParentGrid_Col_ID = rstGrid.DefField("Col_ID").Value()
                                          fldField.CheckType = IIf(Utility.CC(.DefField("CheckType").Value) = "Y", "Y", "N")
                                          fldField.Grid_ID = rstGridParent3.DefField("Grid_ID").Value()
                                          fldField.ParentGrid_Tab_LinkID2 = lngParentGrid_Tab_LinkID2
                                          fldField.ParentGrid_Col_ID2 = lngParentGrid_Col_ID2
                                          fldField.Encrypt = .DefField("Encrypt").Value()
                                          fldField.SuperEncrypt = .DefField("SuperEncrypt").Value()
                                          fldField.CCNo = .DefField("CCNo").Value()
                                          colFields.Add(fldField)
                                          .MoveNext()
                                        Loop
                                      End If
                                    End With
                                  End If
                                  ' Advances the level-4 link set. The outer .MoveNext calls below
                                  ' close the level-3 and level-2 With blocks, so each advances
                                  ' its own link set.
                                  .MoveNext()
                                Loop
                              End If
                            End With
                          End If

                          .MoveNext()
                        Loop
                      End If
                    End With
                  End If
                End If

                .MoveNext()
              Loop
            End If
          End With
        End If
      End If

      ' Tree building and combo expansion only happen when at least one field was found. An empty
      ' result still returns an empty collection, not Nothing.
      If colFields.Count > 0 Then
        ' first need to figure out how many categories to add to the tree.
        fldField = colFields.Item(1)
        strTableDesc = Utility.CC(fldField.Category)
        If Not v_blnNoTree Then
          ' Category nodes get Tag -1 so that callers can tell them apart from field nodes, whose
          ' Tag is a collection index.
          ndeCategory = treeFields.Nodes.Add(strTableDesc)
          ndeCategory.ToolTipText = fldField.Description
          ndeCategory.Tag = -1
        End If
        ' VB evaluates the upper bound once, so combo fields appended inside this loop are not
        ' visited again and are never expanded themselves.
        For intFieldCount = 1 To colFields.Count
          fldField = colFields.Item(intFieldCount)

          ' A blank or whitespace-only short label is replaced by the full description, so the
          ' tree text and the stored FieldDesc always agree.
          If Len(Trim(fldField.FieldDesc)) > 0 Then
            fldField.FieldDesc = fldField.FieldDesc
          Else
            fldField.FieldDesc = fldField.Description
          End If

          If Not v_blnNoTree Then
            ' A new category node is started only when the category differs from the previous
            ' field's. Categories that are not adjacent produce duplicate nodes. For example, the
            ' sequence A, A, B (1), A gives the nodes A, B (1), A.
            If strTableDesc <> Utility.CC(fldField.Category) Then
              strTableDesc = Utility.CC(fldField.Category)
              ndeCategory = treeFields.Nodes.Add(strTableDesc)
              ndeCategory.ToolTipText = fldField.Description
              ndeCategory.Tag = -1
            End If

            ndeField = ndeCategory.Nodes.Add(Utility.CC(fldField.FieldDesc))
            ' The Tag is the field's 1-based position in colFields, which is how a selected node
            ' maps back to its clsQBField.
            ndeField.Tag = intFieldCount
            ndeField.ToolTipText = fldField.Description
          End If

          ' If combos then add them as well.
          If fldField.CCombo = "Y" Then
            ' The owner column's identity and grid parent are captured before fldField is reused
            ' for the combo fields below.
            lngGridTableLinkID = fldField.ParentGrid_Tab_LinkID
            lngGridColID = fldField.ParentGrid_Col_ID
            lngTableLinkID = fldField.Tab_LinkID
            lngColID = fldField.Col_ID
            ' check if combo is unique.
            strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo " & _
              "WHERE Tab_LinkID = " & lngTableLinkID & " AND Col_ID = " & lngColID

            objRefCommonDB.OpenArraySet(strSQL, rstCombos)
            If rstCombos.DefField("CountOfCombo").Value = 0 Then
              ' This query lists the visible columns of every table that RefCombo links to this
              ' column. The same column filters apply, but QBField only has to differ from 'Y'.
              ' GROUP BY includes Tab and TabIndex so that either sort order is valid.
              strSQL = "SELECT RefColumn.Tab_LinkID, " & _
                "RefColumn.Col_ID, " & _
                "RefParent.User_Reference As Category, " & _
                "RefColumn.SLabel As FieldDesc, " & _
                "RefColumn.Description, " & _
                "RefColumn.CType as FieldType, " & _
                "RefColumn.CheckType, " & _
                "RefColumn.Encrypt " & _
                "FROM (RefCombo INNER JOIN RefParent ON RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID) " & _
                "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                "WHERE RefCombo.Tab_LinkID = " & lngTableLinkID & " AND " & _
                "RefCombo.Col_ID = " & lngColID & " AND " & _
                "Not RefColumn.CType In ('U','T','F') AND " & _
                "RefColumn.Reference <> 'Y' AND " & _
                "RefColumn.Visible = 'Y' AND (RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) " & _
                "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & v_strCustomHiddenFlags & "') " & _
                "GROUP BY RefColumn.Tab_LinkID, RefColumn.Col_ID, " & _
                "RefParent.User_Reference, RefColumn.Tab, " & _
                "RefColumn.SLabel, RefColumn.Description, RefColumn.CType, " & _
                "RefColumn.CheckType, RefColumn.TabIndex, RefColumn.Encrypt " & _
                "ORDER BY " & strOrderBy

              If objRefCommonDB.OpenArraySet(strSQL, rstComboValues) Then
                If Not rstComboValues.IsEmptySet Then
                  rstComboValues.MoveFirst()
                  Do While Not rstComboValues.EOF
                    ' Reaching a column of the base table itself stops expansion for this combo,
                    ' so any rows that sort after it are also skipped.
                    If rstComboValues.DefField("Tab_LinkID").Value = v_lngTableNumber Then
                      Exit Do
                    End If
                    fldField = New clsQBField
                    fldField.Tab_LinkID = rstComboValues.DefField("Tab_LinkID").Value()
                    fldField.Col_ID = rstComboValues.DefField("Col_ID").Value()
                    fldField.Category = rstComboValues.DefField("Category").Value()
                    If Len(Trim(rstComboValues.DefField("FieldDesc").Value())) > 0 Then
                      ' A combo field shows both its labels. For example, SLabel Code with
                      ' description Customer Code becomes Code (Customer Code).
                      fldField.FieldDesc = rstComboValues.DefField("FieldDesc").Value() & " (" & rstComboValues.DefField("Description").Value() & ")"
                    Else
                      fldField.FieldDesc = rstComboValues.DefField("Description").Value()
                    End If
                    fldField.Description = rstComboValues.DefField("Description").Value()
                    fldField.FieldType = rstComboValues.DefField("FieldType").Value()
                    ' Combo fields are marked 'C' and point back to the owning column and its grid
                    ' parent. Their own Grid_ID and CCNo are never set here.
                    fldField.ScreenType = "C"
                    fldField.Parent_Tab_LinkID = lngTableLinkID
                    fldField.Parent_Col_ID = lngColID
                    fldField.ParentGrid_Tab_LinkID = lngGridTableLinkID
                    fldField.ParentGrid_Col_ID = lngGridColID
                    fldField.CheckType = IIf(Utility.CC(rstComboValues.DefField("CheckType").Value) = "Y", "Y", "N")
                    fldField.Encrypt = rstComboValues.DefField("Encrypt").Value()
                    colFields.Add(fldField)
                    If Not v_blnNoTree Then
                      ' The owning field node is retagged -1 once it gains combo children, so it
                      ' no longer maps to its collection entry.
                      ndeField.Tag = -1
                      Dim ndeCombo As TreeNode = ndeField.Nodes.Add(Utility.CC(fldField.FieldDesc))
                      ' colFields.Count is the index of the combo field just added, matching the
                      ' Tag scheme used for ordinary fields.
                      ndeCombo.Tag = colFields.Count
                      ndeCombo.ToolTipText = fldField.Description
                    End If
                    rstComboValues.MoveNext()
                  Loop
                End If
              End If

            End If

          End If
        Next
      End If
      ' Only reached when the base query opened, so the caller receives Nothing only for that
      ' failure and a collection in every other case.
      BuildQBFields = colFields
    End If

  End Function

End Module
