' Builds two parts of a generated screen. The first fills a field's combo-box lookup settings from
' the reference tables. The second renders user-defined grids as HTML table cells, placed by their
' stored coordinates. GetLookupDefinitions reads RefUDFCombo, RefCombo, RefParent and RefColumn
' through Sys.objRefCommonDB and stores its result in the caller's arrFieldProp row. WrapUDFGrids
' walks a set of grid definitions and hands each selected grid to SetupUDFGrids. It writes the
' outcome back into that set's GridPrinted field, so later calls for other row bands skip grids
' already emitted.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports CommonSystem
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports Microsoft.VisualBasic

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Chooses a lookup source for the column whose ID is arrColumns(intRow, 15). If RefUDFCombo
    ''' has no rows for it, the combo comes from the RefCombo definition over another reference
    ''' table; otherwise it is a code/description list held in RefUDFCombo. Either way it builds
    ''' arrComboData with one row per displayed combo column and stores it, with the where clause,
    ''' source table and multiple flag, in arrFieldProp(intRow, 30 to 33).
    ''' </summary>
    Private Sub GetLookupDefinitions(ByRef Sys As clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByVal intRow As Integer, ByVal TableNumber As Long)

        Dim ars As Arrayset
        Dim arrComboRecs As Object
        Dim arrComboData As Object
        Dim strSQL As String
        Dim intComboRow As Integer
        Dim strComboWhere As String = ""
        Dim strComboSQL As String = ""
        Dim blnMultiple As Boolean
        Dim strUDFAlias As String

        Dim arsColName As Arrayset
        Dim arsTabName As Arrayset

        blnMultiple = False

        strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo WHERE Tab_LinkID = " & TableNumber & _
                 " AND Col_ID = " & arrColumns(intRow, 15)

        ' On any query failure the sub exits before writing arrFieldProp, so the field keeps
        ' whatever combo settings it already had.
        If Not Sys.objRefCommonDB.OpenArraySet(strSQL, ars) Then
            SendError("Unable to Load Combo Box!!", Sys)
            Exit Sub
        End If
        If ars.DefField("CountOfCombo").Value = 0 Then

            ' The loop below reads this select list by position (1 TableName, 2 CName, 3 CSize, 4
            ' Col2Bind, 9 DefWhereClause, 14 Reference, 15 to 17 link IDs), so reordering or
            ' inserting columns here shifts every slot it fills; ORDER BY Combo_Ref fixes the row
            ' order of the combo columns.
            strSQL = "SELECT RefCombo.Combo_Tab_LinkID, RefParent.TableName, RefColumn.CName, RefCombo.CSize, " & _
                     "RefCombo.Col2Bind, RefColumn.SLabel, RefColumn.CType, RefColumn.Encrypt, RefColumn.CUCase, " & _
                     "RefParent.DefWhereClause, RefCombo.Col2Sort, RefColumn.InclTime, RefColumn.CustomFormat, " & _
                     "RefCombo.BranchCol, " & _
                     "RefColumn.Reference, " & _
                     "RefColumn.Link_Tab_LinkID, " & _
                     "RefColumn.Link_Col_ID, " & _
                     "RefColumn.Link_Disp_Col_ID, " & _
                     "RefCombo.DispNode " & _
                     "FROM RefCombo, RefParent, RefColumn " & _
                     "WHERE RefCombo.Combo_Tab_LinkID = RefParent.Tab_LinkID" & _
                     " AND RefCombo.Combo_Tab_LinkID = RefColumn.Tab_LinkID" & _
                     " AND RefCombo.Combo_Col_ID = RefColumn.Col_ID" & _
                     " AND RefCombo.Tab_LinkId = " & TableNumber & " AND RefCombo.Col_Id = " & arrColumns(intRow, 15) & " " & "ORDER BY RefCombo.Combo_Ref"

            If Not Sys.objRefCommonDB.OpenSQL(strSQL, arrComboRecs) Then
                SendError("Unable to Load Combo Box!!", Sys)
                Exit Sub
            End If

            ' With no RefCombo rows, arrComboData stays Nothing and the where clause and source
            ' stay empty strings, and those are what get stored.
            If Not IsNothing(arrComboRecs) Then
                Dim lngUBound As Integer
                'Load up the combo information
                lngUBound = UBound(arrComboRecs)
                ' Each row has slots 0 to 15; slots 7 and 9 are cleared and 12 is set to an empty
                ' string, while 13 and 14 are only filled for reference columns.
                ReDim arrComboData(lngUBound, 15) '12 Linked Table, 13 Linked Col, 14 Linked Displ Col
                For intComboRow = 0 To lngUBound
                    arrComboData(intComboRow, 0) = arrComboRecs(intComboRow, 2)   'Column CName
                    arrComboData(intComboRow, 1) = arrComboRecs(intComboRow, 3)   'Size
                    arrComboData(intComboRow, 2) = arrComboRecs(intComboRow, 5)   'SLabel (search col name)
                    arrComboData(intComboRow, 3) = arrComboRecs(intComboRow, 6)   'Col Type
                    arrComboData(intComboRow, 4) = arrComboRecs(intComboRow, 7)   'Encrypt
                    arrComboData(intComboRow, 5) = CC(arrComboRecs(intComboRow, 4))  'Col To Bind
                    arrComboData(intComboRow, 6) = CC(arrComboRecs(intComboRow, 8))   'UCase

                    arrComboData(intComboRow, 7) = Nothing
                    arrComboData(intComboRow, 8) = CC(arrComboRecs(intComboRow, 10))   'Col 2 Sort
                    arrComboData(intComboRow, 9) = Nothing
                    arrComboData(intComboRow, 10) = CC(arrComboRecs(intComboRow, 11)) 'Include Time?
                    arrComboData(intComboRow, 11) = CC(arrComboRecs(intComboRow, 12)) 'Format
                    arrComboData(intComboRow, 12) = ""
                    ' For a reference column, slots 12 to 14 get the linked table's name and the
                    ' names of its link column and display column, each from a separate lookup; an
                    ' empty result or failed query leaves that slot as it was.
                    If arrComboRecs(intComboRow, 14) = "Y" Then      'Reference
                        strUDFAlias = "SELECT TableName FROM RefParent WHERE RefParent.Tab_LinkID = " & _
                                arrComboRecs(intComboRow, 15)
                        If Sys.objRefCommonDB.OpenArraySet(strUDFAlias, arsTabName) Then
                            If Not arsTabName.IsEmptySet Then
                                arrComboData(intComboRow, 12) = arsTabName.DefField("TableName").Value
                            End If
                        End If
                        strUDFAlias = "SELECT CName FROM RefColumn WHERE Tab_LinkID = " & arrComboRecs(intComboRow, 15) & _
                                    " AND Col_ID = " & arrComboRecs(intComboRow, 16)
                        If Sys.objRefCommonDB.OpenArraySet(strUDFAlias, arsColName) Then
                            If Not arsColName.IsEmptySet Then
                                arrComboData(intComboRow, 13) = arsColName.DefField("CNAME").Value
                            End If
                        End If

                        strUDFAlias = "SELECT CName FROM RefColumn WHERE Tab_LinkID = " & arrComboRecs(intComboRow, 15) & _
                                    " AND Col_ID = " & arrComboRecs(intComboRow, 17)
                        If Sys.objRefCommonDB.OpenArraySet(strUDFAlias, arsColName) Then
                            If Not arsColName.IsEmptySet Then
                                arrComboData(intComboRow, 14) = arsColName.DefField("CNAME").Value
                            End If
                        End If
                    End If

                Next
                ' Only the first record supplies the source table name and its default where
                ' clause.
                strComboSQL = arrComboRecs(0, 1)
                strComboWhere = CC(arrComboRecs(0, 9))
            End If

        Else
            strSQL = "SELECT RefCombo.Combo_Col_ID, RefCombo.CSize FROM RefCombo WHERE RefCombo.Tab_LinkId = " & TableNumber & " AND RefCombo.Col_Id = " & arrColumns(intRow, 15) & " " & "ORDER BY RefCombo.Combo_Ref"

            If Not Sys.objRefCommonDB.OpenSQL(strSQL, arrComboRecs) Then
                SendError("Unable to Load Combo Box!!", Sys)
                Exit Sub
            End If
            ' This path flags the field as multiple and sets arrFieldProp(intRow, 40) to "Y"; the
            ' RefCombo path leaves column 40 untouched.
            blnMultiple = True
            arrFieldProp(intRow, 40) = "Y"
            ReDim arrComboData(1, 15) 'Only have two data element (code & desc)
            Dim DispCol As Integer = 0
            Dim CodeCol As Integer = 1
            ' These widths apply when RefUDFCombo returns fewer than two rows.
            Dim lngCodeStart As Integer = 750
            Dim lngCodeLength As Integer = 2500
            If Not IsNothing(arrComboRecs) Then
                If UBound(arrComboRecs) >= 1 Then  'If more than 1 like use desc/code, else use code/desc
                    lngCodeStart = arrComboRecs(0, 1)
                    lngCodeLength = arrComboRecs(1, 1)
                    ' Example: rows (Combo_Col_ID 2, CSize 3000) then (1, 800) make CodeCol 0 and
                    ' DispCol 1, so row 1 becomes CODE with width 800 and row 0 DESCRIPTION with
                    ' 3000; rows (1, 800) then (2, 3000) keep row 0 as CODE with 800.
                    If arrComboRecs(0, 0) = 2 Then
                        CodeCol = 0
                        DispCol = 1
                        lngCodeLength = arrComboRecs(0, 1)
                        lngCodeStart = arrComboRecs(1, 1)
                    End If
                End If
            End If

            ' The DispCol row is the bound CODE column (slot 5 "Y"), typed like the field itself
            ' through arrColumns(intRow, 7); the CodeCol row is the unbound character DESCRIPTION
            ' column; slots 11 to 15 are not set on this path.
            arrComboData(DispCol, 0) = "CODE"
            arrComboData(DispCol, 1) = lngCodeStart
            arrComboData(DispCol, 2) = "Code"
            arrComboData(DispCol, 3) = arrColumns(intRow, 7)
            arrComboData(DispCol, 4) = "N"
            arrComboData(DispCol, 5) = "Y"
            arrComboData(DispCol, 6) = "Y"
            arrComboData(DispCol, 7) = Nothing
            arrComboData(DispCol, 8) = "N"
            arrComboData(DispCol, 9) = Nothing
            arrComboData(DispCol, 10) = "N"


            arrComboData(CodeCol, 0) = "DESCRIPTION"
            arrComboData(CodeCol, 1) = lngCodeLength
            arrComboData(CodeCol, 2) = "Description"
            arrComboData(CodeCol, 3) = "C"
            arrComboData(CodeCol, 4) = "N"
            arrComboData(CodeCol, 5) = "N"
            arrComboData(CodeCol, 6) = "N"
            arrComboData(CodeCol, 7) = Nothing
            arrComboData(CodeCol, 8) = "N"
            arrComboData(CodeCol, 9) = Nothing
            arrComboData(CodeCol, 10) = "N"

            strComboSQL = "RefUDFCombo"
            ' The combo reads RefUDFCombo filtered to this table and column, the same key used in
            ' the count above.
            strComboWhere = "RefUDFCombo.Tab_LinkID = " & TableNumber & " AND RefUDFCombo.Col_ID = " & arrColumns(intRow, 15)
        End If
        arrFieldProp(intRow, 30) = arrComboData
        arrFieldProp(intRow, 31) = strComboWhere
        arrFieldProp(intRow, 32) = strComboSQL  'combo View
        arrFieldProp(intRow, 33) = blnMultiple


    End Sub


    ''' <summary>
    ''' Emits the HTML for the grids that belong to one band relative to v_lngRowTop and returns an
    ''' empty string when none of them produced content. r_lngLastLeft carries the right edge of the
    ''' last grid placed, both in from the caller and back out. Grids are grouped into one table row
    ''' per GridTop, and a new group starts only when GridTop changes from the previous selected
    ''' grid. The set therefore needs to be ordered by GridTop to keep equal tops together.
    ''' </summary>
    Private Function WrapUDFGrids(ByRef Sys As clsSystem, ByVal v_lngType As SetupUDFGridType, ByRef r_arsRefGrids As Arrayset, ByVal v_varSysRowID As Object, ByRef r_arrRowData As Object, ByRef r_lngLastLeft As Long, ByVal v_lngRowTop As Long, ByVal v_lngContainer_Col_ID As Long, _
                          ByVal v_intCurrentUDFTab As Integer, ByRef arrFieldProp As Object, ByVal TableNumber As Long, _
                         ByVal Activity As String, ByVal ViewOnly As Boolean, ByRef strTableName As String, ByVal strSysRowID As String, ByVal strSysRowIDType As String, ByRef r_arrGridDefs As Object, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean, ByVal NewDefaults As String, ByVal WhereClause As String, _
                                 ByVal v_strSearchParam As String, ByRef r_strDisableButtons As String, ByVal v_intTab As Integer) As String

        Dim strRowContent As String = ""
        Dim strContent As String = ""
        ' -1 marks that no grid has been selected yet, so the first one starts the group without
        ' closing an earlier table.
        Dim lngLastGridTop As Long = -1
        Dim strGridContent As String = ""
        Dim blnGridsPresent As Boolean = False
        Dim lngThisLeft As Long

        Dim p_arsRefGrids As Arrayset


        p_arsRefGrids = r_arsRefGrids


        'GRIDS
        If Not p_arsRefGrids.IsEmptySet Then

            'add the FIRST table start
            strContent = "<TABLE BORDER=0 CELLSPACING=0 CELLPADDING=1><TR>"

            p_arsRefGrids.MoveFirst()
            Do While Not p_arsRefGrids.EOF
                ' Top takes grids at or above the row top, Middle only those strictly above it,
                ' and Bottom those strictly below it. In every case a grid is only taken while its
                ' GridPrinted is still "N".
                If ((v_lngRowTop >= p_arsRefGrids.DefField("GridTop").Value And v_lngType = SetupUDFGridType.Top) Or _
                        (v_lngRowTop > p_arsRefGrids.DefField("GridTop").Value And v_lngType = SetupUDFGridType.Middle) Or _
                        (p_arsRefGrids.DefField("GridTop").Value > v_lngRowTop And v_lngType = SetupUDFGridType.Bottom)) And _
                        p_arsRefGrids.DefField("GridPrinted").Value = "N" Then

                    If lngLastGridTop = -1 Then lngLastGridTop = p_arsRefGrids.DefField("GridTop").Value
                    'If this grid is on a new row, end the last grid's table
                    If lngLastGridTop <> p_arsRefGrids.DefField("GridTop").Value Then
                        ' A new GridTop closes the current table, adds a line break and opens a
                        ' new one, and resets r_lngLastLeft to 0 so the next spacer is measured
                        ' from the left margin.
                        lngLastGridTop = p_arsRefGrids.DefField("GridTop").Value
                        'end the last table
                        r_lngLastLeft = 0
                        strContent = strContent & "</TR></TABLE>"

                        strContent = strContent & "<br>"

                        'add the start for the next row
                        strContent = strContent & "<TABLE BORDER=0 CELLSPACING=0 CELLPADDING=1><TR>"
                    End If

                    'Turn the offset into column positions
                    lngThisLeft = (p_arsRefGrids.DefField("GridLeft").Value - r_lngLastLeft) \ 15

                    strGridContent = SetupUDFGrids(Sys, v_varSysRowID, r_arrRowData, r_lngLastLeft, _
                                                    v_lngContainer_Col_ID, v_intCurrentUDFTab, arrFieldProp, TableNumber, _
                                                        Activity, ViewOnly, strTableName, strSysRowID, strSysRowIDType, _
                                                        p_arsRefGrids.DefField("Grid_ID").Value, strRowContent, r_arrGridDefs, HideAdd, HideDelete, FormOnly, NewDefaults, WhereClause, v_strSearchParam, r_strDisableButtons, v_intTab)
                    ' GridPrinted is overwritten with strRowContent as SetupUDFGrids left it;
                    ' since selection requires "N", any other value keeps the grid out of later
                    ' calls.
                    p_arsRefGrids.DefField("GridPrinted").Value = strRowContent

                    If strGridContent.Length > 0 Then
                        blnGridsPresent = True

                        ' The spacer width is the gap since the previous grid's right edge,
                        ' integer-divided by 15. For example, GridLeft 1500 after a last edge of 0
                        ' gives a 100px cell. A grid that returns no content adds no cells, but
                        ' its right edge still advances r_lngLastLeft.
                        strContent = strContent & "<TD style=""white-space: nowrap;WIDTH:" & lngThisLeft & "px;"" >&nbsp;</TD>" & _
                            "<TD style=""white-space: nowrap;vertical-align: top;"" align=""left"" >"   'outside table setup at beginning

                        strContent = strContent & strGridContent

                        strContent = strContent & "</TD>"
                    End If

                    ' The right edge becomes the reference point for the next grid's spacer in the
                    ' same row.
                    r_lngLastLeft = p_arsRefGrids.DefField("GridLeft").Value + p_arsRefGrids.DefField("GridWidth").Value

                End If
                p_arsRefGrids.MoveNext()
            Loop

            strContent = strContent & "</TR></TABLE>"

        End If
        p_arsRefGrids = Nothing
        ' Returning empty when no grid produced content keeps the caller from inserting tables
        ' made only of spacers.
        If blnGridsPresent = True Then
            WrapUDFGrids = strContent
        Else
            WrapUDFGrids = ""
        End If
    End Function

End Class
