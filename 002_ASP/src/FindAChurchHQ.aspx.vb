' Serves a church-finder page and two script-callable web methods that return XML to it. Page_Load
' sets up the shared database connection and loads licensing values. It sends any customer other
' than one specific code to a security results page, and on first load it shows or hides the back
' link and header from query string flags. GetFormData returns the state lookup list that fills
' the search form. GetChurchSearchResults builds one filtered FROM clause, counts matches with it
' first, and fetches rows only when that count is above zero.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services

Imports CommonSystem
Imports CommonDBLayer
Imports System.Xml
Imports System.Text
Imports System.Web.UI
Imports System.Data
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Script.Serialization

''' <summary>
''' ScriptService lets client script call the shared WebMethods below, and their ScriptMethod
''' attributes ask for XML responses rather than JSON.
''' </summary>
<ScriptService()> _
Public Class FindAChurchHQ
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Both controls are set only on the first request, so postbacks keep whatever visibility that
    ''' request gave them.
    ''' </summary>
    Protected WithEvents backbuttonLink As HtmlAnchor
    Protected WithEvents divHeader As HtmlGenericControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim objSystem As New clsSystem
        SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB, False)
        Call SetLicensingValues(objSystem)

        ' String.Equals is an exact, case-sensitive comparison, and Response.Redirect ends the
        ' response, so nothing else runs for other customers.
        If Not objSystem.Customer.Equals("DORLEDEX") Then
            Response.Redirect("../Results.aspx?activity=security")
        Else

            If Not IsPostBack Then
                Dim backbutton As String = Request.QueryString("backbutton")
                ' A missing flag means show. CBool accepts True or False in any case, or a number
                ' where 0 is False, so ?backbutton=0 hides the link; any other text throws and
                ' fails the page load.
                Dim backbuttonValue As Boolean = True

                If Not IsNothing(backbutton) Then
                    backbuttonValue = CBool(backbutton)
                End If

                If backbuttonValue = True Then
                    backbuttonLink.Visible = True
                Else
                    backbuttonLink.Visible = False
                End If

                ' The header flag follows the same rule, so ?header=false hides divHeader.
                Dim header As String = Request.QueryString("header")
                Dim headerValue As Boolean = True

                If Not IsNothing(header) Then
                    headerValue = CBool(header)
                End If

                If headerValue = True Then
                    divHeader.Visible = True
                Else
                    divHeader.Visible = False
                End If
            End If

        End If
    End Sub

    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    <WebMethod()> _
    Public Shared Function GetFormData() As String

        Dim objSystem As New clsSystem
        SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB, False)

        Try
            Dim sReturnXML As String = String.Empty
            Dim sbSql As New System.Text.StringBuilder
            ' The table is named "Data", so GetXml produces one Data element per state under the
            ' DataSet root.
            sbSql.Append(" SELECT code, description FROM Lookup_States ORDER By Code ")
            Dim dsData As New DataSet
            If objSystem.objCommonDB.OpenDataSet(sbSql.ToString, dsData, "Data") Then
                sReturnXML = dsData.GetXml
            Else
                ' A failed read becomes an exception, so the caller sees a failure instead of an
                ' empty string.
                Throw New DataException("No Records - GetFormData")
            End If

            Return sReturnXML
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetFormData.  " & ex.Message)
        End Try
    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    <WebMethod()> _
    Public Shared Function GetChurchSearchResults(ByVal city As String, ByVal state As String, ByVal zipcode As String) As String

        Dim objSystem As New clsSystem
        SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB, False)
        Call SetLicensingValues(objSystem)

        ' Values arrive URL-encoded from the client and are trimmed after decoding, so an input of
        ' only spaces counts as empty.
        city = HttpUtility.UrlDecode(city).Trim
        state = HttpUtility.UrlDecode(state).Trim
        zipcode = HttpUtility.UrlDecode(zipcode).Trim

        ' "unselected" is the state placeholder. This check sits before the Try, so its message
        ' reaches the caller unlogged and unwrapped.
        If String.IsNullOrEmpty(city) AndAlso state.Equals("unselected") AndAlso String.IsNullOrEmpty(zipcode) Then
            Throw New ArgumentException("Please enter a state, city and/or zip code to search within.")
        End If

        Try

            Dim sReturnXML As String = String.Empty
            Dim sFilter As String = String.Empty

            If Not String.IsNullOrEmpty(city) Then
                city = sqlEncode(city)
                ' Each filter begins with AND so it can follow the ContactType condition. The CASE
                ' uses the joined location's field when a CHURCH-LOC associate exists and the
                ' contact's own field otherwise. City is a prefix match, so "Spring" matches
                ' "Springfield".
                sFilter = sFilter & " AND CASE WHEN RCA.AssociateID is null THEN RC.City ELSE RCA.City END like '" & city & "%'"
            End If

            If Not state.Equals("unselected") Then
                state = sqlEncode(state)
                sFilter = sFilter & " AND CASE WHEN RCA.AssociateID is null THEN RC.State ELSE RCA.State END = '" & state & "'"
            End If

            If Not String.IsNullOrEmpty(zipcode) Then
                zipcode = sqlEncode(zipcode)
                ' Only the first five characters of the stored zip are compared, so a stored
                ' "12345-6789" matches the input "12345".
                sFilter = sFilter & " AND CASE WHEN RCA.AssociateID is null THEN SUBSTRING(RC.ZipCode,1,5) ELSE SUBSTRING(RCA.ZipCode,1,5) END = '" & zipcode & "'"
            End If

            Dim sbFrom As New System.Text.StringBuilder
            sbFrom.Append(" FROM Results_Contacts RC ")
            ' The left join keeps contacts that have no location associate, but a contact with
            ' several CHURCH-LOC associates appears once per associate.
            sbFrom.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.ContactID = RC.ContactID and AssociateType = 'CHURCH-LOC' ")

            Dim sbList As New System.Text.StringBuilder
            ' An empty system value falls back to the built-in list. Each entry is quoted
            ' separately, so "A,B" becomes ('A','B'). Entries are not trimmed, so a space after a
            ' comma stays part of the code.
            Dim sChurchList As String = IIf(String.IsNullOrEmpty(objSystem.Value("DORLEDEX_ACTIVE_CHURCH_DESIGNATOR")), "C-CH,C-CI,C-CM,C-CN,C-CP,C-PM", objSystem.Value("DORLEDEX_ACTIVE_CHURCH_DESIGNATOR"))
            Dim arrList() As String = sChurchList.Split(",")
            sbList.Append(" (")
            For i As Integer = 0 To arrList.Count - 1
                If i > 0 Then
                    sbList.Append(",'" & sqlEncode(arrList(i)) & "'")
                Else
                    sbList.Append("'" & sqlEncode(arrList(i)) & "'")
                End If
            Next
            sbList.Append(") ")

            ' The count and row queries share this one clause, so their filters always agree.
            sbFrom.Append(" WHERE ContactType in " & sbList.ToString & sFilter)

            Dim intCount As Integer = 0
            Dim sbCount As New System.Text.StringBuilder
            sbCount.Append("SELECT Count(RC.ContactID) as recordCount")
            sbCount.Append(sbFrom.ToString)

            Dim arrCount As New Arrayset
            If objSystem.objCommonDB.OpenArraySet(sbCount.ToString, arrCount) Then
                If Not arrCount.IsEmptySet Then
                    ' intCount stays 0 when the count query fails or returns nothing, which
                    ' produces the NoRecords reply.
                    intCount = arrCount.defField("recordCount").Value(-1)
                End If
            End If

            If intCount > 0 Then

                Dim sbSql As New System.Text.StringBuilder
                ' Because this is set to the count, MaxRecords always equals Count and no row
                ' limit applies.
                Dim intMaxRecordsToRead As Integer = intCount

                sbSql.Append("SELECT RC.ContactID, RCA.AssociateID, RC.CompanyName, RC.PhoneWork, RC.Email, RC.Website, ")
                sbSql.Append("CASE WHEN RCA.AssociateID is null THEN RC.AddressLine1 ELSE RCA.AddressLine1 END as 'AddressLine1', ")
                sbSql.Append("CASE WHEN RCA.AssociateID is null THEN RC.AddressLine2 ELSE RCA.AddressLine2 END as 'AddressLine2', ")
                sbSql.Append("CASE WHEN RCA.AssociateID is null THEN RC.AddressLine3 ELSE RCA.AddressLine3 END as 'AddressLine3', ")
                sbSql.Append("CASE WHEN RCA.AssociateID is null THEN RC.CityStateZip ELSE RCA.CityStateZip END as 'CityStateZip', ")
                sbSql.Append("CASE WHEN RCA.AssociateID is null THEN RC.Country ELSE RCA.Country END as 'Country' ")
                sbSql.Append(sbFrom.ToString)
                sbSql.Append(" Order By RC.DisplayName")

                Dim dsData As New DataSet
                ' If this read fails, sReturnXML stays empty and the method returns an empty
                ' string.
                If objSystem.objCommonDB.OpenDataSet(sbSql.ToString, dsData, "Contact") Then
                    Dim xstrXML As New XmlDocument
                    xstrXML.LoadXml(dsData.GetXml)
                    ' The attributes go on the DataSet root, so the caller gets the total
                    ' alongside the Contact elements.
                    xstrXML.DocumentElement.SetAttribute("Count", intCount)
                    xstrXML.DocumentElement.SetAttribute("MaxRecords", intMaxRecordsToRead)
                    sReturnXML = xstrXML.OuterXml
                End If

            Else
                sReturnXML = "<NoRecords></NoRecords>"
            End If

            Return sReturnXML

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetChurchesSearchResults.  " & ex.Message)
        End Try

    End Function

End Class
