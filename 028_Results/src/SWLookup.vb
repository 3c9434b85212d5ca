' SetupLookup configures a lookup control from reference metadata read through objRefCommonDB. It
' first checks whether RefUDFCombo holds rows for the table and column pair. If it does, it builds
' a fixed two-row code and description layout over RefUDFCombo. If not, it builds one definition
' row per RefCombo entry, joined to RefParent and RefColumn. Each definition row has 15 slots
' indexed by the pDEF constants. The resulting array, where clause, connection and options are
' then assigned to the control, SetLookups optionally applies per-table overrides, and TableName
' is set last.
Option Strict Off
Option Explicit On

Imports CommonDBLayer

Module SWLookup


	''' <summary>
	''' pDEF constants are slot positions in the definitions array handed to the control.
	''' pDEFMAXCOLS equals 14, the upper bound used in each ReDim below.
	''' </summary>
	Private Const pDEFBRANCHCOL As Short = 10
	Private Const pDEFCNAME As Short = 0
	Private Const pDEFCOL2BIND As Short = 5
	Private Const pDEFCSIZE As Short = 1
	Private Const pDEFCTYPE As Short = 3
	Private Const pDEFCUCASE As Short = 6
	Private Const pDEFCUSTOMFORMAT As Short = 9
	Private Const pDEFDEFAULT As Short = 7
	Private Const pDEFDISPNODE As Short = 14
	Private Const pDEFENCRYPT As Short = 4
	Private Const pDEFLINKCNAME As Short = 12
	Private Const pDEFLINKDISPLAYCNAME As Short = 13
	Private Const pDEFLINKTABLENAME As Short = 11
    Private Const pDEFMAXCOLS As Short = 14
	Private Const pDEFORDER As Short = 8
	Private Const pDEFSLABEL As Short = 2
	Private Const pDEFWHERECLAUSE As Short = 9
	''' <summary>
	''' pREF constants are column positions in the RefCombo query result; for example, 1 is
	''' RefParent.TableName and 18 is RefCombo.DispNode.
	''' </summary>
	Private Const pREFBRANCHCOL As Short = 13
	Private Const pREFCNAME As Short = 2
	Private Const pREFCOL2BIND As Short = 4
	Private Const pREFCOL2SORT As Short = 10
	Private Const pREFCSIZE As Short = 3
	Private Const pREFCTYPE As Short = 6
	Private Const pREFCUCASE As Short = 8
	Private Const pREFCUSTOMFORMAT As Short = 12
	Private Const pREFDISPNODE As Short = 18
	Private Const pREFENCRYPT As Short = 7
	Private Const pREFLINK_COl_ID As Short = 16
	Private Const pREFLINK_DISP_COl_ID As Short = 17
	Private Const pREFLINK_TAB_LINKID As Short = 15
	Private Const pREFREFERENCE As Short = 14
	Private Const pREFSLABEL As Short = 5
	Private Const pREFTABLENAME As Short = 1

    ''' <summary>
    ''' If the count query or the definition query fails, the method shows a message and returns
    ''' without touching r_objLookup.
    ''' </summary>
    Public Sub SetupLookup(ByRef objRefCommonDB As clsCommonDBLayer, ByRef objSWCommonDB As clsCommonDBLayer, ByVal v_intDBType As Short, ByRef r_objLookup As VBP_Lookup.ctlLookup, ByVal v_lngTableNumber As Integer, ByVal v_lngCol_ID As Integer, ByVal v_strCType As String, ByVal v_lngMaxRows As Integer, ByVal v_strWildChar As String, ByVal v_strFlags As String)
        Dim lstrSQL As String
        Dim lrecOthers As CommonDBLayer.Arrayset
        Dim laDefinitions As Object
        Dim lrecReferenceInfo As CommonDBLayer.Arrayset
        Dim laReferenceData As Object
        Dim lrecTemp As CommonDBLayer.Arrayset
        Dim lrecTemp2 As CommonDBLayer.Arrayset
        Dim lintMaxCombo As Short
        Dim lstrComboTables As String
        Dim lintRow As Short
        Dim lintMax As Short
        Dim lblnCurrentDB As Boolean
		Dim llngTempTab_LinkID As Integer
		Dim llngTempCol_ID As Integer

        Dim lintDescCol As Short
        Dim lintCodeCol As Short
        Dim lintDesc As Short
        Dim lintCode As Short
        Dim lblnUseInt As Boolean
        Dim lstrSourceTable As String


        Dim lblnDescOnly As Boolean
        Dim lstrTableName As String
        Dim lstrTemp As String

        lblnDescOnly = False
        lblnUseInt = False
        lstrTemp = ""

        ' The count decides the path: zero means the combo is defined through RefCombo and
        ' RefColumn, and any other count means RefUDFCombo supplies the values.
        lstrSQL = "SELECT COUNT(*) AS CountOfCombo " & "FROM RefUDFCombo " & "WHERE Tab_LinkID = " & v_lngTableNumber & " AND Col_ID = " & v_lngCol_ID
        If Not objRefCommonDB.OpenArraySet(lstrSQL, lrecOthers) Then
            MsgBox("Unable to load combo box!")
            Exit Sub
        End If

        'Checking whether the current column is an UDF column or refColumn
        If lrecOthers.Fields("CountOfCombo").Value = 0 Then

            ' False routes the control to objSWCommonDB later, although the metadata itself is
            ' still read through objRefCommonDB.
            lblnCurrentDB = False
            ' The SELECT column order must stay in step with the pREF constants. ORDER BY
            ' Combo_Ref fixes the order of the definition rows.
            lstrSQL = "SELECT RefCombo.Combo_Tab_LinkID, RefParent.TableName, RefColumn.CName, RefCombo.CSize, " & "RefCombo.Col2Bind, RefColumn.SLabel, RefColumn.CType, RefColumn.Encrypt, RefColumn.CUCase, RefParent.DefWhereClause, " & "RefCombo.Col2Sort, RefCombo.Add_Col_ID, RefColumn.CustomFormat, RefCombo.BranchCol, " & "RefColumn.Reference, RefColumn.Link_Tab_LinkID, RefColumn.Link_Col_ID, RefColumn.Link_Disp_Col_ID, RefCombo.DispNode " & "FROM RefCombo, RefParent, RefColumn " & "WHERE RefCombo.Combo_Tab_LinkID = RefParent.Tab_LinkID " & "AND RefCombo.Combo_Tab_LinkID = RefColumn.Tab_LinkID " & "AND RefCombo.Combo_Col_ID = RefColumn.Col_ID " 'This line checks for the primary table and column values
            lstrSQL = lstrSQL & "AND RefCombo.Tab_LinkId = " & v_lngTableNumber & " AND RefCombo.Col_Id = " & v_lngCol_ID & " ORDER BY RefCombo.Combo_Ref"

            ' OpenSQL fills laDefinitions as a rows-by-columns array. If it comes back as Nothing,
            ' the block is skipped and the control receives unset definitions, an empty where
            ' clause and an unset table name.
            If Not objRefCommonDB.OpenSQL(lstrSQL, laDefinitions, Nothing, False) Then
                MsgBox("Unable to load combo box!")
                Exit Sub
            End If
            If Not IsNothing(laDefinitions) Then
                lintMaxCombo = UBound(laDefinitions, 1)
                ' Rows run from 0 to the last result row with slots 0 to 14; for example, three
                ' RefCombo rows give UBound 2 and a 3 by 15 array.
                ReDim laReferenceData(lintMaxCombo, 14)

                For lintRow = 0 To lintMaxCombo
                    ' standard must have definitions
                    laReferenceData(lintRow, pDEFCNAME) = laDefinitions(lintRow, pREFCNAME) 'CName
                    laReferenceData(lintRow, pDEFCSIZE) = laDefinitions(lintRow, pREFCSIZE) 'Size
                    laReferenceData(lintRow, pDEFSLABEL) = laDefinitions(lintRow, pREFSLABEL) 'Slabel
                    laReferenceData(lintRow, pDEFCTYPE) = laDefinitions(lintRow, pREFCTYPE) 'Ctype
                    laReferenceData(lintRow, pDEFENCRYPT) = laDefinitions(lintRow, pREFENCRYPT) 'Encrypt
                    laReferenceData(lintRow, pDEFCOL2BIND) = CharacterCheck(laDefinitions(lintRow, pREFCOL2BIND)) 'Column 2 Bind
                    laReferenceData(lintRow, pDEFCUCASE) = CharacterCheck(laDefinitions(lintRow, pREFCUCASE)) 'cUcase
                    laReferenceData(lintRow, pDEFDEFAULT) = DBNull.Value 'Default
                    laReferenceData(lintRow, pDEFORDER) = CharacterCheck(laDefinitions(lintRow, pREFCOL2SORT)) 'Column to Sort
                    laReferenceData(lintRow, pDEFCUSTOMFORMAT) = CharacterCheck(laDefinitions(lintRow, pREFCUSTOMFORMAT)) 'CustomFormat
                    ' Upper-casing lets the "Y" test below also match a lower-case flag.
                    laReferenceData(lintRow, pDEFBRANCHCOL) = UCase(CharacterCheck(laDefinitions(lintRow, pREFBRANCHCOL))) 'Branching
                    laReferenceData(lintRow, pDEFDISPNODE) = UCase(CharacterCheck(laDefinitions(lintRow, pREFDISPNODE))) 'DispNode

                    If laReferenceData(lintRow, pDEFBRANCHCOL) = "Y" Then
                        lblnUseInt = True
                    End If


                    ' define defaults
                    laReferenceData(lintRow, pDEFLINKTABLENAME) = "" 'LinkTableName

                    ' lookup further information if required
                    If laDefinitions(lintRow, pREFREFERENCE) = "Y" Then
                        ' For reference columns, three further lookups fill the linked table name
                        ' and the CNames of the link and display columns. A slot is written only
                        ' when its query succeeds and returns a row, so the link table name
                        ' otherwise stays "" and the link CName slots stay unset.
                        lstrSQL = "SELECT TableName FROM RefParent WHERE RefParent.Tab_LinkID = " & laDefinitions(lintRow, pREFLINK_TAB_LINKID)
                        If objRefCommonDB.OpenArraySet(lstrSQL, lrecReferenceInfo) Then
                            If Not lrecReferenceInfo.IsEmptySet Then
                                laReferenceData(lintRow, pDEFLINKTABLENAME) = lrecReferenceInfo.Fields("TableName").Value
                            End If
                        End If

                        lstrSQL = "SELECT CName FROM RefColumn " & "WHERE Tab_LinkID = " & laDefinitions(lintRow, pREFLINK_TAB_LINKID) & " AND Col_ID = " & laDefinitions(lintRow, pREFLINK_COl_ID)
                        ' lrecOthers is reused here, because the count it held earlier has already
                        ' been consumed.
                        If objRefCommonDB.OpenArraySet(lstrSQL, lrecOthers) Then
                            If Not lrecOthers.IsEmptySet Then
                                laReferenceData(lintRow, pDEFLINKCNAME) = lrecOthers.Fields("CNAME").Value
                            End If
                        End If

                        lstrSQL = "SELECT CName FROM RefColumn " & "WHERE Tab_LinkID = " & laDefinitions(lintRow, pREFLINK_TAB_LINKID) & " AND Col_ID = " & laDefinitions(lintRow, pREFLINK_DISP_COl_ID)
                        If objRefCommonDB.OpenArraySet(lstrSQL, lrecOthers) Then
                            If Not lrecOthers.IsEmptySet Then
                                laReferenceData(lintRow, pDEFLINKDISPLAYCNAME) = lrecOthers.Fields("CNAME").Value
                            End If
                        End If
                    End If
                Next lintRow

                ' The source table and where clause are taken from the first definition row only.
                lstrSourceTable = laDefinitions(0, pREFTABLENAME)
                ' pDEFWHERECLAUSE (9) is used here as a result column, where it matches the
                ' position of RefParent.DefWhereClause in the query. lstrComboTables starts empty,
                ' so it ends up holding just that clause.
                lstrComboTables = lstrComboTables & CharacterCheck(laDefinitions(0, pDEFWHERECLAUSE))
            End If
        Else 'Combo from UDF
            ' True makes the control query through objRefCommonDB, the same connection that holds
            ' RefUDFCombo.
            lblnCurrentDB = True

            lstrSQL = "SELECT RefCombo.Combo_Col_ID, RefCombo.CSize FROM RefCombo WHERE RefCombo.Tab_LinkId = " & v_lngTableNumber & " AND RefCombo.Col_Id = " & v_lngCol_ID & " ORDER BY RefCombo.Combo_Ref"
            If Not objRefCommonDB.OpenSQL(lstrSQL, laDefinitions, Nothing, False) Then
                MsgBox("Unable to load combo box!")
                Exit Sub
            End If

            ' This path always produces exactly two definition rows, 0 and 1. Slots 9 and 11 to 14
            ' stay unset.
            ReDim laReferenceData(1, 14)
            lintCode = 0
            lintDesc = 1
            ' These default widths apply when RefCombo returns fewer than two rows for this
            ' column.
            lintCodeCol = 750
            lintDescCol = 2500
            If Not IsNothing(laDefinitions) Then
                ' With two or more rows, the widths come from CSize in the first two rows. If the
                ' first row's Combo_Col_ID is 2, the roles swap: rows (2, 3000) and (1, 800) put
                ' the description in row 0 with width 3000 and the code in row 1 with width 800.
                If UBound(laDefinitions, 1) >= 1 Then
                    lintCodeCol = laDefinitions(0, 1)
                    lintDescCol = laDefinitions(1, 1)
                    If laDefinitions(0, 0) = 2 Then
                        lintDesc = 0
                        lintCode = 1
                        lintDescCol = laDefinitions(0, 1)
                        lintCodeCol = laDefinitions(1, 1)
                    End If
                End If
            End If

            ' The code row is the bound, upper-cased column and takes the caller's type. The
            ' description row is always character type and is not bound.
            laReferenceData(lintCode, pDEFCNAME) = "CODE"
            laReferenceData(lintCode, pDEFCSIZE) = lintCodeCol
            laReferenceData(lintCode, pDEFSLABEL) = "Code"
            laReferenceData(lintCode, pDEFCTYPE) = v_strCType
            laReferenceData(lintCode, pDEFENCRYPT) = "N"
            laReferenceData(lintCode, pDEFCOL2BIND) = "Y"
            laReferenceData(lintCode, pDEFCUCASE) = "Y"
            laReferenceData(lintCode, pDEFDEFAULT) = DBNull.Value
            laReferenceData(lintCode, pDEFORDER) = "N"
            laReferenceData(lintCode, pDEFBRANCHCOL) = "N"
            laReferenceData(lintDesc, pDEFCNAME) = "DESCRIPTION"
            laReferenceData(lintDesc, pDEFCSIZE) = lintDescCol
            laReferenceData(lintDesc, pDEFSLABEL) = "Description"
            laReferenceData(lintDesc, pDEFCTYPE) = "C"
            laReferenceData(lintDesc, pDEFENCRYPT) = "N"
            laReferenceData(lintDesc, pDEFCOL2BIND) = "N"
            laReferenceData(lintDesc, pDEFCUCASE) = "N"
            laReferenceData(lintDesc, pDEFDEFAULT) = DBNull.Value
            laReferenceData(lintDesc, pDEFORDER) = "N"
            laReferenceData(lintDesc, pDEFBRANCHCOL) = "N"
            lstrSourceTable = "RefUDFCombo"

            ' This restricts RefUDFCombo to this table and column pair; table 12 and column 3 give
            ' "RefUDFCombo.Tab_LinkID = 12 AND RefUDFCombo.Col_ID = 3".
            lstrComboTables = "RefUDFCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefUDFCombo.Col_ID = " & v_lngCol_ID
        End If

        ' These assignments must precede SetLookups, because it reads arrDefinitions and may
        ' overwrite DefWhereClause.
        r_objLookup.DefWhereClause = lstrComboTables
        If lblnCurrentDB Then
            r_objLookup.objCommonDB = objRefCommonDB
        Else
            r_objLookup.objCommonDB = objSWCommonDB
        End If
        r_objLookup.arrDefinitions = laReferenceData

        r_objLookup.intDBType = v_intDBType

        ' Any field type other than "C" is passed to the control as "N".
        If v_strCType = "C" Then
            r_objLookup.FieldType = "C"
        Else
            r_objLookup.FieldType = "N"
        End If

        r_objLookup.MaxRows = v_lngMaxRows
        r_objLookup.WildChar = v_strWildChar

        ' "DPS" may appear anywhere in the flags, so "XDPS" also qualifies.
        If InStr(v_strFlags, "DPS") > 0 And Len(Trim(v_strFlags)) > 0 Then
            SetLookups(v_lngTableNumber, r_objLookup, lstrSourceTable)
        End If


        ' The table name is assigned after any SetLookups adjustments.
        r_objLookup.TableName = lstrSourceTable

    End Sub
	
	''' <summary>
	''' SetLookups adjusts the settings for specific table numbers. For documents, 43, 45, 74,
	''' contacts and activities, it sets the default slot to "Y" on the first definition row named
	''' INCLUDEINLOOKUPLIST. Activities over Results_Projects and all projects lookups get a where
	''' clause that drops excluded projects. Table 6 over Results_Products gets a product filter.
	''' Payments and unlisted numbers are left unchanged.
	''' </summary>
	Private Sub SetLookups(ByVal v_lngTableNumber As Integer, ByRef r_objLookup As VBP_Lookup.ctlLookup, ByVal v_strTableName As String)
		
		Dim lvntGridList As Object
		Dim lintRow As Short
		Dim lintMaxRow As Short
		
		' Select Case runs only the first matching Case, so a Program constant equal to one of the
		' literal numbers would be handled by whichever Case comes first.
		Select Case v_lngTableNumber
			
			Case Program.G_con_intTableDocuments
				' The array is read into a local, edited, then assigned back so the control
				' receives the changed definitions.
				lvntGridList = r_objLookup.arrDefinitions
				lintMaxRow = UBound(lvntGridList, 1)
				
				For lintRow = 0 To lintMaxRow 
					' Only the first matching row is marked, and the value is written into its
					' pDEFDEFAULT slot (7).
					If lvntGridList(lintRow, pDEFCNAME) = "INCLUDEINLOOKUPLIST" Then
						lvntGridList(lintRow, pDEFDEFAULT) = "Y"
						Exit For
					End If
				Next lintRow 
				
				r_objLookup.arrDefinitions = lvntGridList
				
			Case 43, 45, 74
				lvntGridList = r_objLookup.arrDefinitions
				lintMaxRow = UBound(lvntGridList, 1)
				
				For lintRow = 0 To lintMaxRow 
					If lvntGridList(lintRow, pDEFCNAME) = "INCLUDEINLOOKUPLIST" Then
						lvntGridList(lintRow, pDEFDEFAULT) = "Y"
						Exit For
					End If
				Next lintRow 
				
				r_objLookup.arrDefinitions = lvntGridList
				
			Case Program.G_con_intTableContacts, Program.G_con_intTableActivities
				lvntGridList = r_objLookup.arrDefinitions
				lintMaxRow = UBound(lvntGridList, 1)
				
				For lintRow = 0 To lintMaxRow 
					If lvntGridList(lintRow, pDEFCNAME) = "INCLUDEINLOOKUPLIST" Then
						lvntGridList(lintRow, pDEFDEFAULT) = "Y"
						Exit For
					End If
				Next lintRow 
				
				r_objLookup.arrDefinitions = lvntGridList
				If v_lngTableNumber = Program.G_con_intTableActivities Then
					If UCase(v_strTableName) = "RESULTS_PROJECTS" Then
						' This replaces, rather than extends, the where clause set in SetupLookup.
						r_objLookup.DefWhereClause = "(Results_Projects.ExcludeFromList <> 'Y' OR Results_Projects.ExcludeFromList Is Null)"
					End If
				End If
				
			' Payments are matched explicitly so that they fall into no other Case and keep their
			' settings.
			Case Program.G_con_intTablePayments
				
			Case 6
				If UCase(v_strTableName) = "RESULTS_PRODUCTS" Then
					' This keeps only service products whose ContactID is 0 or null and that are
					' not marked discontinued, treating null and empty as not discontinued.
					r_objLookup.DefWhereClause = "Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null) AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
				End If
				
			Case Program.G_con_intTableProjects
				' Unlike the activities case, this override applies whatever the source table name
				' is.
				r_objLookup.DefWhereClause = "(Results_Projects.ExcludeFromList <> 'Y' OR Results_Projects.ExcludeFromList Is Null)"
				
		End Select
	End Sub
End Module
