Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports VBP_Controls
Imports VBP_Lookup
imports CommonDBLayer
imports CommonRef
imports TorviLin.Utility


Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl


    Private Sub DeleteReference()
        'This routine calls the Delete SP to either Delete the selected Reference record
        'or set the Reference record deletion flag to True
        '& validates for orphaned child rows before allowing deletion
        Dim strSQL, strChildFieldRef, strDeleteCriteria As String
        Dim res As MsgBoxResult
        Dim vntChildRowID As Object
        Dim vntChildRows As Object
        Dim i, intCount, intCountRow As Integer
        Dim strFieldData As String
        Dim blnProceed, blnRowsChanged As Boolean
        Dim frmDeleteQuestion As frmDeleteQuestion
        Dim intCol As Integer
        blnRowsChanged = False
        ' This is paired with UpdateControls(False) at the end. That call also runs when the user
        ' answers No.
        UpdateControls(True)
        'Check that user really wants to delete selected record
        res = VB.MsgBox("Do you really want to delete all selected record(s)?", MsgBoxStyle.YesNo, "Delete record(s)?")
        If res = MsgBoxResult.Yes Then
            'Then call the Delete SP for each record.
            For intCountRow = 0 To grdReference.Items.Count - 1
                If grdReference.Items(intCountRow).Selected Then
                    ' Scatter loads this row into the field controls. Both in-use checks below
                    ' read the controls, not the grid item, so this call must come first.
                    Scatter(grdReference.Items(intCountRow), True)
                    ' This check shows its own conflict list. It also returns False when any of
                    ' its metadata queries fails, so the record is kept in both cases.
                    blnProceed = RecordNotInUseAsCombo
                    If Not blnProceed Then GoTo NextRecord
                    'Check for rows in RefDelete to see if any associated data exists
                    strDeleteCriteria = "SELECT RefDelete.Tab_LinkID, RefColumn.CName, RefDelete.XRef_TableName, RefDelete.XRef_CName, RefDelete.Col_ID" & " FROM RefDelete, RefColumn" & " WHERE RefDelete.Tab_LinkID = RefColumn.Tab_LinkID" & " AND RefDelete.Col_ID = RefColumn.Col_ID" & " AND RefDelete.Tab_LinkID = " & TableNumber & " ORDER BY RefDelete.Col_ID"
                    ' If RefDelete cannot be read, this row is not deleted and the loop goes on to
                    ' the next selected row.
                    If Not objRefCommonDB.OpenSQL(strDeleteCriteria, vntChildRowID, Nothing, False) Then
                        Call VB.MsgBox("Table RefDelete is inaccessable! Unable to Delete!", MsgBoxStyle.Exclamation, "Deletion Error")
                        'Disable deletion
                    Else
                        'Recordset returned, loop thru and check Linked tables for existing data
                        'Note: We are unable to compare field type against a lookup and contruct a valid WHERE clause unless we actually read something to delete.
                        'Therefore, checking the deletion criteria will be done by looping thru the referenced table and creating a where clause based on each row of the actual data.
                        If Not (IsNothing(vntChildRowID)) Then                                          ' Check if there are any child tables

                            ' The query selects Tab_LinkID, CName, XRef_TableName, XRef_CName and
                            ' Col_ID in that order. So column 2 of each row is the linked table,
                            ' column 3 is the linked column used in the count query below and
                            ' column 4 is the column of this table the link is defined for.
                            intCount = UBound(vntChildRowID, 1)
                            For i = 0 To intCount
                                'Get the field value
                                strFieldData = ""
                                ' Only the column this linked table is defined for sets
                                ' strFieldData, so the count query uses that column's value.
                                ' strFieldData is cleared again for every linked table.
                                For intCol = 0 To UBound(arrFieldProp, 1)
                                    If arrFieldProp(intCol, 16) = "N" AndAlso VB.Val(arrFieldProp(intCol, 10)) = VB.Val(vntChildRowID(i, 4)) Then
                                        Select Case arrFieldProp(intCol, 1)
                                            Case "M"                ' Add '' to string and escape apostrophes in string
                                                Dim memo As ctlMemo
                                                memo = arrFieldProp(intCol, 44)
                                                strFieldData = "'" & ApConv(VB.Trim(memo.text)) & "'"
                                            Case "C"
                                                If arrFieldProp(intCol, 9) = "N" Then
                                                    'Non-looked up text fields
                                                    Dim field1 As clsTextBox
                                                    field1 = arrFieldProp(intCol, 44)
                                                    strFieldData = "'" & ApConv(VB.Trim(field1.Text)) & "'"
                                                Else
                                                    'Looked up Text Fields
                                                    Dim field2 As ctlLookup
                                                    field2 = arrFieldProp(intCol, 44)
                                                    'UPGRADE_WARNING: Couldn't resolve default property of object field2.Value(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                                    strFieldData = CommonRef.SQLFieldType(field2.Value, CStr(arrFieldProp(intCol, 1)), CStr(arrFieldProp(intCol, 12)), CStr(arrFieldProp(intCol, 26)), intDBType, Nothing, "N", "")
                                                End If
                                            Case "D"
                                                Dim field As ctlDateBox
                                                field = arrFieldProp(intCol, 44)
                                                strFieldData = Utility.SQLDate(intDBType, field.Value, Nothing)
                                            Case "N", "S", "A"
                                                If arrFieldProp(intCol, 9) = "N" Then
                                                    'Non-looked up Numeric Field
                                                    Dim field3 As ctlDoubleBox
                                                    field3 = arrFieldProp(intCol, 44)
                                                    strFieldData = field3.Value
                                                Else
                                                    'Looked up Numeric Field
                                                    Dim field4 As ctlLookup
                                                    field4 = arrFieldProp(intCol, 44)
                                                    'UPGRADE_WARNING: Couldn't resolve default property of object field4.Value(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                                    strFieldData = CommonRef.SQLFieldType(field4.Value, CStr(arrFieldProp(intCol, 1)), CStr(arrFieldProp(intCol, 12)), CStr(arrFieldProp(intCol, 26)), intDBType, Nothing, "N", "")
                                                End If
                                            Case "B"
                                                Dim field As System.Windows.Forms.CheckBox
                                                field = arrFieldProp(intCol, 44)
                                                strFieldData = CommonRef.SQLFieldType(field.Checked, CStr(arrFieldProp(intCol, 1)), CStr(arrFieldProp(intCol, 12)), CStr(arrFieldProp(intCol, 26)), intDBType, Nothing, CStr(arrFieldProp(intCol, 28)), "")
                                        End Select
                                    End If
                                Next
                                ' When no column gave a value, this linked table is not checked
                                ' and the row can still be deleted.
                                If strFieldData <> "" Then
                                    strChildFieldRef = "SELECT Count(*) FROM " & vntChildRowID(i, 2) & " " & "WHERE " & vntChildRowID(i, 3) & " = " & strFieldData
                                    If Not objSWCommonDB.OpenSQL(strChildFieldRef, vntChildRows, Nothing, False) Then
                                        Call VB.MsgBox("Unable to Validate Deletion!", MsgBoxStyle.Exclamation, "Deletion Error")
                                        'Disable deletion
                                        blnProceed = False
                                        ' Leaving the loop with blnProceed False means no
                                        ' transaction is started for this row.
                                        Exit For
                                    Else
                                        ' Cell (0, 0) holds the Count(*) result. Any linked row
                                        ' blocks the delete.
                                        If vntChildRows(0, 0) > 0 Then
                                            Call VB.MsgBox("Unable to Delete!  Field Data still exists for this field!", MsgBoxStyle.Exclamation, "Deletion Error")
                                            blnProceed = False
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next i
                        End If
                        'Allow deletion?
                        If blnProceed Then
                            'Orphaned child rows do not exist
                            objSWCommonDB.BeginTrans()
                            ' blnProceed is tested again after this event. If it comes back False
                            ' the row is skipped, and the transaction opened just above is
                            ' committed with nothing deleted.
                            RaiseEvent JustBeforeDelete(TableNumber, strSysRowID, CStr(grdReference.Items(intCountRow).Tag), blnProceed, 0)
                            If blnProceed Then
                                ' Form delete SQL statement and delete record
                                strSQL = "DELETE FROM " & strTableName & " WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, grdReference.Items(intCountRow).Tag, strSysRowIDType, "")
                                ' The key value is formatted by SQLSysRowIDType for the database
                                ' type and the row id type. The key column comes from
                                ' ConvertSysRowID, not straight from strSysRowID.
                                If Not objSWCommonDB.ExecuteSQL(strSQL) Then
                                    Call VB.MsgBox("Table " & strTableName & " is inaccessable! Unable to Delete!", MsgBoxStyle.Exclamation, "Deletion Error")
                                    ' On failure the transaction is rolled back before skipping,
                                    ' so the record count and status bar stay unchanged.
                                    objSWCommonDB.RollBack()
                                    GoTo NextRecord
                                Else
                                    ' The count drops by one for each row actually deleted, and
                                    ' the status bar is refreshed at once.
                                    m_lngTotalRecords = m_lngTotalRecords - 1
                                    Call SetStatusBar(m_lngTotalRecords, -1, -1, -1, 0)
                                    ' JustAfterDelete is raised before the commit, while the
                                    ' transaction is still open.
                                    RaiseEvent JustAfterDelete(TableNumber, strSysRowID, CStr(grdReference.Items(intCountRow).Tag), blnProceed, 0)
                                    blnRowsChanged = True
                                End If
                            Else
                                ' Committing here closes the transaction begun for this row even
                                ' though nothing was deleted.
                                objSWCommonDB.CommitTrans()
                                GoTo NextRecord
                            End If          ' If blnProceed
                            objSWCommonDB.CommitTrans()
                        End If          ' If blnProceed
                    End If              ' If Not objRefCommonDB.OpenSQL() Then
                End If
NextRecord:
            Next intCountRow 'for each selected row
            'Only call filter if any rows were actually deleted
            If blnRowsChanged Then
                'Call setBrowse Columns to regenerate BrowseSelectList and Joins based
                'on the first column of each table that matches a deleted row
                'Make sure that this form is reloaded if run from a menu after this happens
                If Not FilterReference(True, "", False, False) Then
                    ' FilterReference failed after the delete, so the user is asked whether to add
                    ' a record instead.
                    frmDeleteQuestion = New frmDeleteQuestion()
                    With frmDeleteQuestion
                        .ShowDialog(Me)
                        'UPGRADE_WARNING: Couldn't resolve default property of object frmDeleteQuestion.AddRecord. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not .AddRecord Then
                            'Return user back to beginning
                            RaiseEvent CommandExit()
                            ' This path returns before UpdateControls(False) and FindFirst, so the
                            ' control state set at the start of the delete is not restored here.
                            Exit Sub
                        End If
                        Call AddReference(False)
                    End With
                End If
                ' The current row is reset because the rows it pointed at may be gone.
                m_intCurrRow = 0
            End If          ' If blnRowsChanged
        End If              ' If res = MsgBoxResult.Yes
        ' FindFirst runs whether or not anything was deleted, so the display always moves back to
        ' the first record.
        UpdateControls(False)
        FindFirst(False)
    End Sub
    ''' <summary>
    ''' Returns True only when no screen that uses this table as a bound combo holds the current
    ''' field values. All conflicts are listed in one dialog before returning False.
    ''' </summary>
    Private Function RecordNotInUseAsCombo() As Boolean
        Dim strSQL As String
        Dim rs_c, rs_ParentCombo, rs_UDFCombo, rs_AddCol As Arrayset
        Dim intCol As Integer
        Dim strWhere As String
        Dim strField As String
        Dim strAddColField As String
        Dim strMessage As String
        rs_c = Nothing
        rs_ParentCombo = Nothing
        rs_UDFCombo = Nothing
        strField = ""
        strMessage = ""
        ' The default is False, so every early Exit Function after a failed query keeps the
        ' record.
        RecordNotInUseAsCombo = False

        'Loop thru arrFieldProp to construct WHERE clause
        For intCol = 0 To UBound(arrFieldProp, 1)
            'See if it is used as a Combo
            strSQL = "SELECT RefParent.User_Reference, RefParent.TableName, RefColumn.CName," & " RefColumn.Description, RefColumn.CType, RefCombo.Tab_LinkID," & " RefCombo.Col_ID, RefParent.DefWhereClause" & " FROM RefParent, RefColumn, RefCombo" & " WHERE RefParent.Tab_LinkID = RefColumn.Tab_LinkID" & " AND RefColumn.Tab_LinkID = RefCombo.Tab_LinkID" & " AND RefColumn.Col_ID = RefCombo.Col_ID" & " AND RefCombo.Combo_Tab_LinkID = " & TableNumber & " AND RefCombo.Combo_Col_ID = " & arrFieldProp(intCol, 10) & " AND " & "RefCombo.Col2Bind = 'Y'"
            ' Column 10 of arrFieldProp is matched against RefCombo.Combo_Col_ID. Only combos with
            ' Col2Bind = 'Y' are found.
            If Not objRefCommonDB.OpenArraySet(strSQL, rs_c) Then Exit Function
            ' Found that the Reference screen was used as a combo, check if it is bound to the parent
            If Not rs_c.IsEmptySet Then
                rs_c.MoveFirst()
                Do Until rs_c.EOF
                    'Screen in question is a combo box, is it bound to the parent?
                    'UPGRADE_WARNING: Couldn't resolve default property of object rs_c.get_DefField().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    strSQL = "SELECT Count(*) As CountOfUDF FROM RefUDFCombo " & "WHERE Tab_LinkID = " & rs_c.DefField("Tab_LinkID").Value & " AND " & "Col_ID = " & rs_c.DefField("Col_ID").Value
                    If Not objRefCommonDB.OpenArraySet(strSQL, rs_UDFCombo) Then Exit Function
                    ' Only combos with no RefUDFCombo rows are checked against the parent table.
                    ' Combos that have such rows add nothing to the message.
                    If rs_UDFCombo.DefField("CountOfUDF").Value = 0 Then
                        ' strWhere is rebuilt for each combo, so extra conditions from one screen
                        ' never carry over to another.
                        strWhere = ""
                        'Check if additional fields were bound to the reference screen
                        'UPGRADE_WARNING: Couldn't resolve default property of object rs_c.get_DefField().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strSQL = "SELECT Combo_Tab_LinkID, Combo_Col_ID, Add_Col_ID" & " FROM RefCombo WHERE Tab_LinkID = " & rs_c.DefField("Tab_LinkID").Value & " AND Col_ID = " & rs_c.DefField("Col_ID").Value & " AND " & "Add_Col_ID > 0"
                        'Set flags for 2nd part of Where search
                        If objRefCommonDB.OpenArraySet(strSQL, rs_ParentCombo) Then
                            If Not rs_ParentCombo.IsEmptySet Then
                                Do Until rs_ParentCombo.EOF
                                    ' Each extra bound column adds an " AND ..." condition. Empty
                                    ' results from GetAddColField are skipped.
                                    strAddColField = GetAddColField(objRefCommonDB, NC(rs_c.DefField("Tab_LinkID").Value), NC(rs_ParentCombo.DefField("Add_Col_ID").Value), NC(rs_ParentCombo.DefField("Combo_Col_ID").Value))
                                    If Len(VB.Trim(strAddColField)) > 0 Then
                                        strWhere = strWhere & " AND " & strAddColField
                                    End If
                                    rs_ParentCombo.MoveNext()
                                Loop
                            End If          ' If Not rs_ParentCombo.IsEmptySet
                        End If
                        ' strField is not cleared for each column. A type code that matches no
                        ' Case leaves the previous column's value in place.
                        Select Case arrFieldProp(intCol, 1)
                            Case "M"                ' Add '' to string and escape apostrophes in string
                                Dim memo As ctlMemo
                                memo = arrFieldProp(intCol, 44)
                                strField = "'" & ApConv(memo.Text) & "'"
                            Case "C"
                                ' Here any value other than "Y" counts as not looked up, while
                                ' DeleteReference tests for "N". Text is also not trimmed here,
                                ' unlike in DeleteReference.
                                If arrFieldProp(intCol, 9) <> "Y" Then
                                    'Non-looked up text fields
                                    Dim field1 As clsTextBox
                                    field1 = arrFieldProp(intCol, 44)
                                    strField = "'" & ApConv(field1.Text) & "'"
                                Else
                                    'Looked up Text Fields
                                    Dim field8 As ctlLookup
                                    field8 = arrFieldProp(intCol, 44)
                                    'UPGRADE_WARNING: Couldn't resolve default property of object field8.Value(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    strField = "'" & ApConv(field8.Value) & "'"
                                End If
                            Case "D"
                                Dim field3 As ctlDateBox
                                field3 = arrFieldProp(intCol, 44)
                                strField = Utility.SQLDate(intDBType, field3.Value, Nothing)
                            Case "N", "S", "A"
                                If arrFieldProp(intCol, 9) <> "Y" Then
                                    'Non-looked up Numeric Field
                                    Dim field4 As ctlDoubleBox
                                    field4 = arrFieldProp(intCol, 44)
                                    strField = field4.Value
                                Else
                                    'Looked up Numeric field
                                    Dim field6 As ctlLookup
                                    field6 = arrFieldProp(intCol, 44)
                                    'UPGRADE_WARNING: Couldn't resolve default property of object field6.Value(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    strField = "" & field6.Value
                                End If
                            Case "B"
                                Dim field As System.Windows.Forms.CheckBox
                                field = arrFieldProp(intCol, 44)
                                strField = CommonRef.SQLFieldType(field.Checked, CStr(arrFieldProp(intCol, 1)), CStr(arrFieldProp(intCol, 12)), CStr(arrFieldProp(intCol, 26)), intDBType, Nothing, CStr(arrFieldProp(intCol, 28)), "")
                        End Select
                        'UPGRADE_WARNING: Couldn't resolve default property of object rs_c.get_DefField(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object rs_c.get_DefField(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strSQL = "SELECT Count(*) As RecCount FROM " & rs_c.DefField("TableName").Value & " WHERE " & rs_c.DefField("CNAME").Value & " = " & strField
                        'UPGRADE_WARNING: Couldn't resolve default property of object rs_c.get_DefField(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Len(VB.Trim(rs_c.DefField("DefWhereClause").Value)) > 0 Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object rs_c.get_DefField(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            strSQL = strSQL & " AND " & rs_c.DefField("DefWhereClause").Value
                        End If
                        ' strWhere already starts with " AND ", so it is appended with no
                        ' separator. For example, one extra field gives "... = 5 AND Col2 = 'X'".
                        If Len(strWhere) > 0 Then
                            strSQL = strSQL & strWhere
                        End If
                        ' The count runs on objSWCommonDB, the screen data, while the Ref*
                        ' metadata above comes from objRefCommonDB.
                        If Not objSWCommonDB.OpenArraySet(strSQL, rs_AddCol) Then Exit Function
                        If Not rs_AddCol.IsEmptySet Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object rs_AddCol.get_DefField(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If rs_AddCol.DefField("RecCount").Value > 0 Then
                                'UPGRADE_WARNING: Couldn't resolve default property of object rs_c.get_DefField(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                'UPGRADE_WARNING: Couldn't resolve default property of object rs_c.get_DefField(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                strMessage = strMessage & "Screen: " & rs_c.DefField("User_Reference").Value & "  Field: " & rs_c.DefField("Description").Value & ControlChars.Lf
                            End If
                        End If
                    End If          ' If rs_UDFCombo.DefField("CountOfUDF").Value = 0
                    ' MoveNext sits outside the RefUDFCombo test, so skipped combos still advance
                    ' the loop.
                    rs_c.MoveNext()
                Loop            ' Until rs_c.EOF
            End If          ' If Not rs_c.IsEmptySet
        Next intCol
        ' Conflicts are gathered across all columns and combos before one dialog is shown. Each
        ' entry reads like "Screen: X  Field: Y" followed by a line feed.
        If Len(strMessage) > 0 Then
            Dim frmErr As frmError
            frmErr = New frmError()
            strMessage = "UNABLE TO DELETE!  RECORD IN USE BY THE FOLLOWING SCREENS!" & vbLf & vbLf & strMessage
            ' ParentForm is used for the dialog icon.
            frmErr.MyIcon = ParentForm.Icon
            frmErr.Title = "Deletion Errors"
            frmErr.Errors = strMessage
            Call frmErr.ShowDialog(Me)
        Else
            RecordNotInUseAsCombo = True
        End If
    End Function
End Class
