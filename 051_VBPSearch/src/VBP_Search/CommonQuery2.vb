' Configures a lookup control for one column from the reference metadata tables. SetupLookup
' counts RefUDFCombo entries for the table and column. With none, it builds one definition row per
' RefCombo entry and takes the source table, where clause, add-on-fly flag and combo table number
' from the first row. Otherwise it builds a two-row code/description definition over RefUDFCombo
' itself. It then sets the database layer, field type, row limit and wildcard on the control, and
' calls SetLookups when the flags contain "DPS". SetLookups can mark a definition row as included
' or replace the where clause for a few table numbers; TableName is assigned only after that call.
Namespace VBP_Search
Module CommonQuery2
    ''' <summary>
    ''' On a failed query the sub shows a message and exits before touching r_objLookup, so the
    ''' control and both ByRef outputs keep their previous values.
    ''' </summary>
    Sub SetupLookup(ByVal objRefCommonDB As CommonDBLayer.clsCommonDBLayer, _
                    ByRef objSWCommonDB As CommonDBLayer.clsCommonDBLayer, _
                    ByVal v_intDBType As Integer, _
                    ByRef r_objLookup As VBP_Lookup.ctlLookup, _
                    ByVal v_lngTableNumber As Long, _
                    ByVal v_lngCol_ID As Long, _
                    ByVal v_strCType As String, _
                    ByVal v_lngMaxRows As Long, _
                    ByVal v_strWildChar As String, _
                    ByVal v_strFlags As String, _
                    Optional ByRef r_blnAddOnFly As Boolean = False, _
                    Optional ByRef r_lngComboTableNumber As Long = 0)

        Dim sql As String
        Dim arrUDFCombo As Object = Nothing
        Dim objTableRange As Object = Nothing
        Dim objUDFCombo As CommonDBLayer.Arrayset = Nothing
        Dim i As Integer
        Dim intUBound As Integer
        Dim strParentTable As String
        Dim blnSortPrompt As Boolean
        Dim objRefColumn As CommonDBLayer.Arrayset = Nothing
        Dim objRefParent As CommonDBLayer.Arrayset = Nothing
        Dim lngSizeTotal As Integer
        Dim intNameIndex As Integer
        Dim intCSizeIndex As Integer
        Dim intDescIndex As Integer
        Dim blnDefColIncl As Boolean
        Dim blnUDFLookup As Boolean
        Dim strTableName As String
        Dim strWhereClause As String

        strTableName = ""
        blnUDFLookup = False
        blnSortPrompt = False
        strWhereClause = ""

        'Check whether Combo exists for the UDF
        sql = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & v_lngTableNumber & _
              " AND Col_ID = " & v_lngCol_ID

        If Not objRefCommonDB.OpenArraySet(sql, objUDFCombo) Then
            MsgBox("Unable to Load Combo Box!!")
            Exit Sub
        End If

        ' A zero count means the column is a combo over another table described in RefCombo. A
        ' non-zero count means the values are stored as rows of RefUDFCombo.
        If objUDFCombo.DefField("CountOfCombo").Value(-1) = 0 Then

            'Fault 10296
            sql = "SELECT RefCombo.Combo_Tab_LinkID, RefParent.TableName, RefColumn.CName, RefCombo.CSize, " & _
                  "RefCombo.Col2Bind, RefColumn.SLabel, RefColumn.CType, RefColumn.Encrypt, RefColumn.CUCase, " & _
                  "RefParent.DefWhereClause, RefCombo.Col2Sort, RefCombo.Add_Col_ID, RefColumn.CustomFormat, " & _
                  "RefCombo.BranchCol, RefColumn.Reference, RefColumn.Link_Tab_LinkID, RefColumn.Link_Col_ID, " & _
                  "RefColumn.Link_Disp_Col_ID, RefCombo.DispNode, RefParent.AddOnFly " & _
                  "FROM RefCombo, RefParent, RefColumn " & _
                  "WHERE RefCombo.Combo_Tab_LinkID = RefParent.Tab_LinkID " & _
                  "AND RefCombo.Combo_Tab_LinkID = RefColumn.Tab_LinkID " & _
                  "AND RefCombo.Combo_Col_ID = RefColumn.Col_ID " & _
                  "AND RefCombo.Tab_LinkId = " & v_lngTableNumber & " AND RefCombo.Col_Id = " & v_lngCol_ID & _
                  " ORDER BY RefCombo.Combo_Ref"
            ' Array columns follow the SELECT order: 0 Combo_Tab_LinkID, 1 TableName, 2 CName, 3
            ' CSize, 4 Col2Bind, 5 SLabel, 6 CType, 7 Encrypt, 8 CUCase, 9 DefWhereClause, 10
            ' Col2Sort, 12 CustomFormat, 13 BranchCol, 14 Reference, 15-17 link table, link column
            ' and display column ids, 18 DispNode, 19 AddOnFly.
            If Not objRefCommonDB.OpenSQL(sql, arrUDFCombo) Then
                MsgBox("Unable to Load Combo Box!!")
                Exit Sub
            End If

            ' If the array stays Nothing, objTableRange also stays Nothing and strTableName stays
            ' empty, so the control receives no definitions and no table.
            If Not IsNothing(arrUDFCombo) Then

                intUBound = UBound(arrUDFCombo, 1)
                'Fill arrDefintions with combos contained in arrUDFCombo
                ReDim objTableRange(intUBound, 14)
                ' Definition slots are: 0 column name, 1 width in pixels, 2 label, 3 type, 4
                ' encrypt, 5 Col2Bind, 6 CUCase, 8 Col2Sort, 9 format, 10 branch column, 11-13
                ' referenced table and column names, 14 DispNode. Slot 7 is left for SetLookups.
                For i = 0 To intUBound
                    objTableRange(i, 0) = arrUDFCombo(i, 2)
                    objTableRange(i, 1) = Utility.Twips2Pixel(arrUDFCombo(i, 3))
                    objTableRange(i, 2) = arrUDFCombo(i, 5)
                    objTableRange(i, 3) = arrUDFCombo(i, 6)
                    objTableRange(i, 4) = arrUDFCombo(i, 7)
                    objTableRange(i, 5) = CC(arrUDFCombo(i, 4))
                    objTableRange(i, 6) = CC(arrUDFCombo(i, 8))
                    objTableRange(i, 8) = CC(arrUDFCombo(i, 10))
                    objTableRange(i, 9) = CC(arrUDFCombo(i, 12)) 'Custom format
                    objTableRange(i, 10) = UCase(CC(arrUDFCombo(i, 13))) 'BranchCol
                    objTableRange(i, 14) = CC(arrUDFCombo(i, 18)) 'DispNode; Fault 3117

                    'Fault 5739
                    If objTableRange(i, 6) = "Y" Then
                        ' Any row whose slot 6 (CUCase) is "Y" makes the whole lookup a UDF
                        ' lookup, which later selects objRefCommonDB instead of objSWCommonDB.
                        blnUDFLookup = True
                    End If

                    'Fault 4125
                    objTableRange(i, 11) = "" 'Fault 5569
                    ' Slot 11 is cleared first so that non-reference rows hold an empty table
                    ' name. For a reference column, the linked table name and the linked and
                    ' display column names are then resolved; any query that fails or returns
                    ' nothing leaves its slot unchanged.
                    If arrUDFCombo(i, 14) = "Y" Then
                        sql = "SELECT TableName FROM RefParent WHERE RefParent.Tab_LinkID = " & CC(arrUDFCombo(i, 15))
                        If objRefCommonDB.OpenArraySet(sql, objRefParent) Then
                            If Not objRefParent.IsEmptySet Then
                                objTableRange(i, 11) = objRefParent.DefField("TableName").Value(-1)
                            End If
                        End If
                        sql = "SELECT CName FROM RefColumn WHERE Tab_LinkID = " & CC(arrUDFCombo(i, 15)) & " AND Col_ID = " & CC(arrUDFCombo(i, 16))
                        If objRefCommonDB.OpenArraySet(sql, objRefColumn) Then
                            If Not objRefColumn.IsEmptySet Then
                                objTableRange(i, 12) = objRefColumn.DefField("CNAME").Value(-1)
                            End If
                        End If

                        'Fault 4125
                        sql = "SELECT CName FROM RefColumn WHERE Tab_LinkID = " & CC(arrUDFCombo(i, 15)) & " AND Col_ID = " & CC(arrUDFCombo(i, 17))
                        If objRefCommonDB.OpenArraySet(sql, objRefColumn) Then
                            If Not objRefColumn.IsEmptySet Then
                                objTableRange(i, 13) = objRefColumn.DefField("CNAME").Value(-1)
                            End If
                        End If
                    End If
                Next i
                ' Only row 0 supplies the table name, where clause, add-on-fly flag and combo
                ' table number; these values in later rows are ignored.
                strTableName = arrUDFCombo(0, 1) 'Get the first table name
                strWhereClause = strWhereClause & CC(arrUDFCombo(0, 9))
                ' The flag is True only for an exact "Y"; any other value gives False.
                r_blnAddOnFly = (CC(arrUDFCombo(0, 19)) = "Y")
                r_lngComboTableNumber = arrUDFCombo(0, 0)

            End If

        Else
            'Return the Combo list for the UDF column

            'Fault 10296
            sql = "SELECT RefCombo.Combo_Col_ID, RefCombo.CSize FROM RefCombo " & _
                  "WHERE RefCombo.Tab_LinkId = " & v_lngTableNumber & _
                  " AND RefCombo.Col_Id = " & v_lngCol_ID & _
                  " ORDER BY RefCombo.Combo_Ref"

            If Not objRefCommonDB.OpenSQL(sql, arrUDFCombo) Then
                MsgBox("Unable to Load Combo Box!!")
                Exit Sub
            End If

            ' This branch is always a UDF lookup, so it always uses the reference database layer.
            blnUDFLookup = True

            ' Bounds (1, 14) give exactly two definition rows, indexes 0 and 1.
            ReDim objTableRange(1, 14)

            'Fault 10526
            intNameIndex = 0
            ' These are the defaults when RefCombo has fewer than two rows: code in row 0 with
            ' width 50 and description in row 1 with width 167. Unlike the queried sizes, these
            ' values are not passed through Twips2Pixel.
            intDescIndex = 1
            intCSizeIndex = 50
            lngSizeTotal = 167

            If Not IsNothing(arrUDFCombo) Then
                ' With only one RefCombo row the defaults stay, because both widths are needed.
                If UBound(arrUDFCombo, 1) >= 1 Then
                    ' Despite their names, intCSizeIndex holds the code width and lngSizeTotal
                    ' holds the description width.
                    intCSizeIndex = Utility.Twips2Pixel(arrUDFCombo(0, 1))
                    lngSizeTotal = Utility.Twips2Pixel(arrUDFCombo(1, 1))

                    ' If the first RefCombo row has Combo_Col_ID 2, the description moves to row 0
                    ' and the code to row 1. Each row's width is still read from the RefCombo row
                    ' at the same position, so widths follow RefCombo order.
                    If (arrUDFCombo(0, 0) = 2) Then
                        'Name is second field - ensure the column sizes are correct
                        intDescIndex = 0
                        intNameIndex = 1
                        lngSizeTotal = Utility.Twips2Pixel(arrUDFCombo(0, 1))
                        intCSizeIndex = Utility.Twips2Pixel(arrUDFCombo(1, 1))
                    End If
                End If
            End If


            'Fault 10526
            objTableRange(intNameIndex, 0) = "CODE"
            ' The code row takes its type from the caller's v_strCType and is marked "Y" in slots
            ' 5 and 6, while the description row is plain text marked "N".
            objTableRange(intNameIndex, 1) = intCSizeIndex
            objTableRange(intNameIndex, 2) = "Code"
            objTableRange(intNameIndex, 3) = v_strCType
            objTableRange(intNameIndex, 4) = "N"
            objTableRange(intNameIndex, 5) = "Y"
            objTableRange(intNameIndex, 6) = "Y"
            objTableRange(intNameIndex, 7) = Nothing
            objTableRange(intNameIndex, 8) = "N"
            objTableRange(intNameIndex, 10) = "N"

            'Fault 10526
            objTableRange(intDescIndex, 0) = "DESCRIPTION"
            objTableRange(intDescIndex, 1) = lngSizeTotal
            objTableRange(intDescIndex, 2) = "Description"
            objTableRange(intDescIndex, 3) = "C"
            objTableRange(intDescIndex, 4) = "N"
            objTableRange(intDescIndex, 5) = "N"
            objTableRange(intDescIndex, 6) = "N"
            objTableRange(intDescIndex, 7) = Nothing
            objTableRange(intDescIndex, 8) = "N"
            objTableRange(intDescIndex, 10) = "N"

            strTableName = "RefUDFCombo"

            strWhereClause = "RefUDFCombo.Tab_LinkID = " & v_lngTableNumber & " AND " & _
                             "RefUDFCombo.Col_ID = " & v_lngCol_ID

            ' Only this branch sets DefaultOrderBy; the RefCombo branch leaves any earlier value
            ' on the control.
            r_objLookup.DefaultOrderBy = "RefUDFCombo.SortOrder"
        End If

        r_objLookup.DefWhereClause = IIf(strWhereClause = "", "", strWhereClause)
        If blnUDFLookup Then
            r_objLookup.objCommonDB = objRefCommonDB
        Else
            r_objLookup.objCommonDB = objSWCommonDB
        End If
        r_objLookup.arrDefinitions = objTableRange
        r_objLookup.intDBType = v_intDBType

        ' Any CType other than "C", including an empty one, gives a numeric field type.
        If v_strCType = "C" Then
            r_objLookup.FieldType = "C"
        Else
            r_objLookup.FieldType = "N"
        End If

        r_objLookup.MaxRows = v_lngMaxRows

        ' Only the first character of the wildcard string is kept; an empty string gives an empty
        ' wildcard.
        r_objLookup.WildChar = Left(v_strWildChar, 1)

        r_objLookup.UDFLookup = blnUDFLookup

        ' SetLookups runs after DefWhereClause has been set, so the where clause it assigns for
        ' tables 6 and 30 replaces the one built above.
        If InStr(v_strFlags, "DPS") > 0 And Len(Trim(v_strFlags)) > 0 Then
            SetLookups(v_lngTableNumber, r_objLookup, strTableName)
        End If


        ' TableName is set last and is not read by SetLookups, which gets the name as a parameter.
        r_objLookup.TableName = strTableName
    End Sub

    'Fault 6401
    Private Sub SetLookups(ByVal v_lngTableNumber As Long, ByRef r_objLookup As VBP_Lookup.ctlLookup, ByVal v_strTableName As String)

        ' The definitions array is read from the control, edited, and then assigned back, so the
        ' change reaches the control through its property setter.
        Dim arrDefinitions As Object
        Dim i As Integer
        Dim intUBound As Integer

        Select Case v_lngTableNumber            'Set Default Selection

            Case 27, 30
                'Fault 5739
                arrDefinitions = r_objLookup.arrDefinitions
                ' UBound with no dimension argument counts rows. Nothing gives -1, so the loop
                ' does not run and the control is given Nothing back.
                intUBound = If(IsNothing(arrDefinitions), -1, UBound(arrDefinitions))
                For i = 0 To intUBound           'The UDFOnly flag may be turned on, but we also need these lookups turned on
                    ' Only the first row named INCLUDEINLOOKUPLIST gets slot 7 set to "Y"; the
                    ' search stops there.
                    If arrDefinitions(i, 0) = "INCLUDEINLOOKUPLIST" Then
                        arrDefinitions(i, 7) = "Y"
                        Exit For
                    End If
                Next i
                r_objLookup.arrDefinitions = arrDefinitions

                If v_lngTableNumber = 30 Then
                    ' The table name is compared case-insensitively. On a match, the where clause
                    ' is replaced outright, dropping any RefParent default clause.
                    If UCase(v_strTableName) = "RESULTS_PROJECTS" Then          'Fault 3153
                        r_objLookup.DefWhereClause = "(Results_Projects.ExcludeFromList <> 'Y' OR Results_Projects.ExcludeFromList Is Null)"
                    End If
                End If

            Case 32
                ' Here a Nothing array is skipped with an If rather than a -1 bound, so the
                ' control's definitions are not reassigned.
                If Not IsNothing(r_objLookup.arrDefinitions) Then
                    arrDefinitions = r_objLookup.arrDefinitions
                    intUBound = UBound(arrDefinitions)
                    For i = 0 To intUBound           'The UDFOnly flag may be turned on, but we also need these lookups turned on
                        If arrDefinitions(i, 0) = "INCLUDEINLOOKUPLIST" Then
                            arrDefinitions(i, 7) = "Y"
                            Exit For
                        End If
                    Next i
                    r_objLookup.arrDefinitions = arrDefinitions
                End If

            Case 6
                ' For table 6 only the where clause changes, and only when the source table is
                ' Results_Products; the definitions are left untouched.
                If UCase(v_strTableName) = "RESULTS_PRODUCTS" Then          'Fault 3153
                    r_objLookup.DefWhereClause = "Results_Products.Service='Y' " & _
                                                 "AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null) " & _
                                                 "AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
                End If

            Case 43, 45, 74
                arrDefinitions = r_objLookup.arrDefinitions
                ' Tables 43, 45 and 74 get the same INCLUDEINLOOKUPLIST marking as tables 27 and
                ' 30, but no where-clause change.
                intUBound = If(IsNothing(arrDefinitions), -1, UBound(arrDefinitions))
                For i = 0 To intUBound           'The UDFOnly flag may be turned on, but we also need these lookups turned on
                    If arrDefinitions(i, 0) = "INCLUDEINLOOKUPLIST" Then
                        arrDefinitions(i, 7) = "Y"
                        Exit For
                    End If
                Next i
                r_objLookup.arrDefinitions = arrDefinitions

        End Select

    End Sub
End Module
End Namespace
