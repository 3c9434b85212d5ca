Public Module CommonQuery2
  ''' <summary>
  ''' Applies per-table dataset and filter rules when the DPS flag is present. The table name is
  ''' matched case-insensitively.
  ''' </summary>
  Private Sub SetLookups(v_lngTableNumber As Long, ByRef r_objLookup As VBP_Lookup.ctlLookup, v_strTableName As String)
    'sets the lookups to access the appropriate dataset depending on the table number (DPS only)

    Select Case v_lngTableNumber
    Case 27, 30 'Actions, Projects
      '-- Display current records in Actions/Projects lookup (DPS only) Fault 4246
      Dim i As Integer
      Dim l_cmcMovementColumns As Object
      l_cmcMovementColumns = r_objLookup.arrDefinitions

      ' Only the first INCLUDEINLOOKUPLIST row is changed. Column 7 was left blank by SetupLookup
      ' so it could be set here.
      If Not IsNothing(l_cmcMovementColumns) Then
        For i = 0 To UBound(l_cmcMovementColumns)
          If l_cmcMovementColumns(i, 0) = "INCLUDEINLOOKUPLIST" Then
            l_cmcMovementColumns(i, 7) = "Y" 'dataset (current or all)
            Exit For
          End If
        Next i

        r_objLookup.arrDefinitions() = l_cmcMovementColumns
      End If

      If v_lngTableNumber = 30 Then
        'If the current table is the Projects table then only show projects not excluded from the list
        If UCase(v_strTableName) = "RESULTS_PROJECTS" Then
          ' The Null test is needed because "<> 'Y'" is not true for a NULL value in SQL, so
          ' projects with no flag set would drop out of the list.
          r_objLookup.DefWhereClause = "(Results_Projects.ExcludeFromList <> " & Chr(39) & "Y" & Chr(39) & " OR Results_Projects.ExcludeFromList Is Null)"
        End If
      End If

    Case 6 'Products
      'Fault 5064
      If UCase(v_strTableName) = "RESULTS_PRODUCTS" Then
        ' A blank Discontinued value counts as not discontinued, the same as Null.
        r_objLookup.DefWhereClause = "Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null) AND (Results_Products.Discontinued <> " & Chr(39) & "Y" & Chr(39) & " OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = " & Chr(39) & Chr(39) & ")"
      End If

    Case 32 'Quotes
      '-- Display current Quotes in Quotes lookup (DPS only) Fault 4246
      If Not IsNothing(r_objLookup.arrDefinitions) Then
        Dim i As Integer
        Dim l_cmcMovementColumns As Object
        l_cmcMovementColumns = r_objLookup.arrDefinitions

        For i = 0 To UBound(l_cmcMovementColumns)
          If l_cmcMovementColumns(i, 0) = "INCLUDEINLOOKUPLIST" Then
            l_cmcMovementColumns(i, 7) = "Y" 'dataset
            Exit For
          End If
        Next i

        r_objLookup.arrDefinitions() = l_cmcMovementColumns
      End If

    ' Tables 33 and 34 take no change.
    Case 33, 34

    Case 43, 45, 74 'Key Account Maps, Account Maps, Project Maps
      '-- Display current Account/Project Maps in Maps lookup (DPS only) Fault 4246
      Dim i As Integer
      Dim l_cmcMovementColumns As Object
      l_cmcMovementColumns = r_objLookup.arrDefinitions

      If Not IsNothing(l_cmcMovementColumns) Then
        For i = 0 To UBound(l_cmcMovementColumns)
          If l_cmcMovementColumns(i, 0) = "INCLUDEINLOOKUPLIST" Then
            l_cmcMovementColumns(i, 7) = "Y" 'dataset
            Exit For
          End If
        Next i

        r_objLookup.arrDefinitions() = l_cmcMovementColumns
      End If

    End Select

  End Sub

  ''' <summary>
  ''' Fills r_objLookup with column definitions, table, filter and database. It also reports
  ''' add-on-fly and the combo table number back through its ByRef arguments.
  ''' </summary>
  Public Sub SetupLookup(objRefCommonDB As CommonDBLayer.clsCommonDBLayer, ByRef objSWCommonDB As CommonDBLayer.clsCommonDBLayer, v_intDBType As Integer, ByRef r_objLookup As VBP_Lookup.ctlLookup, v_lngTableNumber As Long, v_lngCol_ID As Long, v_strCType As String, v_lngMaxRows As Long, v_strWildChar As String, v_strFlags As String, Optional ByRef r_blnAddOnFly As Boolean = False, Optional ByRef r_lngComboTableNumber As Long = 0)
    'Fault 5784 - Add or remove Dataset Lookup column
    'adds in the column and arrangement stuff for the provided combo box

    Dim l_arrCombo As Object = Nothing
    Dim arrColDefinitions As Object = Nothing
    Dim l_rsTemp As CommonDBLayer.Arrayset = Nothing
    Dim l_strSQL As String
    Dim i As Integer
    Dim l_objRefColumn As CommonDBLayer.Arrayset = Nothing
    Dim l_objRefParent As CommonDBLayer.Arrayset = Nothing
    Dim l_intCodeRow As Integer
    Dim l_intDescRow As Integer
    Dim l_intCodeWidth As Integer
    Dim l_intDescWidth As Integer
    Dim l_blnUDF As Boolean
    Dim l_strWhereClause As String
    Dim l_strTableName As String = ""

    l_blnUDF = False
    l_strWhereClause = ""

    'Get combo definition

    l_strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & v_lngTableNumber & " AND Col_ID = " & v_lngCol_ID

    ' On a failed query the lookup is left unchanged.
    If Not objRefCommonDB.OpenArraySet(l_strSQL, l_rsTemp) Then
      MsgBox("Unable to Load Combo Box!!")
      Exit Sub
    End If

    ' A count of zero means this field has no user-defined values, so the columns come from
    ' RefCombo. Any other count builds the fixed two-column UDF list instead.
    If l_rsTemp.DefField("CountOfCombo").Value(-1) = 0 Then

      l_strSQL = "SELECT RefCombo.Combo_Tab_LinkID, " &
       "RefParent.TableName," &
       " RefColumn.CName," &
       " RefCombo.CSize," &
       " RefCombo.Col2Bind," &
       " RefColumn.SLabel," &
       " RefColumn.CType," &
       " RefColumn.Encrypt," &
       " RefColumn.CUCase," &
       " RefParent.DefWhereClause," &
       " RefCombo.Col2Sort," &
       " RefCombo.Add_Col_ID," &
       " RefColumn.CustomFormat," &
       " RefCombo.BranchCol," &
       " RefColumn.Reference," &
       " RefColumn.Link_Tab_LinkID," &
       " RefColumn.Link_Col_ID," &
       " RefColumn.Link_Disp_Col_ID," &
       " RefCombo.DispNode," &
       " RefParent.AddOnFly" &
       " FROM RefCombo, RefParent, RefColumn" &
       " WHERE RefCombo.Combo_Tab_LinkID = RefParent.Tab_LinkID" &
       " AND RefCombo.Combo_Tab_LinkID = RefColumn.Tab_LinkID" &
       " AND RefCombo.Combo_Col_ID = RefColumn.Col_ID" &
       " AND RefCombo.Tab_LinkId = " & v_lngTableNumber &
       " AND RefCombo.Col_Id = " & v_lngCol_ID &
       " ORDER BY RefCombo.Combo_Ref"

      'Get combo settings array, and set up dynamic array for Lookup box
      If Not objRefCommonDB.OpenSQL(l_strSQL, l_arrCombo) Then
        MsgBox("Unable to Load Combo Box!!")
        Exit Sub
      End If

      If Not IsNothing(l_arrCombo) Then

        ' Each row has 15 definition slots, 0 to 14, one per combo column.
        ReDim arrColDefinitions(UBound(l_arrCombo), 14)

        ' The l_arrCombo indexes follow the SELECT column order, e.g. (i, 3) is CSize and (i, 15)
        ' is Link_Tab_LinkID. Adding a field in the middle of the SELECT shifts every later index.
        For i = 0 To UBound(l_arrCombo)
          'define the parent column name
          arrColDefinitions(i, 0) = l_arrCombo(i, 2)
          'define the combo column width
          arrColDefinitions(i, 1) = Utility.Twips2Pixel(l_arrCombo(i, 3)) 'Fault 6343
          'Define the Short HEading
          arrColDefinitions(i, 2) = l_arrCombo(i, 5)
          'define the data type
          arrColDefinitions(i, 3) = l_arrCombo(i, 6)
          'define whether the column is encrypted
          arrColDefinitions(i, 4) = l_arrCombo(i, 7)
          'define whether this is the bound column
          arrColDefinitions(i, 5) = Utility.CC(l_arrCombo(i, 4))
          'define whether ucase
          arrColDefinitions(i, 6) = Utility.CC(l_arrCombo(i, 8))
          'blank the linked column so it can be modified later if required
          arrColDefinitions(i, 7) = Nothing
          'define the sort column
          arrColDefinitions(i, 8) = Utility.CC(l_arrCombo(i, 10))
          'define the custom format
          arrColDefinitions(i, 9) = Utility.CC(l_arrCombo(i, 12))
          'Fault 5916
          arrColDefinitions(i, 10) = UCase(Utility.CC(l_arrCombo(i, 13))) 'Branch column flag
          arrColDefinitions(i, 14) = UCase(Utility.CC(l_arrCombo(i, 18))) 'Display node flag

          ' Non-reference columns get an empty linked table name. Columns 12 and 13 stay Nothing
          ' unless the column is a reference.
          arrColDefinitions(i, 11) = ""

          ' For a reference column, its linked table and column ids point to the linked table and
          ' to its value and display columns.
          If l_arrCombo(i, 14) = "Y" Then
            'get ColTableName
            l_strSQL = "SELECT TableName FROM RefParent WHERE RefParent.Tab_LinkID = " & l_arrCombo(i, 15)

            If objRefCommonDB.OpenArraySet(l_strSQL, l_objRefParent) Then
              If Not l_objRefParent.IsEmptySet Then
                'column [11] to hold the linked column table name
                arrColDefinitions(i, 11) = l_objRefParent.DefField("TableName").Value(-1)
              End If
            End If

            l_strSQL = "SELECT CName FROM RefColumn WHERE Tab_LinkID = " & l_arrCombo(i, 15) & " AND Col_ID = " & l_arrCombo(i, 16)

            If objRefCommonDB.OpenArraySet(l_strSQL, l_objRefColumn) Then
              If Not l_objRefColumn.IsEmptySet Then
                'column [12] to hold the linked column name
                arrColDefinitions(i, 12) = l_objRefColumn.DefField("CNAME").Value(-1)
              End If
            End If

            l_strSQL = "SELECT CName FROM RefColumn WHERE Tab_LinkID = " & l_arrCombo(i, 15) & " AND Col_ID = " & l_arrCombo(i, 17)

            If objRefCommonDB.OpenArraySet(l_strSQL, l_objRefColumn) Then
              If Not l_objRefColumn.IsEmptySet Then
                'column [13] to hold the linked display column name
                arrColDefinitions(i, 13) = l_objRefColumn.DefField("CNAME").Value(-1)
              End If
            End If
          End If

        Next i

        ' Table name, where clause, add-on-fly and combo table number come from the first row
        ' only. If no rows come back, the table name stays "" and both ByRef outputs keep the
        ' caller's values.
        l_strTableName = l_arrCombo(0, 1)
        l_strWhereClause = l_strWhereClause & Utility.CC(l_arrCombo(0, 9))

        r_blnAddOnFly = (Utility.CC(l_arrCombo(0, 19)) = "Y")
        r_lngComboTableNumber = l_arrCombo(0, 0)

      End If

    Else
      'Get column sizes from the combo table
      l_strSQL = "SELECT RefCombo.Combo_Col_ID, RefCombo.CSize FROM RefCombo" &
       " WHERE RefCombo.Tab_LinkId = " & v_lngTableNumber &
       " AND RefCombo.Col_Id = " & v_lngCol_ID &
       " ORDER BY RefCombo.Combo_Ref"

      'Get combo settings array, and set up dynamic array for Lookup box
      If Not objRefCommonDB.OpenSQL(l_strSQL, l_arrCombo) Then
        MsgBox("Unable to Load Combo Box!!")
        Exit Sub
      End If

      l_blnUDF = True
      ' Rows 0 and 1 hold the code and description. Which one holds which is set below.
      ReDim arrColDefinitions(1, 14)

      ' INITIALISE ROW POSITIONS AND COLUMN WIDTHS
      l_intCodeRow = 0
      l_intDescRow = 1
      l_intCodeWidth = 50
      l_intDescWidth = 167

      If Not IsNothing(l_arrCombo) Then
        ' At least two rows are needed to read both widths. With fewer, the defaults of 50 and 167
        ' are kept.
        If UBound(l_arrCombo, 1) >= 1 Then
          l_intCodeWidth = Utility.Twips2Pixel(l_arrCombo(0, 1))
          l_intDescWidth = Utility.Twips2Pixel(l_arrCombo(1, 1))
          ' If the first row is combo column 2, the description comes first, so the rows and their
          ' widths swap.
          If l_arrCombo(0, 0) = 2 Then
            l_intDescRow = 0
            l_intCodeRow = 1
            l_intDescWidth = Utility.Twips2Pixel(l_arrCombo(0, 1))
            l_intCodeWidth = Utility.Twips2Pixel(l_arrCombo(1, 1))
          End If
        End If
      End If

      'UDF combo boxes only have a Code and a Description column

      'CODE
      arrColDefinitions(l_intCodeRow, 0) = "CODE"
      arrColDefinitions(l_intCodeRow, 1) = l_intCodeWidth
      arrColDefinitions(l_intCodeRow, 2) = "Code"
      arrColDefinitions(l_intCodeRow, 3) = v_strCType
      arrColDefinitions(l_intCodeRow, 4) = "N"
      arrColDefinitions(l_intCodeRow, 5) = "Y"
      arrColDefinitions(l_intCodeRow, 6) = "Y"
      arrColDefinitions(l_intCodeRow, 7) = Nothing
      arrColDefinitions(l_intCodeRow, 8) = "N"
      arrColDefinitions(l_intCodeRow, 10) = "N"

      'DESCRIPTION
      arrColDefinitions(l_intDescRow, 0) = "DESCRIPTION"
      arrColDefinitions(l_intDescRow, 1) = l_intDescWidth
      arrColDefinitions(l_intDescRow, 2) = "Description"
      arrColDefinitions(l_intDescRow, 3) = "C"
      arrColDefinitions(l_intDescRow, 4) = "N"
      arrColDefinitions(l_intDescRow, 5) = "N"
      arrColDefinitions(l_intDescRow, 6) = "N"
      arrColDefinitions(l_intDescRow, 7) = Nothing
      arrColDefinitions(l_intDescRow, 8) = "N"
      arrColDefinitions(l_intDescRow, 10) = "N"

      'rest of table info
      l_strTableName = "RefUDFCombo"
      l_strWhereClause = "RefUDFCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefUDFCombo.Col_ID = " & v_lngCol_ID
      r_objLookup.DefaultOrderBy = "RefUDFCombo.SortOrder"

    End If

    r_objLookup.DefWhereClause = l_strWhereClause

    ' UDF values are held in RefUDFCombo, so they are read through the reference database. Other
    ' lookups use the screen wizard database.
    If l_blnUDF Then
      r_objLookup.objCommonDB = objRefCommonDB
    Else
      r_objLookup.objCommonDB = objSWCommonDB
    End If
    r_objLookup.arrDefinitions = arrColDefinitions
    r_objLookup.intDBType = v_intDBType

    ' Any type other than "C" is treated as numeric.
    If v_strCType = "C" Then
      r_objLookup.FieldType = "C"
    Else
      r_objLookup.FieldType = "N"
    End If

    r_objLookup.MaxRows = v_lngMaxRows
    r_objLookup.WildChar = v_strWildChar
    r_objLookup.UDFLookup = l_blnUDF

    ' The test is case-sensitive, so only an upper-case "DPS" in the flags applies the extra
    ' rules. It runs after DefWhereClause is set above, so the Products and Projects filters
    ' replace the parent table's where clause instead of being replaced by it.
    If InStr(v_strFlags, "DPS", vbBinaryCompare) > 0 And Len(Trim(v_strFlags)) > 0 Then
      SetLookups(v_lngTableNumber, r_objLookup, l_strTableName)
    End If

    r_objLookup.TableName = l_strTableName

  End Sub

End Module
