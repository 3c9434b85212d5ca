' Turns activity records into calendar and task-list views. LoadData, LoadDataNew and
' LoadDataWeekNew each append a date condition to a WHERE prefix supplied by the caller, read the
' matching rows into an Arrayset, and turn each row into a planner event: caption link, hint,
' priority flag, colour, linked-info notes and time span. Each event is then added to the planner
' passed in. The prefix must be empty or end in "AND", which is the form GetUserListFilter
' returns. LoadTasks builds a DataSet for a task list, GetUserDropDownList fetches users for a
' picker, and CheckForAppointments tells whether a day has any visible activity, while the
' properties keep calendar state in the session across requests.
Imports System.Web
Imports System.Drawing
Imports clsGeneralLibrary
Imports CommonDBLayer
Imports Telerik
Imports BRIRENEX.WebPlanner

''' <summary>
''' The class declares no fields. Every property reads and writes a store reached through
''' Sys.WebParent, so a value set during one request is seen by later requests that share the same
''' parent session.
''' </summary>
Public Class clsCalendar
    Inherits WebActivities
#Region " Class Properties "

    ''' <summary>
    ''' This property uses the plain Session collection under "CalendarRefresh", unlike the
    ''' properties below, which go through XSession(). A key that was never set reads as False,
    ''' because converting Nothing to Boolean yields False.
    ''' </summary>
    Public Property CalendarRefresh() As Boolean
        Get
            Return CType(Sys.WebParent.Session("CalendarRefresh"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Sys.WebParent.Session("CalendarRefresh") = Value
        End Set
    End Property

    Public Property CalendarIsParent() As Boolean
        Get
            ' The value is stored under the key "CIP". CBool of an entry that was never set
            ' (Nothing) also gives False, so a fresh session reads False here.
            Return CBool(Sys.WebParent.XSession()("CIP"))
        End Get

        Set(ByVal Value As Boolean)
            Sys.WebParent.XSession()("CIP") = Value
        End Set

    End Property

    'Last Where / OrderBy Clause which was loaded.
    Public Property CalWhereClause() As String
        Get
            ' The clause text is kept exactly as given and nothing here checks it. The Load
            ' methods take their WHERE prefix as a parameter and do not read this property.
            Return CStr(Sys.WebParent.XSession()("CWC"))
        End Get

        Set(ByVal Value As String)
            Sys.WebParent.XSession()("CWC") = Value
        End Set

    End Property

    Public Property CalSortClause() As String
        Get
            ' The value is kept under its own key "CSC", apart from CalWhereClause, so setting one
            ' leaves the other as it was.
            Return CStr(Sys.WebParent.XSession()("CSC"))
        End Get

        Set(ByVal Value As String)
            Sys.WebParent.XSession()("CSC") = Value
        End Set

    End Property

    Public Property UserID() As String
        Get
            ' This session value is separate from Sys.objSecurity.UserID, which is what
            ' GetUserListFilter compares against. GetUserDropDownList uses Sys.objSecurity.RowID
            ' instead.
            Return CStr(Sys.WebParent.XSession()("UserID"))
        End Get

        Set(ByVal Value As String)
            Sys.WebParent.XSession()("UserID") = Value
        End Set

    End Property

    Public Property BeginDate() As Date
        Get
            ' BeginDate and EndDate are stored independently under "BD" and "ED", and no order
            ' between them is enforced here. The Load methods take their day from the DateFilter
            ' argument, not from these properties.
            Return CDate(Sys.WebParent.XSession()("BD"))
        End Get

        Set(ByVal Value As Date)
            Sys.WebParent.XSession()("BD") = Value
        End Set

    End Property

    Public Property EndDate() As Date
        Get
            Return CDate(Sys.WebParent.XSession()("ED"))
        End Get

        Set(ByVal Value As Date)
            Sys.WebParent.XSession()("ED") = Value
        End Set

    End Property

    Public Property TaskActivityType() As String
        Get
            Return CStr(Sys.WebParent.XSession()("TAT"))
        End Get

        Set(ByVal Value As String)
            Sys.WebParent.XSession()("TAT") = Value
        End Set

    End Property

#End Region

    ''' <summary>
    ''' Appends one planner event for each activity whose date range covers DateFilter, adding to
    ''' whatever the planner already holds. strWhereClause is placed straight after "WHERE", so it
    ''' must be empty or a condition ending in "AND". For example, " UserID='U1' AND" yields "WHERE
    ''' UserID='U1' AND (&lt;date&gt; BETWEEN StartDate AND EndDate) And ShowInCalendar &lt;&gt;
    ''' 'N'".
    ''' </summary>
    Public Sub LoadData(ByVal strWhereClause As String, ByVal DateFilter As Date, ByRef ResultsWebPlanner As BRIRENEX.WebPlanner.WebPlanner)
        Dim strSql As String
        Dim StartTime As String
        Dim strDesc As String
        Dim strContactDesc As String
        Dim strWhere As String
        Dim objContacts As Arrayset

        strWhere = strWhereClause
        strSql = ""
        objContacts = New Arrayset()

        ' All three joins are LEFT OUTER. An activity with no matching user, contact or activity
        ' type is therefore still returned, with that table's columns null.
        strSql = "SELECT Results_Activities.ActivityID, Results_Activities.Completed, Results_Activities.StartDate, Results_Activities.StartTime, "
        strSql = strSql & " Results_Activities.AllDayActivity, SecUsers.RowID, Results_Activities.[Description], Results_Activities.ShowLinkedInfo, AlarmIsSet, AlarmRemindBefore, Lookup_ActivityTypes.DEFAULTCOLORINCALENDAR,"
        strSql = strSql & " Results_Activities.ActivityType, Results_Activities.Priority, Results_Contacts.DisplayName, Results_Activities.DurationTotal, Results_Activities.AssociateID,"
        strSql = strSql & " Results_Contacts.AllPhoneNumbers, Results_contacts.Email, Results_Activities.RecurrenceID, Results_Activities.NextAlarm, Results_Activities.DocumentID,"
        strSql = strSql & " Results_Contacts.Private, Results_Contacts.AssignedTo As ContactAssignedTo, Results_Activities.ColorInCalendar, EndTime, EndDate, Results_Activities.ContactID"
        strSql = strSql & " FROM ((Results_Activities LEFT OUTER JOIN SecUsers On Results_Activities.AssignedTo = Secusers.UserID) "
        strSql = strSql & " LEFT OUTER JOIN Results_Contacts On Results_Activities.ContactID = Results_Contacts.ContactID)"
        strSql = strSql & " LEFT OUTER JOIN Lookup_ActivityTypes On Results_Activities.ActivityType = Lookup_ActivityTypes.Code"

        strSql = strSql & " WHERE " & strWhere
        ' SQLDate renders DateFilter as a literal for the current database type. BETWEEN is
        ' inclusive at both ends, so an activity running from day 3 to day 5 is returned when
        ' DateFilter is day 3, 4 or 5.
        strSql = strSql & " (" & SQLDate(Sys.DBType, DateFilter, Nothing) & " BETWEEN StartDate AND EndDate)"
        ' Under SQL comparison rules, a row whose ShowInCalendar is null also fails "<> 'N'". Only
        ' rows with a non-null value other than 'N' are shown.
        strSql = strSql & " And ShowInCalendar <> 'N'"

        StartTime = ""
        strDesc = ""
        strContactDesc = ""


        'Get the activities for this user within the selected date range
        If Sys.objCommonDB.OpenArraySet(strSql, objContacts) Then
            If Not objContacts.IsEmptySet Then

                'Build the page information section for this user:
                While Not objContacts.EOF
                    Dim objPlannerEvent As BRIRENEX.WebPlanner.PlannerEvent
                    ' Cloning the planner's DefaultEvent gives each event the planner's default
                    ' look before the settings below override parts of it. Setting Owner ties the
                    ' clone back to this planner.
                    objPlannerEvent = ResultsWebPlanner.DefaultEvent.Clone()
                    objPlannerEvent.Owner = ResultsWebPlanner

                    ' These strings are declared outside the loop, so they are cleared for every
                    ' row. Without this, the previous activity's caption and notes would carry
                    ' over.
                    strDesc = ""
                    strContactDesc = ""

                    'Are the Start Date and End Date different?
                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("StartDate").Value(-1) = DateFilter) Then
                        If objContacts.DefField("AllDayActivity").Value(-1) <> "Y" Then
                            strDesc = "Starts: " & objContacts.DefField("StartTime").Value(-1) & "  "
                        End If
                    End If

                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("EndDate").Value(-1) = DateFilter) Then
                        If objContacts.DefField("AllDayActivity").Value(-1) <> "Y" Then
                            strDesc = "Ends: " & objContacts.DefField("EndTime").Value(-1) & "  "
                        End If
                    End If

                    ' The caption is built in a fixed order: optional time prefix, the
                    ' FormatActivityDesc text for the recurrence ID, "[OK] " for a completed
                    ' activity, then the description. RecurrenceID goes through CInt, so it must
                    ' hold a value CInt can convert.
                    strDesc = strDesc & FormatActivityDesc("N", CInt(objContacts.DefField("RecurrenceID").Value(-1)))

                    If objContacts.DefField("Completed").Value(-1) = "Y" Then
                        strDesc = strDesc & "[OK] "
                    End If

                    ' The description is HTML-encoded before line breaks are removed, so any
                    ' markup in it shows as text. The encoded caption becomes the hover hint.
                    strDesc = strDesc & RemoveLineBreaks(HttpUtility.HtmlEncode(System.Convert.ToString(objContacts.DefField("Description").Value(-1))))

                    'Add a hyperlink to each of the users html statements
                    objPlannerEvent.Caption.Text = strDesc
                    objPlannerEvent.Hint = strDesc

                    ' The caption is replaced by a link that opens the activity form in a new
                    ' window ("_blank"). The link passes the fixed TableNumber 57,
                    ' Sys.objSecurity.UserString, a where clause selecting this ActivityID and the
                    ' IsContactPrivate result. The visible text is the caption decoded back from
                    ' HTML, while the hint keeps the encoded form.
                    objPlannerEvent.Caption.Text = objPlannerEvent.CreateHyperLink(Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 57 & "&UserString=" & Sys.objSecurity.UserString & "&FormOnly=Y&UDFTab=2&WhereClause=Results_Activities.ActivityID=" & (objContacts.DefField("ActivityID").Value(-1)).ToString() & "&PrivateContact=" & IsContactPrivate(objContacts.DefField("ActivityID").Value(-1).ToString()), "_blank", HttpUtility.HtmlDecode(strDesc))


                    ' Every event is flagged. "H" gives a red flag, "L" a green one, and any other
                    ' value, empty or null included, a gainsboro flag labelled "Normal Priority".
                    If objContacts.DefField("Priority").Value(-1) = "H" Then
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Red
                        objPlannerEvent.FlagHint = "High Priority"
                    ElseIf objContacts.DefField("Priority").Value(-1) = "L" Then
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Green
                        objPlannerEvent.FlagHint = "Low Priority"
                    Else
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Gainsboro
                        objPlannerEvent.FlagHint = "Normal Priority"
                    End If


                    ' The background colour is the activity's own ColorInCalendar, else its
                    ' activity type's DEFAULTCOLORINCALENDAR, else the cloned default. Values are
                    ' Win32 colour integers with red in the low byte, so 255 becomes pure red and
                    ' 65280 pure green. Only values above zero count, so 0 (black) can never be
                    ' picked this way.
                    If Utility.NC(objContacts.DefField("ColorInCalendar").Value(-1)) > 0 Then
                        objPlannerEvent.Caption.BackColor = System.Drawing.ColorTranslator.FromWin32(CInt(objContacts.DefField("ColorInCalendar").Value(-1)))
                    ElseIf Utility.NC(objContacts.DefField("DEFAULTCOLORINCALENDAR").Value(-1)) > 0 Then
                        objPlannerEvent.Caption.BackColor = System.Drawing.ColorTranslator.FromWin32(CInt(objContacts.DefField("DEFAULTCOLORINCALENDAR").Value(-1)))
                    End If

                    ' When HideContactInfo returns True for the upper-cased contact owner and
                    ' private flag, the empty Then branch leaves the notes blank. Contact,
                    ' associate and document details are gathered only in the Else branch.
                    If HideContactInfo(objContacts.DefField("ContactAssignedTo").Value(-1).ToUpper, objContacts.DefField("Private").Value(-1).ToUpper) Then
                    Else

                        'Add Contact, Associate and Attachment information
                        With objContacts
                            ' Each linked item is added only when ShowLinkedInfo is "Y" and its ID
                            ' is above zero, and every entry ends in "<br>", so Notes holds HTML.
                            ' With a contact and an associate linked, Notes reads like "Contact
                            ' Info: ID#12; <label><br>Associate Info: <label><br>".
                            If .DefField("ShowLinkedInfo").Value(-1) = "Y" Then
                                If .DefField("ContactID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Contact Info: ID#" & .DefField("ContactID").Value(-1) & "; " & Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", .DefField("ContactID").Value(-1), "") & "<br>"

                                End If
                                If .DefField("AssociateID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Associate Info: " & Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ADDRESS_PHONE", .DefField("AssociateID").Value(-1), "") & "<br>"
                                End If
                                If .DefField("DocumentID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Attachment / Document: " & Lookup_Label_Info(Sys, "ATTACHMENT", "ATTACHMENT_DESC", .DefField("DocumentID").Value(-1), "") & "<br>"
                                End If
                            End If
                        End With

                    End If

                    objPlannerEvent.Notes = strContactDesc

                    ' The ActivityID becomes the event key, and the assigned user's SecUsers RowID
                    ' picks the planner resource the event is drawn under.
                    objPlannerEvent.Key = CStr(objContacts.DefField("ActivityID").Value(-1))
                    objPlannerEvent.ResourceID = CInt(objContacts.DefField("RowID").Value(-1))

                    Dim StartTimeByDay As DateTime
                    Dim EndTimeByDay As DateTime

                    ' There are three span cases. A multi-day all-day activity runs from
                    ' DateFilter to one day and five minutes later. A single-day all-day activity,
                    ' or any activity with a DurationTotal of 0, gets the same span anchored on
                    ' its StartDate. Otherwise the span starts at StartDate plus StartTime and
                    ' lasts DurationTotal minutes.
                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("AllDayActivity").Value(-1) = "Y") Then
                        StartTimeByDay = DateFilter
                        EndTimeByDay = StartTimeByDay.AddDays(1).AddMinutes(5)
                    Else
                        ' A DurationTotal of 0 is handled like all-day. The timed branch below
                        ' would otherwise give a zero-length event whose end equals its start.
                        If (objContacts.DefField("AllDayActivity").Value(-1) = "Y" Or objContacts.DefField("DurationTotal").Value(-1) = 0) Then
                            'An all day activity spans the whole day so that it is shown in one row.
                            StartTimeByDay = objContacts.DefField("StartDate").Value(-1)
                            ' For a StartDate at 00:00, this gives an end of 00:05 on the
                            ' following day.
                            EndTimeByDay = StartTimeByDay.AddDays(1).AddMinutes(5)
                        Else
                            ' The date and time are joined as text and parsed by
                            ' Convert.ToDateTime using the current culture's formats. A StartTime
                            ' of 09:30 with a DurationTotal of 90 ends at 11:00. A timed activity
                            ' spanning several days is positioned by its StartDate and duration,
                            ' whichever day is being shown.
                            StartTimeByDay = System.Convert.ToDateTime(objContacts.DefField("StartDate").Value(-1) & " " & objContacts.DefField("StartTime").Value(-1))
                            EndTimeByDay = StartTimeByDay.AddMinutes(CInt(objContacts.DefField("DurationTotal").Value(-1)))
                        End If
                    End If

                    objPlannerEvent.StartTime = StartTimeByDay
                    objPlannerEvent.EndTime = EndTimeByDay
                    objPlannerEvent.UpdateTimes(StartTimeByDay, EndTimeByDay)

                    objPlannerEvent.Font.Size = System.Web.UI.WebControls.FontUnit.Point(8)
                    objPlannerEvent.Alignment = 1
                    objPlannerEvent.Caption.Alignment = 1

                    objPlannerEvent.Caption.Font.Size = System.Web.UI.WebControls.FontUnit.Point(8)
                    objPlannerEvent.Caption.Font.Bold = True

                    ' The event is added to the planner's Items, then MoveNext advances the
                    ' Arrayset. Without that call, EOF would never be reached and the loop would
                    ' not end.
                    ResultsWebPlanner.Items.Add(objPlannerEvent)
                    objContacts.MoveNext()
                End While

            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the activities of the given date into the planner, with a link to each activity.
    ''' </summary>
    Public Sub LoadDataNew(ByVal strWhereClause As String, ByVal DateFilter As Date, ByRef ResultsWebPlanner As BRIRENEX.WebPlanner.WebPlanner, ByVal resourceID As String)
        ' Works like LoadData, with differences driven by resourceID. When resourceID is exactly
        ' the string "0", each caption is prefixed with the activity's assigned user ID in angle
        ' brackets, and every event goes to resource 0. The query also selects
        ' Results_Activities.AssignedTo for that prefix, and the link opens in "_parent" rather
        ' than a new window. resourceID must not be Nothing, since Equals is called on it.
        Dim strSql As String
        Dim StartTime As String
        Dim strDesc As String
        Dim strContactDesc As String
        Dim strWhere As String
        Dim objContacts As Arrayset

        strWhere = strWhereClause
        strSql = ""
        objContacts = New Arrayset()

        strSql = "SELECT Results_Activities.ActivityID, Results_Activities.Completed, Results_Activities.StartDate, Results_Activities.StartTime, "
        strSql = strSql & " Results_Activities.AllDayActivity, SecUsers.RowID, Results_Activities.[Description], Results_Activities.ShowLinkedInfo, AlarmIsSet, AlarmRemindBefore, Lookup_ActivityTypes.DEFAULTCOLORINCALENDAR,"
        strSql = strSql & " Results_Activities.ActivityType, Results_Activities.Priority, Results_Contacts.DisplayName, Results_Activities.DurationTotal, Results_Activities.AssociateID,"
        strSql = strSql & " Results_Contacts.AllPhoneNumbers, Results_contacts.Email, Results_Activities.RecurrenceID, Results_Activities.NextAlarm, Results_Activities.DocumentID,"
        ' Results_Activities.AssignedTo is selected alongside the contact's AssignedTo, which is
        ' aliased to ContactAssignedTo, so DefField can tell the two owners apart by name.
        strSql = strSql & " Results_Contacts.Private, Results_Activities.AssignedTo,Results_Contacts.AssignedTo As ContactAssignedTo, Results_Activities.ColorInCalendar, EndTime, EndDate, Results_Activities.ContactID"
        strSql = strSql & " FROM ((Results_Activities LEFT OUTER JOIN SecUsers On Results_Activities.AssignedTo = Secusers.UserID) "
        strSql = strSql & " LEFT OUTER JOIN Results_Contacts On Results_Activities.ContactID = Results_Contacts.ContactID)"
        strSql = strSql & " LEFT OUTER JOIN Lookup_ActivityTypes On Results_Activities.ActivityType = Lookup_ActivityTypes.Code"

        strSql = strSql & " WHERE " & strWhere
        strSql = strSql & " (" & SQLDate(Sys.DBType, DateFilter, Nothing) & " BETWEEN StartDate AND EndDate)"
        strSql = strSql & " And ShowInCalendar <> 'N'"

        StartTime = ""
        strDesc = ""
        strContactDesc = ""


        'Get the activities for this user within the selected date range
        If Sys.objCommonDB.OpenArraySet(strSql, objContacts) Then
            If Not objContacts.IsEmptySet Then

                'Build the page information section for this user:
                While Not objContacts.EOF
                    Dim objPlannerEvent As BRIRENEX.WebPlanner.PlannerEvent
                    objPlannerEvent = ResultsWebPlanner.DefaultEvent.Clone()
                    objPlannerEvent.Owner = ResultsWebPlanner

                    strDesc = ""
                    strContactDesc = ""

                    'Are the Start Date and End Date different?
                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("StartDate").Value(-1) = DateFilter) Then
                        If objContacts.DefField("AllDayActivity").Value(-1) <> "Y" Then
                            strDesc = "Starts: " & objContacts.DefField("StartTime").Value(-1) & "  "
                        End If
                    End If

                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("EndDate").Value(-1) = DateFilter) Then
                        If objContacts.DefField("AllDayActivity").Value(-1) <> "Y" Then
                            strDesc = "Ends: " & objContacts.DefField("EndTime").Value(-1) & "  "
                        End If
                    End If

                    strDesc = strDesc & FormatActivityDesc("N", CInt(objContacts.DefField("RecurrenceID").Value(-1)))

                    If objContacts.DefField("Completed").Value(-1) = "Y" Then
                        strDesc = strDesc & "[OK] "
                    End If
                    ' The comparison is an exact string match, so "00" or " 0" take the per-user
                    ' path. The user ID is HTML-encoded between "&lt;" and "&gt;", so after the
                    ' HtmlDecode for the link the visible text reads like "<U1> Call back".
                    If (resourceID.Equals("0")) Then
                        strDesc = strDesc & "&lt;" & HttpUtility.HtmlEncode(System.Convert.ToString(objContacts.DefField("AssignedTo").Value(-1))) & "&gt; "
                    End If
                    strDesc = strDesc & RemoveLineBreaks(HttpUtility.HtmlEncode(System.Convert.ToString(objContacts.DefField("Description").Value(-1))))

                    'Add a hyperlink to each of the users html statements
                    objPlannerEvent.Caption.Text = objPlannerEvent.CreateHyperLink(Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 57 & "&UserString=" & Sys.objSecurity.UserString & "&FormOnly=Y&UDFTab=2&WhereClause=Results_Activities.ActivityID=" & (objContacts.DefField("ActivityID").Value(-1)).ToString() & "&PrivateContact=" & IsContactPrivate(objContacts.DefField("ActivityID").Value(-1).ToString()), "_parent", HttpUtility.HtmlDecode(strDesc))
                    ' The link above targets "_parent", loading the activity form into the
                    ' enclosing window instead of a new one. The hint is taken from strDesc, so it
                    ' keeps the HTML-encoded caption.
                    objPlannerEvent.Hint = strDesc
                    If objContacts.DefField("Priority").Value(-1) = "H" Then
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Red
                        objPlannerEvent.FlagHint = "High Priority"
                    ElseIf objContacts.DefField("Priority").Value(-1) = "L" Then
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Green
                        objPlannerEvent.FlagHint = "Low Priority"
                    Else
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Gainsboro
                        objPlannerEvent.FlagHint = "Normal Priority"
                    End If


                    If Utility.NC(objContacts.DefField("ColorInCalendar").Value(-1)) > 0 Then
                        objPlannerEvent.Caption.BackColor = System.Drawing.ColorTranslator.FromWin32(CInt(objContacts.DefField("ColorInCalendar").Value(-1)))
                    ElseIf Utility.NC(objContacts.DefField("DEFAULTCOLORINCALENDAR").Value(-1)) > 0 Then
                        objPlannerEvent.Caption.BackColor = System.Drawing.ColorTranslator.FromWin32(CInt(objContacts.DefField("DEFAULTCOLORINCALENDAR").Value(-1)))
                    End If

                    If HideContactInfo(objContacts.DefField("ContactAssignedTo").Value(-1).ToUpper, objContacts.DefField("Private").Value(-1).ToUpper) Then
                    Else

                        'Add Contact, Associate and Attachment information
                        With objContacts
                            If .DefField("ShowLinkedInfo").Value(-1) = "Y" Then
                                If .DefField("ContactID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Contact Info: ID#" & .DefField("ContactID").Value(-1) & "; " & Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", .DefField("ContactID").Value(-1), "") & "<br>"
                                End If
                                If .DefField("AssociateID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Associate Info: " & Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ADDRESS_PHONE", .DefField("AssociateID").Value(-1), "") & "<br>"
                                End If
                                If .DefField("DocumentID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Attachment / Document: " & Lookup_Label_Info(Sys, "ATTACHMENT", "ATTACHMENT_DESC", .DefField("DocumentID").Value(-1), "") & "<br>"
                                End If
                            End If
                        End With

                    End If

                    objPlannerEvent.Notes = strContactDesc

                    objPlannerEvent.Key = CStr(objContacts.DefField("ActivityID").Value(-1))
                    ' In the all-users view every event is placed on resource 0 regardless of
                    ' RowID. Otherwise the assigned user's RowID picks the resource, as in
                    ' LoadData.
                    If (resourceID.Equals("0")) Then
                        objPlannerEvent.ResourceID = CInt(0)
                    Else
                        objPlannerEvent.ResourceID = CInt(objContacts.DefField("RowID").Value(-1))
                    End If


                    Dim StartTimeByDay As DateTime
                    Dim EndTimeByDay As DateTime

                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("AllDayActivity").Value(-1) = "Y") Then
                        StartTimeByDay = DateFilter
                        EndTimeByDay = StartTimeByDay.AddDays(1).AddMinutes(5)
                    Else
                        If (objContacts.DefField("AllDayActivity").Value(-1) = "Y" Or objContacts.DefField("DurationTotal").Value(-1) = 0) Then
                            'An all day activity spans the whole day so that it is shown in one row.
                            StartTimeByDay = objContacts.DefField("StartDate").Value(-1)
                            EndTimeByDay = StartTimeByDay.AddDays(1).AddMinutes(5)
                        Else
                            StartTimeByDay = System.Convert.ToDateTime(objContacts.DefField("StartDate").Value(-1) & " " & objContacts.DefField("StartTime").Value(-1))
                            EndTimeByDay = StartTimeByDay.AddMinutes(CInt(objContacts.DefField("DurationTotal").Value(-1)))
                        End If
                    End If

                    objPlannerEvent.StartTime = StartTimeByDay
                    objPlannerEvent.EndTime = EndTimeByDay
                    objPlannerEvent.UpdateTimes(StartTimeByDay, EndTimeByDay)

                    objPlannerEvent.Font.Size = System.Web.UI.WebControls.FontUnit.Point(8)
                    objPlannerEvent.Alignment = 1
                    objPlannerEvent.Caption.Alignment = 1

                    objPlannerEvent.Caption.Font.Size = System.Web.UI.WebControls.FontUnit.Point(8)
                    objPlannerEvent.Caption.Font.Bold = True

                    ResultsWebPlanner.Items.Add(objPlannerEvent)
                    objContacts.MoveNext()
                End While

            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the activities for the week view into the planner.
    ''' </summary>
    Public Sub LoadDataWeekNew(ByVal strWhereClause As String, ByVal DateFilter As Date, ByRef ResultsWebPlanner As BRIRENEX.WebPlanner.WebPlanner, ByVal resourceID As String)
        ' Week-view variant of LoadDataNew. The query returns activities that overlap the seven
        ' days from DateFilter through DateFilter+6. The caption prefixes and the multi-day
        ' all-day span are still worked out against DateFilter alone, the first day of that week.
        ' The resourceID "0" handling and the "_parent" link match LoadDataNew.
        Dim strSql As String
        Dim StartTime As String
        Dim strDesc As String
        Dim strContactDesc As String
        Dim strWhere As String
        Dim objContacts As Arrayset

        strWhere = strWhereClause
        strSql = ""
        objContacts = New Arrayset()

        strSql = "SELECT Results_Activities.ActivityID, Results_Activities.Completed, Results_Activities.StartDate, Results_Activities.StartTime, "
        strSql = strSql & " Results_Activities.AllDayActivity, SecUsers.RowID, Results_Activities.[Description], Results_Activities.ShowLinkedInfo, AlarmIsSet, AlarmRemindBefore, Lookup_ActivityTypes.DEFAULTCOLORINCALENDAR,"
        strSql = strSql & " Results_Activities.ActivityType, Results_Activities.Priority, Results_Contacts.DisplayName, Results_Activities.DurationTotal, Results_Activities.AssociateID,"
        strSql = strSql & " Results_Contacts.AllPhoneNumbers, Results_contacts.Email, Results_Activities.RecurrenceID, Results_Activities.NextAlarm, Results_Activities.DocumentID,"
        strSql = strSql & " Results_Contacts.Private, Results_Activities.AssignedTo, Results_Contacts.AssignedTo As ContactAssignedTo, Results_Activities.ColorInCalendar, EndTime, EndDate, Results_Activities.ContactID"
        strSql = strSql & " FROM ((Results_Activities LEFT OUTER JOIN SecUsers On Results_Activities.AssignedTo = Secusers.UserID) "
        strSql = strSql & " LEFT OUTER JOIN Results_Contacts On Results_Activities.ContactID = Results_Contacts.ContactID)"
        strSql = strSql & " LEFT OUTER JOIN Lookup_ActivityTypes On Results_Activities.ActivityType = Lookup_ActivityTypes.Code"

        strSql = strSql & " WHERE " & strWhere
        ' Two ranges overlap when each starts no later than the other ends, with both bounds
        ' inclusive. With DateFilter on day 1 the window ends on day 7. An activity from day 0 to
        ' day 2 is included, one from day 7 to day 9 is included, and one from day 8 to day 9 is
        ' not.
        strSql = strSql & " ( StartDate<=" & SQLDate(Sys.DBType, DateFilter.AddDays(6), Nothing) & " AND EndDate>=" & SQLDate(Sys.DBType, DateFilter, Nothing) & ")"
        strSql = strSql & " And ShowInCalendar <> 'N'"

        StartTime = ""
        strDesc = ""
        strContactDesc = ""


        'Get the activities for this user within the selected date range
        If Sys.objCommonDB.OpenArraySet(strSql, objContacts) Then
            If Not objContacts.IsEmptySet Then

                'Build the page information section for this user:
                While Not objContacts.EOF
                    Dim objPlannerEvent As BRIRENEX.WebPlanner.PlannerEvent
                    objPlannerEvent = ResultsWebPlanner.DefaultEvent.Clone()
                    objPlannerEvent.Owner = ResultsWebPlanner

                    strDesc = ""
                    strContactDesc = ""

                    'Are the Start Date and End Date different?
                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("StartDate").Value(-1) = DateFilter) Then
                        If objContacts.DefField("AllDayActivity").Value(-1) <> "Y" Then
                            strDesc = "Starts: " & objContacts.DefField("StartTime").Value(-1) & "  "
                        End If
                    End If

                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("EndDate").Value(-1) = DateFilter) Then
                        If objContacts.DefField("AllDayActivity").Value(-1) <> "Y" Then
                            strDesc = "Ends: " & objContacts.DefField("EndTime").Value(-1) & "  "
                        End If
                    End If

                    strDesc = strDesc & FormatActivityDesc("N", CInt(objContacts.DefField("RecurrenceID").Value(-1)))

                    If objContacts.DefField("Completed").Value(-1) = "Y" Then
                        strDesc = strDesc & "[OK] "
                    End If
                    If (resourceID.Equals("0")) Then
                        strDesc = strDesc & "&lt;" & HttpUtility.HtmlEncode(System.Convert.ToString(objContacts.DefField("AssignedTo").Value(-1))) & "&gt; "
                    End If
                    strDesc = strDesc & RemoveLineBreaks(HttpUtility.HtmlEncode(System.Convert.ToString(objContacts.DefField("Description").Value(-1))))

                    'Add a hyperlink to each of the users html statements
                    objPlannerEvent.Caption.Text = objPlannerEvent.CreateHyperLink(Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 57 & "&UserString=" & Sys.objSecurity.UserString & "&FormOnly=Y&UDFTab=2&WhereClause=Results_Activities.ActivityID=" & (objContacts.DefField("ActivityID").Value(-1)).ToString() & "&PrivateContact=" & IsContactPrivate(objContacts.DefField("ActivityID").Value(-1).ToString()), "_parent", HttpUtility.HtmlDecode(strDesc))
                    objPlannerEvent.Hint = strDesc
                    If objContacts.DefField("Priority").Value(-1) = "H" Then
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Red
                        objPlannerEvent.FlagHint = "High Priority"
                    ElseIf objContacts.DefField("Priority").Value(-1) = "L" Then
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Green
                        objPlannerEvent.FlagHint = "Low Priority"
                    Else
                        objPlannerEvent.Flagged = True
                        objPlannerEvent.FlagColor = System.Drawing.Color.Gainsboro
                        objPlannerEvent.FlagHint = "Normal Priority"
                    End If


                    If Utility.NC(objContacts.DefField("ColorInCalendar").Value(-1)) > 0 Then
                        objPlannerEvent.Caption.BackColor = System.Drawing.ColorTranslator.FromWin32(CInt(objContacts.DefField("ColorInCalendar").Value(-1)))
                    ElseIf Utility.NC(objContacts.DefField("DEFAULTCOLORINCALENDAR").Value(-1)) > 0 Then
                        objPlannerEvent.Caption.BackColor = System.Drawing.ColorTranslator.FromWin32(CInt(objContacts.DefField("DEFAULTCOLORINCALENDAR").Value(-1)))
                    End If

                    If HideContactInfo(objContacts.DefField("ContactAssignedTo").Value(-1).ToUpper, objContacts.DefField("Private").Value(-1).ToUpper) Then
                    Else

                        'Add Contact, Associate and Attachment information
                        With objContacts
                            If .DefField("ShowLinkedInfo").Value(-1) = "Y" Then
                                If .DefField("ContactID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Contact Info: ID#" & .DefField("ContactID").Value(-1) & "; " & Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", .DefField("ContactID").Value(-1), "") & "<br>"
                                End If
                                If .DefField("AssociateID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Associate Info: " & Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ADDRESS_PHONE", .DefField("AssociateID").Value(-1), "") & "<br>"
                                End If
                                If .DefField("DocumentID").Value(-1) > 0 Then
                                    strContactDesc = strContactDesc & "Attachment / Document: " & Lookup_Label_Info(Sys, "ATTACHMENT", "ATTACHMENT_DESC", .DefField("DocumentID").Value(-1), "") & "<br>"
                                End If
                            End If
                        End With

                    End If

                    objPlannerEvent.Notes = strContactDesc

                    objPlannerEvent.Key = CStr(objContacts.DefField("ActivityID").Value(-1))
                    If (resourceID.Equals("0")) Then
                        objPlannerEvent.ResourceID = CInt(0)
                    Else
                        objPlannerEvent.ResourceID = CInt(objContacts.DefField("RowID").Value(-1))
                    End If


                    Dim StartTimeByDay As DateTime
                    Dim EndTimeByDay As DateTime

                    ' A multi-day all-day activity is placed on DateFilter, the week's first day,
                    ' for one day plus five minutes, wherever its own dates fall within the week.
                    If (objContacts.DefField("StartDate").Value(-1) <> objContacts.DefField("EndDate").Value(-1)) And (objContacts.DefField("AllDayActivity").Value(-1) = "Y") Then
                        StartTimeByDay = DateFilter
                        EndTimeByDay = StartTimeByDay.AddDays(1).AddMinutes(5)
                    Else
                        If (objContacts.DefField("AllDayActivity").Value(-1) = "Y" Or objContacts.DefField("DurationTotal").Value(-1) = 0) Then
                            'An all day activity spans the whole day so that it is shown in one row.
                            StartTimeByDay = objContacts.DefField("StartDate").Value(-1)
                            EndTimeByDay = StartTimeByDay.AddDays(1).AddMinutes(5)
                        Else
                            ' Timed activities use their own StartDate and StartTime, so they land
                            ' on their actual day within the week.
                            StartTimeByDay = System.Convert.ToDateTime(objContacts.DefField("StartDate").Value(-1) & " " & objContacts.DefField("StartTime").Value(-1))
                            EndTimeByDay = StartTimeByDay.AddMinutes(CInt(objContacts.DefField("DurationTotal").Value(-1)))
                        End If
                    End If

                    objPlannerEvent.StartTime = StartTimeByDay
                    objPlannerEvent.EndTime = EndTimeByDay
                    objPlannerEvent.UpdateTimes(StartTimeByDay, EndTimeByDay)

                    objPlannerEvent.Font.Size = System.Web.UI.WebControls.FontUnit.Point(8)
                    objPlannerEvent.Alignment = 1
                    objPlannerEvent.Caption.Alignment = 1

                    objPlannerEvent.Caption.Font.Size = System.Web.UI.WebControls.FontUnit.Point(8)
                    objPlannerEvent.Caption.Font.Bold = True

                    ResultsWebPlanner.Items.Add(objPlannerEvent)
                    objContacts.MoveNext()
                End While

            End If
        End If
    End Sub
    Public Function GetUserDropDownList(ByVal strWhereClause As String) As Arrayset
        'Return a list of users from the database based on the search criteria.
        'Used in general search functions.
        Dim strSql As String

        strSql = ""

        Dim objLookups As New Arrayset()

        strSql = "SELECT RowID, UserID, FullName FROM SecUsers"

        ' The caller's clause must be empty or end in "AND". The OR keeps the current user
        ' (Sys.objSecurity.RowID) in the list even when IncludeInLookupList is not 'Y'. With an
        ' empty clause and RowID 7, the condition is "(IncludeInLookupList = 'Y' OR RowID = 7)".
        strSql = strSql & " WHERE " & strWhereClause & " (IncludeInLookupList = 'Y' OR RowID = " & Sys.objSecurity.RowID & ") "
        strSql = strSql & " ORDER BY UserID"


        ' A failed open and an empty result both return Nothing, so callers must check for Nothing
        ' before using the list. A non-empty set is returned through the function name.
        If Sys.objCommonDB.OpenArraySet(strSql, objLookups) Then

            If Not objLookups.IsEmptySet Then
                GetUserDropDownList = objLookups

            Else

                Return Nothing

            End If

        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns a DataSet whose "Results_Tasks" table has two text columns, ActivityID and
    ''' Description, with one row per task-pad activity. The INNER JOIN drops activities whose
    ''' AssignedTo has no SecUsers match.
    ''' </summary>
    Public Function LoadTasks(ByVal strWhereClause As String, ByVal UserName As String) As DataSet

        Dim strSql As String
        Dim strDesc As String
        Dim strWhere As String
        Dim objContacts As Arrayset

        strWhere = strWhereClause
        strSql = ""
        objContacts = New Arrayset()

        strSql = "SELECT Results_Activities.ActivityID, Results_Activities.AssignedTo, Results_Activities.Completed, Results_Activities.[Description], Results_Activities.Priority"
        strSql = strSql & " FROM Results_Activities INNER JOIN SecUsers ON Results_Activities.AssignedTo = SECUSERS.UserID "

        ' "WHERE" is followed by strWhere with no space, so the clause must be empty or start with
        ' a space, as GetUserListFilter's output does. " UserID='U1' AND" gives "WHERE UserID='U1'
        ' AND ShowInTaskPad <> 'N'".
        strSql = strSql & " WHERE" & strWhere & " ShowInTaskPad <> 'N'"

        Dim objTask As DataSet
        Dim objRow() As String

        objTask = New DataSet
        objTask.Tables.Add("Results_Tasks")

        objTask.Tables("Results_Tasks").Columns.Add("ActivityID")
        objTask.Tables("Results_Tasks").Columns.Add("Description")

        'Get the activities for this user within the selected date range
        If Sys.objCommonDB.OpenArraySet(strSql, objContacts) Then
            ' If the query fails or is empty, the table is still returned with its two columns but
            ' no rows.
            If Not objContacts.IsEmptySet Then

                'Build the page information section for this user:
                While Not objContacts.EOF
                    ' The prefixes are "! " for high priority and "OK " for completed, then
                    ' "AssignedTo: " only when UserName, trimmed, is exactly "{All Users}". In
                    ' that view, a completed high-priority task "Call back" owned by U1 becomes "!
                    ' OK U1: Call back". Unlike the calendar captions, nothing here is
                    ' HTML-encoded.
                    strDesc = IIf(objContacts.DefField("Priority").Value(-1) = "H", "! ", "") & IIf(objContacts.DefField("Completed").Value(-1) = "Y", "OK ", "") _
                        & IIf(UserName.Trim = "{All Users}", objContacts.DefField("AssignedTo").Value(-1) & ": " & objContacts.DefField("Description").Value(-1), objContacts.DefField("Description").Value(-1))
                    strDesc = RemoveLineBreaks(strDesc)
                    ' The string array fills the columns in their order, ActivityID first and
                    ' Description second.
                    objRow = New String() {objContacts.DefField("ActivityID").Value(-1), strDesc}
                    objTask.Tables("Results_Tasks").Rows.Add(objRow)
                    objContacts.MoveNext()
                End While

                objContacts.CloseArraySet()
            End If
        End If

        LoadTasks = objTask

        objContacts.CloseArraySet()
        objTask.Dispose()

    End Function

    ''' <summary>
    ''' Returns either an empty string or a fragment that starts with a space and ends with "AND",
    ''' ready to follow "WHERE" in the queries above. Neither ByRef argument is changed here. When
    ''' Sys.objSecurity.ValroRix is False, the fragment limits results to Sys.objSecurity.UserID
    ''' whatever UserName holds.
    ''' </summary>
    Public Function GetUserListFilter(ByRef Filter As Boolean, ByRef UserName As String) As String
        Dim strReturn As String

        'Return a filter on UserID based on the search criteria.
        'Used in general search functions.
        If Not Sys.objSecurity.ValroRix Then
            'Only allow the person to see their own driver activities
            strReturn = " UserID='" & Sys.objSecurity.UserID & "' AND"
        Else
            Select Case UserName.ToString
                Case "{All Users}"
                    'Filter Use overriding to see all activities
                    If (Sys.objSecurity.OverridePrivateFlag) Or (Not Filter) Then
                        ' With OverridePrivateFlag set or Filter False, the result is empty, so no
                        ' user restriction applies at all.
                        strReturn = ""
                    Else
                        ' Filter is True in this branch, so the IIf always takes its first text.
                        ' That gives " (UserID='U1' OR (Results_Activities.Private <> 'Y' OR
                        ' Results_Activities.Private Is Null)) AND": the caller's own activities
                        ' plus everyone's non-private ones.
                        strReturn = " (UserID='" & Sys.objSecurity.UserID & IIf(Filter, "' OR (Results_Activities.Private <> 'Y' OR Results_Activities.Private Is Null)) AND", "') AND")
                    End If
                ' Picking one's own ID returns only one's own activities, private ones included,
                ' since no Private test is added.
                Case Sys.objSecurity.UserID.ToString
                    'Only allow the person to see their own driver activities
                    strReturn = " UserID='" & Sys.objSecurity.UserID & "' AND"
                Case Else
                    'the passed driver's name is a specific user.

                    'Filter Use overriding to see all activities
                    If (Sys.objSecurity.OverridePrivateFlag) Or (Not Filter) Then
                        ' Single quotes in UserName are doubled before it goes into the literal,
                        ' so A'B becomes 'A''B'. With the override or with Filter False, all of
                        ' that user's activities are matched.
                        strReturn = " UserID='" & Replace(UserName, "'", "''") & "' AND"
                    Else
                        ' Filter is True here, so the IIf again takes its first text. The result "
                        ' (UserID='A''B' AND (Results_Activities.Private <> 'Y' OR
                        ' Results_Activities.Private Is Null)) AND" leaves out that user's private
                        ' activities.
                        strReturn = " (UserID='" & Replace(UserName, "'", "''") & IIf(Filter, "' AND (Results_Activities.Private <> 'Y' OR Results_Activities.Private Is Null)) AND", "') AND")
                    End If
            End Select

        End If

        GetUserListFilter = strReturn

    End Function

    ''' <summary>
    ''' Returns True when at least one calendar-visible activity covers StartDate under the caller's
    ''' filter. Otherwise the result is False, since a Boolean function whose name is never assigned
    ''' returns False. strWhereClause follows "WHERE" with no space, so it needs a leading space,
    ''' which GetUserListFilter provides.
    ''' </summary>
    Public Function CheckForAppointments(ByVal strWhereClause As String, ByVal StartDate As Date) As Boolean

        Dim strSql As String
        Dim objContacts As Arrayset

        strSql = ""

        objContacts = New Arrayset()

        strSql = "SELECT Results_Activities.StartDate FROM Results_Activities INNER JOIN SecUsers"
        strSql = strSql & " ON Results_Activities.AssignedTo = SecUsers.UserID WHERE" & strWhereClause
        strSql = strSql & " (" & SQLDate(Sys.DBType, StartDate, Nothing) & " BETWEEN StartDate AND EndDate) "
        strSql = strSql & " AND ShowInCalendar <> 'N'"
        ' GROUP BY collapses activities that share a StartDate into one row. Only whether any row
        ' exists affects the result.
        strSql = strSql & " GROUP BY Results_Activities.StartDate"

        If Sys.objCommonDB.OpenArraySet(strSql, objContacts) Then
            If Not objContacts.IsEmptySet Then

                While Not objContacts.EOF
                    ' Each row sets the result to True, and the loop still runs on to EOF.
                    CheckForAppointments = True
                    objContacts.MoveNext()
                End While

            End If
        End If

        ' CloseArraySet runs on every path, including when the open failed or returned no rows.
        objContacts.CloseArraySet()

    End Function

End Class
