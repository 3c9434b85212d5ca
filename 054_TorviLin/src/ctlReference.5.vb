' Saves the record shown on the screen by walking the field property array, whose column 44 holds
' the control bound to each field, and turning each control's value into SQL text. One pass builds
' an INSERT, a matching audit INSERT and a SELECT that finds the new row by its key fields. A
' second pass, used for edits, builds an UPDATE keyed on the selected grid row's Tag. After the
' statement runs, pictures and memos longer than 100000 characters are written with AppendChunk
' against the saved row, because the SQL passes leave them out. The grid, the screen controls, the
' row lock, the cursor, the enabled state and the selected tab are then put back in step.
Imports VALROTIA_Controls
Imports VALROTIA_Lookup

Partial Public Class ctlReference
    Inherits UserControl

    ''' <summary>
    ''' Saves the record on the screen as an insert or update, with an optional audit row. It
    ''' then writes large memos and pictures separately and refreshes the grid. Returns False
    ''' when an edit has no selected grid row or the insert or update fails.
    ''' </summary>
    Public Function SaveReference() As Boolean
        Dim strWhere As String
        Dim strInsertSQLC As String
        ' Starts empty. On an add, or when an audit table is kept, it becomes a SELECT of the row
        ' id filtered on the key fields, and it may later be replaced by an identity query.
        Dim strInsertSQLA As String = ""
        ' Stays Nothing until a query fills it, so the IsNothing test further down can tell
        ' whether the new identity still has to be read.
        Dim arrsetReference As CommonDBLayer.Arrayset = Nothing
        Dim strRefCode As String
        Dim blnAdd As Boolean
        Dim lngTab As Integer
        Dim item As ListViewItem = Nothing
        Dim lngI As Integer
        Dim lngRows As Integer
        Dim blnSaved As Boolean
        Dim ctlText As clsTextBox
        Dim ctlDoubleBox As ctlDoubleBox
        Dim ctlDate As ctlDateBox
        Dim ctlCheckBox As CheckBox
        Dim ctlMemo As ctlMemo
        Dim ctlLookup As ctlLookup
        Dim ctlPicture As PictureBox
        Dim strInsertSQL As String = "", strUpdateSQL As String = "", strAuditSQL As String = ""
        ' Set True when an "A" type field has "A" in column 4. Such fields are never put in the
        ' INSERT column list, so their value has to be read back from the database after the
        ' insert.
        Dim blnIdentity As Boolean

        blnIdentity = False

        ' The result starts True and is only set False when no grid row is selected or the
        ' statement fails.
        SaveReference = True

        ' The selected tab is saved here so it can be restored at the very end, whatever the save
        ' steps do to the tab control.
        lngTab = tabReference.SelectedIndex

        ' Re-validates the last control the user changed before anything is saved. ctlCheck.Tag is
        ' used as the row index into arrFieldProp.
        If bolCheckControl = True And bolControlChanged = True Then
            If strActivity <> "NOACT" And strActivity <> "LOAD" And arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
                If ValidCol(arrFieldProp(ctlCheck.Tag, 0), 7, False, 0) = False Then
                    ctlCheck.Focus()
                    ' Leaving here keeps the result True, as set above, and skips the cursor,
                    ' Enabled and tab restore at the end of the function.
                    Exit Function
                End If

                ' A failed combo check only moves focus back to the control. The save still
                ' continues.
                If ValidCombo(ctlCheck.Tag, False) = False Then
                    ctlCheck.Focus()
                End If
            End If
        End If

        ' Both flags are cleared so the same control is not checked again by later events.
        bolControlChanged = False
        bolCheckControl = False

        strInsertSQLC = ""
        ' blnAdd holds the add/edit choice, because strActivity is set to "NOACT" partway through
        ' the save steps.
        blnAdd = (strActivity = "ADD")

        If blnAdd = False Then
            ' Grid must be selected
            If IsSelected(grdReference, item) = False Then
                ' IsSelected also fills item with the selected row. Its Tag is the row id used
                ' later by the UPDATE WHERE clause, by AppendChunk and by RowUnLock.
                SaveReference = False
                Exit Function
            End If
        End If

        ' The wait cursor stays on until the end of the function, where both the success and
        ' failure paths reset it.
        Cursor = Cursors.WaitCursor

        ' Modify due to App errors
        On Error Resume Next

        ' Was blocking biz logic errors
        Enabled = False
        On Error GoTo 0

        ' Update all the controls
        UpdateControls(True)

        ' Both checks must pass. If either fails, no SQL is built or run, the result stays True,
        ' and the closing steps below still run.
        If ValidRef(objSWCommonDB, objRefCommonDB, intDBType, arrFieldProp, TableNumber, strTableName, strActivity, tabReference) AndAlso ValidCol("", 6, False, 0) Then

            ' ---------------------------------------------------
            ' Audit Table
            ' ---------------------------------------------------
            If strActivity = "ADD" Or m_blnAuditTable Then
                If strActivity = "ADD" Then
                    ' The record count and status bar go up as soon as an add reaches this point,
                    ' before the INSERT itself runs.
                    m_lngTotalRecords = m_lngTotalRecords + 1
                    SetStatusBar(m_lngTotalRecords, -1, -1, 1, 0)
                End If

                strInsertSQL = "INSERT INTO " & strTableName & " ("
                ' The audit statement lists the same columns as the INSERT, with the activity date
                ' and user code placed first.
                strAuditSQL = "INSERT INTO " & strTableName & "_audit (ActivityDate, UserCode, "

                ' The WHERE clause is filled with "key = value AND " pairs from fields whose
                ' column 4 is "A". It is used after the insert to find the new row when no
                ' identity column exists.
                strInsertSQLA = "SELECT " & ConvertSysRowID(strTableName, strSysRowID) & " FROM " & strTableName & " WHERE "

                ' Add the field names to the Insert SQL string
                lngRows = UBound(arrFieldProp)

                ' arrFieldProp is 0-based, and UBound gives the last row, so every field row is
                ' visited.
                For lngI = 0 To lngRows

                    ' Only rows whose column 16 is "N" take part. The update and AppendChunk
                    ' passes below use the same filter.
                    If arrFieldProp(lngI, 16) = "N" Then

                        Select Case arrFieldProp(lngI, 1)

                            Case "M"

                                ctlMemo = arrFieldProp(lngI, 44)

                                ' A memo longer than 100000 characters is left out of the column
                                ' list completely. It is written after the save with AppendChunk.
                                If (Len(ctlMemo.Text) > 100000) Then
                                    Continue For
                                End If

                                strInsertSQL = strInsertSQL & arrFieldProp(lngI, 0) & ", "
                                strAuditSQL = strAuditSQL & arrFieldProp(lngI, 0) & ", "

                                ' A memo is written when column 20 is "Y", or when its text is not
                                ' blank and differs from column 19. For example, blank text with
                                ' column 20 "N" takes the else branch.
                                If arrFieldProp(lngI, 20) = "Y" Or (Trim(ctlMemo.Text) <> "" And ctlMemo.Text <> arrFieldProp(lngI, 19)) Then
                                    strInsertSQLC = strInsertSQLC & SQLFieldType(ctlMemo.Text, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "
                                Else
                                    ' A memo that is not written gets an empty string literal when
                                    ' intDBType is 2, and Null for every other database type.
                                    If intDBType = 2 Then
                                        strInsertSQLC = strInsertSQLC & "'', "
                                    Else
                                        strInsertSQLC = strInsertSQLC & "Null, "
                                    End If
                                End If

                            Case "C"

                                ' Only allow INSERT if colour has been captured OR mandatory field
                                If arrFieldProp(lngI, 9) <> "Y" Then
                                    ' When column 9 is not "Y", the control is a clsTextBox.
                                    ' Otherwise it is a ctlLookup, handled in the Else branch
                                    ' below.
                                    ctlText = arrFieldProp(lngI, 44)

                                    strInsertSQL = strInsertSQL & arrFieldProp(lngI, 0) & ", "
                                    strAuditSQL = strAuditSQL & arrFieldProp(lngI, 0) & ", "

                                    If arrFieldProp(lngI, 20) = "Y" Or (Trim(ctlText.Text) <> "" And ctlText.Text <> arrFieldProp(lngI, 19)) Then
                                        ' The text box's Mask is passed to SQLFieldType so the
                                        ' value is formatted the same way it is shown on screen.
                                        strInsertSQLC = strInsertSQLC & SQLFieldType(ctlText.Text, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", ctlText.Mask) & ", "

                                        If arrFieldProp(lngI, 4) = "A" Then
                                            ' A key field adds the same formatted value to the
                                            ' identity-less lookup query.
                                            strInsertSQLA = strInsertSQLA & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlText.Text, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", ctlText.Mask) & " AND "
                                        End If

                                        If arrFieldProp(lngI, 31) = "Y" Then
                                            ' When column 31 is "Y", a second column named in
                                            ' column 32 is also filled, with the Soundex of the
                                            ' text. It uses the same type and format settings as
                                            ' the text field.
                                            strInsertSQL = strInsertSQL & arrFieldProp(lngI, 32) & ", "
                                            strAuditSQL = strAuditSQL & arrFieldProp(lngI, 32) & ", "
                                            strInsertSQLC = strInsertSQLC & SQLFieldType(Soundex(ctlText.Text), arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", ctlText.Mask) & ", "
                                        End If
                                    Else
                                        ' A blank text, or one equal to column 19, is stored as
                                        ' Null unless column 20 is "Y". Its Soundex column is then
                                        ' left out of the INSERT.
                                        strInsertSQLC = strInsertSQLC & "Null, "
                                    End If
                                Else
                                    ctlLookup = arrFieldProp(lngI, 44)

                                    strInsertSQL = strInsertSQL & arrFieldProp(lngI, 0) & ", "
                                    strAuditSQL = strAuditSQL & arrFieldProp(lngI, 0) & ", "

                                    ' A lookup is written when its Value(False) is not blank or
                                    ' column 20 is "Y". Otherwise Null is inserted.
                                    If Trim(ctlLookup.Value(False)) <> "" Or arrFieldProp(lngI, 20) = "Y" Then
                                        strInsertSQLC = strInsertSQLC & SQLFieldType(ctlLookup.Value(False), arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "

                                        If arrFieldProp(lngI, 4) = "A" Then
                                            strInsertSQLA = strInsertSQLA & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlLookup.Value(False), arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & " AND "
                                        End If
                                    Else
                                        strInsertSQLC = strInsertSQLC & "Null, "
                                    End If
                                End If

                            Case "D"

                                ' Only allow INSERT if date has been captured
                                ctlDate = arrFieldProp(lngI, 44)

                                strInsertSQL = strInsertSQL & arrFieldProp(lngI, 0) & ", "
                                strAuditSQL = strAuditSQL & arrFieldProp(lngI, 0) & ", "

                                ' Dates judged empty by IsEmptyDate are inserted as Null and are
                                ' not used in the key lookup.
                                If IsEmptyDate(ctlDate.Value) = False Then
                                    strInsertSQLC = strInsertSQLC & SQLFieldType(ctlDate.Value, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "

                                    If arrFieldProp(lngI, 4) = "A" Then
                                        strInsertSQLA = strInsertSQLA & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlDate.Value, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & " AND "
                                    End If
                                Else
                                    strInsertSQLC = strInsertSQLC & "Null, "
                                End If

                            Case "N", "S", "A"

                                ' Only allow INSERT if non-zero value was assigned
                                If arrFieldProp(lngI, 9) <> "Y" Then
                                    ctlDoubleBox = arrFieldProp(lngI, 44)

                                    ' "A" fields are kept out of the INSERT. Only "N" and "S"
                                    ' fields add a column here.
                                    If arrFieldProp(lngI, 1) <> "A" Then
                                        strInsertSQL = strInsertSQL & arrFieldProp(lngI, 0) & ", "
                                        strAuditSQL = strAuditSQL & arrFieldProp(lngI, 0) & ", "

                                        ' A zero value becomes Null unless column 20 is "Y". For
                                        ' example, 0 with column 20 "N" appends "Null, " to the
                                        ' values.
                                        If ctlDoubleBox.Value <> 0 Or arrFieldProp(lngI, 20) = "Y" Then
                                            strInsertSQLC = strInsertSQLC & SQLFieldType(ctlDoubleBox.Value, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "

                                            If arrFieldProp(lngI, 4) = "A" Then
                                                strInsertSQLA = strInsertSQLA & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlDoubleBox.Value, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & " AND "
                                            End If
                                        Else
                                            strInsertSQLC = strInsertSQLC & "Null, "
                                        End If
                                    Else
                                        ' An "A" field only records whether it is a key field.
                                        ' This decides whether the new row is found through the
                                        ' identity or through strInsertSQLA.
                                        blnIdentity = (arrFieldProp(lngI, 4) = "A")
                                    End If
                                Else
                                    ctlLookup = arrFieldProp(lngI, 44)

                                    If arrFieldProp(lngI, 1) <> "A" Then
                                        strInsertSQL = strInsertSQL & arrFieldProp(lngI, 0) & ", "
                                        strAuditSQL = strAuditSQL & arrFieldProp(lngI, 0) & ", "

                                        ' Lookup numbers go through NC, so a blank or zero lookup
                                        ' value counts as not set.
                                        If (NC(ctlLookup.Value(False)) > 0) Or (arrFieldProp(lngI, 20) = "Y") Then
                                            strInsertSQLC = strInsertSQLC & SQLFieldType(ctlLookup.Value(False), arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "

                                            If arrFieldProp(lngI, 4) = "A" Then
                                                strInsertSQLA = strInsertSQLA & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlLookup.Value(False), arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & " AND "
                                            End If
                                        Else
                                            strInsertSQLC = strInsertSQLC & "Null, "
                                        End If
                                    Else
                                        blnIdentity = (arrFieldProp(lngI, 4) = "A")
                                    End If
                                End If

                            Case "B"

                                ctlCheckBox = arrFieldProp(lngI, 44)

                                strInsertSQL = strInsertSQL & arrFieldProp(lngI, 0) & ", "
                                strAuditSQL = strAuditSQL & arrFieldProp(lngI, 0) & ", "

                                ' Check boxes are always written. Column 28 is passed to
                                ' SQLFieldType where the other types pass "N".
                                strInsertSQLC = strInsertSQLC & SQLFieldType(ctlCheckBox.Checked, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, arrFieldProp(lngI, 28), "") & ", "

                                If arrFieldProp(lngI, 4) = "A" Then
                                    strInsertSQLA = strInsertSQLA & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlCheckBox.Checked, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, arrFieldProp(lngI, 28), "") & " AND "
                                End If

                            Case "P"

                                ctlPicture = arrFieldProp(lngI, 44)

                                ' A picture column is only listed when column 46 is Nothing, and
                                ' then it gets Null. A held picture is written later with
                                ' AppendChunk.
                                If IsNothing(arrFieldProp(lngI, 46)) = True Then
                                    strInsertSQL = strInsertSQL & arrFieldProp(lngI, 0) & ", "
                                    strAuditSQL = strAuditSQL & arrFieldProp(lngI, 0) & ", "

                                    strInsertSQLC = strInsertSQLC & "Null, "
                                End If

                        End Select

                    End If

                Next

                ' Each name and value was appended with ", ", so two characters are cut. For
                ' example, "INSERT INTO T (a, b, " becomes "INSERT INTO T (a, b) ".
                strInsertSQL = Strings.Left(strInsertSQL, Len(strInsertSQL) - 2) & ") "
                strAuditSQL = Strings.Left(strAuditSQL, Len(strAuditSQL) - 2) & ") "

                strInsertSQLC = Strings.Left(strInsertSQLC, Len(strInsertSQLC) - 2)

                ' Five characters remove the trailing " AND " left by the last key field. For
                ' example, "... WHERE k = 1 AND " becomes "... WHERE k = 1".
                strInsertSQLA = Strings.Left(strInsertSQLA, Len(strInsertSQLA) - 5)

                ' Add the values into the Insert SQL string
                strInsertSQL = strInsertSQL & "VALUES (" & strInsertSQLC & ")"
                ' The audit row reuses the INSERT's value list after the current time and the user
                ' code. Quotes in the user code are doubled so they fit inside the SQL string
                ' literal.
                strAuditSQL = strAuditSQL & "VALUES (" & SQLDate(pintDBType, Now, Now) & ", '" & Replace(Usercode, "'", "''") & "', " & strInsertSQLC & ")"
            End If

            ' The UPDATE is built for every activity other than "ADD", using the same inclusion
            ' rules as the INSERT but as "column = value" pairs.
            If strActivity <> "ADD" Then

                strUpdateSQL = "UPDATE " & strTableName & " SET "

                ' Run down the Field Properties array
                lngRows = UBound(arrFieldProp)

                For lngI = 0 To lngRows
                    ' Only check Fields that were visible
                    If arrFieldProp(lngI, 16) = "N" Then

                        Select Case arrFieldProp(lngI, 1)

                            Case "M"

                                ctlMemo = arrFieldProp(lngI, 44)

                                ' Long memos are skipped here as well, so the UPDATE leaves the
                                ' stored memo alone until AppendChunk rewrites it.
                                If (Len(ctlMemo.Text) > 100000) Then
                                    Continue For
                                End If

                                If arrFieldProp(lngI, 20) = "Y" Or (Trim(ctlMemo.Text) <> "" And ctlMemo.Text <> arrFieldProp(lngI, 19)) Then
                                    strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlMemo.Text, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "
                                Else
                                    If intDBType = 2 Then
                                        strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = '', "
                                    Else
                                        strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = Null, "
                                    End If
                                End If

                            Case "C"

                                ' Only allow INSERT if colour has been captured OR mandatory field
                                If arrFieldProp(lngI, 9) <> "Y" Then
                                    ctlText = arrFieldProp(lngI, 44)
                                    ' The same condition as the INSERT. A blank or unchanged text
                                    ' is set to Null unless column 20 is "Y", and the Soundex
                                    ' column is then not touched.
                                    If (Trim(ctlText.Text) <> "" And ctlText.Text <> arrFieldProp(lngI, 19)) Or arrFieldProp(lngI, 20) = "Y" Then

                                        strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlText.Text, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", ctlText.Mask) & ", "

                                        If arrFieldProp(lngI, 31) = "Y" Then
                                            strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 32) & " = " & SQLFieldType(Soundex(ctlText.Text), arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", ctlText.Mask) & ", "
                                        End If
                                    Else
                                        strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = Null, "
                                    End If
                                Else
                                    ctlLookup = arrFieldProp(lngI, 44)

                                    If Trim(ctlLookup.Value(False)) <> "" Or arrFieldProp(lngI, 20) = "Y" Then
                                        strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlLookup.Value(False), arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "
                                    Else
                                        strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = Null, "
                                    End If
                                End If

                            Case "D"

                                ' Only allow INSERT if date has been captured
                                ctlDate = arrFieldProp(lngI, 44)

                                ' A date the control reports as empty clears the column to Null.
                                If IsEmptyDate(ctlDate.Value) = False Then
                                    strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlDate.Value, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "
                                Else
                                    strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = Null, "
                                End If

                            Case "N", "S", "A"

                                ' Only allow INSERT if non-zero value was assigned
                                If arrFieldProp(lngI, 9) <> "Y" Then
                                    ctlDoubleBox = arrFieldProp(lngI, 44)
                                    ' "A" fields are never part of the SET list, so the UPDATE
                                    ' does not change their value.
                                    If arrFieldProp(lngI, 1) <> "A" Then
                                        If ctlDoubleBox.Value <> 0 Or arrFieldProp(lngI, 20) = "Y" Then
                                            strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlDoubleBox.Value, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "
                                        Else
                                            strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = Null, "
                                        End If
                                    End If
                                Else
                                    ctlLookup = arrFieldProp(lngI, 44)

                                    If arrFieldProp(lngI, 1) <> "A" Then
                                        If NC(ctlLookup.Value(False)) > 0 Or arrFieldProp(lngI, 20) = "Y" Then
                                            strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlLookup.Value(False), arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, "N", "") & ", "
                                        Else
                                            strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = Null, "
                                        End If
                                    End If
                                End If

                            Case "B"

                                ctlCheckBox = arrFieldProp(lngI, 44)
                                ' The check box value is always set, formatted with column 28 as
                                ' in the INSERT.
                                strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = " & SQLFieldType(ctlCheckBox.Checked, arrFieldProp(lngI, 1), arrFieldProp(lngI, 12), arrFieldProp(lngI, 26), intDBType, Nothing, arrFieldProp(lngI, 28), "") & ", "

                            Case "P"

                                ctlPicture = arrFieldProp(lngI, 44)
                                ' A picture with nothing in column 46 is cleared. Otherwise the
                                ' column is left out of the UPDATE and rewritten by AppendChunk
                                ' below.
                                If IsNothing(arrFieldProp(lngI, 46)) = True Then
                                    strUpdateSQL = strUpdateSQL & arrFieldProp(lngI, 0) & " = Null, "
                                End If

                        End Select
                    End If

                Next

                ' This removes the trailing ", " before the WHERE clause is added.
                strUpdateSQL = Strings.Left(strUpdateSQL, Len(strUpdateSQL) - 2) & " "

                ' The row is matched on the system row id taken from the selected grid row's Tag,
                ' formatted for the database type.
                strUpdateSQL = strUpdateSQL & "WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " _
                            & SQLSysRowIDType(intDBType, item.Tag, strSysRowIDType, "")
            End If

            If strActivity = "EDIT" Then
                ' For edits, ValidCol is called with mode 5 after the SQL is built and before it
                ' runs.
                Call ValidCol("", 5, False, 0)
            End If

            ' For an add with an identity key when intDBType is 2, the INSERT and the identity
            ' SELECT go in one batch through OpenArraySet. The new id then comes back in
            ' arrsetReference.
            If blnAdd = True And blnIdentity = True And intDBType = 2 Then
                strInsertSQL = "SET NOCOUNT ON " & strInsertSQL & " SELECT @@IDENTITY As RowID"
                blnSaved = objSWCommonDB.OpenArraySet(strInsertSQL, arrsetReference)
            Else
                ' Otherwise exactly one statement runs, chosen by the activity. Its success
                ' becomes blnSaved.
                If strActivity = "ADD" Then
                    blnSaved = objSWCommonDB.ExecuteSQL(strInsertSQL)
                Else
                    blnSaved = objSWCommonDB.ExecuteSQL(strUpdateSQL)
                End If
            End If

            ' When the combined batch did not run, the identity is read with a separate
            ' statement after the insert and before the audit insert.
            If blnAdd = True And blnIdentity = True And IsNothing(arrsetReference) = True Then
                ' strInsertSQLA is replaced here with an identity query, so the key-field lookup
                ' is not used for identity tables.
                strInsertSQLA = "SELECT @@IDENTITY As RowID"
                objSWCommonDB.OpenArraySet(strInsertSQLA, arrsetReference)
            End If

            ' Save into Audit Table
            If m_blnAuditTable = True And blnSaved = True Then
                ' The audit row is only written after the main statement succeeded, and its own
                ' result is not checked.
                objSWCommonDB.ExecuteSQL(strAuditSQL)
            End If

            ' A failed insert or update makes the function return False, and none of the grid or
            ' chunk steps below run.
            If blnSaved = False Then
                SaveReference = False
            ElseIf blnAdd = True Then
                ' Update grid and colour of records added
                If blnIdentity = False Then
                    ' Without an identity, the new row is found by its key values. If that query
                    ' fails, the activity and default flags are reset and the grid is refiltered,
                    ' and AddReference(False) runs when the filter reports False.
                    If objSWCommonDB.OpenArraySet(strInsertSQLA, arrsetReference) = False Then
                        strActivity = "NOACT"
                        Default2New = False
                        Default2Replicate = False
                        ' Error handling
                        If FilterReference(True, "", False, False) = False Then
                            AddReference(False)
                        End If
                    End If
                End If

                ' arrsetReference holds either the identity result or the key-lookup result. The
                ' grid is only updated when it has a row.
                If arrsetReference.IsEmptySet = False Then
                    ' Field index 1 of the result is taken as the reference code used to find and
                    ' select the new row in the grid.
                    strRefCode = arrsetReference.Fields(1).Value
                    UpdateGrid(strRefCode, True)
                    Call ValidCol("", 4, False, 0)

                    ' The new grid row must be selected before the long data is written, because
                    ' its Tag supplies the WHERE value for AppendChunk.
                    If IsSelected(grdReference, item) Then
                        lngRows = UBound(arrFieldProp)

                        For lngI = 0 To lngRows
                            ' Only check Fields that were visible
                            If arrFieldProp(lngI, 16) = "N" Then
                                Select Case arrFieldProp(lngI, 1)
                                    Case "P"
                                        ctlPicture = arrFieldProp(lngI, 44)
                                        If IsNothing(arrFieldProp(lngI, 46)) = False Then
                                            ' A picture held in column 46 is written as a chunk to
                                            ' the row just inserted.
                                            strWhere = ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, item.Tag, strSysRowIDType, "")
                                            objSWCommonDB.AppendChunk(strTableName, arrFieldProp(lngI, 0), strWhere, arrFieldProp(lngI, 46))
                                        End If

                                    Case "M"
                                        ctlMemo = arrFieldProp(lngI, 44)
                                        ' This uses the same 100000-character limit as the SQL
                                        ' passes, so exactly the memos left out there are written
                                        ' here.
                                        If Len(ctlMemo.Text) > 100000 Then
                                            strWhere = ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, item.Tag, strSysRowIDType, "")
                                            objSWCommonDB.AppendChunk(strTableName, arrFieldProp(lngI, 0), strWhere, ctlMemo.Text)
                                        End If
                                End Select
                            End If
                        Next
                        ' The saved row is shown again on the screen controls from the grid row.
                        Scatter(item, False)

                    End If

                    strActivity = "NOACT"
                Else
                    ' When no row comes back, the screen returns to "NOACT" and the grid is
                    ' refiltered. AddReference(False) runs if the filter reports False.
                    strActivity = "NOACT"
                    ' Error handling
                    If (FilterReference(True, "", False, False) = False) Then
                        AddReference(False)
                    End If
                End If
            Else
                ' For EDIT
                lngRows = UBound(arrFieldProp)

                ' For edits, the row was already selected, so pictures and long memos are written
                ' straight away using the existing item's Tag.
                For lngI = 0 To lngRows
                    ' Only check Fields that were visible
                    If arrFieldProp(lngI, 16) = "N" Then
                        Select Case arrFieldProp(lngI, 1)
                            Case "P"
                                ctlPicture = arrFieldProp(lngI, 44)
                                If IsNothing(arrFieldProp(lngI, 46)) = False Then
                                    strWhere = ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, item.Tag, strSysRowIDType, "")
                                    objSWCommonDB.AppendChunk(strTableName, arrFieldProp(lngI, 0), strWhere, arrFieldProp(lngI, 46))
                                End If

                            Case "M"
                                ctlMemo = arrFieldProp(lngI, 44)
                                If Len(ctlMemo.Text) > 100000 Then
                                    strWhere = ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, item.Tag, strSysRowIDType, "")
                                    objSWCommonDB.AppendChunk(strTableName, arrFieldProp(lngI, 0), strWhere, ctlMemo.Text)
                                End If
                        End Select
                    End If
                Next

                ' The edited row keeps its Tag as the reference code, so the grid is updated in
                ' place rather than with a new entry.
                strRefCode = item.Tag

                UpdateGrid(strRefCode, False)
                Call ValidCol("", 4, False, 0)

                ' The edited row is shown again only if it is still selected after the grid
                ' update.
                If IsSelected(grdReference, item) Then
                    Scatter(item, False)
                End If

                strActivity = "NOACT"

            End If
        End If

        ' This branch also runs when validation stopped the save, since the result was still True.
        If SaveReference = True Then

            ' ---------------------------------------------------
            ' Audit File
            ' ---------------------------------------------------
            If bolBusLock = True And blnAdd = False Then
                ' Unlock the record
                Call RowUnLock(objSWCommonDB, strTableName, item.Tag)
            End If
            ' ---------------------------------------------------

            UpdateControls(False)

            ' Focus goes back to the grid only when it can take it, because focusing a hidden or
            ' disabled control would have no effect.
            If grdReference.Enabled = True And grdReference.Visible = True Then
                grdReference.Focus()
            End If

            ' Refresh grid?
            If RefreshGridAfterSave = True Then
                ' A full grid reload only happens when RefreshGridAfterSave is set. Otherwise only
                ' the saved row was updated above.
                RefreshGrid()
            End If
        Else

            ' On failure, UpdateControls(False) is still called, but the row lock is kept and the
            ' grid is not refreshed.
            UpdateControls(False)
        End If

        On Error Resume Next
        ' Errors while re-enabling the control are ignored, as when it was disabled.
        Enabled = True
        On Error GoTo 0

        ' The cursor is reset, and then the tab saved at the start is selected again.
        Cursor = Cursors.Default

        ' Restore to original tab
        tabReference.SelectedIndex = lngTab
    End Function

End Class
