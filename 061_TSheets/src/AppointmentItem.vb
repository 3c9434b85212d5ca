' Represents a calendar activity row from Results_Activities, together with shared functions that
' change such rows. The constructor that takes an ID runs a SELECT joined to Results_Contacts and
' passes the single matching row to LoadAppointment. LoadAppointment fills the private fields and
' builds the display text, and the read-only properties then expose those fields, turning the Y/N
' flag strings into Booleans. The shared Delete and Edit functions each build one SQL statement
' and run it through sys.objCommonDB.ExecuteSQL. They write a change-log entry only when the
' CFG_LogActivityUpdates setting is Y. The edits that change the appointment reset RecurrenceID to
' 0, which LoadAppointment later reads as not recurring.
Imports System.Text

<Serializable()>
Public Class AppointmentItem
    Inherits BaseItem

#Region "Properties"

    Private _activityID As Integer
    Private _activityType As String = String.Empty
    ''' <summary>
    ''' Single-character flag as stored in the table; the "N" default holds until LoadAppointment
    ''' overwrites it, and ReminderEnabled is True only for an exact uppercase "Y".
    ''' </summary>
    Private _alarmIsSet As String = "N"
    Private _alarmRemindBefore As Integer?
    Private _allDayActivity As String = "N"
    Private _allProperties(1) As Byte
    Private _assignedTo As String = String.Empty
    Private _associateID As Integer?
    Private _categoryCode As String = String.Empty
    ''' <summary>
    ''' OLE color value read from ColorInCalendar; BackColor converts it to a Color.
    ''' </summary>
    Private _colorInCalendar As Integer?
    Private _completed As String = "N"
    Private _contactID As Integer?
    Private _description As String = String.Empty
    Private _documentID As Integer?
    Private _durationDays As Integer?
    Private _durationHours As Integer?
    Private _durationMinutes As Integer?
    Private _durationTotal As Integer?
    Private _endDate As DateTime?
    Private _endDateTime As DateTime?
    Private _endTime As String = String.Empty
    Private _isNew As Boolean = True
    Private _nextAlarm As DateTime?
    Private _priority As String
    Private _private As String = "N"
    Private _showInCalendar As String = "N"
    Private _showInTaskPad As String = "N"
    Private _showLinkedInfo As String = "N"
    ''' <summary>
    ''' Holds the description plus optional HTML lines with contact, associate, document and project
    ''' details, built at the end of LoadAppointment.
    ''' </summary>
    Private _linkInfo As String
    Private _startDate As DateTime?
    Private _startDateTime As DateTime?
    Private _startTime As String = String.Empty
    Private _recurrenceRule As String = String.Empty
    ''' <summary>
    ''' Stays Nothing unless the loaded RecurrenceID is a positive integer, so an empty value here
    ''' means the activity does not recur.
    ''' </summary>
    Private _recurrenceID As String

    Public Property RecurrenceRule As String
        Get
            Return _recurrenceRule
        End Get
        Set(value As String)
            _recurrenceRule = value
        End Set
    End Property

    Public Property RecurrenceID() As String
        Get
            Return _recurrenceID
        End Get
        Set(ByVal value As String)
            _recurrenceID = value
        End Set
    End Property

    Public ReadOnly Property ReminderEnabled() As Boolean
        Get
            Return _alarmIsSet = "Y"
        End Get
    End Property

    Public ReadOnly Property ReminderInterval() As Integer
        Get
            ' Returns 0 when AlarmRemindBefore was null or never loaded.
            Return _alarmRemindBefore.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property AllDayEvent() As Boolean
        Get
            Return _allDayActivity = "Y"
        End Get
    End Property

    Public ReadOnly Property AppointmentID As Integer
        Get
            Return _activityID
        End Get
    End Property

    Public ReadOnly Property BackColor As System.Drawing.Color
        Get
            ' A null color makes the comparison Nothing, which AndAlso treats as False, so null,
            ' zero, negative and values above 16777215 all fall through to Color.Empty.
            If _colorInCalendar > 0 AndAlso _colorInCalendar <= 16777215 Then
                Return System.Drawing.ColorTranslator.FromOle(_colorInCalendar)
            End If
            Return System.Drawing.Color.Empty
        End Get
    End Property

    Public ReadOnly Property Completed As Boolean
        Get
            Return _completed = "Y"
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property EndDateTime As Date
        Get
            ' Returns the Date default (MinValue) when no end was loaded.
            Return _endDateTime.GetValueOrDefault
        End Get
    End Property

    Public ReadOnly Property EndTime As String
        Get
            Return _endTime
        End Get
    End Property

    Public ReadOnly Property Location As String
        Get
            ' Location and Subject both return the same stored description text, including any
            ' private mask and recurrence suffix.
            Return Description
        End Get
    End Property

    Public ReadOnly Property UserID As String
        Get
            Return _assignedTo
        End Get
    End Property

    Public ReadOnly Property NextAlarm As Date?
        Get
            Return _nextAlarm
        End Get
    End Property

    Public ReadOnly Property Priority As String
        Get
            Return _priority
        End Get
    End Property

    Public ReadOnly Property StartDateTime As Date
        Get
            Return _startDateTime.GetValueOrDefault
        End Get
    End Property

    Public ReadOnly Property StartTime As String
        Get
            Return _startTime
        End Get
    End Property

    Public ReadOnly Property Subject As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property LinkInfo As String
        Get
            Return _linkInfo
        End Get
    End Property

    <Serializable()>
    Public Enum RescheduleToType
        Today = 0
        Tomorrow
        NextDay
    End Enum

#End Region

#Region "Methods"

    ''' <summary>
    ''' Runs the pre-delete hook with blnProceed starting True; if it is False after the call,
    ''' nothing is deleted and False is returned. Otherwise the row is physically removed, True
    ''' comes back only when ExecuteSQL succeeds, and the log entry uses action code D.
    ''' </summary>
    Public Shared Function DeleteAppointment(ByRef sys As CommonSystem.clsSystem, _
        ByVal appointmentID As Integer) As Boolean

        Dim blnProceed As Boolean = True

        'Is there a functional update or special process associated with ActivityID ?
        'Not likely for Activities in it's on table, but there is a possibility of a 3rd table involved, like a contact/main records.

        Call Lib_SW_Results.SWJustBeforeDelete(sys, 57, "ActivityID", appointmentID, blnProceed)
        If blnProceed Then
            Dim strSQL As String

            'Physical Row Delete - Does not archive
            strSQL = "DELETE FROM Results_Activities WHERE ActivityID = " & appointmentID
            If sys.objCommonDB.ExecuteSQL(strSQL) Then
                If String.Equals(CStr(sys.Value("CFG_LogActivityUpdates")), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                    Lib_SW_Results.WriteFieldChangeLogEntry(sys, 57, CStr(appointmentID), "Calendar - Delete", "D"c, "", "")
                End If
                Return True
            End If
            Return False
        End If

        Return False

    End Function

    ''' <summary>
    ''' Sets Completed to Y or N, stamps UpdatedBy with the current user and UpdatedOn with local
    ''' time, and resets RecurrenceID to 0. Returns ExecuteSQL's success; the log entry, written
    ''' only when logging is on, uses action code E.
    ''' </summary>
    Public Shared Function EditAppointmentCompleted(ByRef sys As CommonSystem.clsSystem, _
        ByVal appointmentID As Integer, _
        ByVal complete As Boolean) As Boolean

        ' Fixed 24-hour format with milliseconds, so the time part reads like 14:05:09.300
        ' regardless of the current culture.
        Dim dtNow As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
        If sys.objCommonDB.ExecuteSQL(
            "UPDATE Results_Activities SET " &
                "Completed = '" & IIf(complete, "Y", "N") & "', RecurrenceID = 0," &
                " UpdatedBy = '" & Utility.ApostropheConvert(sys.objSecurity.ProperUserID) & "'," &
                " UpdatedOn = '" & dtNow & "'" &
                " WHERE ActivityID = " & appointmentID
            ) Then
            If String.Equals(CStr(sys.Value("CFG_LogActivityUpdates")), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                Lib_SW_Results.WriteFieldChangeLogEntry(sys, 57, CStr(appointmentID), "Calendar - Completed", "E"c, "", "")
            End If
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Accepts only the exact uppercase codes H, N or L; anything else, including lowercase or
    ''' Nothing, returns False without touching the database.
    ''' </summary>
    Public Shared Function EditAppointmentPriority(ByRef sys As CommonSystem.clsSystem,
        ByVal appointmentID As Integer, _
        ByVal priority As String) As Boolean

        If priority = "H" Or priority = "N" Or priority = "L" Then
            Dim dtNow As String
            Dim strSQL As String

            dtNow = Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff")

            strSQL = "UPDATE Results_Activities SET " & "Priority = '" & priority & "'," & " RecurrenceID = 0," & " UpdatedBy = '" & Utility.ApostropheConvert(sys.objSecurity.ProperUserID) & "'," & " UpdatedOn = '" & dtNow & "'" & " WHERE ActivityID = " & appointmentID

            If sys.objCommonDB.ExecuteSQL(strSQL) Then
                If String.Equals(CStr(sys.Value("CFG_LogActivityUpdates")), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                    Lib_SW_Results.WriteFieldChangeLogEntry(sys, 57, CStr(appointmentID), "Calendar - Priority", "E"c, "", "")
                End If
                Return True
            End If
            Return False
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Clears only AlarmIsSet; unlike the other edits it leaves UpdatedBy, UpdatedOn and
    ''' RecurrenceID unchanged.
    ''' </summary>
    Public Shared Function DismissAppointmentReminder(ByRef sys As CommonSystem.clsSystem, _
        ByVal appointmentID As Integer) As Boolean

        Dim dtNow As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff")

        If sys.objCommonDB.ExecuteSQL(String.Format("UPDATE Results_Activities SET AlarmIsSet = 'N' WHERE ActivityID = {0}", appointmentID)) Then
            If String.Equals(CStr(sys.Value("CFG_LogActivityUpdates")), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                Lib_SW_Results.WriteFieldChangeLogEntry(sys, 57, CStr(appointmentID), "Calendar - AlarmIsSet", "E"c, "", "")
            End If
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Writes a Telerik scheduler appointment's start, end, duration and first resource back to the
    ''' row whose ActivityID equals appointment.ID, then logs with action code E when logging is on.
    ''' </summary>
    Public Shared Function EditAppointment(ByRef sys As CommonSystem.clsSystem, _
        ByRef appointment As Telerik.Web.UI.Appointment) As Boolean

        Dim dtNow As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
        Dim sbSQL As New StringBuilder

        sbSQL.Append("UPDATE Results_Activities SET ")

        ' Each time is stored three ways: the full value and its date part through default culture
        ' string conversion, plus a 12-hour hh:mmtt string; for example 14:05 becomes 02:05PM
        ' where the culture's PM designator is PM.
        sbSQL.Append("StartDateTime='" & appointment.Start & _
            "', StartDate='" & appointment.Start.Date & _
                "', StartTime='" & appointment.Start.ToString("hh:mmtt") & "', ")

        sbSQL.Append("EndDateTime='" & appointment.End & _
            "', EndDate='" & appointment.End.Date & _
                "', EndTime='" & appointment.End.ToString("hh:mmtt") & "', ")

        ' The duration is split into parts: 90 minutes gives DurationTotal 90, DurationDays 0,
        ' DurationHours 1 and DurationMinutes 30. A duration with a fractional minute writes a
        ' decimal DurationTotal.
        sbSQL.Append("DurationTotal=" & appointment.Duration.TotalMinutes & _
                                       ", DurationDays=" & appointment.Duration.Days & _
                                       ", DurationHours=" & appointment.Duration.Hours & _
                                       ", DurationMinutes=" & appointment.Duration.Minutes & ", ")

        ' Only a duration of exactly 1440 minutes counts as all-day; 2880 minutes or 23 hours
        ' gives N. On the next load, LoadAppointment rebuilds an all-day item's times from
        ' StartDate plus one day.
        If appointment.Duration.TotalMinutes = 1440 Then
            sbSQL.Append("AllDayActivity='Y', ")
        Else
            sbSQL.Append("AllDayActivity='N', ")
        End If

        ' AssignedTo takes the key of Resources(0), so the appointment needs at least one resource
        ' attached.
        sbSQL.Append("AssignedTo='" & Utility.ApostropheConvert(CStr(appointment.Resources(0).Key)) & _
                        "', UpdatedOn='" & dtNow & _
                        "', UpdatedBy='" & Utility.ApostropheConvert(sys.objSecurity.ProperUserID) & _
                        "', RecurrenceID = 0 ")

        sbSQL.Append("WHERE ActivityID = " & appointment.ID)

        If sys.objCommonDB.ExecuteSQL(sbSQL.ToString) Then
            If String.Equals(CStr(sys.Value("CFG_LogActivityUpdates")), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                Lib_SW_Results.WriteFieldChangeLogEntry(sys, 57, CStr(appointment.ID), "Calendar - EditAppointment", "E"c, "", "")
            End If
            Return True
        End If
        Return False

    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Leaves every field at its declared default; LoadAppointment can fill it afterwards.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the activity only when it has ShowInCalendar = 'Y' and the query returns exactly one
    ''' row. Otherwise, or if OpenDataSet fails, the item keeps its defaults, with AppointmentID 0.
    ''' </summary>
    Public Sub New(ByRef Sys As CommonSystem.clsSystem, _
        ByVal appointmentID As Integer)

        Dim sbSQL As New StringBuilder
        Dim ds As DataSet

        ' The LEFT OUTER JOIN keeps activities that have no matching contact row.
        sbSQL.Append("SELECT Results_Activities.ActivityID, Results_Activities.ActivityType," & _
            " Results_Activities.StartDate, Results_Activities.StartTime," & _
            " Results_Activities.DurationTotal, Results_Activities.StartDateTime," & _
            " Results_Activities.EndDate, Results_Activities.EndTime," & _
            " Results_Activities.EndDateTime, Results_Activities.Description," & _
            " Results_Activities.AlarmIsSet, Results_Activities.AlarmRemindBefore," & _
            " Results_Activities.Completed, Results_Activities.Priority," & _
            " Results_Activities.RecurrenceID," & _
            " Results_Activities.ShowInCalendar, Results_Activities.ShowInTaskPad," & _
            " Results_Activities.ShowLinkedInfo, Results_Activities.AssignedTo," & _
            " Results_Activities.ContactID, Results_Activities.AssociateID, Results_Activities.DocumentID," & _
            " Results_Activities.Private, Results_Contacts.DisplayName, Results_Contacts.AllPhoneNumbers," & _
            " Results_Activities.AllDayActivity, Results_Activities.NextAlarm," & _
            " Results_Activities.ColorInCalendar, Results_Activities.DurationDays," & _
            " Results_Activities.DurationHours, Results_Activities.DurationMinutes," & _
            " Results_Activities.EndDate, Results_Activities.EndTime, Results_Activities.CategoryCode " & _
            "FROM Results_Activities " & _
            "LEFT OUTER JOIN Results_Contacts " & _
            "ON Results_Activities.ContactID = Results_Contacts.ContactID " & _
            "WHERE Results_Activities.ShowInCalendar = 'Y' " & _
            String.Format("AND Results_Activities.ActivityID = {0} ", appointmentID))

        ds = New DataSet
        If Sys.objCommonDB.OpenDataSet(sbSQL.ToString, ds, "dsActivities") Then

            Dim dt As DataTable = ds.Tables("dsActivities")

            If dt IsNot Nothing AndAlso dt.Rows.Count = 1 Then
                Me.LoadAppointment(Sys, dt.Rows(0))
            End If

        End If

    End Sub

#End Region

#Region "LoadAppointment"

    ''' <summary>
    ''' Fills the fields from a row that must carry every column read below, then derives the
    ''' display text. Sys supplies the current user for the private check and the lookups for linked
    ''' info.
    ''' </summary>
    Public Sub LoadAppointment(ByRef Sys As CommonSystem.clsSystem,
        ByVal dr As DataRow)

        Dim strDescription As String

        _activityID = dr("ActivityID")
        _activityType = BaseItem.LoadString(dr("ActivityType"))

        _startDate = BaseItem.LoadDate(dr("StartDate"))
        _startTime = BaseItem.LoadString(dr("StartTime"))

        _endDate = BaseItem.LoadDate(dr("EndDate"))
        _endTime = BaseItem.LoadString(dr("EndTime"))

        _allDayActivity = BaseItem.LoadString(dr("AllDayActivity"))

        ' All-day items ignore the stored date-times: start is StartDate and end is one day later.
        ' The end reads Me.StartDateTime, so _startDateTime must be set first; a null StartDate
        ' yields Date.MinValue plus one day.
        If (_allDayActivity = "Y") Then
            _startDateTime = _startDate
            _endDateTime = Me.StartDateTime.AddDays(1)
        Else
            _startDateTime = BaseItem.LoadDate(dr("StartDateTime"))
            _endDateTime = BaseItem.LoadDate(dr("EndDateTime"))
        End If

        _alarmIsSet = BaseItem.LoadString(dr("AlarmIsSet"))
        _alarmRemindBefore = BaseItem.LoadInteger(dr("AlarmRemindBefore"))

        _completed = BaseItem.LoadString(dr("Completed"))
        _priority = BaseItem.LoadString(dr("Priority"))

        ' A null, zero or negative RecurrenceID leaves _recurrenceID as Nothing, which marks the
        ' item as not recurring below.
        If (BaseItem.LoadInteger(dr("RecurrenceID")) > 0) Then
            _recurrenceID = BaseItem.LoadString(dr("RecurrenceID"))
        End If

        _showInCalendar = BaseItem.LoadString(dr("ShowInCalendar"))
        _showInTaskPad = BaseItem.LoadString(dr("ShowInTaskPad"))
        _showLinkedInfo = BaseItem.LoadString(dr("ShowLinkedInfo"))
        _assignedTo = BaseItem.LoadString(dr("AssignedTo"))
        _contactID = BaseItem.LoadInteger(dr("ContactID"))
        _associateID = BaseItem.LoadInteger(dr("AssociateID"))
        _documentID = BaseItem.LoadInteger(dr("DocumentID"))
        _private = BaseItem.LoadString(dr("Private"))
        _nextAlarm = BaseItem.LoadDate(dr("NextAlarm"))
        _colorInCalendar = BaseItem.LoadInteger(dr("ColorInCalendar"))
        _durationDays = BaseItem.LoadInteger(dr("DurationDays"))
        _durationHours = BaseItem.LoadInteger(dr("DurationHours"))
        _durationMinutes = BaseItem.LoadInteger(dr("DurationMinutes"))
        _durationTotal = BaseItem.LoadInteger(dr("DurationTotal"))
        _categoryCode = BaseItem.LoadString(dr("CategoryCode"))

        strDescription = String.Empty

        ' Another user's activity with Private = Y shows only the mask text instead of its
        ' description.
        If (Sys.objSecurity.ProperUserID <> _assignedTo) And _private = "Y" Then
            strDescription = "***Private Activity***"
        Else
            strDescription = BaseItem.LoadString(dr("Description"))
        End If

        ' Example: a description of Call with RecurrenceID 12 becomes Call [Recurs].
        strDescription &= IIf(String.IsNullOrEmpty(_recurrenceID), "", " [Recurs]")

        ' _description is fixed here, before linked details are added, so Subject and Location
        ' never include the HTML lines.
        _description = strDescription

        If _showLinkedInfo = "Y" Then

            ' Linked details appear for the assignee or when Private is exactly N. A Private value
            ' other than Y or N, such as empty, shows the real description to other users but no
            ' linked details.
            If (Sys.objSecurity.ProperUserID = _assignedTo) OrElse _private = "N" Then

                ' Null IDs compare as Nothing and are skipped just like zero. The contact line has
                ' no vbCrLf before its br tag, unlike the lines after it.
                If _contactID > 0 Then
                    strDescription &= "<br/>Contact Info: ID#" _
                    & _contactID & "; " & Lib_SW_Results.LookupLabelInfo(Sys, "CONTACT", "NAME_ADDRESS_PHONE", _contactID)
                End If

                If _associateID > 0 Then
                    strDescription = strDescription & vbCrLf & "<br/>Associate Info: " & _
                    Lib_SW_Results.LookupLabelInfo(Sys, "ASSOCIATE", "NAME_ADDRESS_PHONE", _associateID)
                End If

                If _documentID > 0 Then
                    strDescription = strDescription & vbCrLf & "<br/>Attachment / Document: " & _
                    Lib_SW_Results.LookupLabelInfo(Sys, "ATTACHMENT", "ATTACHMENT_DESC", _documentID)
                End If

                'Project / Order / Contract etc.
                If Len(_categoryCode) > 0 Then
                    strDescription = strDescription & vbCrLf & "<br/>Project Info: " & _
                    Lib_SW_Results.LookupLabelInfo(Sys, "PROJECT", "PROJECT_INFO", _categoryCode)
                End If

            End If

        End If

        ' Example: the assignee viewing Call [Recurs] with ContactID 5 and no other links gets
        ' Call [Recurs]<br/>Contact Info: ID#5; followed by the contact lookup text.
        _linkInfo = strDescription

    End Sub

#End Region

End Class

''' <summary>
''' Members after None take values 1 through 5 in declaration order.
''' </summary>
Public Enum MainWhereType

    None = 0

    AllProjectsOrdersContracts
    ActiveProjectsOrdersContracts

    AllSalesOpportunities
    ActiveOpenSalesOpportunities

    ServicesJobsWorkOrders

End Enum
