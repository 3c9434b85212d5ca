' Builds pieces of query-builder SQL and report output from reference metadata tables. FormatCell
' produces bordered HTML table cells, and ConvertKey with UnConvertKey maps a number to a repeated
' letter and back. GetGridRelation and GetComboRelation read the RefGrids and RefCombo link
' definitions and extend FROM and WHERE strings that the caller passes ByRef, so successive calls
' keep adding to the same text. RestSelect rebuilds a select list from QBSelect and resolves each
' row to a position in the field collection through GetFieldID, so that collection must be filled
' before RestSelect runs.
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports CommonDBLayer

Partial Public Module CommonQuery


    ''' <summary>
    ''' Returns a single-line cell for a report table. The value is wrapped in sized Arial FONT
    ''' markup with a non-breaking space on each side and given a one-pixel solid black border. View
    ''' state is turned off, so the cell keeps no state across postbacks.
    ''' </summary>
    Private Function FormatCell(ByVal v_strValue As String, Optional ByVal v_blnBold As Boolean = False, Optional ByVal v_intWidth As Integer = 100, Optional ByVal v_intFontSize As Integer = 2) As TableCell
        Dim r_objCell As New TableCell

        r_objCell.Wrap = False
        r_objCell.EnableViewState = False
        r_objCell.Font.Bold = v_blnBold

        ' The value is inserted as raw HTML without encoding, so any markup in it is rendered as
        ' markup.
        r_objCell.Text = "<FONT SIZE=" & v_intFontSize & " FACE=""Arial"">&nbsp;" & v_strValue & "&nbsp;</FONT>"

        r_objCell.BorderStyle = BorderStyle.Solid
        r_objCell.BorderColor = Color.Black
        r_objCell.BorderWidth = Unit.Pixel(1)

        Return r_objCell
    End Function

    ''' <summary>
    ''' Encodes a number as one letter repeated. The letter is chosen by the remainder mod 26 and
    ''' the repeat count by the quotient. For example, 3 gives "C", and 29 gives remainder 3 and
    ''' quotient 1, so "CC".
    ''' </summary>
    Public Function ConvertKey(ByVal lngKey As Long) As String
        Dim intChr As Integer
        Dim intNum As Integer
        Dim strChr As String
        Dim intLoop As Integer

        intChr = lngKey Mod 26
        ' Int floors the floating-point quotient, so this is whole 26s, not a rounded value.
        intNum = Int(lngKey / 26)
        strChr = Chr(64 + intChr)
        ConvertKey = strChr
        ' The loop runs intNum times after the first letter, so the result holds intNum + 1
        ' letters.
        For intLoop = 1 To intNum
            ConvertKey = ConvertKey & strChr
        Next
    End Function

    ''' <summary>
    ''' Reverses ConvertKey by reading the first letter and counting the extra letters. For example,
    ''' "CC" gives 67 - 64 + 1 * 26 = 29. Only the first character is read, so the other letters are
    ''' assumed to repeat it.
    ''' </summary>
    Public Function UnConvertKey(ByVal strKey As String) As Long
        Dim intLoop As Integer
        intLoop = Len(strKey) - 1

        UnConvertKey = Asc(Left(strKey, 1)) - 64 + (intLoop * 26)
    End Function

    ' --------------------------------------------------------------------------------------------------------------
    ' GetGridRelation is very similar to GetForeignRelation in OLF, however, this searches the Left Join Tables 
    '    for an instance where the Child's CHILD COLUMN is the (virtualTable) PARENT's (virtualTable) KEY COLUMN.
    '    This will try to use bridging to link the child to the parent if it cannot find direct column instance.
    Private Sub GetGridRelation(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngChildTableNumber As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, Optional ByRef r_strWhere As String = "")
        '  v_lngKeyColumnNumber = the child column in v_lngChildTableNumber to match with the parent column in v_lngTableNumber
        '  v_lngChildTableNumber = the actul child table

        Dim v_strSQL As String
        Dim r_rsSet As Arrayset '  the Column Set
        Dim child_rsSet As Arrayset '  the Child Set
        Dim strParentColumn As String
        Dim strChildColumn As String
        Dim strParentTable As String
        Dim strChildTable As String = ""

        ' open parent Column defnitions
        v_strSQL = "SELECT RefParent.TableName, RefColumn.CName " & _
            "FROM RefGrids, RefGridsLink, RefColumn, RefParent " & _
            "WHERE RefGrids.Tab_LinkID = " & v_lngTableNumber & " AND RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " AND RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID AND RefGridsLink.Grid_ID = RefGrids.Grid_ID AND RefColumn.Tab_LinkID = RefGrids.Tab_LinkID AND RefColumn.Col_ID = RefGridsLink.Col_ID AND RefParent.Tab_LinkID = RefColumn.Tab_LinkID GROUP BY RefParent.TableName, RefColumn.CName"
        ' The first set holds the parent-side table and column of each grid link between the two
        ' tables.
        objRefCommonDB.OpenArraySet(v_strSQL, r_rsSet)

        ' open child key Column defnitions
        v_strSQL = "SELECT RefParent.TableName, RefColumn.CName " & _
            "FROM RefGrids, RefGridsLink, RefColumn, RefParent " & _
            "WHERE RefGrids.Tab_LinkID = " & v_lngTableNumber & " AND RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " AND RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID AND RefGridsLink.Grid_ID = RefGrids.Grid_ID AND RefColumn.Tab_LinkID = RefGrids.Child_Tab_LinkID AND RefColumn.Col_ID = RefGridsLink.Child_Col_ID AND RefParent.Tab_LinkID = RefColumn.Tab_LinkID GROUP BY RefParent.TableName, RefColumn.CName"
        ' The second set holds the child-side table and column for the same links. Rows of the two
        ' sets are paired by position in the loop below.
        objRefCommonDB.OpenArraySet(v_strSQL, child_rsSet)


        ' The sets are walked together only when their counts agree; otherwise strFrom,
        ' strRelWhere and r_strWhere stay unchanged.
        If r_rsSet.ArrayCount >= 0& And r_rsSet.ArrayCount = child_rsSet.ArrayCount Then
            Do Until r_rsSet.EOF
                strParentTable = WF(r_rsSet.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strParentColumn = WF(r_rsSet.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strChildTable = WF(child_rsSet.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strChildColumn = WF(child_rsSet.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted)

                ' add child parent join
                Add2Joins(strParentTable, strParentColumn, strChildTable, strChildColumn, strFrom, strRelWhere, v_intDBType)

                ' build the exists Where Clause
                r_strWhere = r_strWhere & strChildTable & "." & strChildColumn & " = " & strParentTable & "." & strParentColumn & " AND "

                ' go to the next record
                r_rsSet.MoveNext()
                ' Both cursors advance together to keep parent and child rows aligned.
                child_rsSet.MoveNext()
            Loop
            ' The child table name comes from the last row read. The result ends in " AND " with
            ' no closing parenthesis, so more conditions and the closing bracket have to be
            ' appended to it.
            r_strWhere = "EXISTS (SELECT * FROM " & strChildTable & " WHERE " & r_strWhere
        End If

    End Sub
    ''' <summary>
    ''' Resolves how a combo column on v_lngTableNumber links to its lookup table. It either adds
    ''' joins and default filters to strFrom and strRelWhere, or, when the bound combo points
    ''' exactly at the requested child column, returns that column's qualified name in
    ''' v_strOverRideField2Display and stops.
    ''' </summary>
    Private Sub GetComboRelation(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngCol_ID As Long, ByVal v_lngChildTableNumber As Long, ByVal v_lngChildCol_ID As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, ByRef v_strOverRideField2Display As String, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False)
        '  v_lngKeyColumnNumber = the child column in v_lngChildTableNumber to match with the parent column in v_lngTableNumber
        '  v_lngChildTableNumber = the actul child table

        Dim v_strSQL As String
        Dim rsChildColumn As Arrayset
        Dim rsChildSet As Arrayset
        Dim lngField As Long

        ' A child table of -1 means a user-defined combo. A single row is synthesized that points
        ' at RefUDFCombo.Code, is filtered to this table and column, and uses combo IDs -1 and 0
        ' with Col2Bind 'Y'. The loop below therefore handles it like any other row.
        If v_lngChildTableNumber = -1 Then
            'Only doing this coz we dont want to change the conditions
            v_strSQL = "SELECT 'RefUDFCombo' AS TableName, 'Code' As CName, 'RefUDFCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefUDFCombo.Col_ID = " & v_lngCol_ID & "' As DefWhereClause, -1 As Combo_Tab_LinkID, 0 As Combo_Col_ID, 'Y' As Col2Bind, 'N' As Encrypt"
        Else
            ' Sorting Col2Bind descending puts the bound 'Y' row first, so an exact-match override
            ' exits before any additional-column joins are added.
            v_strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, RefCombo.Col2Bind " & _
            "FROM RefCombo, RefParent, RefColumn " & _
            "WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefCombo.Col_ID = " & v_lngCol_ID & " AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Combo_Col_ID " & _
            "ORDER BY RefCombo.Col2Bind DESC"

        End If
        objRefCommonDB.OpenArraySet(v_strSQL, rsChildSet)
        If Not rsChildSet.IsEmptySet Then
            rsChildSet.MoveFirst()
            Do Until rsChildSet.EOF
                lngField = 0
                ' A bound row joins through the column itself. Otherwise a positive Add_Col_ID
                ' supplies the column. Add_Col_ID is only read when Col2Bind is not 'Y', which is
                ' why the synthesized row can leave it out.
                If rsChildSet.DefField("Col2Bind").Value = "Y" Then
                    'if we are binding a field in this table
                    lngField = v_lngCol_ID
                ElseIf rsChildSet.DefField("Add_Col_ID").Value > 0 Then
                    lngField = rsChildSet.DefField("Add_Col_ID").Value
                End If
                If lngField > 0 Then
                    ' Looks up the table and column names of the chosen field on the parent table.
                    v_strSQL = "SELECT RefParent.TableName, RefColumn.CName " & _
                                "FROM RefParent, RefColumn " & _
                                "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " " & _
                                "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                "AND RefColumn.Col_ID = " & lngField

                    objRefCommonDB.OpenArraySet(v_strSQL, rsChildColumn)
                    If Not rsChildColumn.IsEmptySet Then
                        ' In the user-defined case, both IDs match when v_lngChildTableNumber is
                        ' -1 and v_lngChildCol_ID is 0. The display then becomes this table's own
                        ' column rather than a join.
                        If rsChildSet.DefField("Combo_Tab_LinkID").Value = v_lngChildTableNumber And rsChildSet.DefField("Combo_Col_ID").Value = v_lngChildCol_ID And rsChildSet.DefField("Col2Bind").Value = "Y" Then
                            v_strOverRideField2Display = WF(UCase(rsChildColumn.DefField("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(UCase(rsChildColumn.DefField("CNAME").Value), v_intDBType, v_blnCrystalReportsFormatted)
                            Exit Sub
                        Else
                            ' Joins the parent field to the combo table's column.
                            Call Add2Joins(WF(rsChildColumn.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted), WF(rsChildColumn.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted), WF(rsChildSet.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted), WF(rsChildSet.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted), strFrom, strRelWhere, v_intDBType)
                            If Len(Trim(rsChildSet.DefField("DefWhereClause").Value)) > 0 Then
                                ' The InStr check keeps a default where clause from being appended
                                ' twice when several rows share it. Each clause is followed by "
                                ' AND ".
                                If InStr(strRelWhere, rsChildSet.DefField("DefWhereClause").Value) = 0 Then
                                    strRelWhere = strRelWhere & rsChildSet.DefField("DefWhereClause").Value & " AND "
                                End If
                            End If
                        End If
                    End If
                End If
                rsChildSet.MoveNext()
            Loop

        End If
    End Sub

    ' --------------------------------------------------------------------------------------------------------------
    ' takes the supplied virtualField values of Tab_LinkID, Col_ID, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID and returns the position in the collection where that field is
    Public Function GetFieldID(ByRef r_objQBFields As Collection, _
                    ByVal v_lngTab_LinkID As Long, ByVal v_lngCol_ID As Long, _
                    ByVal v_lngParent_Tab_LinkID As Long, ByVal v_lngParent_Col_ID As Long, _
                    ByVal v_lngParentGrid_Tab_LinkID As Long, ByVal v_lngParentGrid_Col_ID As Long) As Integer
        ' Searches the collection for a field with all six identifiers and returns its 1-based
        ' position, or -1 if none matches. Only the stored field's parent and grid values pass
        ' through NC before the comparison. The first match wins.
        Dim v_intLoop As Integer '  loop integer
        Dim r_objQBField As clsQBField

        GetFieldID = -1
        For v_intLoop = 1 To r_objQBFields.Count
            r_objQBField = r_objQBFields.Item(v_intLoop)
            If (r_objQBField.Tab_LinkID = v_lngTab_LinkID And _
                r_objQBField.Col_ID = v_lngCol_ID And _
                NC(r_objQBField.Parent_Tab_LinkID) = v_lngParent_Tab_LinkID And _
                NC(r_objQBField.Parent_Col_ID) = v_lngParent_Col_ID And _
                        NC(r_objQBField.ParentGrid_Tab_LinkID) = v_lngParentGrid_Tab_LinkID And _
                        NC(r_objQBField.ParentGrid_Col_ID) = v_lngParentGrid_Col_ID) Then
                GetFieldID = v_intLoop
                Exit For
            End If
        Next v_intLoop

    End Function

    ''' <summary>
    ''' Rebuilds r_colSelect from QBSelect for one screen and property row, in FieldOrder. QueryType
    ''' 'S' rows are taken when v_blnSearchOnly is set, and all other rows otherwise.
    ''' </summary>
    Public Sub RestSelect(ByRef objQBCommonDB As clsCommonDBLayer, ByVal v_intDBType As Integer, ByRef r_objQBFields As Collection, ByRef r_colSelect As Collection, ByVal v_lngQBProp_RowID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)
        Dim rsTemp As Object = Nothing
        Dim v_intLoop As Integer '  loop integer
        Dim objfield As clsSelect
        Dim v_strSelect As String
        Dim v_lngTab_LinkID As Long
        Dim v_lngCol_ID As Long
        Dim v_lngParent_Tab_LinkID As Long
        Dim v_lngParent_Col_ID As Long
        Dim v_lngParentGrid_Tab_LinkID As Long
        Dim v_lngParentGrid_Col_ID As Long
        Dim v_intID As Integer

        'Set the default search
        If v_intDBType = 0 Then
            v_strSelect = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID" & _
            " FROM QBSelect" & _
            " WHERE ScreenNum = " & v_lngTableNumber & " AND QBProperties_RowID = " & v_lngQBProp_RowID & " AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S' " & _
            "ORDER BY FieldOrder"

        Else
            v_strSelect = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID" & _
            " FROM QBSelect" & _
            " WHERE ScreenNum = " & v_lngTableNumber & " AND QBProperties_RowID = " & v_lngQBProp_RowID & " AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S' " & _
            "ORDER BY FieldOrder"
        End If

        ' If the query fails, r_colSelect is left untouched. It is cleared only after a successful
        ' read.
        If objQBCommonDB.OpenSQL(v_strSelect, rsTemp, Nothing, False) Then

            'Remove Select Collection
            For v_intLoop = r_colSelect.Count To 1 Step -1
                ' Removing from the highest index down keeps the remaining indexes valid while
                ' items are deleted.
                r_colSelect.Remove(v_intLoop)
            Next v_intLoop

            ' rsTemp is a two-dimensional array with one row per record. The column indexes follow
            ' the order of the select list: 0 is Tab_LinkID, 14 to 17 are the parent and grid IDs,
            ' and so on.
            If Not IsNothing(rsTemp) Then
                ' loop through the Field recordset
                For v_intLoop = 0 To UBound(rsTemp, 1)
                    objfield = New clsSelect

                    v_lngTab_LinkID = rsTemp(v_intLoop, 0)
                    v_lngCol_ID = rsTemp(v_intLoop, 1)
                    ' The parent IDs are used as read, while the grid IDs go through NC.
                    v_lngParent_Tab_LinkID = rsTemp(v_intLoop, 14)
                    v_lngParent_Col_ID = rsTemp(v_intLoop, 15)
                    v_lngParentGrid_Tab_LinkID = NC(rsTemp(v_intLoop, 16))
                    v_lngParentGrid_Col_ID = NC(rsTemp(v_intLoop, 17))
                    v_intID = GetFieldID(r_objQBFields, v_lngTab_LinkID, v_lngCol_ID, _
                                v_lngParent_Tab_LinkID, v_lngParent_Col_ID, v_lngParentGrid_Tab_LinkID, v_lngParentGrid_Col_ID)

                    ' Rows with no matching field in r_objQBFields, where GetFieldID returns -1,
                    ' are dropped. FieldID therefore always points into that collection.
                    If v_intID >= 0 Then

                        objfield.FieldID = v_intID
                        objfield.FieldType = CC(rsTemp(v_intLoop, 2))
                        objfield.FieldFormat = CC(rsTemp(v_intLoop, 3))
                        ' Title is truncated to 50 characters and FieldName to 100.
                        objfield.Title = Left(CC(rsTemp(v_intLoop, 4)), 50)
                        objfield.FieldName = Left(CC(rsTemp(v_intLoop, 5)), 100)
                        objfield.Size = NC(rsTemp(v_intLoop, 6))
                        objfield.Sort = CC(rsTemp(v_intLoop, 7))
                        objfield.Aggregate = CC(rsTemp(v_intLoop, 8))
                        objfield.NumChars = NC(rsTemp(v_intLoop, 9))
                        objfield.FmtIntDigits = NC(rsTemp(v_intLoop, 10))
                        objfield.FmtDecDigits = NC(rsTemp(v_intLoop, 11))
                        ' Any nonzero stored value turns leading zeros on.
                        objfield.LeadingZeros = rsTemp(v_intLoop, 12) <> 0
                        objfield.FieldOrder = NC(rsTemp(v_intLoop, 13))

                        ' Items are added in FieldOrder because of the ORDER BY, so the
                        ' collection's order is the output column order.
                        r_colSelect.Add(objfield)
                        objfield = Nothing
                    End If

                Next v_intLoop
            End If
        End If
    End Sub

End Module
