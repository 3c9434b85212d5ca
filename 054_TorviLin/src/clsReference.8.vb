' Saves the record shown on a reference form by turning each field row of arrFieldProp into one
' SQL statement: an INSERT when strActivity is "ADD", otherwise an UPDATE of the row identified by
' SysRowID. Each row gives a column name in column 0, a type code in column 1 and, in column 44,
' the control whose value is read. Every value is passed through CommonRef.SQLFieldType and the
' returned text is spliced into the statement. The order of work is fixed: CommonRef.ValidRef must
' pass first, ValidCol is called at set stages, the statement runs inside one transaction on
' objSWCommonDB, and the row lock is released only after a successful save of an existing row. The
' class fields strTableName, intDBType, SysRowID, strSysRowID and bolBusLock are shared with the
' rest of the class and read here.
Option Strict Off
Option Explicit On

Imports Legacy.CommonDBLayer
Imports System.Windows.Forms
Imports Legacy.Search
Imports Legacy.Lookup
Imports Legacy.Controls

Partial Public Class clsReference

	''' <summary>
	''' Returns True only when CommonRef.ValidRef accepts the record and objSWCommonDB.ExecuteSQL
	''' succeeds; the two ways it returns False are a failed validation and a failed execution,
	''' which is then rolled back.
	''' </summary>
	Public Function SaveReference() As Boolean
		Dim strSQL As String
		Dim strSQLText As String
		Dim strWhere As String = ""
		Dim arrFieldArraySet As CommonDBLayer.Arrayset = Nothing
		Dim bolTransStarted As Boolean
		Dim bolIsAccnoType As Boolean = False
		Dim ctlTextControl As VBP_Controls.clsTextBox
		Dim ctlDoubleControl As VBP_Controls.ctlDoubleBox
		Dim ctlDateControl As VBP_Controls.ctlDateBox
		Dim ctlCheck1 As CheckBox
		Dim ctlMemo As VBP_Controls.ctlMemo
		Dim ctlLookupControl As VBP_Lookup.ctlLookup
		Dim ctlPictureControl As PictureBox
        Dim lngCount, lngCurrentRow As Integer
		' The result starts True and is switched to False on exactly two paths, at the failed
		' ExecuteSQL and at the failed validation.
		SaveReference = True
		strSQL = ""
		strSQLText = ""
		' True only for an ADD; at the end it keeps RowUnLock from running after an insert, so
		' only an edited existing row has its lock released.
		bolTransStarted = strActivity = "ADD"

        ' Nothing is built and no transaction is opened unless this check passes; a failure falls
        ' through to the final Else and returns False.
        If CommonRef.ValidRef(objSWCommonDB, objRefCommonDB, intDBType, arrFieldProp, TableNumber, strTableName, strActivity, Nothing) Then
            ' Called with 6 before any SQL is built; later calls pass 5 and 4 at their own stages,
            ' so the order of these calls must be kept.
            ValidCol("", 6, False, 0, Nothing, False)
            If strActivity = "ADD" Then

                strSQL = "INSERT INTO " & strTableName & " ("

                strWhere = "SELECT " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " FROM " & strTableName & " WHERE "

                ' UBound with no dimension argument gives the upper bound of the first dimension,
                ' so the loop visits every field row of the two-dimensional array.
                lngCurrentRow = UBound(arrFieldProp)

                For lngCount = 0 To lngCurrentRow

                    ' Only rows whose column 16 is "N" take part; any other row is left out of
                    ' both the column list and the values.
                    If arrFieldProp(lngCount, 16) = "N" Then

                        ' The type code selects which control class column 44 is cast to; a code
                        ' not listed here adds nothing to the statement.
                        Select Case arrFieldProp(lngCount, 1)
                            Case "M" ' Memo
                                ctlMemo = CType(arrFieldProp(lngCount, 44), VBP_Controls.ctlMemo)
                                ' A memo longer than 100000 characters is left out of both lists
                                ' altogether, so the insert does not write that column at all.
                                If Len(ctlMemo.Text) <= 100000 Then

                                    strSQL = strSQL & arrFieldProp(lngCount, 0) & ", "

                                    ' The text is written when column 20 is "Y", or when it is not
                                    ' blank and differs from column 19; for example, text "   "
                                    ' with column 20 "N" takes the empty branch. VB's Or and And
                                    ' evaluate both sides here.
                                    If arrFieldProp(lngCount, 20) = "Y" Or (Trim(ctlMemo.Text) <> "" And ctlMemo.Text <> arrFieldProp(lngCount, 19)) Then
                                        strSQLText = strSQLText & CommonRef.SQLFieldType(ctlMemo.Text, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)), CStr(arrFieldProp(lngCount, 26)) _
                                                , intDBType, Nothing, "N", "") & ", "
                                    Else
                                        ' Only for a memo does intDBType 2 get an empty string
                                        ' literal instead of Null; blank text and lookup fields
                                        ' below always get Null.
                                        If intDBType = 2 Then
                                            strSQLText = strSQLText & "'', "
                                        Else
                                            strSQLText = strSQLText & "Null, "
                                        End If
                                    End If
                                End If

                            Case "C"
                                ' Column 9 set to "Y" means the control in column 44 is a lookup
                                ' rather than a text box, and its Value is read instead of Text.
                                If arrFieldProp(lngCount, 9) <> "Y" Then
                                    ctlTextControl = CType(arrFieldProp(lngCount, 44), VBP_Controls.clsTextBox)

                                    strSQL = strSQL & arrFieldProp(lngCount, 0) & ", "

                                    ' Same rule as the memo: column 20 forces the value, and
                                    ' otherwise blank text or text equal to column 19 becomes
                                    ' Null. The text box Mask is passed on to SQLFieldType.
                                    If arrFieldProp(lngCount, 20) = "Y" Or (Trim(ctlTextControl.Text) <> "" And ctlTextControl.Text <> arrFieldProp(lngCount, 19)) Then
                                        strSQLText = strSQLText & CommonRef.SQLFieldType(ctlTextControl.Text, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)), CStr(arrFieldProp(lngCount, 26)) _
                                                , intDBType, Nothing, "N", ctlTextControl.Mask) & ", "

                                        If arrFieldProp(lngCount, 4) = "A" Then
                                            strWhere = strWhere & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlTextControl.Text, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)), CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", ctlTextControl.Mask) & " AND "
                                        End If


                                        'Check the Boxchecked for Soundex() and insert into DB, if it is checked.
                                        If arrFieldProp(lngCount, 31) = "Y" Then
                                            ' The Soundex column named in column 32 and its value
                                            ' are appended to both lists in the same step, so
                                            ' names and values stay aligned. This is reached only
                                            ' when the main text is written, so blank text adds
                                            ' neither.
                                            strSQL = strSQL & arrFieldProp(lngCount, 32) & ", "
                                            strSQLText = strSQLText & CommonRef.SQLFieldType(Utility.Soundex(ctlTextControl.Text), CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)), CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", ctlTextControl.Mask) & ", "

                                        End If

                                    Else
                                        ' Blank text becomes Null whatever intDBType is, unlike
                                        ' the memo case.
                                        strSQLText = strSQLText & "Null, "

                                    End If
                                Else
                                    ctlLookupControl = CType(arrFieldProp(lngCount, 44), VBP_Lookup.ctlLookup)
                                    strSQL = strSQL & arrFieldProp(lngCount, 0) & ", "

                                    ' For a lookup, only a non-blank trimmed Value or column 20
                                    ' set to "Y" writes the value; column 19 is not consulted
                                    ' here.
                                    If Trim(ctlLookupControl.Value) <> "" Or (arrFieldProp(lngCount, 20) = "Y") Then
                                        strSQLText = strSQLText & CommonRef.SQLFieldType(ctlLookupControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                            , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "

                                        If arrFieldProp(lngCount, 4) = "A" Then
                                            strWhere = strWhere & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlLookupControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                                                                                               , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & " AND "
                                        End If

                                    Else
                                        strSQLText = strSQLText & "Null, "


                                    End If
                                End If

                            Case "D"
                                ctlDateControl = CType(arrFieldProp(lngCount, 44), VBP_Controls.ctlDateBox)
                                strSQL = strSQL & arrFieldProp(lngCount, 0) & ", "

                                ' Utility.IsEmptyDate chooses between a formatted date and Null;
                                ' dates have no column 20 override.
                                If Not Utility.IsEmptyDate(ctlDateControl.Value) Then
                                    strSQLText = strSQLText & CommonRef.SQLFieldType(ctlDateControl.Value, CStr(arrFieldProp(lngCount, 1)) _
                                            , CStr(arrFieldProp(lngCount, 12)), CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "
                                    If arrFieldProp(lngCount, 4) = "A" Then
                                        strWhere = strWhere & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlDateControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                                                                                           , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & " AND "
                                    End If
                                Else
                                    strSQLText = strSQLText & "Null, "
                                End If

                            Case "N", "S", "A"
                                If arrFieldProp(lngCount, 9) <> "Y" Then
                                    ctlDoubleControl = CType(arrFieldProp(lngCount, 44), VBP_Controls.ctlDoubleBox)

                                    ' Rows of type "A" are left out of the INSERT column list and
                                    ' values entirely; only bolIsAccnoType is set, from whether
                                    ' column 4 is "A".
                                    If arrFieldProp(lngCount, 1) <> "A" Then
                                        strSQL = strSQL & arrFieldProp(lngCount, 0) & ", "

                                        ' Zero counts as empty: Value 0 with column 20 "N" writes
                                        ' Null, while Value 0 with column 20 "Y" writes whatever
                                        ' SQLFieldType builds from 0.
                                        If ctlDoubleControl.Value <> 0 Or arrFieldProp(lngCount, 20) = "Y" Then
                                            strSQLText = strSQLText & CommonRef.SQLFieldType(ctlDoubleControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                    , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "

                                            If arrFieldProp(lngCount, 4) = "A" Then
                                                strWhere = strWhere & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlDoubleControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                                                                                                   , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & " AND "
                                            End If
                                        Else
                                            strSQLText = strSQLText & "Null, "
                                        End If
                                    Else
                                        'Acc Number
                                        bolIsAccnoType = arrFieldProp(lngCount, 4) = "A"
                                    End If

                                Else
                                    ctlLookupControl = CType(arrFieldProp(lngCount, 44), VBP_Lookup.ctlLookup)

                                    If arrFieldProp(lngCount, 1) <> "A" Then
                                        strSQL = strSQL & arrFieldProp(lngCount, 0) & ", "

                                        ' A numeric lookup is written when Utility.NC of its Value
                                        ' is greater than zero or when column 20 is "Y"; otherwise
                                        ' it becomes Null.
                                        If Utility.NC(ctlLookupControl.Value) > 0 Or arrFieldProp(lngCount, 20) = "Y" Then
                                            strSQLText = strSQLText & CommonRef.SQLFieldType(ctlLookupControl.Value, CStr(arrFieldProp(lngCount, 1)) _
                                                , CStr(arrFieldProp(lngCount, 12)), CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "
                                            If arrFieldProp(lngCount, 4) = "A" Then
                                                strWhere = strWhere & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlLookupControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                                                                                                   , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & " AND "
                                            End If
                                        Else
                                            strSQLText = strSQLText & "Null, "
                                        End If
                                    Else
                                        bolIsAccnoType = arrFieldProp(lngCount, 4) = "A"
                                    End If
                                End If
                            Case "B"
                                ctlCheck1 = CType(arrFieldProp(lngCount, 44), CheckBox)
                                strSQL = strSQL & arrFieldProp(lngCount, 0) & ", "

                                ' A check box is always written, checked or not, and column 28 is
                                ' passed in the place where the other types pass "N".
                                strSQLText = strSQLText & CommonRef.SQLFieldType(ctlCheck1.Checked, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                        , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, CStr(arrFieldProp(lngCount, 28)), "") & ", "

                                If arrFieldProp(lngCount, 4) = "A" Then
                                    strWhere = strWhere & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlCheck1.Checked, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                                                                                         , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, CStr(arrFieldProp(lngCount, 28)), "") & " AND "
                                End If

                            Case "P"
                                ctlPictureControl = CType(arrFieldProp(lngCount, 44), PictureBox)

                                ' A picture column is named, with Null, only when column 46 is
                                ' Nothing; otherwise the picture column does not appear in the
                                ' insert at all.
                                If IsNothing(arrFieldProp(lngCount, 46)) Then

                                    strSQL = strSQL & arrFieldProp(lngCount, 0) & ", "
                                    strSQLText = strSQLText & "Null, "

                                End If

                        End Select

                    End If

                Next lngCount


                ' Every name and value was added with a trailing ", ", so dropping the last two
                ' characters closes each list; "INSERT INTO T (A, B, " becomes "INSERT INTO T (A,
                ' B) ".
                strSQL = Left(strSQL, Len(strSQL) - 2) & ") "
                strSQLText = Left(strSQLText, Len(strSQLText) - 2)
                strWhere = Left(strWhere, Len(strWhere) - 5)
                ' The finished statement has the form "INSERT INTO T (A, B) VALUES (x, Null)",
                ' with values in the same order as the column names.
                strSQL = strSQL & "VALUES (" & strSQLText & ")"

            Else

                ' Any strActivity other than "ADD" takes this branch and builds "col = value, "
                ' pairs in the order of arrFieldProp.
                strSQL = "UPDATE " & strTableName & " SET "
                lngCurrentRow = UBound(arrFieldProp)

                'This part is for Updating the Values in Reference Table
                For lngCount = 0 To lngCurrentRow
                    If arrFieldProp(lngCount, 16) = "N" Then

                        Select Case arrFieldProp(lngCount, 1)
                            Case "M"
                                ctlMemo = CType(arrFieldProp(lngCount, 44), VBP_Controls.ctlMemo)
                                ' As in the insert, a memo over 100000 characters is skipped, so
                                ' its stored value is left unchanged.
                                If Len(ctlMemo.Text) <= 100000 Then

                                    ' A blank memo, or one equal to column 19, clears the stored
                                    ' column ('' for intDBType 2, Null otherwise) unless column 20
                                    ' is "Y".
                                    If arrFieldProp(lngCount, 20) = "Y" Or (Trim(ctlMemo.Text) <> "" And ctlMemo.Text <> arrFieldProp(lngCount, 19)) Then
                                        strSQL = strSQL & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlMemo.Text, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "
                                    Else
                                        If intDBType = 2 Then
                                            strSQL = strSQL & arrFieldProp(lngCount, 0) & " = '', "
                                        Else
                                            strSQL = strSQL & arrFieldProp(lngCount, 0) & " = Null, "
                                        End If
                                    End If
                                End If

                            Case "C"
                                If arrFieldProp(lngCount, 9) <> "Y" Then
                                    ctlTextControl = CType(arrFieldProp(lngCount, 44), VBP_Controls.clsTextBox)

                                    ' Clearing a text box writes Null, so an edit overwrites the
                                    ' stored value instead of keeping it.
                                    If (Trim(ctlTextControl.Text) <> "" And ctlTextControl.Text <> arrFieldProp(lngCount, 19)) Or arrFieldProp(lngCount, 20) = "Y" Then
                                        strSQL = strSQL & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlTextControl.Text, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                    , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", ctlTextControl.Mask) & ", "

                                        'To Check the Soundex For Reference table
                                        If arrFieldProp(lngCount, 31) = "Y" Then
                                            ' The Soundex column is only rewritten together with
                                            ' the text it is derived from; when the text is
                                            ' written as Null, this column is not part of the
                                            ' update.
                                            strSQL = strSQL & arrFieldProp(lngCount, 32) & " = " & CommonRef.SQLFieldType(Utility.Soundex(ctlTextControl.Text), CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                        , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", ctlTextControl.Mask) & ", "
                                        End If


                                    Else
                                        ' Blank text, or text equal to column 19, sets the column
                                        ' to Null.
                                        strSQL = strSQL & arrFieldProp(lngCount, 0) & " = Null, "
                                    End If

                                Else
                                    ctlLookupControl = CType(arrFieldProp(lngCount, 44), VBP_Lookup.ctlLookup)

                                    ' A lookup is set to its Value when that is non-blank or
                                    ' column 20 is "Y", and to Null otherwise.
                                    If Trim(ctlLookupControl.Value) <> "" Or arrFieldProp(lngCount, 20) = "Y" Then
                                        strSQL = strSQL & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlLookupControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                            , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "

                                    Else
                                        strSQL = strSQL & arrFieldProp(lngCount, 0) & " = Null, "
                                    End If
                                End If

                            Case "D"
                                ctlDateControl = CType(arrFieldProp(lngCount, 44), VBP_Controls.ctlDateBox)

                                ' An empty date, as judged by Utility.IsEmptyDate, sets the column
                                ' to Null.
                                If Not Utility.IsEmptyDate(ctlDateControl.Value) Then
                                    strSQL = strSQL & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlDateControl.Value, CStr(arrFieldProp(lngCount, 1)) _
                                        , CStr(arrFieldProp(lngCount, 12)), CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "
                                Else
                                    strSQL = strSQL & arrFieldProp(lngCount, 0) & " = Null, "
                                End If

                            Case "N", "S", "A"
                                If arrFieldProp(lngCount, 9) <> "Y" Then
                                    ctlDoubleControl = CType(arrFieldProp(lngCount, 44), VBP_Controls.ctlDoubleBox)

                                    ' Rows of type "A" are never added to SET, so an update leaves
                                    ' that column as it is.
                                    If arrFieldProp(lngCount, 1) <> "A" Then

                                        ' A value of 0 with column 20 "N" sets the column to Null,
                                        ' the same zero-is-empty rule as the insert.
                                        If ctlDoubleControl.Value <> 0 Or arrFieldProp(lngCount, 20) = "Y" Then
                                            strSQL = strSQL & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlDoubleControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "
                                        Else
                                            strSQL = strSQL & arrFieldProp(lngCount, 0) & " = Null, "
                                        End If

                                    End If
                                Else
                                    ctlLookupControl = CType(arrFieldProp(lngCount, 44), VBP_Lookup.ctlLookup)
                                    If arrFieldProp(lngCount, 1) <> "A" Then
                                        ' A numeric lookup is set when Utility.NC of its Value is
                                        ' greater than zero or column 20 is "Y", and to Null
                                        ' otherwise.
                                        If Utility.NC(ctlLookupControl.Value) > 0 Or arrFieldProp(lngCount, 20) = "Y" Then
                                            strSQL = strSQL & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlLookupControl.Value, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                                , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, "N", "") & ", "
                                        Else
                                            strSQL = strSQL & arrFieldProp(lngCount, 0) & " = Null, "
                                        End If

                                    End If
                                End If
                            Case "B"
                                ctlCheck1 = CType(arrFieldProp(lngCount, 44), CheckBox)

                                ' A check box is always set, with column 28 passed to SQLFieldType
                                ' as in the insert.
                                strSQL = strSQL & arrFieldProp(lngCount, 0) & " = " & CommonRef.SQLFieldType(ctlCheck1.Checked, CStr(arrFieldProp(lngCount, 1)), CStr(arrFieldProp(lngCount, 12)) _
                                    , CStr(arrFieldProp(lngCount, 26)), intDBType, Nothing, CStr(arrFieldProp(lngCount, 28)), "") & ", "
                            Case "P"
                                ctlPictureControl = CType(arrFieldProp(lngCount, 44), PictureBox)

                                ' The picture column is set to Null only when column 46 is
                                ' Nothing; otherwise it is left out and keeps its stored value.
                                If IsNothing(arrFieldProp(lngCount, 46)) Then

                                    strSQL = strSQL & arrFieldProp(lngCount, 0) & " = Null, "

                                End If

                        End Select

                    End If

                Next lngCount

                ' Replaces the trailing ", " of the last pair with a space so the WHERE clause can
                ' follow.
                strSQL = Left(strSQL, Len(strSQL) - 2) & " "

                ' The WHERE clause limits the update to the current row, with SysRowID formatted
                ' by CommonRef.SQLSysRowIDType for intDBType and strSysRowIDType.
                strSQL = strSQL & "WHERE " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " & CommonRef.SQLSysRowIDType(intDBType, SysRowID, strSysRowIDType, "")

            End If

            ' The transaction starts only after the whole statement has been built, so no
            ' transaction is opened on the validation-failure path.
            objSWCommonDB.BeginTrans()

            ' Runs only when strActivity is exactly "EDIT", inside the transaction and before the
            ' statement is executed.
            If (strActivity = "EDIT") Then
                ValidCol("", 5, False, 0, Nothing, False)
            End If

			' On failure the user sees Err.Description, the transaction is rolled back and the
			' result becomes False; on success it is committed.
			If Not objSWCommonDB.ExecuteSQL(strSQL) Then
				MsgBox("Unable to Execute due to the following reason!" & vbCr & Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Save Error")
				objSWCommonDB.RollBack()
				SaveReference = False
			Else
				objSWCommonDB.CommitTrans()
			End If

            ' Called with 4 after either the commit or the rollback, so it runs whatever the
            ' outcome of the save.
            ValidCol("", 4, False, 0, Nothing, False)

            ' A failed save skips the unlock, so the row keeps its lock.
            If SaveReference Then
                'Release the Lock, if row was updated successfully.
                If bolBusLock And Not bolTransStarted Then
                    ' Reached only for a non-ADD save that succeeded while bolBusLock is set; the
                    ' lock is released by table name and SysRowID.
                    UtilityData.RowUnLock(objSWCommonDB, strTableName, CStr(SysRowID))
                End If

            End If
        Else
            ' A record rejected by CommonRef.ValidRef returns False without building SQL, calling
            ' ValidCol or opening a transaction.
            SaveReference = False
        End If

    End Function

End Class
