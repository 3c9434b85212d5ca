' Loads one record into the screen's controls and tracks which list item or grid row is current.
' Scatter reads the row whose key is stored in a ListViewItem's Tag and writes each column into
' the control held at column 44 of that field's arrFieldProp entry, choosing how to write it from
' the type code in column 1. It then optionally rebuilds the grids listed in arrMasterGrids and
' resets screen activity through ValidCol. IsSelected and IsSelectedData find the item or row to
' act on and hand it back through a ByRef argument.
Imports System.Windows.Forms.DataGridViewCellStyle
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ' Name: ctlReference.vb

    Public Property intDBType As Integer
    ''' <summary>
    ''' Set to "LOAD" while Scatter fills the controls and back to "NOACT" afterwards, so code that
    ''' runs during loading sees "LOAD".
    ''' </summary>
    Public Property strActivity As String

    ''' <summary>
    ''' Returns False when the query returns no rows. Pass bolRewriteUDFGrid as False to leave the
    ''' grids in arrMasterGrids untouched.
    ''' </summary>
    Private Function Scatter(ByRef Item As ListViewItem, Optional bolRewriteUDFGrid As Boolean = True) As Boolean
        Dim dtTemp As Date
        Dim objRst As CommonDBLayer.Arrayset = Nothing
        Dim bolRowsFound As Boolean
        Dim strSQL As String
        Dim intIndex As Integer
        Dim strDataType As String
        Dim intGridIdx As Integer

        bolRowsFound = True

        ' Item.Index is zero-based, so the third item in the list (index 2) shows as record 3.
        SetStatusBar(m_lngTotalRecords, -1, -1, 0, Item.Index + 1)

        ' The key in Item.Tag is formatted for the database type in intDBType and compared against
        ' the converted row-id column. The filters below are joined with AND only when they are
        ' not blank after trimming.
        strSQL = "SELECT " & strScatterCols & " FROM " & strScatterTables & _
            " WHERE " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " _
            & CommonRef.SQLSysRowIDType(intDBType, Item.Tag, strSysRowIDType, "")

        If Len(Trim(strDefWhereClause)) > 0 Then
            strSQL = strSQL & " AND " & strDefWhereClause
        End If

        If Len(Trim(strScatterJoin)) > 0 Then
            strSQL = strSQL & " AND " & strScatterJoin
        End If

        If Not objSWCommonDB.OpenArraySet(strSQL, objRst) Then
            strActivity = "NOACT"
            Return bolRowsFound
        End If

        If objRst.IsEmptySet Then
            bolRowsFound = False
            strActivity = "NOACT"
            ' Exit Function returns the function's default value of False, and no control is
            ' changed.
            Exit Function
        Else
            strActivity = "LOAD"
        End If

        With objRst
            ' Field intCol of arrFieldProp is paired with recordset field intCol + 1, so the
            ' column order in strScatterCols must match the field order in arrFieldProp.
            For intCol As Integer = 0 To .Fields.Count - 1
                intIndex = intCol
                strDataType = arrFieldProp(intIndex, 1)
                ' Fields with no control stored at column 44 are skipped.
                If Not IsNothing(arrFieldProp(intIndex, 44)) Then
                    Select Case strDataType
                        Case "M"
                            arrFieldProp(intIndex, 44).Text = _
                                CommonRef.CheckDecrypt(CType(arrFieldProp(intIndex, 12) _
                                , String), Utility.CC(.Fields(intCol + 1).Value), Nothing, "")
                        Case "C"
                            ' When column 9 is "Y", the control is a ctlLookup; otherwise it is a
                            ' plain text or number control.
                            If arrFieldProp(intIndex, 9) <> "Y" Then
                                arrFieldProp(intIndex, 44).Text = _
                                    CommonRef.CheckDecrypt(CType(arrFieldProp(intIndex, 12) _
                                    , String), Utility.CC(.Fields(intCol + 1).Value), Nothing, "")
                            Else
                                With CType(arrFieldProp(intIndex, 44), VBP_Lookup.ctlLookup)
                                    If Not IsNothing(objRst.Fields(intCol + 1).Value) Then
                                        .Value(False) = CommonRef.CheckDecrypt(CType(arrFieldProp(intIndex, 12) _
                                            , String), objRst.Fields(intCol + 1).Value, Nothing, "")
                                    Else
                                        .Value(False) = ""
                                    End If
                                End With
                            End If
                        Case "D"
                            If Not IsNothing(.Fields(intCol + 1).Value) Then
                                arrFieldProp(intIndex, 44).Value = .Fields(intCol + 1).Value
                            Else
                                ' dtTemp is never assigned, so a null date sets the control to
                                ' Date's default value.
                                arrFieldProp(intIndex, 44).Value = CDate(dtTemp)
                            End If
                        Case "N", "S", "A"
                            If arrFieldProp(intIndex, 9) <> "Y" Then
                                With CType(arrFieldProp(intIndex, 44), VBP_Controls.ctlDoubleBox)
                                    ' The value goes through NC before decryption, so the CDbl
                                    ' conversion gets a number rather than a null.
                                    .Value = CDbl(CommonRef.CheckDecrypt(CType(arrFieldProp(intIndex, 12), String), Utility.NC(objRst.Fields(intCol + 1).Value), Nothing, ""))
                                End With
                            Else
                                With CType(arrFieldProp(intIndex, 44), VBP_Lookup.ctlLookup)
                                    If Not IsNothing(objRst.Fields(intCol + 1).Value) Then
                                        .Value(False) = CommonRef.CheckDecrypt(CType(arrFieldProp(intIndex, 12), String), objRst.Fields(intCol + 1).Value, Nothing, "")
                                    Else
                                        ' A null value clears a numeric lookup to 0, where the
                                        ' text lookup above is cleared to "".
                                        .Value(False) = 0
                                    End If
                                End With
                            End If
                        Case "B"
                            'These are the Checkboxes on the Screen
                            With CType(arrFieldProp(intIndex, 44), CheckBox)
                                .Checked = False
                                ' When column 28 is "Y", any non-zero number ticks the box.
                                ' Otherwise only the text "Y" ticks it, and an empty value leaves
                                ' it cleared.
                                If arrFieldProp(intIndex, 28) = "Y" Then
                                    .Checked = IIf(Utility.NC(objRst.Fields(intCol + 1).Value) = 0, False, True)
                                Else
                                    If Len(Utility.CC(objRst.Fields(intCol + 1).Value)) > 0 Then
                                        .Checked = IIf(Utility.CC(objRst.Fields(intCol + 1).Value) = "Y", True, False)
                                    End If
                                End If
                            End With
                        Case "P"
                            'These are the images
                            With CType(arrFieldProp(intIndex, 44), PictureBox)
                                If Not IsNothing(objRst.Fields(intCol + 1).Value) Then
                                    ' The raw value is kept in column 46 apart from the displayed
                                    ' image.
                                    arrFieldProp(intIndex, 46) = objRst.Fields(intCol + 1).Value
                                    ' An empty string, or an array whose upper bound is 0 (for
                                    ' example, a single byte), clears the image instead of
                                    ' converting it.
                                    If (VarType(objRst.Fields(intCol + 1).Value) = VariantType.String AndAlso _
                                        Len(objRst.Fields(intCol + 1).Value) = 0) OrElse _
                                        UBound(objRst.Fields(intCol + 1).Value) = 0 Then
                                        .Image = Nothing
                                    Else
                                        .Image = Utility.ByteArray2Image(objRst.Fields(intCol + 1).Value)
                                    End If
                                    .Refresh()
                                Else
                                    .Image = Nothing
                                    arrFieldProp(intIndex, 46) = Nothing
                                End If
                            End With
                    End Select
                End If
            Next

            If bolRewriteUDFGrid And Not IsNothing(arrMasterGrids) Then
                'Set Changed flag to False, since we are resetting datasource which invokes change (remember, only
                'for existing record).
                For intGridIdx = 0 To UBound(arrMasterGrids)
                    ' Column 13 of every row in arrMasterGrids is reset to False before
                    ' ScatterUDFGrid, because resetting the data source raises a change.
                    arrMasterGrids(intGridIdx, 13) = False
                Next intGridIdx
                ScatterUDFGrid(-2, "", tabReference.SelectedIndex, 0)
            End If

            'Reset Screen Activity
            ValidCol("", 3, False, 0, Nothing, False)

            strActivity = "NOACT"
        End With

        Return bolRowsFound
    End Function

    ''' <summary>
    ''' Returns the first selected item through r_lstItem. If no item is selected, it returns False
    ''' and leaves r_lstItem unchanged.
    ''' </summary>
    Private Function IsSelected(ByRef r_lstView As ListView, Optional ByRef r_lstItem As ListViewItem = Nothing, Optional ByVal v_blnDeselect As Boolean = False) As Boolean
        Dim i, intCount As Integer
        Dim bolItemFound As Boolean
        Dim lstRefData As ListView

        bolItemFound = False

        With r_lstView
            lstRefData = r_lstView
            intCount = lstRefData.Items.Count

            For i = 0 To intCount - 1
                If lstRefData.Items(i).Selected Then
                    If Not bolItemFound Then
                        r_lstItem = lstRefData.Items(i)
                        lstRefData.Items(i).Selected = True
                        bolItemFound = True

                        ' Without v_blnDeselect the loop stops at the first selected item. With
                        ' it, the loop goes on and clears every later selection, leaving one item
                        ' selected.
                        If Not v_blnDeselect Then Exit For
                    Else
                        lstRefData.Items(i).Selected = False
                    End If
                End If
            Next
            lstRefData = Nothing
            'Should only be one item returned
            'but if multiple were returned, only process the first one returned.
            Return bolItemFound
        End With

    End Function

    ''' <summary>
    ''' Uses the grid's CurrentRow rather than its selected rows, so a row counts as selected when
    ''' it holds the current cell. If there is no current row, r_objRow is left unchanged.
    ''' </summary>
    Private Function IsSelectedData(ByRef r_objGrid As DataGridView, _
        Optional ByRef r_objRow As DataGridViewRow = Nothing) As Boolean

        With r_objGrid
            IsSelectedData = False
            If Not IsNothing(r_objGrid.CurrentRow) Then
                r_objRow = r_objGrid.CurrentRow
                IsSelectedData = True
            End If
        End With

    End Function

End Class
