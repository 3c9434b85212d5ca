' Builds a day view and a task list from activity records for a web calendar. Session-backed
' properties carry calendar state between requests. GetUserListFilter returns a SQL fragment that
' starts with a space and ends in "AND". LoadData, LoadTasks, CheckForAppointments and
' GetUserDropDownList each paste such a caller-supplied fragment straight before their own fixed
' conditions, so whatever is passed in must follow that same shape. The Sys object they all use
' for session, security and database access comes from the WebActivities base class.
Imports System.Web.UI.WebControls
Imports CommonDBLayer
Imports BRIRENEX.WebPlanner

Namespace WebActivities
    Public Class clsCalendar
        Inherits WebActivities

#Region "\ Session level variables"
        ''' <summary>
        ''' Each property here reads and writes the parent session key of the same name. On a
        ''' missing key, CType gives False for the Boolean properties, Date.MinValue for the dates
        ''' and Nothing for the strings.
        ''' </summary>
        Public Property CalendarIsParent() As Boolean
            Get
                Return CType(Sys.WebParent.Session("CalendarIsParent"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Sys.WebParent.Session("CalendarIsParent") = Value
            End Set
        End Property

        Public Property CalendarRefresh() As Boolean
            Get
                Return CType(Sys.WebParent.Session("CalendarRefresh"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Sys.WebParent.Session("CalendarRefresh") = Value
            End Set
        End Property

        Public Property CalWhereClause() As String
            Get
                Return CType(Sys.WebParent.Session("CalWhereClause"), String)
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("CalWhereClause") = Value
            End Set
        End Property

        Public Property CalSortClause() As String
            Get
                Return CType(Sys.WebParent.Session("CalSortClause"), String)
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("CalSortClause") = Value
            End Set
        End Property

        ' Set in the calendar lookup screen whenever a 
        ' user changes the user displayed in the activity screen
        Public Property UserID() As String
            Get
                Return CType(Sys.WebParent.Session("UserID"), String)
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("UserID") = Value
            End Set
        End Property

        Public Property BeginDate() As Date
            Get
                Return CType(Sys.WebParent.Session("BeginDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Sys.WebParent.Session("BeginDate") = Value
            End Set
        End Property

        Public Property EndDate() As Date
            Get
                Return CType(Sys.WebParent.Session("EndDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Sys.WebParent.Session("EndDate") = Value
            End Set
        End Property

        ' In the calendar, when they create an activity from the task list,
        Public Property TaskActivityType() As String
            Get
                Return CType(Sys.WebParent.Session("TaskActivityType"), String)
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("TaskActivityType") = Value
            End Set
        End Property

#End Region

        ' this gets the user drop down list filter (for the calendar Lookup dropdown).	Criteria is
        ' someone can look at their own activities if they create them, and if the admin
        ' has given u overide private permission.
        Public Function GetUserListFilter(ByRef Filter As Boolean, ByRef UserName As String) As String
            ' When ValroRix is False, the filter is pinned to the logged-in user's own ID, and
            ' both UserName and Filter are ignored. Every branch doubles single quotes, so a user
            ' ID O'Neil becomes 'O''Neil' inside the literal.
            If (Sys.objSecurity.ValroRix = False) Then
                GetUserListFilter = " UserID='" & Replace(Sys.objSecurity.UserID, "'", "''") & "' AND"
            Else ' It is read and write
                ' "{All Users}" is tested before the current user's own ID, so the literal keyword
                ' always takes the all-users path.
                Select Case UserName
                    Case "{All Users}"
                        ' With override permission or Filter False, no user condition is returned
                        ' at all, and the caller's next condition follows directly.
                        If Sys.objSecurity.OverridePrivateFlag Or Filter = False Then
                            ' && Will be added later depending on other needed filters
                            GetUserListFilter = ""
                        Else
                            ' This branch is reached only with Filter True, so IIf always picks
                            ' its first string. The result keeps the user's own activities plus
                            ' anyone's activities whose Private flag is not 'Y' or is null.
                            GetUserListFilter = " (UserID='" & Replace(Sys.objSecurity.UserID, "'", "''") & IIf(Filter, "' OR (Results_Activities.Private <> 'Y' OR Results_Activities.Private Is Null)) AND", "') AND")
                        End If
                    ' Picking oneself gives a plain user match with no privacy condition, because
                    ' a user may see their own private activities.
                    Case Sys.objSecurity.UserID
                        GetUserListFilter = " UserID='" & Replace(Sys.objSecurity.UserID, "'", "''") & "' AND"
                    Case Else
                        If Sys.objSecurity.OverridePrivateFlag Or Filter = False Then
                            ' Override permission or Filter False shows every activity of the
                            ' chosen user, private ones included.
                            GetUserListFilter = " UserID='" & Replace(UserName, "'", "''") & "' AND"
                        Else
                            ' For another user without override, AND replaces the OR of the
                            ' all-users case, so only that user's non-private activities pass.
                            GetUserListFilter = " (UserID='" & Replace(UserName, "'", "''") & IIf(Filter, "' AND (Results_Activities.Private <> 'Y' OR Results_Activities.Private Is Null)) AND", "') AND")
                        End If
                End Select
            End If
        End Function

#Region "Populate Calendar Appointments"
        ''' <summary>
        ''' Adds one planner item for each activity covering the day DateFilter. strWhereClause is
        ''' placed right after "WHERE", so it must be empty or end with a connector such as "AND".
        ''' Items are appended to whatever ResultsWebPlanner.Items already holds.
        ''' </summary>
        Public Sub LoadData(ByVal strWhereClause As String, ByVal DateFilter As Date, ByRef ResultsWebPlanner As WebPlanner)
            Dim strTemp As String = strWhereClause
            Dim strSQL As String = ""
            Dim rsTemp As Arrayset = New Arrayset
            Dim strTempDesc As String
            Dim strTempNote As String
            Dim ptrNewEvent As PlannerEvent
            Dim DateEnd As Date
            Dim DateStart As Date
            Dim strTemp1 As String


            strSQL = "SELECT Results_Activities.ActivityID, Results_Activities.Completed, Results_Activities.StartDate, Results_Activities.StartTime, "
            strSQL &= " Results_Activities.AllDayActivity, SecUsers.RowID, Results_Activities.[Description], Results_Activities.ShowLinkedInfo, AlarmIsSet, AlarmRemindBefore, Lookup_ActivityTypes.DEFAULTCOLORINCALENDAR,"
            strSQL &= " Results_Activities.ActivityType, Results_Activities.Priority, Results_Contacts.DisplayName, Results_Activities.DurationTotal, Results_Activities.AssociateID,"
            strSQL &= " Results_Contacts.AllPhoneNumbers, Results_contacts.Email, Results_Activities.RecurrenceID, Results_Activities.NextAlarm, Results_Activities.DocumentID,"
            strSQL &= " Results_Contacts.Private, Results_Contacts.AssignedTo As ContactAssignedTo, Results_Activities.ColorInCalendar, EndTime, EndDate, Results_Activities.ContactID"
            strSQL &= " FROM ((Results_Activities LEFT OUTER JOIN SecUsers On Results_Activities.AssignedTo = Secusers.UserID) "
            strSQL &= " LEFT OUTER JOIN Results_Contacts On Results_Activities.ContactID = Results_Contacts.ContactID)"
            strSQL &= " LEFT OUTER JOIN Lookup_ActivityTypes On Results_Activities.ActivityType = Lookup_ActivityTypes.Code"

            strSQL &= " WHERE " & strTemp
            ' SQLDate renders DateFilter as a date literal for the current database type. An
            ' activity is matched when that day lies between its StartDate and EndDate, inclusive.
            strSQL &= " (" & SQLDate(Sys.DBType, DateFilter, Nothing) & " BETWEEN StartDate AND EndDate)"
            strSQL &= " And ShowInCalendar <> 'N'"

            strTempNote = ""
            strTempDesc = ""
            strTemp1 = ""
            ' If the query fails or returns no rows, the planner is left untouched.
            If Sys.objCommonDB.OpenArraySet(strSQL, rsTemp) AndAlso Not rsTemp.IsEmptySet Then

                While Not rsTemp.EOF
                    ' Cloning DefaultEvent gives each item the planner's default look before the
                    ' per-row settings below. The note and description are reset so nothing leaks
                    ' from the previous row.
                    ptrNewEvent = ResultsWebPlanner.DefaultEvent.Clone
                    ptrNewEvent.Owner = ResultsWebPlanner
                    strTempDesc = ""
                    strTempNote = ""
                    ' A timed activity spanning several days gets "Starts: time" on its first day
                    ' and "Ends: time" on its last. Middle days get no prefix. Both tests cannot
                    ' hold at once, since StartDate and EndDate differ.
                    If rsTemp.DefField("StartDate").Value(0) <> rsTemp.DefField("EndDate").Value(0) And rsTemp.DefField("StartDate").Value(0) = DateFilter Then
                        If rsTemp.DefField("AllDayActivity").Value(0) <> "Y" Then
                            strTempDesc = "Starts: " & rsTemp.DefField("StartTime").Value(0) & "  "
                        End If
                    End If

                    If rsTemp.DefField("StartDate").Value(0) <> rsTemp.DefField("EndDate").Value(0) And rsTemp.DefField("EndDate").Value(0) = DateFilter Then
                        If rsTemp.DefField("AllDayActivity").Value(0) <> "Y" Then
                            strTempDesc = "Ends: " & rsTemp.DefField("EndTime").Value(0) & "  "
                        End If
                    End If

                    ' The recurrence text is appended after any start or end prefix. CInt requires
                    ' RecurrenceID to be numeric.
                    strTempDesc &= FormatActivityDesc("N", CInt(rsTemp.DefField("RecurrenceID").Value(0)))

                    If rsTemp.DefField("Completed").Value(0) = "Y" Then
                        strTempDesc = strTempDesc & "[OK] "
                    End If
                    ' The description is HTML-encoded and stripped of line breaks, so the caption
                    ' stays on one line and cannot inject markup. Caption and hint get the same
                    ' text.
                    strTempDesc = strTempDesc & RemoveLineBreaks(System.Web.HttpUtility.HtmlEncode(Convert.ToString(rsTemp.DefField("Description").Value(0))))

                    ptrNewEvent.Caption.Text = strTempDesc
                    ptrNewEvent.Hint = strTempDesc 'the web planner uses "Hint" as the users description of the clicked item

                    ' Every event is flagged. High priority is red, low is green, and anything
                    ' else gets the gainsboro colour with a normal-priority hint.
                    If rsTemp.DefField("Priority").Value(0) = "H" Then
                        ptrNewEvent.Flagged = True
                        ptrNewEvent.FlagColor = Drawing.Color.Red
                        ptrNewEvent.FlagHint = "High Priority"
                    ElseIf rsTemp.DefField("Priority").Value(0) = "L" Then
                        ptrNewEvent.Flagged = True
                        ptrNewEvent.FlagColor = Drawing.Color.Green
                        ptrNewEvent.FlagHint = "Low Priority"
                    Else
                        ptrNewEvent.Flagged = True
                        ptrNewEvent.FlagColor = Drawing.Color.Gainsboro

                        ' gainsboro is invisible, so lets not pay attention to this.
                        ptrNewEvent.FlagHint = "Normal Priority"
                    End If


                    ' The activity's own colour wins when it is above zero; otherwise the activity
                    ' type's default is used. With neither, the cloned default background stays.
                    ' FromWin32 reads the value as a Win32 colour, with red in the low byte.
                    If (NC(rsTemp.DefField("ColorInCalendar").Value(0)) > 0) Then
                        ptrNewEvent.Caption.BackColor = Drawing.ColorTranslator.FromWin32(rsTemp.DefField("ColorInCalendar").Value(0))
                    ElseIf NC(rsTemp.DefField("DEFAULTCOLORINCALENDAR").Value(0)) > 0 Then
                        ptrNewEvent.Caption.BackColor = Drawing.ColorTranslator.FromWin32(rsTemp.DefField("DEFAULTCOLORINCALENDAR").Value(0))
                    End If


                    ' When HideContactInfo returns True for the contact's upper-cased assignee and
                    ' private flag, the notes stay empty.
                    If HideContactInfo(Convert.ToString(rsTemp.DefField("ContactAssignedTo").Value(0)).ToUpper(), Convert.ToString(rsTemp.DefField("Private").Value(0)).ToUpper()) Then
                        ' duh...do nothin
                    Else
                        With rsTemp
                            ' With ShowLinkedInfo set, each linked contact, associate or document
                            ' whose ID is above zero adds one line to the notes, and every line
                            ' ends in "<br>".
                            If .DefField("ShowLinkedInfo").Value(0) = "Y" Then

                                If .DefField("ContactID").Value(0) > 0 Then
                                    strTempNote &= "Contact Info: ID#" & .DefField("ContactID").Value(0) & "; " & Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", .DefField("ContactID").Value(0)) & "<br>"
                                End If

                                If .DefField("AssociateID").Value(0) > 0 Then
                                    strTempNote &= "Associate Info: " & Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ADDRESS_PHONE", .DefField("AssociateID").Value(0)) & "<br>"
                                End If

                                If .DefField("DocumentID").Value(0) > 0 Then
                                    strTempNote &= "Attachment / Document: " & Lookup_Label_Info(Sys, "ATTACHMENT", "ATTACHMENT_DESC", .DefField("DocumentID").Value(0)) & "<br>"
                                End If


                            End If
                        End With
                    End If

                    ptrNewEvent.Notes = strTempNote
                    ' Key carries the ActivityID so a clicked item can be traced back to its
                    ' record. ResourceID is the assigned user's SecUsers row ID.
                    ptrNewEvent.Key = rsTemp.DefField("ActivityID").Value(0)
                    ptrNewEvent.[ResourceID] = rsTemp.DefField("RowID").Value(0)

                    ' If activty repeats from one day to another then just show it as an all day activity
                    If rsTemp.DefField("StartDate").Value(0) <> rsTemp.DefField("EndDate").Value(0) And rsTemp.DefField("AllDayActivity").Value(0) = "Y" Then
                        DateStart = DateFilter
                        DateEnd = DateStart.AddDays(1).AddMinutes(5)
                    ElseIf rsTemp.DefField("AllDayActivity").Value(0) = "Y" Or rsTemp.DefField("DurationTotal").Value(0) = 0 Then
                        DateStart = rsTemp.DefField("StartDate").Value(0)
                        DateEnd = DateStart.AddDays(1).AddMinutes(5)
                    Else
                        ' Otherwise the date and time texts are joined and parsed. Example:
                        ' StartTime 09:30 with DurationTotal 90 gives 09:30 to 11:00.
                        DateStart = Convert.ToDateTime(rsTemp.DefField("StartDate").Value(0) & " " & rsTemp.DefField("StartTime").Value(0))
                        DateEnd = DateStart.AddMinutes(CInt(rsTemp.DefField("DurationTotal").Value(0)))
                    End If

                    ' The times are set both as properties and through UpdateTimes, with the same
                    ' values.
                    ptrNewEvent.StartTime = DateStart
                    ptrNewEvent.EndTime = DateEnd
                    ptrNewEvent.UpdateTimes(DateStart, DateEnd)

                    ptrNewEvent.Font.Size = FontUnit.Point(8)
                    ptrNewEvent.Alignment = WebPlannerAlignment.Left
                    ptrNewEvent.Caption.Alignment = WebPlannerAlignment.Left
                    ptrNewEvent.Caption.Font.Size = FontUnit.Point(8)
                    ptrNewEvent.Caption.Font.Bold = True
                    ResultsWebPlanner.Items.Add(ptrNewEvent)

                    ' Advancing is the loop's only exit path; without it the loop would never end.
                    rsTemp.MoveNext()

                End While
            End If

        End Sub
#End Region

        ' Gets the users who have this alidget checked as Include In Lookups...
        Public Function GetUserDropDownList(ByVal strWhereClause As String) As Arrayset
            ' Returns active lookup users ordered by UserID, or Nothing when the query fails or
            ' finds no rows, so callers must test for Nothing. strWhereClause must be empty or end
            ' in a connector.
            Dim strSQL As String = ""
            Dim rsTempDia As Arrayset = New Arrayset

            strSQL = "SELECT RowID, UserID, FullName FROM SecUsers"

            strSQL &= " WHERE " & strWhereClause & " IncludeInLookupList = 'Y'"
            strSQL &= " ORDER BY UserID"

            If Sys.objCommonDB.OpenArraySet(strSQL, rsTempDia) AndAlso Not rsTempDia.IsEmptySet Then
                GetUserDropDownList = rsTempDia
            Else
                GetUserDropDownList = Nothing
            End If
        End Function

        ''' <summary>
        ''' Builds a one-table DataSet, Results_Tasks, with ActivityID and Description columns for
        ''' the task pad.
        ''' </summary>
        Public Function LoadTasks(ByVal strWhereClause As String, ByVal UserName As String) As DataSet
            Dim strTemp As String = strWhereClause
            Dim strTempHolder As String
            Dim strSQL As String = ""
            Dim rsTemp As Arrayset = New Arrayset
            Dim rowTemp As String()
            Dim ds As DataSet

            strSQL = "SELECT Results_Activities.ActivityID, Results_Activities.AssignedTo, Results_Activities.Completed, Results_Activities.[Description], Results_Activities.Priority"
            strSQL &= " FROM Results_Activities INNER JOIN SecUsers ON Results_Activities.AssignedTo = SECUSERS.UserID "
            ' "WHERE" has no trailing space, so strWhereClause must begin with a space, as
            ' GetUserListFilter's output does.
            strSQL &= " WHERE" & strTemp & " ShowInTaskPad <> 'N'"

            ds = New DataSet
            ds.Tables.Add("Results_Tasks")
            ds.Tables("Results_Tasks").Columns.Add("ActivityID")
            ds.Tables("Results_Tasks").Columns.Add("Description")

            If Sys.objCommonDB.OpenArraySet(strSQL, rsTemp) AndAlso Not rsTemp.IsEmptySet Then
                While Not rsTemp.EOF
                    ' The label gets "! " for high priority and "OK " when completed. Under "{All
                    ' Users}" the assignee is also prefixed. Example: a completed high-priority
                    ' task for JSMITH reads "! OK JSMITH: Call back".
                    strTempHolder = IIf(rsTemp.DefField("Priority").Value(0) = "H", "! ", "") & IIf(rsTemp.DefField("Completed").Value(0) = "Y", "OK ", "") & IIf(UserName.Trim = "{All Users}", rsTemp.DefField("AssignedTo").Value(0) & ": " & rsTemp.DefField("Description").Value(0), rsTemp.DefField("Description").Value(0))
                    strTempHolder = RemoveLineBreaks(strTempHolder) 'replace line break

                    ' Both values are added as strings, and the order matches the column order set
                    ' up above.
                    rowTemp = New String() {rsTemp.DefField("ActivityID").Value(0), strTempHolder}
                    ds.Tables("Results_Tasks").Rows.Add(rowTemp)
                    rsTemp.MoveNext()
                End While

                rsTemp.CloseArraySet()
            End If

            ' always gonna have this worthless item at bottom of list
            rowTemp = New String() {0, "   ...Click here to add a task"}
            ' A closing row with ActivityID 0 is always added, so the table is never empty. The
            ' zero ID marks the add-a-task entry apart from real activities.
            ds.Tables("Results_Tasks").Rows.Add(rowTemp)

            LoadTasks = ds
            rsTemp.CloseArraySet()
            ds.Dispose()
            Exit Function

        End Function

        ''' <summary>
        ''' Returns True when at least one calendar-visible activity covers StartDate. When the
        ''' query fails or finds nothing, the function's default False is returned.
        ''' </summary>
        Public Function CheckForAppointments(ByVal strWhereClause As String, ByVal StartDate As Date) As Boolean
            Dim strSQL As String = ""
            Dim rsTemp As Arrayset = New Arrayset

            strSQL = "SELECT Results_Activities.StartDate FROM Results_Activities INNER JOIN SecUsers"

            strSQL &= " ON Results_Activities.AssignedTo = SecUsers.UserID WHERE" & strWhereClause

            strSQL &= " (" & SQLDate(Sys.DBType, StartDate, Nothing) & " BETWEEN StartDate AND EndDate)  AND ShowInCalendar <> 'N'"

            ' Grouping by StartDate collapses rows that share a start day. Any remaining row still
            ' sets the result to True.
            strSQL &= " GROUP BY Results_Activities.StartDate"

            If Sys.objCommonDB.OpenArraySet(strSQL, rsTemp) AndAlso Not rsTemp.IsEmptySet Then

                While Not rsTemp.EOF
                    CheckForAppointments = True
                    rsTemp.MoveNext()
                End While
            End If

            ' This runs whether or not the set was opened, so the set is closed on every path.
            rsTemp.CloseArraySet()
        End Function
    End Class
End Namespace
