' Serves two script-callable web methods that return query results as XML strings for a mobile
' associate-search page. Each method first builds a clsSystem from the caller's userString through
' ResultsCommon.SetSysMobile and rejects the call when that fails or no security object results.
' GetFormData returns one contact's display name. GetAssociateSearchResults builds a single
' FROM/WHERE fragment, runs it once as a count and once as a capped, ordered result query, and
' then stamps the count and cap onto the result XML. Failures inside each Try are logged and
' rethrown with the method name prefixed.
Imports System.Configuration
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Text
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Linq
Imports System.Web.Script.Services
Imports CommonDBLayer


<ScriptService>
Partial Public Class Mobile_mAssociateSearch
    Inherits Page

    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml), WebMethod>
    Public Shared Function GetFormData(userString As String, contactID As Integer) As String
        Dim strError As String
        Dim objSystem As New CommonSystem.clsSystem

        strError = ""
        ' The VB Or operator evaluates both sides, so objSecurity is checked even after
        ' SetSysMobile returns False. The check sits outside the Try, so
        ' UnauthorizedAccessException reaches the caller without being logged or wrapped.
        If Not ResultsCommon.SetSysMobile(userString, objSystem, strError) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim xml As String = String.Empty
            Dim sql As New StringBuilder()

            sql.Append(" SELECT DisplayName FROM Results_Contacts ")
            sql.Append(" WHERE ContactID = " & contactID)

            Dim ds As New DataSet()
            ' The DataSet is filled under the table name "Data", which becomes the element name
            ' for each row in the GetXml output.
            If objSystem.objCommonDB.OpenDataSet(sql.ToString, ds, "Data") Then
                xml = ds.GetXml()
            Else
                ' This exception is thrown inside the Try, so the Catch below logs it and rethrows
                ' it as a plain Exception whose message starts with "Failed to GetFormData."
                Throw New DataException("No Records - GetFormData")
            End If

            Return xml
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException().ToString(), Nothing)
            Throw New Exception("Failed to GetFormData.  " & ex.Message)
        End Try
    End Function

    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetAssociateSearchResults(userString As String, includePhonetic As Boolean, contactID As Integer, firstName As String, lastName As String) As String
        Dim strError As String
        Dim objSystem As New CommonSystem.clsSystem

        strError = ""
        If Not ResultsCommon.SetSysMobile(userString, objSystem, strError) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strError)
        End If

        ' Converting to text and parsing back gives the same integer, so any value of 0 or less
        ' skips the contact check and the contact filter.
        Dim tmpContactId As Integer = Int32.Parse(CStr(contactID))
        If tmpContactId > 0 Then
            Dim sqlRecordCount As String = "SELECT Count(ContactID) as recordCount FROM Results_Contacts WHERE ContactID = " & tmpContactId
            Dim recordSet As New Arrayset()
            ' The call fails only when the query succeeds and returns a row whose count is not
            ' above zero. A failed query or an empty set lets the search continue. This throw is
            ' outside the Try, so it is not logged.
            If objSystem.objCommonDB.OpenArraySet(sqlRecordCount.ToString, recordSet) AndAlso Not recordSet.IsEmptySet AndAlso Not recordSet.DefField("recordCount").Value(-1) > 0 Then
                Throw New DataException("Invalid ContactID")
            End If
        End If
        Try
            Dim xml As String = String.Empty

            firstName = HttpUtility.UrlDecode(firstName)
            firstName = firstName.Trim
            lastName = HttpUtility.UrlDecode(lastName)
            lastName = lastName.Trim
            Dim searchText As String = String.Empty

            ' An empty name adds no filter. Each filter starts with " AND " so it can chain after
            ' "WHERE 1=1". For example, "Jo" without phonetic matching adds " AND FIRSTNAME Like
            ' 'Jo%' ", a prefix match.
            If Not String.IsNullOrEmpty(firstName) Then
                firstName = ResultsCommon.sqlEncode(firstName)
                searchText = searchText & " AND "
                If includePhonetic Then
                    ' The name is SQL-encoded first and then converted to Soundex. The Soundex
                    ' code is prefix-matched against the stored Soundex column instead of the
                    ' plain name.
                    firstName = Utility.Soundex(firstName).Trim
                    searchText = searchText & "SOUNDEXFIRSTNAME Like '" & firstName & "%' "
                Else
                    searchText = searchText & "FIRSTNAME Like '" & firstName & "%' "
                End If
            End If

            If Not String.IsNullOrEmpty(lastName) Then
                lastName = ResultsCommon.sqlEncode(lastName)
                searchText = searchText & " AND "
                If includePhonetic Then
                    lastName = Utility.Soundex(lastName).Trim
                    searchText = searchText & "SOUNDEXLASTNAME Like '" & lastName & "%'"
                Else
                    searchText = searchText & "LASTNAME Like '" & lastName & "%'"
                End If
            End If
            If tmpContactId > 0 Then
                searchText = String.Concat(searchText, " AND ContactID = ", tmpContactId.ToString)
            End If
            'get security restrictions
            Dim sSQLcontact As String
            sSQLcontact = String.Empty
            ' Record restrictions from the security layer are added only when a non-empty clause
            ' comes back.
            sSQLcontact = SecurityHTML.GetRecordRestrictions(objSystem, 65, "", "")
            If sSQLcontact.Length > 0 Then
                searchText = String.Concat(searchText, " AND ", sSQLcontact)
            End If

            ' The same FROM/WHERE text drives both the count query and the result query, so both
            ' use identical filters.
            Dim sql As New StringBuilder()
            sql.Append(" FROM Results_ContactAssociates ")
            sql.Append(" WHERE 1=1 " & searchText)

            Dim recCount As Integer = 0
            Dim sqlCount As New StringBuilder()
            sqlCount.Append("SELECT Count(Results_ContactAssociates.AssociateID) as recordCount")
            sqlCount.Append(sql.ToString)

            Dim recordSet As New Arrayset()
            If objSystem.objCommonDB.OpenArraySet(sqlCount.ToString, recordSet) AndAlso Not recordSet.IsEmptySet Then
                recCount = CInt(recordSet.DefField("recordCount").Value(-1))
            End If

            If recCount > 0 Then
                Dim sqlResults As New StringBuilder()

                Dim maxRecords As Integer = 0
                ' A missing MobileMaxResults key or a value that does not parse falls back to 50.
                If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim strMobileMaxResults As String = ConfigurationManager.AppSettings("MobileMaxResults").ToString
                    If Not Int32.TryParse(strMobileMaxResults, maxRecords) Then
                        maxRecords = 50
                    End If
                Else
                    maxRecords = 50
                End If
                sqlResults.Append("SELECT DISTINCT TOP " & maxRecords & " Results_ContactAssociates.AssociateID, Results_ContactAssociates.LastName, Results_ContactAssociates.FirstName, Results_ContactAssociates.CompanyName, Results_ContactAssociates.AddressLine1, Results_ContactAssociates.AddressLine2, Results_ContactAssociates.CityStateZip, Results_ContactAssociates.Country, Results_ContactAssociates.PhoneWork, Results_ContactAssociates.Email")
                sqlResults.Append(sql.ToString)
                sqlResults.Append(" Order By Results_ContactAssociates.LastName")

                Dim ds As New DataSet()
                If objSystem.objCommonDB.OpenDataSet(sqlResults.ToString, ds, "Associate") Then
                    Dim doc As New System.Xml.XmlDocument
                    doc.LoadXml(ds.GetXml())
                    ' Count holds the full match count and MaxRecords holds the cap. With 120
                    ' matches and a cap of 50, the XML has 50 Associate rows with Count="120" and
                    ' MaxRecords="50".
                    doc.DocumentElement.SetAttribute("Count", CStr(recCount))
                    doc.DocumentElement.SetAttribute("MaxRecords", CStr(maxRecords))
                    ' When OpenDataSet returns False, xml stays an empty string and that empty
                    ' string is returned with no exception.
                    xml = doc.OuterXml

                End If
            Else
                ' A count of zero, or a count query that fails, returns this fixed element instead
                ' of running the result query.
                xml = "<NoRecords></NoRecords>"
            End If

            Return xml
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException().ToString(), Nothing)
            Throw New Exception("Failed to GetAssociateSearchResults.  " & ex.Message)
        End Try
    End Function

End Class
