' Keeps a local database (activities, projects, contacts and users) in step with the TSheets REST
' API through one RestClient. The constructor reads system settings, and InitializeObject then
' loads OAuth credentials from Results_SystemConfiguration to build the client that every later
' call uses. Activity tracking works as a chain: ActivityStart closes any open timesheet, resolves
' or creates a jobcode from the activity's project or contact, then opens a timesheet and writes
' its ID and times back. ActivityStop and ClockOut end a timesheet and can reopen a
' default-project timesheet through ClockIn. Batch methods push users, contact jobcodes, project
' sub-jobs and custom field items, then read each item's status from numbered result keys and
' store the returned IDs locally.
Imports CommonDBLayer
Imports CommonSystem
Imports TSheets
Imports System.Linq
Imports Newtonsoft.Json.Linq
Imports ScreenWizard

''' <summary>
''' An instance is usable for API calls only after the constructor has run InitializeObject; when no
''' configuration row is read, the connection and auth provider stay Nothing and isEnabled stays
''' False.
''' </summary>
Public Class clsTSheets
    ''' <summary>
    ''' Every TSheets request in the class goes through this client, which is assigned at the end of
    ''' InitializeObject.
    ''' </summary>
    Private _tsheetsApi As RestClient
    Private _objCommonDB As clsCommonDBLayer
    ''' <summary>
    ''' Stamped into TSheetsLastExportedBy on every export update, and also the user that
    ''' ActivityStop clocks back in when clockinDefault is True.
    ''' </summary>
    Private _currentUserID As String
    ''' <summary>
    ''' Passed to SQLDate so date literals are written in the form the configured database expects.
    ''' </summary>
    Private _dbType As Integer
    Private _clientID As String
    Private _clientSecret As String
    Private _redirectUri As String
    Private _manualToken As String
    Private _refreshToken As String
    ''' <summary>
    ''' Default API root; the constructor may replace it from TSHEETS_BASEURI before
    ''' InitializeObject copies it into ConnectionInfo, so that order must be kept.
    ''' </summary>
    Private _baseUri As String = "https://rest.tsheets.com/api/v1"
    Private _connection As ConnectionInfo
    Private _authProvider As IOAuth2
    ''' <summary>
    ''' Becomes True only when the configuration row was read, a non-blank token was found and no
    ''' exception occurred during setup.
    ''' </summary>
    Public isEnabled As Boolean = False

    Public Enum TSHeetsPermissionType As Integer
        Invalid = 1
        ValidAdmin = 2
        ValidNotAdmin = 3
    End Enum

    ''' <summary>
    ''' Exposed read-only through BlankTSPassword; nothing in the class changes it after
    ''' construction.
    ''' </summary>
    Private m_strBlankTSPassword As String = "CHANGE_ME_PASSWORD"
    ''' <summary>
    ''' Project code of the fallback jobcode used for default clock-ins and for activities with no
    ''' project, contact or associate; ClockOut compares open jobcode names against it
    ''' case-insensitively.
    ''' </summary>
    Private m_strDefaultProjectName As String

    ''' <summary>
    ''' Settings must be read before InitializeObject runs, because the connection is built from
    ''' _baseUri at that point.
    ''' </summary>
    Public Sub New(ByRef sys As clsSystem)
        _objCommonDB = sys.objCommonDB
        _currentUserID = sys.objSecurity.ProperUserID
        _dbType = sys.DBType
        ' Falls back to "GENERAL" when the setting is empty or missing, so an unset
        ' TSHEETS_DEFAULT_PROJECTCODE gives a default project code of GENERAL.
        m_strDefaultProjectName = CStr(IIf(String.IsNullOrEmpty(sys.Value("TSHEETS_DEFAULT_PROJECTCODE")), "GENERAL", sys.Value("TSHEETS_DEFAULT_PROJECTCODE")))
        ' The API address can be set (TSHEETS_BASEURI), e.g. to the stand-in on this machine.
        If Not String.IsNullOrEmpty(sys.Value("TSHEETS_BASEURI")) Then _baseUri = sys.Value("TSHEETS_BASEURI")
        InitializeObject()
    End Sub

    ''' <summary>
    ''' The setter only shows a message box and leaves the stored value unchanged, so the property
    ''' acts as read-only.
    ''' </summary>
    Public Property BlankTSPassword() As String
        Get
            Return m_strBlankTSPassword
        End Get
        Set(ByVal Value As String)
            MsgBox("BlankTSPassword is read only")
        End Set
    End Property
    ''' <summary>
    ''' Returns the ConnectionInfo built in InitializeObject, which is Nothing if no configuration
    ''' row was loaded; assignment only shows a message.
    ''' </summary>
    Public Property ConnectionInfo() As ConnectionInfo
        Get
            Return _connection
        End Get
        Set(ByVal Value As ConnectionInfo)
            MsgBox("ConnectionInfo is read only")
        End Set
    End Property

    ''' <summary>
    ''' Any exception during setup is swallowed and leaves isEnabled False, so callers should check
    ''' isEnabled instead of expecting the constructor to fail.
    ''' </summary>
    Private Sub InitializeObject()

        Try
            Dim sql As String
            Dim rs As Arrayset
            ' Reads the OAuth fields from Results_SystemConfiguration; SetDefaultResultsOAuth
            ' updates the same table without a WHERE clause, so it is treated as a one-row table.
            sql = "SELECT TSheetsClientID, TSheetsClientSecret, TSheetsRedirectUri, TSheetsToken, TSheetsRefreshToken " & "FROM Results_SystemConfiguration"
            rs = New Arrayset()
            If _objCommonDB.OpenArraySet(sql, rs) Then

                ' With an empty result set no credentials are loaded, so the client below is
                ' created with Nothing for both the connection and the auth provider.
                If Not rs.IsEmptySet() Then
                    _clientID = rs.Fields("TSheetsClientID").Value
                    _clientSecret = rs.Fields("TSheetsClientSecret").Value
                    _redirectUri = rs.Fields("TSheetsRedirectUri").Value
                    _manualToken = rs.Fields("TSheetsToken").Value
                    _refreshToken = rs.Fields("TSheetsRefreshToken").Value

                    ' A blank client ID means the integration was never configured, so the
                    ' built-in credentials are filled in and persisted before the connection is
                    ' built from them.
                    If String.IsNullOrWhiteSpace(_clientID) Then
                        SetDefaultResultsOAuth()
                    End If


                    _connection = New ConnectionInfo(_baseUri, _clientID, _redirectUri, _clientSecret)
                    ' The stored access and refresh tokens are used as given, and no OAuth
                    ' exchange is done here.
                    _authProvider = New StaticAuthentication(_manualToken, _refreshToken)
                    ' The token decides whether the integration counts as enabled; the client ID
                    ' and secret alone are not enough.
                    isEnabled = Not String.IsNullOrWhiteSpace(_manualToken)
                End If
            End If

            ' Created outside the row check so _tsheetsApi is assigned whenever no exception was
            ' raised before this point.
            _tsheetsApi = New RestClient(_connection, _authProvider)
        Catch ex As Exception
            isEnabled = False
        End Try

    End Sub

    ''' <summary>
    ''' Sets the three credential fields in memory and writes them to every
    ''' Results_SystemConfiguration row; it must run before InitializeObject builds ConnectionInfo
    ''' from those fields.
    ''' </summary>
    Private Sub SetDefaultResultsOAuth()
        _clientID = "2471752227292226717574292525742271752575272130277128212130707121"
        _clientSecret = "2971302323302630722827752571707330282329212322302122217527732273"
        _redirectUri = "7789898588312020929292197071707290888374938919728482208884758992708774207287822087748890818988"

        Dim sql = String.Format("UPDATE Results_SystemConfiguration SET TSheetsClientID = '{0}', TSheetsClientSecret = '{1}', TSheetsRedirectUri = '{2}' ",
                                _clientID, _clientSecret, _redirectUri)
        _objCommonDB.ExecuteSQL(sql)
    End Sub

    ''' <summary>
    ''' Starts tracking an activity: the user must be mapped to TSheets, any open timesheet is
    ''' closed first, and a new timesheet is opened against the activity's jobcode. The planned end
    ''' is written back to Results_Activities. The returned dictionary holds the start and end
    ''' values, or is empty when the activity row cannot be re-read after the timesheet was created.
    ''' </summary>
    Public Function ActivityStart(ByVal userID As String, ByVal activityID As Integer, ByVal startDateTime As Date) As Dictionary(Of String, String)
        Dim results As New Dictionary(Of String, String)
        Dim activityTimes As New Dictionary(Of String, String)

        ' Resolved first so that an unmapped user throws before anything is changed in TSheets.
        Dim tsUserID As Integer = GetTSheetsUserID(userID)

        ' Only one open timesheet per user is kept; it is closed with clockinDefault False so no
        ' default timesheet is opened just to be replaced by the activity timesheet.
        activityTimes = GetClockedIn(userID)
        If activityTimes.Count > 0 Then
            ClockOut(userID, False)
        End If

        Dim timeSheetID As String = String.Empty

        ' May create project and contact jobcodes in TSheets as a side effect, and throws if the
        ' activity row does not exist.
        Dim jobcodeID = GetActivityJobcodeID(activityID)
        ' The K specifier appends the local UTC offset, for example -05:00 for a local time five
        ' hours behind UTC, so TSheets receives an unambiguous instant.
        Dim createID = CreateTimesheet(activityID, tsUserID, jobcodeID, startDateTime.ToString("yyyy-MM-ddTHH:mm:ssK"))
        ' CreateTimesheet already throws on an error status; a 0 here means the response had no
        ' results.timesheets.1 entry at all.
        If createID = 0 Then
            LogError(String.Format("ActivityStart failed. ActivityID = {0}, StartTime = {1}.", activityID, startDateTime.ToString("yyyy-MM-ddTHH:mm:ssK")))
            Throw New Exception("ActivityStart failed.")
        End If

        ' updating Results
        Dim sql = "SELECT ActivityID, RA.DurationTotal FROM Results_Activities RA WHERE RA.ActivityID = " & activityID
        Dim rs = New Arrayset()
        If _objCommonDB.OpenArraySet(sql, rs) AndAlso Not rs.IsEmptySet() Then
            ' DurationTotal is read as whole minutes, because it becomes the minutes argument of
            ' TimeSpan(hours, minutes, seconds) below.
            Dim duration As Integer = rs.Fields("DurationTotal").Value

            Dim DateTimeChart As String
            Dim DateChart As String
            Dim TimeChart As String

            Dim strActivityStartTime As String = SOLROTIA_AMPM(startDateTime.ToString("HH:mm"), "tt")
            Dim dtmActivityStartDate As String = DateValue(startDateTime)

            ' Planned end equals start plus duration; for example a 09:30 start with DurationTotal
            ' 90 gives an 11:00 end.
            Dim activityEndDateTime As Date = startDateTime.Add(New TimeSpan(0, duration, 0))
            Dim strActivityEndTime As String = SOLROTIA_AMPM(activityEndDateTime.ToString("HH:mm"), "tt")
            Dim dtmActivityEndDate As String = DateValue(activityEndDateTime)

            ' ActivityProgress 1 marks the activity as started; ActivityStop later sets it to 2
            ' and overwrites the end fields with the actual stop time.
            DateTimeChart = "UPDATE Results_Activities SET StartDateTime = Convert(varchar,'{0}', 101), StartDate = '{1}', StartTime = '{2}', " &
                            "EndDateTime = Convert(varchar,'{3}', 101), EndDate = '{4}', EndTime = '{5}', ActivityProgress = 1 " &
                            " WHERE ActivityID = {6}"
            ' The Date arguments are turned into text by String.Format using the current culture
            ' before SQL Server converts them.
            DateTimeChart = String.Format(DateTimeChart, startDateTime, dtmActivityStartDate, strActivityStartTime,
                                          activityEndDateTime, dtmActivityEndDate, strActivityEndTime, activityID)
            _objCommonDB.ExecuteSQL(DateTimeChart)

            ' Date values are converted to strings as they are added, because the dictionary holds
            ' only strings.
            results.Add("startDateTime", startDateTime)
            results.Add("startDate", dtmActivityStartDate)
            results.Add("startTime", strActivityStartTime)
            results.Add("endDateTime", activityEndDateTime)
            results.Add("endDate", dtmActivityEndDate)
            results.Add("endTime", strActivityEndTime)

        Else
            ' By this point the TSheets timesheet already exists and its ID is stored, so only the
            ' local start and end fields are left unchanged.
            LogError("ActivityStart: Failed to update times, activityID = " & activityID & " was not found.")
        End If

        Return results
    End Function

    ''' <summary>
    ''' Ends a timesheet in TSheets, then marks the activity finished locally and optionally opens a
    ''' default timesheet for the current user. Passing 0 for timeSheetID looks up the ID stored on
    ''' the activity, and the method throws when none is stored. If the response has no entry for
    ''' the timesheet, neither the local update nor the clock-in happens.
    ''' </summary>
    Public Sub ActivityStop(ByVal activityID As Integer, ByVal timeSheetID As Integer, ByVal endDateTime As Date, Optional clockinDefault As Boolean = True)
        If timeSheetID = 0 Then
            timeSheetID = GetTimesheetID(activityID)
            If timeSheetID = 0 Then
                LogError("ActivityStop: activityID = " & activityID & " was not found.")
                Throw New Exception("Timesheet for ActivityID " & activityID & " not found")
            End If
        End If

        Dim data As New List(Of JObject)
        Dim timeSheet As New JObject
        timeSheet.Add("id", timeSheetID)
        ' The end time is added as a Date value and its JSON form is left to Newtonsoft
        ' serialization.
        timeSheet.Add("end", endDateTime)
        data.Add(timeSheet)

        Dim updateResults As String = _tsheetsApi.Edit(ObjectType.Timesheets, data)
        Dim resultsJObject As JObject = JObject.Parse(updateResults)
        ' Results are keyed by 1-based position in the request array, so the single edited
        ' timesheet appears under "1".
        Dim resultToken = CType(resultsJObject.SelectToken("results.timesheets.1"), JObject)
        If Not IsNothing(resultToken) Then
            Dim statusCode As Integer = resultToken("_status_code")
            ' Any status of 300 or higher is treated as failure, and the message plus the extra
            ' detail from TSheets becomes the exception text.
            If statusCode >= 300 Then
                Dim statusMessage As String = resultToken("_status_message")
                Dim statusExtra As String = resultToken("_status_extra")
                Dim errorMessage As String = statusMessage & ": " & statusExtra
                LogError(String.Format("ActivityStop failed. ActivityID = {0}, EndTime = {1}.  {2}",
                                       activityID, endDateTime, errorMessage))
                Throw New Exception(errorMessage)
            End If

            ' The Integer is tested as a Boolean, so any nonzero ID is true; ClockOut passes 0
            ' when no activity owns the timesheet, which ends it in TSheets but skips the local
            ' update.
            If activityID Then

                Dim dateTimeChart As String
                Dim dateChart As String

                ' Only the end fields are written; the start fields set by ActivityStart are kept.
                Dim strActivityEndTime As String = SOLROTIA_AMPM(endDateTime.ToString("HH:mm"), "tt")
                Dim dtmActivityEndDate As String = DateValue(endDateTime)

                dateTimeChart = "UPDATE Results_Activities SET EndDateTime = Convert(varchar,'{0}', 101), EndDate = '{1}', EndTime = '{2}', ActivityProgress = 2 " &
                                " WHERE ActivityID = {3}"
                dateTimeChart = String.Format(dateTimeChart, endDateTime, dtmActivityEndDate, strActivityEndTime, activityID)
                _objCommonDB.ExecuteSQL(dateTimeChart)

            End If

            ' Clocks in _currentUserID, the signed-in user, not the owner of the timesheet that
            ' was just ended.
            If clockinDefault Then
                ClockIn(_currentUserID)
            End If
        End If

    End Sub

    ''' <summary>
    ''' An activity is startable only while it has no TSheetsID; CreateTimesheet sets that ID and
    ''' nothing in this class clears it, so a started activity stays not startable. Any exception is
    ''' logged and reported as False.
    ''' </summary>
    Public Function GetActivityStartable(ByVal activityID As Integer) As Boolean
        Dim isStartable As Boolean = False
        Try
            Dim timesheetID As Integer = 0

            timesheetID = GetTimesheetID(activityID)

            If timesheetID = 0 Then
                isStartable = True
            End If

        Catch ex As Exception
            LogError(ex.Message)
            Return False
        End Try

        Return isStartable
    End Function

    ''' <summary>
    ''' Stoppable means the signed-in user's open timesheet is the one linked to this activity. An
    ''' unmapped user makes GetClockedIn throw, and that exception yields False.
    ''' </summary>
    Public Function GetActivityStoppable(ByVal activityID As Integer) As Boolean
        Dim isStoppable As Boolean = False
        Try
            Dim clockedIn = GetClockedIn(_currentUserID)

            Dim timesheetID As Integer = GetTimesheetID(activityID)

            ' The Count is used as a Boolean and AndAlso short-circuits, so the "timesheet_id" key
            ' is read only when the dictionary has entries; the stored string is compared with the
            ' Integer ID numerically.
            If clockedIn.Count AndAlso clockedIn("timesheet_id") = timesheetID Then
                isStoppable = True
            End If

        Catch ex As Exception
            LogError(ex.Message)
            Return False
        End Try

        Return isStoppable
    End Function

    ''' <summary>
    ''' Opens a new default-project timesheet starting now without checking for an open one;
    ''' ActivityStop and ClockOut call it only after they have ended the previous timesheet.
    ''' </summary>
    Public Sub ClockIn(ByVal strUserID As String)
        Dim tsUserID As Integer = GetTSheetsUserID(strUserID)

        'create default timesheet entry
        CreateDefaultTimesheet(tsUserID)
    End Sub
    ''' <summary>
    ''' Ends the user's open timesheet. A default-project timesheet is ended directly and not
    ''' reopened. Any other timesheet goes through ActivityStop and, when clockinDefault is True, a
    ''' new default timesheet is opened for this user. The returned value is a fresh GetClockedIn
    ''' result, so it is empty unless a timesheet is still or again open.
    ''' </summary>
    Public Function ClockOut(ByVal strUserID As String, Optional ByVal clockinDefault As Boolean = True) As Dictionary(Of String, String)
        Dim dictStatus As New Dictionary(Of String, String)
        dictStatus = GetClockedIn(strUserID)
        If dictStatus.Count Then

            ' Sent as a formatted string and later passed to ActivityStop's Date parameter, where
            ' Visual Basic converts it back.
            Dim endDateTime = Now().ToString("yyyy-MM-ddTHH:mm:ssK")

            Dim jobCodeName As String = dictStatus("jobcode_name")

            Dim timesheetID As Integer = dictStatus("timesheet_id")
            ' The name match decides the branch; if the default project's ProjectName in
            ' Results_Projects differs from its code, the jobcode name will not match and the
            ' timesheet goes through ActivityStop instead.
            If jobCodeName.Equals(m_strDefaultProjectName, StringComparison.CurrentCultureIgnoreCase) Then
                Dim data As New List(Of JObject)
                Dim timeSheet As New JObject
                timeSheet.Add("id", timesheetID)
                timeSheet.Add("end", endDateTime)
                data.Add(timeSheet)

                Dim updateResults As String = _tsheetsApi.Edit(ObjectType.Timesheets, data)
                Dim resultsJObject As JObject = JObject.Parse(updateResults)
                Dim resultToken = CType(resultsJObject.SelectToken("results.timesheets.1"), JObject)
                If Not IsNothing(resultToken) Then
                    Dim statusCode As Integer = resultToken("_status_code")
                    If statusCode >= 300 Then
                        Dim statusMessage As String = resultToken("_status_message")
                        Dim statusExtra As String = resultToken("_status_extra")
                        Dim errorMessage As String = statusMessage & ": " & statusExtra
                        LogError(String.Format("ActivityStop failed. ActivityID = {0}, EndTime = {1}.  {2}",
                                               timesheetID, endDateTime, errorMessage))
                        Throw New Exception(errorMessage)
                    End If
                End If
            Else
                ' Reverse lookup by TSheetsID; it yields 0 when no activity owns the timesheet,
                ' and ActivityStop then skips its local update.
                Dim activityID = GetActivityID(timesheetID)

                ' clockinDefault is forced False so ActivityStop does not clock in _currentUserID;
                ' the next line clocks in strUserID instead.
                ActivityStop(activityID, timesheetID, endDateTime, False)
                If clockinDefault Then ClockIn(strUserID)

            End If
        End If

        ' Re-queried instead of returning the earlier dictionary, so the caller sees the state
        ' after any default clock-in.
        dictStatus = GetClockedIn(strUserID)
        Return dictStatus
    End Function

    ''' <summary>
    ''' Asks TSheets for the user's timesheets that are on the clock and returns the jobcode name,
    ''' timesheet ID and start of the match, or an empty dictionary when none is found.
    ''' GetTSheetsUserID throws for an unmapped user, so the greater-than-zero test only filters out
    ''' negative IDs. If two open timesheets both resolve to jobcodes, the second Add throws because
    ''' the keys repeat.
    ''' </summary>
    Public Function GetClockedIn(ByVal strUserID As String) As Dictionary(Of String, String)
        Dim statusResults As New Dictionary(Of String, String)

        Dim tsUserID As Integer = GetTSheetsUserID(strUserID)

        If tsUserID > 0 Then

            Dim data As New Dictionary(Of String, String)
            data.Add("user_ids", tsUserID.ToString())
            ' Sets modified_before to one day ahead so timesheets changed right up to now are
            ' still included.
            data.Add("modified_before", Now().AddDays(1).ToString("yyyy-MM-ddTHH:mm:ssK"))
            data.Add("on_the_clock", "yes")

            Dim clockResults As String = _tsheetsApi.Get(ObjectType.Timesheets, data)
            If Not String.IsNullOrEmpty(clockResults) Then
                Dim resultsJObject As JObject = JObject.Parse(clockResults)
                Dim timesheets As IEnumerable(Of JToken) = resultsJObject.SelectTokens("results.timesheets.*")

                For Each timesheet As JObject In timesheets

                    ' Jobcode details come from supplemental_data keyed by jobcode ID, and a
                    ' timesheet whose jobcode is absent there is skipped.
                    Dim jobcode As JObject = CType(resultsJObject.SelectToken("supplemental_data.jobcodes." & timesheet("jobcode_id").ToString()), JObject)
                    If Not IsNothing(jobcode) Then
                        statusResults.Add("jobcode_name", jobcode("name").ToString())
                        statusResults.Add("timesheet_id", timesheet("id").ToString())
                        statusResults.Add("timesheet_start", timesheet("start").ToString())
                    End If

                Next
            End If
        End If

        Return statusResults

    End Function

    ''' <summary>
    ''' Posts one geolocation point for the mapped user, with the values passed through as strings
    ''' and a local creation time that includes the UTC offset. Returns the new TSheets ID, or 0
    ''' when the response has no entry, and throws on an error status.
    ''' </summary>
    Public Function AddGeolocation(ByVal strUserID As String, ByVal accuracy As String, ByVal latitude As String, ByVal longitude As String, ByVal altitude As String) As Integer
        Dim geoID As Integer = 0


        Dim tsUserID As Integer = GetTSheetsUserID(strUserID)

        Dim data As New List(Of JObject)
        Dim geolocation As New JObject
        geolocation.Add("user_id", tsUserID.ToString())
        geolocation.Add("accuracy", accuracy)
        geolocation.Add("latitude", latitude)
        geolocation.Add("longitude", longitude)
        geolocation.Add("altitude", altitude)
        geolocation.Add("created", Now().ToString("yyyy-MM-ddTHH:mm:ssK"))
        data.Add(geolocation)

        Dim updateResults As String = _tsheetsApi.Add(ObjectType.Geolocations, data)
        Dim resultsJObject As JObject = JObject.Parse(updateResults)
        Dim resultToken = CType(resultsJObject.SelectToken("results.geolocations.1"), JObject)
        If Not IsNothing(resultToken) Then
            Dim statusCode As Integer = resultToken("_status_code")
            If statusCode >= 300 Then
                Dim statusMessage As String = resultToken("_status_message")
                Dim statusExtra As String = resultToken("_status_extra")
                Dim errorMessage As String = statusMessage & ": " & statusExtra
                LogError(String.Format("AddGeolocation failed. TSheetUserID = {0}; accuracy = {1}, latitude = {2}, longitude = {3}, altitude = {4}, created = {5}. {6}",
                       tsUserID, accuracy, latitude, longitude, altitude, Now().ToString("yyyy-MM-ddTHH:mm:ssK"), errorMessage))
                Throw New Exception(errorMessage)
            End If

            geoID = resultToken("id")
        End If

        Return geoID
    End Function


    ''' <summary>
    ''' Creates one jobcode assigned to all TSheets users, optionally under a parent, and stores the
    ''' new ID locally. A non-empty projectCode makes the Results_Projects row with that Code the
    ''' owner; otherwise the Results_Contacts row for contactID is updated. Returns 0 when the
    ''' response has no entry, and throws on an error status.
    ''' </summary>
    Private Function CreateJobCode(ByVal jobcodeName As String, ByVal projectCode As String,
                                   ByVal contactID As String, ByVal associateID As String,
                                   Optional ByVal intParentJobcodeID As Integer = 0) As Integer
        Dim jobcodeID As Integer = 0

        Dim data As New List(Of JObject)
        Dim jobcode As New JObject
        jobcode.Add("name", jobcodeName)
        jobcode.Add("assigned_to_all", "yes")
        ' A parent ID of 0 leaves parent_id out, which creates a top-level jobcode.
        If intParentJobcodeID > 0 Then
            jobcode.Add("parent_id", intParentJobcodeID)
        End If
        data.Add(jobcode)

        Dim addResults As String = _tsheetsApi.Add(ObjectType.Jobcodes, data)
        Dim resultsJObject As JObject = JObject.Parse(addResults)
        Dim resultToken = CType(resultsJObject.SelectToken("results.jobcodes.1"), JObject)
        If Not IsNothing(resultToken) Then
            Dim statusCode As Integer = resultToken("_status_code")
            If statusCode >= 300 Then
                Dim statusMessage As String = resultToken("_status_message")
                Dim statusExtra As String = resultToken("_status_extra")
                Dim errorMessage As String = statusMessage & ": " & statusExtra
                LogError(String.Format("CreateJobCode failed. Name = {0}.  {1}",
                           jobcodeName, errorMessage))
                Throw New Exception(errorMessage)
            End If

            jobcodeID = resultToken("id")

            Dim sqlUpdate As String = String.Empty
            ' Marking the owning row with TSheetsID is what lets GetProjectJobcodeID and
            ' GetContactJobcodeID find the jobcode next time instead of creating it again.
            If Not String.IsNullOrEmpty(projectCode) Then
                sqlUpdate = "UPDATE Results_Projects SET TSheetsID = {0}, TSheetsLastExportedOn = '{1}', " &
                            "TSheetsLastExportedBy = '{2}' WHERE Code = '{3}'"

                sqlUpdate = String.Format(sqlUpdate, jobcodeID, Now(), sqlEncode(_currentUserID), sqlEncode(projectCode))
            Else
                sqlUpdate = "UPDATE Results_Contacts SET TSheetsID = {0}, TSheetsLastExportedOn = '{1}', " &
                            "TSheetsLastExportedBy = '{2}' WHERE ContactID = {3}"

                sqlUpdate = String.Format(sqlUpdate, jobcodeID, Now(), sqlEncode(_currentUserID), contactID)
            End If
            _objCommonDB.ExecuteSQL(sqlUpdate)

        End If
        Return jobcodeID
    End Function
    ''' <summary>
    ''' Returns the project's stored jobcode ID or creates one. When a contact is given, the project
    ''' jobcode is created under that contact's jobcode, which may itself be created first. The name
    ''' is the project's ProjectName, falling back to the code when the row is missing or the name
    ''' is empty.
    ''' </summary>
    Private Function GetProjectJobcodeID(ByVal strProjectCode As String, ByVal intContactID As Integer) As Integer

        Dim sql As String
        Dim rs As Arrayset
        Dim jobcodeID As Integer = 0
        Dim parentjobcodeID As Integer = 0
        sql = "SELECT TSheetsID " &
              "FROM Results_Projects " &
              "WHERE Code = '" & sqlEncode(strProjectCode) & "' "
        rs = New Arrayset()
        If _objCommonDB.OpenArraySet(sql, rs) Then
            If Not rs.IsEmptySet() Then
                jobcodeID = rs.Fields("TSheetsID").Value
            End If
        End If

        ' A TSheetsID of 0, or no project row, means the project has never been exported.
        If jobcodeID = 0 Then
            'need to create it
            If Not intContactID = 0 Then
                parentjobcodeID = GetContactJobcodeID(intContactID)
            End If

            ' If no project row has this code, the jobcode is named after the code, and the UPDATE
            ' in CreateJobCode then matches no row, so nothing is stored locally.
            sql = "SELECT ProjectName FROM Results_Projects WHERE Code = '" & sqlEncode(strProjectCode) & "' "
            Dim rs2 As New Arrayset
            Dim strProjectName As String
            If _objCommonDB.OpenArraySet(sql, rs2) AndAlso Not rs2.IsEmptySet() Then
                strProjectName = rs2.Fields("ProjectName").Value
            Else
                strProjectName = strProjectCode
            End If
            Dim strJobCodeName As String = String.Empty
            If Not String.IsNullOrEmpty(strProjectName) Then
                strJobCodeName = strProjectName
            Else
                strJobCodeName = strProjectCode
            End If


            ' Passes intContactID so CreateJobCode has a value, but because projectCode is
            ' non-empty only Results_Projects is updated.
            jobcodeID = CreateJobCode(strJobCodeName, strProjectCode, intContactID, 0, parentjobcodeID)
        End If

        Return jobcodeID
    End Function
    ''' <summary>
    ''' Returns the contact's stored jobcode ID or creates a top-level jobcode for it, and throws
    ''' when the contact row does not exist. A contact without a display name gets a name such as
    ''' "ContactID:42".
    ''' </summary>
    Private Function GetContactJobcodeID(ByVal intContactID As Integer) As Integer

        Dim sql As String
        Dim rs As Arrayset
        Dim jobcodeID As Integer = 0
        sql = "SELECT TSheetsID FROM Results_Contacts WHERE ContactID = " & intContactID
        rs = New Arrayset()
        If _objCommonDB.OpenArraySet(sql, rs) Then
            If Not rs.IsEmptySet() Then
                jobcodeID = rs.Fields("TSheetsID").Value
            End If
        End If

        If jobcodeID = 0 Then
            'need to create it
            sql = "SELECT DisplayName FROM Results_Contacts WHERE ContactID = '" & intContactID & "' "
            Dim rs2 As New Arrayset
            Dim strContactName As String
            If _objCommonDB.OpenArraySet(sql, rs2) AndAlso Not rs2.IsEmptySet() Then
                strContactName = rs2.Fields("DisplayName").Value
            Else
                LogError("GetContactJobcodeID: ContactID = " & intContactID & " was not found.")
                Throw New Exception("Contact not found.")
            End If
            Dim strJobCodeName As String = String.Empty
            If Not String.IsNullOrEmpty(strContactName) Then
                strJobCodeName = strContactName
            Else
                strJobCodeName = "ContactID:" & intContactID
            End If


            jobcodeID = CreateJobCode(strJobCodeName, String.Empty, intContactID, 0)
        End If

        Return jobcodeID
    End Function

    ''' <summary>
    ''' Picks the jobcode for an activity. With no project, contact or associate it uses the default
    ''' project. A project code gives the project jobcode, nested under the contact when one is set.
    ''' A contact alone gives the contact jobcode. An activity with only an associate falls through
    ''' and returns 0.
    ''' </summary>
    Private Function GetActivityJobcodeID(ByVal activityID As Integer) As Integer

        Dim sql As String
        Dim rs As Arrayset
        Dim jobcodeID As Integer = 0
        sql = "SELECT ActivityID, RA.CategoryCode, RA.ContactID, RA.AssociateID " &
              "FROM Results_Activities RA " &
              "WHERE RA.ActivityID = " & activityID
        rs = New Arrayset()
        Dim projectCode As String
        Dim contactID As Integer
        Dim associateID As Integer
        If _objCommonDB.OpenArraySet(sql, rs) AndAlso Not rs.IsEmptySet() Then
            projectCode = rs.Fields("CategoryCode").Value
            contactID = rs.Fields("ContactID").Value
            associateID = rs.Fields("AssociateID").Value
        Else
            LogError("GetActivityJobcode: activityID = " & activityID & " was not found.")
            Throw New Exception("Activity not found")
        End If

        If String.IsNullOrEmpty(projectCode) AndAlso contactID = 0 AndAlso associateID = 0 Then
            jobcodeID = GetProjectJobcodeID(m_strDefaultProjectName, 0)
        ElseIf Not String.IsNullOrEmpty(projectCode) Then
            jobcodeID = GetProjectJobcodeID(projectCode, contactID)
        ElseIf contactID Then
            jobcodeID = GetContactJobcodeID(contactID)
        End If

        Return jobcodeID
    End Function

    ''' <summary>
    ''' Returns 0 both when the activity row is missing and when it has never been started in
    ''' TSheets.
    ''' </summary>
    Private Function GetTimesheetID(ByVal activityID As Integer) As Integer

        Dim sql As String
        Dim rs As Arrayset
        Dim timesheetID As Integer = 0
        sql = "SELECT TSheetsID FROM Results_Activities WHERE ActivityID = " & activityID
        rs = New Arrayset()
        If _objCommonDB.OpenArraySet(sql, rs) Then
            If Not rs.IsEmptySet() Then
                timesheetID = rs.Fields("TSheetsID").Value
            End If
        End If
        Return timesheetID
    End Function

    ''' <summary>
    ''' Returns 0 when no activity row holds this TSheets timesheet ID, for example a timesheet
    ''' opened directly in TSheets.
    ''' </summary>
    Private Function GetActivityID(ByVal timesheetID As Integer) As Integer
        Dim sql As String
        Dim rs As Arrayset
        Dim activityID As Integer = 0

        sql = "SELECT ActivityID FROM Results_Activities WHERE TSheetsID = " & timesheetID
        rs = New Arrayset()
        If _objCommonDB.OpenArraySet(sql, rs) AndAlso Not rs.IsEmptySet() Then
            activityID = rs.Fields("ActivityID").Value
        End If

        Return activityID
    End Function

    ''' <summary>
    ''' Builds an open timesheet for the activity with notes and mapped custom fields, posts it, and
    ''' stores the returned ID on the activity. Storing that ID is what makes GetActivityStartable
    ''' return False. Throws when the activity cannot be read or TSheets reports an error status,
    ''' and returns 0 when the response has no entry.
    ''' </summary>
    Private Function CreateTimesheet(ByVal activityID As String, ByVal tsheetUserID As Integer, ByVal jobCodeID As String, ByVal startDateTime As String) As Integer
        Dim timesheetID As Integer = 0

        Dim data As New List(Of JObject)
        Dim timesheet As New JObject
        timesheet.Add("user_id", tsheetUserID)
        timesheet.Add("jobcode_id", jobCodeID)
        timesheet.Add("type", "regular")
        timesheet.Add("start", startDateTime)
        ' Sent as an empty string so the timesheet is created with no end time.
        timesheet.Add("end", String.Empty)


        ' The inner join on SECUSERS means an activity whose AssignedTo has no user row is
        ' reported as not found. ServiceItem is the product code for billable activities and the
        ' activity type otherwise.
        Dim sqlDescription = "Select ActivityID, RA.Notes, RA.Description, RA.BillableActivity, S.QBI_WageType, CASE WHEN RA.BillableActivity = 'Y' THEN RA.ProductCode ELSE RA.ActivityType END as ServiceItem FROM Results_Activities RA Inner Join SECUSERS S on S.USERID = RA.AssignedTo WHERE RA.ActivityID = " & activityID
        Dim rs = New Arrayset()
        Dim activityNotes As String = String.Empty
        Dim activityDescription As String = String.Empty
        Dim billable As String = String.Empty
        Dim wagetype As String = String.Empty
        Dim serviceItem As String = String.Empty
        If _objCommonDB.OpenArraySet(sqlDescription, rs) AndAlso Not rs.IsEmptySet() Then
            activityNotes = rs.Fields("Notes").Value
            activityDescription = rs.Fields("Description").Value
            ' The comparison gives a Boolean that is stored in a String variable, so the Billable
            ' custom field is sent as the text True or False.
            billable = String.Equals(rs.Fields("BillableActivity").Value.ToString(), "Y", StringComparison.CurrentCultureIgnoreCase)
            wagetype = rs.Fields("QBI_WageType").Value
            serviceItem = rs.Fields("ServiceItem").Value
        Else
            LogError("CreateTimesheet: activityID = " & activityID & " was not found.")
            Throw New Exception("Activity not found")
        End If

        ' Description and notes are joined with two spaces, so an empty notes field leaves
        ' trailing spaces.
        timesheet.Add("notes", activityDescription & "  " & activityNotes)

        Dim customDs As DataTable
        customDs = GetCustomFields()
        If Not customDs Is Nothing Then
            Dim customs As New JObject
            For Each customRow As DataRow In customDs.Rows
                ' Only rows with a positive Customfield_id and one of the three known names
                ' contribute; any other lookup row is ignored.
                If CType(customRow("Customfield_id"), Integer) > 0 Then
                    Select Case customRow("Name")
                        Case "Billable"
                            customs.Add(customRow("Customfield_id").ToString, billable)
                        Case "Wage Type"
                            customs.Add(customRow("Customfield_id").ToString, wagetype)
                        Case "Service Item"
                            customs.Add(customRow("Customfield_id").ToString, serviceItem)
                    End Select
                End If
            Next

            ' customfields is left out completely when no lookup row matched, and is not sent as
            ' an empty object.
            If customs.HasValues Then
                timesheet.Add("customfields", customs)
            End If
        End If

        data.Add(timesheet)

        Dim updateResults As String = _tsheetsApi.Add(ObjectType.Timesheets, data)
        Dim resultsJObject As JObject = JObject.Parse(updateResults)
        Dim resultToken = CType(resultsJObject.SelectToken("results.timesheets.1"), JObject)
        If Not IsNothing(resultToken) Then
            Dim statusCode As Integer = resultToken("_status_code")
            If statusCode >= 300 Then
                Dim statusMessage As String = resultToken("_status_message")
                Dim statusExtra As String = resultToken("_status_extra")
                Dim errorMessage As String = statusMessage & ": " & statusExtra
                LogError(String.Format("CreateTimesheet failed. ActivityID = {0}, TSheetUserID = {1}, Jobcode = {2}, StartTime = {3}.  {4}",
                                       activityID, tsheetUserID, jobCodeID, startDateTime, errorMessage))
                Throw New Exception(errorMessage)

            Else
                timesheetID = resultToken("id")

                ' Writing TSheetsID links the activity to its timesheet; GetTimesheetID,
                ' GetActivityID and the startable check all rely on it.
                Dim sqlUpdate As String = "UPDATE Results_Activities SET TSheetsID = {0}, TSheetsLastExportedOn = '{1}', " &
                                          "TSheetsLastExportedBy = '{2}' WHERE ActivityID = '{3}'"
                sqlUpdate = String.Format(sqlUpdate, timesheetID, Now(), sqlEncode(_currentUserID), activityID)
                _objCommonDB.ExecuteSQL(sqlUpdate)
            End If
        End If

        Return timesheetID
    End Function
    ''' <summary>
    ''' Opens a timesheet starting now against the default project's jobcode, creating that jobcode
    ''' if needed; it carries no notes or custom fields. Returns the new ID, or 0 when the response
    ''' has no entry.
    ''' </summary>
    Private Function CreateDefaultTimesheet(ByVal tsheetUserID As Integer) As Integer
        Dim timesheetID As Integer = 0

        Dim projectID As Integer = GetProjectJobcodeID(m_strDefaultProjectName, 0)

        Dim data As New List(Of JObject)
        Dim timesheet As New JObject
        timesheet.Add("user_id", tsheetUserID)
        timesheet.Add("jobcode_id", projectID)
        timesheet.Add("type", "regular")
        timesheet.Add("start", Now().ToString("yyyy-MM-ddTHH:mm:ssK"))
        timesheet.Add("end", String.Empty)
        data.Add(timesheet)

        Dim updateResults As String = _tsheetsApi.Add(ObjectType.Timesheets, data)
        Dim resultsJObject As JObject = JObject.Parse(updateResults)
        Dim resultToken = CType(resultsJObject.SelectToken("results.timesheets.1"), JObject)
        If Not IsNothing(resultToken) Then
            Dim statusCode As Integer = resultToken("_status_code")
            If statusCode >= 300 Then
                Dim statusMessage As String = resultToken("_status_message")
                Dim statusExtra As String = resultToken("_status_extra")
                Dim errorMessage As String = statusMessage & ": " & statusExtra
                LogError(String.Format("CreateDefaultTimesheet failed. TSheetUserID = {0}, StartTime = {1}.  {2}",
                                                tsheetUserID, Now().ToString("yyyy-MM-ddTHH:mm:ssK"), errorMessage))
                Throw New Exception(errorMessage)

            End If

            timesheetID = resultToken("id")
        End If

        Return timesheetID
    End Function


    '   Will modify NotificationText consistent with TSheets API
    '   INPUT:      User ID, Date/Time, Message to send
    '   Output:     Confirmation Notification Text
    Public Function SendNotifications(ByVal v_strMessage As String, ByVal v_intRecipientTSheetID(,) As Integer, ByVal v_dtmSendAt As Date) As JObject()
        ' Recipients are read from rows 1 to 50 of column 1 of the 2-D array, stopping at the
        ' first non-positive ID. Results are returned in slots 1 onward of a 51-slot array, and
        ' slot 0 is never set. A send time in a year after 1980 is converted to UTC and sent as
        ' delivery_time; earlier dates, including the default Date, send without it.
        Dim i As Integer
        Dim data As New List(Of JObject)
        Dim ResultsObject As JObject()
        Dim resultsText As String
        Dim dtmSendAtString As String
        Dim z As Integer
        Dim ZSign As String
        Dim ZHours As Integer
        Dim ZMinutes As Integer
        ReDim ResultsObject(50)

        ' From here any runtime error shows a message box and Resume Next continues with the
        ' following statement, so the method returns normally after an error.
        On Error GoTo ErrorHandler

        i = 1
        ' AndAlso short-circuits, so index 51 is never read once i passes 50.
        While i <= 50 AndAlso v_intRecipientTSheetID(i, 1) > 0
            Dim notification As New JObject
            notification.Add("user_id", v_intRecipientTSheetID(i, 1).ToString)
            notification.Add("method", "push")
            notification.Add("message", v_strMessage)
            notification.Add("precheck", "none")

            If Year(v_dtmSendAt) > 1980 Then
                'Adjust Zulu storage to local to allow scheduling notications same time as local
                Dim dtmSendAtUtc As Date = v_dtmSendAt
                ' zzz gives the local offset such as -05:00 or +05:30; the hour part keeps its
                ' sign through Val, and the minutes take the sign of the offset.
                ZSign = v_dtmSendAt.ToString("zzz", System.Globalization.CultureInfo.InvariantCulture)
                ZHours = Val(Left(ZSign, 3))
                ZMinutes = Val(Right(ZSign, 2))
                If Left(ZSign, 1) = "-" Then
                    ZMinutes = 0 - ZMinutes
                End If
                ' Subtracting the offset converts local time to UTC. For -05:00, ZHours is -5, so
                ' 5 hours are added. For +05:30, 5 hours and 30 minutes are subtracted. For
                ' -03:30, both parts are negative, so 3 hours 30 minutes are added.
                dtmSendAtUtc = DateAdd(DateInterval.Hour, 0 - ZHours, dtmSendAtUtc)
                dtmSendAtUtc = DateAdd(DateInterval.Minute, 0 - ZMinutes, dtmSendAtUtc)
                ' The "s" sortable format carries no offset, so +00:00 is appended to mark the
                ' value as UTC.
                dtmSendAtString = dtmSendAtUtc.ToString("s", System.Globalization.CultureInfo.InvariantCulture) & "+00:00"
                notification.Add("delivery_time", dtmSendAtString)

            End If
            data.Add(notification)
            i = i + 1
        End While

1000:
        ' All recipients go out in one request.
        resultsText = _tsheetsApi.Add(ObjectType.Notifications, data)

        ' An empty response is taken as a failed authorisation and produces a message instead of
        ' results.
        If resultsText = "" Then
            MsgBox("The TSheets Permission Slip is not valid.  Please use the Setup, Integration options to get a valid TSheets permission slip.")
        Else
1100:
            ' Result keys are 1-based in request order, so entry i of the response belongs to the
            ' i-th recipient sent.
            For i = 1 To data.Count
                ResultsObject(i) = CType(JObject.Parse(resultsText).SelectToken("results.notifications." & Trim(i)), JObject)
            Next i
        End If

1200:
        ' The Return comes before the ErrorHandler label so the normal path never runs the handler
        ' code.
        Return ResultsObject
ErrorHandler:
        ' Err.Erl reports the last numeric label passed, such as 1000, 1100 or 1200, which shows
        ' how far the method got before the error.
        MsgBox("Please report error creating tsheets notification: " & Err.Erl & " " & Err.Description)
        Resume Next


    End Function

    ''' <summary>
    ''' Pushes SecUsers rows to TSheets as one batch and writes an outcome into column 3 of each
    ''' row: minus the TSheets ID on success, the plain ID when a duplicate username was resolved, 0
    ''' for status 503, and -99999 for any other failure. Returns False if any row ended in that
    ''' last case, and error text is appended to r_strErrors. Rows start at index 1 and stop at the
    ''' first empty user ID.
    ''' </summary>
    Public Function CreateOrUpdateUsers(ByRef r_strResultsUserIDs As String(,), ByRef r_strErrors As String) As Boolean


        Dim data As New List(Of JObject)
        Dim ds As Arrayset = New Arrayset


        Dim i As Integer
        Dim strSQL As String
        Dim fields As Collection
        Dim oneUser As JObject
        Dim results As String
        Dim resultsText As String
        Dim singleResults As JObject
        Dim AllSuccessSaveInfo As Boolean = True
        Dim tsuserid As Integer
        Dim successCode As String
        Dim strResultsID As String
        Dim resultsToken As JObject
        Dim checkToken As JObject

        Dim oneUserResults As JObject
        Dim strPassword As String
        Dim NoExportRequested As Boolean = True
        Dim U As Integer


        U = 1
        ' The statement below assumes they are in order with no gaps and an empty cell at the end
        While r_strResultsUserIDs(U, 1) > ""
            strResultsID = r_strResultsUserIDs(U, 1)
            NoExportRequested = False
            oneUser = New JObject
            On Error GoTo ErrorHandler

            strSQL = "SELECT SecUsers.*, PhoneMobile From SecUsers "
            strSQL += " Left Join Results_Contacts ON SecUsers.EmployeeContactID = Results_Contacts.ContactID "
            strSQL = strSQL & " WHERE UserID = " & SQLString(strResultsID)
            ' The same Arrayset is reused for each user, so fields always reflects the row just
            ' read.
            _objCommonDB.OpenArraySet(strSQL, ds)


            fields = ds.Fields
            tsuserid = NullZ(fields("TSheetsID").Value)

            ' Including the existing ID turns the entry into an update of that TSheets user.
            If tsuserid > 0 Then
                oneUser.Add("id", tsuserid)
            End If
            oneUser.Add("username", fields("UserID").Value.ToString)
            ' The name and password fields are passed through xx_uncrypt before they are sent.
            oneUser.Add("first_name", xx_uncrypt(fields("FIELD2").value).ToString)
            oneUser.Add("last_name", xx_uncrypt(fields("FIELD3").value).ToString)
            strPassword = xx_uncrypt(fields("FIELD6").value).ToString
            oneUser.Add("password", strPassword)
            oneUser.Add("email", fields("EmailAddress").Value.ToString)
            oneUser.Add("require_password_change", "false")
            oneUser.Add("mobile_number", fields("PhoneMobile").Value.ToString)

            fields = Nothing
            data.Add(oneUser)

            U = U + 1
        End While

        ' The choice between Add and Edit uses only the TSheetsID of the last user read, so a
        ' batch mixing new and existing users is sent entirely as one kind.
        If tsuserid = 0 Then
            results = _tsheetsApi.Add(ObjectType.Users, data)

        Else
            results = _tsheetsApi.Edit(ObjectType.Users, data)
        End If

        ' U ended one past the last user, so it now equals the number of users sent.
        U = U - 1

        If results <> "" Then
            resultsToken = JObject.Parse(results)

            For i = 1 To U

                strResultsID = r_strResultsUserIDs(i, 1)

                ' Each user's result sits under its 1-based position in the request.
                singleResults = CType(resultsToken.SelectToken("results.users." & Trim(i)), JObject)
                tsuserid = NullZ(singleResults("id"))
                successCode = NullB(singleResults("_status_code"))
                r_strResultsUserIDs(i, 3) = -tsuserid

                ' And is not short-circuited, so both conditions are always evaluated; only status
                ' 200 with a returned ID counts as a saved user.
                If tsuserid <> 0 And successCode = "200" Then
                    SaveUserExportInfo(strResultsID, tsuserid)

                Else
                    'Lookup user in TSheets by their user ID (not clear returns where there is only one user, looks to use email address)
                    'and if find them in TSheets then copy TSheet ID back to Results_UserID table
                    checkToken = CType(data.Item(i - 1), JObject)
                    tsuserid = NullZ(checkToken("id"))


                    ' A duplicate username on an add means the user already exists in TSheets, so
                    ' its ID is fetched by username and stored in SecUsers instead of counting as
                    ' an error.
                    If InStr(NullB(singleResults("_status_extra")), "Duplicate username", vbBinaryCompare) > 0 And tsuserid = 0 Then
                        tsuserid = GetTSheetsUserIDFromTSheets(strResultsID)
                        strSQL = "Update SecUsers set TSheetsID = " & tsuserid
                        strSQL = strSQL & " where UserID = " & SQLString(strResultsID)
                        _objCommonDB.ExecuteSQL(strSQL)

                        r_strResultsUserIDs(i, 3) = tsuserid
                    Else
                        ' Status 503 clears the stored link so the user is treated as new on the
                        ' next export.
                        If successCode = "503" Then    ' TSheets cannot find records to import or export
                            r_strResultsUserIDs(i, 3) = 0
                            strSQL = "Update SecUsers set TSheetsID = 0 "
                            strSQL = strSQL & " where UserID = " & SQLString(strResultsID)
                            _objCommonDB.ExecuteSQL(strSQL)

                        Else
                            ' Other failures do not stop the loop; they are collected and
                            ' reflected in the False return value.
                            r_strErrors = r_strErrors & "Add/Edit user problem  for " & strResultsID & ": " & NullB(singleResults("_status_extra")) & vbCrLf
                            r_strResultsUserIDs(i, 3) = -99999
                            AllSuccessSaveInfo = False

                        End If

                    End If


                End If
            Next i
        End If

        Return AllSuccessSaveInfo
' Shows the last numeric label and the user being processed, then Resume Next continues the batch.
ErrorHandler:
        MsgBox("Please report error creating tsheets user " & strResultsID & ": " & Err.Erl & " " & Err.Description)
        Resume Next

    End Function

    ''' <summary>
    ''' Stamps the export time, exporting user and TSheets ID onto the SecUsers row keyed by UserID.
    ''' </summary>
    Private Sub SaveUserExportInfo(ByVal v_strUserID As String, ByVal v_intTSheetsID As Integer)
        SaveStringKeyExportInfo(v_strUserID, v_intTSheetsID, "SecUsers", "UserID")
    End Sub

    ''' <summary>
    ''' Generic export stamp: the table and key column names are concatenated as given, and the key
    ''' value is quoted through SQLString, so it suits text keys.
    ''' </summary>
    Public Sub SaveStringKeyExportInfo(ByVal v_strResultsID As String, ByVal v_intTSheetsID As Integer, ByVal v_strResultsTable As String, ByVal v_strResultsKeyField As String)
        Dim strSQL As String
        strSQL = "Update " & v_strResultsTable & " set TSheetsLastExportedOn = " & SQLDate(_dbType, Now(), Now()) & ","
        strSQL += "TSheetsLastExportedBy = " & SQLString(_currentUserID) & ", TSheetsID = " & v_intTSheetsID
        strSQL += " WHERE " & v_strResultsKeyField & " = " & SQLString(v_strResultsID)
        _objCommonDB.ExecuteSQL(strSQL)
    End Sub

    ''' <summary>
    ''' Same stamp as SaveStringKeyExportInfo, but the key value is concatenated unquoted, so it
    ''' suits numeric keys such as ContactID.
    ''' </summary>
    Private Sub SaveNumericKeyExportInfo(ByVal v_intResultsID As String, ByVal v_intTSheetsID As Integer, ByVal v_strResultsTable As String, ByVal v_strResultsKeyField As String)
        Dim strSQL As String
        strSQL = "Update " & v_strResultsTable & " set TSheetsLastExportedOn = " & SQLDate(_dbType, Now(), Now()) & ","
        strSQL += "TSheetsLastExportedBy = " & SQLString(_currentUserID) & ", TSheetsID = " & v_intTSheetsID
        strSQL += " WHERE " & v_strResultsKeyField & " = " & v_intResultsID
        _objCommonDB.ExecuteSQL(strSQL)
    End Sub
    ''' <summary>
    ''' Throws when the user row is missing or its TSheetsID is 0, so every caller needs a user
    ''' already linked to TSheets.
    ''' </summary>
    Private Function GetTSheetsUserID(ByVal userID As String) As Integer
        Dim sql As String
        Dim rs As Arrayset
        sql = "SELECT TSheetsID " &
              "FROM SECUSERS WHERE USERID = '" & sqlEncode(userID) & "'"
        rs = New Arrayset()

        Dim tsUserID As Integer = 0
        If _objCommonDB.OpenArraySet(sql, rs) AndAlso Not rs.IsEmptySet() Then
            tsUserID = rs.Fields("TSheetsID").Value
        End If

        If tsUserID = 0 Then
            LogError("GetTSheetsUserID: userID = " & userID & " was not found.")
            Throw New Exception("User is not in TSheets")
        End If

        Return tsUserID
    End Function

    ''' <summary>
    ''' Queries TSheets by username and returns the ID of the last user in the response, or 0 when
    ''' none matched.
    ''' </summary>
    Private Function GetTSheetsUserIDFromTSheets(ByVal v_strUserID As String) As Integer
        Dim paramsAdd As New Dictionary(Of String, String)
        Dim tsUserID As Integer
        Dim oneUserResults As String
        Dim ResultsObject As JObject

        paramsAdd.Add("usernames", v_strUserID)
        oneUserResults = _tsheetsApi.Get(ObjectType.Users, paramsAdd)
        ResultsObject = JObject.Parse(oneUserResults)

        For Each singleResults As JToken In ResultsObject.SelectTokens("results.users.*")
            tsUserID = singleResults("id")
        Next

        Return tsUserID
    End Function

    ''' <summary>
    ''' Finds an existing custom field item by name within one custom field and returns the ID of
    ''' the last match, or 0.
    ''' </summary>
    Private Function GetTSheetsCustomIDFromTSheets(ByVal v_strCustomText As String, ByVal v_intCustomFieldID As Integer) As Integer
        Dim data As New Dictionary(Of String, String)
        data.Add("customfield_id", v_intCustomFieldID)
        data.Add("name", v_strCustomText)
        Dim oneCustomResults As String = _tsheetsApi.Get(ObjectType.CustomFieldItems, data)

        Dim customFieldID As Integer
        Dim ResultsObject As JObject = JObject.Parse(oneCustomResults)
        For Each singleResults As JToken In ResultsObject.SelectTokens("results.customfielditems.*")
            customFieldID = singleResults("id")
        Next

        Return customFieldID
    End Function

    ''' <summary>
    ''' Each 1-based row gives the contact ID in column 1, any existing TSheets ID in column 2 and
    ''' the jobcode name in column 3, and reading stops at the first contact ID that is not
    ''' positive. The whole batch is sent as an add or an edit depending on the last row's column 2.
    ''' Status 200 or 202 stamps the contact and records the returned ID, while 417 on an edit batch
    ''' clears the stored link.
    ''' </summary>
    Public Function CreateOrUpdateJobFromContact(ByVal v_strResultsContacts(,) As String) As Integer()
        Dim results As String
        Dim resultsText As String
        Dim resultsToken As JObject
        Dim singleResults As JObject
        Dim i As Integer
        Dim strResultsID As String
        Dim strSQL As String
        Dim tsContactID As Integer
        Dim successCode As Integer
        Dim data As New List(Of JObject)

        ' UBound of a 2-D array gives the upper bound of the first dimension, so there is one slot
        ' per row index.
        Dim returnStatus(UBound(v_strResultsContacts)) As Integer

        i = 1
        While v_strResultsContacts(i, 1) > 0

            On Error GoTo ErrorHandler

            Dim jobcode As New JObject
            tsContactID = v_strResultsContacts(i, 2)
            If tsContactID > 0 Then
                jobcode.Add("id", tsContactID)
            End If
            jobcode.Add("name", v_strResultsContacts(i, 3))
            data.Add(jobcode)
            i = i + 1

        End While

        ' tsContactID still holds the last row's column 2, so that row decides the request type
        ' for the whole batch.
        If tsContactID = 0 Then
            results = _tsheetsApi.Add(ObjectType.Jobcodes, data)
        Else
            results = _tsheetsApi.Edit(ObjectType.Jobcodes, data)
        End If

        If results <> "" Then

            ' i ended one past the last row, so it now equals the number of jobcodes sent.
            i = i - 1
            resultsToken = JObject.Parse(results)
            For UO = 1 To i
                singleResults = CType(resultsToken.SelectToken("results.jobcodes." & Trim(UO)), JObject)
                tsContactID = NullZ(singleResults("id"))
                successCode = NullZ(singleResults("_status_code"))

                If successCode = 200 Or successCode = 202 Then
                    SaveNumericKeyExportInfo(v_strResultsContacts(UO, 1), tsContactID, "Results_Contacts", "ContactID")
                    returnStatus(UO) = tsContactID

                Else
                    ' Checks row 1's existing ID, not that of the row being handled, to decide
                    ' whether the 417 came from an edit batch.
                    If successCode = 417 And v_strResultsContacts(1, 2) > 0 Then
                        returnStatus(UO) = 0
                        strSQL = "Update Results_Contacts set TSheetsID = 0 where ContactID = " & v_strResultsContacts(UO, 1)
                        _objCommonDB.ExecuteSQL(strSQL)

                    Else
                        MsgBox("Add/Edit jobcode failed for Contact ID " & v_strResultsContacts(UO, 1) & vbCrLf & NullB(singleResults("_status_extra")))
                    End If
                End If
            Next UO
        End If

        Return returnStatus
ErrorHandler:
        MsgBox("Please report error creating tsheets jobcode: " & Err.Erl & " " & Err.Description)
        Resume Next

    End Function


    ''' <summary>
    ''' The four arrays are parallel and 1-based, and reading stops at the first empty short code.
    ''' The jobcode name is the part of the short code before the first pipe, so "ABC | Widget"
    ''' becomes "ABC"; a pipe in position 1 leaves the text whole. The returned value is True when
    ''' at least one item succeeded, not only when all did. The first item's initial ID decides
    ''' between adding and editing the whole batch.
    ''' </summary>
    Public Function CreateOrUpdateSubJobFromProject(ByVal v_strName() As String, ByVal v_strShortCode() As String, ByVal v_intInitialTSheetID() As Integer, ByVal v_intParentTSheetID() As Integer) As Boolean
        Dim AllSuccessSaveInfo As Boolean
        Dim data As New List(Of JObject)
        Dim i As Integer
        Dim x As Integer
        Dim jobcode As JObject
        Dim results As String
        Dim resultsText As String
        Dim resultsToken As JObject
        Dim singleResults As JObject
        Dim strResultsID As String
        Dim strSQL As String
        Dim successCode As Integer
        Dim tsJobcodeID As Integer
        Dim strProjectName As String
        Dim intPosPipe As Integer

        On Error GoTo ErrorHandler


        i = 1
        ' An empty element must follow the last short code, or the index error is sent to the
        ' handler.
        While v_strShortCode(i) <> ""
            jobcode = New JObject
            If v_intInitialTSheetID(i) > 0 Then
                jobcode.Add("id", v_intInitialTSheetID(i))
            End If

            strProjectName = v_strShortCode(i)
            intPosPipe = InStr(strProjectName, "|")
            If intPosPipe > 1 Then
                strProjectName = Trim(Left(strProjectName, intPosPipe - 1))
            End If
            jobcode.Add("name", strProjectName)
            jobcode.Add("parent_id", v_intParentTSheetID(i))

            data.Add(jobcode)
            i = i + 1

        End While

        If v_intInitialTSheetID(1) = 0 Then
            results = _tsheetsApi.Add(ObjectType.Jobcodes, data)
        Else
            results = _tsheetsApi.Edit(ObjectType.Jobcodes, data)
        End If

        If results <> "" Then

            i = i - 1
            resultsToken = JObject.Parse(results)
            For x = 1 To i
                singleResults = CType(resultsToken.SelectToken("results.jobcodes." & Trim(x)), JObject)
                tsJobcodeID = NullZ(singleResults("id"))
                successCode = NullZ(singleResults("_status_code"))

                If successCode = 200 Or successCode = 202 Then
                    ' The full short code, including any text after the pipe, is used as the Code
                    ' key when stamping the project.
                    SaveStringKeyExportInfo(v_strShortCode(x), tsJobcodeID, "Results_Projects", "Code")
                    AllSuccessSaveInfo = True

                Else
                    ' 417 on an edit batch clears the stored TSheetsID so the project is added
                    ' again on the next export.
                    If successCode = 417 And v_intInitialTSheetID(1) > 0 Then
                        strSQL = "Update Results_Projects set TSheetsID = 0 where Code = " & SQLString(v_strShortCode(x))
                        _objCommonDB.ExecuteSQL(strSQL)

                    Else
                        MsgBox("Add/Edit jobcode failed for Project Code " & v_strShortCode(x) & vbCrLf & NullB(singleResults("_status_message")) & vbCrLf & NullB(singleResults("_status_extra")))
                    End If
                End If
            Next x
        End If

        Return AllSuccessSaveInfo
ErrorHandler:
        ' The message uses x, which is still 0 if the error happens while the batch is being
        ' built.
        MsgBox("Please report error creating tsheets sub-job " & v_strShortCode(x) & ": " & Err.Erl & " " & Err.Description)
        Resume Next

    End Function
    ''' <summary>
    ''' Copies every TSheets user into Results_TSheets_UsersMapping as a username and ID pair, one
    ''' insert per user.
    ''' </summary>
    Public Sub SetupDemoData()
        Dim oneUserResults As String = _tsheetsApi.Get(ObjectType.Users, Nothing)
        Dim ResultsObject As JObject
        ResultsObject = JObject.Parse(oneUserResults)
        Dim ResultsList = ResultsObject.SelectTokens("results.users.*")
        Dim res = ResultsList.ToArray
        For Each singleResults As JToken In ResultsList
            Dim sql As String
            sql = String.Format("INSERT INTO Results_TSheets_UsersMapping (Results_UserID, TSheets_UserID) VALUES('{0}',{1})", singleResults("username"), singleResults("id"))
            _objCommonDB.ExecuteSQL(sql)

        Next

    End Sub

    ''' <summary>
    ''' A "U:" prefix filters by username and an "I:" prefix by ID, with the text after the prefix
    ''' trimmed, so "U: abc" asks for username abc. Any other value lists all users. Returns the
    ''' user tokens, or Nothing when the response is empty.
    ''' </summary>
    Public Function GetUserList(Optional ByVal v_strOneUser As String = "")
        Dim results As String
        Dim paramsAdd As Dictionary(Of String, String)

        If Left(v_strOneUser, 2) = "U:" Or Left(v_strOneUser, 2) = "I:" Then
            paramsAdd = New Dictionary(Of String, String)
            If Left(v_strOneUser, 2) = "U:" Then
                paramsAdd.Add("usernames", Trim(Mid(v_strOneUser, 3)))
            Else
                paramsAdd.Add("id", Trim(Mid(v_strOneUser, 3)))
            End If
            results = _tsheetsApi.Get(ObjectType.Users, paramsAdd)
        Else
            results = _tsheetsApi.Get(ObjectType.Users, Nothing)
        End If

        Dim ResultsObject As JObject
        ' A non-empty string compares greater than "", so an empty response returns Nothing.
        If results > "" Then
            ResultsObject = JObject.Parse(results)
            Return ResultsObject.SelectTokens("results.users.*")
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns every jobcode token; unlike GetUserList, it does not guard against an empty response
    ''' before parsing.
    ''' </summary>
    Public Function GetJobcodesList()
        Dim results As String = _tsheetsApi.Get(ObjectType.Jobcodes, Nothing)

        Dim ResultsObject As JObject
        ResultsObject = JObject.Parse(results)
        Return ResultsObject.SelectTokens("results.jobcodes.*")
    End Function

    ''' <summary>
    ''' Lists the items of one custom field, such as its service item values.
    ''' </summary>
    Public Function GetCustomFieldItemList(ByVal v_intCustomListID As Integer)
        Dim data As New Dictionary(Of String, String)
        data.Add("customfield_id", v_intCustomListID)
        Dim results As String = _tsheetsApi.Get(ObjectType.CustomFieldItems, data)

        Dim ResultsObject As JObject
        ResultsObject = JObject.Parse(results)
        Return ResultsObject.SelectTokens("results.customfielditems.*")
    End Function

    Public Function GetCustomFieldList_FromTSheets()
        Dim results As String = _tsheetsApi.Get(ObjectType.CustomFields, Nothing)

        Dim ResultsObject As JObject
        ResultsObject = JObject.Parse(results)
        Return ResultsObject.SelectTokens("results.customfields.*")
    End Function

    ''' <summary>
    ''' Returns the Customfield_id of the lookup row named Service Item, or 0 when the table cannot
    ''' be read or holds no such row or more than one.
    ''' </summary>
    Public Function GetServiceItemID() As Integer
        Dim serviceItemID As Integer = 0 ' CustomField_id
        Dim customDs As DataTable
        customDs = GetCustomFields()
        If Not customDs Is Nothing Then
            Dim foundRows = customDs.Select("Name = 'Service Item'")
            If Not foundRows Is Nothing AndAlso foundRows.Count = 1 Then
                serviceItemID = CType(foundRows(0)("CustomField_id"), Integer)
            End If
        End If

        Return serviceItemID
    End Function

    ''' <summary>
    ''' Returns Nothing when the query fails, and callers check for that before iterating.
    ''' </summary>
    Public Function GetCustomFields() As DataTable
        Dim sql As String = "SELECT * From Lookup_TSheetsCustomFields"
        Dim ds As New DataSet
        Dim dt As DataTable
        If _objCommonDB.OpenDataSet(sql, ds, "LookupCustomFields") Then
            dt = ds.Tables("LookupCustomFields")
        Else
            dt = Nothing
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Rebuilds Lookup_TSheetsCustomFields from TSheets, keeping only the Service Item, Billable
    ''' and Wage Type fields. The DELETE and all INSERTs are joined into one statement and run by a
    ''' single ExecuteSQL call. If TSheets returns none of those three fields, the statement only
    ''' clears the table.
    ''' </summary>
    Public Sub ImportTSheetCustomFields()
        Dim tsheetFields = GetCustomFieldList_FromTSheets()
        Dim sql As String = "DELETE FROM Lookup_TSheetsCustomFields"
        For Each cv In tsheetFields
            If cv("name") = "Service Item" OrElse cv("name") = "Billable" OrElse cv("name") = "Wage Type" Then
                sql = sql & String.Format(" INSERT INTO [dbo].[Lookup_TSheetsCustomFields]([Name],[Customfield_id],[Short_code],[Active],[Last_modified],[Created],[LastImport])" &
                                        "VALUES('{0}',{1},'{2}',{3},{4},{5},{6})", sqlEncode(cv("name").ToString), CLng(cv("id")), sqlEncode(cv("short_code").ToString),
                                        If(CBool(cv("active")), 1, 0), SQLDate(_dbType, cv("last_modified").ToString, Nothing),
                                        SQLDate(_dbType, cv("created").ToString, Nothing), SQLDate(_dbType, Date.Now, Nothing))
            End If

        Next

        _objCommonDB.ExecuteSQL(sql)
    End Sub


    ''' <summary>
    ''' Parallel 1-based arrays give the item names and any existing IDs, and reading stops at the
    ''' first empty name. The batch is added or edited according to the first item's ID. The result
    ''' array holds the TSheets ID per position. A duplicate name on an add is resolved by looking
    ''' up the existing item, status 503 gives 0, and other failures show a message and give 0.
    ''' </summary>
    Public Function CreateOrUpdateCustomFields(ByVal v_intCustomListID As Integer, ByVal v_strCustomText() As String, ByVal v_intInitialTSheetID() As Integer) As Integer()
        Dim results As String
        Dim resultsText As String
        Dim resultsToken As JObject
        Dim singleResults As JObject
        Dim i As Integer
        Dim t As Integer
        Dim ts_LocationID As Integer
        Dim successCode As String
        Dim data As New List(Of JObject)

        ' Declared with upper bound 51, so positions 1 to 51 can be filled; a longer list raises
        ' an index error that goes to the handler.
        Dim returnStatus(51) As Integer

        On Error GoTo ErrorHandler

1000:
        i = 1
        While v_strCustomText(i) > ""
            Dim customItem = New JObject
            If v_intInitialTSheetID(i) > 0 Then
                customItem.Add("id", v_intInitialTSheetID(i))
            End If
            customItem.Add("name", v_strCustomText(i))
            customItem.Add("customfield_id", v_intCustomListID.ToString)

2000:

            data.Add(customItem)
            i = i + 1
        End While

3000:
        ' Only the first item's initial ID is checked, so every item in the batch is treated the
        ' same way.
        If v_intInitialTSheetID(1) = 0 Then
            results = _tsheetsApi.Add(ObjectType.CustomFieldItems, data)
        Else
            results = _tsheetsApi.Edit(ObjectType.CustomFieldItems, data)
        End If

4000:
        If results <> "" Then

            i = i - 1
            resultsToken = JObject.Parse(results)
            For UO = 1 To i
                singleResults = CType(resultsToken.SelectToken("results.customfielditems." & Trim(UO)), JObject)
                returnStatus(UO) = NullZ(singleResults("id"))
                If returnStatus(UO) = 0 Then
                    successCode = NullB(singleResults("_status_code"))
                    ' The duplicate lookup applies only to add batches, where an existing item
                    ' with the same name caused the error.
                    If InStr(NullB(singleResults("_status_extra")), "Duplicate field", vbBinaryCompare) > 0 And v_intInitialTSheetID(1) = 0 Then
                        t = GetTSheetsCustomIDFromTSheets(v_strCustomText(UO), v_intCustomListID)
                        returnStatus(UO) = t
                    ElseIf successCode = "503" Then    ' TSheets cannot find records to import or export
                        returnStatus(UO) = 0
                    Else
                        Dim messageText As String = "Add/Edit service item failed for " & v_strCustomText(UO) & "TSID: " & v_intInitialTSheetID(UO) & vbCrLf &
            NullB(singleResults("_status_message")) & vbCrLf & NullB(singleResults("_status_extra"))
                        ' Adds a hint when the TSheets error says the Custom Fields add-on is
                        ' missing.
                        If messageText.ToString.Contains("""Custom Fields"" add-on is not installed") Then
                            messageText = messageText & vbCrLf & "Ensure Advanced Tracking add-on is installed in TSheets"
                        End If
                        MsgBox(messageText)
                        returnStatus(UO) = 0
                    End If
                End If
            Next UO
        End If

5000:
        Return returnStatus
ErrorHandler:
        ' Reports the item index and name being built when the error happened, then Resume Next
        ' carries on.
        MsgBox("Please report error creating tsheets custom " & i & " " & v_strCustomText(i) & ": " & Err.Erl & " " & Err.Description)
        Resume Next

    End Function

    Private Sub LogError(ByVal errorMessage As String)
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example a'b
    ''' becomes a''b.
    ''' </summary>
    Private Function sqlEncode(ByVal sqlValue As String) As String
        Return Replace(sqlValue, "'", "''")
    End Function

End Class
