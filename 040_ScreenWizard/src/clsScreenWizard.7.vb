' Builds the text of a SQL condition and a matching URL query-string tail from a two-dimensional
' array of search-column definitions and the SEARCHn values posted with the request. For each row
' it reads the posted value, applies the row's case rule, and turns a leading asterisk into the
' database wildcard. It writes the value back into the array, then adds a range, Like or equality
' test joined by AND. The condition is returned, and the URL parameters come back through
' r_strSearchParam.
Option Strict Off
Option Explicit On

Imports CommonSystem.clsCommon
Imports CommonDBLayer
Imports CommonDBLayer.SQLBuild

Partial Public Class clsScreenWizard

   Private Function BuildSearchString(ByRef Sys As CommonSystem.clsSystem, ByRef arrSearch As Object, ByRef r_strSearchParam As String) As String

      Dim strSearchString As String

      Dim strSearchStringX As String
      Dim i As Integer
      Dim strValue_Renamed As String
      Dim objProper As New clsProperCase

      ' Cleared first so the parameters are built from scratch rather than added to whatever the
      ' caller passed in.
      r_strSearchParam = ""

      strSearchStringX = ""

      ' UBound with no dimension argument gives the first dimension, so each row i is paired with
      ' the posted field named SEARCH & i. For three rows, SEARCH0 to SEARCH2 are read.
      For i = 0 To UBound(arrSearch)
         strValue_Renamed = GetCgiValue(Sys, "SEARCH" & i, False)

         ' Any flag other than Y, F or P leaves the posted value as entered.
         Select Case CStr(arrSearch(i, SCRSRCOL.SCRSRC_UPPERCASE))
            Case "Y" 'uppercase
               strValue_Renamed = UCase(strValue_Renamed)

            Case "F" 'firstonly
               strValue_Renamed = objProper.properSentence(strValue_Renamed, True)

            Case "P" 'propercase
               strValue_Renamed = objProper.properSentence(strValue_Renamed, False)

         End Select

         'If the value starts with the '*' wildcard character, then
         'replace it with the database's wildcard character
         If Len(Trim(strValue_Renamed)) > 0 Then
            ' The trimmed-length check keeps Chars(0) off an empty string. A value of "*smith"
            ' becomes DBWildChar followed by "smith", but " *smith" is left alone because its
            ' first character is a space.
            If CStr(strValue_Renamed.Chars(0)) = "*" Then
               strValue_Renamed = Sys.DBWildChar & strValue_Renamed.Substring(1)
            End If
         End If

         ' The adjusted value is stored in VALUE1 because every later test reads it from there,
         ' and the caller's array keeps it.
         arrSearch(i, SCRSRCOL.SCRSRC_VALUE1) = strValue_Renamed

         'Put if & endif around to avoid blank columnnames with no criteria.
         If (Trim(arrSearch(i, SCRSRCOL.SCRSRC_VALUE1)) <> Trim(arrSearch(i, SCRSRCOL.SCRSRC_VALUE3)) And Trim(arrSearch(i, SCRSRCOL.SCRSRC_VALUE1)) <> "") And ((arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE) <> "D") Or ((arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE) = "D") And Not IsEmptyDate(arrSearch(i, SCRSRCOL.SCRSRC_VALUE1)))) Then
            ' Rows reaching here have a non-blank VALUE1 that differs from VALUE3, and for type D
            ' it is not an empty date. A non-blank VALUE2 that also differs from VALUE3 turns the
            ' row into an inclusive range.
            If ((arrSearch(i, SCRSRCOL.SCRSRC_VALUE2) <> arrSearch(i, SCRSRCOL.SCRSRC_VALUE3)) And (Trim(arrSearch(i, SCRSRCOL.SCRSRC_VALUE2)) <> "")) And ((arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE) <> "D") Or ((arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE) = "D") And Not IsEmptyDate(arrSearch(i, SCRSRCOL.SCRSRC_VALUE2)))) Then
               ' With file CUST, field AGE, VALUE1 10 and VALUE2 20, this line and the next add
               ' "CUST.AGE >= 10 AND CUST.AGE <= 20 AND ", each value formatted by SQLFieldType.
               strSearchStringX = strSearchStringX & arrSearch(i, SCRSRCOL.SCRSRC_FILE) & "." & arrSearch(i, SCRSRCOL.SCRSRC_FIELD) & " >= " & CommonRef.SQLFieldType(Sys, arrSearch(i, SCRSRCOL.SCRSRC_VALUE1), arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE), arrSearch(i, SCRSRCOL.SCRSRC_DECPLACES), arrSearch(i, SCRSRCOL.SCRSRC_USECENTURY), arrSearch(i, SCRSRCOL.SCRSRC_DATEFORMAT), arrSearch(i, SCRSRCOL.SCRSRC_VIRTUALTABLE), intDBType, Nothing, arrSearch(i, SCRSRCOL.SCRSRC_LOWERCASE), 0) & " AND "
               strSearchStringX = strSearchStringX & arrSearch(i, SCRSRCOL.SCRSRC_FILE) & "." & arrSearch(i, SCRSRCOL.SCRSRC_FIELD) & " <= " & CommonRef.SQLFieldType(Sys, arrSearch(i, SCRSRCOL.SCRSRC_VALUE2), arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE), arrSearch(i, SCRSRCOL.SCRSRC_DECPLACES), arrSearch(i, SCRSRCOL.SCRSRC_USECENTURY), arrSearch(i, SCRSRCOL.SCRSRC_DATEFORMAT), arrSearch(i, SCRSRCOL.SCRSRC_VIRTUALTABLE), intDBType, Nothing, arrSearch(i, SCRSRCOL.SCRSRC_LOWERCASE), 0) & " AND "
               ' Only VALUE1 is carried into the URL parameters, even for a range.
               r_strSearchParam = r_strSearchParam & "&SEARCH" & CStr(i) & "=" & Sys.WebParent.Server.URLEnCode(arrSearch(i, SCRSRCOL.SCRSRC_VALUE1))
            Else
               ' Like matching is handled only for types C and D, so a Like row of any other type
               ' adds no condition and no parameter.
               If arrSearch(i, SCRSRCOL.SCRSRC_COMPARE) = "L" Then
                  If arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE) = "C" Then
                     ' When intDBType is 2 the literal gets an N prefix. The wildcard after the
                     ' value makes this a starts-with match.
                     strSearchStringX = strSearchStringX & arrSearch(i, SCRSRCOL.SCRSRC_FILE) & "." & arrSearch(i, SCRSRCOL.SCRSRC_FIELD) & " Like " & IIf(intDBType = 2, "N", "") & "'" & CommonRef.SQLFieldType(Sys, arrSearch(i, SCRSRCOL.SCRSRC_VALUE1), arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE), arrSearch(i, SCRSRCOL.SCRSRC_DECPLACES), arrSearch(i, SCRSRCOL.SCRSRC_USECENTURY), arrSearch(i, SCRSRCOL.SCRSRC_DATEFORMAT), arrSearch(i, SCRSRCOL.SCRSRC_VIRTUALTABLE), intDBType, True, arrSearch(i, SCRSRCOL.SCRSRC_LOWERCASE), 0) & Sys.DBWildChar & "' AND "
                     r_strSearchParam = r_strSearchParam & "&SEARCH" & CStr(i) & "=" & Sys.WebParent.Server.URLEnCode(arrSearch(i, SCRSRCOL.SCRSRC_VALUE1))
                  ElseIf arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE) = "D" Then
                     If IsDate(strValue_Renamed) Then
                        ' Convert style 101 renders the column as mm/dd/yyyy, matching the Format
                        ' pattern, so the date is compared as text.
                        strSearchStringX = strSearchStringX & "Convert(nVarChar(30)," & arrSearch(i, SCRSRCOL.SCRSRC_FILE) & "." & arrSearch(i, SCRSRCOL.SCRSRC_FIELD) & ",101)" & " Like " & IIf(intDBType = 2, "N", "") & "'" & Format(CDate(strValue_Renamed), "MM/dd/yyyy") & Sys.DBWildChar & "' AND "
                     Else
                        ' A date value that does not parse falls back to an equality test.
                        strSearchStringX = strSearchStringX & arrSearch(i, SCRSRCOL.SCRSRC_FILE) & "." & arrSearch(i, SCRSRCOL.SCRSRC_FIELD) & " = " & CommonRef.SQLFieldType(Sys, arrSearch(i, SCRSRCOL.SCRSRC_VALUE1), arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE), arrSearch(i, SCRSRCOL.SCRSRC_DECPLACES), arrSearch(i, SCRSRCOL.SCRSRC_USECENTURY), arrSearch(i, SCRSRCOL.SCRSRC_DATEFORMAT), arrSearch(i, SCRSRCOL.SCRSRC_VIRTUALTABLE), intDBType, Nothing, arrSearch(i, SCRSRCOL.SCRSRC_LOWERCASE), 0) & " AND "
                     End If
                     r_strSearchParam = r_strSearchParam & "&SEARCH" & CStr(i) & "=" & Sys.WebParent.Server.URLEnCode(arrSearch(i, SCRSRCOL.SCRSRC_VALUE1))
                  End If
               Else
                  strSearchStringX = strSearchStringX & arrSearch(i, SCRSRCOL.SCRSRC_FILE) & "." & arrSearch(i, SCRSRCOL.SCRSRC_FIELD) & " = " & CommonRef.SQLFieldType(Sys, arrSearch(i, SCRSRCOL.SCRSRC_VALUE1), arrSearch(i, SCRSRCOL.SCRSRC_DATATYPE), arrSearch(i, SCRSRCOL.SCRSRC_DECPLACES), arrSearch(i, SCRSRCOL.SCRSRC_USECENTURY), arrSearch(i, SCRSRCOL.SCRSRC_DATEFORMAT), arrSearch(i, SCRSRCOL.SCRSRC_VIRTUALTABLE), intDBType, Nothing, arrSearch(i, SCRSRCOL.SCRSRC_LOWERCASE), 0) & " AND "
                  r_strSearchParam = r_strSearchParam & "&SEARCH" & CStr(i) & "=" & Sys.WebParent.Server.URLEnCode(arrSearch(i, SCRSRCOL.SCRSRC_VALUE1))
               End If
            End If
         End If
      Next

      ' Every condition ends in " AND ", so its last five characters are cut. "A = 1 AND " becomes
      ' "A = 1", and no conditions returns an empty string.
      If Len(strSearchStringX) > 0 Then
         strSearchStringX = Left(strSearchStringX, Len(strSearchStringX) - 5)
      End If
      strSearchString = strSearchStringX

      BuildSearchString = strSearchString

   End Function

End Class
