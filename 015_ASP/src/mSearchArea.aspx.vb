' Serves a mobile search page and three script-callable web methods that return XML. On load the
' page rejects users who are not logged in and reads a geocoding key into a public field. Each web
' method is shared, builds its own clsSystem from the caller's userString through SetSysMobile,
' and fails with UnauthorizedAccessException when that setup fails or leaves no security object.
' GetFormData returns lookup lists plus a current-user row, GetObjectTypes returns type codes for
' one kind of object, and GetSearchResults runs a distance search around the caller's coordinates.
Imports System.Web
Imports System.Web.Script.Services
Imports System.Web.Services
Imports CommonSystem
Imports Newtonsoft.Json
Imports System.Text

<ScriptService()> _
Partial Class Mobile_mSearchArea
    Inherits System.Web.UI.Page

    Dim Sys As clsSystem
    ''' <summary>
    ''' Public so the page markup can read it; it stays empty when the configuration query fails or
    ''' returns no rows.
    ''' </summary>
    Public strAPIKey As String = String.Empty


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Sys = New clsSystem
        ' Sys and its database connection are prepared before the login check, so they exist even
        ' for requests that are then redirected.
        InitCgi(Sys, Me)

        'Set the connection for this request.
        Call SetCommonDBConnection(Sys, Sys.objCommonDB, Sys.objRefCommonDB, False)

        'set the internal web-page and webform names.

        Sys.WebParent = Me
        Sys.WebForm = "Results.aspx"
        Sys.objSecurity = New clsSecurity
        Sys.objSecurity.objCommonDB = Sys.objCommonDB
        Sys.g_blnQueryBuilder = False

        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, False) & "<br>"


        ' Any value other than the exact string "true" counts as not logged in and sends the user
        ' to the security activity.
        If Session("LoggedIn") Is Nothing OrElse Session("LoggedIn") <> "true" Then
            Response.Redirect("../Results.aspx?activity=security")
            Exit Sub
        End If

        Try
            Dim arsSysConfig As CommonDBLayer.Arrayset = Nothing
            Dim strSql As String = "Select GeocodingKey From Results_SystemConfiguration"

            ' Failures here are swallowed by the Catch, so the page still renders with an empty
            ' key.
            If Sys.objCommonDB.OpenArraySet(strSql, arsSysConfig) AndAlso Not arsSysConfig.IsEmptySet Then
                strAPIKey = arsSysConfig.Fields("GeocodingKey").Value
            End If

        Catch ex As Exception
            'It's ok, the Mobile Page won't break without Google Map API Key

        End Try


        If Not IsPostBack Then


        End If

    End Sub


    Private Sub Mobile_mSearchArea_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit

    End Sub


    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    <WebMethod()> _
    Public Shared Function GetFormData(ByVal userString As String) As String
        Dim Sys As New clsSystem()
        Dim strError As String = String.Empty

        ' Because Or evaluates both sides, a failed setup or a missing security object raises the
        ' exception carrying strError.
        If Not SetSysMobile(userString, Sys, strError) Or Sys.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim strResults As String = String.Empty
            Dim strSql As New StringBuilder
            Dim dsObjects As DataSet, dtObjects As DataTable

            ' ValroRix users get every activity type; all other users only get types whose
            ' ExcludeFromMobileTMP flag is 'N'.
            If Sys.objSecurity.ValroRix Then
                strSql.Append(" SELECT code, description FROM LOOKUP_ACTIVITYTYPES " & _
                            " ORDER By Code ")
            Else
                strSql.Append(" SELECT code, description FROM LOOKUP_ACTIVITYTYPES " & _
                            " WHERE ExcludeFromMobileTMP = 'N' " & _
                            " ORDER By Code ")
            End If

            ' The second SELECT is appended to the same batch, so one OpenDataSet call fills both
            ' lookup tables before CurrentUser is added.
            strSql.Append(" SELECT code, description FROM Lookup_ActivityStatus ORDER By Code ")

            dsObjects = New DataSet

            If Sys.objCommonDB.OpenDataSet(strSql.ToString, dsObjects, "Data") Then
                ' CurrentUser holds a single row, and every column is a string, so the boolean
                ' values are stored as "True" or "False" text.
                dtObjects = dsObjects.Tables.Add("CurrentUser")
                Dim c0 As DataColumn = dtObjects.Columns.Add("Customer", Type.GetType("System.String"))
                Dim c1 As DataColumn = dtObjects.Columns.Add("R4WUser", Type.GetType("System.String"))
                Dim c2 As DataColumn = dtObjects.Columns.Add("InfoPortal", Type.GetType("System.String"))
                Dim c3 As DataColumn = dtObjects.Columns.Add("userID", Type.GetType("System.String"))

                Dim r As DataRow = dtObjects.NewRow

                    r("Customer") = Sys.Customer
                    r("R4WUser") = Sys.objSecurity.ValroRix
                    ' True only when Portal matches "InfoPortal" exactly, with case taken into
                    ' account.
                    r("InfoPortal") = IIf(String.Equals(Sys.objSecurity.Portal, "InfoPortal"), True, False)
                    r("userID") = Sys.objSecurity.ProperUserID

                    dtObjects.Rows.Add(r)

                strResults = dsObjects.GetXml

            Else
                Throw New DataException("No Records - GetFormData")
            End If

            Return strResults
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            ' The full exception is logged first; the caller only gets the message with a
            ' method-specific prefix.
            Throw New Exception("Failed to GetFormData.  " & ex.Message)

        End Try

    End Function


    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    <WebMethod()>
    Public Shared Function GetObjectTypes(ByVal userString As String, ByVal findObject As String) As String

        Dim Sys As New clsSystem()
        Dim strError As String = String.Empty

        If Not SetSysMobile(userString, Sys, strError) Or Sys.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Dim strResult As String = String.Empty

        ' An empty findObject returns an empty string without touching the database; an
        ' unrecognised value leaves the query without a FROM clause, so it fails and is rethrown
        ' with the prefix.
        If Not String.IsNullOrEmpty(findObject) Then
            Try
                Dim dsObjects As DataSet, strSql As New StringBuilder()

                strSql.Append(" SELECT Code, Description ")
                Select Case findObject
                    Case "contact"
                        strSql.Append(" FROM Lookup_ContactTypes ")
                    Case "associate"
                        strSql.Append(" FROM Lookup_ContactAssociateTypes ")
                    Case "activity"
                        strSql.Append(" FROM Lookup_ActivityTypes ")
                End Select

                dsObjects = New DataSet

                If Sys.objCommonDB.OpenDataSet(strSql.ToString, dsObjects, "ObjectTypes") Then
                    strResult = dsObjects.GetXml
                Else
                    Throw New DataException("No Records - GetObjectTypes")
                End If

            Catch ex As Exception
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
                Throw New Exception("Failed to GetObjectTypes.  " & ex.Message)
            End Try
        End If

        Return strResult
    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    <WebMethod()>
    Public Shared Function GetSearchResults(ByVal userString As String, ByVal userLatitude As Double, ByVal userLongitude As Double, ByVal distance As Integer, ByVal findObject As String, ByVal objectType As String) As String
        Try

            Dim xmlResults As String = String.Empty

            ' Client values arrive URL-encoded; "unselected" in any casing is cleared to an empty
            ' string before it reaches the finder.
            objectType = HttpUtility.UrlDecode(objectType).Trim
            If objectType.ToLower.Equals("unselected") Then objectType = String.Empty

            Dim Sys As New clsSystem()
            Dim strError As String = String.Empty

            If Not SetSysMobile(userString, Sys, strError) Or Sys.objSecurity Is Nothing Then
                Throw New UnauthorizedAccessException(strError)
            End If

            Dim intNumberResults As Integer = 0, intMaxResults As Integer

            ' The result cap falls back to 50 when the MobileMaxResults setting is missing or not
            ' an integer, e.g. "abc" gives 50.
            If System.Configuration.ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                Dim strMaxResults As String = System.Configuration.ConfigurationManager.AppSettings("MobileMaxResults").ToString()

                If Not Integer.TryParse(strMaxResults, intMaxResults) Then intMaxResults = 50

            Else
                intMaxResults = 50
            End If

            Dim geoSearchLocation As New GeoLocation(userLatitude, userLongitude, True)
            Dim dsData As New DataSet
            Select Case findObject
                Case "contact"
                    dsData = geoSearchLocation.FindContactsWithinDistance(Sys, distance, objectType, intMaxResults, 3958.762)
                Case "associate"
                    dsData = geoSearchLocation.FindAssociatesWithinDistance(Sys, distance, objectType, intMaxResults, 3958.762)
                Case "activity"
                    dsData = geoSearchLocation.FindActivitiesWithinDistance(Sys, distance, objectType, intMaxResults, 3958.762)
                ' This throw is caught below, so the caller sees "Failed to GetSearchResults.
                ' Failed to GetSearchResults. Invalid ObjectType."
                Case Else
                    Throw New Exception("Failed to GetSearchResults. Invalid ObjectType.")
            End Select

            If Not IsNothing(dsData) Then
                Dim xmlDoc As New System.Xml.XmlDocument
                xmlDoc.LoadXml(dsData.GetXml)

                ' Tables 1 and 2 each carry a Count in their first row: with three tables they are
                ' summed (12 and 5 give 17), with two only table 1 is used, and any other shape
                ' leaves the count at 0.
                If dsData.Tables.Count = 3 Then
                    intNumberResults = dsData.Tables(1).Rows(0).Item("Count") + dsData.Tables(2).Rows(0).Item("Count")
                ElseIf dsData.Tables.Count = 2 Then
                    intNumberResults = dsData.Tables(1).Rows(0).Item("Count")
                End If

                ' Count and MaxRecords are written on the root element so the client can tell
                ' whether the result was capped.
                xmlDoc.DocumentElement.SetAttribute("Count", intNumberResults)
                xmlDoc.DocumentElement.SetAttribute("MaxRecords", intMaxResults)
                xmlResults = xmlDoc.OuterXml
            Else
                ' A missing dataset yields an empty string rather than an XML document.
                xmlResults = ""
            End If

            Return xmlResults

        Catch ex As Exception
            ' The authorisation check sits inside this Try, so an UnauthorizedAccessException also
            ' reaches the caller as a plain Exception with this prefix.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetSearchResults.  " & ex.Message)
        End Try

    End Function


End Class
