' Builds an SQL WHERE fragment from the form controls bound to one "add" column. It looks up a
' table and column name from RefColumn and RefParent, then scans the rows of arrFieldProp for
' matching controls. Each control that holds a value adds a "Table.Column = literal AND " clause.
' The value is formatted by CommonRef.SQLFieldType. The row index of each control's settings in
' arrFieldProp is read from its Tag.
Imports CommonDBLayer
Imports Legacy.CommonDBLayer
Imports tier3
Imports Legacy.QueryBuilder

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region "Get Definate Field Functions - Called From Get_Definate_Field"

    ''' <summary>
    ''' Returns Nothing, not an empty string, when the query fails or finds no row. Callers must
    ''' handle that as well as an empty result.
    ''' </summary>
    Private Function GetAddColField(ByVal objRefCommonDB As clsCommonDBLayer, _
                                                   ByVal v_lngComboTab_LinkID As Long, _
                                                   ByVal v_lngComboCol_ID As Long, _
                                                   ByVal v_lngAdd_Col_ID As Long) As String

        Dim v_rstRecord As CommonDBLayer.Arrayset = Nothing
        Dim v_strSQL As String = ""
        Dim v_strResult As String = ""
        Dim v_strValue As String
        Dim v_intIndex As Integer
        Dim v_intMaxIndex As Integer
        Dim v_txtBox As VBP_Controls.clsTextBox
        Dim v_ctlDoubleBox As VBP_Controls.ctlDoubleBox
        Dim v_ctlDateBox As VBP_Controls.ctlDateBox
        Dim v_chkCheckBox As Windows.Forms.CheckBox
        Dim v_MemoBox As VBP_Controls.ctlMemo
        Dim v_ctlLookup As VBP_Lookup.ctlLookup


        ' Every clause uses this one table and column name, even when several controls match
        ' v_lngAdd_Col_ID.
        v_strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefColumn INNER JOIN RefParent ON RefParent.Tab_LinkID = RefColumn.Tab_LinkID WHERE RefColumn.Tab_LinkID = " & v_lngComboTab_LinkID & " AND RefColumn.Col_ID = " & v_lngComboCol_ID

        If objRefCommonDB.OpenArraySet(v_strSQL, v_rstRecord) = False Then

            Exit Function

        Else
            If v_rstRecord.IsEmptySet Then
                Exit Function
            End If
            'loop through the fields
            v_intMaxIndex = UBound(arrFieldProp)

            ' UBound with no dimension argument gives the upper bound of the first dimension, so
            ' this visits every field row.
            For v_intIndex = 0 To v_intMaxIndex

                'if this is an "add" control
                If arrFieldProp(v_intIndex, 10) = v_lngAdd_Col_ID Then

                    ' Rows with no control in slot 44 are skipped. Slot 1 holds the type code that
                    ' chooses how the control is cast and tested.
                    If Not IsNothing(arrFieldProp(v_intIndex, 44)) Then
                        Select Case arrFieldProp(v_intIndex, 1)
                            Case "C"
                                If arrFieldProp(v_intIndex, 9) = "Y" Then
                                    v_ctlLookup = arrFieldProp(v_intIndex, 44)

                                    ' A lookup adds a clause when its value is not blank, or when
                                    ' slot 20 of its Tag row is "Y". That flag forces a clause
                                    ' even for an empty value.
                                    If v_ctlLookup.Value <> "" Or arrFieldProp(v_ctlLookup.Tag, 20) = "Y" Then
                                        v_strResult = v_strResult & v_rstRecord.DefField("TableName").Value & "." & v_rstRecord.DefField("CNAME").Value & " = " & CommonRef.SQLFieldType(v_ctlLookup.Value, arrFieldProp(v_ctlLookup.Tag, 1), arrFieldProp(v_ctlLookup.Tag, 12), arrFieldProp(v_ctlLookup.Tag, 26), intDBType, Nothing, "N", "") & " AND "
                                    End If
                                Else
                                    v_txtBox = arrFieldProp(v_intIndex, 44)

                                    ' A text box must also differ from slot 19 of its Tag row.
                                    ' Text equal to that stored value is left out, even when slot
                                    ' 20 forces inclusion.
                                    If (Trim(v_txtBox.Text) <> "" Or arrFieldProp(v_txtBox.Tag, 20) = "Y") And v_txtBox.Text <> arrFieldProp(v_txtBox.Tag, 19) Then
                                        v_strResult = v_strResult & v_rstRecord.DefField("TableName").Value & "." & v_rstRecord.DefField("CNAME").Value & " = " & CommonRef.SQLFieldType(v_txtBox.Text, arrFieldProp(v_txtBox.Tag, 1), arrFieldProp(v_txtBox.Tag, 12), arrFieldProp(v_txtBox.Tag, 26), intDBType, Nothing, "N", "") & " AND "
                                    End If
                                End If

                            Case "D"
                                v_ctlDateBox = arrFieldProp(v_intIndex, 44)

                                ' Dates have no forcing flag, so an empty date never adds a
                                ' clause.
                                If Not Utility.IsEmptyDate(v_ctlDateBox.Value) Then
                                    v_strResult = v_strResult & v_rstRecord.DefField("TableName").Value & "." & v_rstRecord.DefField("CNAME").Value & " = " & CommonRef.SQLFieldType(v_ctlDateBox.Value, arrFieldProp(v_ctlDateBox.Tag, 1), arrFieldProp(v_ctlDateBox.Tag, 12), arrFieldProp(v_ctlDateBox.Tag, 26), intDBType, Nothing, "N", "") & " AND "
                                End If

                            Case "N", "S", "A"
                                If arrFieldProp(v_intIndex, 9) = "Y" Then
                                    v_ctlLookup = arrFieldProp(v_intIndex, 44)

                                    ' Numeric controls count only values above zero. Zero or a
                                    ' negative value adds a clause only when slot 20 is "Y".
                                    If v_ctlLookup.Value > 0 Or arrFieldProp(v_ctlLookup.Tag, 20) = "Y" Then
                                        v_strResult = v_strResult & v_rstRecord.DefField("TableName").Value & "." & v_rstRecord.DefField("CNAME").Value & " = " & CommonRef.SQLFieldType(v_ctlLookup.Value, arrFieldProp(v_ctlLookup.Tag, 1), arrFieldProp(v_ctlLookup.Tag, 12), arrFieldProp(v_ctlLookup.Tag, 26), intDBType, Nothing, "N", "") & " AND "
                                    End If
                                Else
                                    v_ctlDoubleBox = arrFieldProp(v_intIndex, 44)

                                    If v_ctlDoubleBox.Value > 0 Or arrFieldProp(v_ctlDoubleBox.Tag, 20) = "Y" Then
                                        v_strResult = v_strResult & v_rstRecord.DefField("TableName").Value & "." & v_rstRecord.DefField("CNAME").Value & " = " & CommonRef.SQLFieldType(v_ctlDoubleBox.Value, arrFieldProp(v_ctlDoubleBox.Tag, 1), arrFieldProp(v_ctlDoubleBox.Tag, 12), arrFieldProp(v_ctlDoubleBox.Tag, 26), intDBType, Nothing, "N", "") & " AND "
                                    End If
                                End If

                            Case "B"
                                v_chkCheckBox = arrFieldProp(v_intIndex, 44)

                                ' A check box always adds a clause, whether checked or not. Unlike
                                ' the other cases, it passes slot 28 of its Tag row in place of
                                ' "N".
                                v_strResult = v_strResult & v_rstRecord.DefField("TableName").Value & "." & v_rstRecord.DefField("CNAME").Value & " = " & CommonRef.SQLFieldType(v_chkCheckBox.Checked, arrFieldProp(v_chkCheckBox.Tag, 1), arrFieldProp(v_chkCheckBox.Tag, 12), arrFieldProp(v_chkCheckBox.Tag, 26), intDBType, Nothing, arrFieldProp(v_chkCheckBox.Tag, 28), "") & " AND "

                            Case "M"
                                v_MemoBox = arrFieldProp(v_intIndex, 44)

                                If Trim(v_MemoBox.Text) <> "" Or arrFieldProp(v_MemoBox.Tag, 20) = "Y" Then
                                    v_strResult = v_strResult & v_rstRecord.DefField("TableName").Value & "." & v_rstRecord.DefField("CNAME").Value & " = " & CommonRef.SQLFieldType(v_MemoBox.Text, arrFieldProp(v_MemoBox.Tag, 1), arrFieldProp(v_MemoBox.Tag, 12), arrFieldProp(v_MemoBox.Tag, 26), intDBType, Nothing, "N", "") & " AND "
                                End If

                        End Select
                    End If
                End If
            Next

            ' This strips the trailing " AND ", which is five characters. For example, "T.C = 1
            ' AND T.C = 'x' AND " becomes "T.C = 1 AND T.C = 'x'".
            If Len(Trim(v_strResult)) > 0 Then
                v_strResult = Microsoft.VisualBasic.Left(v_strResult, Len(v_strResult) - 5)
            End If
            ' When no control matched, the result is an empty string. This differs from the
            ' Nothing returned by the early exits.
            GetAddColField = v_strResult

        End If

    End Function

#End Region

End Class
