' Loads one record into the screen's controls and reads the grid definitions placed on the screen.
' Scatter builds a SELECT from the screen's scatter columns, tables and row id. It then walks the
' field table arrFieldProp and writes each returned value into the control held in column 44,
' converted according to the field's type code. strActivity is LOAD while those writes happen and
' NOACT otherwise. SetupUDFGrids queries RefGrids for this TableNumber, rebuilds arrMasterGrids
' and appends one row per grid to arrGridProp. Option Strict Off is required because the controls
' are reached late-bound through Object array cells.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBP_Controls
Imports VBP_SearchScreen
Imports VBP_Lookup
Imports ValvoTo

Partial Public Class clsReference


    'Table Variables
    ' SysRowID 

    'Table Name

    'Definable Where Clause

    ' Scatter Variables

    ' Dynamic Array of Field Names

    Private Function Scatter(ByVal v_objSysRowID As Object, Optional ByVal bolRewriteUDFGrid As Boolean = True) As Boolean
        Dim lngCounter As Integer
        Dim aryRef As CommonDBLayer.Arrayset = Nothing
        Dim strField As String
        Dim lngTempCol As Integer  ' Col Offset for Long Code
        Dim datTemp As Date

        ' Starts as True; only a failed open or an empty result below turns it to False.
        Scatter = True
        ' The row is chosen by the system row id, formatted by SQLSysRowIDType for the database
        ' type in intDBType and compared with the id column expression that ConvertSysRowID gives
        ' for strTableName.
        Dim strSQL_Scatter = "SELECT " & strScatterCols & _
            " FROM " & strScatterTables & _
            " WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & _
            SQLSysRowIDType(intDBType, v_objSysRowID, strSysRowIDType, "")
        ' add definable where to where clause
        If Len(Trim(strDefWhereClause)) > 0 Then
            strSQL_Scatter &= " AND " & strDefWhereClause
        End If
        ' Some screens have a different definition for the same table, so only the columns of this screen's definition are used.
        If Len(Trim(strScatterJoin)) > 0 Then
            strSQL_Scatter &= " AND " & strScatterJoin
        End If
        ' strActivity is set because screens with subtabs need it.
        If Not objSWCommonDB.OpenArraySet(strSQL_Scatter, aryRef) Then
            Scatter = False
            strActivity = "NOACT"
            Exit Function
        End If
        ' An empty result is handled like a failed open: False is returned and no control is
        ' written, so the controls keep what they showed before.
        If aryRef.IsEmptySet() Then
            Scatter = False
            strActivity = "NOACT"
            Exit Function
        End If
        ' LOAD stays set only while the loop writes to controls and until ValidCol has run.
        strActivity = "LOAD"
        ' Property row lngCounter is paired with result field lngCounter + 1, so the order of the
        ' arrFieldProp rows must follow the order of the columns in strScatterCols.
        For lngCounter = 0 To aryRef.Fields.Count - 1 Step 1
            lngTempCol = lngCounter
            ' Column 1 holds the type code that picks the conversion; a code not listed below
            ' leaves its control unchanged.
            strField = arrFieldProp(lngTempCol, 1)
            ' Fields with no control in column 44 are skipped.
            If Not IsNothing(arrFieldProp(lngTempCol, 44)) Then 'if checking if control is nothing 
                Select Case strField
                    Case "M" 'num
                        ' The field's column 12 setting is passed to CheckDecrypt along with the
                        ' value.
                        arrFieldProp(lngTempCol, 44).Text = CheckDecrypt(arrFieldProp(lngTempCol, 12), CC(aryRef.Fields(lngCounter + 1).Value), Nothing, "")
                    Case "C" 'char
                        ' Column 9 set to Y marks a field shown by a ctlLookup, which is written
                        ' through its Value property instead of Text.
                        If arrFieldProp(lngTempCol, 9) <> "Y" Then
                            arrFieldProp(lngTempCol, 44).Text = CheckDecrypt(arrFieldProp(lngTempCol, 12), CC(aryRef.Fields(lngCounter + 1).Value), Nothing, "")
                        Else
                            Dim objctlLookup As ctlLookup
                            objctlLookup = CType(arrFieldProp(lngTempCol, 44), ctlLookup)
                            If Not IsNothing(aryRef.Fields(lngCounter + 1).Value) Then
                                objctlLookup.Value(False) = CheckDecrypt(arrFieldProp(lngTempCol, 12), aryRef.Fields(lngCounter + 1).Value, Nothing, "")
                            Else
                                ' A null character lookup gets the empty string.
                                objctlLookup.Value(False) = ""
                            End If
                        End If
                    Case "D"
                        If Not IsNothing(aryRef.Fields(lngCounter + 1).Value) Then
                            arrFieldProp(lngTempCol, 44).Value = aryRef.Fields(lngCounter + 1).Value
                        Else
                            ' A null date falls back to datTemp, which is never assigned and so
                            ' holds the default Date value, midnight of 1 January 0001.
                            arrFieldProp(lngTempCol, 44).Value = datTemp
                        End If
                    Case "N", "S", "A" 'money
                        If arrFieldProp(lngTempCol, 9) <> "Y" Then
                            Dim objctlDoublebox As ctlDoubleBox
                            objctlDoublebox = CType(arrFieldProp(lngTempCol, 44), ctlDoubleBox)
                            ' Non-lookup money codes go through NC and into a ctlDoubleBox's
                            ' Value.
                            objctlDoublebox.Value = CheckDecrypt(arrFieldProp(lngTempCol, 12), NC(aryRef.Fields(lngCounter + 1).Value), Nothing, "")
                        Else
                            Dim objctlLookup As ctlLookup
                            objctlLookup = CType(arrFieldProp(lngTempCol, 44), ctlLookup)
                            If Not IsNothing(aryRef.Fields(lngCounter + 1).Value) Then
                                objctlLookup.Value(False) = CheckDecrypt(arrFieldProp(lngTempCol, 12), aryRef.Fields(lngCounter + 1).Value, Nothing, "")

                            Else
                                ' A null money lookup gets 0 rather than the empty string used for
                                ' character lookups.
                                objctlLookup.Value(False) = 0
                            End If
                        End If
                    Case "B" 'bit
                        Dim objCheckbox1 As CheckBox
                        objCheckbox1 = CType(arrFieldProp(lngTempCol, 44), CheckBox)
                        ' Cleared first so that a value which sets nothing below leaves the box
                        ' unchecked instead of showing the previous record's state.
                        objCheckbox1.Checked = False
                        If arrFieldProp(lngTempCol, 28) = "Y" Then 'three-state box
                            ' With column 28 set to Y the value is read as a number: 0 unchecks
                            ' and any other value checks, so 1 and -1 both give a tick.
                            objCheckbox1.Checked = IIf(NC(aryRef.Fields(lngCounter + 1).Value) = 0, False, True)
                        Else
                            ' Empty text skips the assignment and keeps the False set above.
                            If VB.Len(CC(aryRef.Fields(lngCounter + 1).Value)) > 0 Then
                                ' If the value is Y in the database the checkbox gets checked, else it is unchecked.
                                objCheckbox1.Checked = IIf(CC(aryRef.Fields(lngCounter + 1).Value) = "Y", True, False)
                            End If
                        End If
                End Select
            End If
        Next lngCounter

        ' ValidCol runs once, after every field has been filled and while strActivity is still
        ' LOAD.
        ValidCol("", 3, False, 0, Nothing, False)
        strActivity = "NOACT"
    End Function

    ''' <summary>
    ''' Reads every grid defined for this screen's TableNumber into two arrays. arrGridProp gains
    ''' one row per grid, and arrMasterGrids is rebuilt with one row per grid in GridTab order.
    ''' </summary>
    Private Sub SetupUDFGrids(ByRef lngMaxHeight As Long, ByRef lngMaxWidth As Long)
        Dim lngCounter As Integer
        Dim intParent As Integer
        Dim aryGrids As Object = Nothing
        Dim aryData As Object = Nothing
        Dim strSQL As String
        Dim intMax As Integer
        Dim strWhereClause As String
        Dim strGridName As String
        Dim strParentTable As String
        Dim strJoinClause As String
        Dim strMasterGridCol7 As String = ""
        Dim strMasterGridCol8 As String = ""
        Dim aryHelpGrid As CommonDBLayer.Arrayset = Nothing
        Dim strGridHelpName As String = ""

        ' Cleared first so that a failed or empty query leaves arrMasterGrids as Nothing instead
        ' of the previous grid list.
        arrMasterGrids = Nothing

        ' Result positions used below: 0 Grid_ID, 1 Grid_Name, 2 Child_Tab_LinkID, 3 GridTop, 4
        ' GridLeft, 7 GridTab, 8 GridViewOnly, 9 parent Tablename, 11 DefWhereClause, 13
        ' Container_Tab, 14 container CType, 15 to 18 hide flags, 19 UDFGrid, 20 ResizeField, 21
        ' DistanceFromBottom, 22 UDFTABS, 23 UDFTABSPERROW, 24 GridEdit. The LEFT JOIN keeps grids
        ' that have no matching container column.
        strSQL = "SELECT RefGrids.Grid_ID, RefGrids.Grid_Name, RefGrids.Child_Tab_LinkID, " & _
            "RefGrids.GridTop, RefGrids.GridLeft, RefGrids.GridHeight, RefGrids.GridWidth, " & _
            "RefGrids.GridTab, RefGrids.GridViewOnly, RefParent.Tablename, RefParent.Tab_LinkID, " & _
            "RefGrids.DefWhereClause, RefGrids.Container_Col_ID, RefGrids.Container_Tab, RefColumn.CType, " & _
            "RefGrids.GridHideAdd, RefGrids.GridHideReplicate, RefGrids.GridHideDelete, RefGrids.GridHidePrint, RefGrids.UDFGrid, RefGrids.ResizeField, RefGrids.DistanceFromBottom, " & _
            "RefColumn.UDFTABS, RefColumn.UDFTABSPERROW, RefGrids.GridEdit " & _
            "FROM (RefGrids INNER JOIN RefParent ON RefGrids.CHILD_TAB_LINKID = RefParent.TAB_LINKID) " & _
            "LEFT JOIN REFCOLUMN ON (RefGrids.CONTAINER_COL_ID = REFCOLUMN.COL_ID) AND " & _
            "(RefGrids.TAB_LINKID = REFCOLUMN.TAB_LINKID) " & _
            " WHERE RefGrids.Tab_LinkID = " & TableNumber & " "
        'Checking the flags for master grids 
        strSQL = strSQL & "AND (RefGrids.Flags Is Null OR RefGrids.Flags = '' OR RefGrids.Flags = '" & CustomHiddenFlags & "')"
        strSQL = strSQL & "ORDER BY RefGrids.GridTab"

        ' Add GridTab - GridTAB is the sort field.  It is required because custom builders can order by the
        ' grid tab to facilitate more than one master grid professing to be in the same row.

        If Not objRefCommonDB.OpenSQL(strSQL, aryGrids, Nothing, False) Then
            Exit Sub
        End If

        If Not IsNothing(aryGrids) Then
            intMax = UBound(aryGrids)
            ' One row per grid with 16 slots, 0 to 15; ReDim drops any earlier contents.
            ReDim arrMasterGrids(intMax, 15)
            For lngCounter = 0 To intMax Step 1
                'Row has been added
                arrGridProp = AddRow(arrGridProp, 22)
                ' The new row is the last one, so this grid's index is the upper bound, and rows
                ' from earlier calls stay in arrGridProp.
                intParent = UBound(arrGridProp)

                ' Each Y/N flag is normalised: only an exact Y stays Y, and any other text becomes
                ' N.
                arrGridProp(intParent, 0) = IIf(CC(aryGrids(lngCounter, 8)) = "Y", "Y", "N") 'gridviewonly
                ' GridTab is stored one lower here, so a grid on tab 1 gets 0, while
                ' arrMasterGrids slot 11 keeps the unadjusted value.
                arrGridProp(intParent, 1) = aryGrids(lngCounter, 7) - 1
                arrGridProp(intParent, 2) = aryGrids(lngCounter, 3)
                ' Left and distance from bottom go through Twips2Pixel; the top in slot 2 is
                ' stored as read.
                arrGridProp(intParent, 3) = Twips2Pixel(aryGrids(lngCounter, 4))
                arrGridProp(intParent, 4) = UCase(aryGrids(lngCounter, 1)) 'GridName
                arrGridProp(intParent, 5) = IIf(CC(aryGrids(lngCounter, 15)) = "Y", "Y", "N")
                arrGridProp(intParent, 6) = IIf(CC(aryGrids(lngCounter, 16)) = "Y", "Y", "N")
                arrGridProp(intParent, 7) = IIf(CC(aryGrids(lngCounter, 17)) = "Y", "Y", "N")
                arrGridProp(intParent, 8) = IIf(CC(aryGrids(lngCounter, 18)) = "Y", "Y", "N")
                arrGridProp(intParent, 9) = IIf(CC(aryGrids(lngCounter, 19)) = "Y", "Y", "N") ' GridUDFGrid
                arrGridProp(intParent, 10) = IIf(CC(aryGrids(lngCounter, 20)) = "Y", "Y", "N") ' GridResizeField
                arrGridProp(intParent, 11) = Twips2Pixel(aryGrids(lngCounter, 21)) ' GridDistanceFromBottom
                ' Slot 12 is set to Y for every grid set up here.
                arrGridProp(intParent, 12) = "Y"
                ' Slots 19 to 21 come from the joined container column.
                arrGridProp(intParent, 19) = CC(aryGrids(lngCounter, 14))
                arrGridProp(intParent, 20) = NC(aryGrids(lngCounter, 22))
                arrGridProp(intParent, 21) = NC(aryGrids(lngCounter, 23))
                arrGridProp(intParent, 22) = IIf(CC(aryGrids(lngCounter, 24)) = "Y", "Y", "N")

                strWhereClause = ""
                strParentTable = ""
                ' A non-empty DefWhereClause gets a trailing AND so more text can follow it
                ' directly; Status = 'A' becomes Status = 'A' AND. The bare clause goes to slot
                ' 10.
                If Len(CC(aryGrids(lngCounter, 11))) > 0 Then
                    strParentTable = CC(aryGrids(lngCounter, 11)) & " AND "
                End If

                strJoinClause = ""

                strGridName = aryGrids(lngCounter, 9)

                ' Slots 1 and 2 both receive the parent table name from RefParent.
                strGridHelpName = aryGrids(lngCounter, 9)
                arrMasterGrids(lngCounter, 1) = strGridName
                arrMasterGrids(lngCounter, 2) = strGridHelpName
                arrMasterGrids(lngCounter, 3) = strParentTable

                arrMasterGrids(lngCounter, 10) = CC(aryGrids(lngCounter, 11))
                ' Slots 4 to 9 start out empty: blank join and where text, empty strings in 7 and
                ' 8, and Nothing in 6 and in 9, since aryData is never assigned.
                arrMasterGrids(lngCounter, 4) = strJoinClause
                arrMasterGrids(lngCounter, 5) = strWhereClause
                arrMasterGrids(lngCounter, 6) = Nothing
                arrMasterGrids(lngCounter, 7) = strMasterGridCol7
                arrMasterGrids(lngCounter, 8) = strMasterGridCol8
                ' Slot 0 holds Child_Tab_LinkID, and slot 15 keeps Grid_ID.
                arrMasterGrids(lngCounter, 0) = aryGrids(lngCounter, 2)
                arrMasterGrids(lngCounter, 9) = aryData
                arrMasterGrids(lngCounter, 11) = aryGrids(lngCounter, 7)
                arrMasterGrids(lngCounter, 12) = aryGrids(lngCounter, 13)
                ' Slot 13 starts as False for every grid.
                arrMasterGrids(lngCounter, 13) = False
                arrMasterGrids(lngCounter, 14) = aryGrids(lngCounter, 19)
                arrMasterGrids(lngCounter, 15) = aryGrids(lngCounter, 0)
            Next lngCounter
        End If

    End Sub

End Class
