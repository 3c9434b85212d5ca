' Builds a single SQL equality condition of the form "Table.Column = value" for a reference
' column. It looks up the table and column names in RefColumn and RefParent, then takes the value
' from whichever form control in arrFieldProp is mapped to the requested add column. SQLFieldType
' formats that value as a SQL literal for intDBType.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports VALROTIA_Lookup
Imports ValvoTo
Imports VALROTIA_Controls

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns "" unless the RefColumn query returns a row and a mapped control supplies a value.
    ''' Each matching arrFieldProp row overwrites strTempHolder rather than appending to it, so the
    ''' last qualifying row in the array decides the result.
    ''' </summary>
    Private Function GetAddColField(ByVal objRefCommonDB As CommonDBLayer.clsCommonDBLayer, _
                                    ByVal v_lngComboTab_LinkID As Long, _
                                    ByVal v_lngComboCol_ID As Long, _
                                    ByVal v_lngAdd_Col_ID As Long) As String
        Dim colref As CommonDBLayer.Arrayset = Nothing
        Dim strSQLRef As String
        Dim strTempHolder As String
        Dim lngControlID As Integer

        ' Sets the empty result up front so that every early path out of the nested Ifs returns
        ' "".
        GetAddColField = ""
        strTempHolder = ""
        ' The ids are concatenated straight into the SQL text with CStr, so the query depends on
        ' them being numeric Longs.
        strSQLRef = "SELECT RefParent.TableName, RefColumn.CName FROM RefColumn INNER JOIN " _
            & "RefParent ON RefParent.Tab_LinkID = RefColumn.Tab_LinkID WHERE " _
            & "RefColumn.Tab_LinkID = " & CStr(v_lngComboTab_LinkID) & " AND RefColumn.Col_ID = " & CStr(v_lngComboCol_ID)

        ' colref is only read inside this block; a failed open or an empty set leaves
        ' strTempHolder as "".
        If objRefCommonDB.OpenArraySet(strSQLRef, colref) Then
            If (Not colref.IsEmptySet) Then
                ''Add reference table where clause
                For lngControlID = 0 To UBound(arrFieldProp)
                    ' Column 10 links a control row to the add column; column 44 must hold the
                    ' control instance itself, because it is cast below by the type code in column
                    ' 1.
                    If arrFieldProp(lngControlID, 10) = v_lngAdd_Col_ID Then
                        If Not IsNothing(arrFieldProp(lngControlID, 44)) Then
                            Select Case arrFieldProp(lngControlID, 1)
                                Case "C"
                                    ' For "C" fields, column 9 set to "Y" selects a ctlLookup; any
                                    ' other value means the control is treated as a clsTextBox.
                                    If arrFieldProp(lngControlID, 9) = "Y" Then
                                        Dim conCombo As VALROTIA_Lookup.ctlLookup
                                        conCombo = arrFieldProp(lngControlID, 44)
                                        ' Each control's Tag is used as a row index back into
                                        ' arrFieldProp to read that field's settings. A column 20
                                        ' value of "Y" forces the condition to be built even when
                                        ' the value is blank.
                                        If conCombo.Value(False) <> "" Or arrFieldProp(conCombo.Tag, 20) = "Y" Then
                                            strTempHolder = colref.DefField("TableName").Value(-1) & "." & colref.DefField("CNAME").Value(-1) & " = " & SQLFieldType(conCombo.Value(False), CStr(arrFieldProp(conCombo.Tag, 1)), CStr(arrFieldProp(conCombo.Tag, 12)), CStr(arrFieldProp(conCombo.Tag, 26)), intDBType, Nothing, "N", "") & " AND "
                                        End If
                                    Else
                                        Dim conTextBox As clsTextBox
                                        conTextBox = arrFieldProp(lngControlID, 44)
                                        ' Text that equals the field's column 19 value is skipped,
                                        ' even when column 20 is "Y".
                                        If (Trim(conTextBox.Text) <> "" Or arrFieldProp(conTextBox.Tag, 20) = "Y") And conTextBox.Text <> arrFieldProp(conTextBox.Tag, 19) Then
                                            strTempHolder = colref.DefField("TableName").Value(-1) & "." & colref.DefField("CNAME").Value(-1) & " = " & SQLFieldType(conTextBox.Text, CStr(arrFieldProp(conTextBox.Tag, 1)), CStr(arrFieldProp(conTextBox.Tag, 12)), CStr(arrFieldProp(conTextBox.Tag, 26)), intDBType, Nothing, "N", "") & " AND "
                                        End If
                                    End If
                                Case "D"
                                    Dim conDateBox As ctlDateBox
                                    conDateBox = arrFieldProp(lngControlID, 44)
                                    ' Date fields are included only when a date is set; column 20
                                    ' is not consulted here.
                                    If Not IsEmptyDate(conDateBox.Value) Then
                                        strTempHolder = colref.DefField("TableName").Value(-1) & "." & colref.DefField("CNAME").Value(-1) & " = " & SQLFieldType(conDateBox.Value, CStr(arrFieldProp(conDateBox.Tag, 1)), CStr(arrFieldProp(conDateBox.Tag, 12)), CStr(arrFieldProp(conDateBox.Tag, 26)), intDBType, Nothing, "N", "") & " AND "
                                    End If
                                Case "N", "S", "A"
                                    If arrFieldProp(lngControlID, 9) = "Y" Then
                                        Dim conCombo As VALROTIA_Lookup.ctlLookup
                                        conCombo = arrFieldProp(lngControlID, 44)
                                        ' Numeric lookups and boxes count as filled only when the
                                        ' value is above 0, so a value of 0 is skipped unless
                                        ' column 20 is "Y".
                                        If conCombo.Value(False) > 0 Or arrFieldProp(conCombo.Tag, 20) = "Y" Then
                                            strTempHolder = colref.DefField("TableName").Value(-1) & "." & colref.DefField("CNAME").Value(-1) & " = " & SQLFieldType(conCombo.Value(False), CStr(arrFieldProp(conCombo.Tag, 1)), CStr(arrFieldProp(conCombo.Tag, 12)), CStr(arrFieldProp(conCombo.Tag, 26)), intDBType, Nothing, "N", "") & " AND "
                                        End If
                                    Else
                                        Dim conSpinBox As ctlDoubleBox
                                        conSpinBox = arrFieldProp(lngControlID, 44)
                                        If conSpinBox.Value > 0 Or arrFieldProp(conSpinBox.Tag, 20) = "Y" Then
                                            strTempHolder = colref.DefField("TableName").Value(-1) & "." & colref.DefField("CNAME").Value(-1) & " = " & SQLFieldType(conSpinBox.Value, CStr(arrFieldProp(conSpinBox.Tag, 1)), CStr(arrFieldProp(conSpinBox.Tag, 12)), CStr(arrFieldProp(conSpinBox.Tag, 26)), intDBType, Nothing, "N", "") & " AND "
                                        End If
                                    End If
                                Case "B"
                                    Dim conChkBox As System.Windows.Forms.CheckBox
                                    conChkBox = arrFieldProp(lngControlID, 44)
                                    ' Checkboxes always produce a condition, whether checked or
                                    ' not. Unlike the other cases, they pass column 28 to
                                    ' SQLFieldType instead of "N".
                                    strTempHolder = colref.DefField("TableName").Value(-1) & "." & colref.DefField("CNAME").Value(-1) & " = " & SQLFieldType(conChkBox.Checked, CStr(arrFieldProp(conChkBox.Tag, 1)), CStr(arrFieldProp(conChkBox.Tag, 12)), CStr(arrFieldProp(conChkBox.Tag, 26)), intDBType, Nothing, CStr(arrFieldProp(conChkBox.Tag, 28)), "") & " AND "
                                Case "M"
                                    Dim conMemo As ctlMemo
                                    conMemo = arrFieldProp(lngControlID, 44)
                                    If Trim(conMemo.Text) <> "" Or arrFieldProp(conMemo.Tag, 20) = "Y" Then
                                        strTempHolder = colref.DefField("TableName").Value(-1) & "." & colref.DefField("CNAME").Value(-1) & " = " & SQLFieldType(conMemo.Text, CStr(arrFieldProp(conMemo.Tag, 1)), CStr(arrFieldProp(conMemo.Tag, 12)), CStr(arrFieldProp(conMemo.Tag, 26)), intDBType, Nothing, "N", "") & " AND "
                                    End If
                            End Select
                        End If
                    End If
                Next lngControlID
            End If
        End If

        ' Every built condition ends with " AND ", which is five characters, so these are cut off.
        ' For example, "Orders.CustID = 5 AND " becomes "Orders.CustID = 5".
        If Len(Trim(strTempHolder)) > 0 Then
            strTempHolder = Strings.Left(strTempHolder, Len(strTempHolder) - 5)
        End If
        ' The caller gets either "" or one condition with no trailing connector, ready to be
        ' joined into a larger WHERE clause.
        GetAddColField = strTempHolder
    End Function

End Class
