' Fills lookup-display controls from a reference table when a key column's value is known. For
' every field-property row flagged "Y" in column 16 whose name matches the given column, it builds
' a SELECT from that row's lookup table, key and text fields, optionally narrowed by the extra
' condition in column 25. It runs the query through objSWCommonDB.OpenSQL and writes the first
' cell of the result into the control held in column 44, choosing Value or Text by the field type.
Imports System.Globalization
Imports CommonDBLayer

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    Private Sub RefFieldsCheck(strColName As String, strColType As String, varColValue As Object)

        Dim enuTestSQL As String = Nothing, enuColProp As Object = Nothing
        Dim loop1 As Integer
        Dim strJoinStr As String, strAliasStr As String, strJoinTab As String
        Dim datNull As Date
        Dim dblKeyCheck As Double

        ' Matching continues past the first hit, so several rows sharing one name are each
        ' refreshed.
        For loop1 = 0 To UBound(arrFieldProp)
            If arrFieldProp(loop1, 16) = "Y" And arrFieldProp(loop1, 0) = strColName Then

                strJoinTab = arrFieldProp(loop1, 22) 'this is '--Lookup_Table physical object name
                strJoinStr = strJoinTab & "." & arrFieldProp(loop1, 23)    'this is '--Lookup_Key physical field name
                strAliasStr = strJoinTab & "." & arrFieldProp(loop1, 24)   'this is '--Lookup_TextVariant physical field name

                ' Character keys are quoted after passing through Utility.ApConv, while other keys
                ' go in bare.
                If strColType = "C" Then
                    enuTestSQL = "SELECT " & strAliasStr & " FROM " & strJoinTab & " WHERE " & strJoinStr & " = '" & Utility.ApConv(CStr(varColValue)) & "'"
                Else
                    ' A key that does not parse as an invariant-culture float ends the whole scan.
                    ' For example, "12.5" passes and "12,5" fails. On success the original text,
                    ' not dblKeyCheck, is placed in the SQL.
                    If Not Double.TryParse(CStr(varColValue), NumberStyles.Float, CultureInfo.InvariantCulture, dblKeyCheck) Then Exit For
                    enuTestSQL = "SELECT " & strAliasStr & " FROM " & strJoinTab & " WHERE " & strJoinStr & " = " & varColValue
                End If
                ' For example, table T, key K, text X, value 5 and condition "A=1" give "SELECT
                ' T.X FROM T WHERE T.K = 5 AND A=1".
                If Len(Trim(arrFieldProp(loop1, 25))) > 0 Then
                    enuTestSQL = enuTestSQL & " AND " & arrFieldProp(loop1, 25)
                End If
                ' A failed query stops processing of all remaining rows.
                If Not (objSWCommonDB.OpenSQL(enuTestSQL, enuColProp, Nothing, False)) Then Exit For

                Select Case arrFieldProp(loop1, 1)
                    Case "C"
                        ' When column 9 is "Y", the raw first cell is assigned to Value rather
                        ' than formatted into Text.
                        If arrFieldProp(loop1, 9) = "Y" Then
                            If IsNothing(enuColProp) Then
                                arrFieldProp(loop1, 44).Value = ""
                            Else
                                arrFieldProp(loop1, 44).Value = enuColProp(0, 0)
                            End If
                        Else
                            If IsNothing(enuColProp) Then
                                arrFieldProp(loop1, 44).Text = ""
                            Else
                                arrFieldProp(loop1, 44).Text = Utility.CC(enuColProp(0, 0))
                            End If
                        End If
                    Case "D"
                        If IsNothing(enuColProp) Then
                            ' datNull is never assigned, so a missing lookup row sets the default
                            ' Date value.
                            arrFieldProp(loop1, 44).Value = datNull
                        Else
                            arrFieldProp(loop1, 44).Value = Utility.CC(enuColProp(0, 0))
                        End If
                    Case "N", "S", "A"
                        If arrFieldProp(loop1, 9) = "Y" Then
                            If IsNothing(enuColProp) Then
                                arrFieldProp(loop1, 44).Value = 0
                            Else
                                arrFieldProp(loop1, 44).Value = enuColProp(0, 0)
                            End If
                        Else
                            If IsNothing(enuColProp) Then
                                arrFieldProp(loop1, 44).Value = 0
                            Else
                                arrFieldProp(loop1, 44).Value = enuColProp(0, 0)
                            End If
                        End If
                    Case "M"
                        If IsNothing(enuColProp) Then
                            arrFieldProp(loop1, 44).Text = ""
                        Else
                            arrFieldProp(loop1, 44).Text = Utility.CC(enuColProp(0, 0))
                        End If
                End Select

            End If
        Next
    End Sub

End Class
