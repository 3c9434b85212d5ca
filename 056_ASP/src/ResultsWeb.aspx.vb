' Serves a page that builds a clsSystem context from the request, then branches on the uppercased
' Activity value. That value selects login, logout, timeout or report retrieval; any other value
' revalidates the user and shows the query builder or renders a screen through clsSWCustom. The
' session holds the login state and a navigation history: "requestString" is a SortedList of URLs
' keyed by integers, and "Counter" holds the key of the newest entry. Forward requests push or
' refresh entries, requests with return=y pop the newest one, and the code after SWMainNew may
' overwrite the newest entry. Before rendering, access is checked for certain TableNumber values,
' and a redirect set by that check ends the request early.
Imports Telerik.Web.UI
Imports System
Imports CommonSystem
Imports System.Web

Partial Class ResultsWeb
    Inherits XForm

    ''' <summary>
    ''' Typed view of the request's profile; CType throws InvalidCastException if Context.Profile is
    ''' not a DefaultProfile.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, Web.Profile.DefaultProfile)
        End Get
    End Property
    ''' <summary>
    ''' Typed view of the running application object, cast the same way as Profile.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs on the Init event, before Page_Load, so anything InitializeComponent sets up is ready
    ''' when Load runs.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Each branch ends by showing the login prompt through GetUserID, redirecting, or rendering
    ''' through clsSWCustom. Failed checks usually abandon the session, but a missing Counter or
    ''' requestString only shows the prompt and leaves the session alive.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Activity As String
        Dim UserString As String
        Dim UserID As String = ""
        Dim Password As String = ""
        Dim strFields As String = ""
        Dim strReturnFields As String = ""
        Dim strExecComplete As String = ""
        Dim sUID As String = ""
        Dim sPWD As String
        Dim sLastAccess As String = ""
        Dim sValidMessage As String = ""
        Dim ActivityParam As String
        Dim SysOwnerFromQuery As String
        Dim blnCounts As Boolean
        Dim objSWCustom As New clsSWCustom
        Dim strOutString As String
        Dim returnValue As String = ""
        Dim ActivityID As Int64 = 0
        Dim Results As String = ""
        Dim bFormOnly As Boolean = False


        '--- Create all the necessary objects
        Dim objSystem As New clsSystem
        '--- Pass along the CGI variables
        InitCgi(objSystem, Me)
        '--- Create a common db connection
        SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB)
        ' WebParent lets code that only receives objSystem reach this page's Request and XSession,
        ' as the QBRedirect and rawUrl lookups further down do.
        objSystem.WebParent = Me
        objSystem.WebForm = "Results.aspx"
        '--- Create a security object
        objSystem.objSecurity = New clsSecurity
        objSystem.objSecurity.objCommonDB = objSystem.objCommonDB
        '--- Set Continuous connection to False
        objSystem.objCommonDB.ContinuousConnection = False
        ' Licensing values and the banner are set up before the activity switch, so every branch,
        ' including the login prompt, works from the same prepared objSystem.
        SetLicensingValues(objSystem)
        objSystem.g_blnQueryBuilder = False
        objSystem.BannerHTML = BannerString(objSystem, objSystem.BannerHeight, True)

        ' Blank or whitespace-only values become "NOACT". That value matches no named case, so a
        ' bare request goes through the full session revalidation in Case Else.
        Activity = UCase(GetCgiValue(objSystem, "Activity"))
        If Len(Trim(Activity)) = 0 Then
            Activity = "NOACT"
        End If

        Select Case Activity
            Case "TIMEOUT"
                ' The prompt is produced before Session.Abandon, so it is written while the old
                ' session still exists; the abandon takes effect at the end of the request.
                GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                Me.Session.Abandon()

            Case "GETREPORT"
                ' GetReport receives the live HttpContext through WebParentContext, which it reads
                ' from objSystem and not as an argument.
                objSystem.WebParentContext = Me.Context()
                GetReport(objSystem)

            Case "SECURITY"
                '--- clean out the email cache
                If objSystem.WebParent.Request.QueryString("Session") = "CLEAR" Then
                    ' The cache key is "EmailCache" followed by the security object's UserID. It
                    ' is removed only when the query string has Session=CLEAR exactly; any other
                    ' value leaves the cache entry in place.
                    Me.Cache.Remove("EmailCache" & objSystem.objSecurity.UserID)
                End If
                Me.Session.Abandon()
                GetUserID(objSystem, "Please enter your UserID/Password.")

            ' LOGIN and AUTOSHIP share one path. The user ID, password and new-password fields
            ' come straight from the posted form, and sLastAccess is passed along so it can be
            ' reused as the prompt text on failure.
            Case "LOGIN", "AUTOSHIP"
                '--- Validate the ID/Password
                If ValidUser(objSystem, GetCgiValue(objSystem, "TXTUSERID"), GetCgiValue(objSystem, "TXTPASSWORD"), GetCgiValue(objSystem, "TXTNEWPASSWORD"), sLastAccess) Then
                    '--- Initialize certain variables
                    InitializeVariable(objSystem)
                    ' Session markers recorded only after a successful ValidUser call and
                    ' InitializeVariable.
                    Me.Session("LoggedIn") = "true"
                    Me.Session("TimeIn") = DateTime.Now
                    ' The ValroRix flag on the security object picks the landing page: True goes
                    ' to ResultsHome.aspx, False to WAMActivities.aspx. Both URLs carry the
                    ' security object's UserString.
                    If objSystem.objSecurity.ValroRix Then
                        '--- Redirect to Results Home Page
                        Me.XSession("HideSearch") = "Y"
                        'Note initial state SEARCH4 variable to N the searchcriteria will be open
                        strOutString = objSystem.SWServerName & "ResultsHome.aspx" & _
                                       "?UserString=" & objSystem.objSecurity.UserString
                        ' The SEARCH4=N parameter is added only when the configuration value is
                        ' exactly "Y"; otherwise the URL ends at the UserString.
                        If objSystem.Value("CFG_DEFAULT2COMPLETED") = "Y" Then
                            strOutString = strOutString & "&SEARCH4=N"
                        End If
                        XRedirect(strOutString, True)
                    Else
                        '--- Redirect to Returning Activities page because they are read only
                        strOutString = objSystem.SWServerName & "WAMActivities.aspx" & _
                              "?UserString=" & objSystem.objSecurity.UserString
                        XRedirect(strOutString, True)
                    End If
                Else
                    ' On failure the login prompt shows whatever text sLastAccess holds after the
                    ' ValidUser call, and not a fixed message.
                    GetUserID(objSystem, sLastAccess)
                End If

            ' Every other activity, including NOACT, QBUILD, ADVSEARCH and NEW, lands here. The
            ' user's credentials must be recovered and checked again on every such request.
            Case Else

                '--- Unformat the user-string
                '--- Need to verify: UserID; pwd; last access
                If Me.Session("UserString") Is Nothing Then
                    ' With no "UserString" in session, the overload taking objSystem is used.
                    ' Otherwise the session string is decoded directly. Both must yield a user ID,
                    ' password and last-access value, or the user is sent back to the login
                    ' prompt.
                    If Not UnFormatUserString(objSystem, UserID, Password, sLastAccess) Then
                        GetUserID(objSystem, "Please enter your UserID/Password.")
                        Me.Session.Abandon()
                        Exit Sub
                    End If
                Else
                    UserString = Me.Session("UserString").ToString()
                    If Not UnFormatUserString(UserString, UserID, Password, sLastAccess) Then
                        GetUserID(objSystem, "Please enter your UserID/Password.")
                        Me.Session.Abandon()
                        Exit Sub
                    End If
                End If

                '--- Look for that illusive^null access-time string
                If Not IsDate(sLastAccess) Then
                    GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                    Me.Session.Abandon()
                    '--- Verify the access-time has not exceeded the time-out limit
                ElseIf CDate(sLastAccess) < DateAdd("n", -60, Now()) Then
                    '--- Timeout
                    GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                    Me.Session.Abandon()
                    '--- Do full validation of UserID/Password
                ElseIf Not ValidUser(objSystem, UserID, Password, "", sValidMessage) Then
                    GetUserID(objSystem, "Invalid UserID/Password!  Please enter your UserID/Password.")
                    Me.Session.Abandon()
                Else
                    '--- Success!
                    Dim ActivityType As String = GetCgiValue(objSystem, "ActType")

                    ' ActType is handled before the Activity switch, so a REMOVELINK request also
                    ' goes on to render the page. The UPDATE runs only for an ActivityID above
                    ' zero, and it sets Followup_ActivityID to 0 on that one Results_Activities
                    ' row.
                    Select Case ActivityType
                        Case "REMOVELINK"
                            ActivityID = NC(GetCgiValue(objSystem, "ActivityID"))
                            If ActivityID > 0 Then
                                Dim Sql As String = "UPDATE Results_Activities SET Followup_ActivityID = 0 WHERE ActivityID = " & ActivityID
                                objSystem.objCommonDB.ExecuteSQL(Sql)
                            End If
                    End Select
                    Select Case Activity
                        ' QBUILD and ADVSEARCH open the query builder, passing False and True
                        ' respectively as the last argument, and skip the history bookkeeping
                        ' below.
                        Case "QBUILD"
                            '--- Show the query builder
                            objSWCustom.ShowQueryBuilder(objSystem, objSystem.DBType, False)
                        Case "ADVSEARCH"
                            '--- Show the query builder
                            objSWCustom.ShowQueryBuilder(objSystem, objSystem.DBType, True)

                        Case Else
                            '--- make sure Query Builder redirection is not on
                            If Not IsNothing(objSystem.WebParent.XSession("QBRedirect")) Then
                                ' QBRedirect and QBTitle are cleared together, and only when
                                ' QBRedirect is set, so a later query builder visit starts without
                                ' a pending redirect.
                                objSystem.WebParent.XSession("QBRedirect") = Nothing
                                objSystem.WebParent.XSession("QBTitle") = Nothing
                            End If

                            '--- clean out contact stuff
                            Me.Session("ContactChanged") = Nothing
                            Me.Session("ContactAssocChanged") = Nothing

                            '--- get the return element from the query string if it exists
                            strReturnFields = GetCgiValue(objSystem, "return")

                            '--- Back button, back end to the previous page.  Otherwise, record the current query
                            blnCounts = True
                            ' The history code below indexes requestString by Counter, so a
                            ' missing Counter is handled as a timeout before any history work
                            ' starts.
                            If Me.Session("Counter") Is Nothing Then
                                GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                                Exit Sub
                            End If

                            ' return=y marks back navigation; the comparison is case-sensitive, so
                            ' only a lowercase "y" matches. blnCounts ends False on this path and
                            ' True on every other path, and it is passed to SWMainNew.
                            If strReturnFields.Equals("y") Then
                                Dim sList As System.Collections.SortedList = New System.Collections.SortedList
                                Dim otherVariables As String
                                Dim eqIndex As Integer
                                Dim otherValues As String

                                Dim sysVar As String
                                sList = Me.Session("requestString")
                                ' Pops the newest entry: with Counter at 3, key 3 is removed and
                                ' Counter becomes 2, so entry 2 is now the newest and gets a fresh
                                ' timestamp below.
                                sList.Remove(Convert.ToInt32(Me.Session("counter")))
                                Me.Session("counter") = Convert.ToInt32(Me.Session("Counter") - 1)

                                If Me.Session("Counter") Is Nothing Then
                                    GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                                    Exit Sub
                                End If
                                ' The timestamp marker is searched case-insensitively, so both the
                                ' appended "&created=" form and the rewritten "Created=" form are
                                ' found. An entry without one just gets "&created=" and the
                                ' current time appended.
                                If InStr(UCase(sList(Me.Session("Counter")).ToString), UCase("created")) = 0 Then
                                    sList(Me.Session("counter")) = sList(Me.Session("counter")).ToString & "&created=" & Date.Now().ToString("MM/dd/yy:HH:mm:ss")
                                Else
                                    ' Rewrites the stamp in place. Left keeps everything before
                                    ' the marker, including its leading "&". Mid from eqIndex + 6
                                    ' starts at the marker's final "d", and the next "&" found
                                    ' from there marks where the old stamp ends. For example,
                                    ' "a=1&created=<old>&b=2" becomes "a=1&Created=<now>&b=2".
                                    eqIndex = InStr(UCase(sList(Me.Session("Counter")).ToString), UCase("created"))
                                    otherValues = Strings.Left(sList(Me.Session("Counter")).ToString, eqIndex - 1)
                                    otherVariables = Strings.Mid(sList(Me.Session("Counter")).ToString, eqIndex + 6)
                                    eqIndex = InStr(otherVariables, "&")
                                    If eqIndex > 0 Then
                                        sList(Me.Session("counter")) = otherValues & "Created=" & Date.Now().ToString("MM/dd/yy:HH:mm:ss") & Strings.Mid(otherVariables, eqIndex)
                                    Else
                                        ' With no "&" after the marker, the stamp ran to the end
                                        ' of the entry, so the new stamp simply ends the string.
                                        sList(Me.Session("counter")) = otherValues & "Created=" & Date.Now().ToString("MM/dd/yy:HH:mm:ss")
                                    End If
                                End If
                                ' The SortedList is stored back under the same key after every
                                ' edit, so the session keeps the updated history.
                                Me.Session("requestString") = sList

                                blnCounts = False

                            Else

                                Dim sList As System.Collections.SortedList = New System.Collections.SortedList
                                Dim otherValues As String
                                Dim otherVariables As String
                                Dim eqIndex As Integer
                                blnCounts = True
                                ' Forward navigation needs an existing history; a missing
                                ' requestString is handled as a timeout.
                                If Me.Session("requestString") Is Nothing Then
                                    GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                                    Exit Sub
                                End If
                                sList = Me.Session("requestString")

                                ' Cuts the "TableNumber=value" segment out of the raw URL, up to
                                ' the next "&". For example,
                                ' "/Results.aspx?Activity=LIST&TableNumber=57&x=1" gives
                                ' "TableNumber=57".
                                If InStr(UCase(objSystem.WebParent.request.rawUrl), UCase("TableNumber")) > 0 Then
                                    eqIndex = InStr(UCase(objSystem.WebParent.request.rawUrl), UCase("TableNumber"))
                                    ActivityParam = Strings.Mid(objSystem.WebParent.request.rawUrl, eqIndex)
                                    eqIndex = InStr(ActivityParam, "&")
                                    If eqIndex > 0 Then
                                        ActivityParam = Strings.Mid(ActivityParam, 1, eqIndex - 1)
                                    End If

                                    If Me.Session("Counter") Is Nothing Then
                                        GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                                        Exit Sub
                                    End If

                                    ' The same segment is cut from the newest history entry. If
                                    ' that entry has no TableNumber, SysOwnerFromQuery stays the
                                    ' whole entry, which will not match the segment from the URL.
                                    SysOwnerFromQuery = sList(Me.Session("Counter")).ToString()
                                    eqIndex = InStr(UCase(SysOwnerFromQuery), UCase("TableNumber"))
                                    If eqIndex > 0 Then
                                        SysOwnerFromQuery = Strings.Mid(SysOwnerFromQuery, eqIndex)
                                        eqIndex = InStr(SysOwnerFromQuery, "&")
                                        If eqIndex > 0 Then
                                            SysOwnerFromQuery = Strings.Mid(SysOwnerFromQuery, 1, eqIndex - 1)
                                        End If

                                    End If

                                    ' A different table (compared case-insensitively) pushes a new
                                    ' history entry, and the same table only refreshes the newest
                                    ' entry's timestamp, so repeated requests for one table do not
                                    ' grow the history.
                                    If Not UCase(ActivityParam).Equals(UCase(SysOwnerFromQuery)) Then
                                        '***One last check before the a counter increments
                                        If Me.Session("Counter") Is Nothing Then
                                            GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                                            Exit Sub
                                        End If
                                        ' Counter is raised before Add so the new key is one above
                                        ' the previous newest. SortedList.Add throws on a
                                        ' duplicate key, so Counter must always equal the highest
                                        ' key in the list.
                                        Me.Session("Counter") = Convert.ToInt32(Me.Session("Counter")) + 1
                                        sList.Add(Me.Session("Counter"), MainWeb.SysSWServerHost & objSystem.WebParent.request.rawUrl & "&created=" & Date.Now().ToString("MM/dd/yy:HH:mm:ss"))

                                        Me.Session("requestString") = sList
                                    ElseIf InStr(UCase(sList(Me.Session("Counter")).ToString), UCase("created")) = 0 Then
                                        ' Same-table request: the timestamp is appended or
                                        ' rewritten in the newest entry, with the same string
                                        ' surgery as in the back-navigation branch.
                                        sList(Me.Session("counter")) = sList(Me.Session("counter")).ToString & "&created=" & Date.Now().ToString("MM/dd/yy:HH:mm:ss")
                                    Else
                                        eqIndex = InStr(UCase(sList(Me.Session("Counter")).ToString), UCase("created"))
                                        otherValues = Strings.Left(sList(Me.Session("Counter")).ToString, eqIndex - 1)
                                        otherVariables = Strings.Mid(sList(Me.Session("Counter")).ToString, eqIndex + 6)
                                        eqIndex = InStr(otherVariables, "&")
                                        If eqIndex > 0 Then
                                            sList(Me.Session("counter")) = otherValues & "Created=" & Date.Now().ToString("MM/dd/yy:HH:mm:ss") & Strings.Mid(otherVariables, eqIndex)
                                        Else
                                            sList(Me.Session("counter")) = otherValues & "Created=" & Date.Now().ToString("MM/dd/yy:HH:mm:ss")
                                        End If
                                    End If
                                Else
                                    ' A URL with no TableNumber is always pushed as a new entry,
                                    ' and it gets no created stamp.
                                    If Me.Session("Counter") Is Nothing Then
                                        GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                                        Exit Sub
                                    End If
                                    Me.Session("Counter") = Convert.ToInt32(Me.Session("Counter")) + 1
                                    sList.Add(Me.Session("Counter"), MainWeb.SysSWServerHost & objSystem.WebParent.request.rawUrl)

                                    Me.Session("requestString") = sList
                                End If


                            End If

                            '*** Gotta put the tablenumber in with SysOwner

                            Dim sysVariables As String
                            ' The table number is taken from the raw URL again, independently of
                            ' the history code above, and drives the permission check.
                            Dim sysIndex As Integer = InStr(UCase(objSystem.WebParent.request.rawUrl), UCase("TableNumber"))

                            If sysIndex > 0 Then
                                sysVariables = Strings.Mid(objSystem.WebParent.request.rawUrl, sysIndex)
                                Dim sqlAmpCount As Integer = InStr(sysVariables, "&")
                                If sqlAmpCount > 0 Then
                                    sysVariables = Strings.Mid(sysVariables, 1, sqlAmpCount - 1)
                                End If

                                ' "TableNumber=" is 12 characters, so the value starts at
                                ' character 13. For example, "TableNumber=57" has length 14 and
                                ' gives Mid(…, 13, 2) = "57".
                                Dim sysVarValue As String = Strings.Mid(sysVariables, 13, Len(sysVariables) - 12)

                                ' Each listed table maps to one ValidUser code. Tables 62 and 63
                                ' share a code, as do 76 and 108, and unlisted tables get no check
                                ' here. A failed check redirects. When the check passes but
                                ' bFormOnly is True after the call and Activity is NEW, the user
                                ' is redirected as well.
                                Select Case sysVarValue

                                    Case "57"
                                        If objSystem.objSecurity.ValidUser(1043, bFormOnly) Then
                                            '--ADD
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                    Case "59"
                                        If objSystem.objSecurity.ValidUser(460, bFormOnly) Then
                                            '--ADD
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If
                                    Case "60"
                                        If objSystem.objSecurity.ValidUser(450, bFormOnly) Then
                                            '--ADD
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                    Case "61"
                                        If objSystem.objSecurity.ValidUser(440, bFormOnly) Then
                                            '--ADD
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                    Case "62"
                                        If objSystem.objSecurity.ValidUser(410, bFormOnly) Then
                                            '--ADD
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                    Case "63"
                                        If objSystem.objSecurity.ValidUser(410, bFormOnly) Then
                                            '--ADD
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If
                                    Case "64"
                                        If objSystem.objSecurity.ValidUser(1020, bFormOnly) Then
                                            '--ADD
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                    Case "76"
                                        If objSystem.objSecurity.ValidUser(1067, bFormOnly) Then
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                    Case "108"
                                        If objSystem.objSecurity.ValidUser(1067, bFormOnly) Then
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                    Case "109"
                                        If objSystem.objSecurity.ValidUser(1081, bFormOnly) Then
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                    Case "112"
                                        If objSystem.objSecurity.ValidUser(1078, bFormOnly) Then
                                            If bFormOnly AndAlso Activity.Equals("NEW") Then
                                                Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                            End If
                                        Else
                                            Response.Redirect("Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, False)
                                        End If

                                End Select
                            End If
                            ' Response.Redirect with False as its second argument sets status 302
                            ' but does not end the response, so this check stops the page from
                            ' rendering after any redirect chosen above.
                            If Response.StatusCode = 302 Then Exit Sub

                            ' ActivityParam is reset so the TableNumber segment cut out above is
                            ' not passed to SWMainNew; the code after the call reads ActivityParam
                            ' again.
                            ActivityParam = ""

                            ' A missing or non-numeric TableNumber sends the user to the login
                            ' prompt before rendering, without abandoning the session.
                            If Not IsNumeric(GetCgiValue(objSystem, "TableNumber")) Then GetUserID(objSystem, "Please enter your UserID/Password.") : Exit Sub

                            ' Renders the screen from the history list, the blnCounts flag and
                            ' whether FORMONLY is "Y". sUID and ActivityParam are both read after
                            ' this call.
                            objSWCustom.SWMainNew(objSystem, objSystem.DBType, strFields, Activity, _
                                                        CType(Me.Session("requestString"), System.Collections.SortedList), _
                                                        blnCounts, sUID, ActivityParam, GetCgiValue(objSystem, "FORMONLY") = "Y", _
                                                        False, False, returnValue)

                            ' A Nothing sUID after rendering ends the request with the history
                            ' left as it is.
                            If sUID Is Nothing Then Exit Sub

                            ' The newest history entry may be rewritten only when sUID has a value
                            ' and the request was not back navigation. Both sides of And are
                            ' evaluated.
                            If Len(sUID) > 0 And Not strReturnFields.Equals("y") Then
                                Dim sList As System.Collections.SortedList = New System.Collections.SortedList
                                If Me.Session("requestString") Is Nothing Then
                                    GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                                Else
                                    sList = Me.Session("requestString")
                                    If InStr(UCase(ActivityParam), UCase("TableNumber")) > 0 Then
                                        Dim startIndex As Integer
                                        Dim otherIndex As Integer
                                        Dim nithing As String
                                        Dim ampIndex As Integer
                                        ' Cuts the "TableNumber=value" segment out of
                                        ' ActivityParam, up to the next "&", the same way the raw
                                        ' URL was cut earlier.
                                        startIndex = InStr(UCase(ActivityParam), UCase("TableNumber"))
                                        nithing = Strings.Mid(ActivityParam, startIndex)
                                        ampIndex = InStr(nithing, "&")
                                        If ampIndex > 0 Then
                                            nithing = Strings.Mid(nithing, 1, ampIndex - 1)
                                        End If
                                        If Me.Session("Counter") Is Nothing Then
                                            GetUserID(objSystem, "Your session has timed out!  Please enter your UserID/Password.")
                                        Else
                                            ' The newest entry is replaced by ActivityParam only
                                            ' when it is for the same table and does not yet name
                                            ' this row. For example, with sUID "15", an entry
                                            ' lacking "SysRowID=15" is overwritten and one already
                                            ' containing it is kept.
                                            If InStr(UCase(sList.Item(Me.Session("Counter"))), UCase(nithing)) > 0 Then

                                                If InStr(UCase(sList.Item(Me.Session("Counter"))), UCase("SysRowID=" & sUID)) = 0 Then
                                                    sList(Me.Session("Counter")) = ActivityParam
                                                    Me.Session("requestString") = sList
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            End If


                    End Select
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Handles PreInit, which ASP.NET raises before the Init event handled by Page_Init; the body
    ''' only stores the event arguments' string form in a local.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        Dim thing As String = e.ToString
    End Sub

End Class
