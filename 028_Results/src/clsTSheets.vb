' Keeps Results activities, users, contacts, projects and custom-field values in step with the
' TSheets REST API, mapping each Results record to a TSheets object through the TSheetsID columns
' it writes back. The constructor takes the shared database layer and signed-in user from Program,
' then InitializeObject reads OAuth settings and builds the RestClient that every TSheets call
' goes through. Activity timing runs ActivityStart → CreateTimesheet and ActivityStop/ClockOut →
' ClockIn. Jobcodes are resolved by project, then by contact, then by the default project name,
' and are created on demand. Batch calls read each item's result at its 1-based position under
' results.<type> and treat a _status_code of 300 or more as a failure.
Imports System.Web
Imports Results.TSheets
Imports Newtonsoft.Json.Linq

Public Class clsTSheets

    Private _tsheetsApi As Results.TSheets.RestClient
    Private _objCommonDB As CommonDBLayer.clsCommonDBLayer
    Private _currentUserID As String
    Private _dbType As Integer

    Private _clientID As String
    Private _clientSecret As String
    Private _redirectUri As String
    Private _manualToken As String
    Private _refreshToken As String
    ''' <summary>
    ''' Used as the API root unless the system configuration supplies a non-empty TSheetsBaseUri,
    ''' which InitializeObject checks before the database read.
    ''' </summary>
    Private _baseUri As String = "https://rest.tsheets.com/api/v1"

    Private _connection As Results.TSheets.ConnectionInfo
    Private _authProvider As Results.TSheets.IOAuth2

    ''' <summary>
    ''' Set by InitializeObject from whether a non-blank access token was read. Any exception while
    ''' initialising leaves it False.
    ''' </summary>
    Public isEnabled As Boolean = False
    ''' <summary>
    ''' Returned by BlankTSPassword. Nothing in this class assigns it after construction.
    ''' </summary>
    Private m_strBlankTSPassword As String = "YOUR_TSHEETS_BLANK_PASSWORD"
    ''' <summary>
    ''' Set to "General" in New. It names the jobcode used for activities with no project, contact
    ''' or associate, and for the default clock-in timer. ClockOut compares it without regard to
    ''' case.
    ''' </summary>
    Private m_strDefaultProjectName As String

    ''' <summary>
    ''' Invalid is 1, so ValidAdmin is 2 and ValidNotAdmin is 3. A result left at the type's default
    ''' of 0 matches none of them, which VerfiyPermissionSlip returns when the current-user reply
    ''' lists no users.
    ''' </summary>
    Public Enum TSHeetsPermissionType
        Invalid = 1
        ValidAdmin
        ValidNotAdmin
    End Enum

    ''' <summary>
    ''' The setter only shows a message box and discards the value, so callers can read the value
    ''' but cannot change it.
    ''' </summary>
    Public Property BlankTSPassword As String
        Get
            Return m_strBlankTSPassword
        End Get
        Set(value As String)
            MsgBox("BlankTSPassword is read only")
        End Set
    End Property

    ''' <summary>
    ''' Exposes the connection built by InitializeObject. It is Nothing when no configuration row
    ''' was read. The setter discards the value after a message box.
    ''' </summary>
    Public Property ConnectionInfo As Results.TSheets.ConnectionInfo
        Get
            Return _connection
        End Get
        Set(value As Results.TSheets.ConnectionInfo)
            MsgBox("ConnectionInfo is read only")
        End Set
    End Property


    ''' <summary>
    ''' Depends on _objCommonDB, so New must assign it first. The client fields, tokens, _connection
    ''' and _authProvider are filled only when Results_SystemConfiguration returns a row. The
    ''' RestClient is created either way, after the If block.
    ''' </summary>
    Private Sub InitializeObject()
        Try
            If Not String.IsNullOrEmpty(Program.Sys.Configuration.TSheetsBaseUri) Then _baseUri = Program.Sys.Configuration.TSheetsBaseUri
            Dim strSQL As String = "SELECT TSheetsClientID, TSheetsClientSecret, TSheetsRedirectUri, TSheetsToken, TSheetsRefreshToken FROM Results_SystemConfiguration"
            Dim objRetrieve As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
            If _objCommonDB.OpenArraySet(strSQL, objRetrieve) AndAlso Not objRetrieve.IsEmptySet Then
                _clientID = objRetrieve.Fields("TSheetsClientID").Value
                _clientSecret = objRetrieve.Fields("TSheetsClientSecret").Value
                _redirectUri = objRetrieve.Fields("TSheetsRedirectUri").Value
                _manualToken = objRetrieve.Fields("TSheetsToken").Value
                _refreshToken = objRetrieve.Fields("TSheetsRefreshToken").Value
                ' A blank client ID is replaced before ConnectionInfo is built, so the connection
                ' uses the values SetDefaultResultsOAuth has just stored.
                If String.IsNullOrWhiteSpace(_clientID) Then
                    SetDefaultResultsOAuth()
                End If

                _connection = New Results.TSheets.ConnectionInfo(_baseUri, _clientID, _redirectUri, _clientSecret)
                _authProvider = New StaticAuthentication(_manualToken, _refreshToken)

                ' Enabling depends on the access token alone. A configured client with a blank
                ' token still leaves the integration disabled.
                isEnabled = Not String.IsNullOrWhiteSpace(_manualToken)
            End If

            _tsheetsApi = New RestClient(_connection, _authProvider)

        Catch ex As Exception
            isEnabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Updates the in-memory client fields and the table. The UPDATE has no WHERE clause, so it
    ''' writes every row of Results_SystemConfiguration, and later initialisations read these values
    ''' back.
    ''' </summary>
    Private Sub SetDefaultResultsOAuth()
        _clientID = "YOUR_TSHEETS_CLIENT_ID"
        _clientSecret = "YOUR_TSHEETS_CLIENT_SECRET"
        _redirectUri = "YOUR_TSHEETS_REDIRECT_URI"
        Dim strSQL As String = String.Format("UPDATE Results_SystemConfiguration SET TSheetsClientID = '{0}', TSheetsClientSecret = '{1}', TSheetsRedirectUri = '{2}' ", _clientID, _clientSecret, _redirectUri)
        _objCommonDB.ExecuteSQL(strSQL)
    End Sub

    ''' <summary>
    ''' Starts TSheets timing for an activity. It maps the user, ends any running timer without
    ''' re-clocking, resolves the jobcode, creates the timesheet, and then writes the planned start
    ''' and end times back to Results_Activities. GetTSheetsUserID throws for users with no
    ''' TSheetsID. GetActivityJobcodeID and CreateTimesheet throw when the activity row is missing.
    ''' </summary>
    Public Function ActivityStart(ByVal userID As String, ByVal activityID As Integer, ByVal startDateTime As DateTime) As Dictionary(Of String, String)
        Dim activityTimes As New Dictionary(Of String, String)
        'TSheets setup
        Dim TSheetsUserID As Integer = GetTSheetsUserID(userID)
        Dim clockIn As Dictionary(Of String, String) = GetClockedIn(userID)
        'If the user is currently clockedIn then clock them out without clocking them back in.
        If Not clockIn.Count = 0 Then
            ClockOut(userID, False)
        End If
        ' GetActivityJobcodeID returns an Integer, so the jobcode travels on as its decimal text.
        ' For example, 1234 becomes "1234" and is sent as the jobcode_id string.
        Dim TSheetsJobcodeID As String = String.Empty
        TSheetsJobcodeID = GetActivityJobcodeID(activityID)

        'The start and end time for a newly created task is 2 minutes.  Updating these times is a separate step to creating a timesheet.
        Dim timesheetID As Integer = CreateTimesheet(activityID, TSheetsUserID, TSheetsJobcodeID, startDateTime.ToString("yyyy-MM-ddTHH:mm:ssK"))
        ' CreateTimesheet returns 0 only when the response has no entry at results.timesheets.1.
        ' Error codes of 300 or more already throw inside it.
        If timesheetID = 0 Then
            LogError(String.Format("ActivityStart failed. ActivityID = {0}, StartTime = {1}.", activityID, startDateTime.ToString("yyyy-MM-ddTHH:mm:ssK")))
            Throw New System.Exception("ActivityStart failed.")
        End If

        'TSheets uses 2 minutes for the duration of a Timesheet entry.  For Results we use the DurationTotal in minutes.  After the TSheets timesheetID is created then this number is pulled from Results and the End time is calculated.
        Dim strSQL As String = "SELECT ActivityID, RA.DurationTotal " _
        & "FROM Results_Activities RA " _
        & "WHERE RA.ActivityID = " & activityID
        Dim archivedTimes As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        If _objCommonDB.OpenArraySet(strSQL, archivedTimes) AndAlso Not archivedTimes.IsEmptySet Then
            ' DurationTotal is read as whole minutes. For example, a start of 09:15 with
            ' DurationTotal 45 gives an end of 10:00. A value of 90 makes TimeSpan(0, 90, 0) add 1
            ' hour 30 minutes.
            Dim duration As Integer = archivedTimes.Fields("DurationTotal").Value
            Dim strStartTime As String = WinAPIUtilities.DPS_AMPM(startDateTime.ToString("HH:mm"), "AM/PM")
            Dim strStartDate As String = DateValue(startDateTime)
            Dim dtmEndDateTime As DateTime = startDateTime.Add(New TimeSpan(0, duration, 0))
            Dim strEndTime As String = WinAPIUtilities.DPS_AMPM(dtmEndDateTime.ToString("HH:mm"), "AM/PM")
            Dim strEndDate As String = DateValue(dtmEndDateTime)
            ' ActivityProgress 1 marks the activity as running. ActivityStop later sets it to 2.
            ' The DateTime values are formatted into the SQL text by String.Format under the
            ' current culture.
            Dim strSQL2 As String = String.Format("UPDATE Results_Activities SET StartDateTime = Convert(varchar,'{0}', 101), StartDate = '{1}', StartTime = '{2}', EndDateTime = Convert(varchar,'{3}', 101), EndDate = '{4}', EndTime = '{5}', ActivityProgress = 1  WHERE ActivityID = {6}", startDateTime, strStartDate, strStartTime, dtmEndDateTime, strEndDate, strEndTime, activityID)
            _objCommonDB.ExecuteSQL(strSQL2)

            ' The DateTime values are turned into strings as they enter the Dictionary(Of String,
            ' String). If the activity row vanished after the timesheet was created, the
            ' dictionary comes back empty.
            activityTimes.Add("startDateTime", startDateTime)
            activityTimes.Add("startDate", strStartDate)
            activityTimes.Add("startTime", strStartTime)
            activityTimes.Add("endDateTime", dtmEndDateTime)
            activityTimes.Add("endDate", strEndDate)
            activityTimes.Add("endTime", strEndTime)
        Else
            LogError("ActivityStart: Failed to update times, activityID = " & activityID & " was not found.")
        End If
        Return activityTimes

    End Function

    ''' <summary>
    ''' Ends a TSheets timesheet and mirrors the end time into Results. A timeSheetID of 0 means
    ''' "look it up from Results_Activities.TSheetsID", and the method throws if that is also 0. An
    ''' activityID of 0 skips the Results update, so only TSheets changes. ClockOut relies on this
    ''' for timesheets that no activity references.
    ''' </summary>
    Public Sub ActivityStop(ByVal activityID As Integer, ByVal timeSheetID As Integer, ByVal endDateTime As DateTime, Optional ByVal clockinDefault As Boolean = True)
        If timeSheetID = 0 Then
            timeSheetID = GetTimesheetID(activityID)
            If timeSheetID = 0 Then
                LogError("ActivityStop: activityID = " & activityID & " was not found.")
                Throw New System.Exception("Timesheet for ActivityID " & activityID & " not found")
            End If
        End If

        Dim toEdit As New List(Of JObject)()
        Dim edit As New JObject()
        edit.Add("id", timeSheetID)
        ' The DateTime is stored as a JSON date token, not as the "yyyy-MM-ddTHH:mm:ssK" string
        ' used elsewhere.
        edit.Add("end", endDateTime)
        toEdit.Add(edit)
        Dim strResults As String = Me._tsheetsApi.Edit(Results.TSheets.ObjectType.Timesheets, toEdit)
        Dim obj = JObject.Parse(strResults)
        Dim status = CType(obj.SelectToken("results.timesheets.1"), JObject)
        ' When the response has no results.timesheets.1 entry, nothing else happens: Results is
        ' not updated and no default timer is started.
        If Not IsNothing(status) Then
            If CType(status("_status_code"), Integer) >= 300 Then
                Dim m = CType(status("_status_message"), String)
                Dim x = CType(status("_status_extra"), String)
                Dim r = m & ": " & x
                LogError(String.Format("ActivityStop failed. ActivityID = {0}, EndTime = {1}.  {2}", activityID, endDateTime, r))
                Throw New System.Exception(r)
            End If
            If Not activityID = 0 Then
                Dim strEndTime As String = WinAPIUtilities.DPS_AMPM(endDateTime.ToString("HH:mm"), "AM/PM")
                Dim strEndDate As String = DateValue(endDateTime)

                ' ActivityProgress 2 marks the activity as stopped. TSheetsID is left in place, so
                ' GetActivityStartable reports False for this activity from now on.
                Dim strSQL As String = String.Format("UPDATE Results_Activities SET EndDateTime = Convert(varchar,'{0}', 101), EndDate = '{1}', EndTime = '{2}', ActivityProgress = 2  WHERE ActivityID = {3}", endDateTime, strEndDate, strEndTime, activityID)
                _objCommonDB.ExecuteSQL(strSQL)
            End If

            ' ClockIn is given _currentUserID, the signed-in user, not the owner of the timesheet
            ' that has just ended.
            If clockinDefault Then
                'Start the timer for internal accessing of TSheets
                ClockIn(_currentUserID)
            End If
        End If

    End Sub

    'There are all sorts of possible issues, so if anything goes wrong participate in the wider success failure world and return false, else, it is aok.
    Public Function GetActivityStartable(ByVal activityID As Integer) As Boolean
        ' GetTimesheetID returns 0 both for an activity without a TSheetsID and for an activity ID
        ' with no row, so both count as startable.
        Dim returnValue As Boolean = False
        Dim timeSheetID As Integer = 0
        Try
            'Only allow a new timer to start if one doesn't already exist.
            timeSheetID = GetTimesheetID(activityID)
            'If the timesheet for this activityID is zero then this timer is not running.
            If timeSheetID = 0 Then
                returnValue = True
            End If
        Catch ex As Exception
            LogError(ex.Message)
            Return False
        End Try
        Return returnValue
    End Function

    'There are all sorts of possible issues, so if anything goes wrong participate in the wider success failure world and return false, else, it is aok.
    Public Function GetActivityStoppable(ByVal activityID As Integer) As Boolean
        ' True only when the signed-in user's running timesheet is the one linked to this
        ' activity. If the user has no TSheets mapping, GetClockedIn throws and the Catch turns
        ' that into False.
        Dim returnValue As Boolean = False
        Try
            Dim clockIn As Dictionary(Of String, String) = GetClockedIn(_currentUserID)
            Dim timeSheetID As Integer = GetTimesheetID(activityID)

            If Not clockIn.Count = 0 Then
                ' The stored string is compared with the Integer, so, for example, "5012" matches
                ' a TSheetsID of 5012.
                If clockIn("timesheet_id") = timeSheetID Then
                    returnValue = True
                End If
            End If

        Catch ex As Exception
            LogError(ex.Message)
            Return False
        End Try
        Return returnValue
    End Function
    ''' <summary>
    ''' Opens a timer for the user under the default project jobcode through CreateDefaultTimesheet.
    ''' It throws when the user has no TSheetsID.
    ''' </summary>
    Public Sub ClockIn(strUserID As String)
        Dim TSheetsUserID As Integer = GetTSheetsUserID(strUserID)
        CreateDefaultTimesheet(TSheetsUserID)
    End Sub

    ''' <summary>
    ''' Ends the user's running timer, if there is one, and returns the user's clock-in state as
    ''' re-read from TSheets. That state is empty after a plain clock-out, or describes the new
    ''' default timer when clockinDefault led to a new ClockIn.
    ''' </summary>
    Public Function ClockOut(strUserID As String, Optional ByVal clockinDefault As Boolean = True) As Dictionary(Of String, String)
        Dim clockIn As Dictionary(Of String, String) = New Dictionary(Of String, String)
        clockIn = GetClockedIn(strUserID)

        If Not clockIn.Count = 0 Then
            ' Captured once as an ISO string with offset. The same instant is sent to TSheets and
            ' passed to ActivityStop, which converts it back to DateTime.
            Dim endDateTime As String = Now.ToString("yyyy-MM-ddTHH:mm:ssK")
            Dim clockinProject As String = clockIn("jobcode_name")
            Dim timeSheetID As Integer = clockIn("timesheet_id")
            'Before adding EndTime, the last edited value, it was the EditedOn value or created date.  So, just change this EditedOn value if an activity has not been created from the clocked-in timer, that is, if the clockin is 'ClockedOnGeneral'.
            If clockinProject.Equals(m_strDefaultProjectName, StringComparison.CurrentCultureIgnoreCase) Then
                Dim toEdit As New List(Of JObject)()
                Dim edit As New JObject()
                edit.Add("id", timeSheetID)
                edit.Add("end", endDateTime)
                toEdit.Add(edit)
                Dim strResults As String = Me._tsheetsApi.Edit(Results.TSheets.ObjectType.Timesheets, toEdit)
                Dim obj = JObject.Parse(strResults)
                Dim status = CType(obj.SelectToken("results.timesheets.1"), JObject)
                If Not IsNothing(status) AndAlso CType(status("_status_code"), Integer) >= 300 Then
                    Dim m = CType(status("_status_message"), String)
                    Dim x = CType(status("_status_extra"), String)
                    Dim r = m & ": " & x
                    LogError(String.Format("ActivityStop failed. ActivityID = {0}, EndTime = {1}.  {2}", timeSheetID, endDateTime, r))
                    Throw New System.Exception(r)
                End If

            Else
                ' GetActivityID returns 0 when no activity holds this timesheet ID, and
                ' ActivityStop then updates TSheets only. The False argument stops ActivityStop
                ' from clocking in _currentUserID, so the re-clock below uses strUserID instead.
                Dim activityID As Integer = GetActivityID(timeSheetID)
                ActivityStop(activityID, timeSheetID, endDateTime, False)
                If clockinDefault Then Me.ClockIn(strUserID)

            End If
        End If
        Return GetClockedIn(strUserID)
    End Function

    'This gets the last in-progress timer that was part of this operator's Timesheets.
    Public Function GetClockedIn(strUserID As String) As Dictionary(Of String, String)
        ' Returns an empty dictionary when no on-the-clock timesheet is found, or when the
        ' timesheet's jobcode is missing from supplemental_data. Otherwise it holds jobcode_name,
        ' timesheet_id and timesheet_start.
        Dim returnValue As New Dictionary(Of String, String)
        Dim strReturn As String
        Dim tsUserId As Integer = GetTSheetsUserID(strUserID)
        If tsUserId > 0 Then
            Dim userIdDict As New Dictionary(Of String, String)
            'The database entries in the 'modified_before date', will only return records the interface is concerned about.
            'Workaround: entries are always created as Overnight.  Tasks must be manually finished if the user is still clocked in the next day.  If this doesn't happen then the task will disappear completely from TSheets.
            '  Well not exactly.  Because the date range is based upon the ModifiedOn field from the database, if the GeneralTask is updated during the day (because a showLink is selected for example) and, at midnight it is still in progress, then it would not show up.
            userIdDict.Add("user_ids", tsUserId.ToString)
            ' The cut-off is one day after now, so entries modified up to now are included.
            userIdDict.Add("modified_before", Now.AddDays(1).ToString("yyyy-MM-ddTHH:mm:ssK"))
            userIdDict.Add("on_the_clock", "yes")
            strReturn = _tsheetsApi.Get(ObjectType.Timesheets, userIdDict)

            If Not String.IsNullOrEmpty(strReturn) Then
                Dim timesheets = JObject.Parse(strReturn)
                For Each timesheet In timesheets.SelectTokens("results.timesheets.*")
                    ' Each timesheet's jobcode name comes from the supplemental_data.jobcodes
                    ' section, keyed by the timesheet's jobcode_id.
                    Dim jobcode = CType(timesheets.SelectToken("supplemental_data.jobcodes." & timesheet("jobcode_id").ToString), JObject)
                    If Not IsNothing(jobcode) Then
                        ' Add throws ArgumentException on a repeated key, so the caller gets a
                        ' result only when one matching timesheet has a jobcode in the
                        ' supplemental data.
                        returnValue.Add("jobcode_name", jobcode("name").ToString)
                        returnValue.Add("timesheet_id", timesheet("id").ToString)
                        returnValue.Add("timesheet_start", timesheet("start").ToString)
                    End If
                Next
            End If
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Posts one geolocation for the user, stamped with the local time and offset, and returns the
    ''' new TSheets ID. It returns 0 when the response has no results.geolocations.1 entry, and
    ''' throws on error codes.
    ''' </summary>
    Public Function AddGeolocation(ByVal strUserID As String, ByVal accuracy As String, ByVal latitude As String, ByVal longitude As String, ByVal altitude As String) As Integer
        Dim returnValue As Integer = 0
        Dim TSheetsUserID As Integer = GetTSheetsUserID(strUserID)
        Dim toAdd As New List(Of JObject)()
        Dim geolocation As New JObject()
        geolocation.Add("user_id", TSheetsUserID.ToString)
        geolocation.Add("accuracy", accuracy)
        geolocation.Add("latitude", latitude)
        geolocation.Add("longitude", longitude)
        geolocation.Add("altitude", altitude)
        geolocation.Add("created", Now.ToString("yyyy-MM-ddTHH:mm:ssK"))
        toAdd.Add(geolocation)
        Dim strResults As String = Me._tsheetsApi.Add(Results.TSheets.ObjectType.Geolocations, toAdd)
        Dim obj = JObject.Parse(strResults)
        Dim status = CType(obj.SelectToken("results.geolocations.1"), JObject)
        If Not IsNothing(status) Then
            If CType(status("_status_code"), Integer) >= 300 Then
                Dim m = CType(status("_status_message"), String)
                Dim x = CType(status("_status_extra"), String)
                Dim r = m & ": " & x
                LogError(String.Format("AddGeolocation failed. TSheetUserID = {0}; accuracy = {1}, latitude = {2}, longitude = {3}, altitude = {4}, created = {5}. {6}", TSheetsUserID, accuracy, latitude, longitude, altitude, Now.ToString("yyyy-MM-ddTHH:mm:ssK"), r))
                Throw New System.Exception(r)
            End If
            returnValue = status("id")
        End If

        Return returnValue
    End Function

    'The TSheets jobcodes are the Contacts and/or ShortCodes.  Note that they work in the default timesheet if they are required by the project.
    Private Function CreateJobCode(jobcodeName As String, projectCode As String, contactID As String, associateID As String, Optional ByVal intParentJobcodeID As Integer = 0) As Integer
        Dim returnNumber As Integer = 0
        Dim toAdd As New List(Of JObject)()
        Dim jobCode As New JObject()
        jobCode.Add("name", jobcodeName)
        jobCode.Add("assigned_to_all", "yes")
        If intParentJobcodeID > 0 Then
            jobCode.Add("parent_id", intParentJobcodeID)
        End If
        toAdd.Add(jobCode)
        Dim strResults As String = Me._tsheetsApi.Add(Results.TSheets.ObjectType.Jobcodes, toAdd)

        Dim obj = JObject.Parse(strResults)
        Dim status = CType(obj.SelectToken("results.jobcodes.1"), JObject)
        If Not IsNothing(status) Then
            If CType(status("_status_code"), Integer) >= 300 Then
                Dim m = CType(status("_status_message"), String)
                Dim x = CType(status("_status_extra"), String)
                Dim r = m & ": " & x
                LogError(String.Format("CreateJobCode failed. Name = {0}.  {1}", jobcodeName, r))
                Throw New System.Exception(r)
            End If
            returnNumber = status("id")

            Dim strSQL2 As String = String.Empty
            If Not String.IsNullOrEmpty(projectCode) Then
                strSQL2 = String.Format("UPDATE Results_Projects SET TSheetsID = {0}, TSheetsLastExportedOn = '{1}', TSheetsLastExportedBy = '{2}' WHERE Code = '{3}'", returnNumber, Now, sqlEncode(_currentUserID), sqlEncode(projectCode))
            Else
                strSQL2 = String.Format("UPDATE Results_Contacts SET TSheetsID = {0}, TSheetsLastExportedOn = '{1}', TSheetsLastExportedBy = '{2}' WHERE ContactID = {3}", returnNumber, Now, sqlEncode(_currentUserID), contactID)
            End If
            _objCommonDB.ExecuteSQL(strSQL2)

        End If

        Return returnNumber
    End Function

    ''' <summary>
    ''' Returns the project's stored TSheetsID, creating the jobcode when that ID is 0 or the
    ''' project row is missing. For a nonzero contact, the contact's jobcode is found or created
    ''' first and becomes the parent.
    ''' </summary>
    Private Function GetProjectJobcodeID(ByVal strProjectCode As String, ByVal intContactID As Integer) As Integer
        Dim intProjectID As Integer = 0
        Dim intCompanyID As Integer = 0

        Dim strSQL As String = "SELECT TSheetsID FROM Results_Projects WHERE Code = '" & sqlEncode(strProjectCode) & "' "
        Dim objRetrieve As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        If _objCommonDB.OpenArraySet(strSQL, objRetrieve) AndAlso Not objRetrieve.IsEmptySet Then
            intProjectID = objRetrieve.Fields("TSheetsID").Value
        End If
        If intProjectID = 0 Then
            If intContactID <> 0 Then '(Status is "GeneralTask")
                intCompanyID = GetContactJobcodeID(intContactID)
            End If

            Dim strSQL2 As String = "SELECT ProjectName FROM Results_Projects WHERE Code = '" & sqlEncode(strProjectCode) & "' "
            Dim objRetrieve2 As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
            Dim strProjectName As String
            ' The jobcode name falls back to the project code when there is no project row or the
            ' ProjectName is empty. For example, code "ABC" with a blank ProjectName creates a
            ' jobcode named "ABC".
            If _objCommonDB.OpenArraySet(strSQL2, objRetrieve2) AndAlso Not objRetrieve2.IsEmptySet Then
                strProjectName = objRetrieve2.Fields("ProjectName").Value
            Else
                strProjectName = strProjectCode
            End If
            Dim strJobcode As String = String.Empty
            If Not String.IsNullOrEmpty(strProjectName) Then
                strJobcode = strProjectName
            Else
                strJobcode = strProjectCode
            End If
            intProjectID = CreateJobCode(strJobcode, strProjectCode, intContactID, 0, intCompanyID)

        End If
        Return intProjectID
    End Function


    ''' <summary>
    ''' Returns the contact's stored TSheetsID, or creates a jobcode named after the contact. It
    ''' throws when the ContactID has no row.
    ''' </summary>
    Private Function GetContactJobcodeID(ByVal intContactID As Integer) As Integer
        Dim intCompanyID As Integer = 0

        Dim strSQL As String = "SELECT TSheetsID FROM Results_Contacts WHERE ContactID = " & intContactID
        Dim objRetrieve As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        If _objCommonDB.OpenArraySet(strSQL, objRetrieve) AndAlso Not objRetrieve.IsEmptySet Then
            intCompanyID = objRetrieve.Fields("TSheetsID").Value
        End If
        If intCompanyID = 0 Then
            Dim strSQL2 As String = "SELECT DisplayName FROM Results_Contacts WHERE ContactID = '" & intContactID & "' "
            Dim objRetrieve2 As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
            Dim strContactName As String
            If _objCommonDB.OpenArraySet(strSQL2, objRetrieve2) AndAlso Not objRetrieve2.IsEmptySet Then
                strContactName = objRetrieve2.Fields("DisplayName").Value
            Else
                LogError("GetContactJobcodeID: ContactID = " & intContactID & " was not found.")
                Throw New System.Exception("Contact not found.")
            End If
            ' A blank DisplayName still gives a jobcode name. For example, contact 57 becomes
            ' "ContactID:57".
            Dim strContact As String = String.Empty
            If Not String.IsNullOrEmpty(strContactName) Then
                strContact = strContactName
            Else
                strContact = "ContactID:" & intContactID
            End If
            intCompanyID = CreateJobCode(strContact, String.Empty, intContactID, 0)
        End If

        Return intCompanyID
    End Function

    ''' <summary>
    ''' Picks the jobcode for an activity in order of precedence. A CategoryCode gives a project
    ''' jobcode, with the contact as parent. Otherwise a ContactID gives a contact jobcode. With
    ''' none of CategoryCode, ContactID and AssociateID, the default project is used.
    ''' </summary>
    Private Function GetActivityJobcodeID(ByVal activityID As Integer) As Integer
        Dim intJobcodeID As Integer = 0
        Dim strProjectCode As String = String.Empty
        Dim intContactID As Integer = 0
        Dim intAssociateID As Integer = 0

        Dim strSQL As String = "SELECT ActivityID, RA.CategoryCode, RA.ContactID, RA.AssociateID " _
        & "FROM Results_Activities RA " _
        & "WHERE RA.ActivityID = " & activityID
        Dim objRetrieve As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        If _objCommonDB.OpenArraySet(strSQL, objRetrieve) AndAlso Not objRetrieve.IsEmptySet Then
            strProjectCode = objRetrieve.Fields("CategoryCode").Value
            intContactID = objRetrieve.Fields("ContactID").Value
            intAssociateID = objRetrieve.Fields("AssociateID").Value
        Else
            LogError("GetActivityJobcode: activityID = " & activityID & " was not found.")
            Throw New System.Exception("Activity not found")
        End If

        If String.IsNullOrEmpty(strProjectCode) AndAlso intContactID = 0 AndAlso intAssociateID = 0 Then
            'If all are false then this is a GeneralTask.
            intJobcodeID = GetProjectJobcodeID(m_strDefaultProjectName, 0)
        Else
            ' When only AssociateID is set, neither branch runs and 0 is returned, which
            ' CreateTimesheet then sends as the jobcode.
            If Not String.IsNullOrEmpty(strProjectCode) Then
                intJobcodeID = GetProjectJobcodeID(strProjectCode, intContactID)
            ElseIf Not intContactID = 0 Then 'TSheets replaces 'Company' for 'Contact'.  This is a TSheets 'Jobcode'
                intJobcodeID = GetContactJobcodeID(intContactID)
            End If
        End If
        Return intJobcodeID
    End Function

    ''' <summary>
    ''' Returns the TSheets timesheet linked to the activity, or 0 when the activity has no link or
    ''' no row.
    ''' </summary>
    Private Function GetTimesheetID(ByVal activityID As Integer) As Integer
        Dim timesheetID As Integer = 0
        Dim strSQL As String = "SELECT TSheetsID FROM Results_Activities WHERE ActivityID = " & activityID
        Dim archivedActivityID As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        If _objCommonDB.OpenArraySet(strSQL, archivedActivityID) AndAlso Not archivedActivityID.IsEmptySet Then
            timesheetID = archivedActivityID.Fields("TSheetsID").Value
        End If
        Return timesheetID
    End Function

    ''' <summary>
    ''' Reverse of GetTimesheetID. It returns 0 when no activity holds the timesheet ID.
    ''' </summary>
    Private Function GetActivityID(ByVal timesheetID As Integer) As Integer
        Dim activityID As Integer = 0
        Dim strSQL As String = "SELECT ActivityID FROM Results_Activities WHERE TSheetsID = " & timesheetID
        Dim archivedActivityID As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        If _objCommonDB.OpenArraySet(strSQL, archivedActivityID) AndAlso Not archivedActivityID.IsEmptySet Then
            activityID = archivedActivityID.Fields("ActivityID").Value
        End If
        Return activityID
    End Function

    ''' <summary>
    ''' Builds and posts one timesheet with an empty end, using the activity's description, notes
    ''' and the three custom fields. On success it stores the new ID in Results_Activities. The
    ''' inner join on AssignedTo means an activity whose assignee has no SECUSERS row is reported as
    ''' not found and throws.
    ''' </summary>
    Private Function CreateTimesheet(activityID As String, tsheetUserID As Integer, jobCodeID As String, startDateTime As String) As Integer
        Dim timesheetID As Integer = 0
        Dim toAdd As New List(Of JObject)()
        Dim timesheet As New JObject()
        timesheet.Add("user_id", tsheetUserID)
        timesheet.Add("jobcode_id", jobCodeID)
        timesheet.Add("type", "regular")
        timesheet.Add("start", startDateTime)
        timesheet.Add("end", String.Empty)
        ' ServiceItem is the ProductCode for billable activities, marked 'Y', and the ActivityType
        ' otherwise.
        Dim strSQL As String = "Select ActivityID, RA.Notes, RA.Description, RA.BillableActivity, S.QBI_WageType, CASE WHEN RA.BillableActivity = 'Y' THEN RA.ProductCode ELSE RA.ActivityType END as ServiceItem FROM Results_Activities RA Inner Join SECUSERS S on S.USERID = RA.AssignedTo WHERE RA.ActivityID = " & activityID
        Dim archivedActivityID As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        Dim strNotes As String = String.Empty
        Dim strDescription As String = String.Empty
        Dim strBillable As String = String.Empty
        Dim strWageType As String = String.Empty
        Dim strServiceItem As String = String.Empty
        If _objCommonDB.OpenArraySet(strSQL, archivedActivityID) AndAlso Not archivedActivityID.IsEmptySet Then
            strNotes = archivedActivityID.Fields("Notes").Value
            strDescription = archivedActivityID.Fields("Description").Value
            ' String.Equals yields a Boolean that is stored as text. For example, "y" or "Y"
            ' becomes "True", and anything else becomes "False".
            strBillable = String.Equals(archivedActivityID.Fields("BillableActivity").Value.ToString, "Y", StringComparison.CurrentCultureIgnoreCase)
            strWageType = archivedActivityID.Fields("QBI_WageType").Value
            strServiceItem = archivedActivityID.Fields("ServiceItem").Value
        Else
            LogError("CreateTimesheet: activityID = " & activityID & " was not found.")
            Throw New System.Exception("Activity not found")
        End If
        ' Description and Notes are joined with two spaces, so an empty description leaves the
        ' notes with two leading spaces.
        timesheet.Add("notes", strDescription & "  " & strNotes)
        'determine which custom fields are to be sent.
        Dim dt = GetCustomFields()
        Dim customFields As JObject
        If Not dt Is Nothing Then
            customFields = New JObject
            ' Only rows with a positive Customfield_id and one of the three exact names add a
            ' value, keyed by the field ID as text. Other names are ignored.
            For Each row As DataRow In dt.Rows
                If CInt(row.Item("Customfield_id")) > 0 Then
                    Select Case row.Item("Name")
                        Case "Billable"
                            customFields.Add(row.Item("Customfield_id").ToString, strBillable)
                        Case "Wage Type"
                            customFields.Add(row.Item("Customfield_id").ToString, strWageType)
                        Case "Service Item"
                            customFields.Add(row.Item("Customfield_id").ToString, strServiceItem)
                    End Select

                End If
            Next
            ' The customfields object is attached only when at least one value was added. It is
            ' omitted entirely when the lookup table is empty or unreadable.
            If customFields.HasValues Then timesheet.Add("customfields", customFields)
        End If

        toAdd.Add(timesheet)
        Dim strResults As String = Me._tsheetsApi.Add(Results.TSheets.ObjectType.Timesheets, toAdd)
        Dim obj = JObject.Parse(strResults)
        Dim status = CType(obj.SelectToken("results.timesheets.1"), JObject)
        If Not IsNothing(status) Then
            If CType(status("_status_code"), Integer) >= 300 Then
                Dim m = CType(status("_status_message"), String)
                Dim x = CType(status("_status_extra"), String)
                Dim r = m & ": " & x
                LogError(String.Format("CreateTimesheet failed. ActivityID = {0}, TSheetUserID = {1}, Jobcode = {2}, StartTime = {3}.  {4}", activityID, tsheetUserID, jobCodeID, startDateTime, r))
                Throw New System.Exception(r)
            End If
            timesheetID = status("id")

            Dim strSQL2 As String = String.Format("UPDATE Results_Activities SET TSheetsID = {0}, TSheetsLastExportedOn = '{1}', TSheetsLastExportedBy = '{2}' WHERE ActivityID = '{3}'", timesheetID, Now, sqlEncode(_currentUserID), activityID)
            _objCommonDB.ExecuteSQL(strSQL2)
        End If
        Return timesheetID
    End Function

    ''' <summary>
    ''' Opens a timer for the TSheets user under the default project's jobcode, which is created if
    ''' needed, starting at the current local time. It returns the new timesheet ID, or 0 when the
    ''' response has no status entry.
    ''' </summary>
    Private Function CreateDefaultTimesheet(tsheetUserID As Integer) As Integer
        Dim returnNumber As Integer = 0
        Dim JobcodeID = GetProjectJobcodeID(m_strDefaultProjectName, 0)
        Dim toAdd As New List(Of JObject)()
        Dim timesheet As New JObject()
        timesheet.Add("user_id", tsheetUserID)
        timesheet.Add("jobcode_id", JobcodeID)
        timesheet.Add("type", "regular")
        timesheet.Add("start", Now.ToString("yyyy-MM-ddTHH:mm:ssK"))
        timesheet.Add("end", String.Empty)
        toAdd.Add(timesheet)
        Dim strResults As String = Me._tsheetsApi.Add(Results.TSheets.ObjectType.Timesheets, toAdd)
        Dim obj = JObject.Parse(strResults)
        Dim status = CType(obj.SelectToken("results.timesheets.1"), JObject)
        If Not IsNothing(status) Then
            If CType(status("_status_code"), Integer) >= 300 Then
                Dim m = CType(status("_status_message"), String)
                Dim x = CType(status("_status_extra"), String)
                Dim r = m & ": " & x
                LogError(String.Format("CreateDefaultTimesheet failed. TSheetUserID = {0}, StartTime = {1}.  {2}", tsheetUserID, Now.ToString("yyyy-MM-ddTHH:mm:ssK"), r))
                Throw New System.Exception(r)
            End If
            returnNumber = status("id")
        End If

        Return returnNumber

    End Function

    ''' <summary>
    ''' Queues one push notification per recipient. Recipients come from column 1 of a 1-based
    ''' two-dimensional array, read until a value that is not positive or until row 50. It returns a
    ''' 51-slot array whose slot i holds the API result for recipient i. Slot 0 is never set, and
    ''' every slot is Nothing when the response is empty.
    ''' </summary>
    Public Function SendNotifications(ByVal v_strMessage As String, ByVal v_intRecipientTSheetID(,) As Integer, ByVal v_dtmSendAt As Date) As Newtonsoft.Json.Linq.JObject()
        Dim strDeliveryTime As String
        Dim intHours, intMins As Integer
        Dim strGMT As String
        Dim dtmDeliveryAt As Date
        Dim toAdd As New List(Of JObject)()
        Dim strReturn As String
        Dim i As Integer
        Dim ReturnCodeArray(50) As Newtonsoft.Json.Linq.JObject

        ' The handler shows the error and resumes at the statement after the failing one, so the
        ' method still reaches the return of ReturnCodeArray.
        On Error GoTo ErrorHandler
        SendNotifications = Nothing
        i = 1
        Do While i <= 50 AndAlso v_intRecipientTSheetID(i, 1) > 0
            Dim noti As New JObject()

            'TSHeets json method is "push", "email" or "both"
            noti.Add("user_id", v_intRecipientTSheetID(i, 1).ToString)
            noti.Add("method", "push")
            noti.Add("message", v_strMessage)
            noti.Add("precheck", "none")
            ' Dates in or before 1980 mean "no scheduled time", and delivery_time is then omitted.
            If Year(v_dtmSendAt) > 1980 Then
                'TSheets Takes date in GMT: 2000-01-01T6:00:00+00:00
                strGMT = v_dtmSendAt.ToString("zzz", System.Globalization.CultureInfo.InvariantCulture)
                ' For an offset of "-03:30", Left gives "-03", so the hours are -3. Right gives
                ' "30", which is negated to -30 minutes. Subtracting both adds 3 h 30 min. At
                ' offset +10:00, 16:00 local becomes 06:00 and is sent with a "+00:00" suffix.
                intHours = Val(Left(strGMT, 3))
                intMins = Val(Right(strGMT, 2))
                If Left(strGMT, 1) = "-" Then intMins = -intMins
                dtmDeliveryAt = DateAdd(DateInterval.Hour, -intHours, v_dtmSendAt)
                dtmDeliveryAt = DateAdd(DateInterval.Minute, -intMins, dtmDeliveryAt)
                strDeliveryTime = dtmDeliveryAt.ToString("s", System.Globalization.CultureInfo.InvariantCulture) & "+00:00"
                noti.Add("delivery_time", strDeliveryTime)
            End If
            toAdd.Add(noti)
            i = i + 1
        Loop
1000:
        strReturn = Me._tsheetsApi.Add(Results.TSheets.ObjectType.Notifications, toAdd)
        If strReturn = "" Then
            MsgBox("The TSheets Permission Slip is not valid.  Please use the Setup, Integration options to get a valid TSheets permission slip.")
        Else
1100:
            ' Results are keyed by each item's 1-based position in the request, so index i lines
            ' up with the i-th recipient queued above.
            For i = 1 To toAdd.Count()
                Dim obj = JObject.Parse(strReturn)
                ReturnCodeArray(i) = CType(obj.SelectToken("results.notifications." & Trim(i)), JObject)
            Next
        End If
1200:
        SendNotifications = ReturnCodeArray
        Exit Function
ErrorHandler:
        MsgBox("Please report error creating tsheets notification: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Adds or edits TSheets users for the Results user IDs in column 1 of a 1-based
    ''' two-dimensional array, read until the first blank. It reports each row's outcome in column 3
    ''' and appends failures to r_strErrors. It returns False only when some row hits an unhandled
    ''' status.
    ''' </summary>
    Public Function CreateOrUpdateUsers(ByRef r_strResultsUserIDs(,) As String, ByRef r_strErrors As String) As Boolean
        Dim strSQL, strSalt As String
        Dim objRetrieve As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        Dim intNum As Integer 'conversion to number from TSheets.
        Dim toAdd As New List(Of JObject)()
        Dim strResult As String
        Dim blnFirstSpot As Boolean
        Dim strId As String
        Dim i, k As Integer
        Dim intTSheetsID As Integer
        Dim strStatusCode As String

        CreateOrUpdateUsers = True
        blnFirstSpot = True
        i = 1
        'Setup JSON object
        Do While r_strResultsUserIDs(i, 1) > ""
            strId = r_strResultsUserIDs(i, 1)
            blnFirstSpot = False
            Dim user As New JObject()
            ' Obtain values from Results.  Send these on to TSheets. 

            ' Get Results values
            On Error GoTo ErrorHandler
            ' The left join lets a user without an employee contact still be sent, with an empty
            ' mobile number.
            strSQL = "SELECT SecUsers.*, PhoneMobile From SecUsers "
            strSQL = strSQL + " Left Join Results_Contacts ON SecUsers.EmployeeContactID = Results_Contacts.ContactID "
            strSQL = strSQL + " WHERE UserID = " & WinAPIUtilities.SQLString(strId)
            Call _objCommonDB.OpenArraySet(strSQL, objRetrieve)
            With objRetrieve.Fields
                'see if we know the TSheetsID
                intNum = QBIGlobals.NullZ(.Item("TSheetsID").Value)
                If intNum > 0 Then
                    ' Including the stored TSheets ID turns this item into an update of that user
                    ' rather than a new user.
                    user.Add("id", intNum)
                End If
                user.Add("username", .Item("UserID").Value.ToString)
                user.Add("first_name", SWUtilities.xx_uncrypt(.Item("FIELD2").value).ToString)
                user.Add("last_name", SWUtilities.xx_uncrypt(.Item("FIELD3").value).ToString)
                strSalt = SWUtilities.xx_uncrypt(.Item("FIELD6").value).ToString
                user.Add("password", strSalt)
                user.Add("email", .Item("EmailAddress").Value.ToString)
                user.Add("require_password_change", "false")
                user.Add("mobile_number", .Item("PhoneMobile").Value.ToString)

            End With

            ' Load object
            toAdd.Add(user)
            i = i + 1
        Loop

        'Send TSheets data and evaluate returns

        ' Determine if add or edit
        If intNum = 0 Then 'Add
            strResult = Me._tsheetsApi.Add(Results.TSheets.ObjectType.Users, toAdd)
        Else
            strResult = Me._tsheetsApi.Edit(Results.TSheets.ObjectType.Users, toAdd)
        End If

        ' Evaluate results
        i = i - 1
        If strResult <> "" Then
            Dim TSheetsResults = JObject.Parse(strResult)
            For k = 1 To i
                strId = r_strResultsUserIDs(k, 1)
                Dim status = CType(TSheetsResults.SelectToken("results.users." & Trim(k)), JObject)
                intTSheetsID = QBIGlobals.NullZ(status("id"))
                strStatusCode = QBIGlobals.NullB(status("_status_code"))
                ' Column 3 first gets the negated TSheets ID, so a successful user with ID 4521 is
                ' reported as -4521. Later branches overwrite it.
                r_strResultsUserIDs(k, 3) = -intTSheetsID
                If intTSheetsID <> 0 And strStatusCode = "200" Then
                    SaveUserExportInfo(strId, intTSheetsID)
                Else
                    Dim user2 As JObject = toAdd.Item(k - 1)
                    intNum = QBIGlobals.NullZ(user2("id"))
                    ' A duplicate username on a row sent without an ID means the user exists in
                    ' TSheets already. The ID is looked up by username and stored, and column 3
                    ' gets it as a positive number.
                    If InStr(QBIGlobals.NullB(status("_status_extra")), "Duplicate username", CompareMethod.Binary) > 0 And intNum = 0 Then
                        'The user exists in TSheets but Results did not know its ID.  Go and look for it by name.
                        intNum = GetTSheetsUserIDFromTSheets(strId)
                        strSQL = "Update SecUsers set TSheetsID = " & intNum
                        strSQL = strSQL + " where UserID = " & WinAPIUtilities.SQLString(strId)
                        _objCommonDB.ExecuteSQL(strSQL)
                        r_strResultsUserIDs(k, 3) = intNum
                    ElseIf strStatusCode = "503" Then
                        r_strResultsUserIDs(k, 3) = "0"
                        strSQL = "Update SecUsers set TSheetsID = 0 "
                        strSQL = strSQL + " where UserID = " & WinAPIUtilities.SQLString(strId)
                        _objCommonDB.ExecuteSQL(strSQL)
                    Else
                        r_strErrors = r_strErrors & "Add/Edit user problem  for " & strId & ": " & QBIGlobals.NullB(status("_status_extra")) & vbCrLf
                        ' -99999 marks a row that failed for any other reason. The message for it
                        ' was appended to r_strErrors.
                        r_strResultsUserIDs(k, 3) = -99999
                        CreateOrUpdateUsers = False
                    End If
                End If
            Next
        End If
        Exit Function
ErrorHandler:
        MsgBox("Please report error creating tsheets user " & strId & ": " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function

    Private Sub SaveUserExportInfo(v_strUserID As String, v_intTSheetsID As Integer)
        SaveStringKeyExportInfo(v_strUserID, v_intTSheetsID, "SecUsers", "UserID")
    End Sub

    ''' <summary>
    ''' Stamps a Results row with the export time, the signed-in user and the TSheets ID. The key
    ''' value is passed through WinAPIUtilities.SQLString, while the table and key field names go
    ''' into the SQL text as given, so callers pass fixed names.
    ''' </summary>
    Public Sub SaveStringKeyExportInfo(v_strResultsID As String, v_intTSheetsID As Integer, v_strResultsTable As String, v_strResultsKeyField As String)
        Dim strSQL As String
        strSQL = "Update " & v_strResultsTable & " set TSheetsLastExportedOn = " & SWUtilities.SQLDate(_dbType, Now, Now) & ","
        strSQL = strSQL + "TSheetsLastExportedBy = " & WinAPIUtilities.SQLString(_currentUserID) & ", TSheetsID = " & v_intTSheetsID
        strSQL = strSQL + " WHERE " & v_strResultsKeyField & " = " & WinAPIUtilities.SQLString(v_strResultsID)
        _objCommonDB.ExecuteSQL(strSQL)
    End Sub

    ''' <summary>
    ''' Same as SaveStringKeyExportInfo, except that the key is placed unquoted, so it must be
    ''' numeric text such as a ContactID.
    ''' </summary>
    Private Sub SaveNumericKeyExportInfo(v_intResultsID As String, v_intTSheetsID As Integer, v_strResultsTable As String, v_strResultsKeyField As String)
        Dim strSQL As String
        strSQL = "Update " & v_strResultsTable & " set TSheetsLastExportedOn = " & SWUtilities.SQLDate(_dbType, Now, Now) & ","
        strSQL = strSQL + "TSheetsLastExportedBy = " & WinAPIUtilities.SQLString(_currentUserID) & ", TSheetsID = " & v_intTSheetsID
        strSQL = strSQL + " WHERE " & v_strResultsKeyField & " = " & v_intResultsID
        _objCommonDB.ExecuteSQL(strSQL)
    End Sub

    ''' <summary>
    ''' Throws, rather than returning 0, when the user has no SECUSERS row or a zero TSheetsID.
    ''' ActivityStart, ClockIn, ClockOut and GetClockedIn therefore throw for users who are not
    ''' mapped.
    ''' </summary>
    Private Function GetTSheetsUserID(userID As String) As Integer
        Dim strSQL As String = "SELECT TSheetsID FROM SECUSERS WHERE USERID = '" & sqlEncode(userID) & "'"
        Dim archivedUserID As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        Dim strTSUserID As Integer = 0
        If _objCommonDB.OpenArraySet(strSQL, archivedUserID) AndAlso Not archivedUserID.IsEmptySet Then
            strTSUserID = archivedUserID.Fields("TSheetsID").Value
        End If
        If strTSUserID = 0 Then
            LogError("GetTSheetsUserID: userID = " & userID & " was not found.")
            Throw New System.Exception("User is not in TSheets")
        End If
        Return strTSUserID
    End Function


    ''' <summary>
    ''' Looks up users by username. When several match, the loop keeps the ID of the last one. It
    ''' returns 0 when none match.
    ''' </summary>
    Private Function GetTSheetsUserIDFromTSheets(v_strUserID As String) As Integer
        ' Interrogate TSheets and return the ID for the UserName
        Dim strReturn As String
        Dim Dict As New Dictionary(Of String, String)
        Dim returnNumber As Integer
        Dict.Add("usernames", v_strUserID)
        strReturn = _tsheetsApi.Get(ObjectType.Users, Dict)
        Dim TSheetsResults = JObject.Parse(strReturn)
        ' TSheets can return more than one match.
        For Each user In TSheetsResults.SelectTokens("results.users.*")
            returnNumber = user("id")
        Next
        GetTSheetsUserIDFromTSheets = returnNumber
    End Function

    ''' <summary>
    ''' Looks up items of one custom field by name. Like the user lookup, it keeps the last match
    ''' and returns 0 for none.
    ''' </summary>
    Private Function GetTSheetsCustomIDFromTSheets(v_strCustomText As String, v_intCustomFieldID As Integer) As Integer
        ' Interrogate TSheets and return the ID for the Customfield DESCRIPTION
        Dim strReturn As String
        Dim Dict As New Dictionary(Of String, String)
        Dim returnNumber As Integer
        Dict.Add("customfield_id", v_intCustomFieldID)
        Dict.Add("name", v_strCustomText)
        strReturn = _tsheetsApi.Get(ObjectType.CustomFieldItems, Dict)
        Dim TSheetsResults = JObject.Parse(strReturn)
        For Each user In TSheetsResults.SelectTokens("results.customfielditems.*")
            returnNumber = user("id")
        Next
        GetTSheetsCustomIDFromTSheets = returnNumber
    End Function
    ''' <summary>
    ''' Adds or edits one jobcode per contact from a 1-based two-dimensional array: column 1 is the
    ''' ContactID, column 2 is the known TSheets ID and column 3 is the name. Rows are read until
    ''' column 1 is not positive. It returns the TSheets ID at each row's index, or 0 for rows that
    ''' failed or were found disabled.
    ''' </summary>
    Public Function CreateOrUpdateJobFromContact(v_strResultsContacts(,) As String) As Integer()
        Dim intInitialTSheetID As Integer
        Dim strSQL As String
        Dim toAdd As New List(Of JObject)()
        Dim intInx, intNum As Integer
        Dim ReturnValue() As Integer
        Dim strResult As String
        Dim intTSheetsID As Integer
        Dim intStatusCode As Integer

        ReDim ReturnValue(UBound(v_strResultsContacts))
        'Setup JSON object
        intInx = 1
        Do While v_strResultsContacts(intInx, 1) > 0
            On Error GoTo ErrorHandler
            Dim cust As New JObject()
            intInitialTSheetID = v_strResultsContacts(intInx, 2)
            If intInitialTSheetID > 0 Then
                cust.Add("id", intInitialTSheetID)
            End If
            cust.Add("name", v_strResultsContacts(intInx, 3))
            toAdd.Add(cust)
            intInx = intInx + 1
        Loop

        ' Determine if add or edit
        If intInitialTSheetID = 0 Then 'Add
            strResult = Me._tsheetsApi.Add(Results.TSheets.ObjectType.Jobcodes, toAdd)
        Else
            strResult = Me._tsheetsApi.Edit(Results.TSheets.ObjectType.Jobcodes, toAdd)
        End If

        ' Evaluate results
        If strResult <> "" Then
            intInx = intInx - 1
            Dim TSheetsResults = JObject.Parse(strResult)
            For intNum = 1 To intInx
                Dim status = CType(TSheetsResults.SelectToken("results.jobcodes." & Trim(intNum)), JObject)
                intTSheetsID = QBIGlobals.NullZ(status("id"))
                intStatusCode = QBIGlobals.NullZ(status("_status_code"))
                ' Statuses 200 and 202 both count as success. The new or confirmed ID is saved to
                ' Results_Contacts and returned for that row.
                If intStatusCode = 200 Or intStatusCode = 202 Then 'Note that TSheets can return duplicate - Custom Field must be unique
                    SaveNumericKeyExportInfo(v_strResultsContacts(intNum, 1), intTSheetsID, "Results_Contacts", "ContactID")
                    ReturnValue(intNum) = intTSheetsID
                ElseIf intStatusCode = 417 And v_strResultsContacts(1, 2) > 0 Then 'Not found
                    'If we thought it was there, assume it was disabled in TSheets.
                    ReturnValue(intNum) = 0
                    strSQL = "Update Results_Contacts set TSheetsID = 0 where ContactID = " & v_strResultsContacts(intNum, 1)
                    _objCommonDB.ExecuteSQL(strSQL)
                Else
                    'Code 401 is returned from TSheets when there is an authentication problem.  Show this message.
                    MsgBox("Add/Edit jobcode failed for Contact ID " & v_strResultsContacts(intNum, 1) & vbCrLf & QBIGlobals.NullB(status("_status_extra")))
                End If
            Next
        End If
        CreateOrUpdateJobFromContact = ReturnValue
        Exit Function
ErrorHandler:
        MsgBox("Please report error creating tsheets jobcode: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Adds or edits child jobcodes for projects from parallel 1-based arrays, read until a blank
    ''' short code. It returns True when at least one row succeeds, and the function's default False
    ''' otherwise.
    ''' </summary>
    Public Function CreateOrUpdateSubJobFromProject(v_strName() As String, v_strShortCode() As String, v_intInitialTSheetID() As Integer, v_intParentTSheetID() As Integer) As Boolean
        Dim intInx, intNum As Integer
        Dim toAdd As New List(Of JObject)()
        Dim strName As String
        Dim intPosition As Integer
        Dim strResult As String
        Dim TSheetsResults As JObject
        Dim intTSheetsID As Integer
        Dim strSQL As String
        Dim intStatusCode As Integer

        On Error GoTo ErrorHandler
        'Setup JSON object
        intInx = 1
        Do Until v_strShortCode(intInx) = ""
            Dim cust As New JObject()
            If v_intInitialTSheetID(intInx) > 0 Then
                cust.Add("id", v_intInitialTSheetID(intInx))
            End If
            'strShortCode=  shortcode + "|" +  DisplayName
            ' TSheets does not want the DisplayName concatenated.  It is displayed in the tsheets company and under the code.
            strName = v_strShortCode(intInx)
            intPosition = InStr(strName, "|")
            'If intPosition < 2, leave name concatenated.  This numbering system is only used to test Results and probably never exists in a clients file
            If intPosition > 1 Then strName = Trim(Left(strName, intPosition - 1))
            cust.Add("name", strName)
            ' parent_id is sent even when it is 0.
            cust.Add("parent_id", v_intParentTSheetID(intInx))
            toAdd.Add(cust)
            intInx = intInx + 1
        Loop

        ' Determine if add or edit
        If v_intInitialTSheetID(1) = 0 Then 'Add
            strResult = Me._tsheetsApi.Add(Results.TSheets.ObjectType.Jobcodes, toAdd)
        Else
            strResult = Me._tsheetsApi.Edit(Results.TSheets.ObjectType.Jobcodes, toAdd)
        End If

        ' Evaluate results
        If strResult <> "" Then
            intInx = intInx - 1
            TSheetsResults = JObject.Parse(strResult)
            intNum = 1
            For intNum = 1 To intInx
                Dim status = CType(TSheetsResults.SelectToken("results.jobcodes." & Trim(intNum)), JObject)
                intTSheetsID = QBIGlobals.NullZ(status("id"))
                intStatusCode = QBIGlobals.NullZ(status("_status_code"))
                If intStatusCode = 200 Or intStatusCode = 202 Then 'Note that TSheets can return duplicate - Custom Field must be unique
                    ' The export stamp is keyed on the short code as passed, including any "|"
                    ' suffix, not on the trimmed name sent to TSheets.
                    SaveStringKeyExportInfo(v_strShortCode(intNum), intTSheetsID, "Results_Projects", "Code")
                    CreateOrUpdateSubJobFromProject = True
                ElseIf intStatusCode = 417 And v_intInitialTSheetID(1) > 0 Then 'Not found
                    'If we thought it was there, assume it was disabled in TSheets.
                    strSQL = "Update Results_Projects set TSheetsID = 0 where Code = " & WinAPIUtilities.SQLString(v_strShortCode(intNum))
                    _objCommonDB.ExecuteSQL(strSQL)
                Else
                    MsgBox("Add/Edit jobcode failed for Project Code " & v_strShortCode(intNum) & vbCrLf & QBIGlobals.NullB(status("_status_message")) & vbCrLf & QBIGlobals.NullB(status("_status_extra")))
                End If
            Next
        End If
        Exit Function
ErrorHandler:
        MsgBox("Please report error creating tsheets sub-job " & v_strShortCode(intNum) & ": " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Inserts one mapping row per TSheets user, pairing the username with the TSheets user ID.
    ''' Running it twice inserts the pairs again.
    ''' </summary>
    Public Sub SetupDemoData()
        ' This sub is to add records to Results_TSheets_UsersMapping to auto-import the user.  This was needed for demo data
        Dim strReturn As String
        strReturn = _tsheetsApi.Get(ObjectType.Users)
        Dim usersJObject = JObject.Parse(strReturn)
        Dim users = usersJObject.SelectTokens("results.users.*")
        Dim userArray = users.ToArray()
        For Each user In users
            Dim strSQL = String.Format("INSERT INTO Results_TSheets_UsersMapping (Results_UserID, TSheets_UserID) VALUES('{0}',{1})", user("username"), user("id"))
            _objCommonDB.ExecuteSQL(strSQL)
        Next
    End Sub

    ''' <summary>
    ''' Returns the enumerable of user tokens from results.users, or Nothing when the response is
    ''' empty. A "U:" prefix asks for one username, an "I:" prefix asks for one ID, and anything
    ''' else lists all users. For example, "U: op1" queries the username "op1".
    ''' </summary>
    Public Function GetUserList(Optional v_strOneUser As String = "")
        'Obtain the list of users.
        'V_strOneUser argument added 29-Oct-2017 to allow form to pass RAto.AssignedTo as a username.
        'Form has no other mechanism to get the tsheets_userid and will blindly pass  TSheets_userid if received enmass
        Dim strReturn As String
        Dim userJsonReturn As JObject
        If Left(v_strOneUser, 2) = "U:" Or Left(v_strOneUser, 2) = "I:" Then 'Single user requested
            Dim userDict As New Dictionary(Of String, String)
            If Left(v_strOneUser, 2) = "U:" Then
                userDict.Add("usernames", Trim(Mid(v_strOneUser, 3)))
            Else
                'This branch will never execute as RAto.AssignedTo contains a Results_UserID, not a TSheet_UserID
                userDict.Add("id", Trim(Mid(v_strOneUser, 3)))
            End If
            strReturn = _tsheetsApi.Get(ObjectType.Users, userDict)
        Else
            strReturn = _tsheetsApi.Get(ObjectType.Users)
        End If
        If strReturn > "" Then
            userJsonReturn = JObject.Parse(strReturn)
            GetUserList = userJsonReturn.SelectTokens("results.users.*")
        Else
            GetUserList = Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the jobcode tokens. An empty response makes JObject.Parse throw, which reaches the
    ''' caller.
    ''' </summary>
    Public Function GetJobcodesList()
        Dim strReturn As String
        Dim jobcodeJsonReturn As JObject
        strReturn = _tsheetsApi.Get(ObjectType.Jobcodes)
        jobcodeJsonReturn = JObject.Parse(strReturn)
        GetJobcodesList = jobcodeJsonReturn.SelectTokens("results.jobcodes.*")
    End Function

    ''' <summary>
    ''' Lists the items of one custom field, filtered by its TSheets customfield_id.
    ''' </summary>
    Public Function GetCustomFieldItemList(v_intCustomListID As Integer)
        ' The CustomFieldItems are the possible values for a particular CustomFieldName
        Dim strReturn As String
        Dim jobcodeJsonReturn As JObject
        Dim Dict As New Dictionary(Of String, String)
        Dict.Add("customfield_id", v_intCustomListID)
        strReturn = _tsheetsApi.Get(ObjectType.CustomFieldItems, Dict)
        jobcodeJsonReturn = JObject.Parse(strReturn)
        GetCustomFieldItemList = jobcodeJsonReturn.SelectTokens("results.customfielditems.*")
    End Function

    ''' <summary>
    ''' Lists every custom field defined in TSheets. ImportTSheetCustomFields filters this list down
    ''' to the three fields it stores.
    ''' </summary>
    Public Function GetCustomFieldList_FromTSheets()
        ' CustomFields is the list of Field types
        Dim strReturn As String
        Dim jobcodeJsonReturn As JObject
        strReturn = _tsheetsApi.Get(ObjectType.CustomFields)
        jobcodeJsonReturn = JObject.Parse(strReturn)
        GetCustomFieldList_FromTSheets = jobcodeJsonReturn.SelectTokens("results.customfields.*")
    End Function
    ''' <summary>
    ''' Returns the Customfield_id of the 'Service Item' row only when exactly one such row exists,
    ''' and 0 for none, several, or an unreadable table. DataTable.Select returns an empty array
    ''' rather than Nothing when nothing matches.
    ''' </summary>
    Public Function GetServiceItemID() As Integer
        Dim dt = GetCustomFields()
        Dim intReturn As Integer = 0
        If Not dt Is Nothing Then
            Dim dr() As DataRow = dt.Select("Name = 'Service Item'")
            If Not dr Is Nothing Then
                If dr.Count = 1 Then intReturn = dr(0).Item("CustomField_id")
            End If
        End If
        Return intReturn
    End Function

    ''' <summary>
    ''' Reads the locally imported custom-field lookup that CreateTimesheet and GetServiceItemID
    ''' use. It returns Nothing when OpenDataSet reports failure.
    ''' </summary>
    Public Function GetCustomFields() As DataTable
        ' CustomFields is the list of Customfield types. We only need 1 Service Item query
        Dim strSQL As String
        Dim dsCustomFields As New DataSet
        strSQL = "SELECT * From Lookup_TSheetsCustomFields"
        If _objCommonDB.OpenDataSet(strSQL, dsCustomFields, "LookupCustomFields") Then
            GetCustomFields = dsCustomFields.Tables("LookupCustomFields")
        Else
            GetCustomFields = Nothing
        End If
    End Function

    Public Sub ImportTSheetCustomFields()
        ' Only the Service Item, Billable and Wage Type custom fields are imported into the Results database.
        Dim objGetData = GetCustomFieldList_FromTSheets()
        ' The DELETE and every INSERT are joined into one batch and run by a single ExecuteSQL
        ' call, so the table is rebuilt from the TSheets list. If none of the three fields exist
        ' there, the batch only empties the table.
        Dim strSQL As String = "DELETE FROM Lookup_TSheetsCustomFields"
        For Each item In objGetData
            If item("name") = "Service Item" OrElse item("name") = "Billable" OrElse item("name") = "Wage Type" Then
                ' Active becomes 1 or 0, and the two TSheets timestamps and the import time are
                ' formatted for _dbType by SWUtilities.SQLDate.
                strSQL = strSQL & String.Format(" INSERT INTO [dbo].[Lookup_TSheetsCustomFields]([Name],[Customfield_id],[Short_code],[Active],[Last_modified],[Created],[LastImport])VALUES('{0}',{1},'{2}',{3},{4},{5},{6})", sqlEncode(item("name").ToString), CLng(item("id")), sqlEncode(item("short_code").ToString), If(CBool(item("active")), 1, 0), SWUtilities.SQLDate(_dbType, item("last_modified").ToString), SWUtilities.SQLDate(_dbType, item("created").ToString), SWUtilities.SQLDate(_dbType, DateTime.Now))
            End If
        Next
        _objCommonDB.ExecuteSQL(strSQL)

    End Sub

    ''' <summary>
    ''' Adds or edits items of one custom field from parallel 1-based arrays, read until a blank
    ''' text. It returns a 52-slot array holding each item's TSheets ID at its position, with 0 for
    ''' failures. Slot 0 is unused.
    ''' </summary>
    Public Function CreateOrUpdateCustomFields(v_intCustomListID As Integer, v_strCustomText() As String, v_intInitialTSheetID() As Integer) As Integer()
        'Note re-write to allow for the increased Custom List size.
        Dim intInx, intNum As Integer
        Dim toAdd As New List(Of JObject)()
        Dim cust As JObject
        Dim intTSheetIDOfExistingInTSheets As Integer
        Dim ReturnValue(51) As Integer
        Dim strStatus, strResult As String

        On Error GoTo ErrorHandler
        'Setup JSON object
1000:
        intInx = 1
        Do While v_strCustomText(intInx) > ""
            cust = New JObject()
            If v_intInitialTSheetID(intInx) > 0 Then
                cust.Add("id", v_intInitialTSheetID(intInx))
            End If
            cust.Add("name", v_strCustomText(intInx))
            cust.Add("customfield_id", v_intCustomListID.ToString)
2000:
            toAdd.Add(cust)
            intInx = intInx + 1
        Loop

3000:
        ' Determine if add or edit
        If v_intInitialTSheetID(1) = 0 Then
            strResult = Me._tsheetsApi.Add(ObjectType.CustomFieldItems, toAdd)
        Else
            strResult = Me._tsheetsApi.Edit(ObjectType.CustomFieldItems, toAdd)
        End If

        ' Evaluate results
4000:
        If strResult <> "" Then
            intInx = intInx - 1
            Dim TSheetsResults = JObject.Parse(strResult)
            For intNum = 1 To intInx
                cust = CType(TSheetsResults.SelectToken("results.customfielditems." & Trim(intNum)), JObject)
                ReturnValue(intNum) = QBIGlobals.NullZ(cust("id"))
                ' A missing ID marks a failed item. Only then are the status and extra text
                ' examined.
                If ReturnValue(intNum) = 0 Then
                    strStatus = QBIGlobals.NullB(cust("_status_code"))
                    ' A duplicate during an add means the item already exists in TSheets, so its
                    ' ID is fetched by name and returned in place of 0.
                    If InStr(QBIGlobals.NullB(cust("_status_extra")), "Duplicate field", CompareMethod.Binary) > 0 And v_intInitialTSheetID(1) = 0 Then
                        'The TSheets ID was not known by Results but did exist in TSheets.  We need to get the TSheets id, update Results and continue on.
                        intTSheetIDOfExistingInTSheets = GetTSheetsCustomIDFromTSheets(v_strCustomText(intNum), v_intCustomListID)
                        ReturnValue(intNum) = intTSheetIDOfExistingInTSheets
                    ElseIf strStatus = "503" Then 'Just a backed-up work machine that makes errors at random times.
                        ReturnValue(intNum) = 0
                    Else
                        Dim msg As String = "Add/Edit service item failed for " & v_strCustomText(intNum) & "TSID: " & v_intInitialTSheetID(intNum) & vbCrLf & QBIGlobals.NullB(cust("_status_message")) & vbCrLf & QBIGlobals.NullB(cust("_status_extra"))
                        If msg.ToString.Contains("""Custom Fields"" add-on is not installed") Then
                            msg = msg & vbCrLf & "Ensure Advanced Tracking add-on is installed in TSheets"
                        End If
                        MsgBox(msg)
                        ReturnValue(intNum) = 0
                    End If
                    ' Pauses an attached debugger after any item that came back without an ID,
                    ' including those recovered by lookup.
                    If Debugger.IsAttached Then Debugger.Break()
                End If
            Next
        End If
5000:
        CreateOrUpdateCustomFields = ReturnValue
        Exit Function
ErrorHandler:
        MsgBox("Please report error creating tsheets custom " & intInx & " " & v_strCustomText(intInx) & ": " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function

    Private Sub LogError(ByVal errorMessage As String)
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a single-quoted SQL literal. For example,
    ''' it's becomes it''s.
    ''' </summary>
    Private Function sqlEncode(ByVal sqlValue As String) As String
        Return Replace(sqlValue, "'", "''")
    End Function

    ''' <summary>
    ''' The database layer, user ID and DB type must be set before InitializeObject, which queries
    ''' the database and builds the TSheets client.
    ''' </summary>
    Public Sub New()
        _objCommonDB = Program.CommonDB
        _currentUserID = Program.Security.ProperUserID
        _dbType = Program.Sys.DB_Type
        m_strDefaultProjectName = "General"
        InitializeObject()
    End Sub

    ''' <summary>
    ''' Classifies the stored token by asking TSheets for the current user. An empty reply means
    ''' Invalid. Otherwise the admin permission decides between ValidAdmin and ValidNotAdmin, and
    ''' the user's client_url is passed back through r_strClient_URL. The form, when given, shows
    ''' the hourglass cursor during the call.
    ''' </summary>
    Public Function VerfiyPermissionSlip _
            (ByVal v_blnShowMsg As Boolean, ByRef frmA As Form, Optional ByRef r_strClient_URL As String = "") As TSHeetsPermissionType

        If frmA Is Nothing = False Then QBIDAO.HourGlassCursor(frmA)

        Dim permissionType As TSHeetsPermissionType
        Dim strReturn As String
        strReturn = _tsheetsApi.Get(ObjectType.CurrentUser)
        If strReturn = "" Then
            If v_blnShowMsg Then MsgBox("Communication with TSheets failed.  Plesae use Setup, Integration to get a new permission slip")
            permissionType = TSHeetsPermissionType.Invalid
        Else
            Dim usersJObject = JObject.Parse(strReturn)
            Dim users = usersJObject.SelectTokens("results.users.*")
            For Each user In users
                Dim jToken = user("permissions")
                Dim admin = jToken("admin")
                ' The admin flag is compared as text in upper case, so "true" and "True" both
                ' count as admin.
                If admin.ToString.ToUpper = "TRUE" Then
                    permissionType = TSHeetsPermissionType.ValidAdmin
                Else
                    permissionType = TSHeetsPermissionType.ValidNotAdmin
                    If v_blnShowMsg Then MsgBox("Communication with succeeded, but the login was not from an Admin account.  Plesae use Setup, Integration to get a new permission slip")
                End If
                r_strClient_URL = user("client_url")
            Next
        End If

        If frmA Is Nothing = False Then QBIDAO.NormalCursor(frmA)
        Return permissionType

    End Function

End Class
