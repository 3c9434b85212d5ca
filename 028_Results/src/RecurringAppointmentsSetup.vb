Imports Results.RecurringAppointmentsSetupForm
Imports Results.SWResults
Imports Results.WinAPIUtilities
Imports TorviLin
Imports CommonDBLayer
Imports Infragistics.Win
Imports Microsoft.VisualBasic.Compatibility

Public Class RecurringAppointmentsSetup

    ''' <summary>
    ''' Set by the dialog's button handlers and read by Show and SaveRecurrences. It keeps its last
    ''' value between calls until a button sets it again.
    ''' </summary>
    Public Action As Short
    Public Enum ActionType
        None = 0
        Save = 1
        Remove = 2
    End Enum

    Protected WithEvents _setupForm As RecurringAppointmentsSetupForm

    Private _recurrenceID As Integer = 0
    Private _startDate As Date
    Private _startTime As Object
    Private _duration As Integer
    Private _allDay As Boolean
    Private _recurrences As Integer
    Private _endByDate As Date
    Private _pattern As Integer
    Private _parameter1 As String
    Private _parameter2 As String

    ''' <summary>
    ''' Chooses between INSERT and UPDATE of the Results_Recurrences row, and decides whether
    ''' existing occurrences are deleted before regeneration.
    ''' </summary>
    Private _newRecurrence As Boolean = False
    ''' <summary>
    ''' Set once Show has written the activity fields. It is cleared before Show re-opens the
    ''' dialog, so the recursive call writes the fields again with the new values.
    ''' </summary>
    Private _alreadyMade As Boolean = False

    Private _jsCallback As CefSharp.IJavascriptCallback
    Private _jsRemoveCallback As CefSharp.IJavascriptCallback

    Public Property Parameter2 As String
        Get
            Return _parameter2
        End Get
        Set(value As String)
            _parameter2 = value
        End Set
    End Property

    Public Property Parameter1 As String
        Get
            Return _parameter1
        End Get
        Set(value As String)
            _parameter1 = value
        End Set
    End Property

    ''' <summary>
    ''' The layout of Parameter1 and Parameter2 depends on this value.
    ''' </summary>
    Public Property Pattern As Integer
        Get
            Return _pattern
        End Get
        Set(value As Integer)
            _pattern = value
        End Set
    End Property

    Public Property EndByDate As Date
        Get
            Return _endByDate
        End Get
        Set(value As Date)
            _endByDate = value
        End Set
    End Property

    ''' <summary>
    ''' Counts the original activity as one of the occurrences.
    ''' </summary>
    Public Property NumberOfRecurrences As Integer
        Get
            Return _recurrences
        End Get
        Set(value As Integer)
            _recurrences = value
        End Set
    End Property

    Public Property AllDayEvent As Boolean
        Get
            Return _allDay
        End Get
        Set(value As Boolean)
            _allDay = value
        End Set
    End Property

    Public Property Duration As Integer
        Get
            Return _duration
        End Get
        Set(value As Integer)
            _duration = value
        End Set
    End Property

    Public Property StartTime As Object
        Get
            Return _startTime
        End Get
        Set(value As Object)
            _startTime = value
        End Set
    End Property

    Public Property StartDate As Date
        Get
            Return _startDate
        End Get
        Set(value As Date)
            _startDate = value
        End Set
    End Property

    Public Property SetupForm As RecurringAppointmentsSetupForm
        Get
            Return _setupForm
        End Get
        Set(value As RecurringAppointmentsSetupForm)
            _setupForm = value
        End Set
    End Property

    Public Property RecurrenceID As Integer
        Get
            Return _recurrenceID
        End Get
        Set(value As Integer)
            _recurrenceID = value
        End Set
    End Property

    ''' <summary>
    ''' With Action still None, this opens the dialog first. The button handlers set Action while
    ''' the dialog is up, and the blocks below act on it.
    ''' </summary>
    Public Sub Show(ByRef r_objsw As clsSW)
        If Action = ActionType.None Then
            'Initial Setup
            If r_objsw.Fields("RecurrenceID").Value > 0 Then
                RecurrenceID = r_objsw.Fields("RecurrenceID").Value
                SetupForm = New RecurringAppointmentsSetupForm(RecurrenceID)
            Else
                StartDate = DateValue(r_objsw.Fields("StartDate").Value)
                StartTime = SOLROTIA_TimeValue(r_objsw.Fields("StartDateTime").Value)
                Duration = r_objsw.Fields("Durationtotal").Value
                AllDayEvent = (r_objsw.Fields("Alldayactivity").Value = "Y")
                ' Defaults for a new recurrence: pattern 1 (weekly), empty parameters and 10
                ' occurrences, in the same argument order ShowFromInterop uses.
                SetupForm = New RecurringAppointmentsSetupForm(StartDate, StartTime, Duration, AllDayEvent, 1, "", "", 10)
            End If
            SetupForm.ShowDialog()
        End If

        If Action > ActionType.None Then
            ' The trailing space together with the Changed flag makes the description count as
            ' edited even when its text is unchanged.
            r_objsw.Fields("Description").Value = Trim(r_objsw.Fields("Description").Value) & " "
            r_objsw.Fields("Description").Changed = True
            ' Runs for both Save and Remove; the second argument is True only for Save.
            RecurrenceScreenFormat(r_objsw, (Action = ActionType.Save), "", False)
        End If

        If Action = ActionType.Save Then
            If _alreadyMade = False Then
                ' Without a browser callback the result goes into the screen's fields. With a
                ' callback the page gets the values and the fields are left alone.
                If _jsCallback Is Nothing Then
                    Dim tempDate As Date
                    Dim tempTime As String

                    r_objsw.Fields("StartDateTime").Value = StartDate
                    r_objsw.Fields("StartDate").Value = DateValue(StartDate)
                    r_objsw.Fields("StartDate").Changed = True

                    tempTime = tempDate.ToString("hh:mmtt")
                    ' "hh:mmtt" is 12-hour time with no space before the marker, so 2:30 PM
                    ' becomes "02:30PM".
                    r_objsw.Fields("StartTime").Value = StartDate.ToString("hh:mmtt")
                    r_objsw.Fields("StartTime").Changed = True

                    ' The end is the stored start plus Duration minutes: 09:00 with 90 gives
                    ' 10:30, and a span past midnight moves EndDate to the next day.
                    tempDate = DateAdd(DateInterval.Minute, Duration, r_objsw.Fields("StartDateTime").Value)
                    r_objsw.Fields("EndDateTime").Value = tempDate
                    r_objsw.Fields("EndDateTime").Changed = True

                    r_objsw.Fields("EndDate").Value = DateValue(tempDate)
                    r_objsw.Fields("EndDate").Changed = True

                    r_objsw.Fields("EndTime").Value = tempDate.ToString("hh:mmtt")
                    r_objsw.Fields("EndTime").Changed = True

                    r_objsw.Fields("Durationtotal").Value = Duration
                    r_objsw.Fields("Durationtotal").Changed = True
                    r_objsw.Fields("DurationDays").Changed = True
                    r_objsw.Fields("DurationHours").Changed = True
                    r_objsw.Fields("DurationMinutes").Changed = True

                    r_objsw.Fields("Alldayactivity").Value = IIf(AllDayEvent, "Y", "N")
                    r_objsw.Fields("Alldayactivity").Changed = True

                    SynchDateTimeFlds(r_objsw, "StartDate")
                    FormatActivityDuration(r_objsw, Duration)

                    r_objsw.Fields("lbl_Recurrence").Visible = True
                    ' The label is built from the properties, so Pattern, both parameters and
                    ' EndByDate must already hold the dialog's values.
                    r_objsw.Fields("lbl_Recurrence").Value = RecurrencePattern()
                    r_objsw.Fields("lbl_Recurrence").Changed = True
                Else
                    If _jsCallback.CanExecute Then
                        ' This passes four values, while the Generate handler passes nine, so the
                        ' page callback must accept either.
                        _jsCallback.ExecuteAsync(StartDate, Duration, AllDayEvent, RecurrenceID)
                    End If
                End If
                _alreadyMade = True
            Else
                If _jsCallback Is Nothing Then
                    ' A repeated Save re-opens the dialog with the last chosen values, but always
                    ' with 10 as the occurrence count.
                    SetupForm = New RecurringAppointmentsSetupForm(StartDate, StartTime, Duration, AllDayEvent, Pattern, Parameter1, Parameter2, 10)
                    SetupForm.ShowDialog()
                Else
                    If _jsCallback.CanExecute Then
                        _jsCallback.ExecuteAsync(StartDate, Duration, AllDayEvent, RecurrenceID)
                    End If
                End If
                _alreadyMade = False
                ' The recursive call finds Action already set and _alreadyMade False, so it writes
                ' the fields (or reports to the page) and returns without opening the dialog. The
                ' recursion therefore goes only one level deep.
                Me.Show(r_objsw)
            End If
        End If

        If Action = ActionType.Remove Then
            r_objsw.Fields("lbl_Recurrence").Visible = False
            r_objsw.Fields("lbl_Recurrence").Value = " "
            r_objsw.Fields("lbl_Recurrence").Changed = True
        End If
    End Sub


    ''' <summary>
    ''' Uses whatever start, time, duration, all-day, pattern, parameter and count values were set
    ''' beforehand. The callbacks stay stored afterwards, so later Show calls also report to the
    ''' page.
    ''' </summary>
    Public Sub ShowFromInterop(callback As CefSharp.IJavascriptCallback, removeCallback As CefSharp.IJavascriptCallback)
        _jsCallback = callback
        _jsRemoveCallback = removeCallback
        SetupForm = New RecurringAppointmentsSetupForm(StartDate, StartTime, Duration, AllDayEvent, Pattern, Parameter1, Parameter2, NumberOfRecurrences)

        With SetupForm
            .ShowDialog()
        End With
    End Sub

    Public Sub ShowFromInterop(RecurrenceID As Integer, callback As CefSharp.IJavascriptCallback, removeCallback As CefSharp.IJavascriptCallback)
        Me.RecurrenceID = RecurrenceID
        _jsCallback = callback
        _jsRemoveCallback = removeCallback
        SetupForm = New RecurringAppointmentsSetupForm(RecurrenceID)
        SetupForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Browser entry for a new recurrence, with the same defaults as the initial Show.
    ''' </summary>
    Public Sub ShowFromInterop(startDate As Date, startTime As String, duration As Integer, allDay As Boolean, callback As CefSharp.IJavascriptCallback, removeCallback As CefSharp.IJavascriptCallback)
        Me.StartDate = startDate
        Me.StartTime = startTime
        Me.Duration = duration
        Me.AllDayEvent = allDay
        _jsCallback = callback
        _jsRemoveCallback = removeCallback
        SetupForm = New RecurringAppointmentsSetupForm(startDate, startTime, duration, allDay, 1, "", "", 10)
        SetupForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Pattern is 0 daily, 1 weekly, 2 monthly or 3 yearly. Parameters that don't match the layouts
    ''' below make Substring or Integer.Parse throw.
    ''' </summary>
    Private Function RecurrencePattern() As String
        Dim sRecur As String = ""
        Dim iFirstPos As Short
        Dim iCounter As Short
        Dim sDay As String = ""

        Select Case Pattern
            Case 0 'Daily
                ' An empty or zero Parameter1 means every weekday; otherwise it is the day
                ' interval, so "3" reads "every 3 days".
                If Parameter1 = "" OrElse Integer.Parse(Parameter1) = 0 Then
                    sRecur = "every weekday"
                Else
                    iFirstPos = Integer.Parse(Parameter1)
                    sRecur = "every " & IIf(iFirstPos > 1, Trim(Str(iFirstPos)) & " days", "day")
                End If
            Case 1 'Weekly
                ' Weekly Parameter1 is a three-digit week interval followed by seven 0/1 flags,
                ' Monday first, ten characters in all. For example "0021010100" reads every 2
                ' weeks on Monday, Wednesday and Friday, using abbreviated day names.
                iFirstPos = Integer.Parse(Parameter1.Substring(0, 3))
                sRecur = "every " & IIf(iFirstPos > 1, Trim(Str(iFirstPos)) & " weeks", "week") & " on "
                For iCounter = 1 To 7
                    If Parameter1.Substring(iCounter + 2, 1) = "1" Then
                        'Add weekday
                        sDay = sDay & IIf(sDay = "", "", ", ") & WeekdayName(iCounter, True, FirstDayOfWeek.Monday)
                    End If
                Next
                sRecur &= sDay
            Case 2 'Monthly
                ' Monthly by date applies when Parameter2 is empty or parses to zero, so "000000"
                ' counts as empty. Parameter1 is then a two-digit day followed by the month
                ' interval; for example "1503" reads "on day 15 of every 3 months".
                If Parameter2 = "" OrElse Integer.Parse(Parameter2) = 0 Then
                    iFirstPos = Integer.Parse(Parameter1.Substring(2))
                    sRecur = "on day " & Trim(Str(Integer.Parse(Parameter1.Substring(0, 2)))) & " of every " & IIf(iFirstPos > 1, Trim(Str(iFirstPos)) & " months", "month")
                Else
                    ' Monthly by position uses three two-digit fields in Parameter2: ordinal (0-3
                    ' = 1st-4th, 4 = last), day kind (0 day, 1 weekday, 2 weekend day, 3-9
                    ' Sunday-Saturday) and month interval. For example "020403" reads "on the 3rd
                    ' Monday of every 3 months".
                    iFirstPos = Integer.Parse(Parameter2.Substring(0, 2))
                    sRecur = "on the " & Choose(iFirstPos + 1, "1st", "2nd", "3rd", "4th", "last") & " "
                    iFirstPos = Integer.Parse(Parameter2.Substring(2, 2))
                    sRecur &= Choose(iFirstPos + 1, "day", "weekday", "weekend day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday") & " "
                    iFirstPos = Integer.Parse(Parameter2.Substring(4, 2))
                    sRecur &= "of every " & IIf(iFirstPos > 1, Trim(Str(iFirstPos)) & " months", "month")
                End If
            Case 3
                If Parameter2 = "" OrElse Integer.Parse(Parameter2) = 0 Then
                    ' Yearly by date: Parameter1 is a zero-based month followed by the day, so
                    ' "0214" reads "every March 14".
                    iFirstPos = Integer.Parse(Parameter1.Substring(0, 2))
                    sRecur = "every " & MonthName(iFirstPos + 1)
                    iFirstPos = Integer.Parse(Parameter1.Substring(2, 2))
                    sRecur = sRecur & " " & Trim(Str(iFirstPos))
                Else
                    ' Same fields as the monthly form, but the last two digits are a zero-based
                    ' month instead of an interval.
                    iFirstPos = Integer.Parse(Parameter2.Substring(0, 2))
                    sRecur = "on the " & Choose(iFirstPos + 1, "1st", "2nd", "3rd", "4th", "last") & " "
                    iFirstPos = Integer.Parse(Parameter2.Substring(2, 2))
                    sRecur &= Choose(iFirstPos + 1, "day", "weekday", "weekend day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday") & " "
                    iFirstPos = Integer.Parse(Parameter2.Substring(4, 2))
                    sRecur = sRecur & "of " & MonthName(iFirstPos + 1)
                End If
        End Select

        If Not AllDayEvent Then
            ' The end-by date appears only in this text and the stored row. Occurrence dates are
            ' produced from NumberOfRecurrences alone.
            RecurrencePattern = "Recurrence: Occurs " & sRecur & " effective " & VB6.Format(StartDate, "Short Date") & " until " & VB6.Format(EndByDate, "Short Date") & " from " & VB6.Format(SOLROTIA_TimeValue(StartTime.ToString), "Medium Time") & " to " & VB6.Format(DateAdd(DateInterval.Minute, Duration, SOLROTIA_TimeValue(StartTime.ToString)), "Medium Time")
        Else
            RecurrencePattern = "Recurrence: Occurs " & sRecur & " effective " & VB6.Format(StartDate, "Short Date") & " until " & VB6.Format(EndByDate, "Short Date") & " lasting all day"
        End If

    End Function

    ''' <summary>
    ''' Writes the recurrence for activity v_lngApptID according to Action. The activity row read
    ''' first is the template for every generated occurrence, so each new row copies its stored
    ''' values except the fields set in the loop below.
    ''' </summary>
    Public Sub SaveRecurrences(v_lngApptID As Integer, v_strActivity As String)
        Dim strSQL As String
        Dim lrdoActions As Arrayset = Nothing
        Dim blnContCon As Boolean, iCounter As Integer
        Dim datStartDates() As Date, datCurrent As Date, iCurrPos As Integer, iCurrPos2 As Byte
        Dim iFirstPos(0 To 3) As Integer, j As Byte, iCounter3 As Integer
        '***************************************************************************************
        '* Use the button to determine if we add, modify, or delete the recurrence information.
        '***************************************************************************************

        ' Find out if we have a recurrence ID, if not, no need to do anything
        strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & v_lngApptID
        CommonDB.OpenArraySet(strSQL, lrdoActions)

        ' if recurrence, remove all entries in the Activities table for this recurr
        Select Case Action
            Case ActionType.None
                ' Do nothing
            ' code for save button
            Case ActionType.Save
                ' Copies the edited activity's shared fields to every other activity with the same
                ' RecurrenceID. Access needs the join in the UPDATE clause, while the other branch
                ' uses UPDATE ... FROM, and both column lists must be kept identical. Because of
                ' the RecurrenceID > 0 test, nothing is copied for a new recurrence until the
                ' UPDATE further down links the activity.
                If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                    strSQL = "UPDATE Results_Activities c INNER JOIN Results_Activities o ON " &
                    "(c.RecurrenceID = o.RecurrenceID AND c.ActivityID <> o.ActivityID) " &
                    "SET o.ContactID = c.ContactID, o.AssociateID = c.AssociateID, " &
                    "o.ActivityType = c.ActivityType, o.Description = c.Description, " &
                    "o.Priority = c.Priority, o.ShowInCalendar = c.ShowInCalendar, " &
                    "o.BillableActivity = c.BillableActivity, o.AssignedTo = c.AssignedTo, " &
                    "o.Private = c.Private, o.AlarmIsSet = c.AlarmIsSet, " &
                    "o.AlarmRemindBefore = c.AlarmRemindBefore, o.Notes = c.Notes, " &
                    "o.UpdatedBy = c.UpdatedBy, o.UpdatedOn = c.UpdatedOn, " &
                    "o.DocumentID = c.DocumentID, o.Completed = c.Completed, " &
                    "o.ProductCode = c.ProductCode, o.CategoryCode = c.CategoryCode, " &
                    "o.OverRideProductPrice = c.OverRideProductPrice, o.ProductsTotalPrice = c.ProductsTotalPrice, " &
                    "o.ProductsTaxAmount = c.ProductsTaxAmount, o.ProductsCount = c.ProductsCount, " &
                    "o.ActivityGroup = c.ActivityGroup, o.IsEmail = c.IsEmail, " &
                    "o.ActivityStatusCode = c.ActivityStatusCode, " &
                    "o.BudgetedQuantity = c.BudgetedQuantity, " &
                    "o.Location = c.Location, " &
                    "o.SRVPROVIDEDBY = c.SRVPROVIDEDBY, " &
                    "o.SRVPROVIDEDDATE = c.SRVPROVIDEDDATE, " &
                    "o.SrvSalesRep = c.SrvSalesRep, " &
                    "o.SrvUser01 = c.SrvUser01, " &
                    "o.SrvUser02 = c.SrvUser02, " &
                    "o.SrvUser03 = c.SrvUser03, " &
                    "o.SrvUser04 = c.SrvUser04, " &
                    "o.SrvUser05 = c.SrvUser05, " &
                    "o.SrvUser06 = c.SrvUser06, " &
                    "o.SrvUser07 = c.SrvUser07, " &
                    "o.SrvUser08 = c.SrvUser08, " &
                    "o.SrvUser09 = c.SrvUser09, " &
                    "o.SrvUser10 = c.SrvUser10 " &
                    " WHERE c.RecurrenceID > 0 AND c.ActivityID = " & v_lngApptID
                Else
                    strSQL = "UPDATE o SET o.ContactID = c.ContactID, o.AssociateID = c.AssociateID, " &
                    "o.ActivityType = c.ActivityType, o.Description = c.Description, " &
                    "o.Priority = c.Priority, o.ShowInCalendar = c.ShowInCalendar, " &
                    "o.BillableActivity = c.BillableActivity, o.AssignedTo = c.AssignedTo, " &
                    "o.Private = c.Private, o.AlarmIsSet = c.AlarmIsSet, " &
                    "o.AlarmRemindBefore = c.AlarmRemindBefore, o.Notes = c.Notes, " &
                    "o.UpdatedBy = c.UpdatedBy, o.UpdatedOn = c.UpdatedOn, " &
                    "o.DocumentID = c.DocumentID, o.Completed = c.Completed, " &
                    "o.ProductCode = c.ProductCode, o.CategoryCode = c.CategoryCode, " &
                    "o.OverRideProductPrice = c.OverRideProductPrice, o.ProductsTotalPrice = c.ProductsTotalPrice, " &
                    "o.ProductsTaxAmount = c.ProductsTaxAmount, o.ProductsCount = c.ProductsCount, " &
                    "o.ActivityGroup = c.ActivityGroup, o.IsEmail = c.IsEmail, " &
                    "o.ActivityStatusCode = c.ActivityStatusCode, " &
                    "o.BudgetedQuantity = c.BudgetedQuantity, " &
                    "o.Location = c.Location, " &
                    "o.SRVPROVIDEDBY = c.SRVPROVIDEDBY, " &
                    "o.SRVPROVIDEDDATE = c.SRVPROVIDEDDATE, " &
                    "o.SrvSalesRep = c.SrvSalesRep, " &
                    "o.SrvUser01 = c.SrvUser01, " &
                    "o.SrvUser02 = c.SrvUser02, " &
                    "o.SrvUser03 = c.SrvUser03, " &
                    "o.SrvUser04 = c.SrvUser04, " &
                    "o.SrvUser05 = c.SrvUser05, " &
                    "o.SrvUser06 = c.SrvUser06, " &
                    "o.SrvUser07 = c.SrvUser07, " &
                    "o.SrvUser08 = c.SrvUser08, " &
                    "o.SrvUser09 = c.SrvUser09, " &
                    "o.SrvUser10 = c.SrvUser10 " &
                    " FROM Results_Activities c INNER JOIN Results_Activities o ON (c.RecurrenceID = o.RecurrenceID AND c.ActivityID <> o.ActivityID) WHERE c.RecurrenceID > 0 AND c.ActivityID = " & v_lngApptID
                End If
                CommonDB.ExecuteSQL(strSQL)


                ' Keeps one connection across the statements below; the prior setting is restored
                ' at the end of this case.
                blnContCon = CommonDB.ContinuousConnection
                CommonDB.ContinuousConnection = True
                If _newRecurrence Then
                    ' Every value is quoted, numbers included. StartDate and EndByDate go in as
                    ' their default text under the current culture, so the database must accept
                    ' that date form. Single quotes in the parameters are doubled.
                    Dim formatTxt As String =
                        "(RecurrenceID,Recurrences,StartDate,DurationTotal,EndByDate,AllDayActivity,Pattern,Parameter1,Parameter2)"

                    'insert
                    strSQL = String.Format("INSERT INTO Results_Recurrences " & "" & formatTxt & "" & " VALUES " &
                                           "('{0}', '{1}', '{2}', '{3}', '{4}', '{5}', '{6}', '{7}', '{8}')",
                        RecurrenceID, NumberOfRecurrences, StartDate, Duration, EndByDate,
                        IIf(AllDayEvent, ("Y"), ("N")), Pattern, Replace(Parameter1, "'", "''"), Replace(Parameter2, "'", "''"))

                    CommonDB.ExecuteSQL(strSQL)
                Else
                    'Update 
                    strSQL = String.Format(
                        "UPDATE Results_Recurrences SET Recurrences={0}, StartDate='{1}', DurationTotal={2}, " &
                        "EndByDate='{3}', AllDayActivity='{4}', Pattern={5}, Parameter1='{6}', Parameter2='{7}' WHERE RecurrenceID = {8}",
                        NumberOfRecurrences, StartDate, Duration, EndByDate, IIf(AllDayEvent, ("Y"), ("N")), Pattern, Replace(Parameter1, "'", "''"), Replace(Parameter2, "'", "''"), RecurrenceID)
                    CommonDB.ExecuteSQL(strSQL)
                End If
                strSQL = String.Format("UPDATE Results_Activities SET RecurrenceID = {0} WHERE ActivityID = {1}", RecurrenceID, v_lngApptID)
                CommonDB.ExecuteSQL(strSQL)

                ' And, current table as the first entry
                If _newRecurrence Then
                    ' Puts the ID on the in-memory template row so every occurrence added below
                    ' carries it.
                    lrdoActions.Fields("RecurrenceID").Value = RecurrenceID
                Else
                    If RecurrenceID = 0 Then
                        BadRecurrenceID()
                        Exit Sub
                    Else
                        ' An existing recurrence is regenerated from scratch: every other
                        ' occurrence is deleted and only this activity stays.
                        strSQL = "DELETE FROM Results_Activities WHERE RecurrenceID = " & RecurrenceID & " AND ActivityID <> " & v_lngApptID.ToString
                        CommonDB.ExecuteSQL(strSQL)
                    End If
                End If

                'Get the new entries
                ReDim datStartDates(0 To NumberOfRecurrences - 1)
                ' Slot 0 is the edited activity itself, so NumberOfRecurrences counts it and a
                ' value of 1 produces no new rows. The value must be at least 1, because zero or
                ' less fails at this assignment.
                datStartDates(0) = StartDate

                If UBound(datStartDates) > 0 Then
                    ' Get all the starting dates
                    Select Case Pattern
                        Case 0 ' Daily
                            If IsDBNull(Parameter1) = False AndAlso (Parameter1 <> "" AndAlso Integer.Parse(Parameter1) <> 0) Then
                                ' Every X days
                                iCounter = Integer.Parse(Parameter1)
                                For iCurrPos = 1 To UBound(datStartDates)
                                    ' DateSerial rolls an oversized day into the following month:
                                    ' day 30 of January plus 1 × 3 days becomes 2 February.
                                    datStartDates(iCurrPos) = DateSerial(StartDate.Year, StartDate.Month, (StartDate.Day + (iCurrPos * iCounter)))
                                Next iCurrPos
                            Else
                                ' Every weekday
                                iCurrPos = 1
                                datCurrent = StartDate
                                datCurrent = datCurrent.AddDays(1)
                                Do Until (iCurrPos > UBound(datStartDates))
                                    ' With Monday as the first day, 1-5 are Monday to Friday.
                                    ' StartDate stays in slot 0 even when it falls on a weekend.
                                    If Weekday(datCurrent, FirstDayOfWeek.Monday) < 6 Then  ' Do not enter weekends
                                        datStartDates(iCurrPos) = datCurrent
                                        iCurrPos = iCurrPos + 1
                                    End If
                                    datCurrent = datCurrent.AddDays(1)
                                Loop
                            End If
                        Case 1 ' Weekly
                            iCounter = Integer.Parse(Parameter1.Substring(0, 3))   ' How often it occurs (every 2 weeks, 3 weeks, etc.)
                            iCurrPos = 1
                            datCurrent = StartDate

                            'if the start date isn't a Sunday, make it so
                            'setting up for a loop to find the first Sunday
                            If Weekday(datCurrent, FirstDayOfWeek.Monday) < 7 Then
                                datCurrent = datCurrent.AddDays(1)

                                'while pos is less than the total number of entries and the date isn't Monday
                                While iCurrPos <= UBound(datStartDates) _
                                And Weekday(datCurrent, FirstDayOfWeek.Monday) <> 1
                                    'if the workweek variable for the date in question is 1 (checked)
                                    If Parameter1.Substring((2 + Weekday(datCurrent, FirstDayOfWeek.Monday)), 1) = "1" Then
                                        'set the next start date in the array as the date in question
                                        datStartDates(iCurrPos) = datCurrent
                                        iCurrPos = iCurrPos + 1
                                    End If

                                    'add one day to the date
                                    datCurrent = datCurrent.AddDays(1)
                                End While
                            Else  'otherwise, it should be a Sunday

                                ' Move to next occurrence
                                datCurrent = datCurrent.AddDays(1)
                            End If

                            ' Move to next time it occurs (every 2 weeks, 3 weeks, etc.)
                            datCurrent = datCurrent.AddDays(7 * (iCounter - 1))
                            ' Each pass fills one week from the Monday in datCurrent. Flag j (0 =
                            ' Monday to 6 = Sunday) gives Monday + j, then the loop jumps ahead by
                            ' the interval. datCurrent starts at the Monday after StartDate, moved
                            ' on by (interval - 1) weeks, so with every 2 weeks the first
                            ' generated week begins on the second Monday after the start. At least
                            ' one of the seven flags must be "1", otherwise iCurrPos never grows
                            ' and this loop never ends.
                            While iCurrPos <= UBound(datStartDates)

                                ' Start with Monday and go until Sunday
                                For j = 0 To 6
                                    ' Must have at least one recurrence
                                    If Parameter1.Substring((3 + j), 1) = "1" Then
                                        ' Ensure do not go over max number
                                        If iCurrPos <= UBound(datStartDates) Then
                                            ' DateSerial also carries a week across a month end:
                                            ' Monday the 29th of a 30-day month plus 3 gives the
                                            ' 2nd of the next month.
                                            datStartDates(iCurrPos) = DateSerial(datCurrent.Year, datCurrent.Month, (datCurrent.Day + j))
                                            iCurrPos = iCurrPos + 1
                                        End If
                                    End If
                                Next j
                                datCurrent = datCurrent.AddDays(7 * iCounter)
                            End While
                        Case 2    'monthly recurrence
                            datCurrent = StartDate
                            iCurrPos = 1
                            'if param2 is empty (monthly by dates)
                            If IsDBNull(Parameter2) = False AndAlso Parameter2 = "" _
                            OrElse Integer.Parse(Parameter2) = 0 Then '0=Format 1; 1=Format 2  [False = Format 1]
                                iCounter = Integer.Parse(Parameter1.Substring(2, 2))   ' How often it occurs (every 2 months, 3 months, etc.)
                                iFirstPos(0) = Integer.Parse(Parameter1.Substring(0, 2))    'this is the specific day of the month (startdate)
                                While iCurrPos <= UBound(datStartDates)

                                    ' Each occurrence lands the interval in months after the
                                    ' previous one, so the first generated date is never in the
                                    ' start month. AddMonths clamps the day, so datCurrent's day
                                    ' can drift (31, then 28, then 28), but only its year and
                                    ' month are used below.
                                    datCurrent = datCurrent.AddMonths(iCounter)

                                    'if the start day of the recurrence is past the last day of the month
                                    'for that month, set the date for the last day of the month
                                    If LastDayOfMonth(datCurrent).Day < iFirstPos(0) Then
                                        ' Short months get their last day. Day 31 from a January
                                        ' start gives the 28th or 29th of February, then 31 March,
                                        ' then 30 April.
                                        datStartDates(iCurrPos) = DateSerial(datCurrent.Year, datCurrent.Month, (LastDayOfMonth(datCurrent).Day))
                                        iCurrPos = iCurrPos + 1
                                    Else
                                        'other wise the plug in the recurrence start day
                                        datStartDates(iCurrPos) = DateSerial(datCurrent.Year, datCurrent.Month, iFirstPos(0))
                                        iCurrPos = iCurrPos + 1
                                    End If
                                End While
                            Else 'Monthly by the "Xth Weekday of every X Months" versus the standard "Every X Months"
                                iCurrPos2 = Integer.Parse(Parameter2.Substring(4, 2))   ' Month recurrence choice
                                iFirstPos(1) = Integer.Parse(Parameter2.Substring(2, 2))    'weekday choice
                                iFirstPos(0) = Integer.Parse(Parameter2.Substring(0, 2))    'specific day choice of the month
                                While iCurrPos <= UBound(datStartDates)

                                    'set the new date to the recurring month
                                    datCurrent = datCurrent.AddMonths(iCurrPos2)

                                    'switch statement for the weekday choice
                                    Select Case iFirstPos(1)

                                        'the specific day of the month variable
                                        Case 0
                                            'if the specific day choice = 4 (use last), set the weekday to the last of the recurring month
                                            If iFirstPos(0) = 4 Then
                                                ' For the "day" kind, ordinal 0-3 gives day 1-4 and
                                                ' ordinal 4 gives the month's last day.
                                                datStartDates(iCurrPos) = DateSerial(datCurrent.Year, datCurrent.Month, (LastDayOfMonth(datCurrent).Day))
                                            Else 'otherwise we actually have a date to work with
                                                datStartDates(iCurrPos) = DateSerial(datCurrent.Year, datCurrent.Month, (iFirstPos(0) + 1))
                                            End If
                                        Case 1      'Monthly on the first/last x day choice
                                            'if the specific day choice = 4 (use last), let's work backwards to find the last week day
                                            If iFirstPos(0) = 4 Then
                                                'Set the recurring date to the end of the month
                                                datCurrent = LastDayOfMonth(datCurrent)

                                                ' Steps back from the month end past Saturday and
                                                ' Sunday to the last weekday.
                                                While Weekday(datCurrent, FirstDayOfWeek.Monday) > 5
                                                    datCurrent = datCurrent.AddDays(-1)
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            Else    'otherwise let's get the date youre looking for, like 3 weekeneds in
                                                'set the iCounter variable to the actual specific day of the month choice
                                                iCounter = iFirstPos(0) + 1
                                                'get the first of the month for the recurrence month...
                                                datCurrent = DateSerial(datCurrent.Year, datCurrent.Month, 1)

                                                'subtract a day so we can begin the date selection
                                                datCurrent = datCurrent.AddDays(-1)

                                                'while the specific day of the month variable is greater than 0
                                                'we need another variable, so we're not changing the one we need for the whole pattern
                                                While iCounter > 0
                                                    ' Starts on the day before the 1st and counts
                                                    ' Monday-Friday days until the ordinal is used up.
                                                    ' For example, the 3rd weekday of a month that
                                                    ' begins on a Saturday is the 5th.
                                                    datCurrent = datCurrent.AddDays(1)

                                                    ' Do not enter weekends
                                                    If Weekday(datCurrent, FirstDayOfWeek.Monday) < 6 Then
                                                        iCounter = iCounter - 1
                                                    End If
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            End If
                                        Case 2      'Monthly on the first/last x weekday of the month choice
                                            'if the specific day choice = 4 (use last), let's work backwards to find the last weekend DAY (weekeneds can have two days in one day, like Sunday and Saturday)
                                            If iFirstPos(0) = 4 Then
                                                'Set the recurring date to the end of the month
                                                datCurrent = LastDayOfMonth(datCurrent)

                                                ' Steps back from the month end to the last Saturday
                                                ' or Sunday.
                                                While Weekday(datCurrent, FirstDayOfWeek.Monday) < 6
                                                    datCurrent = datCurrent.AddDays(-1)
                                                End While
                                                datStartDates(iCurrPos) = datCurrent

                                            Else    'otherwise let's get the nth day of the week we're looking for (like the 3rd Sunday of Feb)
                                                'set the iCounter variable to the actual specific day of the month choice
                                                iCounter = iFirstPos(0) + 1
                                                'get the first of the month for the recurrence month...
                                                datCurrent = DateSerial(datCurrent.Year, datCurrent.Month, 1)

                                                'subtract a day so we can begin the date selection
                                                datCurrent = datCurrent.AddDays(-1)

                                                'while the specific day of the month variable is greater than 0
                                                'we need another variable, so we're not changing the one we need for the whole pattern
                                                While iCounter > 0
                                                    ' Counts only Saturdays and Sundays. For example,
                                                    ' the 2nd weekend day of a month that begins on a
                                                    ' Sunday is the Saturday on the 7th.
                                                    datCurrent = datCurrent.AddDays(1)

                                                    ' Do not enter weekdays - only Weekends
                                                    If Weekday(datCurrent, FirstDayOfWeek.Monday) > 5 Then
                                                        iCounter = iCounter - 1
                                                    End If
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            End If
                                        ' Day kinds 3-9 map to Weekday with Sunday first through
                                        ' kind - 2. For example 3 is Sunday (1), 4 is Monday (2),
                                        ' and so on up to 9 for Saturday (7).
                                        Case 3 To 10    'monthly on a specific nth Weekday of the month choice

                                            '    Weekday(datCurrent, FirstDayOfWeek.Sunday) will be 1 + specific chosen weekday variable (Dropdown box): Monday=1, Tuesday=2, etc.
                                            ' ...we're going to offset by one day to what is in the Recurrence Wizard instance

                                            'if the specific day choice = 4 (use last), let's work backwards to find the last weekend DAY (weekeneds can have two days in one day, like Sunday and Saturday)
                                            If iFirstPos(0) = 4 Then
                                                'Set the recurring date to the end of the month
                                                datCurrent = LastDayOfMonth(datCurrent)

                                                'While the day of the week isn't one more than the chosen weekday Week variable
                                                'example: if Wednesday of the choicelist (weekday variable = 4) is chosen as the last week day of some month
                                                'then change the date from the end of the month to the switch weekday number: 3 (Weekday(Wednesday)=4, so we subtract one
                                                While Weekday(datCurrent, FirstDayOfWeek.Sunday) <> iFirstPos(1) - 2  ' "1 to get correct week day and 1 for 0 base".  I do not understand this
                                                    datCurrent = datCurrent.AddDays(-1)
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            Else    'otherwise let's get the nth day of the week we're looking for (like the 3rd Sunday of Feb)
                                                'get the first of the month for the recurrence month...
                                                datCurrent = DateSerial(datCurrent.Year, datCurrent.Month, 1)

                                                'While the day of the week isn't one more than the chosen weekday Week variable, move ahead a day at a time
                                                'example: if Wednesday of the choicelist (weekday variable = 4) is chosen for the  month
                                                'then change the date from the beginning of the month to the switch weekday number: 3 (Weekday(Wednesday)=4, so we subtract one

                                                While Weekday(datCurrent, FirstDayOfWeek.Sunday) <> iFirstPos(1) - 2  ' "1 to get correct week day and 1 for 0 base"
                                                    datCurrent = datCurrent.AddDays(1)
                                                End While
                                                ' Takes the first matching weekday plus 7 × ordinal,
                                                ' so ordinal 1 with kind 5 gives the second Tuesday.
                                                ' Ordinal 4 takes the "last" branch and never
                                                ' reaches this line.
                                                datCurrent = datCurrent.AddDays(7 * iFirstPos(0))
                                                datStartDates(iCurrPos) = datCurrent
                                            End If
                                    End Select
                                    iCurrPos = iCurrPos + 1

                                    ' Resets to the 1st so the next AddMonths starts from a day
                                    ' that every month has.
                                    datCurrent = DateSerial(datCurrent.Year, datCurrent.Month, 1)
                                End While
                            End If
                        Case 3
                            datCurrent = StartDate
                            iCurrPos = 1
                            If IsDBNull(Parameter1) = False AndAlso (Parameter1 <> "" AndAlso Integer.Parse(Parameter1) <> 0) Then
                                ' In Format 1, Parameter1 contains all of the information
                                While iCurrPos <= UBound(datStartDates)
                                    datCurrent = datCurrent.AddYears(1)
                                    ' Occurrences start in the year after StartDate. DateSerial
                                    ' rolls a missing day forward, so 29 February in a non-leap
                                    ' year becomes 1 March.
                                    datStartDates(iCurrPos) = DateSerial(datCurrent.Year, Integer.Parse(Parameter1.Substring(0, 2)) + 1, Integer.Parse(Parameter1.Substring(2, 2)))
                                    iCurrPos = iCurrPos + 1
                                End While
                            Else
                                ' In Format 2, parameters are scattered  
                                iFirstPos(0) = Integer.Parse(Parameter2.Substring(0, 2))
                                iFirstPos(1) = Integer.Parse(Parameter2.Substring(2, 2))
                                ' Adding 1 turns the stored zero-based month into 1-12.
                                iFirstPos(2) = Integer.Parse(Parameter2.Substring(4, 2)) + 1
                                While iCurrPos <= UBound(datStartDates)
                                    ' This is always the 1st of the chosen month in the next year.
                                    ' The first occurrence therefore falls in the year after
                                    ' StartDate, even if that month is still ahead in the start
                                    ' year.
                                    datCurrent = DateSerial(datCurrent.Year + 1, iFirstPos(2), 1)
                                    Select Case iFirstPos(1)
                                        Case 0
                                            If iFirstPos(0) = 4 Then
                                                datStartDates(iCurrPos) = LastDayOfMonth(datCurrent)
                                            Else
                                                datStartDates(iCurrPos) = datCurrent.AddDays(iFirstPos(0))
                                            End If
                                        Case 1
                                            If iFirstPos(0) = 4 Then
                                                datCurrent = LastDayOfMonth(datCurrent)
                                                While Weekday(datCurrent, FirstDayOfWeek.Monday) > 5
                                                    datCurrent = datCurrent.AddDays(-1)
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            Else
                                                iCounter3 = iFirstPos(0) + 1
                                                datCurrent = datCurrent.AddDays(-1)
                                                While iCounter3 > 0
                                                    datCurrent = datCurrent.AddDays(1)
                                                    If Weekday(datCurrent, FirstDayOfWeek.Monday) < 6 Then
                                                        iCounter3 = iCounter3 - 1
                                                    End If
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            End If
                                        Case 2
                                            If iFirstPos(0) = 4 Then
                                                datCurrent = LastDayOfMonth(datCurrent)
                                                While Weekday(datCurrent, FirstDayOfWeek.Monday) < 6
                                                    datCurrent = datCurrent.AddDays(-1)
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            Else
                                                iCounter3 = iFirstPos(0) + 1
                                                datCurrent = datCurrent.AddDays(-1)
                                                While iCounter3 > 0
                                                    datCurrent = datCurrent.AddDays(1)
                                                    If Weekday(datCurrent, FirstDayOfWeek.Monday) > 5 Then
                                                        iCounter3 = iCounter3 - 1
                                                    End If
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            End If
                                        Case 3 To 10
                                            If iFirstPos(0) = 4 Then
                                                datCurrent = LastDayOfMonth(datCurrent)
                                                While Weekday(datCurrent, FirstDayOfWeek.Sunday) <> iFirstPos(1) - 2  ' "1 to get correct week day and 1 for 0 base"
                                                    datCurrent = datCurrent.AddDays(-1)
                                                End While
                                                datStartDates(iCurrPos) = datCurrent
                                            Else
                                                While Weekday(datCurrent, FirstDayOfWeek.Sunday) <> iFirstPos(1) - 2  ' "1 to get correct week day and 1 for 0 base"
                                                    datCurrent = datCurrent.AddDays(1)
                                                End While
                                                datCurrent = datCurrent.AddDays(7 * iFirstPos(0))
                                                datStartDates(iCurrPos) = datCurrent
                                            End If
                                    End Select
                                    iCurrPos = iCurrPos + 1
                                End While
                            End If
                    End Select

                    ' Enter all the new items
                    For iCounter = 1 To UBound(datStartDates)
                        With lrdoActions
                            ' Each occurrence gets a fresh ActivityID from the sequence.
                            .Fields("ActivityID").value = NewSeqID(CommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", True)
                            .Fields("StartDate").value = datStartDates(iCounter)
                            Dim convDateTime As Date
                            If AllDayEvent Then
                                convDateTime = DateValue(.Fields("StartDate").value)
                            Else
                                ' The date comes from the occurrence and the clock time from the
                                ' template's StartTime field. If the combined text doesn't parse,
                                ' convDateTime keeps Date's default value.
                                Date.TryParse(DateValue(.Fields("StartDate").value) & " " & CDate(.Fields("StartTime").value), convDateTime)
                            End If
                            .Fields("StartDateTime").value = convDateTime
                            ' Uses the template row's Durationtotal field, not the Duration
                            ' property.
                            .Fields("EndDateTime").Value = DateAdd(DateInterval.Minute,
                                .Fields("Durationtotal").value, .Fields("StartDateTime").value)
                            .Fields("EndDate").value = DateValue(.Fields("EndDateTime").value)
                            .Fields("ALLDAYACTIVITY").value = IIf(AllDayEvent, ("Y"), ("N"))
                            .Fields("AddedOn").value = Now
                            .Fields("AddedBy").value = Program.Security.ProperUserID
                            .Fields("UpdatedOn").value = Now
                            .Fields("UpdatedBy").value = Program.Security.ProperUserID
                            .Fields("NextAlarm").value = DateAdd(DateInterval.Minute,
                                -.Fields("AlarmRemindBefore").value, .Fields("StartDateTime").value)
                            .AddToDB()
                        End With
                    Next iCounter
                End If
                CommonDB.ContinuousConnection = blnContCon
            Case ActionType.Remove
                blnContCon = CommonDB.ContinuousConnection
                ' A zero ID means there is nothing to remove, and ContinuousConnection hasn't been
                ' changed yet.
                If RecurrenceID = 0 Then Exit Sub
                CommonDB.ContinuousConnection = True
                'Remove all recurrences from the lrdo_Activities table
                If RecurrenceID = 0 Then
                    BadRecurrenceID()
                    Exit Sub
                End If
                ' The current activity is kept and unlinked at the end.
                strSQL = "DELETE FROM Results_Activities WHERE RecurrenceID = " & RecurrenceID & " AND ActivityID <> " & v_lngApptID
                CommonDB.ExecuteSQL(strSQL)

                ' Then remove the recurrence from the lrdo_Recurrences table
                If RecurrenceID = 0 Then
                    BadRecurrenceID()
                    Exit Sub
                End If
                strSQL = "DELETE FROM Results_Recurrences WHERE RecurrenceID = " & RecurrenceID
                CommonDB.ExecuteSQL(strSQL)

                ' And, current table as the first entry
                strSQL = "UPDATE Results_Activities SET RecurrenceID = 0 " & "WHERE ActivityID = " & v_lngApptID
                CommonDB.ExecuteSQL(strSQL)
                CommonDB.ContinuousConnection = blnContCon
        End Select
    End Sub


    Public Function CheckIfLastRecurrence(v_lngRecurID As Integer) As Boolean
        Dim strSQL As String
        Dim lrdoActions As Arrayset = Nothing

        If v_lngRecurID = 0 Then
            Return False
        Else
            strSQL = "SELECT ActivityID, StartDate FROM Results_Activities WHERE RecurrenceID = " & v_lngRecurID
            If Not CommonDB.OpenArraySet(strSQL, lrdoActions) Then
                Return False
            Else
                If lrdoActions.ArrayCount > 0 Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Unlike Remove in SaveRecurrences, this deletes every activity with the ID, the current one
    ''' included, and then the recurrence row. An ID of zero does nothing.
    ''' </summary>
    Public Sub DeleteRecurrences(RecurID As Integer)
        Dim strSQL As String

        If RecurID = 0 Then Exit Sub

        'Remove all recurrences from the lrdo_Activities table
        strSQL = "DELETE FROM Results_Activities WHERE RecurrenceID = " & RecurID
        CommonDB.ExecuteSQL(strSQL)

        'Then remove the recurrence from the lrdo_Recurrences table
        strSQL = "DELETE FROM Results_Recurrences WHERE RecurrenceID = " & RecurID
        CommonDB.ExecuteSQL(strSQL)
    End Sub

    ''' <summary>
    ''' True makes the next save insert a new Results_Recurrences row and skip deleting occurrences.
    ''' </summary>
    Public Sub SetIsNew(Value As Boolean)
        _newRecurrence = Value
    End Sub


    ''' <summary>
    ''' Takes a new recurrence ID only when none is set, copies the dialog's values into the
    ''' properties, hands them to the page if there is one, and disposes the form.
    ''' </summary>
    Public Sub RecurringAppointmentsSetupForm_GenerateButtonClicked() Handles _setupForm.GenerateButtonClicked
        Action = ActionType.Save
        Dim temp As RecurringAppointmentsSetupForm = SetupForm
        If RecurrenceID = 0 Then
            RecurrenceID = NewSeqID(CommonDB, "Results_Recurrences", "RecurrenceID", "SeqNumbers", "Results_Recurrences", True)
            _newRecurrence = True
        End If
        Dim tempDate As New DateTime
        ' The time is formatted with a space as "hh:mm tt" for parsing. If parsing fails,
        ' StartDate gets Date's default value.
        Date.TryParse(DateValue(temp.StartDateUCC.Value) & " " & CDate(temp.StartTimeUME.Value).ToString("hh:mm tt"), tempDate)
        StartDate = tempDate

        ' Stored without the space, such as "02:30PM", the same form Show writes to the StartTime
        ' field.
        StartTime = CDate(temp.StartTimeUME.Value).ToString("hh:mmtt")

        ' An empty duration box counts as 0 minutes.
        If IsDBNull(temp.DurationComboBox.Value) Then
            Duration = 0
        Else
            Duration = temp.DurationComboBox.Value
        End If
        AllDayEvent = temp.chkAllDay.Checked
        NumberOfRecurrences = CInt(temp.RangeOccurencesNUD.Value)
        EndByDate = temp.EndByUCC.Value
        Pattern = temp.Pattern
        Parameter1 = temp.Parameter1
        Parameter2 = temp.Parameter2
        If Not _jsCallback Is Nothing Then
            If _jsCallback.CanExecute Then
                _jsCallback.ExecuteAsync(StartDate, Duration, AllDayEvent, RecurrenceID, NumberOfRecurrences, EndByDate, Pattern, Parameter1, Parameter2)
            End If
        End If

        ' The form is closed, which ends its dialog and enables the screen under it again, and then
        ' disposed, so Show builds a new one before showing the dialog again.
        temp.Close() : temp.Dispose()
    End Sub

    Public Sub RecurringAppointmentsSetupForm_RemoveButtonClicked() Handles _setupForm.RemoveButtonClicked
        ' With no recurrence ID there is nothing to remove, so Action is left unchanged and the
        ' form is disposed.
        If RecurrenceID <> 0 Then
            Action = ActionType.Remove
            If Not _jsRemoveCallback Is Nothing Then
                If _jsRemoveCallback.CanExecute Then
                    _jsRemoveCallback.ExecuteAsync()
                End If
            End If
            SetupForm.Dispose()

        Else
            SetupForm.Dispose()
        End If
    End Sub

    Public Sub RecurringAppointmentsSetupForm_ExitButtonClicked() Handles _setupForm.ExitButtonClicked
        SetupForm.Dispose()
    End Sub

    Public Sub BadRecurrenceID()
        MsgBox("There was an error in calculating the Recurrence ID.  Please exit Results and then re-start Results and try again.")
    End Sub

End Class
