' Provides a church finder page and three script-callable shared web methods that return XML
' strings: the list of states, the distinct cities that have churches, and the matching church
' records. Page_Load lets only one customer code use the page and shows or hides the back link and
' header from query-string flags. Each web method builds its own clsSystem and opens its own
' connections, because shared methods have no page instance. The city and search queries share the
' same FROM, join and contact-type filter. A contact's location comes from its CHURCH-LOC
' associate row when there is one, and from the contact itself otherwise. Failures are logged and
' rethrown as a plain Exception with a method-specific prefix.
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Text
Imports CommonSystem
Imports ResultsCommon
Imports System.Web
Imports System.Xml

<System.Web.Script.Services.ScriptService()> _
Public Class FindAChurch
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Sets up the connections and licensing first, because the customer check below reads
    ''' sys.Customer.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sys As New clsSystem

        'establish database connections
        Call SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        Call SetLicensingValues(sys)

        ' Only the DORLEDEX customer may use this page. On postback nothing below is evaluated
        ' again.
        If sys.Customer.Equals("DORLEDEX") = False Then
            ' Any other customer is sent to the security page. The Return stops the visibility
            ' setup from running after the redirect.
            Response.Redirect("../Results.aspx?activity=security")
            Return
        ElseIf IsPostBack = True Then
            Return
        End If

        ' The flag is missing when the key is absent, and the back link then stays visible.
        Dim backbutton As String = Request.QueryString("backbutton")

        'By default, show Back button if it's not specified in the query string.
        Dim ShowBackButton As Boolean = True

        If Not IsNothing(backbutton) Then
            ' CBool accepts "True"/"False" in any case and numeric text, where "0" gives False.
            ' Any other text throws InvalidCastException, which fails the page load.
            ShowBackButton = CBool(backbutton)
        End If

        If ShowBackButton = True Then
            backbuttonLink.Visible = True
        Else
            backbuttonLink.Visible = False
        End If

        ' Parsed the same way as backbutton: a missing value shows divHeader, and "false" or "0"
        ' hides it.
        Dim showHeader As String = Request.QueryString("header")

        'By default, show header
        Dim ShowHeaderDiv As Boolean = True

        If Not IsNothing(showHeader) Then
            ShowHeaderDiv = CBool(showHeader)
        End If

        If ShowHeaderDiv = True Then
            divHeader.Visible = True
        Else
            divHeader.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Returns the DataSet XML of all state codes and descriptions, sorted by code, in a table
    ''' named "Data".
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetFormData() As String
        Dim sys As New clsSystem
        Call SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        Try
            Dim resultXML As String = String.Empty
            Dim strSQL As New StringBuilder

            'get all states
            strSQL.Append(" SELECT code, description FROM Lookup_States ORDER By Code ")

            'get states
            Dim stateData As New DataSet
            If sys.objCommonDB.OpenDataSet(strSQL.ToString, stateData, "Data") Then
                resultXML = stateData.GetXml()
            Else
                ' A failed open is turned into an exception, so callers never receive an empty
                ' string as a valid result.
                Throw New DataException("No Records - GetFormData")
            End If

            'return 
            Return resultXML
        Catch ex As Exception
            ' Every failure, including the DataException above, is logged before the new exception
            ' is raised. Callers only see the message text with the "Failed to GetFormData."
            ' prefix.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetFormData.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the distinct cities of active church contacts, limited to one state unless state is
    ''' "unselected". zipcode is decoded but is not used in the query.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetCityData(ByVal state As String, ByVal zipcode As String) As String
        Dim sys As New clsSystem
        Call SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)

        'parse parameters
        state = HttpUtility.UrlDecode(state).Trim()
        zipcode = HttpUtility.UrlDecode(zipcode).Trim()

        Try
            Dim cityXML As String = String.Empty
            Dim sqlFrom As StringBuilder
            Dim sqlParams As String = String.Empty

            If state.Equals("unselected") = False Then
                state = ResultsCommon.sqlEncode(state)
                ' The CASE uses the associate's state when the join found a CHURCH-LOC row, and
                ' the contact's own state otherwise. The filters in sqlParams each start with AND
                ' so they can be joined after the WHERE clause.
                sqlParams = sqlParams & " AND CASE WHEN RCA.AssociateID is null THEN RC.State ELSE RCA.State END = '" & state & "'"
            End If

            sqlFrom = New StringBuilder()
            sqlFrom.Append(" FROM Results_Contacts RC ")
            ' The AssociateType test sits in the ON clause, not in WHERE, so contacts without a
            ' CHURCH-LOC associate are kept with a null AssociateID and fall back to their own
            ' address.
            sqlFrom.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.ContactID = RC.ContactID and AssociateType = 'CHURCH-LOC' ")

            'designated designations as provided in DORLEDEX_ACTIVE_CHURCH_DESIGNATOR or default to 'C-CH','C-CI','C-CM','C-CN','C-CP','C-PM'
            'This configuration value can multiple values separated by commas 'C-CH,C-CI,C-CM"
            Dim designators As New StringBuilder()
            ' An empty or missing configuration value uses the default list. Because IIf evaluates
            ' both branches, sys.Value is read in either case.
            Dim designation As String = IIf(String.IsNullOrEmpty(sys.Value("DORLEDEX_ACTIVE_CHURCH_DESIGNATOR")) = True, _
                                            "C-CH,C-CI,C-CM,C-CN,C-CP,C-PM", _
                                            sys.Value("DORLEDEX_ACTIVE_CHURCH_DESIGNATOR"))
            Dim designators2() As String = designation.Split(","c)

            designators.Append(" (")
            ' The first item gets no leading comma. For example, "C-CH,C-CI" builds "
            ' ('C-CH','C-CI') ". Items are not trimmed, so "C-CH, C-CI" produces ' C-CI' with a
            ' space inside the quotes.
            For x As Integer = 0 To designators2.Count - 1
                If x > 0 Then
                    designators.Append(",'" & ResultsCommon.sqlEncode(designators2(x)) & "'")
                Else
                    designators.Append("'" & ResultsCommon.sqlEncode(designators2(x)) & "'")
                End If
            Next
            designators.Append(") ")

            sqlFrom.Append(" WHERE ContactType in " & designators.ToString & sqlParams)

            'get church cities
            Dim strSQL As New StringBuilder()
            ' Distinct removes duplicate cities across contacts. The city alias is what the ORDER
            ' BY sorts on.
            strSQL.Append("SELECT Distinct(CASE WHEN RCA.AssociateID is null then RC.City ELSE RCA.City END) as 'City' ")
            strSQL.Append(sqlFrom.ToString())
            strSQL.Append(" Order By City")

            Dim cityData As New DataSet
            If sys.objCommonDB.OpenDataSet(strSQL.ToString, cityData, "Data") Then
                cityXML = cityData.GetXml()
            Else

                Throw New DataException("No Records - GetCityData")
            End If
            'return 
            Return cityXML
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetCityData.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns matching church contacts as XML, with Count and MaxRecords attributes on the root
    ''' element, or an empty NoRecords element when the count is zero.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetChurchSearchResults(ByVal city As String, ByVal state As String, ByVal zipcode As String) As String

        Dim sys As New clsSystem
        Call SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        Call SetLicensingValues(sys)

        'parse parameters
        city = HttpUtility.UrlDecode(city).Trim()
        state = HttpUtility.UrlDecode(state).Trim()
        zipcode = HttpUtility.UrlDecode(zipcode).Trim()

        ' The request is rejected only when all three are missing: state "unselected", city empty
        ' or the text "null", and zipcode empty. This ArgumentException is thrown before the Try,
        ' so it is neither logged nor wrapped.
        If state.Equals("unselected") Then
            If String.IsNullOrEmpty(city) OrElse city.Equals("null") Then
                If String.IsNullOrEmpty(zipcode) Then
                    Throw New ArgumentException("Please enter a state and city to search within.")
                End If
            End If
        End If

        Try
            Dim data As String = String.Empty
            Dim sqlFrom As StringBuilder
            Dim sqlParams As String = String.Empty

            ' A city of "null" counts as no city, matching the check above.
            If String.IsNullOrEmpty(city) = False AndAlso city.Equals("null") = False Then
                city = ResultsCommon.sqlEncode(city)
                sqlParams = sqlParams & " AND CASE WHEN RCA.AssociateID is null THEN RC.City ELSE RCA.City END = '" & city & "'"
            End If

            If state.Equals("unselected") = False Then
                state = ResultsCommon.sqlEncode(state)
                sqlParams = sqlParams & " AND CASE WHEN RCA.AssociateID is null THEN RC.State ELSE RCA.State END = '" & state & "'"
            End If

            If String.IsNullOrEmpty(zipcode) = False Then
                zipcode = ResultsCommon.sqlEncode(zipcode)
                ' Only the first five characters of the stored zip are compared. For example, a
                ' stored "12345-6789" matches "12345", but a nine-digit input never matches.
                sqlParams = sqlParams & " AND CASE WHEN RCA.AssociateID is null THEN SUBSTRING(RC.ZipCode,1,5) ELSE SUBSTRING(RCA.ZipCode,1,5) END = '" & zipcode & "'"
            End If

            sqlFrom = New StringBuilder()
            sqlFrom.Append(" FROM Results_Contacts RC ")
            sqlFrom.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.ContactID = RC.ContactID and AssociateType = 'CHURCH-LOC' ")

            'designated designations as provided in DORLEDEX_ACTIVE_CHURCH_DESIGNATOR or default to 'C-CH','C-CI','C-CM','C-CN','C-CP','C-PM'
            'This configuration value can multiple values separated by commas 'C-CH,C-CI,C-CM"
            Dim designators As New StringBuilder()
            Dim designation As String = IIf(String.IsNullOrEmpty(sys.Value("DORLEDEX_ACTIVE_CHURCH_DESIGNATOR")) = True, _
                                            "C-CH,C-CI,C-CM,C-CN,C-CP,C-PM", _
                                            sys.Value("DORLEDEX_ACTIVE_CHURCH_DESIGNATOR"))
            Dim designators2() As String = designation.Split(","c)

            designators.Append(" (")
            For x As Integer = 0 To designators2.Count - 1
                If x > 0 Then
                    designators.Append(",'" & ResultsCommon.sqlEncode(designators2(x)) & "'")
                Else
                    designators.Append("'" & ResultsCommon.sqlEncode(designators2(x)) & "'")
                End If
            Next
            designators.Append(") ")

            sqlFrom.Append(" WHERE ContactType in " & designators.ToString & sqlParams)

            'get church results
            Dim maxRecords As Integer = 0
            Dim recCount As Integer = 0     'overall count
            Dim sqlRecCount As New StringBuilder()
            ' The count reuses the same FROM and WHERE text, so it covers exactly the rows the
            ' detail query returns. A contact with two CHURCH-LOC associates counts twice.
            sqlRecCount.Append("SELECT Count(RC.ContactID) as recordCount")
            sqlRecCount.Append(sqlFrom.ToString())

            Dim checkRec As New CommonDBLayer.Arrayset
            If sys.objCommonDB.OpenArraySet(sqlRecCount.ToString, checkRec) Then
                If checkRec.IsEmptySet = False Then
                    ' recCount stays 0 when the count query fails or returns an empty set, and the
                    ' method then returns NoRecords instead of raising an error.
                    recCount = CInt(checkRec.DefField("recordCount").Value(-1L))
                End If
            End If

            If recCount > 0 Then
                Dim sqlQuery As New StringBuilder()
                ' Both root attributes are filled from the same count.
                maxRecords = recCount
                sqlQuery.Append("SELECT RC.ContactID, RCA.AssociateID, RC.CompanyName, RC.PhoneWork, RC.Website, ")
                sqlQuery.Append("CASE WHEN RCA.AssociateID is null then RC.AddressLine1 ELSE RCA.AddressLine1 END as 'AddressLine1', ")
                sqlQuery.Append("CASE WHEN RCA.AssociateID is null then RC.AddressLine2 ELSE RCA.AddressLine2 END as 'AddressLine2', ")
                sqlQuery.Append("CASE WHEN RCA.AssociateID is null then RC.AddressLine3 ELSE RCA.AddressLine3 END as 'AddressLine3', ")
                sqlQuery.Append("CASE WHEN RCA.AssociateID is null then RC.CityStateZip ELSE RCA.CityStateZip END as 'CityStateZip', ")
                sqlQuery.Append("CASE WHEN RCA.AssociateID is null then RC.Country ELSE RCA.Country END as 'Country' ")
                sqlQuery.Append(sqlFrom.ToString())
                sqlQuery.Append(" Order By RC.DisplayName")

                Dim churchData As New DataSet
                ' If this query fails, an error is thrown.
                If sys.objCommonDB.OpenDataSet(sqlQuery.ToString, churchData, "Contact") Then
                    Dim doc As New XmlDocument
                    doc.LoadXml(churchData.GetXml)
                    doc.DocumentElement.SetAttribute("Count", CStr(recCount))
                    doc.DocumentElement.SetAttribute("MaxRecords", CStr(maxRecords))
                    data = doc.OuterXml
                Else
                    Throw New DataException("No Records - GetChurchSearchResults")
                End If
            Else
                ' Zero matches returns this fixed element rather than an empty DataSet document.
                data = "<NoRecords></NoRecords>"
            End If

            'return 
            Return data
        Catch ex As Exception
            ' Logs and rewraps the error in the same way as the other web methods, including the
            ' DataException raised when the detail query fails.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetChurchesSearchResults.  " & ex.Message)
        End Try
    End Function

End Class
