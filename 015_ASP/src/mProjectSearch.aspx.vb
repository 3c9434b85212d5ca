' Two page classes expose shared script web methods that return XML strings to mobile search
' screens, one for projects and one for activities. Each method builds a clsSystem through
' SetSysMobile from the caller's userString and rejects the call when that returns False or leaves
' objSecurity unset. The GetFormData methods send several SELECT statements as one batch and
' return the DataSet's XML as dropdown and header data. The search methods decode and trim their
' inputs and build one shared FROM/WHERE text. They run a count query and then a TOP-limited list
' query over that text, and stamp the total and the cap on the root element. Failures inside each
' Try are logged through WriteEvent and rethrown with a method-specific message prefix.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.HttpServerUtility
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Configuration
Imports System.ComponentModel
Imports CommonSystem

<ScriptService()>
Partial Public Class Mobile_mProjectSearch
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns one XML document holding five result sets, in this order: the contact's DisplayName,
    ''' the project type, status and stage lookups, and the associate's DisplayName.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetFormData(ByVal userString As String, ByVal contactID As Integer, ByVal associateID As Integer) As String
        Dim objSystem As New clsSystem
        Dim errMsg As String = String.Empty

        ' The check sits before the Try, so an UnauthorizedAccessException reaches the caller as
        ' is, without being logged or rewrapped by the Catch below.
        If SetSysMobile(userString, objSystem, errMsg) = False OrElse objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(errMsg)
        End If

        Try
            Dim xmlData As String = String.empty

            Dim sqlStmt As New System.Text.StringBuilder

            ' Populate the Contact Name based on the sent ContactID
            sqlStmt.Append(" SELECT DisplayName FROM Results_Contacts WHERE ContactID = " & contactID)

            ' The three lookups are ordered by Description, so dropdowns list their labels
            ' alphabetically while their values are the Code column. Since contactID and
            ' associateID are Integer parameters, only a number can be concatenated into the
            ' surrounding statements.
            sqlStmt.Append(" SELECT Code, Description FROM Lookup_ProjectTypes ORDER By Description ")
            sqlStmt.Append(" SELECT Code, Description FROM Lookup_ProjectStatus ORDER By Description ")
            sqlStmt.Append(" SELECT Code, Description FROM Lookup_ProjectStage ORDER By Description ")

            ' Populate the Associate Name based on the sent AssociateID
            sqlStmt.Append(" SELECT DisplayName as AssociateDisplayName FROM Results_ContactAssociates WHERE AssociateID = " & associateID)

            Dim ds As New DataSet
            ' A False return is turned into a DataException inside the Try, so the caller sees
            ' "Failed to GetFormData.  No Records - GetFormData".
            If objSystem.objCommonDB.OpenDataSet(sqlStmt.ToString, ds, "Data") = True Then
                xmlData = ds.GetXml
            Else
                Throw New DataException("No Records - GetFormData")
            End If

            Return xmlData

        Catch exp As Exception
            ' Only the message is carried into the new exception, so the original stack trace
            ' survives only in the WriteEvent log.
            WriteEvent(exp.Source, exp.Message, exp.StackTrace, exp.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetFormData.  " & exp.Message)
        End Try
    End Function

    ''' <summary>
    ''' Searches Results_Projects using optional text and dropdown filters. It returns the matching
    ''' rows up to a configured cap, or a NoRecords element when the count is zero.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetProjectSearchResults(ByVal userString As String, ByVal code As String, ByVal name As String, ByVal contactName As String, ByVal associateName As String, ByVal type As String, ByVal status As String, ByVal stage As String) As String
        Dim objSystem As New clsSystem
        Dim errMsg As String = String.Empty
        If SetSysMobile(userString, objSystem, errMsg) = False OrElse objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(errMsg)
        End If

        Try
            Dim xmlString As String = String.empty


            ' Every filter is decoded and trimmed before the emptiness tests below, so a value
            ' that is only whitespace counts as no filter.
            code = HttpUtility.UrlDecode(code).Trim()
            name = HttpUtility.UrlDecode(name).Trim()
            contactName = HttpUtility.UrlDecode(contactName).Trim()
            associateName = HttpUtility.UrlDecode(associateName).Trim()
            type = HttpUtility.UrlDecode(type).Trim()
            status = HttpUtility.UrlDecode(status).Trim()
            stage = HttpUtility.UrlDecode(stage).Trim()

            ' Collects clauses that each begin with " AND ". The fixed WHERE ExcludeFromList = 'N'
            ' written later goes first, so no clause needs to check whether it is the first one.
            ' Example: code "A1" with every other filter empty or "unselected" gives " AND Code
            ' Like '%A1%' ".
            Dim sqlString As String = String.Empty
            If Not String.IsNullOrEmpty(code) Then
                sqlString &= " AND Code Like '%" & sqlEncode(code) & "%' "
            End If
            If Not String.IsNullOrEmpty(name) Then
                sqlString &= " AND ProjectName Like '%" & sqlEncode(name) & "%' "
            End If
            If Not String.IsNullOrEmpty(contactName) Then
                ' Contact name is a partial match against either DisplayName or FULLNAME, applied
                ' through a subquery on ContactID. The associate filter below works the same way.
                sqlString &= " AND ContactID in (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.DISPLAYNAME Like '%" & sqlEncode(contactName) & "%' OR Results_Contacts.FULLNAME like '%" & sqlEncode(contactName) & "%') "
            End If
            If Not String.IsNullOrEmpty(associateName) Then
                sqlString &= " AND AssociateID in (SELECT Results_ContactAssociates.AssociateID FROM Results_ContactAssociates WHERE Results_ContactAssociates.DISPLAYNAME Like '%" & sqlEncode(associateName) & "%' OR Results_ContactAssociates.FULLNAME like '%" & sqlEncode(associateName) & "%') "
            End If

            ' "unselected" is the dropdown value meaning no filter. The comparison here is
            ' case-sensitive, unlike the activity search, which lowercases first.
            If Not String.IsNullOrEmpty(type) AndAlso (Not String.Equals(type, "unselected")) Then
                sqlString &= " AND ProjectType = '" & sqlEncode(type) & "' "
            End If
            If Not String.IsNullOrEmpty(status) AndAlso (Not String.Equals(status, "unselected")) Then
                sqlString &= " AND ProjectStatus = '" & sqlEncode(status) & "' "
            End If
            If Not String.IsNullOrEmpty(stage) AndAlso (Not String.Equals(stage, "unselected")) Then
                sqlString &= " AND ProjectStage = '" & sqlEncode(stage) & "' "
            End If

            Dim restriction As String = String.Empty
            ' Appends the record restriction that GetRecordRestrictions returns for the projects
            ' table, only when it is not empty.
            restriction = GetRecordRestrictions(objSystem, Global.Results.Tables.PROJECTS, "", "")
            If restriction.Length > 0 Then
                sqlString &= " AND " & restriction
            End If

            ' The same FROM/WHERE text feeds both the count and the list query, so Count reports
            ' every match even when the list is cut at maxRecords.
            Dim fromSQL As New System.Text.StringBuilder
            fromSQL.Append(" FROM Results_Projects ")
            fromSQL.Append(" WHERE ExcludeFromList = 'N' " & sqlString)
            Dim totalRecord As Integer = 0

            Dim sqlCount As New System.Text.StringBuilder
            sqlCount.Append("SELECT Count(Results_Projects.ProjectID) as recordCount")
            sqlCount.Append(fromSQL.ToString())

            Dim results As New CommonDBLayer.Arrayset
            If objSystem.objCommonDB.OpenArraySet(sqlCount.ToString, results) = True AndAlso Not results.IsEmptySet Then
                ' If the count query fails or returns no row, totalRecord stays 0 and the method
                ' answers with NoRecords.
                totalRecord = CInt(results("recordCount").Value(-1))
            End If

            If totalRecord > 0 Then
                Dim sqlString2 As New System.Text.StringBuilder
                Dim maxRecords As Integer

                ' The cap comes from the MobileMaxResults app setting. A missing or non-integer
                ' value falls back to 50, so "25" gives 25 and "abc" gives 50.
                If System.Configuration.ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim mr As String = System.Configuration.ConfigurationManager.AppSettings("MobileMaxResults").ToString
                    If Not Integer.TryParse(mr, maxRecords) Then
                        maxRecords = 50
                    End If
                Else
                    maxRecords = 50
                End If

                ' DISTINCT TOP n over the project columns, sorted by Code, so the first n codes in
                ' order are returned.
                sqlString2.Append("SELECT DISTINCT TOP " & maxRecords & " " +
                                 "Code, ProjectID, ProjectName, Description, ProjectType, ProjectStatus, ProjectStage" +
                                 "")
                sqlString2.Append(fromSQL.ToString())
                sqlString2.Append(" Order By Results_Projects.Code")


                Dim dsList As New DataSet
                ' If this query returns False, xmlString stays empty even though the count was
                ' above zero.
                If objSystem.objCommonDB.OpenDataSet(sqlString2.ToString, dsList, "Project") = True Then
                    Dim doc As New System.Xml.XmlDocument
                    doc.LoadXml(dsList.GetXml)
                    ' The root element gets Count and MaxRecords, so the client can tell that, for
                    ' example, Count 120 against MaxRecords 50 means the list is truncated.
                    doc.DocumentElement.SetAttribute("Count", totalRecord)
                    doc.DocumentElement.SetAttribute("MaxRecords", maxRecords)
                    xmlString = doc.OuterXml
                End If
            Else
                ' Zero matches gives an explicit empty element rather than an empty string.
                xmlString = "<NoRecords></NoRecords>"
            End If

            Return xmlString

        Catch exp As Exception
            WriteEvent(exp.Source, exp.Message, exp.StackTrace, exp.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetProjectSearchResults.  " & exp.Message)
        End Try
    End Function

End Class

<ScriptService()>
Partial Public Class Mobile_mActivitySearch
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns three result sets for the activity search form: activity types by code, users
    ''' flagged IncludeInLookupList by UserID, and activity statuses by code.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetFormData(ByVal userString As String) As String
        Dim objSystem As New clsSystem
        Dim errMsg As String = String.Empty

        If SetSysMobile(userString, objSystem, errMsg) = False OrElse objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(errMsg)
        End If

        Try
            Dim xmlData As String = String.empty

            Dim sqlStmt As New System.Text.StringBuilder
            sqlStmt.Append(" SELECT code, description FROM LOOKUP_ACTIVITYTYPES  ORDER By Code ")
            sqlStmt.Append(" SELECT UserID, FullName FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID ")
            sqlStmt.Append(" SELECT code, description FROM Lookup_ActivityStatus ORDER By Code ")

            Dim ds As New DataSet
            If objSystem.objCommonDB.OpenDataSet(sqlStmt.ToString, ds, "Data") = True Then
                xmlData = ds.GetXml
            Else
                Throw New DataException("No Records - GetFormData")
            End If

            Return xmlData

        Catch exp As Exception
            WriteEvent(exp.Source, exp.Message, exp.StackTrace, exp.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetFormData.  " & exp.Message)
        End Try
    End Function

    ''' <summary>
    ''' Searches Results_Activities by id, contact, user, type, status, text and date filters. It
    ''' returns up to the configured cap, newest start first, or an empty string when nothing
    ''' matches.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetActivitySearchResults(ByVal userString As String, ByVal activityID As String, ByVal contactID As String, ByVal pendingOnly As Boolean, ByVal includePrior As Boolean, ByVal invoicedOnly As Boolean, ByVal daySpan As String, ByVal startDateAfter As String, ByVal startDateBefore As String, ByVal userName As String, ByVal activityType As String, ByVal description As String, ByVal location As String, ByVal status As String) As String
        ' Validate input 

        If Not String.IsNullOrEmpty(activityID) Then
            ' The numeric checks run before the Try and before authorization, so
            ' ArgumentExceptions reach the caller unwrapped and unlogged. Passing them is what
            ' lets the id values be concatenated without quotes further down.
            activityID = HttpUtility.UrlDecode(activityID).Trim()
            If Not IsNumeric(activityID) Then
                Throw New ArgumentException("Activity ID must be numeric")
            End If
        End If

        If Not String.IsNullOrEmpty(contactID) Then
            contactID = HttpUtility.UrlDecode(contactID).Trim()
            If Not IsNumeric(contactID) Then
                Throw New ArgumentException("Contact ID must be numeric")
            End If
        End If

        If Not String.IsNullOrEmpty(daySpan) Then
            daySpan = HttpUtility.UrlDecode(daySpan).Trim()
            If Not IsNumeric(daySpan) Then
                daySpan = String.Empty
                Throw New ArgumentException("Day Span must be numeric")
            End If
        End If

        ' Dates are checked as sent, without URL decoding, and are converted with CDate when the
        ' clauses are built.
        If Not String.IsNullOrEmpty(startDateBefore) AndAlso Not IsDate(startDateBefore) Then
            Throw New ArgumentException("Start Date Before is not a valid date")
        End If

        If Not String.IsNullOrEmpty(startDateAfter) AndAlso Not IsDate(startDateAfter) Then
            Throw New ArgumentException("Start Date After is not a valid date")
        End If

        Try
            Dim xmlString As String = String.empty

            ' These inputs are decoded and trimmed inside the Try, so any failure here is logged
            ' and rewrapped like a query failure.
            userName = HttpUtility.UrlDecode(userName).Trim()
            description = HttpUtility.UrlDecode(description).Trim()
            location = HttpUtility.UrlDecode(location).Trim()
            activityType = HttpUtility.UrlDecode(activityType).Trim()
            status = HttpUtility.UrlDecode(status).Trim()

            Dim objSystem As New clsSystem
            Dim errMsg As String = String.Empty

            ' Unlike the other methods, authorization happens inside the Try here, so a rejected
            ' user is logged and receives "Failed to GetActivitySearchResults." with errMsg
            ' appended.
            If SetSysMobile(userString, objSystem, errMsg) = False OrElse objSystem.objSecurity Is Nothing Then
                Throw New UnauthorizedAccessException(errMsg)
            End If

            ' Starting with "WHERE 1=1 " lets every later clause be appended with a leading AND.
            Dim sqlString As String = "WHERE 1=1 "

            If Not String.IsNullOrEmpty(activityID) Then
                sqlString &= " And ActivityID = " & activityID
            End If

            If Not String.IsNullOrEmpty(contactID) Then
                sqlString &= " And Results_Activities.ContactID = " & contactID
            End If

            ' The sentinel test lowercases the value, so "Unselected" and "unselected" both mean
            ' no filter on assigned user.
            If Not userName.ToLower.Equals("unselected") Then
                sqlString &= " AND "
                sqlString &= "Results_Activities.AssignedTo = '" & sqlEncode(userName) & "'"
            End If

            If Not activityType.ToLower.Equals("unselected") Then
                sqlString &= " AND "
                sqlString &= "Results_Activities.ACTIVITYTYPE = '" & sqlEncode(activityType) & "'"
            End If

            If pendingOnly Then
                sqlString &= " AND "
                sqlString &= "Results_Activities.Completed = 'N'"
            End If

            If invoicedOnly Then
                ' sqlString always holds at least "WHERE 1=1 " at this point, so this IIf always
                ' adds " And ".
                sqlString &= IIf(sqlString.Length > 0, " And ", "")
                ' Despite the flag's name, this clause selects billable activities whose
                ' BilledInvoiceID is 0.
                sqlString &= " (BillableActivity =  'Y') AND (BilledInvoiceID = 0)"
            End If

            If Not String.IsNullOrEmpty(description) Then
                sqlString &= " AND "
                sqlString &= "Results_Activities.Description LIKE '%" & sqlEncode(description) & "%'"
            End If

            If Not String.IsNullOrEmpty(location) Then
                sqlString &= " AND "
                sqlString &= "Results_Activities.Location LIKE '%" & sqlEncode(location) & "%'"
            End If

            If Not status.ToLower.Equals("unselected") Then
                sqlString &= " AND "
                sqlString &= "Results_Activities.ActivityStatus = '" & sqlEncode(status) & "'"
            End If

            If Not String.IsNullOrEmpty(startDateAfter) Then
                sqlString &= " AND "
                ' Both date bounds are strict comparisons, so activities starting exactly on a
                ' boundary date are excluded. SQLDate formats the value for objSystem.DBType.
                sqlString &= "Results_Activities.StartDate > " & SQLDate(objSystem.DBType, CDate(startDateAfter), Nothing)
            End If

            If Not String.IsNullOrEmpty(startDateBefore) Then
                sqlString &= " AND "
                sqlString &= "Results_Activities.StartDate < " & SQLDate(objSystem.DBType, CDate(startDateBefore), Nothing)
            End If

            ' Only when neither date bound is given does a default apply. With includePrior it
            ' selects activities starting today or earlier, and without it, only those starting
            ' today. Today's date is written as an invariant MM/dd/yyyy literal.
            If String.IsNullOrEmpty(startDateAfter) And String.IsNullOrEmpty(startDateBefore) Then
                If includePrior Then
                    sqlString &= " AND "
                    sqlString &= "Results_Activities.StartDate <= '" & Now.Date.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'"
                Else
                    sqlString &= " AND "
                    sqlString &= "Results_Activities.StartDate = '" & Now.Date.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'"
                End If
            End If

            If Not String.IsNullOrEmpty(daySpan) Then
                daySpan = sqlEncode(daySpan.Trim)
                sqlString &= " AND "
                ' Limits EndDate to at most daySpan days after today, with no lower bound. A
                ' daySpan of 7 keeps anything ending within the next week, as well as anything
                ' already ended.
                sqlString &= "EndDate <= DateAdd(day," & daySpan & ",'" & Now.Date.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "')"
            End If

            Dim restriction As String = String.Empty
            restriction = GetRecordRestrictions(objSystem, Global.Results.Tables.ACTIVITIES, "", "")
            If restriction.Length > 0 Then
                sqlString &= " AND " & restriction
            End If

            ' Left joins keep activities with no contact, associate or matching type in both the
            ' count and the list. For those rows, the contact columns come back null.
            Dim fromSQL As New System.Text.StringBuilder
            fromSQL.Append(" FROM Results_Activities")
            fromSQL.Append(" LEFT JOIN  Results_Contacts ON Results_Activities.ContactID =  Results_Contacts.ContactID")
            fromSQL.Append(" LEFT JOIN  Results_ContactAssociates  ON  Results_Activities.AssociateID = Results_ContactAssociates.AssociateID")
            fromSQL.Append(" LEFT JOIN  Lookup_ActivityTypes  ON  Results_Activities.ActivityType = Lookup_ActivityTypes.Code ")

            Dim totalRecord As Integer = 0

            Dim sqlCount As New System.Text.StringBuilder
            sqlCount.Append("SELECT Count(Results_Activities.ActivityID) as recordCount")
            sqlCount.Append(fromSQL.ToString())
            sqlCount.Append(sqlString)

            Dim results As New CommonDBLayer.Arrayset
            If objSystem.objCommonDB.OpenArraySet(sqlCount.ToString, results) = True AndAlso Not results.IsEmptySet Then
                totalRecord = CInt(results("recordCount").Value(-1))
            End If

            If totalRecord > 0 Then
                Dim sqlString2 As New System.Text.StringBuilder
                Dim maxRecords As Integer

                If System.Configuration.ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim mr As String = System.Configuration.ConfigurationManager.AppSettings("MobileMaxResults").ToString
                    If Not Integer.TryParse(mr, maxRecords) Then
                        maxRecords = 50
                    End If
                Else
                    maxRecords = 50
                End If

                ' CONVERT style 101 returns the start and end dates as mm/dd/yyyy text. Rows are
                ' sorted by StartDateTime descending.
                sqlString2.Append("SELECT TOP " & maxRecords & " Results_Activities.ActivityID, Results_Activities.ActivityType," +
                                  " convert(varchar, Results_Activities.StartDateTime, 101) as StartDate, convert(varchar, Results_Activities.EndDateTime, 101) as EndDate," +
                                  " Results_Activities.StartTime, Results_Activities.EndTime, Results_Activities.[Description], Results_Activities.[Location], " +
                                  " Results_Contacts.DisplayName, Results_Contacts.PhoneWork, Results_Contacts.Email")
                sqlString2.Append(fromSQL.ToString())
                sqlString2.Append(sqlString)
                sqlString2.Append(" Order By Results_Activities.StartDateTime Desc")

                Dim dsList As New DataSet
                If objSystem.objCommonDB.OpenDataSet(sqlString2.ToString, dsList, "Activity") = True Then
                    Dim doc As New System.Xml.XmlDocument
                    doc.LoadXml(dsList.GetXml)
                    doc.DocumentElement.SetAttribute("Count", totalRecord)
                    doc.DocumentElement.SetAttribute("MaxRecords", maxRecords)
                    xmlString = doc.OuterXml
                End If
            Else
                ' Zero matches returns an empty string here, whereas the project search returns a
                ' NoRecords element.
                xmlString = ""
            End If

            Return xmlString

        Catch exp As Exception
            ' Validation ArgumentExceptions never pass through this Catch because they are thrown
            ' before the Try.
            WriteEvent(exp.Source, exp.Message, exp.StackTrace, exp.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetActivitySearchResults.  " & exp.Message)
        End Try

    End Function

End Class
