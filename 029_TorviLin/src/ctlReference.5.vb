' Saves the record being edited on the reference tabs back to its table, driven entirely by
' arrFieldProp, where each row describes one field: column 0 the column name, column 1 a type
' letter and column 44 the bound control. SaveReference builds an INSERT, plus a matching audit
' insert, when adding or when auditing is on, and builds an UPDATE keyed on the system row id for
' other activities. After running the statement it writes oversized memo text and pending image
' data with AppendChunk, refreshes and re-selects the grid row, and reloads the controls with
' Scatter. Form state such as strActivity, the change flags and the selected grid item decides
' which path runs.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports VBP_Controls
Imports VBP_Lookup
Imports ValvoTo

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Starts as True and becomes False when pending-control validation fails, when an edit has no
    ''' selected grid row, or when the database call fails. Every path that gets past the first
    ''' checks re-enables the control, resets the cursor and restores the tab.
    ''' </summary>
    Function SaveReference() As Boolean

        Dim strSQL As String = ""
        Dim strFields As String
        Dim strWhere As String = ""
        Dim strUpdate As String = ""

        Dim udtRecordSet As Arrayset = Nothing
        Dim strTableNameP As String
        Dim blnAddActivity As Boolean
        Dim intCurrentTab As Integer

        Dim i As Integer
        Dim objLBItem As ListViewItem = Nothing
        Dim blnHasIdentity As Boolean
        Dim strWhereInsert As String = ""

        Dim ctl1 As clsTextBox
        Dim ctl2 As ctlDoubleBox
        Dim ctl3 As ctlDateBox
        Dim ctl4 As CheckBox
        Dim ctl5 As ctlMemo
        Dim ctl6 As ctlLookup
        Dim pctImage As PictureBox

        blnHasIdentity = False

        SaveReference = True

        ' The tab is remembered here and put back at the very end, because the refresh, Scatter
        ' and focus calls below may change the selected page.
        intCurrentTab = tabReference.SelectedIndex

        ' Re-validates the last edited control only when it is flagged for checking and has
        ' changed. NOACT and LOAD activities and boolean fields skip this. A ValidCol failure
        ' aborts the save before anything is disabled, while a ValidCombo failure only moves focus
        ' back and the save goes on.
        If bolCheckControl And bolControlChanged Then
            If (strActivity <> "NOACT" And strActivity <> "LOAD") And arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
                If Not ValidCol(arrFieldProp(ctlCheck.Tag, 0), 7, False, 0, Nothing, False) Then
                    ctlCheck.Focus()
                    Return False
                End If

                If ValidCombo(ctlCheck.Tag, False) = False Then
                    ctlCheck.Focus()
                End If
            End If
        End If
        ' Both flags are cleared whether or not validation ran, so the same control is not checked
        ' again on a later save.
        bolControlChanged = False
        bolCheckControl = False

        strFields = ""

        ' Captured now because strActivity is reset to "NOACT" further down, and the final row
        ' unlock still needs to know whether this was an add.
        blnAddActivity = (strActivity = "ADD")
        If blnAddActivity = False Then
            ' Edits need a selected grid row. objLBItem receives it, and its Tag supplies the row
            ' id used in the UPDATE filter, the AppendChunk filters and the unlock.
            If IsSelected(grdReference, objLBItem, False) = False Then
                SaveReference = False
                Exit Function
            End If
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Any error raised while disabling the control is ignored, and normal error handling is
        ' restored straight after.
        On Error Resume Next
        Me.Enabled = False
        On Error GoTo 0

        ' Called with True before the database work, and matched by UpdateControls(False) on both
        ' the success and failure branches at the end.
        Call UpdateControls(True)

        ' If either ValidRef or the mode-6 ValidCol check fails, no SQL runs and control drops
        ' straight to the clean-up at the end.
        If ValidRef(objSWCommonDB, objRefCommonDB, intDBType, arrFieldProp, TableNumber, strTableName, strActivity, tabReference) Then

            If ValidCol("", 6, False, 0, Nothing, False) Then

                ' The INSERT is built for edits too when m_blnAuditTable is set, because the audit
                ' row reuses the same column list and the same strFields values.
                If (strActivity = "ADD") Or m_blnAuditTable Then

                    If strActivity = "ADD" Then
                        ' The record count and status bar are updated before the insert is
                        ' executed.
                        m_lngTotalRecords = m_lngTotalRecords + 1
                        SetStatusBar(m_lngTotalRecords, -1, -1, 1, 0)
                    End If

                    ' Three strings grow in step: strSQL lists the table columns, strWhereInsert
                    ' lists the audit columns after ActivityDate and UserCode, and strWhere
                    ' becomes a SELECT of the row id filtered on every key field (column 4 = "A")
                    ' that gets a value.
                    strSQL = "INSERT INTO " & strTableName & " ("
                    strWhereInsert = "INSERT INTO " & strTableName & "_audit (ActivityDate, UserCode, "

                    strWhere = "SELECT " & ConvertSysRowID(strTableName, strSysRowID) & " FROM " & strTableName & " WHERE "

                    ' Only rows whose column 16 is "N" take part. Every branch adds the column
                    ' name to both insert lists and one value to strFields, so the two column
                    ' lists and the value list stay aligned.
                    For i = 0 To UBound(arrFieldProp, 1)
                        If arrFieldProp(i, 16) = "N" Then
                            Select Case arrFieldProp(i, 1)

                                ' Memo text longer than 100000 characters is left out of the
                                ' insert entirely and written after the row exists. Column 20 =
                                ' "Y" forces the text to be written. Otherwise, blank text or text
                                ' equal to column 19 becomes '' when intDBType is 2 and Null
                                ' otherwise. For example, if column 19 holds "n/a" and the memo
                                ' still reads "n/a", the stored value is Null.
                                Case "M"
                                    ctl5 = arrFieldProp(i, 44)

                                    If Len(ctl5.Text) <= 100000 Then
                                        strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                        strWhereInsert = strWhereInsert & arrFieldProp(i, 0) & ", "

                                        If (arrFieldProp(i, 20) = "Y") Or (Trim(ctl5.Text) <> "" And (ctl5.Text <> arrFieldProp(i, 19))) Then
                                            strFields = strFields & SQLFieldType(ctl5.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "
                                        Else
                                            If intDBType = 2 Then
                                                strFields = strFields & "''" & ", "
                                            Else
                                                strFields = strFields & "Null" & ", "
                                            End If

                                        End If
                                    End If

                                ' When column 9 is "Y" the control is a ctlLookup rather than a
                                ' clsTextBox. Text-box values pass their Mask to SQLFieldType, and
                                ' key fields are also appended to strWhere as "name = value AND ".
                                Case "C"
                                    If arrFieldProp(i, 9) <> "Y" Then
                                        ctl1 = arrFieldProp(i, 44)

                                        strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                        strWhereInsert = strWhereInsert & arrFieldProp(i, 0) & ", "

                                        If (arrFieldProp(i, 20) = "Y") Or (Trim(ctl1.Text) <> "" And (ctl1.Text <> arrFieldProp(i, 19))) Then
                                            strFields = strFields & SQLFieldType(ctl1.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", ctl1.Mask) & ", "
                                            If arrFieldProp(i, 4) = "A" Then
                                                strWhere = strWhere & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl1.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", ctl1.Mask) & " AND "
                                            End If

                                            'Check if a Soundex
                                            If arrFieldProp(i, 31) = "Y" Then
                                                ' The companion column named in column 32 receives
                                                ' the Soundex of the text. It is added only when the
                                                ' text itself is written, so a Null text leaves the
                                                ' Soundex column out of both lists.
                                                strSQL = strSQL & arrFieldProp(i, 32) & ", "
                                                strWhereInsert = strWhereInsert & arrFieldProp(i, 32) & ", "
                                                strFields = strFields & SQLFieldType(Soundex(ctl1.Text), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", ctl1.Mask) & ", "
                                            End If

                                        Else
                                            strFields = strFields & "Null" & ", "
                                        End If
                                    Else
                                        ctl6 = arrFieldProp(i, 44)

                                        strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                        strWhereInsert = strWhereInsert & arrFieldProp(i, 0) & ", "

                                        ' An empty lookup value becomes Null unless column 20
                                        ' forces it. There is no comparison against column 19
                                        ' here.
                                        If Trim(ctl6.Value(False)) <> "" Or arrFieldProp(i, 20) = "Y" Then
                                            strFields = strFields & SQLFieldType(ctl6.Value(False), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "

                                            If arrFieldProp(i, 4) = "A" Then
                                                strWhere = strWhere & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl6.Value(False), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & " AND "
                                            End If
                                        Else
                                            strFields = strFields & "Null" & ", "
                                        End If
                                    End If

                                ' An empty date always becomes Null. Column 20 has no effect on
                                ' dates.
                                Case "D"
                                    ctl3 = arrFieldProp(i, 44)

                                    strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                    strWhereInsert = strWhereInsert & arrFieldProp(i, 0) & ", "

                                    If Not (IsEmptyDate(ctl3.Value)) Then
                                        strFields = strFields & SQLFieldType(ctl3.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "

                                        If arrFieldProp(i, 4) = "A" Then
                                            strWhere = strWhere & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl3.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & " AND "
                                        End If
                                    Else
                                        strFields = strFields & "Null" & ", "
                                    End If


                                ' A numeric value of 0 counts as no value and is stored as Null
                                ' unless column 20 is "Y". For example, a quantity left at 0 is
                                ' saved as Null. Type "A" columns are omitted from the insert, so
                                ' the database supplies the value.
                                Case "N", "S", "A"
                                    If arrFieldProp(i, 9) <> "Y" Then

                                        ctl2 = arrFieldProp(i, 44)

                                        If arrFieldProp(i, 1) <> "A" Then
                                            strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                            strWhereInsert = strWhereInsert & arrFieldProp(i, 0) & ", "

                                            If ctl2.Value <> 0 Or arrFieldProp(i, 20) = "Y" Then
                                                strFields = strFields & SQLFieldType(ctl2.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "
                                                If arrFieldProp(i, 4) = "A" Then
                                                    strWhere = strWhere & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl2.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & " AND "
                                                End If
                                            Else
                                                strFields = strFields & "Null" & ", "
                                            End If
                                        Else
                                            ' blnHasIdentity is overwritten for each type-"A"
                                            ' field, so it reflects the last such field and is
                                            ' True only when that field is a key.
                                            blnHasIdentity = arrFieldProp(i, 4) = "A"
                                        End If
                                    Else

                                        ctl6 = arrFieldProp(i, 44)

                                        If arrFieldProp(i, 1) <> "A" Then
                                            strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                            strWhereInsert = strWhereInsert & arrFieldProp(i, 0) & ", "

                                            ' For lookups, the value is written only when NC(...)
                                            ' of it is above 0 or column 20 forces it. Otherwise
                                            ' the column gets Null.
                                            If NC(ctl6.Value(False)) > 0 Or arrFieldProp(i, 20) = "Y" Then
                                                strFields = strFields & SQLFieldType(ctl6.Value(False), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "
                                                If arrFieldProp(i, 4) = "A" Then
                                                    strWhere = strWhere & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl6.Value(False), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & " AND "
                                                End If
                                            Else
                                                strFields = strFields & "Null" & ", "
                                            End If
                                        Else
                                            blnHasIdentity = arrFieldProp(i, 4) = "A"
                                        End If
                                    End If

                                ' Booleans are always written, including unchecked ones, and
                                ' column 28 is passed to SQLFieldType where the other types pass
                                ' "N".
                                Case "B"

                                    ctl4 = arrFieldProp(i, 44)

                                    strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                    strWhereInsert = strWhereInsert & arrFieldProp(i, 0) & ", "

                                    strFields = strFields & SQLFieldType(ctl4.Checked, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28), "") & ", "
                                    If arrFieldProp(i, 4) = "A" Then
                                        strWhere = strWhere & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl4.Checked, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28), "") & " AND "
                                    End If

                                ' The image column is inserted as Null only when column 46 is
                                ' Nothing. When column 46 holds data, the column is omitted here
                                ' and written later through AppendChunk.
                                Case "P"
                                    pctImage = arrFieldProp(i, 44)

                                    'At the current time there is no support for images on the referece tabs
                                    If IsNothing(arrFieldProp(i, 46)) = True Then
                                        strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                        strWhereInsert = strWhereInsert & arrFieldProp(i, 0) & ", "
                                        strFields = strFields & "Null" & ", "
                                    End If

                            End Select
                        End If

                    Next i
                    ' Trims the trailing separators: two characters for ", " and five for " AND ".
                    ' For example, "a = 1 AND b = 2 AND " becomes "a = 1 AND b = 2".
                    strSQL = Microsoft.VisualBasic.Left(strSQL, Len(strSQL) - 2) & ") "
                    strWhereInsert = Microsoft.VisualBasic.Left(strWhereInsert, Len(strWhereInsert) - 2) & ") "
                    strFields = Microsoft.VisualBasic.Left(strFields, Len(strFields) - 2)
                    strWhere = Microsoft.VisualBasic.Left(strWhere, Len(strWhere) - 5)


                    strSQL = strSQL & "VALUES (" & strFields & ")"
                    ' The audit values are the current time from SQLDate, then Usercode with
                    ' single quotes doubled (ab'c becomes ab''c), then the same field values as
                    ' the main insert.
                    strWhereInsert = strWhereInsert & "VALUES (" & SQLDate(pintDBType, Now, Now) & ", '" & Replace(Usercode, "'", "''") & "', " & strFields & ")"
                End If

                ' Unlike the insert, the UPDATE assigns every participating column, so clearing a
                ' control clears the stored value instead of leaving it unchanged.
                If strActivity <> "ADD" Then
                    strUpdate = "UPDATE " & strTableName & " SET "

                    For i = 0 To UBound(arrFieldProp, 1)

                        If arrFieldProp(i, 16) = "N" Then


                            Select Case arrFieldProp(i, 1)

                                Case "M"
                                    ctl5 = arrFieldProp(i, 44)

                                    ' Oversized memo text is skipped in the SET list and written
                                    ' by AppendChunk after the update.
                                    If Len(ctl5.Text) <= 100000 Then
                                        ' As in the insert, column 20 forces the text to be written.
                                        ' Otherwise blank or unchanged-from-column-19 text is cleared.
                                        If arrFieldProp(i, 20) = "Y" Or (Trim(ctl5.Text) <> "" And (ctl5.Text <> arrFieldProp(i, 19))) Then
                                            strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl5.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "
                                        Else
                                            If intDBType = 2 Then
                                                strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & "''" & ", "
                                            Else
                                                strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & "Null" & ", "
                                            End If
                                        End If
                                    End If

                                ' Text boxes also update their Soundex column when one is
                                ' configured. Lookup-backed character fields do not.
                                Case "C"
                                    If arrFieldProp(i, 9) <> "Y" Then
                                        ctl1 = arrFieldProp(i, 44)

                                        If (Trim(ctl1.Text) <> "" And (ctl1.Text <> arrFieldProp(i, 19))) Or arrFieldProp(i, 20) = "Y" Then
                                            strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl1.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", ctl1.Mask) & ", "

                                            If arrFieldProp(i, 31) = "Y" Then
                                                strUpdate = strUpdate & arrFieldProp(i, 32) & " = " & SQLFieldType(Soundex(ctl1.Text), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", ctl1.Mask) & ", "
                                            End If
                                        Else
                                            strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & "Null" & ", "
                                        End If
                                    Else
                                        ctl6 = arrFieldProp(i, 44)

                                        If Trim(ctl6.Value(False)) <> "" Or arrFieldProp(i, 20) = "Y" Then
                                            strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl6.Value(False), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "

                                        Else
                                            strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & "Null" & ", "
                                        End If
                                    End If


                                ' A cleared date is written back as Null.
                                Case "D"
                                    ctl3 = arrFieldProp(i, 44)

                                    If Not (IsEmptyDate(ctl3.Value)) Then
                                        strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl3.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "
                                    Else
                                        strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & "Null" & ", "
                                    End If

                                ' Type "A" columns never appear in the SET list, so the
                                ' database-generated value is left untouched.
                                Case "N", "S", "A"
                                    If arrFieldProp(i, 9) <> "Y" Then
                                        ctl2 = arrFieldProp(i, 44)

                                        If arrFieldProp(i, 1) <> "A" Then
                                            If ctl2.Value <> 0 Or arrFieldProp(i, 20) = "Y" Then
                                                strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl2.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "
                                            Else
                                                strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & "Null" & ", "
                                            End If
                                        End If
                                    Else

                                        ctl6 = arrFieldProp(i, 44)

                                        If arrFieldProp(i, 1) <> "A" Then
                                            If NC(ctl6.Value(False)) > 0 Or arrFieldProp(i, 20) = "Y" Then
                                                strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl6.Value(False), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", "") & ", "
                                            Else
                                                strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & "Null" & ", "
                                            End If
                                        End If
                                    End If

                                Case "B"

                                    ctl4 = arrFieldProp(i, 44)

                                    strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & SQLFieldType(ctl4.Checked, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28), "") & ", "

                                ' Image columns are set to Null only when no pending data is held
                                ' in column 46. Otherwise AppendChunk replaces the data after the
                                ' update.
                                Case "P"
                                    pctImage = arrFieldProp(i, 44)

                                    'At the current time there is no support for images on the referece tabs
                                    If IsNothing(arrFieldProp(i, 46)) = True Then
                                        strUpdate = strUpdate & arrFieldProp(i, 0) & " = " & "Null" & ", "
                                    End If

                            End Select
                        End If

                    Next i
                    ' Removes the final ", " but keeps a space so the WHERE clause can follow.
                    strUpdate = Microsoft.VisualBasic.Left(strUpdate, Len(strUpdate) - 2) & " "

                    ' The filter uses the selected grid item's Tag, formatted by SQLSysRowIDType
                    ' for the row id type and database.
                    strUpdate = strUpdate & "WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, objLBItem.Tag, strSysRowIDType, "")

                End If

                If strActivity = "EDIT" Then
                    ' Called with mode 5 for edits just before the statement runs. Its result is
                    ' not checked.
                    Call ValidCol("", 5, False, 0, Nothing, False)
                End If

                ' When intDBType is 2 and the table has an identity key, the insert and SELECT
                ' @@IDENTITY go as one batch. SET NOCOUNT ON keeps the insert's row-count message
                ' from coming before the result set, so udtRecordSet receives the new id.
                If blnAddActivity And blnHasIdentity And intDBType = 2 Then

                    strSQL = "SET NOCOUNT ON " & strSQL & " SELECT @@IDENTITY As RowID"

                    SaveReference = objSWCommonDB.OpenArraySet(strSQL, udtRecordSet)

                ElseIf strActivity = "ADD" Then
                    ' Adds without that identity batch run as plain statements, and the new row is
                    ' located afterwards.
                    SaveReference = objSWCommonDB.ExecuteSQL(strSQL)
                Else
                    SaveReference = objSWCommonDB.ExecuteSQL(strUpdate)
                End If
                ' An identity key on other database types needs a separate @@IDENTITY query
                ' after the insert and before the audit insert.
                If blnAddActivity And blnHasIdentity And IsNothing(udtRecordSet) Then
                    ' strWhere is reused here. This is safe because the key SELECT in strWhere is
                    ' only needed when there is no identity column, and that path never reaches
                    ' this line.
                    strWhere = "SELECT @@IDENTITY As RowID"
                    Call objSWCommonDB.OpenArraySet(strWhere, udtRecordSet)
                End If
                ' The audit insert runs only after the main statement succeeds, and its own result
                ' is ignored.
                If m_blnAuditTable And SaveReference Then
                    Call objSWCommonDB.ExecuteSQL(strWhereInsert)
                End If

                If Not SaveReference Then
                    ' A failed insert or update leaves the screen in its activity.
                ElseIf blnAddActivity Then 'Replicate and Add activities which do not have identity column

                    ' Without an identity column, the key-field SELECT in strWhere finds the new
                    ' row's id. If that query fails, the activity and default flags are reset, and
                    ' the list is refiltered or a fresh add is started.
                    If blnHasIdentity = False Then
                        If objSWCommonDB.OpenArraySet(strWhere, udtRecordSet) = False Then
                            strActivity = "NOACT"
                            Default2New = False
                            Default2Replicate = False
                            If FilterReference(True, "", False, False) = False Then
                                AddReference(False)
                            End If
                        End If
                    End If

                    ' Both lookup queries select a single column, read as Fields(1), which holds
                    ' the new row id. UpdateGrid adds the row to the grid because True is passed.
                    If Not udtRecordSet.IsEmptySet() Then
                        strTableNameP = udtRecordSet.Fields(1).Value

                        Call UpdateGrid(strTableNameP, True)

                        ' Mode 4 runs once the row exists. The same call follows an edit.
                        Call ValidCol("", 4, False, 0, Nothing, False)

                        ' The new row is selected again so its Tag can key the AppendChunk writes,
                        ' which need the row to exist first.
                        If IsSelected(grdReference, objLBItem, False) Then

                            For i = 0 To UBound(arrFieldProp, 1)

                                If arrFieldProp(i, 16) = "N" Then

                                    Select Case arrFieldProp(i, 1)


                                        Case "P"

                                            pctImage = arrFieldProp(i, 44)

                                            'At the current time there is no support for images on the referece tabs
                                            If IsNothing(arrFieldProp(i, 46)) = False Then
                                                strSQL = ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, objLBItem.Tag, strSysRowIDType, "")
                                                Call objSWCommonDB.AppendChunk(strTableName, arrFieldProp(i, 0), strSQL, arrFieldProp(i, 46))
                                            End If


                                        Case "M"
                                            ctl5 = arrFieldProp(i, 44)

                                            If Len(ctl5.Text) > 100000 Then
                                                strSQL = ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, objLBItem.Tag, strSysRowIDType, "")
                                                Call objSWCommonDB.AppendChunk(strTableName, arrFieldProp(i, 0), strSQL, ctl5.Text)
                                            End If

                                    End Select
                                End If
                            Next

                            ' Reloads the controls from the saved grid row so they show what was
                            ' stored.
                            Call Scatter(objLBItem, False)
                        End If

                        strActivity = "NOACT"

                    Else
                        ' No row id came back, so the form returns to no activity and refilters.
                        ' If filtering yields nothing, it starts a new add.
                        strActivity = "NOACT"
                        If FilterReference(True, "", False, False) = False Then
                            AddReference(False)
                        End If
                    End If

                Else
                    ' Edit path: oversized memo text and pending image data are written against
                    ' the existing row after the UPDATE.
                    For i = 0 To UBound(arrFieldProp, 1)

                        If arrFieldProp(i, 16) = "N" Then


                            Select Case arrFieldProp(i, 1)


                                Case "P"

                                    pctImage = arrFieldProp(i, 44)

                                    'At the current time there is no support for images on the referece tabs
                                    If IsNothing(arrFieldProp(i, 46)) = False Then
                                        strSQL = ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, objLBItem.Tag, strSysRowIDType, "")
                                        Call objSWCommonDB.AppendChunk(strTableName, arrFieldProp(i, 0), strSQL, arrFieldProp(i, 46))
                                    End If

                                Case "M"
                                    ctl5 = arrFieldProp(i, 44)

                                    If Len(ctl5.Text) > 100000 Then
                                        strSQL = ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, objLBItem.Tag, strSysRowIDType, "")
                                        Call objSWCommonDB.AppendChunk(strTableName, arrFieldProp(i, 0), strSQL, ctl5.Text)
                                    End If

                            End Select
                        End If
                    Next

                    ' The selected item's Tag is the row id. Passing False makes UpdateGrid
                    ' refresh the existing grid row instead of adding one.
                    strTableNameP = objLBItem.Tag
                    Call UpdateGrid(strTableNameP, False)

                    Call ValidCol("", 4, False, 0, Nothing, False)

                    ' The row is selected again after the grid refresh before Scatter reloads the
                    ' controls from it.
                    If IsSelected(grdReference, objLBItem, False) Then
                        Call Scatter(objLBItem, False)
                    End If

                    strActivity = "NOACT"

                End If

            End If

        End If

        ' SaveReference is False here only when the insert or update failed.
        If SaveReference Then

            ' The row lock is released only for edits, keyed by the selected item's Tag. New rows
            ' skip this step.
            If bolBusLock = True And blnAddActivity = False Then

                Call RowUnLock(objSWCommonDB, strTableName, objLBItem.Tag)

            End If

            UpdateControls(False)

            ' Focus returns to the grid only when it can accept it.
            If grdReference.Enabled And grdReference.Visible Then
                grdReference.Focus()
            End If

            ' When RefreshGridAfterSave is set, a full grid refresh follows the single-row update.
            If RefreshGridAfterSave = True Then
                Call RefreshGrid()
            End If

        Else
            ' On failure, the controls are still returned to their normal state, while strActivity
            ' keeps its value so the user can retry.
            UpdateControls(False)
        End If
        On Error Resume Next
        Me.Enabled = True
        On Error GoTo 0

        Me.Cursor = Cursors.Default

        ' Restores the tab saved at the start, undoing any page change made by the refresh or
        ' Scatter calls.
        tabReference.SelectedIndex = intCurrentTab
    End Function
End Class
