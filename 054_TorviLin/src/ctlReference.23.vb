' Looks up values in other tables for a reference-table user control and copies them into its
' input controls. RefFieldsCheck scans the shared arrFieldProp table for lookup-flagged rows that
' match a column name. For each one it builds a SELECT from that row's table, key and return-field
' entries and runs it through objSWCommonDB.OpenSQL. The first value returned, or an empty, zero
' or default value when nothing comes back, is written into the control held in that same row.
Imports System.Globalization
Imports CommonDBLayer
Imports CommonEnterprise
Imports NorveRo

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl


    '-----------------------------------------------------------------------------
    '   Description: User control for reference tables
    '-----------------------------------------------------------------------------

    '============================================================================



    'Common db layer for Screen Wizard

    Private Sub RefFieldsCheck(ByVal strColName As String, ByVal strColType As String, ByVal varColValue As Object)
        'Loops through all the field properties and retrieves the ones that have flags for user validation
        'This could be the value of a field that is referring to a value from another table
        Dim strSQL As String
        Dim rsTmp As Object = Nothing

        Dim i As Integer
        Dim intUbound As Integer

        Dim strTable As String
        Dim strCriteria As String
        Dim strFields As String

        Dim dtmDate As Date


        ' arrFieldProp is two-dimensional, and UBound without a dimension argument gives the last
        ' row index, so every field row is checked.
        intUbound = UBound(arrFieldProp)

        For i = 0 To intUbound
            ' Only rows whose column 16 is "Y" and whose column 0 equals strColName trigger a
            ' lookup, and several matching rows each get their own query.
            If arrFieldProp(i, 16) = "Y" And arrFieldProp(i, 0) = strColName Then

                strTable = arrFieldProp(i, 22)
                strCriteria = strTable & "." & arrFieldProp(i, 23)
                strFields = strTable & "." & arrFieldProp(i, pGRIDTABADJUST) 'need to return the two fields you need - the criteria and the field from the other

                If strColType = "C" Then
                    ' For character columns the value is passed through Utility.ApConv and wrapped
                    ' in single quotes.
                    strSQL = "SELECT " & strFields & " FROM " & strTable & " WHERE " & strCriteria & " = '" & Utility.ApConv(varColValue) & "'"
                Else
                    ' A non-numeric value for a numeric column leaves the whole sub, so later
                    ' matching rows are not filled either.
                    If Not IsNumeric(varColValue) Then
                        Exit Sub
                    End If
                    ' InvariantCulture keeps a period as the decimal separator, so 2.5 yields
                    ' "WHERE T.Key = 2.5" whatever the regional settings.
                    strSQL = "SELECT " & strFields & " FROM " & strTable & " WHERE " & strCriteria & " = " & Convert.ToString(CDbl(varColValue), CultureInfo.InvariantCulture)
                End If

                ' Column 25 holds an optional extra condition appended with AND, and blank or
                ' whitespace-only entries are skipped.
                If Len(Trim(arrFieldProp(i, 25))) > 0 Then strSQL = strSQL & " AND " & arrFieldProp(i, 25)

                ' A failed query also ends the sub without touching the remaining rows.
                If Not objSWCommonDB.OpenSQL(strSQL, rsTmp, Nothing, False) Then
                    Exit Sub
                End If


                'Fill the cell with default value - 'rsTmp(0,0)'
                Select Case arrFieldProp(i, 1)
                    ' Column 1 gives the field type and column 44 the control to fill. A Nothing
                    ' result means no match. For character fields, column 9 set to "Y" selects
                    ' Value rather than Text.
                    Case "C"
                        If arrFieldProp(i, 9) = "Y" Then
                            If IsNothing(rsTmp) Then
                                arrFieldProp(i, 44).Value = ""
                            Else
                                arrFieldProp(i, 44).Value = rsTmp(0, 0)
                            End If
                        Else
                            If IsNothing(rsTmp) Then
                                arrFieldProp(i, 44).Text = ""
                            Else
                                arrFieldProp(i, 44).Text = Utility.CC(rsTmp(0, 0))
                            End If
                        End If
                    Case "D"
                        If IsNothing(rsTmp) Then
                            ' dtmDate is never assigned, so a missing match sets the default Date
                            ' value.
                            arrFieldProp(i, 44).Value = dtmDate
                        Else
                            arrFieldProp(i, 44).Value = Utility.CC(rsTmp(0, 0))
                        End If
                    Case "N", "S", "A"
                        If arrFieldProp(i, 9) = "Y" Then
                            If IsNothing(rsTmp) Then
                                arrFieldProp(i, 44).Value = 0
                            Else
                                arrFieldProp(i, 44).Value = rsTmp(0, 0)
                            End If
                        Else
                            If IsNothing(rsTmp) Then
                                arrFieldProp(i, 44).Value = 0
                            Else
                                arrFieldProp(i, 44).Value = rsTmp(0, 0)
                            End If
                        End If
                    Case "M"
                        If IsNothing(rsTmp) Then
                            arrFieldProp(i, 44).Text = ""
                        Else
                            arrFieldProp(i, 44).Text = Utility.CC(rsTmp(0, 0))
                        End If
                End Select

            End If

        Next i


    End Sub


End Class
