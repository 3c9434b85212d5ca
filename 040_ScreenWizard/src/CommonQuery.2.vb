' Builds the list of fields a user can pick for a screen's query or report. It reads column
' metadata for one table, for the tables in its grids (down to three nesting levels) and for the
' columns behind combo fields. Each field becomes a clsQBField in one Collection, and the 1-based
' position of each item also serves as its identifier in the links written to the page. When a
' Table control is passed, top-level fields and their combo columns are also added to it as
' doSelect links. When v_blnWriteGrid is set, an HTML tree is printed whose heading and combo
' links reload the page with SWParent and SWCombo, and whose field links send SW<index>=Y with
' ActType=SAVETREE. EncodeQueryValue prepares request values for the URLs inside those script
' strings.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports CommonSystem
Imports CommonDBLayer
Imports System.Drawing.Printing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports System.IO.Path


Partial Public Module CommonQuery


    'PURPOSE:  Populate a collection of QBFields to be used for the Report Pick List or the Query Pick List
    Public Function BuildQBFields(ByRef Sys As clsSystem, ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngQueryID As Long, ByVal v_strWhereClause As String, Optional ByVal v_blnWriteGrid As Boolean = False, Optional ByVal v_blnSearchOnly As Boolean = False, Optional ByVal v_intLevelToShow As Integer = 0, Optional ByVal v_blnSortAlpha As Boolean = True, Optional ByRef r_objPL As clsPL = Nothing, Optional ByVal v_strCustomHiddenFlags As String = "", Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, Optional ByVal r_tblFields As Table = Nothing) As Collection
        ' colQBFields stays Nothing unless the top-level column query opens, so a caller gets
        ' Nothing rather than an empty Collection when that first query fails. All fields are
        ' gathered in colQBFieldsTemp and handed back together at the end.
        Dim colQBFields As Collection = Nothing
        Dim arsParent As Arrayset = Nothing
        Dim arsChild As Arrayset = Nothing
        Dim arsGrandChild As Arrayset = Nothing
        Dim strSQL As String
        Dim strSQLChild As String
        Dim strCategory As String
        Dim intTab As Integer
        Dim lngTable As Long
        Dim lngField As Long
        Dim lngParentTable As Long
        Dim lngParentField As Long
        Dim arsCombo As Arrayset = Nothing
        Dim arsCombo2 As Arrayset = Nothing
        Dim arsChild2 As Arrayset = Nothing
        Dim arsGrandChild2 As Arrayset = Nothing
        Dim lngParentGridTable As Long
        Dim lngParentGridField As Long
        ' The insertion order of this list fixes the 1-based index later written as SWParent,
        ' SWCombo and SW<index> in the generated links. An index read back from a request
        ' therefore names the item at that position in a list built the same way, and any change
        ' to query order, sort order or append order shifts what every later index refers to.
        Dim colQBFieldsTemp As New Collection
        Dim strAfterDotClause As String

        Dim strFieldKeyList As String
        Dim objTableRow As TableRow
        Dim objTableCell As TableCell
        Dim strCellString As String
        Dim lngPGFID As Long
        Dim lngPGCID As Long

        colQBFields = Nothing

        ' This choice becomes the ORDER BY of every column query in the method: alphabetical by
        ' Description, or by screen layout order (Tab, then TabIndex within the tab). It therefore
        ' also decides the indexes described above.
        If v_blnSortAlpha Then
            strAfterDotClause = "RefColumn.Description"
        Else
            strAfterDotClause = "RefColumn.Tab, RefColumn.TabIndex"
        End If

        'Load the Parent columns into a colQBField object
        strSQL = "SELECT " & _
                    "RefParent.Tab_LinkID, " & _
                    "RefColumn.Col_ID, " & _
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
                    "RefColumn.CCNo, " & _
                    "RefColumn.InclTime " & _
                "FROM RefParent " & _
                "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " " & _
                "AND Not RefColumn.CType In ('U','T','F') " & _
                "AND RefColumn.Reference <> 'Y' " & _
                "AND (RefColumn.QBField = 'N' OR RefColumn.QBField Is Null) " & _
                "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') "
        ' The query above takes the columns of table v_lngTableNumber, excluding CType U, T and F,
        ' Reference 'Y', QBField values other than 'N' or Null, and Flags other than Null, empty
        ' or exactly v_strCustomHiddenFlags. Single quotes in the flags value are doubled so it
        ' stays inside its SQL literal, e.g. A'B becomes A''B. The literal zero columns give
        ' top-level rows the same shape as the grid rows. For Crystal Reports output, columns with
        ' CType 'M' are left out as well.
        If v_blnCrystalReportsFormatted Then
            strSQL = strSQL & "AND RefColumn.CType <> 'M' "
        End If
        strSQL = strSQL & "ORDER BY " & strAfterDotClause
        ' If this query does not open, nothing further runs, including the grid, combo and
        ' rendering steps, and the function returns Nothing.
        If objRefCommonDB.OpenArraySet(strSQL, arsParent) Then

            arsParent.MoveFirst()
            While Not arsParent.EOF

                ' A new clsQBField is created for each row because the collection holds the object
                ' itself. Reusing one instance would leave every entry showing the last row's
                ' values.
                Dim objQBField As New clsQBField

                ' Values are copied column by column from the current row. For top-level fields,
                ' ScreenType comes from the literal 'P' in the query, and all the parent and grid
                ' link columns come from the query's zero columns.
                objQBField.Tab_LinkID = arsParent.DefField("Tab_LinkID").Value
                objQBField.Col_ID = arsParent.DefField("Col_ID").Value
                objQBField.Category = arsParent.DefField("Category").Value
                objQBField.FieldDesc = arsParent.DefField("FieldDesc").Value
                objQBField.Description = arsParent.DefField("Description").Value
                objQBField.CCombo = arsParent.DefField("CCombo").Value
                objQBField.FieldType = arsParent.DefField("FieldType").Value
                objQBField.ScreenType = arsParent.DefField("ScreenType").Value
                objQBField.Parent_Tab_LinkID = arsParent.DefField("Parent_Tab_LinkID").Value
                objQBField.Parent_Col_ID = arsParent.DefField("Parent_Col_ID").Value
                objQBField.ParentGrid_Tab_LinkID = arsParent.DefField("ParentGrid_Tab_LinkID").Value
                objQBField.ParentGrid_Col_ID = arsParent.DefField("ParentGrid_Col_ID").Value
                objQBField.CheckType = arsParent.DefField("CheckType").Value
                objQBField.Grid_ID = arsParent.DefField("Grid_ID").Value
                objQBField.ParentGrid_Tab_LinkID2 = arsParent.DefField("ParentGrid_Tab_LinkID2").Value
                objQBField.ParentGrid_Col_ID2 = arsParent.DefField("ParentGrid_Col_ID2").Value
                objQBField.Encrypt = arsParent.DefField("Encrypt").Value
                objQBField.SuperEncrypt = arsParent.DefField("SuperEncrypt").Value
                objQBField.CCNo = arsParent.DefField("CCNo").Value
                ' InclTime is kept as a Boolean that is True only when the column holds exactly
                ' "Y". Null or any other text gives False.
                objQBField.InclTime = arsParent.DefField("InclTime").Value = "Y"

                ' Items are added with no key, so duplicates are kept and each item can be reached
                ' only by its position.
                colQBFieldsTemp.Add(objQBField, Nothing, Nothing, Nothing)

                ' r_tblFields is optional and works separately from v_blnWriteGrid. When it is
                ' given, each top-level field also gets a row in that server Table, and its combo
                ' choices follow directly beneath it.
                If Not IsNothing(r_tblFields) Then
                    ' The key has the form Tab_LinkID|Col_ID|Parent_Tab_LinkID|Parent_Col_ID. For
                    ' top-level fields the parent pair is always zero, so column 5 of table 12
                    ' gives 12|5|0|0.
                    strFieldKeyList = objQBField.Tab_LinkID & _
                                "|" & objQBField.Col_ID & _
                                "|" & NC(objQBField.Parent_Tab_LinkID) & _
                                "|" & NC(objQBField.Parent_Col_ID)
                    objTableRow = New TableRow()

                    ' The doSelect argument is "\nSW*" + key + "*-" + label. The label is
                    ' FieldDesc, or Description when FieldDesc is empty or only spaces. Single
                    ' quotes are stripped from the whole argument because it sits inside a
                    ' single-quoted script string in an attribute. The visible link text is always
                    ' Description.
                    strCellString = "<a href = ""#"" onclick=""javascript:doSelect('" & Replace(("\nSW*" & strFieldKeyList & "*-") & IIf(Len(Trim(objQBField.FieldDesc)) = 0, objQBField.Description, objQBField.FieldDesc), "'", "") & "');"">" & objQBField.Description & "</a>"
                    ' Top-level rows and the combo rows below use different FormatCell arguments,
                    ' and the combo rows also prefix " - " to their text.
                    objTableCell = FormatCell(strCellString, True, 100, 2)
                    objTableRow.Cells.Add(objTableCell)
                    r_tblFields.Rows.Add(objTableRow)

                    ' Combo fields get extra rows directly under their own row, listing what can
                    ' be picked through the combo. These rows go only into the Table. The matching
                    ' clsQBField items are added later, in the loop that runs over the whole
                    ' collection.
                    If objQBField.CCombo = "Y" Then
                        lngParentGridTable = objQBField.ParentGrid_Tab_LinkID
                        lngParentGridField = objQBField.ParentGrid_Col_ID

                        lngTable = objQBField.Tab_LinkID
                        lngField = objQBField.Col_ID

                        ' The number of RefUDFCombo rows for this table and column decides which
                        ' kind of combo expansion is offered.
                        strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & lngTable & " AND Col_ID = " & lngField

                        objRefCommonDB.OpenArraySet(strSQL, arsCombo)

                        If arsCombo.DefField("CountOfCombo").Value = 0 Then
                            ' With no RefUDFCombo rows, the columns of the table that RefCombo
                            ' links to this combo are listed. The filters match the top-level
                            ' query, except that QBField may be anything other than 'Y'.
                            ' RefColumn.Tab and RefColumn.TabIndex appear in the GROUP BY without
                            ' being selected, so either ORDER BY choice is valid on the grouped
                            ' result.
                            strSQL = "SELECT RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CType as FieldType, RefColumn.CheckType, RefColumn.Encrypt FROM RefCombo " & _
                                        "INNER JOIN RefParent ON RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID " & _
                                        "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                        "WHERE RefCombo.Tab_LinkID = " & lngTable & " AND RefCombo.Col_ID = " & lngField & " " & _
                                        "AND Not RefColumn.CType In ('U','T','F') " & _
                                        "AND RefColumn.Reference <> 'Y' " & _
                                        "AND (RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) " & _
                                        "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & _
                                        "GROUP BY RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference, RefColumn.Tab, RefColumn.SLabel, RefColumn.Description, RefColumn.CType, RefColumn.CheckType, RefColumn.TabIndex, RefColumn.Encrypt " & _
                                        "ORDER BY " & strAfterDotClause
                            'Load the Combo columns into a colQBField object
                            If objRefCommonDB.OpenArraySet(strSQL, arsGrandChild) Then
                                ' An empty or unopened result adds nothing, and the combo keeps
                                ' only its own row in the Table.
                                If Not arsGrandChild.IsEmptySet Then
                                    arsGrandChild.MoveFirst()
                                    While Not arsGrandChild.EOF
                                        ' The key pairs the chosen lookup column with the combo it
                                        ' is reached through. A combo at 12|7 whose lookup column
                                        ' is 30|2 gives 30|2|12|7.
                                        strFieldKeyList = arsGrandChild.DefField("Tab_LinkID").Value & "|" & arsGrandChild.DefField("Col_ID").Value & "|" & lngTable & "|" & lngField
                                        objTableRow = New TableRow()

                                        ' The label rules match the parent row: FieldDesc, or
                                        ' Description when FieldDesc is blank, with single quotes
                                        ' removed.
                                        strCellString = "<a href = ""#"" onclick=""javascript:doSelect('" & Replace(("\nSW*" & strFieldKeyList & "*-") & IIf(Len(Trim(arsGrandChild.DefField("FieldDesc").Value)) = 0, arsGrandChild.DefField("Description").Value, arsGrandChild.DefField("FieldDesc").Value), "'", "") & "');"">" & " - " & arsGrandChild.DefField("Description").Value & "</a>"
                                        objTableCell = FormatCell(strCellString, False, 100, 1)
                                        objTableRow.Cells.Add(objTableCell)
                                        r_tblFields.Rows.Add(objTableRow)
                                        arsGrandChild.MoveNext()
                                    End While
                                End If
                            End If
                        Else
                            ' When RefUDFCombo rows exist, two fixed choices are offered instead.
                            ' Both use Tab_LinkID -1, with Col_ID 0 for the code and 1 for the
                            ' description, and both carry the combo as parent, e.g. -1|0|12|7 and
                            ' -1|1|12|7. They match the two synthetic clsQBField items built later
                            ' for the same case.
                            strFieldKeyList = "-1|0|" & lngTable & "|" & lngField
                            objTableRow = New TableRow()

                            strCellString = "<a href = ""#"" onclick=""javascript:doSelect('" & "\nSW*" & strFieldKeyList & "*-Code');"">" & " - Code" & "</a>"
                            objTableCell = FormatCell(strCellString, False, 100, 1)
                            objTableRow.Cells.Add(objTableCell)
                            r_tblFields.Rows.Add(objTableRow)

                            strFieldKeyList = "-1|1|" & lngTable & "|" & lngField
                            objTableRow = New TableRow()

                            strCellString = "<a href = ""#"" onclick=""javascript:doSelect('" & "\nSW*" & strFieldKeyList & "*-Description');"">" & " - Description" & "</a>"
                            objTableCell = FormatCell(strCellString, False, 100, 1)
                            objTableRow.Cells.Add(objTableCell)
                            r_tblFields.Rows.Add(objTableRow)
                        End If
                    End If

                End If

                ' Advances to the next top-level column whether or not a Table was passed or the
                ' field was a combo.
                arsParent.MoveNext()
            End While

            'Load all Grid Columns into a colGrid object and then load any the fields to be populated in the Report Pick List into the colQBField object
            If v_intLevelToShow >= 2 Or v_intLevelToShow = 0 Then
                ' Only the grids of the main table are filtered by the custom hidden flags. GROUP
                ' BY yields one row per Grid_ID and child table pair, so a child table used by two
                ' grids appears twice, once with each Grid_ID.
                strSQLChild = "SELECT Grid_ID, Child_Tab_LinkID FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " " & _
                    "AND (RefGrids.Flags Is Null OR RefGrids.Flags = '' OR RefGrids.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & _
                    "GROUP BY Grid_ID, Child_Tab_LinkID"
                ' If this query fails to open or returns no rows, every grid level is skipped, but
                ' the top-level fields already collected are kept.
                If objRefCommonDB.OpenArraySet(strSQLChild, arsChild) Then
                    With arsChild
                        If Not .IsEmptySet Then
                            .MoveFirst()
                            While Not .EOF
                                ' Unlike the top-level query, QBField must equal 'N' here, so
                                ' child columns whose QBField is Null are left out. The zero
                                ' columns keep the row shape used above, but ScreenType and
                                ' Grid_ID are set in code rather than read from the query.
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
                                            "RefColumn.Encrypt, " & _
                                            "RefColumn.SuperEncrypt, " & _
                                            "RefColumn.CCNo, " & _
                                            "0 As Grid_ID, " & _
                                            "RefColumn.InclTime " & _
                                        "FROM RefParent " & _
                                        "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                        "WHERE RefParent.Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & " AND " & _
                                        "Not RefColumn.CType In ('U','T','F') AND " & _
                                        "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & _
                                        "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & _
                                        "ORDER BY " & strAfterDotClause
                                'Load the Parent columns into a colQBField object
                                If objRefCommonDB.OpenArraySet(strSQL, arsGrandChild) Then
                                    If Not arsGrandChild.IsEmptySet Then
                                        arsGrandChild.MoveFirst()
                                        While Not arsGrandChild.EOF

                                            ' Declared inside the loop body, so each row gets its
                                            ' own instance in the collection.
                                            Dim objQBField As New clsQBField

                                            objQBField.Tab_LinkID = arsGrandChild.DefField("Tab_LinkID").Value
                                            objQBField.Col_ID = arsGrandChild.DefField("Col_ID").Value
                                            objQBField.Category = arsGrandChild.DefField("Category").Value
                                            objQBField.FieldDesc = arsGrandChild.DefField("FieldDesc").Value
                                            objQBField.Description = arsGrandChild.DefField("Description").Value
                                            objQBField.CCombo = arsGrandChild.DefField("CCombo").Value
                                            objQBField.FieldType = arsGrandChild.DefField("FieldType").Value
                                            ' Grid fields are marked "G". Their parent pair is
                                            ' forced to zero, and their grid link columns come
                                            ' from the query's zero columns.
                                            objQBField.ScreenType = "G"
                                            objQBField.Parent_Tab_LinkID = 0
                                            objQBField.Parent_Col_ID = 0
                                            objQBField.ParentGrid_Tab_LinkID = arsGrandChild.DefField("ParentGrid_Tab_LinkID").Value
                                            objQBField.ParentGrid_Col_ID = arsGrandChild.DefField("ParentGrid_Col_ID").Value
                                            ' For grid and deeper fields, CheckType is reduced to
                                            ' "Y" or "N", so anything other than "Y", including
                                            ' Null, becomes "N". Top-level fields keep the raw
                                            ' CheckType value.
                                            objQBField.CheckType = IIf(CC(arsGrandChild.DefField("CheckType").Value) = "Y", "Y", "N")
                                            ' Inside With arsChild, the leading dot reads Grid_ID
                                            ' from the current first-level RefGrids row, not from
                                            ' the column row.
                                            objQBField.Grid_ID = .DefField("Grid_ID").Value
                                            objQBField.Encrypt = arsGrandChild.DefField("Encrypt").Value
                                            objQBField.SuperEncrypt = arsGrandChild.DefField("SuperEncrypt").Value
                                            objQBField.CCNo = arsGrandChild.DefField("CCNo").Value
                                            objQBField.InclTime = arsGrandChild.DefField("InclTime").Value = "Y"

                                            colQBFieldsTemp.Add(objQBField, Nothing, Nothing, Nothing)


                                            arsGrandChild.MoveNext()
                                        End While
                                    End If
                                End If

                                'Find the child tables of the current child table
                                If v_intLevelToShow >= 3 Or v_intLevelToShow = 0 Then
                                    strSQLChild = "SELECT Grid_ID, Child_Tab_LinkID FROM RefGrids WHERE Tab_LinkID = " & .DefField("Child_Tab_LinkID").Value & " GROUP BY Grid_ID, Child_Tab_LinkID"
                                    If objRefCommonDB.OpenArraySet(strSQLChild, arsChild2) Then
                                        ' From here down, a leading dot refers to arsChild2 until
                                        ' its With ends. The column queries still name arsChild2
                                        ' explicitly when building SQL.
                                        With arsChild2
                                            If Not .IsEmptySet Then
                                                .MoveFirst()
                                                While Not .EOF
                                                    ' Same column filters as the first grid level,
                                                    ' applied to the table in the current second-level
                                                    ' grid. QBField must again be exactly 'N'.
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
                                                                "RefColumn.Encrypt, " & _
                                                                "RefColumn.SuperEncrypt, " & _
                                                                "RefColumn.CCNo, " & _
                                                                "0 As Grid_ID, " & _
                                                                "RefColumn.InclTime " & _
                                                            "FROM RefParent " & _
                                                            "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                                            "WHERE RefParent.Tab_LinkID = " & arsChild2.DefField("Child_Tab_LinkID").Value & " AND " & _
                                                            "Not RefColumn.CType In ('U','T','F') AND " & _
                                                            "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & _
                                                            "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & _
                                                            "ORDER BY " & strAfterDotClause
                                                    'Load the Parent columns into a colQBField object
                                                    If objRefCommonDB.OpenArraySet(strSQL, arsCombo2) Then
                                                        If Not arsCombo2.IsEmptySet Then
                                                            arsCombo2.MoveFirst()
                                                            While Not arsCombo2.EOF
                                                                ' lngPGFID and lngPGCID are overwritten on each row,
                                                                ' so after this loop they hold the Tab_LinkID and
                                                                ' Col_ID of the last second-level row read. Every
                                                                ' third-level field below records that pair as
                                                                ' ParentGrid_Tab_LinkID2 and ParentGrid_Col_ID2. If
                                                                ' this query returns nothing, they keep the values
                                                                ' from an earlier pass, or zero if there was none.
                                                                lngPGFID = arsCombo2.DefField("Tab_LinkID").Value
                                                                lngPGCID = arsCombo2.DefField("Col_ID").Value
                                                                Dim objQBField As New clsQBField

                                                                objQBField.Tab_LinkID = arsCombo2.DefField("Tab_LinkID").Value
                                                                objQBField.Col_ID = arsCombo2.DefField("Col_ID").Value
                                                                ' Headings in the printed tree start wherever the
                                                                ' Category text changes. The " (1)" suffix makes
                                                                ' second-level fields open their own heading, even
                                                                ' when their table's User_Reference matches the
                                                                ' level above.
                                                                objQBField.Category = arsCombo2.DefField("Category").Value & " (1)"
                                                                objQBField.FieldDesc = arsCombo2.DefField("FieldDesc").Value
                                                                objQBField.Description = arsCombo2.DefField("Description").Value
                                                                objQBField.CCombo = arsCombo2.DefField("CCombo").Value
                                                                objQBField.FieldType = arsCombo2.DefField("FieldType").Value
                                                                objQBField.ScreenType = "G"
                                                                objQBField.Parent_Tab_LinkID = arsCombo2.DefField("Parent_Tab_LinkID").Value
                                                                objQBField.Parent_Col_ID = arsCombo2.DefField("Parent_Col_ID").Value
                                                                objQBField.ParentGrid_Tab_LinkID = arsGrandChild.DefField("Tab_LinkID").Value
                                                                objQBField.ParentGrid_Col_ID = arsGrandChild.DefField("Col_ID").Value
                                                                objQBField.CheckType = IIf(CC(arsCombo2.DefField("CheckType").Value) = "Y", "Y", "N")
                                                                ' Grid_ID here comes from the second-level RefGrids
                                                                ' row that led to this table.
                                                                objQBField.Grid_ID = arsChild2.DefField("Grid_ID").Value
                                                                objQBField.Encrypt = arsCombo2.DefField("Encrypt").Value
                                                                objQBField.SuperEncrypt = arsCombo2.DefField("SuperEncrypt").Value
                                                                objQBField.CCNo = arsCombo2.DefField("CCNo").Value
                                                                objQBField.InclTime = arsCombo2.DefField("InclTime").Value = "Y"

                                                                ' Second-level fields are appended right after the
                                                                ' first-level fields of the grid table they hang
                                                                ' under, before moving to the next first-level grid.
                                                                colQBFieldsTemp.Add(objQBField, Nothing, Nothing, Nothing)

                                                                arsCombo2.MoveNext()
                                                            End While
                                                        End If
                                                    End If

                                                    'Find the child tables of the current child table
                                                    strSQLChild = "SELECT Grid_ID, Child_Tab_LinkID FROM RefGrids WHERE Tab_LinkID = " & _
                                                        arsChild2.DefField("Child_Tab_LinkID").Value & " GROUP BY Grid_ID, Child_Tab_LinkID"
                                                    ' No further level check applies at this depth, so a
                                                    ' v_intLevelToShow of 3 already includes this third
                                                    ' grid level. The grids read here are those of the
                                                    ' current second-level table.
                                                    If objRefCommonDB.OpenArraySet(strSQLChild, arsGrandChild2) Then
                                                        With arsGrandChild2
                                                            If Not .IsEmptySet Then
                                                                .MoveFirst()
                                                                While Not .EOF
                                                                    ' Same filters again, applied to the table in the
                                                                    ' current third-level grid. The selected column list
                                                                    ' repeats Grid_ID, and the field below takes its
                                                                    ' Grid_ID from the RefGrids row instead of from this
                                                                    ' query.
                                                                    strSQL = "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CCombo, RefColumn.CType as FieldType, 0 As Parent_Tab_LinkID, 0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, RefColumn.CheckType, 0 As Grid_ID, RefColumn.Encrypt, RefColumn.SuperEncrypt, RefColumn.CCNo, 0 As Grid_ID, RefColumn.InclTime FROM RefParent INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                                                    "WHERE RefParent.Tab_LinkID = " & arsGrandChild2.DefField("Child_Tab_LinkID").Value & " AND " & _
                                                                    "Not RefColumn.CType In ('U','T','F') AND " & _
                                                                    "RefColumn.Reference <> 'Y' AND RefColumn.QBField = 'N' AND " & _
                                                                    "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & _
                                                                    "ORDER BY " & strAfterDotClause
                                                                    'Load the Parent columns into a colQBField object
                                                                    If objRefCommonDB.OpenArraySet(strSQL, arsCombo2) Then
                                                                        If Not arsCombo2.IsEmptySet Then
                                                                            arsCombo2.MoveFirst()
                                                                            While Not arsCombo2.EOF

                                                                                Dim objQBField As New clsQBField

                                                                                objQBField.Tab_LinkID = arsCombo2.DefField("Tab_LinkID").Value
                                                                                objQBField.Col_ID = arsCombo2.DefField("Col_ID").Value
                                                                                ' " (2)" separates third-level headings from
                                                                                ' second-level ones, in the same way " (1)" did one
                                                                                ' level up.
                                                                                objQBField.Category = arsCombo2.DefField("Category").Value & " (2)"
                                                                                objQBField.FieldDesc = arsCombo2.DefField("FieldDesc").Value
                                                                                objQBField.Description = arsCombo2.DefField("Description").Value
                                                                                objQBField.CCombo = arsCombo2.DefField("CCombo").Value
                                                                                objQBField.FieldType = arsCombo2.DefField("FieldType").Value
                                                                                objQBField.ScreenType = "G"
                                                                                objQBField.Parent_Tab_LinkID = arsCombo2.DefField("Parent_Tab_LinkID").Value
                                                                                objQBField.Parent_Col_ID = arsCombo2.DefField("Parent_Col_ID").Value
                                                                                objQBField.ParentGrid_Tab_LinkID = arsGrandChild.DefField("Tab_LinkID").Value
                                                                                objQBField.ParentGrid_Col_ID = arsGrandChild.DefField("Col_ID").Value
                                                                                objQBField.CheckType = IIf(CC(arsCombo2.DefField("CheckType").Value) = "Y", "Y", "N")
                                                                                ' Grid_ID comes from the third-level RefGrids row.
                                                                                ' The ParentGrid_*2 pair comes from the saved last
                                                                                ' second-level row.
                                                                                objQBField.Grid_ID = arsGrandChild2.DefField("Grid_ID").Value
                                                                                objQBField.ParentGrid_Tab_LinkID2 = lngPGFID
                                                                                objQBField.ParentGrid_Col_ID2 = lngPGCID
                                                                                objQBField.Encrypt = arsCombo2.DefField("Encrypt").Value
                                                                                objQBField.SuperEncrypt = arsCombo2.DefField("SuperEncrypt").Value
                                                                                objQBField.CCNo = arsCombo2.DefField("CCNo").Value
                                                                                objQBField.InclTime = arsCombo2.DefField("InclTime").Value = "Y"

                                                                                ' Third-level fields follow the second-level fields
                                                                                ' of the grid they hang under, so the collection is
                                                                                ' grouped depth-first by grid.
                                                                                colQBFieldsTemp.Add(objQBField, Nothing, Nothing, Nothing)

                                                                                arsCombo2.MoveNext()
                                                                            End While
                                                                        End If
                                                                    End If
                                                                    ' Inside nested With blocks a leading dot binds to
                                                                    ' the innermost With, so this advances
                                                                    ' arsGrandChild2. The enclosing loops call
                                                                    ' arsChild2.MoveNext and arsChild.MoveNext by name.
                                                                    .MoveNext()
                                                                End While
                                                            End If
                                                        End With
                                                    End If
                                                    arsChild2.MoveNext()
                                                End While
                                            End If
                                        End With
                                    End If
                                End If

                                arsChild.MoveNext()
                            End While
                        End If
                    End With
                End If
            End If

            ' When the collection is empty, rendering and combo expansion are skipped, and an
            ' empty Collection (not Nothing) is returned.
            If colQBFieldsTemp.Count > 0 Then

                ' Write top table name
                intTab = 1
                Dim objQBFieldInnerLoop As clsQBField
                ' The first item's Category seeds strCategory. The loop then prints a new heading
                ' only when a later item's Category differs from it.
                objQBFieldInnerLoop = colQBFieldsTemp.Item(intTab)
                strCategory = CC(objQBFieldInnerLoop.Category)
                Dim strKey As String
                strKey = ConvertKey(intTab - 1 + 2000)
                ' intStartTab holds the 1-based index of the first field in the current heading
                ' group. The first group always starts at 1.
                Dim intStartTab As Long = intTab
                ' SWParent and SWCombo from the request say which heading group is open and which
                ' combo is expanded, both as collection indexes produced by an earlier render. If
                ' the second group begins at item 8, its heading link carries SWParent=8, and on
                ' the next request only fields whose intStartTab is 8 get rows.
                Dim lngActiveTable As Long = NC(GetCgiValue(Sys, "SWParent", False))
                Dim lngActiveCombo As Long = NC(GetCgiValue(Sys, "SWCombo", False))
                ' Holds the index of the most recent combo met in the loop, so that combo's
                ' expansion rows can be compared with SWCombo.
                Dim lngActiveComboRow As Long

                ' HTML is printed through r_objPL only when v_blnWriteGrid is set. Otherwise this
                ' loop still rewrites FieldDesc and expands combos into the collection.
                If v_blnWriteGrid Then
                    ' getValue returns the value of the checked radio in a named group. The links
                    ' below splice getValue('SaveType') into their URLs, so the SaveType sent is
                    ' whichever radio named SaveType is checked at click time.
                    r_objPL.PrintLine("<SCRIPT LANGUAGE=""JavaScript"">")
                    r_objPL.PrintLine("    function getValue(radioGroupName) {")
                    r_objPL.PrintLine("        radios = document.getElementsByName(radioGroupName);")
                    r_objPL.PrintLine("        for (i = 0; i < radios.length; i++) {")
                    r_objPL.PrintLine("            if (radios[i].checked) return radios[i].value;")
                    r_objPL.PrintLine("        }")
                    r_objPL.PrintLine("    }")
                    r_objPL.PrintLine("</SCRIPT>")
                    ' The first heading's link reopens the top frame with SWParent=1, the first
                    ' group's start index. The '+...+' fragments close and reopen the
                    ' single-quoted window.open string, so the browser evaluates getValue when the
                    ' link is clicked.
                    strCellString = Sys.SWServerName & Sys.WebForm & _
                                   "?Activity=" & EncodeQueryValue(GetCgiValue(Sys, "Activity", False)) & _
                                   "&QueryID=" & v_lngQueryID & _
                                   "&TableNumber=" & v_lngTableNumber & _
                                   "&SaveType='+getValue('SaveType')+'" & _
                                   "&SWParent=" & intTab & _
                                   "&UserString=" & Sys.objSecurity.UserString & _
                                   WriteAddParams(Sys, v_strWhereClause)
                    r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                    ' Clicking a label sets m_blnClicked to 1, which stops the hover highlighting
                    ' on every cell while the new page loads.
                    r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT onMouseOver=""if (m_blnClicked==0){this.style.background = '#9EBEF5'}"" onMouseOut=""if (m_blnClicked==0){this.style.background = '#ffffff'};""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><b><i><label onclick=""this.style.color='aqua';m_blnClicked=1;javascript:window.open('" & strCellString & "','_top');"" style=""font-family: Arial; font-size: 10pt; cursor: pointer;"">" & strCategory & "</label></i></b></FONT></TD>")
                    r_objPL.PrintLine("</tr>")
                End If

                ' For evaluates colQBFieldsTemp.Count once, on entry, so combo items appended
                ' inside the loop are never visited. With 10 items and a combo at 3 that adds 4
                ' columns, the loop still ends at 10, and items 11 to 14 get no heading check, no
                ' FieldDesc rewrite and no further expansion.
                For intTab = 1 To colQBFieldsTemp.Count

                    objQBFieldInnerLoop = colQBFieldsTemp.Item(intTab)

                    ' FieldDesc is rewritten in place to "label (description)", or to just the
                    ' description when the label is blank. This changes the objects the caller
                    ' receives.
                    If Len(Trim(objQBFieldInnerLoop.FieldDesc)) > 0 Then
                        objQBFieldInnerLoop.FieldDesc = objQBFieldInnerLoop.FieldDesc & " (" & objQBFieldInnerLoop.Description & ")"
                    Else
                        objQBFieldInnerLoop.FieldDesc = objQBFieldInnerLoop.Description
                    End If

                    If v_blnWriteGrid Then

                        ' Write table name
                        If strCategory <> CC(objQBFieldInnerLoop.Category) Then
                            ' A blank spacer row separates groups. The new heading's link carries
                            ' this item's index as SWParent, and that index becomes intStartTab
                            ' for the group. Unlike the first heading, this link sends QBTop and
                            ' QBLeft instead of SaveType.
                            r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT>&nbsp;</TD>")
                            r_objPL.PrintLine("</tr>")
                            intStartTab = intTab
                            strCellString = Sys.SWServerName & Sys.WebForm & _
                                           "?Activity=" & EncodeQueryValue(GetCgiValue(Sys, "Activity", False)) & _
                                           "&QueryID=" & v_lngQueryID & _
                                           "&TableNumber=" & v_lngTableNumber & _
                                           "&QBTop='+GetTop()+'" & _
                                           "&QBLeft='+GetLeft()+'" & _
                                           "&SWParent=" & intTab & _
                                           "&UserString=" & Sys.objSecurity.UserString & _
                                           WriteAddParams(Sys, v_strWhereClause)
                            strCategory = CC(objQBFieldInnerLoop.Category)
                            r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                            r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT onMouseOver=""if (m_blnClicked==0){this.style.background = '#9EBEF5'}"" onMouseOut=""if (m_blnClicked==0){this.style.background = '#ffffff'};""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><b><i><label onclick=""this.style.color='aqua';m_blnClicked=1;javascript:window.open('" & strCellString & "','_top');"" style=""font-family: Arial; font-size: 10pt; cursor: pointer;"">" & strCategory & "</label></i></b></FONT></TD>")
                            r_objPL.PrintLine("</tr>")
                        End If

                        ' Field rows are printed only for the group whose starting index equals
                        ' SWParent. Every other group shows just its heading.
                        If intStartTab = lngActiveTable Then
                            r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                        End If

                        ' Each non-combo field in the open group links with ActType=SAVETREE and
                        ' SW<index>=Y, e.g. SW12=Y for the twelfth item. The link passes SWParent
                        ' and SWCombo forward, so the tree reopens the way it was.
                        If objQBFieldInnerLoop.CCombo <> "Y" Then
                            ' Write fields
                            If intStartTab = lngActiveTable Then
                                strCellString = Sys.SWServerName & Sys.WebForm & _
                                    "?Activity=" & EncodeQueryValue(GetCgiValue(Sys, "Activity", False)) & _
                                       "&ActType=SAVETREE" & _
                                       "&QueryID=" & v_lngQueryID & _
                                       "&TableNumber=" & v_lngTableNumber & _
                                       "&SaveType='+getValue('SaveType')+'" & _
                                       "&SW" & intTab & "=Y" & _
                                       "&SWParent=" & lngActiveTable & _
                                       "&SWCombo=" & lngActiveCombo & _
                                       "&QBTop='+GetTop()+'" & _
                                       "&QBLeft='+GetLeft()+'" & _
                                       "&UserString=" & Sys.objSecurity.UserString & _
                                       WriteAddParams(Sys, v_strWhereClause)
                                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT onMouseOver=""if (m_blnClicked==0){this.style.background = '#9EBEF5'}"" onMouseOut=""if (m_blnClicked==0){this.style.background = '#ffffff'};""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000>&nbsp;&nbsp;&nbsp;&nbsp;<label onclick=""this.style.color='aqua';m_blnClicked=1;javascript:window.open('" & strCellString & "','_top');"" style=""font-family: Arial; font-size: 9pt; cursor: pointer;"">" & CC(objQBFieldInnerLoop.FieldDesc) & "</label></FONT></TD>")
                            End If
                        Else
                            ' Recorded even when the group is closed, so the expansion that
                            ' follows is always compared with the combo that produced it.
                            lngActiveComboRow = intTab 'gets the position in the collection of this combo
                            If intStartTab = lngActiveTable Then
                                ' A combo's link does not save. It reloads with SWParent set to
                                ' the group start and SWCombo set to the combo's own index, which
                                ' opens its choices.
                                strCellString = Sys.SWServerName & Sys.WebForm & _
                                                "?Activity=" & EncodeQueryValue(GetCgiValue(Sys, "Activity", False)) & _
                                                "&QueryID=" & v_lngQueryID & _
                                                "&TableNumber=" & v_lngTableNumber & _
                                                "&SaveType='+getValue('SaveType')+'" & _
                                                "&SWParent=" & intStartTab & _
                                                "&SWCombo=" & intTab & _
                                                "&QBTop='+GetTop()+'" & _
                                                "&QBLeft='+GetLeft()+'" & _
                                                "&UserString=" & Sys.objSecurity.UserString & _
                                                WriteAddParams(Sys, v_strWhereClause)
                                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT onMouseOver=""if (m_blnClicked==0){this.style.background = '#9EBEF5'}"" onMouseOut=""if (m_blnClicked==0){this.style.background = '#ffffff'};""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><b><label onclick=""this.style.color='aqua';m_blnClicked=1;javascript:window.open('" & strCellString & "','_top');"" style=""font-family: Arial; font-size: 9pt; cursor: pointer;"">" & "&nbsp;&nbsp;&nbsp;&nbsp;" & CC(objQBFieldInnerLoop.FieldDesc) & "</label></b></FONT></TD>")  '09/10/2004 - Bug 12939 Making Combo as bold.
                            End If
                        End If
                        ' Closes the row opened for the open group. The open and close share one
                        ' condition, so closed groups print no row at all.
                        If intStartTab = lngActiveTable Then
                            r_objPL.PrintLine("</tr>")
                        End If
                    End If

                    ' Every combo in the collection is expanded into clsQBField items, whether or
                    ' not a grid is written. Only the printing below depends on the open group and
                    ' combo.
                    If objQBFieldInnerLoop.CCombo = "Y" Then
                        lngParentGridTable = objQBFieldInnerLoop.ParentGrid_Tab_LinkID
                        lngParentGridField = objQBFieldInnerLoop.ParentGrid_Col_ID

                        lngTable = objQBFieldInnerLoop.Tab_LinkID
                        lngField = objQBFieldInnerLoop.Col_ID

                        ' Same test as for the Table rows. No RefUDFCombo rows means the linked
                        ' table's columns are added. Otherwise the fixed code and description pair
                        ' is added.
                        strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & lngTable & " AND Col_ID = " & lngField

                        objRefCommonDB.OpenArraySet(strSQL, arsCombo)

                        If arsCombo.DefField("CountOfCombo").Value = 0 Then
                            ' This version of the combo column query also selects and groups by
                            ' InclTime, so the appended items can carry it.
                            strSQL = "SELECT RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference As Category, RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CType as FieldType, RefColumn.CheckType, RefColumn.Encrypt, RefColumn.InclTime FROM RefCombo " & _
                                        "INNER JOIN RefParent ON RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID " & _
                                        "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                        "WHERE RefCombo.Tab_LinkID = " & lngTable & " AND RefCombo.Col_ID = " & lngField & " " & _
                                        "AND Not RefColumn.CType In ('U','T','F') " & _
                                        "AND RefColumn.Reference <> 'Y' " & _
                                        "AND (RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) " & _
                                        "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(v_strCustomHiddenFlags, "'", "''") & "') " & _
                                        "GROUP BY RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference, RefColumn.Tab, RefColumn.SLabel, RefColumn.Description, RefColumn.CType, RefColumn.CheckType, RefColumn.TabIndex, RefColumn.Encrypt, RefColumn.InclTime " & _
                                        "ORDER BY " & strAfterDotClause
                            'Load the Combo columns into a colQBField object
                            If objRefCommonDB.OpenArraySet(strSQL, arsGrandChild) Then
                                If Not arsGrandChild.IsEmptySet Then
                                    arsGrandChild.MoveFirst()
                                    While Not arsGrandChild.EOF

                                        Dim objQBField As New clsQBField

                                        objQBField.Tab_LinkID = arsGrandChild.DefField("Tab_LinkID").Value
                                        objQBField.Col_ID = arsGrandChild.DefField("Col_ID").Value
                                        objQBField.Category = arsGrandChild.DefField("Category").Value
                                        ' Appended items lie beyond the loop's end and are never
                                        ' rewritten there. FieldDesc is therefore composed here in
                                        ' the same "label (description)" form.
                                        If Len(Trim(arsGrandChild.DefField("FieldDesc").Value)) > 0 Then
                                            objQBField.FieldDesc = arsGrandChild.DefField("FieldDesc").Value & " (" & arsGrandChild.DefField("Description").Value & ")"
                                        Else
                                            objQBField.FieldDesc = arsGrandChild.DefField("Description").Value
                                        End If
                                        objQBField.Description = arsGrandChild.DefField("Description").Value
                                        objQBField.FieldType = arsGrandChild.DefField("FieldType").Value
                                        ' ScreenType "C", with the parent pair set to the combo
                                        ' column and the grid pair copied from the combo, ties
                                        ' each choice back to the combo and to any grid the combo
                                        ' sits in.
                                        objQBField.ScreenType = "C"
                                        objQBField.Parent_Tab_LinkID = lngTable
                                        objQBField.Parent_Col_ID = lngField
                                        objQBField.ParentGrid_Tab_LinkID = lngParentGridTable
                                        objQBField.ParentGrid_Col_ID = lngParentGridField
                                        objQBField.CheckType = IIf(CC(arsGrandChild.DefField("CheckType").Value) = "Y", "Y", "N")
                                        objQBField.Encrypt = arsGrandChild.DefField("Encrypt").Value
                                        objQBField.InclTime = arsGrandChild.DefField("InclTime").Value = "Y"

                                        ' Added while the outer loop is running. This grows the
                                        ' returned collection but not the range of that loop.
                                        colQBFieldsTemp.Add(objQBField, Nothing, Nothing, Nothing)

                                        If v_blnWriteGrid Then
                                            ' A choice is printed only when its combo lies in the
                                            ' open group and the combo's index equals SWCombo.
                                            ' Right after the Add, colQBFieldsTemp.Count is this
                                            ' new item's position, so SW<Count>=Y names the
                                            ' appended choice.
                                            If intStartTab = lngActiveTable And lngActiveComboRow = lngActiveCombo Then
                                                r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                                                strCellString = Sys.SWServerName & Sys.WebForm & _
                                                   "?Activity=" & EncodeQueryValue(GetCgiValue(Sys, "Activity", False)) & _
                                                       "&ActType=SAVETREE" & _
                                                       "&QueryID=" & v_lngQueryID & _
                                                       "&TableNumber=" & v_lngTableNumber & _
                                                       "&SaveType='+getValue('SaveType')+'" & _
                                                       "&SW" & colQBFieldsTemp.Count & "=Y" & _
                                                       "&SWParent=" & lngActiveTable & _
                                                       "&SWCombo=" & lngActiveCombo & _
                                                       "&QBTop='+GetTop()+'" & _
                                                       "&QBLeft='+GetLeft()+'" & _
                                                       "&UserString=" & Sys.objSecurity.UserString & _
                                                       WriteAddParams(Sys, v_strWhereClause)
                                                ' Choice rows use deeper non-breaking-space
                                                ' indentation than fields, so they appear nested
                                                ' under their combo.
                                                r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT onMouseOver=""if (m_blnClicked==0){this.style.background = '#9EBEF5'}"" onMouseOut=""if (m_blnClicked==0){this.style.background = '#ffffff'};""><FONT SIZE=1 FACE=""Arial"" COLOR=#000000><label onclick=""this.style.color='aqua';m_blnClicked=1;javascript:window.open('" & strCellString & "','_top');"" style=""font-family: Arial; font-size: 9pt; cursor: pointer;"">" & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & CC(objQBField.FieldDesc) & "</label></FONT></TD>")
                                                r_objPL.PrintLine("</tr>")
                                            End If
                                        End If
                                        arsGrandChild.MoveNext()
                                    End While
                                End If
                            End If
                        Else
                            ' With RefUDFCombo rows, two synthetic fields are added with
                            ' Tab_LinkID -1. Col_ID 0 is the code and Col_ID 1 the description,
                            ' both with FieldType "C", CheckType "N", Encrypt "N" and InclTime
                            ' False. A combo described as Status yields "Status - Code" and
                            ' "Status - Description".
                            Dim strComboDesc As String
                            strComboDesc = objQBFieldInnerLoop.Description
                            Dim objQBField As New clsQBField
                            objQBField.Tab_LinkID = -1
                            objQBField.Col_ID = 0
                            objQBField.Category = "Code"
                            objQBField.FieldDesc = strComboDesc & " - " & "Code"
                            objQBField.Description = "Code"
                            objQBField.FieldType = "C"
                            objQBField.ScreenType = "C"
                            objQBField.Parent_Tab_LinkID = lngTable
                            objQBField.Parent_Col_ID = lngField
                            objQBField.ParentGrid_Tab_LinkID = lngParentGridTable
                            objQBField.ParentGrid_Col_ID = lngParentGridField
                            objQBField.CheckType = "N"
                            objQBField.Encrypt = "N"
                            objQBField.InclTime = False

                            ' The Code item is appended first, so its index is one less than the
                            ' Description item added after it.
                            colQBFieldsTemp.Add(objQBField, Nothing, Nothing, Nothing)

                            If v_blnWriteGrid Then
                                ' Same open-group and open-combo test as the lookup columns. Count
                                ' again gives the index of the item just added.
                                If intStartTab = lngActiveTable And lngActiveComboRow = lngActiveCombo Then
                                    r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                                    strCellString = Sys.SWServerName & Sys.WebForm & _
                                       "?Activity=" & EncodeQueryValue(GetCgiValue(Sys, "Activity", False)) & _
                                           "&ActType=SAVETREE" & _
                                           "&QueryID=" & v_lngQueryID & _
                                           "&TableNumber=" & v_lngTableNumber & _
                                           "&SaveType='+getValue('SaveType')+'" & _
                                           "&SW" & colQBFieldsTemp.Count & "=Y" & _
                                           "&SWParent=" & lngActiveTable & _
                                           "&SWCombo=" & lngActiveCombo & _
                                           "&QBTop='+GetTop()+'" & _
                                           "&QBLeft='+GetLeft()+'" & _
                                           "&UserString=" & Sys.objSecurity.UserString & _
                                           WriteAddParams(Sys, v_strWhereClause)
                                    r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT onMouseOver=""if (m_blnClicked==0){this.style.background = '#9EBEF5'}"" onMouseOut=""if (m_blnClicked==0){this.style.background = '#ffffff'};""><FONT SIZE=1 FACE=""Arial"" COLOR=#000000><label onclick=""this.style.color='aqua';m_blnClicked=1;javascript:window.open('" & strCellString & "','_top');"" style=""font-family: Arial; font-size: 9pt; cursor: pointer;"">" & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & CC(objQBField.FieldDesc) & "</label></FONT></TD>")
                                    r_objPL.PrintLine("</tr>")
                                End If
                            End If
                            ' The Description item goes straight after Code. If the combo's
                            ' expansion puts Code at 15, Description is 16, and their links send
                            ' SW15=Y and SW16=Y.
                            Dim objQBField2 As New clsQBField
                            objQBField2.Tab_LinkID = -1
                            objQBField2.Col_ID = 1
                            objQBField2.Category = "Description"
                            objQBField2.FieldDesc = strComboDesc & " - " & "Description"
                            objQBField2.Description = "Description"
                            objQBField2.FieldType = "C"
                            objQBField2.ScreenType = "C"
                            objQBField2.Parent_Tab_LinkID = lngTable
                            objQBField2.Parent_Col_ID = lngField
                            objQBField2.ParentGrid_Tab_LinkID = lngParentGridTable
                            objQBField2.ParentGrid_Col_ID = lngParentGridField
                            objQBField2.CheckType = "N"
                            objQBField2.Encrypt = "N"
                            objQBField2.InclTime = False

                            colQBFieldsTemp.Add(objQBField2, Nothing, Nothing, Nothing)

                            If v_blnWriteGrid Then
                                ' Uses the same printing test as the Code row, so both choices
                                ' appear or neither does.
                                If intStartTab = lngActiveTable And lngActiveComboRow = lngActiveCombo Then
                                    r_objPL.PrintLine("<tr VALIGN=""TOP"">")
                                    strCellString = Sys.SWServerName & Sys.WebForm & _
                                       "?Activity=" & EncodeQueryValue(GetCgiValue(Sys, "Activity", False)) & _
                                           "&ActType=SAVETREE" & _
                                           "&QueryID=" & v_lngQueryID & _
                                           "&TableNumber=" & v_lngTableNumber & _
                                           "&SaveType='+getValue('SaveType')+'" & _
                                           "&SW" & colQBFieldsTemp.Count & "=Y" & _
                                           "&SWParent=" & lngActiveTable & _
                                           "&SWCombo=" & lngActiveCombo & _
                                           "&QBTop='+GetTop()+'" & _
                                           "&QBLeft='+GetLeft()+'" & _
                                           "&UserString=" & Sys.objSecurity.UserString & _
                                           WriteAddParams(Sys, v_strWhereClause)
                                    r_objPL.PrintLine("<TD NOWRAP BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT onMouseOver=""if (m_blnClicked==0){this.style.background = '#9EBEF5'}"" onMouseOut=""if (m_blnClicked==0){this.style.background = '#ffffff'};""><FONT SIZE=1 FACE=""Arial"" COLOR=#000000><label onclick=""this.style.color='aqua';m_blnClicked=1;javascript:window.open('" & strCellString & "','_top');"" style=""font-family: Arial; font-size: 9pt; cursor: pointer;"">" & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & CC(objQBField2.FieldDesc) & "</label></FONT></TD>")
                                    r_objPL.PrintLine("</tr>")
                                End If
                            End If
                        End If

                    End If

                Next
            End If
            ' Returned whether or not the rendering ran. Items appended during combo expansion are
            ' included after the originally collected fields.
            colQBFields = colQBFieldsTemp
        End If

        ' Nothing only when the top-level column query did not open.
        Return colQBFields
    End Function

    'PURPOSE:  Encode a value for use in a query string that is placed inside a script string in an HTML attribute
    Private Function EncodeQueryValue(ByVal v_objValue As Object) As String
        ' Concatenating with "" turns Nothing into an empty string before encoding.
        ' HttpUtility.UrlEncode leaves apostrophes as they are, so each one is then replaced with
        ' %27, which stops it from ending the single-quoted window.open string the value is placed
        ' in. For example, a b'c becomes a+b%27c.
        Return Replace(HttpUtility.UrlEncode(CStr(v_objValue & "")), "'", "%27")
    End Function

End Module
