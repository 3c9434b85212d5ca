' Provides a script-callable user search for mobile clients over SECUSERS. After the caller's user
' string is validated, optional partial user ID and name terms are combined into one shared
' FROM/WHERE text. That text is used first for a count query and then, only when the count is
' positive, for a listing capped by a configured maximum. The root of the result XML carries both
' the total match count and the cap, which lets a caller see when the list was cut short; when
' nothing matches, a NoRecords element is returned.
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Xml
Imports System.Data
Imports System.Configuration

<ScriptService()>
Partial Public Class Mobile_mUsersSearch
    Inherits System.Web.UI.Page


    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetUsersSearchResults(ByVal userString As String, ByVal userID As String, ByVal userName As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim errMsg As String = String.Empty

        ' This throw happens before the Try, so a setup failure is neither logged nor wrapped.
        If Not (ResultsCommon.SetSysMobile(userString, objSystem, errMsg)) Or (objSystem.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(errMsg)
        End If

        Try
            Dim strResults As String = String.Empty
            ' Input made only of whitespace trims to empty and adds no condition.
            userID = HttpUtility.UrlDecode(userID).Trim
            userName = HttpUtility.UrlDecode(userName).Trim
            Dim whereText As String = String.Empty
            'SECUSERS SELECT STATEMENTS
            'FIND SECUSER WITH NAME

            If Not String.IsNullOrEmpty(userID) Then
                ' Each non-empty term becomes a contains-match joined with AND; for example,
                ' userID "ab" adds AND USERID Like '%ab%'.
                whereText &= " AND USERID Like '%" & ResultsCommon.sqlEncode(userID) & "%' "
            End If

            If Not String.IsNullOrEmpty(userName) Then
                whereText &= " AND FullName Like '%" & ResultsCommon.sqlEncode(userName) & "%'"
            End If

            Dim strFrom As New System.Text.StringBuilder

            strFrom.Append(" FROM SECUSERS ")
            ' The fixed IncludeInLookupList condition gives the appended AND clauses something to
            ' attach to; with no search terms, every lookup-listed user matches.
            strFrom.Append(" WHERE IncludeInLookupList = 'Y' " & whereText)

            Dim userCount As Integer = 0
            Dim rs As CommonDBLayer.Arrayset
            Dim strSelect As New System.Text.StringBuilder

            strSelect.Append("SELECT Count(UserID) as recordCount")
            strSelect.Append(strFrom.ToString())

            rs = New CommonDBLayer.Arrayset

            ' If the count query fails or returns no row, userCount stays 0 and the NoRecords
            ' element is returned.
            If objSystem.objCommonDB.OpenArraySet(strSelect.ToString(), rs) Then
                If Not rs.IsEmptySet Then
                    userCount = CInt(rs.DefField("recordCount").Value(-1))
                End If
            End If

            If userCount > 0 Then
                Dim ds As DataSet
                Dim strSql As New System.Text.StringBuilder


                Dim maxRecords As Integer
                ' A missing key or a value that is not an integer falls back to 50; for example,
                ' "abc" becomes 50.
                If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim maxText As String = ConfigurationManager.AppSettings("MobileMaxResults").ToString
                    If Not Integer.TryParse(maxText, maxRecords) Then
                        maxRecords = 50
                    End If
                Else
                    maxRecords = 50
                End If

                strSql.Append("SELECT DISTINCT TOP " & maxRecords & " USERID, FullName")
                strSql.Append(strFrom.ToString)
                strSql.Append(" Order By USERID")

                ds = New DataSet
                ' If the listing query fails, strResults is still empty, so an empty string is
                ' returned instead of NoRecords.
                If objSystem.objCommonDB.OpenDataSet(strSql.ToString(), ds, "Users") Then
                    Dim xmlDoc As New XmlDocument()

                    xmlDoc.LoadXml(ds.GetXml())


                    ' For example, 120 matches with the default cap produce 50 rows with
                    ' Count="120" and MaxRecords="50".
                    xmlDoc.DocumentElement.SetAttribute("Count", userCount)
                    xmlDoc.DocumentElement.SetAttribute("MaxRecords", maxRecords)


                    strResults = xmlDoc.OuterXml
                End If
            Else
                strResults = "<NoRecords></NoRecords>"
            End If


            Return strResults
        Catch ex As Exception
            ' Errors are logged and rethrown with the original message appended to a fixed prefix.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetUsersSearchResults.  " & ex.Message)
        End Try

    End Function
End Class
