' Checks, before a screen's record is saved, whether the posted form values already exist in a
' table. CheckDuplicate walks the field-property array and reads each field's posted value under
' "SW" plus column 10. For each field whose column 4 is "A", it adds an equality test built by
' CommonRef.SQLFieldType to one SELECT. It runs that query through Sys.objSWCommonDB and may
' report the column 8 text of flagged fields through UtilityWeb.SendError. True lets the save go
' ahead; False means the query failed or a duplicate was reported.
Option Strict Off
Option Explicit On

Imports System

Imports CommonSystem
Imports CommonDBLayer

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' arrFieldProp is indexed (field, property column), and only its first dimension is walked.
    ''' </summary>
    Private Function CheckDuplicate(ByRef Sys As clsSystem, ByRef arrFieldProp As Object, ByVal strTableName As String) As Boolean
        Dim objrs As Object = Nothing
        Dim strSQL As String
        Dim strFields As String
        Dim Value As Object
        Dim i As Integer
        Dim boolSuccess As Boolean
        Dim objProper As New clsProperCase

        ' Starting at True means an empty WHERE or an early exit lets the save proceed.
        CheckDuplicate = True
        strFields = ""
        strSQL = "SELECT * FROM " & strTableName & " WHERE "


        For i = 0 To UBound(arrFieldProp)
            Value = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(i, 10), False)

            ' Column 1 holds the type code that decides how the value is read and whether it is
            ' included.
            Select Case arrFieldProp(i, 1).ToString
                Case "M"
                    If arrFieldProp(i, 4) = "A" Then
                        ' A blank value is left out unless column 20 is "Y", which forces it into
                        ' the test.
                        If Trim(Value) <> "" Or arrFieldProp(i, 20) = "Y" Then
                            strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, Nothing, "N", 0) & " AND "
                            If arrFieldProp(i, 18) = "Y" Then
                                strFields = strFields & arrFieldProp(i, 8) & ", "
                            End If
                        End If
                    End If
                Case "C"
                    If arrFieldProp(i, 4) = "A" Then
                        ' Besides the blank rule, a value equal to column 19 is also skipped.
                        If (Trim(Value) <> "" Or arrFieldProp(i, 20) = "Y") And (Value <> arrFieldProp(i, 19)) Then
                            ' The value is normalised as column 7 says before it is compared: Y
                            ' makes it upper case, F puts every word in proper case, and P does
                            ' this for the first word only.
                            select Case arrFieldProp(i, 7).ToString
                                Case "Y"
                                    Value = UCase(Value)
                                Case "F"
                                    Value = objProper.properSentence(Value, True)    'Proper Case All Words
                                Case "P"
                                    Value = objProper.properSentence(Value, False)    'Proper Case First Word Only
                            end select
                            strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, Nothing, "N", 0) & " AND "
                            If arrFieldProp(i, 18) = "Y" Then
                                strFields = strFields & arrFieldProp(i, 8) & ", "
                            End If
                        End If
                    End If

                Case "D"
                    If Not IsDate(Value) Then
                        ' When the posted value is not a date, it is rebuilt as year-month-day
                        ' from the separate Y, M and D inputs. When column 26 is "Y", hour:minute
                        ' is added. When column 36 is also "Y", the P input is appended directly.
                        Value = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "Y", False) & "-" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "M", False) & "-" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "D", False)
                        If arrFieldProp(i, 26) = "Y" Then
                            Value = Value & " " & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "H", False) & ":" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "N", False)
                            If arrFieldProp(i, 36) = "Y" Then
                                Value = Value & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "P", False)
                            End If
                        End If
                    End If
                    If arrFieldProp(i, 4) = "A" Then
                        ' Dates use Utility.IsEmptyDate instead of the blank test, and column 20
                        ' is not consulted.
                        If Not Utility.IsEmptyDate(Value) Then
                            strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, Nothing, "N", 0) & " AND "
                            If arrFieldProp(i, 18) = "Y" Then
                                strFields = strFields & arrFieldProp(i, 8) & ", "
                            End If
                        End If
                    End If
                Case "N", "S", "A"
                    If arrFieldProp(i, 4) = "A" Then
                        ' A type A field in the check ends the function with True, so no query
                        ' runs even if conditions were already built.
                        If arrFieldProp(i, 1) <> "A" Then
                            ' A number counts only when it is non-blank and above zero, so 0 or -3
                            ' is skipped unless column 20 is "Y". AndAlso keeps the numeric
                            ' comparison away from blank strings.
                            If (Trim(Value) <> "" AndAlso Value > 0.0#) Or arrFieldProp(i, 20) = "Y" Then
                                strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, Nothing, "N", 0) & " AND "
                                If arrFieldProp(i, 18) = "Y" Then
                                    strFields = strFields & arrFieldProp(i, 8) & ", "
                                End If
                            End If
                        Else
                            CheckDuplicate = True
                            Exit Function
                        End If
                    End If

                Case "B"
                    If arrFieldProp(i, 4) = "A" Then
                        ' Booleans are always included, and column 28 is passed to SQLFieldType
                        ' where the other types pass "N".
                        strSQL = strSQL & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, Nothing, arrFieldProp(i, 28), 0) & " AND "
                        If arrFieldProp(i, 18) = "Y" Then
                            strFields = strFields & arrFieldProp(i, 8) & ", "
                        End If
                    End If
            End Select
        Next

        ' Nothing was appended, so the function returns True without querying.
        If Right(strSQL, 7) = " WHERE " Then
            Exit Function
        End If
        ' Drops the trailing " AND " (5 characters), so "WHERE X = 1 AND " becomes "WHERE X = 1".
        strSQL = Left(strSQL, Len(strSQL) - 5) 'Remove last AND
        boolSuccess = Sys.objSWCommonDB.OpenSQL(strSQL, objrs, Nothing, False)
        If Not boolSuccess Then
            CheckDuplicate = False
        ElseIf Not IsNothing(objrs) And Len(strFields) > 0 Then
            ' Strips the final ", " so the list reads "A, B".
            strFields = Left(strFields, Len(strFields) - 2)  'Remove last comma
            Call UtilityWeb.SendError("Unable to Save!!  Duplicate Value For " & strFields & "!!", Sys)
            CheckDuplicate = False
        End If
    End Function
End Class
