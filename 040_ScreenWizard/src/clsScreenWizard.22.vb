' Works out reference joins and new-record defaults for the screen's fields, with both methods
' reading and writing the shared arrFieldProp rows at fixed column positions.
' BuildReferenceStrings queries the RefParent, RefColumn and RefAddLinks tables for a reference
' field. It records the parent details in the field row and passes each join to Add2Joins, which
' extends the caller's scatter table and join strings. It then appends the parent's column to the
' scatter column list. NewDefault picks a field's starting value from several sources in a fixed
' order of precedence.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard.CommonEnums
Imports ScreenWizard.SharedFunctions
Imports ScreenWizard.ScreenWizardOperations

Partial Public Class clsScreenWizard

#Region "Methods"
    Private Function BuildReferenceStrings(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByRef arrFieldProp As Object, ByRef arrColumn As Object, ByVal intRow As Integer, ByVal strTableName As String, _
                                ByRef strScatterTables As String, ByRef strScatterJoin As String, ByRef strScatterCols As String) As Boolean

        Dim arrParents As Object = ""
        Dim strSQL As String
        Dim arrParent As Object = Nothing
        Dim lngPrim As Integer
        Dim lngParent As Integer
        Dim strTable As String

        ' The result is never changed afterwards, so the method always returns True; a failed
        ' query or empty result just leaves the outputs untouched.
        BuildReferenceStrings = True

        'get information and the main parent
        strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & Utility.NC(arrColumn(intRow, 26)) &
            " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & Utility.NC(arrColumn(intRow, 27))

        ' arrColumn columns 26 and 27 supply the parent link ID and column ID; only the first
        ' returned row is used.
        If objRefCommonDB.OpenSQL(strSQL, arrParent, Nothing, False) Then

            If Not IsNothing(arrParent) Then

                ' Parent table name, link column name and default where clause go to
                ' field-property columns 22, 23 and 25.
                arrFieldProp(intRow, 22) = Utility.CC(arrParent(0, 0))
                arrFieldProp(intRow, 23) = Utility.CC(arrParent(0, 1))
                arrFieldProp(intRow, 25) = Utility.CC(arrParent(0, 2))

                strTable = Utility.CC(arrParent(0, 0))

                ' Joins this table's column (arrColumn column 1) to the parent's link column;
                ' whatever Add2Joins leaves in strTable is stored back in arrParent(0, 0) and
                ' reread further down.
                Add2Joins(intDBType, Utility.WF2(strTableName, intDBType), Utility.WF2(arrColumn(intRow, 1), intDBType), strTable, Utility.WF2(arrParent(0, 1), intDBType), strScatterTables, strScatterJoin, False, "", "")
                arrParent(0, 0) = strTable

                'get the parent for this column - it may not be the same as above!
                strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName FROM RefAddLinks, RefParent, RefColumn WHERE RefAddLinks.Tab_LinkID = " & v_lngTableNumber & " AND RefAddLinks.Col_ID = " & arrColumn(intRow, 15) & " AND " &
                                            "RefAddLinks.LinkType = 'C' AND RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " &
                                            "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " &
                                            "ORDER BY RefAddLinks.Column_Ref"

                ' Extra 'C' links for this column (arrColumn column 15 as Col_ID), in Column_Ref
                ' order; each names another column of this table that must also join to a parent.
                If objRefCommonDB.OpenSQL(strSQL, arrParents, Nothing, False) Then

                    If Not IsNothing(arrParents) Then

                        For lngParent = 0 To UBound(arrParents)

                            For lngPrim = 0 To UBound(arrColumn)

                                ' Only the first column row whose column 15 equals the link's
                                ' Parent_Col_ID is joined; links with no matching column add
                                ' nothing.
                                If arrColumn(lngPrim, 15) = arrParents(lngParent, 0) Then

                                    strTable = arrParents(lngParent, 1)

                                    Add2Joins(intDBType, Utility.WF2(strTableName, intDBType), Utility.WF2(arrColumn(lngPrim, 1), intDBType), strTable, Utility.WF2(arrParents(lngParent, 2), intDBType), strScatterTables, strScatterJoin, False, "", "")

                                    arrParents(lngParent, 1) = strTable

                                    Exit For
                                End If
                            Next

                        Next

                    End If

                End If

                ' Taken before arrParent is overwritten by the next query.
                strTable = Utility.CC(arrParent(0, 0))

                'get any reference columns for the main parent
                strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & Utility.NC(arrColumn(intRow, 26)) & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & Utility.NC(arrColumn(intRow, 28))

                ' Same parent link, but arrColumn column 28 selects the column that is stored in
                ' field-property column 24 and added to the select list.
                If objRefCommonDB.OpenSQL(strSQL, arrParent, Nothing, False) Then

                    If Not IsNothing(arrParent) Then

                        arrFieldProp(intRow, 24) = Utility.CC(arrParent(0, 1))
                        ' For table Cust and column Name this appends "CUST.NAME, ", so each call
                        ' leaves a trailing comma and space.
                        strScatterCols &= UCase(strTable) & "." & UCase(arrParent(0, 1)) & ", "

                    End If

                End If
            End If

        End If

    End Function


    Private Function NewDefault(ByRef Sys As CommonSystem.clsSystem, ByRef objNewDefaults As DefFields, ByRef arrFieldProp As Object, ByVal strFieldName As String, ByVal varDefault As Object, ByVal v_intPropRow As Integer) As Object

        Dim lngCounter As Integer
        Dim blnSuited As Boolean
        Dim strCgiDefault As String
        Dim strBlank As String = ""

        ' varDefault comes back unchanged for rows whose column 16 is not "N", or when no other
        ' source applies.
        NewDefault = varDefault

        blnSuited = False

        ' for New records only
        If arrFieldProp(v_intPropRow, 16) = "N" Then

            'first check the passed in defaults... - only if they have passed some in though
            If objNewDefaults.Count > 0 Then

                For lngCounter = 1 To objNewDefaults.Count

                    ' The collection is walked from 1, and the first entry with a matching field
                    ' name wins.
                    If objNewDefaults(lngCounter).FieldName = strFieldName Then

                        NewDefault = objNewDefaults(lngCounter).Value
                        blnSuited = True
                        Exit For

                    End If
                Next
            End If

            'next check for a CGI value (passed up from the client form)
            strCgiDefault = UtilityWeb.GetCgiValue(Sys, "NDF" & arrFieldProp(v_intPropRow, 0), False)

            ' Checked after the passed-in defaults, so a non-empty CGI value overrides even a
            ' matched one.
            If Len(strCgiDefault) > 0 Then
                NewDefault = strCgiDefault
                blnSuited = True
            End If

            'first check for a default in the XXBTab

            If Not blnSuited AndAlso Not IsNothing(arrFieldProp(v_intPropRow, 3)) Then

                ' Any runtime error in the conversions below jumps to the exit label, returning
                ' whatever NewDefault held at that point.
                On Error GoTo NewDefaultExitHere
                Select Case arrFieldProp(v_intPropRow, 1).ToString

                    Case "N"

                            If IsNumeric(arrFieldProp(v_intPropRow, 3)) Then
                                NewDefault = CDbl(arrFieldProp(v_intPropRow, 3))
                            Else
                                ' A non-numeric default on a field meeting the combo conditions
                                ' (column 9 "Y", column 2 not "N", column 46 not "Y") is replaced
                                ' by the value FillCombo writes into strBlank.
                                If arrFieldProp(v_intPropRow, 9) = "Y" AndAlso arrFieldProp(v_intPropRow, 2) <> "N" AndAlso Utility.CC(arrFieldProp(v_intPropRow, 46)) <> "Y" Then
                                    FillCombo(arrFieldProp(v_intPropRow, 30), arrFieldProp(v_intPropRow, 32), arrFieldProp(v_intPropRow, 31), 0, Sys.objCommonDB, "", arrFieldProp(v_intPropRow, 34), arrFieldProp(v_intPropRow, 2), 100, arrFieldProp(v_intPropRow, 1), arrFieldProp(v_intPropRow, 41), False, arrFieldProp(v_intPropRow, 35), strBlank)
                                    NewDefault = Utility.NC(strBlank)
                                End If
                            End If

                    Case "B"

                        If IsNumeric(arrFieldProp(v_intPropRow, 3)) Then
                            If arrFieldProp(v_intPropRow, 28) = "Y" Then
                                NewDefault = CDbl(arrFieldProp(v_intPropRow, 3))
                            Else
                                ' With column 28 not "Y", a default of "1" gives "Y" and "0" or
                                ' "2" gives "N"; with "Y" the number is kept.
                                NewDefault = IIf(CDbl(arrFieldProp(v_intPropRow, 3)) = 1, "Y", "N")
                            End If
                        End If

                    Case "C", "M"

                        NewDefault = CStr(arrFieldProp(v_intPropRow, 3))
                        ' Under the same combo conditions the text default is overwritten by
                        ' FillCombo's strBlank.
                        If arrFieldProp(v_intPropRow, 9) = "Y" AndAlso arrFieldProp(v_intPropRow, 2) <> "N" AndAlso Utility.CC(arrFieldProp(v_intPropRow, 46)) <> "Y" Then
                            FillCombo(arrFieldProp(v_intPropRow, 30), arrFieldProp(v_intPropRow, 32), arrFieldProp(v_intPropRow, 31), 0, Sys.objCommonDB, "", arrFieldProp(v_intPropRow, 34), arrFieldProp(v_intPropRow, 2), 100, arrFieldProp(v_intPropRow, 1), arrFieldProp(v_intPropRow, 41), False, arrFieldProp(v_intPropRow, 35), strBlank)
                            NewDefault = strBlank
                        End If

                    Case "D"

                        ' "DATE+7" gives now plus 7 days; any character other than "+" at position
                        ' 5 subtracts, so "DATE-3" gives now minus 3 days, and plain "DATE" gives
                        ' Val("") = 0, i.e. now. The result keeps the current time of day.
                        If Left(arrFieldProp(v_intPropRow, 3), 4) = "DATE" Then
                            If Mid(arrFieldProp(v_intPropRow, 3), 5, 1) = "+" Then
                                NewDefault = DateAdd(DateInterval.Day, Val(Mid(arrFieldProp(v_intPropRow, 3), 6)), Now)
                            Else
                                NewDefault = DateAdd(DateInterval.Day, -Val(Mid(arrFieldProp(v_intPropRow, 3), 6)), Now)
                            End If
                        End If
                End Select
                ' Turns the error trap off again once the conversions are done.
                On Error GoTo 0
            End If

        End If

NewDefaultExitHere:

    End Function

#End Region

End Class
