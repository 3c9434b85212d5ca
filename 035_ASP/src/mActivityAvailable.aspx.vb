' Script-callable web methods for a mobile page that return XML strings built from DataSets. One
' returns the activity type lookup rows plus today's date and the next business day, and the other
' searches for unassigned activities near the caller's coordinates. Each first passes the caller's
' userString to ResultsCommon.SetSysMobile, which fills the clsSystem used for database access.
' Extra values are added as attributes on the XML root element. Failures inside the Try blocks are
' logged through ErrorLog.WriteEvent and rethrown as a plain Exception carrying the original
' message.
Imports System.Configuration
Imports System.Web.Services
Imports System.Web.Script.Services
Imports CommonSystem

<ScriptService()> _
Partial Public Class Mobile_mActivityAvailable
    Inherits System.Web.UI.Page

#Region "Methods"

    'Functions are called from the html page and not in code
    ''' <summary>
    ''' Gets the activity types along with today's date and the next business day
    ''' </summary>
    ''' <param name="userString">timestamp and current logged in username ;;</param>
    ''' <returns>a string value representing the dataset</returns>
    <WebMethod(), _
    System.Web.Script.Services.ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Xml)> _
    Public Shared Function GetFormData(ByVal userString As String) As String
        Dim retVal As String
        Dim objSystem As New clsSystem()
        Dim strError As String = String.Empty
        ' Or evaluates both sides, so objSecurity is read even when SetSysMobile returned False.
        ' Because this check sits before the Try, an authorization failure reaches the caller as
        ' UnauthorizedAccessException without being logged.
        If Not ResultsCommon.SetSysMobile(userString, objSystem, strError) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strError)
        End If
        Try
            Dim ds As DataSet
            Dim results As String = String.Empty
            Dim sbType As New System.Text.StringBuilder
            sbType.Append(" SELECT code, description FROM LOOKUP_ACTIVITYTYPES " & _
                " ORDER By Code ")
            ' The "D" long date pattern follows the current culture, so the day name check below
            ' matches only when that pattern spells days in English.
            Dim strToday As String = DateTime.Now.ToString("D")
            Dim strTomorrow As String = DateTime.Now.AddDays(1).ToString("D")
            ' Weekend dates are pushed to Monday. On a Friday, tomorrow is Saturday, so today plus
            ' 3 days is used; on a Saturday, tomorrow is Sunday, so today plus 2 days is used.
            If strTomorrow.Contains("Saturday") Then
                strTomorrow = DateTime.Now.AddDays(3).ToString("D")
            ElseIf strTomorrow.Contains("Sunday") Then
                strTomorrow = DateTime.Now.AddDays(2).ToString("D")
            End If
            ds = New DataSet
            ' When OpenDataSet reports failure, the DataException thrown here is caught below and
            ' rewrapped with the method name in its message.
            If (objSystem.objCommonDB.OpenDataSet(sbType.ToString(), ds, "Data")) Then
                Dim doc As New System.Xml.XmlDocument
                doc.LoadXml(ds.GetXml)
                ' The dates ride on the root element of the DataSet XML, so the client reads them
                ' alongside the lookup rows.
                doc.DocumentElement.SetAttribute("Today", strToday)
                doc.DocumentElement.SetAttribute("NextBusinessDay", strTomorrow)
                results = doc.OuterXml
            Else
                Throw New Data.DataException("No Records - GetFormData")
            End If

            retVal = results

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetFormData.  " & ex.Message)
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Gets a dataset with Activities
    ''' </summary>
    ''' <param name="userString">timestamp and current logged in username ;;</param>
    ''' <param name="userLatitude">location of User - latitude</param>
    ''' <param name="userLongitude">location of User - longitude</param>
    ''' <param name="distance">Distance in miles from user</param>
    ''' <param name="activityType">Label OR id of activity type</param>
    ''' <param name="activityStartDate">Activity Start Date in MM/dd/yyyy format</param>
    ''' <returns>a string value representing the dataset</returns>
    <WebMethod(), _
    System.Web.Script.Services.ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Xml)> _
    Public Shared Function GetActivityAvailableResults(ByVal userString As String, ByVal userLatitude As Double, ByVal userLongitude As Double, ByVal distance As Integer, ByVal activityType As String, ByVal activityStartDate As String) As String

        ' A null or empty start date skips validation and is passed on unchanged; any other value
        ' must satisfy IsDate under the current culture.
        If Not String.IsNullOrEmpty(activityStartDate) Then
            If Not IsDate(activityStartDate) Then
                Throw New ArgumentException("Search Date is not a valid date")
            End If
        End If

        Dim retVal As String

        Try
            Dim results As New DataSet
            Dim strResults As String = String.Empty
            ' The client sends the type URL-encoded. Any casing of "unselected" becomes empty,
            ' which is what is passed on when no type is chosen.
            activityType = System.Web.HttpUtility.UrlDecode(activityType).Trim()
            If activityType.ToLower.Equals("unselected") Then activityType = String.Empty
            Dim sbSQL As New System.Text.StringBuilder

            Dim objSystem As New clsSystem()
            Dim strError As String = String.Empty
            Dim maxResults As Integer

            ' This check sits inside the Try, so an authorization failure here is logged and
            ' reaches the caller as a plain Exception rather than UnauthorizedAccessException.
            If Not ResultsCommon.SetSysMobile(userString, objSystem, strError) Or objSystem.objSecurity Is Nothing Then
                Throw New UnauthorizedAccessException(strError)
            End If
            'Maximum Results to display in case of a massive amount of results.
            Dim intTotalResults As Integer = 0

            ' The result cap falls back to 50 when the MobileMaxResults key is absent or not an
            ' integer.
            If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                Dim MaxResultsStr As String = ConfigurationManager.AppSettings("MobileMaxResults").ToString()
                If Not Integer.TryParse(MaxResultsStr, maxResults) Then
                    maxResults = 50
                End If
            Else
                maxResults = 50
            End If

            Dim objLocation As New GeoLocation(userLatitude, userLongitude, True)
            results = New DataSet
            results = objLocation.FindUnassignedActivitiesWithinDistance(objSystem, distance, activityType, activityStartDate, maxResults, 3958.762)
            If Not IsNothing(results) Then
                Dim doc As New System.Xml.XmlDocument
                doc.LoadXml(results.GetXml)
                ' The total is computed only when exactly three tables come back: it is the Count
                ' in the first row of table 1 plus that of table 2. For example, 40 and 25 give a
                ' Count of 65 alongside a MaxRecords of 50. Otherwise Count stays 0.
                If results.Tables.Count = 3 Then
                    intTotalResults = results.Tables(1).Rows(0).Item("Count") + results.Tables(2).Rows(0).Item("Count")
                End If
                doc.DocumentElement.SetAttribute("Count", intTotalResults)
                doc.DocumentElement.SetAttribute("MaxRecords", maxResults)
                strResults = doc.OuterXml
            Else
                ' A Nothing DataSet yields an empty string instead of an error.
                strResults = ""
            End If


            retVal = strResults

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetActivityAvailableResults.  " & ex.Message)
        End Try

        Return retVal
    End Function


#End Region

End Class
