' Deletes the rows selected in the reference grid, one at a time, once two checks pass. For each
' selected row, Scatter loads the row into the field controls held in arrFieldProp.
' RecordNotInUseAsCombo then confirms that no bound combo column on another screen still holds one
' of the row's values. The RefDelete rules confirm that no dependent data remains in other tables.
' Only then is the row deleted, inside its own transaction and between the JustBeforeDelete and
' JustAfterDelete events. Both checks read current values from the controls stored in column 44 of
' arrFieldProp, so Scatter must run before either of them.
Imports VALROTIA_Controls.clsTextBox
Imports VALROTIA_Controls.ctlDateBox
Imports VALROTIA_Controls.ctlDoubleBox
Imports VALROTIA_Controls.ctlMemo
Imports VALROTIA_Lookup.ctlLookup
Imports CommonDBLayer.DBBase


Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Deletes every selected grid row that passes the checks, and skips with a message any row
    ''' that fails, so only part of a selection may be deleted. UpdateControls(True) and
    ''' UpdateControls(False) bracket the work, and FindFirst repositions afterwards, except when
    ''' the user chooses to exit from frmDeleteQuestion.
    ''' </summary>
    Private Sub DeleteReference()

        Dim intFieldLoop As Integer
        Dim lngReturnValue As Integer
        Dim blnDelete As Boolean
        Dim strSelectSQL As String
        Dim rsDeleteFld As Object 'object to hold RefDelete
        Dim varValue As Object
        Dim lngDeleteFld As Integer
        Dim strDeleteFld As String
        Dim blnDeleteSuccess As Boolean
        Dim ctlEditBox As VALROTIA_Controls.clsTextBox
        Dim ctlDate As VALROTIA_Controls.ctlDateBox
        Dim ctlMemo As VALROTIA_Controls.ctlMemo
        Dim rsValCount As Object

        'Check to see that the user really wants to delete the current record
        UpdateControls(True)

        ' Set only when at least one row is actually deleted; it decides whether the grid is
        ' filtered again at the end.
        blnDeleteSuccess = False
        If MsgBox("Do you really want to delete all selected record(s)?", MsgBoxStyle.YesNo, "Delete record(s)?") = MsgBoxResult.Yes Then

            ' Walks the grid by index, so lngReturnValue is a row index. Each item's Tag holds the
            ' row ID used in the DELETE statement and passed to both events.
            For lngReturnValue = 0 To grdReference.Items.Count - 1
                If grdReference.Items(lngReturnValue).Selected = True Then
                    'get the records to be deleted
                    Scatter((grdReference.Items(lngReturnValue)), True)
                    'Check that the record isn't in use as a combo box by another table record
                    blnDelete = RecordNotInUseAsCombo()
                    If blnDelete = True Then
                        ' Reads the RefDelete rules for this table. The array comes back in SELECT
                        ' order, so index 2 is the referencing table, 3 is its column and 4 is the
                        ' Col_ID matched against arrFieldProp column 10.
                        strSelectSQL = "SELECT RefDelete.Tab_LinkID, RefColumn.CName, RefDelete.XRef_TableName, RefDelete.XRef_CName, RefDelete.Col_ID " & _
                                        "FROM RefDelete, RefColumn " & _
                                        "WHERE RefDelete.Tab_LinkID = RefColumn.Tab_LinkID " & _
                                        "AND RefDelete.Col_ID = RefColumn.Col_ID " & _
                                        "AND RefDelete.Tab_LinkID = " & TableNumber & " ORDER BY RefDelete.Col_ID"
                        'open the table
                        If objRefCommonDB.OpenSQL(strSelectSQL, rsDeleteFld, Nothing, False) = False Then
                            ' When the rules cannot be read, the row is not deleted, because the
                            ' deletion block sits in the Else branch below.
                            MsgBox("Table RefDelete is inaccessable! Unable to Delete!", MsgBoxStyle.Exclamation, "Deletion Error")
                        Else
                            If IsNothing(rsDeleteFld) = False Then
                                For lngDeleteFld = 0 To UBound(rsDeleteFld, 1)
                                    ' Reset for each rule, so a rule with no matching field leaves
                                    ' it empty and its check is skipped; if several fields
                                    ' matched, the last one would win.
                                    strDeleteFld = ""
                                    For intFieldLoop = 0 To UBound(arrFieldProp, 1)
                                        ' Only fields whose column 16 is "N" supply a value, and
                                        ' only the field whose Col_ID (column 10) matches the
                                        ' RefDelete row being checked (index 4).
                                        If arrFieldProp(intFieldLoop, 16) = "N" AndAlso CStr(arrFieldProp(intFieldLoop, 10)) = CStr(rsDeleteFld(lngDeleteFld, 4)) Then
                                            varValue = arrFieldProp(intFieldLoop, 1)
                                            ' The type code in column 1 decides how the control's
                                            ' value becomes a SQL literal. M and plain C are
                                            ' trimmed text, quoted after ApConv. D goes through
                                            ' SQLDate. Plain N, S and A boxes give the raw number.
                                            ' Lookups and B go through SQLFieldType.
                                            If varValue = "M" Then
                                                ' Column 44 holds the field's control, and the cast
                                                ' here must agree with the type code or the
                                                ' assignment fails at run time.
                                                ctlMemo = arrFieldProp(intFieldLoop, 44)
                                                strDeleteFld = "'" & ApConv(Trim$(ctlMemo.Text)) & "'"
                                            ElseIf varValue = "C" Then
                                                ' A value of "N" in column 9 means a plain edit box;
                                                ' any other value treats the control as a ctlLookup.
                                                If arrFieldProp(intFieldLoop, 9) = "N" Then
                                                    ctlEditBox = arrFieldProp(intFieldLoop, 44)
                                                    strDeleteFld = "'" & ApConv(Trim$(ctlEditBox.Text)) & "'"
                                                Else
                                                    strDeleteFld = SQLFieldType(CType(arrFieldProp(intFieldLoop, 44), VALROTIA_Lookup.ctlLookup).Value(False), arrFieldProp(intFieldLoop, 1), arrFieldProp(intFieldLoop, 12), arrFieldProp(intFieldLoop, 26), intDBType, Nothing, "N", "")
                                                End If
                                            ElseIf varValue = "D" Then
                                                ctlDate = arrFieldProp(intFieldLoop, 44)
                                                strDeleteFld = SQLDate(CInt(intDBType), ctlDate.Value, Nothing)
                                            ElseIf varValue = "N" OrElse varValue = "S" OrElse varValue = "A" Then
                                                If arrFieldProp(intFieldLoop, 9) = "N" Then
                                                    strDeleteFld = CType(arrFieldProp(intFieldLoop, 44), VALROTIA_Controls.ctlDoubleBox).Value
                                                Else
                                                    strDeleteFld = SQLFieldType(CType(arrFieldProp(intFieldLoop, 44), VALROTIA_Lookup.ctlLookup).Value(False), arrFieldProp(intFieldLoop, 1), arrFieldProp(intFieldLoop, 12), arrFieldProp(intFieldLoop, 26), intDBType, Nothing, "N", "")
                                                End If
                                            ElseIf varValue = "B" Then
                                                strDeleteFld = SQLFieldType(CType(arrFieldProp(intFieldLoop, 44), CheckBox).Checked, arrFieldProp(intFieldLoop, 1), arrFieldProp(intFieldLoop, 12), arrFieldProp(intFieldLoop, 26), intDBType, Nothing, arrFieldProp(intFieldLoop, 28), "")
                                            End If
                                        End If
                                    Next 'for each field in current row
                                    ' With XRef_TableName T, XRef_CName F and a text value AB, the
                                    ' query built below is SELECT Count(*) FROM T WHERE F = 'AB'.
                                    If strDeleteFld <> "" Then
                                        'Check to see that no field data exists in the table being deleted for the field being deleted
                                        strSelectSQL = "SELECT Count(*) FROM " & rsDeleteFld(lngDeleteFld, 2) & " " & _
                                                "WHERE " & rsDeleteFld(lngDeleteFld, 3) & " = " & strDeleteFld
                                        ' Exit For leaves only the RefDelete loop; with blnDelete
                                        ' False the row is skipped and the grid loop goes on to
                                        ' the next selected row.
                                        If objSWCommonDB.OpenSQL(strSelectSQL, rsValCount, Nothing, False) = False Then
                                            MsgBox("Unable to Validate Deletion!", MsgBoxStyle.Exclamation, "Deletion Error")
                                            blnDelete = False
                                            Exit For
                                        Else
                                            ' rsValCount(0, 0) is the single Count(*) cell of the
                                            ' result.
                                            If rsValCount(0, 0) > 0 Then
                                                MsgBox("Unable to Delete!  Field Data still exists for this field!", MsgBoxStyle.Exclamation, "Deletion Error")
                                                blnDelete = False
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next 'for each field in RefDelete
                            End If 'isnothing(rsDeleteFld)

                            'Perform deletion
                            If blnDelete = True Then
                                ' Each row gets its own transaction, and every path below ends it
                                ' with CommitTrans or RollBack before moving on.
                                objSWCommonDB.BeginTrans()
                                'Raise Just Before Delete Event
                                RaiseEvent JustBeforeDelete(TableNumber, strSysRowID, grdReference.Items(lngReturnValue).Tag, blnDelete, 0)
                                ' blnDelete is tested again after JustBeforeDelete. If it is now
                                ' False, the transaction is committed with nothing changed and the
                                ' row is skipped.
                                If blnDelete = True Then
                                    ' The row is found by its grid Tag, formatted by
                                    ' SQLSysRowIDType for strSysRowIDType and compared with the
                                    ' column that ConvertSysRowID gives for strTableName.
                                    strSelectSQL = "DELETE FROM " & strTableName & " WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, grdReference.Items(lngReturnValue).Tag, strSysRowIDType, "")
                                    'execute statement
                                    If objSWCommonDB.ExecuteSQL(strSelectSQL) = False Then
                                        MsgBox("Table " & strTableName & " is inaccessable! Unable to Delete!", MsgBoxStyle.Exclamation, "Deletion Error")
                                        objSWCommonDB.RollBack()
                                        ' Jumps past the commit at the end of this block to the
                                        ' grid loop's Next, so the rolled-back row is not
                                        ' committed.
                                        GoTo NextRow
                                    Else
                                        ' Kept in step with the deletions: deleting 3 of 10 rows
                                        ' leaves m_lngTotalRecords at 7 for the status bar.
                                        m_lngTotalRecords = m_lngTotalRecords - 1
                                        SetStatusBar(m_lngTotalRecords, -1, -1, -1, 0)
                                        'Raise Just After Delete Event
                                        RaiseEvent JustAfterDelete(TableNumber, strSysRowID, grdReference.Items(lngReturnValue).Tag, blnDelete, 0)
                                        blnDeleteSuccess = True
                                    End If
                                Else
                                    objSWCommonDB.CommitTrans()
                                    GoTo NextRow
                                End If
                                objSWCommonDB.CommitTrans()
                            End If
                        End If 'objRefCommonDB.OpenSQL(strSelectSQL, rsDeleteFld) = false
                    End If 'blnDelete
                End If 'listitem.selected
NextRow:
            Next 'for each row in grid
        End If
        ' After any deletion, FilterReference is run again with blnNoChild primed True. A False
        ' result opens frmDeleteQuestion, which either starts a new record or raises CommandExit
        ' and returns at once, skipping UpdateControls(False) and FindFirst.
        If blnDeleteSuccess = True Then
            Dim blnNoChild As Boolean
            Dim strMessage As String = ""
            Dim blnNoRecords As Boolean = False
            blnNoChild = True
            blnNoChild = FilterReference(blnNoChild, strMessage, blnNoRecords, False)
            If blnNoChild = False Then
                Dim frmQuestion As New frmDeleteQuestion
                With frmQuestion
                    .ShowDialog(Me)
                    If .AddRecord Then
                        AddReference(False)
                    Else
                        RaiseEvent CommandExit()
                        Exit Sub
                    End If
                End With
            End If
            ' Resets the current row to the first before FindFirst repositions the screen.
            m_intCurrRow = 0
        End If
        ' Runs on every path except the CommandExit return, including when the user answers No.
        UpdateControls(False)
        FindFirst(False)

    End Sub

    ''' <summary>
    ''' Returns True only when no bound combo column elsewhere holds any of the current record's
    ''' field values. Matches found are listed together in one frmError dialog, and the result is
    ''' False. A failed query jumps to NextReference, which also returns False but shows no message,
    ''' so DeleteReference skips the row without saying why.
    ''' </summary>
    Private Function RecordNotInUseAsCombo() As Boolean

        Dim intLoop As Integer
        Dim strSelectSQL As String
        Dim rsCombos As CommonDBLayer.Arrayset
        Dim rsAddFields As CommonDBLayer.Arrayset
        Dim rsCount As CommonDBLayer.Arrayset
        Dim strFieldData As String
        Dim strAddFieldSQL As String
        Dim strAddField As String
        Dim strInUseBy As String
        Dim ctlEditBox As VALROTIA_Controls.clsTextBox
        Dim ctlDate As VALROTIA_Controls.ctlDateBox
        Dim ctlMemo As VALROTIA_Controls.ctlMemo
        Dim ctlCombo As VALROTIA_Lookup.ctlLookup

        strFieldData = ""
        strInUseBy = ""

        ' Starts False so that every early exit reports the record as in use.
        RecordNotInUseAsCombo = False

        ' Every field is checked, not only the key, because any column can be the source of
        ' another table's combo; arrFieldProp column 10 is the field's Col_ID.
        For intLoop = 0 To UBound(arrFieldProp, 1)
            'Get a list of tables who have this table as their combo box
            strSelectSQL = "SELECT RefParent.User_Reference, RefParent.TableName, RefColumn.CName, " & _
                            "RefColumn.Description, RefColumn.CType, RefCombo.Tab_LinkID, " & _
                            "RefCombo.Col_ID, RefParent.DefWhereClause " & _
                            "FROM RefParent, RefColumn, RefCombo WHERE " & _
                            "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                            "AND RefColumn.Tab_LinkID = RefCombo.Tab_LinkID " & _
                            "AND RefColumn.Col_ID = RefCombo.Col_ID " & _
                            "AND RefCombo.Combo_Tab_LinkID = " & TableNumber & " " & _
                            "AND RefCombo.Combo_Col_ID = " & arrFieldProp(intLoop, 10) & " " & _
                            "AND RefCombo.Col2Bind = 'Y'"
            ' A failed lookup abandons the whole check through NextReference, not just this field.
            If objRefCommonDB.OpenArraySet(strSelectSQL, rsCombos) = False Then
                GoTo NextReference
            Else
                If rsCombos.IsEmptySet = False Then
                    rsCombos.MoveFirst()
                    While Not rsCombos.EOF
                        'Check that the combo isn't on another reference screen
                        strSelectSQL = "SELECT Count(*) As CountOfUDF FROM RefUDFCombo " & _
                                        "WHERE Tab_LinkID = " & rsCombos.DefField("Tab_LinkID").Value() & " " & _
                                        "AND " & "Col_ID = " & rsCombos.DefField("Col_ID").Value()
                        ' Combos that have entries in RefUDFCombo for that column are skipped;
                        ' only those with a zero count are checked for use.
                        If objRefCommonDB.OpenArraySet(strSelectSQL, rsCount) = False Then
                            GoTo NextReference
                        Else
                            If rsCount.DefField("CountOfUDF").Value = 0 Then
                                'Do this if the field is a combo on another page delete all combos
                                strAddFieldSQL = ""
                                ' Add_Col_ID above zero marks extra columns that narrow the combo.
                                ' Each becomes a condition from GetAddColField, and they are
                                ' chained as " AND c1 AND c2" onto the usage query.
                                strSelectSQL = "SELECT Combo_Tab_LinkID, Combo_Col_ID, Add_Col_ID " & _
                                                "FROM RefCombo WHERE Tab_LinkID = " & rsCombos.DefField("Tab_LinkID").Value() & " AND " & _
                                                "Col_ID = " & rsCombos.DefField("Col_ID").Value() & " AND " & _
                                                "Add_Col_ID > 0"
                                ' If this query fails, the usage count still runs, only without
                                ' the extra conditions.
                                If objRefCommonDB.OpenArraySet(strSelectSQL, rsAddFields) = False Then
                                Else
                                    If rsAddFields.IsEmptySet = False Then
                                        While Not rsAddFields.EOF
                                            strAddField = GetAddColField(objRefCommonDB, NC(rsCombos.DefField("Tab_LinkID").Value()), NC(rsAddFields.DefField("Add_Col_ID").Value()), NC(rsAddFields.DefField("Combo_Col_ID").Value()))
                                            If Len(Trim(strAddField)) > 0 Then
                                                strAddFieldSQL = strAddFieldSQL & " AND " & strAddField
                                            End If
                                            rsAddFields.MoveNext()
                                        End While
                                    End If
                                End If
                                'get the value of the parent's key field
                                Select Case arrFieldProp(intLoop, 1)
                                    Case "M"
                                        ctlMemo = arrFieldProp(intLoop, 44)
                                        strFieldData = "'" & ApConv(ctlMemo.Text) & "'"
                                    Case "C"
                                        ' Here any value other than "Y" in column 9 means a plain
                                        ' box. Character lookups are quoted after ApConv, while
                                        ' numeric lookups below are left unquoted.
                                        If arrFieldProp(intLoop, 9) <> "Y" Then
                                            ctlEditBox = arrFieldProp(intLoop, 44)
                                            strFieldData = "'" & ApConv(ctlEditBox.Text) & "'"
                                        Else
                                            ctlCombo = arrFieldProp(intLoop, 44)
                                            strFieldData = "'" & ApConv(ctlCombo.Value(False)) & "'"
                                        End If
                                    Case "D"
                                        ctlDate = arrFieldProp(intLoop, 44)
                                        strFieldData = SQLDate(intDBType, ctlDate.Value, Nothing)
                                    Case "N", "S", "A"
                                        If arrFieldProp(intLoop, 9) <> "Y" Then
                                            strFieldData = CStr(CType(arrFieldProp(intLoop, 44), VALROTIA_Controls.ctlDoubleBox).Value) & ""
                                        Else
                                            ctlCombo = arrFieldProp(intLoop, 44)
                                            strFieldData = "" & ctlCombo.Value(False)
                                        End If
                                    Case "B"
                                        strFieldData = SQLFieldType(CType(arrFieldProp(intLoop, 44), CheckBox).Checked, arrFieldProp(intLoop, 1), arrFieldProp(intLoop, 12), arrFieldProp(intLoop, 26), intDBType, Nothing, arrFieldProp(intLoop, 28), "")
                                End Select
                                'check the number of occurances this record is used
                                strSelectSQL = "SELECT Count(*) As RecCount FROM " & rsCombos.DefField("TableName").Value() & " " & _
                                                "WHERE " & rsCombos.DefField("CNAME").Value() & " = " & strFieldData
                                ' DefWhereClause, when not blank, is ANDed on, followed by any
                                ' extra-column conditions, for example SELECT Count(*) As RecCount
                                ' FROM T WHERE F = 'AB' AND clause AND c1.
                                If Len(Trim$(rsCombos.DefField("DefWhereClause").Value())) > 0 Then
                                    strSelectSQL = strSelectSQL & " AND " & rsCombos.DefField("DefWhereClause").Value()
                                End If
                                If Len(strAddFieldSQL) > 0 Then
                                    strSelectSQL = strSelectSQL & strAddFieldSQL
                                End If
                                'open the table
                                If objSWCommonDB.OpenArraySet(strSelectSQL, rsCount) = False Then
                                    GoTo NextReference
                                Else
                                    'Check to see if this value is the parent table
                                    If rsCount.IsEmptySet = False Then
                                        'if equal to current record
                                        If rsCount.DefField("RecCount").Value() > 0 Then
                                            ' Each combo found in use adds one line, so two
                                            ' referencing screens give two lines under the heading
                                            ' added below.
                                            strInUseBy = strInUseBy & "Screen: " & rsCombos.DefField("User_Reference").Value() & _
                                                "  Field: " & rsCombos.DefField("Description").Value() & Chr(10)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Advanced on every path that does not jump out, including combos skipped
                        ' because of RefUDFCombo entries.
                        rsCombos.MoveNext()
                    End While
                End If
            End If
        Next

        ' Returns True only when nothing was found; otherwise the dialog lists every match and the
        ' result stays False.
        If Len(strInUseBy) > 0 Then
            Dim frmInuse As New frmError
            strInUseBy = "UNABLE TO DELETE!  RECORD IN USE BY THE FOLLOWING SCREENS!" & Chr(10) & Chr(10) & strInUseBy
            With frmInuse
                .MyIcon = Me.ParentForm.Icon
                .Title = "Deletion Errors"
                .Errors = strInUseBy
                .ShowDialog(Me)
            End With
        Else
            RecordNotInUseAsCombo = True
        End If

        ' Keeps normal completion from running on into NextReference, which is reached only by
        ' GoTo after a failed query and leaves the result False.
        Exit Function

NextReference:

    End Function
End Class
