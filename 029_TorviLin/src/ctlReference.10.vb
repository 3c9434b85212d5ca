' Loads one database record into the screen's field controls and offers two helpers that find the
' chosen ListView item or the current DataGridView row. Scatter uses the item's Tag as the row key
' and builds a query from the shared scatter column, table, filter and join strings. It writes
' each result column into the control held in the matching arrFieldProp row. While loading it sets
' strActivity to LOAD, and it resets it to NOACT when it finishes or when the query fails or
' returns nothing.
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ' Declaration Section


    ' Method Section
    Private Function Scatter( _
            ByRef Item As ListViewItem, _
            Optional ByVal bolRewriteUDFGrid As Boolean = True) As Boolean

        ' *************************************************************************************
        ' Description : Loads all the Fields on the Screen from the selected record
        ' Return : Boolean
        ' *************************************************************************************

        Dim rs As CommonDBLayer.ArraySet = Nothing
        Dim strSQLString As String
        Dim lngCount As Integer
        Dim lngControlIndex As Integer
        Dim strFieldType As String
        Dim lngColCount As Integer
        Dim logRecCheck As Boolean
        Dim vntTempValue As Object
        Dim intListView As Integer
        Dim ctlThisLookup As VALROTIA_Lookup.ctlLookup
        Dim intGridIndex As Integer
        Dim chkTemp As System.Windows.Forms.CheckBox
        Dim picTemp As System.Windows.Forms.PictureBox
        Dim byteImage() As Byte
        Dim imgTemp As System.Drawing.Image
        Dim dtmEmpty As Date

        ' Both exit paths and the normal end set strActivity back to NOACT, so LOAD only holds
        ' while the controls are being written.
        Const NOACT As String = "NOACT"
        Const LOAD As String = "LOAD"

        vntTempValue = Nothing

        ' The result starts as True and becomes False only when the query cannot be opened or
        ' finds no row, and in those cases no control is changed.
        Scatter = True

        ' ListViewItem.Index is zero-based, so the first item is shown as record 1 of
        ' m_lngTotalRecords.
        SetStatusBar(m_lngTotalRecords, , , , Item.Index + 1)

        ' Build the Base SQL statement, including all the scatter tables
        ' Then add the WHERE key
        strSQLString = "SELECT " & strScatterCols & " FROM " _
            & strScatterTables & " WHERE " _
            & ConvertSysRowID(strTableName, strSysRowID) & " = " _
            & SQLSysRowIDType(intDBType, Item.Tag, strSysRowIDType)

        ' Add the other filters, if applicable
        If Len(Trim$(strDefWhereClause)) > 0 Then strSQLString = strSQLString & " AND " & strDefWhereClause
        If Len(Trim$(strScatterJoin)) > 0 Then strSQLString = strSQLString & " AND " & strScatterJoin

        ' Do not allow the option for the user to edit the record if they have insuffiecient rights on the Scattered table
        If Not objSWCommonDB.OpenArraySet(strSQLString, rs) Then
            ' Here the literal is used in place of the NOACT constant, and the value is the same.
            Scatter = False
            strActivity = "NOACT"
            Exit Function
        End If

        ' An empty result returns False, as does a failed open.
        If rs.IsEmptySet() Then
            Scatter = False
            strActivity = NOACT
            Exit Function
        End If

        ' LOAD stays set through every control assignment below, so code run by those assignments
        ' can see that a load is in progress.
        strActivity = LOAD

        ' Load the controls
        lngColCount = rs.Fields.Count - 1
        ' Row lngCount of arrFieldProp is filled from result field lngCount + 1, so result field 0
        ' never reaches a control. For example, field 3 fills the control in row 2.
        For lngCount = 0 To lngColCount
            lngControlIndex = lngCount
            ' Column 1 holds the type code that picks the branch, and a code that matches no Case
            ' leaves its control unchanged.
            strFieldType = arrFieldProp(lngControlIndex, 1)
            ' Rows with no control in column 44 are skipped, but the index still advances, so the
            ' field-to-row pairing is kept.
            If Not IsNothing(arrFieldProp(lngControlIndex, 44)) Then
                Select Case strFieldType
                    Case "M"
                        ' Column 12 is passed to CheckDecrypt with every text, lookup and numeric
                        ' value before it is shown.
                        arrFieldProp(lngControlIndex, 44).Text = CheckDecrypt(arrFieldProp(lngControlIndex, 12), CC(rs.Fields(lngCount + 1).Value))
                    Case "C" 'Character
                        ' When column 9 is "Y", the value goes to a ctlLookup instead of the plain
                        ' control.
                        If Not arrFieldProp(lngControlIndex, 9) = "Y" Then
                            arrFieldProp(lngControlIndex, 44).Text = CheckDecrypt(arrFieldProp(lngControlIndex, 12), CC(rs.Fields(lngCount + 1).Value))
                        Else
                            ctlThisLookup = arrFieldProp(lngControlIndex, 44)
                            If Not IsNothing(rs.Fields(lngCount + 1).Value) Then
                                ctlThisLookup.Value = CheckDecrypt(arrFieldProp(lngControlIndex, 12), rs.Fields(lngCount + 1).Value)
                            Else
                                ctlThisLookup.Value = ""
                            End If
                        End If
                    Case "D" 'Date
                        ' A null date sets dtmEmpty, which is never assigned and so keeps the
                        ' default Date value.
                        If Not IsNothing(rs.Fields(lngCount + 1).Value) Then
                            arrFieldProp(lngControlIndex, 44).Value = rs.Fields(lngCount + 1).Value
                        Else
                            arrFieldProp(lngControlIndex, 44).Value = dtmEmpty
                        End If
                    Case "N", "S", "A" 'Numeric
                        If Not arrFieldProp(lngControlIndex, 9) = "Y" Then
                            ' A numeric value without a lookup is cast to ctlDoubleBox, and NC is
                            ' applied to the raw value before CheckDecrypt.
                            CType(arrFieldProp(lngControlIndex, 44), VALROTIA_Controls.ctlDoubleBox).Value = CheckDecrypt(arrFieldProp(lngControlIndex, 12), NC(rs.Fields(lngCount + 1).Value))
                        Else
                            ctlThisLookup = arrFieldProp(lngControlIndex, 44)
                            If Not IsNothing(rs.Fields(lngCount + 1).Value) Then
                                ctlThisLookup.Value = CheckDecrypt(arrFieldProp(lngControlIndex, 12), rs.Fields(lngCount + 1).Value)
                            Else
                                ctlThisLookup.Value = 0
                            End If
                        End If
                    Case "B" 'Yes/No
                        chkTemp = arrFieldProp(lngControlIndex, 44)
                        ' The box is cleared first, so an empty text value leaves it unchecked and
                        ' no earlier record's state remains.
                        chkTemp.Checked = False
                        ' When column 28 is "Y", the value is read as a number: 0 unchecks the box
                        ' and 5 checks it. Otherwise it is read as text: "Y" checks it, "N"
                        ' unchecks it, and "" leaves it cleared.
                        If arrFieldProp(lngControlIndex, 28) = "Y" Then
                            chkTemp.Checked = IIf(NC(rs.Fields(lngCount + 1).Value) = 0, False, True)
                        Else
                            If Len(CC(rs.Fields(lngCount + 1).Value)) > 0 Then
                                chkTemp.Checked = IIf(CC(rs.Fields(lngCount + 1).Value) = "Y", True, False)
                            End If
                        End If
                    Case "P" 'Picture
                        picTemp = arrFieldProp(lngControlIndex, 44)
                        If Not IsNothing(rs.Fields(lngCount + 1).Value) Then
                            ' The raw field value is kept in column 46 whether or not it can be
                            ' shown as an image.
                            arrFieldProp(lngControlIndex, 46) = rs.Fields(lngCount + 1).Value
                            ' The picture is cleared for any value that is not an array, and for
                            ' an array of fewer than two bytes.
                            If Not IsArray(rs.Fields(lngCount + 1).Value) _
                                    OrElse UBound(rs.Fields(lngCount + 1).Value) < 1 Then
                                picTemp.Image = Nothing
                            Else
                                picTemp.Image = ByteArray2Image(rs.Fields(lngCount + 1).Value)
                            End If
                            picTemp.Refresh()
                        Else
                            picTemp.Image = Nothing
                            arrFieldProp(lngControlIndex, 46) = Nothing
                        End If
                End Select
            End If
        Next

        ' Repopulate the UDF Grid for the new record
        If bolRewriteUDFGrid And Not IsNothing(arrMasterGrids) Then
            For intGridIndex = 0 To UBound(arrMasterGrids)
                ' Column 13 is set to False in every arrMasterGrids row before ScatterUDFGrid is
                ' called for the selected tab.
                arrMasterGrids(intGridIndex, 13) = False
            Next
            ScatterUDFGrid(-2, "", tabReference.SelectedIndex, 0)
        End If
        ' ValidCol runs with ReCalc even when the grid is not rewritten, so derived values are
        ' recalculated after each load.
        ValidCol("", SWEventType.ReCalc)

        rs = Nothing

        strActivity = NOACT

    End Function

    ''' <summary>
    ''' Scans every item in index order and returns True as soon as it meets a selected one. The
    ''' first selected item is passed back through r_lstItem. If nothing is selected, r_lstItem is
    ''' left unchanged and the result is False.
    ''' </summary>
    Private Function IsSelected(ByRef r_lstView As ListView, Optional ByRef r_lstItem As ListViewItem = Nothing, Optional ByVal v_blnDeselect As Boolean = False) As Boolean

        ' *************************************************************************************
        ' Description : Checks to see if any listview item is selected, if so
        '               return True and the selected item in
        '               the parameter r_lstItem. Also deselects all other
        '               listview items (just in case :-))
        ' *************************************************************************************

        Dim intCount As Integer
        Dim pblnSelected As Boolean

        pblnSelected = False

        With r_lstView
            For intCount = 0 To .Items.Count - 1
                If .Items(intCount).Selected Then
                    If Not pblnSelected Then
                        r_lstItem = .Items(intCount)
                        .Items(intCount).Selected = True
                        pblnSelected = True
                        ' Without v_blnDeselect the loop stops at the first selected item, and
                        ' later selections are left as they are. With it, items 1 and 3 selected
                        ' gives item 1, and item 3 is deselected.
                        If v_blnDeselect Then
                            'Do Nothing
                        Else
                            Exit For
                        End If
                    Else
                        .Items(intCount).Selected = False
                    End If
                End If
            Next
        End With

        IsSelected = pblnSelected

    End Function

    ''' <summary>
    ''' Only CurrentRow is read, not the selected rows. When there is no current row, r_objRow is
    ''' left unchanged and False is returned.
    ''' </summary>
    Private Function IsSelectedData(ByRef r_objGrid As DataGridView, Optional ByRef r_objRow As DataGridViewRow = Nothing) As Boolean

        ' *************************************************************************************
        ' Description : Checks to see if any row in a datagrid is current, if so
        '               return True and the current row in
        '               the parameter r_objRow.
        ' *************************************************************************************

        Dim pblnSelected As Boolean

        pblnSelected = False

        If Not IsNothing(r_objGrid.CurrentRow) Then
            r_objRow = r_objGrid.CurrentRow
            pblnSelected = True
        End If

        IsSelectedData = pblnSelected

    End Function

End Class
