' Validates a posted screen-wizard form before it is saved. Each field's form value is read, and
' dates are rebuilt from separate parts when needed. Fields marked "N" in column 16 go through
' CommonRef.ValidRefText, and the first failure returns False at once. If every field passes, an
' ADD must also pass CheckDuplicate before ValidCol decides the result.
Option Strict Off
Option Explicit On

Imports System.Web.HttpUtility
Imports CommonSystem.UtilityDates
Imports CommonSystem.UtilityName

Partial Public Class clsScreenWizard
    Private Function ValidRef(ByRef Sys As CommonSystem.clsSystem, ByRef arrFieldProp As Object, ByVal TableNumber As Long, ByVal Activity As String, ByRef g_strAction As String, ByVal strTableName As String, ByRef HideDelete As Boolean, ByVal WhereClause As String) As Boolean
        Dim dtmDate As Date
        Dim strDate As Object
        Dim strValue As String
        Dim intFieldCount As Integer

        ValidRef = True

        ' Each row of arrFieldProp is one field, and column 10 supplies the suffix of its "SW"
        ' form name.
        For intFieldCount = 0 To UBound(arrFieldProp)
            If arrFieldProp(intFieldCount, 1) = "D" Then
                strValue = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intFieldCount, 10), False)
                If Not IsDate(strValue) Then
                    ' A single input that is not a date is rebuilt from the Y, M and D inputs,
                    ' joined as year-month-day.
                    strValue = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intFieldCount, 10) & "Y", False) & "-" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intFieldCount, 10) & "M", False) & "-" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intFieldCount, 10) & "D", False)
                    If arrFieldProp(intFieldCount, 26) = "Y" Then
                        strValue = strValue & " " & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intFieldCount, 10) & "H", False) & ":" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intFieldCount, 10) & "N", False)
                        If arrFieldProp(intFieldCount, 36) = "Y" Then
                            ' The P value is appended directly, with no space after the minutes.
                            strValue = strValue & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intFieldCount, 10) & "P", False)
                        End If
                    End If
                End If
                ' If the rebuilt text still is not a date, the unassigned Date default is passed
                ' on instead.
                strDate = dtmDate
                If IsDate(strValue) Then
                    strDate = CDate(strValue)
                End If
            Else
                strDate = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intFieldCount, 10), False)
            End If

            If arrFieldProp(intFieldCount, 16) = "N" Then
                If Not CommonRef.ValidRefText(Sys, TableNumber, arrFieldProp, arrFieldProp(intFieldCount, 0), strDate, False, intFieldCount) Then
                    ValidRef = False
                    Exit Function
                End If
            End If
        Next

        ' AndAlso ensures CheckDuplicate runs only for ADD.
        If Activity = "ADD" AndAlso Not CheckDuplicate(Sys, arrFieldProp, strTableName) Then
            ValidRef = False
        Else
            ValidRef = ValidCol(Sys, arrFieldProp, "", 5, TableNumber, Activity, g_strAction, HideDelete, False, Nothing, Nothing, Nothing, "_top", "", False, Nothing, Nothing, "", "", WhereClause, False, Nothing)
        End If

    End Function


End Class
