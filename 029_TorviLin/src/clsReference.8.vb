' Builds and runs a single SQL statement that saves the current form's values to strTableName. It
' saves a new row with INSERT when strActivity is "ADD" and an existing row with UPDATE otherwise.
' Each row of arrFieldProp describes one column: its name, a type code, the control bound to it,
' and flags that decide whether a value or Null is written. The statement runs inside a
' transaction on objSWCommonDB. ValidCol is called at fixed points with modes 6, 5 and 4. After a
' successful edit, the row lock is released when bolBusLock is set.
Option Strict Off
Option Explicit On

Imports WizardBase

Partial Public Class clsReference
    ''' <summary>
    ''' Returns True only if CommonRef.ValidRef accepts the record and ExecuteSQL succeeds. It
    ''' returns False when validation fails, without touching the database, and also when the
    ''' statement fails, after rolling back.
    ''' </summary>
    Public Function SaveReference() As Boolean

        Dim strSQL As String
        Dim strInsertColList As String

        Dim strWhereSQL As String

        Dim blnAddRowLock As Boolean
        Dim i As Integer

        strWhereSQL = ""
        ' Starts optimistic, so only the failure branches need to change the result.
        SaveReference = True
        strSQL = ""
        strInsertColList = ""

        ' Captured before anything runs so the unlock at the end can tell a new row, which is not
        ' unlocked, from an edited one.
        blnAddRowLock = (strActivity = "ADD")
        ' If validation rejects the record, no SQL is built and the function falls through to
        ' return False.
        If CommonRef.ValidRef(objSWCommonDB, objRefCommonDB, intDBType, arrFieldProp, TableNumber, strTableName, strActivity) Then
            ' Mode 6 is called before either statement is built, whichever activity is set.
            ValidCol("", 6, False, 0, Nothing, False)

            ' Any activity other than "ADD" takes the UPDATE branch, including values other than
            ' "EDIT".
            If strActivity = "ADD" Then
                strSQL = "INSERT INTO " & strTableName & " ("

                strWhereSQL = "SELECT " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " FROM " & strTableName & " WHERE "

                ' For each arrFieldProp row taken into the INSERT, the code appends one name to
                ' strSQL and one value to strInsertColList. The two lists must stay the same
                ' length, so any new case must append to both or to neither.
                For i = 0 To UBound(arrFieldProp)
                    ' Only rows whose column 16 is "N" take part; all other rows are left out of
                    ' the statement entirely.
                    If arrFieldProp(i, 16) = "N" Then
                        If arrFieldProp(i, 1) = "M" Then
                            Dim tb As VALROTIA_Controls.ctlMemo = CType(arrFieldProp(i, 44), VALROTIA_Controls.ctlMemo)
                            ' A memo over 100000 characters is dropped from the INSERT without a
                            ' value, so that column gets whatever the table defaults to.
                            If Len(tb.Text) <= 100000 Then
                                strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                ' A value is written when column 20 is "Y", or when the text is
                                ' not blank and differs from column 19. Otherwise the text counts
                                ' as empty and an empty value is stored.
                                If arrFieldProp(i, 20) = "Y" Or (Trim(tb.Text) <> "" And tb.Text <> arrFieldProp(i, 19)) Then
                                    strInsertColList = strInsertColList & CommonRef.SQLFieldType(tb.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "
                                Else
                                    ' When intDBType is 2, an empty memo is stored as an empty
                                    ' string literal rather than Null.
                                    If intDBType = 2 Then
                                        strInsertColList = strInsertColList & "'', "

                                    Else
                                        'Adds NULL to be inserted if user hasn't entered default value and field is empty
                                        strInsertColList = strInsertColList & "Null, "

                                    End If
                                End If
                            End If

                        ElseIf arrFieldProp(i, 1) = "C" Then
                            ' Column 9 decides which control is cast from column 44. Any value but
                            ' "Y" means a clsTextBox, and "Y" means a ctlLookup.
                            If arrFieldProp(i, 9) <> "Y" Then
                                Dim tb As VALROTIA_Controls.clsTextBox = CType(arrFieldProp(i, 44), VALROTIA_Controls.clsTextBox)
                                strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                If arrFieldProp(i, 20) = "Y" Or (Trim(tb.Text) <> "" And tb.Text <> arrFieldProp(i, 19)) Then
                                    ' The text box's Mask goes to SQLFieldType as well, so masked
                                    ' input is formatted with it.
                                    strInsertColList = strInsertColList & CommonRef.SQLFieldType(tb.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", tb.Mask) & ", "

                                    If arrFieldProp(i, 4) = "A" Then
                                        strWhereSQL = strWhereSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", tb.Mask) & " AND "
                                    End If

                                    ' When column 31 is "Y", a second column, named in column 32,
                                    ' receives Utility.Soundex of the same text. It is only added
                                    ' when the main text is written, so a blank text adds no extra
                                    ' column.
                                    If arrFieldProp(i, 31) = "Y" Then
                                        strSQL = strSQL & arrFieldProp(i, 32) & ", "
                                        strInsertColList = strInsertColList & CommonRef.SQLFieldType(Utility.Soundex(tb.Text), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", tb.Mask) & ", "

                                    End If
                                Else
                                    strInsertColList = strInsertColList & "Null, "
                                End If
                            Else
                                Dim tb As VALROTIA_Lookup.ctlLookup = CType(arrFieldProp(i, 44), VALROTIA_Lookup.ctlLookup)

                                strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                ' A lookup is written when its value, as a string, is not blank,
                                ' or when column 20 forces it. The column 19 comparison used for
                                ' text boxes does not apply here.
                                If Trim(CStr(tb.Value)) <> "" Or arrFieldProp(i, 20) = "Y" Then
                                    strInsertColList = strInsertColList & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "

                                    If arrFieldProp(i, 4) = "A" Then
                                        strWhereSQL = strWhereSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & " AND "
                                    End If
                                Else
                                    strInsertColList = strInsertColList & "Null, "
                                End If
                            End If

                        ElseIf arrFieldProp(i, 1) = "D" Then
                            Dim tb As VALROTIA_Controls.ctlDateBox = CType(arrFieldProp(i, 44), VALROTIA_Controls.ctlDateBox)

                            strSQL = strSQL & arrFieldProp(i, 0) & ", "
                            ' Utility.IsEmptyDate decides between the formatted date and Null;
                            ' column 20 is not consulted for dates.
                            If Not Utility.IsEmptyDate(tb.Value) Then
                                strInsertColList = strInsertColList & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "

                                If arrFieldProp(i, 4) = "A" Then
                                    strWhereSQL = strWhereSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & " AND "
                                End If

                            Else
                                strInsertColList = strInsertColList & "Null, "
                            End If

                        ElseIf arrFieldProp(i, 1) = "N" OrElse arrFieldProp(i, 1) = "S" OrElse arrFieldProp(i, 1) = "A" Then
                            ' Types "N", "S" and "A" share this path, but the "A" checks below
                            ' leave "A" columns out of the INSERT for both control kinds.
                            If arrFieldProp(i, 9) <> "Y" Then
                                Dim tb As VALROTIA_Controls.ctlDoubleBox = CType(arrFieldProp(i, 44), VALROTIA_Controls.ctlDoubleBox)

                                If arrFieldProp(i, 1) <> "A" Then
                                    strSQL = strSQL & arrFieldProp(i, 0) & ", "

                                    ' A zero value is saved as Null unless column 20 is "Y". So
                                    ' with column 20 not "Y", entering 0 stores Null, and entering
                                    ' 2.5 stores the formatted 2.5.
                                    If tb.Value <> 0.0 Or arrFieldProp(i, 20) = "Y" Then
                                        strInsertColList = strInsertColList & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "

                                        If arrFieldProp(i, 4) = "A" Then
                                            strWhereSQL = strWhereSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & " AND "
                                        End If

                                    Else
                                        strInsertColList = strInsertColList & "Null, "
                                    End If

                                End If
                            Else
                                Dim tb As VALROTIA_Lookup.ctlLookup = CType(arrFieldProp(i, 44), VALROTIA_Lookup.ctlLookup)

                                If arrFieldProp(i, 1) <> "A" Then
                                    strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                    ' Utility.NC of the lookup value must be greater than 0. A
                                    ' value of 0 or below is saved as Null unless column 20 is
                                    ' "Y".
                                    If Utility.NC(tb.Value) > 0 Or arrFieldProp(i, 20) = "Y" Then
                                        strInsertColList = strInsertColList & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "

                                        If arrFieldProp(i, 4) = "A" Then
                                            strWhereSQL = strWhereSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & " AND "
                                        End If

                                    Else
                                        strInsertColList = strInsertColList & "Null, "
                                    End If

                                End If
                            End If
                        ElseIf arrFieldProp(i, 1) = "B" Then
                            Dim tb As System.Windows.Forms.CheckBox = CType(arrFieldProp(i, 44), CheckBox)

                            strSQL = strSQL & arrFieldProp(i, 0) & ", "
                            ' A check box is always written, and column 28 goes in the argument
                            ' slot where the other types pass "N".
                            strInsertColList = strInsertColList & CommonRef.SQLFieldType(tb.Checked, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28)) & ", "
                            If arrFieldProp(i, 4) = "A" Then
                                strWhereSQL = strWhereSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Checked, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28)) & " AND "
                            End If

                        ElseIf arrFieldProp(i, 1) = "P" Then
                            Dim tb As System.Windows.Forms.PictureBox = CType(arrFieldProp(i, 44), System.Windows.Forms.PictureBox)
                            ' A picture column is named, with Null, only when column 46 is
                            ' Nothing. Otherwise it is left out of the INSERT.
                            If IsNothing(arrFieldProp(i, 46)) Then
                                strSQL = strSQL & arrFieldProp(i, 0) & ", "
                                strInsertColList = strInsertColList & "Null, "
                            End If
                        End If
                    End If
                Next
                ' Each append leaves a trailing ", ", which is cut off here. For example, "INSERT
                ' INTO T (Name, Amount, " becomes "INSERT INTO T (Name, Amount) ".
                strSQL = Left(strSQL, Len(strSQL) - 2) & ") "
                ' Removes the trailing ", " from the value list the same way, so it lines up with
                ' the column list.
                strInsertColList = Left(strInsertColList, Len(strInsertColList) - 2)
                strWhereSQL = Left(strWhereSQL, Len(strWhereSQL) - 5)

                ' The finished statement pairs the column list with the value list in the same
                ' order, for example INSERT INTO T (Name, Amount) VALUES ('Smith', Null), with
                ' each value as SQLFieldType formats it.
                strSQL = strSQL & "VALUES (" & strInsertColList & ")"
            Else
                strSQL = "UPDATE " & strTableName & " SET "

                ' The UPDATE loop applies the same column 16 filter and the same per-type rules as
                ' the INSERT. Each included column becomes a "name = value, " pair.
                For i = 0 To UBound(arrFieldProp)
                    If arrFieldProp(i, 16) = "N" Then
                        Select Case arrFieldProp(i, 1)
                            Case "M"
                                Dim tb As VALROTIA_Controls.ctlMemo = CType(arrFieldProp(i, 44), VALROTIA_Controls.ctlMemo)
                                ' As in the INSERT, an over-long memo is left out, so the UPDATE
                                ' keeps that column's stored value.
                                If Len(tb.Text) <= 100000 Then
                                    If arrFieldProp(i, 20) = "Y" Or (Trim(tb.Text) <> "" And tb.Text <> arrFieldProp(i, 19)) Then
                                        strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "
                                    Else
                                        If intDBType = 2 Then
                                            strSQL = strSQL & arrFieldProp(i, 0) & " = '', "

                                        Else
                                            strSQL = strSQL & arrFieldProp(i, 0) & " = Null, "

                                        End If
                                    End If
                                End If

                            Case "C"
                                If arrFieldProp(i, 9) <> "Y" Then
                                    Dim tb As VALROTIA_Controls.clsTextBox = CType(arrFieldProp(i, 44), VALROTIA_Controls.clsTextBox)

                                    ' And binds tighter than Or in Visual Basic, so this test
                                    ' means the same as the INSERT one: forced by column 20, or
                                    ' text that is not blank and differs from column 19.
                                    If Trim(tb.Text) <> "" And tb.Text <> arrFieldProp(i, 19) Or arrFieldProp(i, 20) = "Y" Then
                                        strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", tb.Mask) & ", "

                                        If arrFieldProp(i, 31) = "Y" Then
                                            strSQL = strSQL & arrFieldProp(i, 32) & " = " & CommonRef.SQLFieldType(Utility.Soundex(tb.Text), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N", tb.Mask) & ", "
                                        End If
                                    Else
                                        strSQL = strSQL & arrFieldProp(i, 0) & " = Null, "
                                    End If

                                Else
                                    Dim tb As VALROTIA_Lookup.ctlLookup = CType(arrFieldProp(i, 44), VALROTIA_Lookup.ctlLookup)

                                    If Trim(CStr(tb.Value)) <> "" Or arrFieldProp(i, 20) = "Y" Then
                                        strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "
                                    Else
                                        strSQL = strSQL & arrFieldProp(i, 0) & " = Null, "
                                    End If
                                End If

                            Case "D"
                                Dim tb As VALROTIA_Controls.ctlDateBox = CType(arrFieldProp(i, 44), VALROTIA_Controls.ctlDateBox)

                                If Not Utility.IsEmptyDate(tb.Value) Then
                                    strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "
                                Else
                                    strSQL = strSQL & arrFieldProp(i, 0) & " = Null, "
                                End If

                            Case "N", "S", "A"
                                ' An "A" column is never assigned by the UPDATE, whichever control
                                ' it uses, so its stored value is left as it is.
                                If arrFieldProp(i, 9) <> "Y" Then
                                    Dim tb As VALROTIA_Controls.ctlDoubleBox = CType(arrFieldProp(i, 44), VALROTIA_Controls.ctlDoubleBox)

                                    If arrFieldProp(i, 1) <> "A" Then
                                        ' A zero double is set to Null unless column 20 forces the
                                        ' value, the same rule as in the INSERT.
                                        If tb.Value <> 0.0 Or arrFieldProp(i, 20) = "Y" Then
                                            strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "
                                        Else
                                            strSQL = strSQL & arrFieldProp(i, 0) & " = Null, "

                                        End If
                                    End If
                                Else
                                    Dim tb As VALROTIA_Lookup.ctlLookup = CType(arrFieldProp(i, 44), VALROTIA_Lookup.ctlLookup)

                                    If arrFieldProp(i, 1) <> "A" Then
                                        If Utility.NC(tb.Value) > 0 Or arrFieldProp(i, 20) = "Y" Then
                                            strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , "N") & ", "
                                        Else
                                            strSQL = strSQL & arrFieldProp(i, 0) & " = Null, "

                                        End If
                                    End If

                                End If

                            Case "B"
                                Dim tb As System.Windows.Forms.CheckBox = CType(arrFieldProp(i, 44), CheckBox)
                                ' A check box is always assigned, so each UPDATE rewrites it from
                                ' tb.Checked.
                                strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(tb.Checked, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28)) & ", "
                            Case "P"
                                Dim tb As System.Windows.Forms.PictureBox = CType(arrFieldProp(i, 44), System.Windows.Forms.PictureBox)
                                ' A picture column is set to Null only when column 46 is Nothing;
                                ' otherwise the UPDATE does not mention it.
                                If IsNothing(arrFieldProp(i, 46)) Then
                                    strSQL = strSQL & arrFieldProp(i, 0) & " = Null, "
                                End If

                        End Select
                    End If
                Next
                ' Drops the final ", " and leaves a space before the WHERE that follows.
                strSQL = Left(strSQL, Len(strSQL) - 2) & " "

                ' The row is chosen by its row-id column, as CommonRef.ConvertSysRowID gives it,
                ' compared with SysRowID as CommonRef.SQLSysRowIDType formats it for intDBType.
                strSQL = strSQL & "WHERE " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " & CommonRef.SQLSysRowIDType(intDBType, SysRowID, strSysRowIDType, "")
            End If

            ' The transaction starts only after the statement is fully built, so a failure while
            ' building never leaves a transaction open.
            objSWCommonDB.BeginTrans()

            If strActivity = "EDIT" Then
                ' Mode 5 runs only for "EDIT", inside the transaction and before the statement
                ' executes.
                ValidCol("", 5, False, 0, Nothing, False)
            End If
            ' On failure, the message shows whatever Err.Description holds, the transaction is
            ' rolled back, and the function returns False.
            If Not objSWCommonDB.ExecuteSQL(strSQL) Then
                MsgBox("Unable to Execute due to the following reason!" & Chr(13) & Err.Description, MsgBoxStyle.Critical, "Save Error")
                objSWCommonDB.RollBack()
                SaveReference = False
            Else
                objSWCommonDB.CommitTrans()
            End If
            ' Mode 4 runs after both commit and rollback, so it is not conditional on success.
            ValidCol("", 4, False, 0, Nothing, False)
            'Release Lock here if everything was successful
            If SaveReference And bolBusLock And Not blnAddRowLock Then
                ' The lock is released only when the save succeeded, bolBusLock is set, and the
                ' row was not newly added.
                UtilityData.RowUnLock(objSWCommonDB, strTableName, CStr(SysRowID))
            End If
        Else
            SaveReference = False
        End If
    End Function

End Class
