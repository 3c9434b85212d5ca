' Lets a user set up a recurring appointment as a daily, weekly, monthly or yearly pattern, shows
' the frame for the chosen pattern, and keeps an end-by date computed from the start date, the
' occurrence count and the pattern settings. The pattern and its settings go in and out as Pattern
' plus two fixed-width digit strings, Parameter1 and Parameter2, whose setters decode according to
' Pattern, so Pattern must be assigned first. Both public constructors lead into Initialize, which
' loads the duration list, applies the pattern strings, fills the unused patterns from the start
' date, then attaches the change handlers and computes the end date. Each change handler calls
' CalculateEndBy again, and the three buttons only raise events for the owner to act on.
Imports Infragistics.Win.UltraWinSchedule.CalendarCombo

Public Class RecurringAppointmentsSetupForm
    ''' <summary>
    ''' These values line up with the optPick indices, so the index returned by the Pattern property
    ''' can be compared directly with these members in Select Case.
    ''' </summary>
    Public Enum PatternTypes As Integer
        Daily = 0
        Weekly = 1
        Monthly = 2
        Yearly = 3
    End Enum

    'Properties
    Public Property Pattern() As Integer
        Get
            Dim i As Integer

            ' Returns the index of the first checked optPick button. With none checked the result
            ' is -1, which each Select Case on Pattern below sends to its Case Else or to no
            ' branch at all.
            For i = 0 To Me.optPick.UBound
                If Me.optPick(i).Checked Then Return i
            Next i

            Return -1
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values, including -1, are ignored and leave the current selection as it
            ' is. An in-range value checks that one button and explicitly clears all the others.
            If value < Me.optPick.Count() And value >= 0 Then
                Dim i As Integer
                For i = 0 To Me.optPick.UBound()
                    If value = i Then
                        Me.optPick(i).Checked = True
                    Else
                        Me.optPick(i).Checked = False
                    End If
                Next
            End If
        End Set
    End Property
    ''' <summary>
    ''' Encodes the first half of the current pattern's settings as a digit string. The second
    ''' option of each pattern yields an empty string here; for monthly and yearly, that option's
    ''' settings live in Parameter2. &lt;INVALID&gt; comes back when neither option of the pattern
    ''' is checked or when no pattern is picked.
    ''' </summary>
    Public Property Parameter1() As String
        Get
            Dim Result As String
            Dim Counter As Integer

            Select Case Me.Pattern
                Case PatternTypes.Daily
                    If Me.optDaily(0).Checked Then
                        ' For the every-N-days option this is the plain number, for example "3"
                        ' for every 3 days. The other daily option has no settings.
                        Return Me.DaysOfRecurrenceNUD.Value.ToString
                    ElseIf Me.optDaily(1).Checked Then
                        Return ""
                    Else
                        Return "<INVALID>"
                    End If
                Case PatternTypes.Weekly
                    ' A three-digit week interval followed by one 0/1 flag per chkWkDay box,
                    ' starting at index 1 with Monday first. Every 2 weeks on Monday and Wednesday
                    ' gives "002" & "1010000" = "0021010000".
                    Result = CStr(Format(Me.WkWeeksNUD.Value, "000"))

                    For Counter = 1 To Me.chkWkDay.UBound
                        If Me.chkWkDay(Counter).Checked Then Result = (Result & CStr(1)) Else Result = (Result & CStr(0))
                    Next Counter

                    Return Result
                Case PatternTypes.Monthly
                    If Me.optMonthly(0).Checked Then
                        ' A two-digit day followed by a two-digit month interval, so day 15 every
                        ' 3 months gives "1503".
                        Return (Format(Me.MthDaysNUD.Value, "00") & Format(Me.MthMonthsNUD.Value, "00"))
                    ElseIf Me.optMonthly(1).Checked Then
                        Return ""
                    Else
                        Return "<INVALID>"
                    End If
                Case PatternTypes.Yearly
                    If Me.optYearly(0).Checked Then
                        ' A two-digit zero-based month index followed by a two-digit day, so index
                        ' 6 and day 4 give "0604". CalculateEndBy adds 1 to the index to get the
                        ' calendar month.
                        Return (CStr(Format(Me.cboYrMonth.SelectedIndex, "00")) & CStr(Format(YrDayNUD.Value, "00")))
                    ElseIf Me.optYearly(1).Checked Then
                        Return ""
                    Else
                        Return "<INVALID>"
                    End If
                Case Else
                    Return "<INVALID>"
            End Select
        End Get
        Set(ByVal value As String)
            Dim Counter As Integer

            ' Decodes according to the pattern already selected, which is why Initialize assigns
            ' Pattern before this property.
            Select Case Me.Pattern
                Case PatternTypes.Daily
                    If value = "" Then
                        Me.optDaily(1).Checked = True
                        Me.optDaily(0).Checked = False
                    Else
                        Me.optDaily(1).Checked = False
                        Me.optDaily(0).Checked = True
                        ' Any non-empty value must parse as an integer, or Int32.Parse throws. The
                        ' parsed number becomes the day interval.
                        Me.DaysOfRecurrenceNUD.Value = System.Int32.Parse(value)
                    End If
                Case PatternTypes.Weekly
                    ' Weekly values need at least ten characters: three for the interval, then
                    ' seven day flags read from offsets 3 to 9. An empty or shorter string makes
                    ' Substring throw; the second constructor builds a default weekly string for
                    ' that case.
                    Me.WkWeeksNUD.Value = System.Int32.Parse(value.Substring(0, 3))

                    For Counter = 1 To 7
                        If value.Substring(Counter + 2, 1) = "1" Then
                            Me.chkWkDay(Counter).Checked = True
                        Else
                            Me.chkWkDay(Counter).Checked = False
                        End If
                    Next Counter
                Case PatternTypes.Monthly
                    ' An empty monthly value leaves the option buttons and fields as they are,
                    ' because the settings then belong to Parameter2.
                    If value = "" Then
                    Else
                        Me.optMonthly(0).Checked = True
                        Me.optMonthly(1).Checked = False
                        Me.MthDaysNUD.Value = System.Int32.Parse(value.Substring(0, 2))
                        ' Everything after the first two characters is the month interval, so
                        ' "1503" sets day 15 and every 3 months.
                        Me.MthMonthsNUD.Value = System.Int32.Parse(value.Substring(2))
                    End If
                Case PatternTypes.Yearly
                    If value = "" Then
                    Else
                        Me.optYearly(0).Checked = True
                        Me.optYearly(1).Checked = False
                        ' The first two digits are the zero-based combo index and the next two are
                        ' the day, mirroring the getter.
                        Me.cboYrMonth.SelectedIndex = System.Int32.Parse(value.Substring(0, 2))
                        Me.YrDayNUD.Value = System.Int32.Parse(value.Substring(2, 2))
                    End If
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Holds the second option of the monthly and yearly patterns as three two-digit fields. Daily
    ''' and weekly store nothing here.
    ''' </summary>
    Public Property Parameter2() As String
        Get
            Select Case Me.Pattern
                Case PatternTypes.Daily
                    Return ""
                Case PatternTypes.Weekly
                    Return ""
                Case PatternTypes.Monthly
                    If Me.optMonthly(1).Checked Then
                        ' Occurrence index, kind-of-day index and month interval, each two digits.
                        ' For example, indices 1 and 4 every 2 months give "010402".
                        Return (Format(Me.cboMthOcc.SelectedIndex, "00") & Format(Me.cboMthOccOn.SelectedIndex, "00") & Format(Me.MthMonths2NUD.Value, "00"))
                    ElseIf Me.optMonthly(0).Checked Then
                        Return ""
                    Else
                        Return "<INVALID>"
                    End If
                Case PatternTypes.Yearly
                    If Me.optYearly(1).Checked Then
                        ' Occurrence index, kind-of-day index and zero-based month index, each as
                        ' two digits.
                        Return (Format(Me.cboYrOcc.SelectedIndex, "00") & Format(Me.cboYrOccOn.SelectedIndex, "00") & Format(cboYrOccMonth.SelectedIndex, "00"))
                    ElseIf Me.optYearly(0).Checked Then
                        Return ""
                    Else
                        Return "<INVALID>"
                    End If
                Case Else
                    Return "<INVALID>"
            End Select
        End Get
        Set(ByVal value As String)
            Dim Counter As Integer

            Select Case Me.Pattern
                ' Daily and weekly ignore this value entirely.
                Case PatternTypes.Daily

                Case PatternTypes.Weekly

                Case PatternTypes.Monthly
                    ' As with Parameter1, an empty value means the other option holds the
                    ' settings. A non-empty value needs six digits or Substring throws. Initialize
                    ' runs this setter after Parameter1, so when both strings are non-empty, this
                    ' option ends up checked.
                    If value = "" Then
                    Else
                        Me.optMonthly(1).Checked = True
                        Me.optMonthly(0).Checked = False
                        Me.cboMthOcc.SelectedIndex = System.Int32.Parse(value.Substring(0, 2))
                        Me.cboMthOccOn.SelectedIndex = System.Int32.Parse(value.Substring(2, 2))
                        Me.MthMonths2NUD.Value = System.Int32.Parse(value.Substring(4, 2))
                    End If
                Case PatternTypes.Yearly
                    If value = "" Then
                    Else
                        Me.optYearly(1).Checked = True
                        Me.optYearly(0).Checked = False
                        Me.cboYrOcc.SelectedIndex = System.Int32.Parse(value.Substring(0, 2))
                        Me.cboYrOccOn.SelectedIndex = System.Int32.Parse(value.Substring(2, 2))
                        Me.cboYrOccMonth.SelectedIndex = System.Int32.Parse(value.Substring(4, 2))
                    End If
            End Select
        End Set
    End Property


    'Events
    Public Event GenerateButtonClicked()
    ''' <summary>
    ''' These events carry no arguments, so any data a subscriber needs must be read from the form,
    ''' for example through Pattern, Parameter1 and Parameter2.
    ''' </summary>
    Public Event RemoveButtonClicked()
    Public Event ExitButtonClicked()

    ''' <summary>
    ''' Rebuilds the form from the stored Results_Recurrences row with the given ID. The private
    ''' constructor runs first to create the designer controls.
    ''' </summary>
    Public Sub New(existingRecurrenceID As Integer)
        Me.New()

        Dim Query As String
        Dim Tryset As DataSet
        Query = "Select * FROM Results_Recurrences WHERE RecurrenceID = " & existingRecurrenceID.ToString()
        Tryset = New DataSet

        ' Initialize runs only when the query succeeds. Otherwise the form keeps its designer
        ' state, no AddHandler wiring is done and no end date is computed.
        If Program.CommonDB.OpenDataSet(Query, Tryset, "Results_Recurrences") Then
            Dim tryTable As DataTable = Tryset.Tables("Results_Recurrences")
            ' Only the first row is used, so at least one row with this ID must exist or Rows(0)
            ' throws.
            With tryTable.Rows(0)


                ' StartDate supplies both the date and the time argument. A null DurationTotal
                ' becomes "0", which is converted to the Integer duration, and AllDayActivity
                ' equal to "Y" sets the all-day flag. IIf evaluates both of its branches before
                ' choosing one.
                Me.Initialize(.Item("StartDate"), .Item("StartDate"), IIf(IsDBNull(.Item("DurationTotal")), "0", .Item("DurationTotal")),
                .Item("AllDayActivity") = "Y", .Item("Pattern"), .Item("Parameter1"), .Item("Parameter2"), .Item("Recurrences"))


            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds a new recurrence from a start date and time. Without pattern arguments it defaults to
    ''' weekly with 10 occurrences.
    ''' </summary>
    Public Sub New(ByVal startDate As Date, ByVal startTime As Object, ByVal duration As Integer, ByVal allDay As Boolean,
                   Optional ByVal pattern As Integer = 1, Optional ByVal parameter1 As String = "",
                   Optional ByVal parameter2 As String = "",
                   Optional ByVal count As Integer = 10)

        MyClass.New()

        ' An empty weekly Parameter1 cannot be decoded by the setter, so a default is built:
        ' interval "001" plus a flag on the start date's weekday only, Monday first. A Wednesday
        ' start gives Weekday 3 and "001" & "0010000" = "0010010000".
        If pattern = PatternTypes.Weekly AndAlso parameter1 = "" AndAlso parameter2 = "" Then
            parameter1 = "001" 'Occurs every 1 weeks on the day of this appointment
            For i = 1 To 7
                If i = Microsoft.VisualBasic.Weekday(startDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) Then
                    ' Appending the Integer 1 or 0 to a String adds its text, one character per
                    ' day.
                    parameter1 &= 1
                Else
                    parameter1 &= 0
                End If
            Next i

        End If

        'Initialize Objects
        Initialize(startDate, startTime, duration, allDay, pattern, parameter1, parameter2, count)
    End Sub

    ''' <summary>
    ''' Shared setup for both public constructors: it creates the designer controls, turns on double
    ''' buffering and sets the caption. It loads no data and attaches none of the AddHandler
    ''' handlers.
    ''' </summary>
    Private Sub New()

        'Initialize Component
        InitializeComponent()

        'Make the form Double Buffered
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Text = "Recurring Appointment Setup"


    End Sub

    ''' <summary>
    ''' Inside this method, the names Pattern, Parameter1 and Parameter2 refer to the arguments, not
    ''' the properties. Visual Basic names are case-insensitive, and parameters shadow the class's
    ''' members.
    ''' </summary>
    Private Sub Initialize(ByVal startDate As Date, ByVal startTime As Object, ByVal duration As Integer, ByVal allDay As Boolean,
                           ByVal pattern As Integer, ByVal parameter1 As String, ByVal parameter2 As String, ByVal recurrenceAmount As Integer)

        Dim Query As String
        Dim Tryset As DataSet
        Dim TryTable As DataTable

        'Suspend Layout
        Me.SuspendLayout()

        'Center on the screen
        CenterToScreen()

        'Set Keypreview to true
        KeyPreview = True

        'Query The Database To Get The Durations From The Database
        Query = "SELECT TimeDuration, TimeDisplay FROM Lookup_ActivityDurations ORDER BY TimeDuration"
        Tryset = New DataSet

        ' The duration combo is bound only when the lookup query succeeds.
        If Program.CommonDB.OpenDataSet(Query, Tryset, "Lookup_ActivityDurations") Then
            TryTable = Tryset.Tables("Lookup_ActivityDurations")

            If TryTable Is Nothing Then
                TryTable = New DataTable()
            End If


            ' The incoming duration is inserted as an extra row at position 0, and the row at list
            ' index 0 is selected later, so the combo shows that duration even when the lookup
            ' does not contain it. Only TimeDuration is filled; TimeDisplay stays null.
            Dim tryRow As DataRow = TryTable.NewRow()
            tryRow("TimeDuration") = duration
            Call TryTable.Rows.InsertAt(tryRow, 0)

            'Set up Combo Box
            With Me.DurationComboBox
                SWUtilities.SetDefaultBackColor(Me.DurationComboBox)
                ' Both the display and the value use TimeDuration, so the combo shows the raw
                ' duration number rather than TimeDisplay.
                .DisplayMember = "TimeDuration"
                .ValueMember = "TimeDuration"
                .DataSource = TryTable
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

            End With

        End If
        'Set Start Date and time
        Me.StartDateUCC.Value = startDate
        Me.StartTimeUME.Value = startTime

        'Set Range
        Me.RangeOccurencesNUD.Value = recurrenceAmount


        'Set allDay
        Me.chkAllDay.Checked = allDay


        'Set duration
        Me.DurationComboBox.SelectedRow = Me.DurationComboBox.Rows.GetRowWithListIndex(0)

        'Set Pattern Information
        Me.Pattern = pattern
        ' Pattern must already be set here, because both parameter setters decode by the selected
        ' pattern. Parameter2 goes last, so when it is non-empty its monthly or yearly option
        ' stays checked.
        Me.Parameter1 = parameter1
        Me.Parameter2 = parameter2

        ' All four frames are hidden, then only the one for the chosen pattern is shown. A pattern
        ' outside 0 to 3 leaves every frame hidden.
        fraDaily.Hide()
        fraWeekly.Hide()
        fraMonthly.Hide()
        fraYearly.Hide()

        Select Case pattern
            Case 0
                fraDaily.Show()
            Case 1
                fraWeekly.Show()
            Case 2
                fraMonthly.Show()
            Case 3
                fraYearly.Show()
        End Select

        ' An all-day appointment hides the time and duration inputs here; chkAllDay_CheckedChanged
        ' handles later toggles.
        If Me.chkAllDay.Checked Then
            Me.StartTimeUME.Visible = False
            Me.DurationComboBox.Visible = False
        End If

        'Initialize blank patterns
        If Pattern <> 0 Then
            ' The blocks below fill, from the start date, the pattern sections that the saved
            ' values did not set, so switching to another pattern later shows starting values.
            ' Daily falls back to every 1 day.
            optDaily(0).Checked = True
            optDaily(1).Checked = False
            DaysOfRecurrenceNUD.Value = 1
        End If
        If Pattern <> 1 Then
            WkWeeksNUD.Value = 1
            ' Checks the box for the start date's weekday, with Monday as 1; the other boxes keep
            ' their state.
            chkWkDay(Microsoft.VisualBasic.Weekday(startDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday)).Checked = True
        End If
        ' Runs when the monthly day-of-month fields were not loaded from Parameter1. The option
        ' checked here is the one that holds saved settings: for a monthly pattern with an empty
        ' Parameter1, that is option 1 via Parameter2. For other patterns the next block also runs
        ' and leaves option 0 checked.
        If Pattern <> PatternTypes.Monthly Or Parameter1 = "" Then
            optMonthly(0).Checked = False
            optMonthly(1).Checked = True
            MthDaysNUD.Value = startDate.Day
            MthMonthsNUD.Value = 1

        End If
        ' Fills the nth-weekday fields from the start date when Parameter2 held nothing. The week
        ' index is (Day - 1) \ 7, so day 17 gives 16 \ 7 = 2, and days 29 to 31 give 4, which
        ' CalculateEndBy treats as the last.
        If Pattern <> 2 Or Parameter2 = "" Then
            optMonthly(0).Checked = True
            optMonthly(1).Checked = False
            cboMthOcc.SelectedIndex = (startDate.Day - 1) \ 7
            ' Weekday with Sunday first, plus 2, maps Sunday to index 3 and Saturday to 9. This
            ' matches the Case 3 To 10 branch in CalculateEndBy, which subtracts the 2 again.
            cboMthOccOn.SelectedIndex = Microsoft.VisualBasic.Weekday(startDate, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) + 2
            MthMonths2NUD.Value = 1
        End If

        ' Uses the same pairing as the monthly blocks: the yearly option checked is the one whose
        ' parameter holds saved settings. The month index is zero-based, so March becomes 2.
        If Pattern <> 3 Or Parameter1 = "" Then
            optYearly(0).Checked = False
            optYearly(1).Checked = True
            cboYrMonth.SelectedIndex = startDate.Month() - 1
            YrDayNUD.Value = startDate.Day
        End If
        If Pattern <> 3 Or Parameter2 = "" Then
            optYearly(0).Checked = True
            optYearly(1).Checked = False
            cboYrOcc.SelectedIndex = (startDate.Day - 1) \ 7
            cboYrOccOn.SelectedIndex = Microsoft.VisualBasic.Weekday(startDate, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) + 2
            cboYrOccMonth.SelectedIndex = startDate.Month() - 1
        End If

        ' Day 0 of the month after the selected one rolls back to the last day of the selected
        ' month. Index 1 in 2024 gives DateSerial(2024, 3, 0) = 29 February. Index 11 asks for
        ' month 13, which rolls into the next year and back to 31 December.
        Dim DaysInMonth As Date = DateSerial(StartDateUCC.Value.year, cboYrMonth.SelectedIndex + 2, 0) 'Returns the last day of the selected month

        ' Caps YrDayNUD at that month's length in the start date's year.
        YrDayNUD.Maximum = DaysInMonth.Day

        'Add Handlers
        AddHandler optPick.CheckedChanged, AddressOf optPick_CheckedChanged
        ' Handlers are attached only after all the values above are in place, so filling the
        ' fields does not trigger them. Several handlers check an option button when their field
        ' changes, which during filling would override the options chosen above.
        AddHandler StartDateUCC.ValueChanged, AddressOf StartDateUCC_ValueChanged
        AddHandler RangeOccurencesNUD.ValueChanged, AddressOf RangeOccurencesNUD_ValueChanged

        AddHandler WkWeeksNUD.ValueChanged, AddressOf WkWeeksNUD_ValueChanged

        AddHandler chkWkDay.CheckedChanged, AddressOf chkWkDay_CheckedChanged
        AddHandler DaysOfRecurrenceNUD.ValueChanged, AddressOf DaysOfRecurrenceNUD_ValueChanged
        AddHandler optDaily.CheckedChanged, AddressOf optDaily_CheckedChanged
        AddHandler optMonthly.CheckedChanged, AddressOf optMonthly_CheckedChanged
        AddHandler MthDaysNUD.ValueChanged, AddressOf MthDaysNUD_ValueChanged
        AddHandler MthMonthsNUD.ValueChanged, AddressOf MthMonthsNUD_ValueChanged

        AddHandler cboMthOcc.SelectedIndexChanged, AddressOf cboMthOcc_SelectedIndexChanged
        AddHandler cboMthOccOn.SelectedIndexChanged, AddressOf cboMthOccOn_SelectedIndexChanged
        AddHandler MthMonths2NUD.ValueChanged, AddressOf MthMonths2NUD_ValueChanged

        AddHandler optYearly.CheckedChanged, AddressOf optYearly_CheckedChanged
        AddHandler cboYrMonth.SelectedIndexChanged, AddressOf cboYrMonth_SelectedIndexChanged
        AddHandler YrDayNUD.ValueChanged, AddressOf YrDayNUD_ValueChanged
        AddHandler cboYrOcc.SelectedIndexChanged, AddressOf cboYrOcc_SelectedIndexChanged
        AddHandler cboYrOccOn.SelectedIndexChanged, AddressOf cboYrOccOn_SelectedIndexChanged
        AddHandler cboYrOccMonth.SelectedIndexChanged, AddressOf cboYrOccMonth_SelectedIndexChanged
        AddHandler chkAllDay.CheckedChanged, AddressOf chkAllDay_CheckedChanged

        'Calculate End Date
        CalculateEndBy()

        ' Resumes the layout suspended at the start of the method, after CalculateEndBy has filled
        ' the end date.
        Me.ResumeLayout()



    End Sub

    ''' <summary>
    ''' Writes the date of the last occurrence into EndByUCC when optEnd(0) is checked, counting the
    ''' start date as the first occurrence. When optEnd(1) is checked, no date is computed.
    ''' </summary>
    Private Sub CalculateEndBy()

        Dim tempDate As Date = Me.StartDateUCC.Value
        ' Counts the occurrences after the first: a count of 5 means 4 steps from the start date,
        ' and a count of 1 gives an end date equal to the start.
        Dim occurences As Integer = CInt(Me.RangeOccurencesNUD.Value - 1)

        If optEnd(0).Checked Then
            If occurences = 0 Then
                'Set End Date To start Date
                EndByUCC.Value = tempDate
            Else
                Select Case Pattern
                    Case 0
                        If optDaily(0).Checked Then

                            ' Every N days: 5 occurrences every 3 days end 4 * 3 = 12 days after
                            ' the start.
                            EndByUCC.Value = tempDate.AddDays(occurences * DaysOfRecurrenceNUD.Value)


                        ElseIf optDaily(1).Checked Then
                            Dim days As Integer

                            ' Every weekday: each 5 weekdays span a 7-day week, the remainder adds
                            ' single days, and 2 more days are added when the remainder crosses a
                            ' weekend, with Monday as 1. A Thursday start with 7 occurrences gives
                            ' 6 \ 5 = 1 week plus 1 day, which is 8 days; 4 + 1 is not above 5, so
                            ' the end is the following Friday. A Friday start with 2 occurrences
                            ' gives 1 + 2 = 3 days, a Monday.
                            days = (occurences \ 5) * 7 + (occurences Mod 5)
                            If Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) + (occurences Mod 5) > 5 Then
                                days += 2
                            End If

                            EndByUCC.Value = tempDate.AddDays(days)
                        End If
                    Case 1
                        'Create an array of days
                        Dim daysList As New ArrayList()
                        ' currentDay counts Monday as 1, matching the chkWkDay indices that are
                        ' collected into daysList in ascending order. The chkWkDay and optPick
                        ' handlers keep at least one box checked, which the division by
                        ' daysList.Count and the indexing below rely on.
                        Dim currentDay As Integer = Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday)
                        Dim days As Integer = occurences
                        Dim before As Integer = 0
                        Dim [after] As Integer = 0
                        Dim occurencesInStartWeek As Integer = 0
                        Dim weeks As Integer = CInt(WkWeeksNUD.Value)

                        For i = 1 To 7
                            If chkWkDay(i).Checked Then
                                daysList.Add(i)
                            End If
                        Next

                        'Determine the weeks not affinitized on the current day
                        For i = 0 To daysList.Count - 1
                            ' before counts the checked days on or before the start's weekday, and
                            ' after counts those later in the same week. The start date itself is
                            ' the first occurrence whether or not its day is checked.
                            If (daysList(i) > currentDay) Then
                                [after] += 1
                            Else
                                before += 1
                            End If
                        Next

                        'Calculate number of occurences within the current week
                        If [after] < days Then
                            days -= [after]   'Subtract occurences looked at in the start week
                        Else
                            ' When the remaining occurrences fit in the start week, the last one
                            ' is found among the later checked days. Example: a Wednesday start
                            ' with Monday, Wednesday and Friday checked gives daysList [1, 3, 5],
                            ' before 2 and after 1. With 2 occurrences, days is 1, so daysList(2)
                            ' - 3 = 2 days, a Friday.
                            occurencesInStartWeek += daysList(before + days - 1) - currentDay
                            days = 0
                        End If

                        ' Each full pass through the checked days moves 7 * WkWeeksNUD days ahead.
                        ' Example: three days checked, every 2 weeks, 6 remaining: (6 - 1) \ 3 + 1 = 2
                        ' passes, 28 days.
                        If days > 0 Then
                            ' Continuing that example with 5 occurrences every week: days 4 minus
                            ' the 1 later day leaves 3. That gives (3 - 1) \ 3 + 1 = 1 pass of 7
                            ' days, then index (3 - 1) Mod 3 = 2 adds 5 - 3 = 2, so the end is 9
                            ' days after the start, the next Friday.
                            occurencesInStartWeek += ((days - 1) \ daysList.Count + 1) * (7 * weeks) '7days * weeks per cycle * times 
                            days = (days - 1) Mod daysList.Count
                            ' The offset is measured from the start's weekday, so a checked day
                            ' earlier in the week than the start subtracts days from the pass
                            ' total.
                            occurencesInStartWeek += daysList(days) - currentDay
                        End If

                        'Assign the date
                        tempDate = tempDate.AddDays(occurencesInStartWeek)

                        EndByUCC.Value = tempDate
                    Case 2 'Monthly Recurrence
                        Dim yearCounter As Integer = 0
                        Dim monthCounter As Integer = 0

                        If optMonthly(0).Checked Then 'Monthly On Day X of Every X months
                            ' DateSerial rolls surplus months into years and a day past the
                            ' month's end into the next month. A March 2024 start every 3 months
                            ' with 5 occurrences asks for month 3 + 12 = 15, which becomes March
                            ' 2025. Day 31 in April would become 1 May.
                            tempDate = DateSerial(tempDate.Year, CInt(tempDate.Month + (MthMonthsNUD.Value * occurences)), MthDaysNUD.Value)
                        ElseIf optMonthly(1).Checked Then 'Monthly on The Xth Y of Every X months

                            ' Moves to the month of the last occurrence first; the selection below
                            ' then picks the day within that month.
                            tempDate = tempDate.AddMonths(MthMonths2NUD.Value * occurences)


                            ' cboMthOccOn picks what is counted: 0 for a calendar day, 1 for
                            ' weekdays, 2 for weekend days, and 3 upward for a specific weekday.
                            ' cboMthOcc picks which one, with index 4 meaning the last in the
                            ' month.
                            Select Case cboMthOccOn.SelectedIndex
                                Case 0 'Day/Days
                                    If cboMthOcc.SelectedIndex = 4 Then
                                        'LastDayOfMonth
                                        tempDate = WinAPIUtilities.LastDayOfMonth(tempDate)
                                    Else
                                        ' For the day kind this is the nth day of the month, so
                                        ' index 2 gives the 3rd.
                                        tempDate = DateSerial(tempDate.Year, tempDate.Month, cboMthOcc.SelectedIndex + 1)
                                    End If
                                Case 1 'Weekday (Monday through Friday)
                                    If cboMthOcc.SelectedIndex = 4 Then
                                        tempDate = WinAPIUtilities.LastDayOfMonth(tempDate)
                                        ' With Monday first, Weekday is 1 to 5 from Monday to
                                        ' Friday and 6 or 7 for the weekend, so the walk back
                                        ' stops on the first Monday-to-Friday day it reaches.
                                        Do Until Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) <= 5 'Backtrack up to Friday
                                            tempDate = tempDate.AddDays(-1)
                                        Loop
                                    Else
                                        ' Walks forward one day at a time, counting only Monday to
                                        ' Friday, and stops on the count-th such day. For the
                                        ' second weekday, a walk that starts on a Saturday passes
                                        ' Saturday and Sunday and stops on the following Tuesday.
                                        Dim count As Integer = cboMthOcc.SelectedIndex + 1
                                        tempDate = QBIGlobals.FirstDayOfMonth(tempDate)
                                        tempDate = tempDate.AddDays(-1) 'Backtrack 1 day to be ready to start
                                        Do While (count > 0)
                                            tempDate = tempDate.AddDays(1)

                                            If Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) < 6 Then
                                                count -= 1
                                            End If
                                        Loop
                                    End If
                                Case 2 'Weekend Day (Saturday or Sunday)
                                    If cboMthOcc.SelectedIndex = 4 Then
                                        tempDate = WinAPIUtilities.LastDayOfMonth(tempDate)
                                        Do Until Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) >= 6 'Backtrack up to Sunday
                                            tempDate = tempDate.AddDays(-1)
                                        Loop
                                    Else
                                        ' Same walk as the weekday branch, but it counts only
                                        ' Saturdays and Sundays.
                                        Dim count As Integer = cboMthOcc.SelectedIndex + 1
                                        tempDate = QBIGlobals.FirstDayOfMonth(tempDate)
                                        tempDate = tempDate.AddDays(-1) 'Backtrack 1 day to be ready to start
                                        Do While (count > 0)
                                            tempDate = tempDate.AddDays(1)
                                            If Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) > 5 Then
                                                count -= 1
                                            End If
                                        Loop
                                    End If
                                Case 3 To 10
                                    ' Combo indices from 3 upward are Sunday-first weekday numbers
                                    ' plus 2, so index 5 gives day 3, a Tuesday.
                                    Dim day As Integer = cboMthOccOn.SelectedIndex - 2

                                    If cboMthOcc.SelectedIndex = 4 Then
                                        tempDate = WinAPIUtilities.LastDayOfMonth(tempDate)

                                        ' For the last-occurrence case, the walk goes back from
                                        ' the date WinAPIUtilities.LastDayOfMonth returns until
                                        ' the weekday matches.
                                        Do Until Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) = day
                                            tempDate = tempDate.AddDays(-1)
                                        Loop
                                    Else
                                        tempDate = QBIGlobals.FirstDayOfMonth(tempDate)

                                        Do Until Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) = day
                                            tempDate = tempDate.AddDays(1)
                                        Loop

                                        ' After the first matching weekday is found, each further
                                        ' occurrence index adds one week, so the third Tuesday
                                        ' (index 2) lies 14 days after the first.
                                        tempDate = tempDate.AddDays(7 * cboMthOcc.SelectedIndex)
                                    End If
                            End Select

                        End If
                        EndByUCC.Value = tempDate
                    Case 3 'Yearly Recurrence

                        If optYearly(0).Checked Then 'Yearly On Month X on Day X of Every Y Year

                            ' Option 0 advances exactly one year per occurrence: a 2024 start with
                            ' 3 occurrences, month index 6 and day 4 ends on 4 July 2026.
                            tempDate = DateSerial(tempDate.Year + occurences, cboYrMonth.SelectedIndex + 1, YrDayNUD.Value)
                        ElseIf optYearly(1).Checked Then 'Yearly On The Xth Y of Month X of Every Z Year

                            'First Determine our current year
                            tempDate = DateSerial(tempDate.Year + occurences, Me.cboYrOccMonth.SelectedIndex + 1, 1)

                            ' Starting from the 1st of the chosen month in the final year, the day
                            ' is picked by the same rules as the monthly branch. cboYrOccOn gives
                            ' the kind of day, and cboYrOcc gives which one, with 4 meaning the
                            ' last.
                            Select Case Me.cboYrOccOn.SelectedIndex
                                Case 0 'Day/Days
                                    If Me.cboYrOcc.SelectedIndex = 4 Then
                                        'LastDayOfMonth
                                        tempDate = WinAPIUtilities.LastDayOfMonth(tempDate)
                                    Else
                                        tempDate = DateSerial(tempDate.Year, tempDate.Month, Me.cboYrOcc.SelectedIndex + 1)
                                    End If
                                Case 1 'Weekday (Monday through Friday)
                                    If Me.cboYrOcc.SelectedIndex = 4 Then
                                        tempDate = WinAPIUtilities.LastDayOfMonth(tempDate)
                                        Do Until Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) <= 5 'Backtrack up to Friday
                                            tempDate = tempDate.AddDays(-1)
                                        Loop
                                    Else
                                        Dim count As Integer = Me.cboYrOcc.SelectedIndex + 1
                                        tempDate = QBIGlobals.FirstDayOfMonth(tempDate)
                                        tempDate = tempDate.AddDays(-1) 'Backtrack 1 day to be ready to start
                                        Do While (count > 0)
                                            tempDate = tempDate.AddDays(1)
                                            If Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) < 6 Then
                                                count -= 1
                                            End If

                                        Loop
                                    End If
                                Case 2 'Weekend Day (Saturday or Sunday)
                                    If Me.cboYrOcc.SelectedIndex = 4 Then
                                        tempDate = WinAPIUtilities.LastDayOfMonth(tempDate)
                                        Do Until Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) >= 6 'Backtrack up to Sunday
                                            tempDate = tempDate.AddDays(-1)
                                        Loop
                                    Else
                                        Dim count As Integer = Me.cboYrOcc.SelectedIndex + 1
                                        tempDate = QBIGlobals.FirstDayOfMonth(tempDate)
                                        tempDate = tempDate.AddDays(-1) 'Backtrack 1 day to be ready to start
                                        Do While (count > 0)
                                            tempDate = tempDate.AddDays(1)
                                            If Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) > 5 Then
                                                count -= 1
                                            End If
                                        Loop
                                    End If
                                Case 3 To 10
                                    Dim day As Integer = Me.cboYrOccOn.SelectedIndex - 2

                                    If Me.cboYrOcc.SelectedIndex = 4 Then
                                        tempDate = WinAPIUtilities.LastDayOfMonth(tempDate)

                                        Do Until Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) = day
                                            tempDate = tempDate.AddDays(-1)
                                        Loop
                                    Else
                                        tempDate = QBIGlobals.FirstDayOfMonth(tempDate)

                                        Do Until Microsoft.VisualBasic.Weekday(tempDate, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) = day
                                            tempDate = tempDate.AddDays(1)
                                        Loop

                                        tempDate = tempDate.AddDays(7 * Me.cboYrOcc.SelectedIndex)
                                    End If
                            End Select

                        End If

                        'Assign End By Date
                        Me.EndByUCC.Value = tempDate
                End Select

            End If
        ElseIf optEnd(1).Checked Then
            Select Case Me.Pattern
                Case 0

                Case 1

                Case 2

                Case 3

            End Select
        End If


    End Sub

    ''' <summary>
    ''' The three buttons only raise the form's events; any further action is left to the
    ''' subscribers.
    ''' </summary>
    Private Sub cmdGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerate.Click
        RaiseEvent GenerateButtonClicked()
    End Sub
    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        RaiseEvent RemoveButtonClicked()
    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        RaiseEvent ExitButtonClicked()
    End Sub
    ''' <summary>
    ''' Runs both for the button being checked and for the one being cleared. The checked one shows
    ''' its frame and recomputes the end date; the cleared one hides its frame. sender is used
    ''' late-bound to read Checked.
    ''' </summary>
    Private Sub optPick_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPick.CheckedChanged

        If sender.Checked Then
            Select Case Me.optPick.GetIndex(sender)
                Case 0
                    fraDaily.Visible = True

                    CalculateEndBy()
                Case 1
                    'Check at least one day of the week
                    Dim noneChecked As Boolean = True
                    Dim i As Integer
                    For i = 1 To 7
                        If chkWkDay(i).Checked Then
                            noneChecked = False
                            Exit For
                        End If
                    Next i

                    ' Switching to weekly with no day checked checks the start date's weekday, so
                    ' CalculateEndBy has at least one day to work with.
                    If noneChecked Then
                        chkWkDay(Microsoft.VisualBasic.Weekday(StartDateUCC.Value, Microsoft.VisualBasic.FirstDayOfWeek.Monday)).Checked = True
                    End If

                    fraWeekly.Visible = True

                    CalculateEndBy()
                Case 2
                    fraMonthly.Visible = True
                    CalculateEndBy()
                Case 3
                    fraYearly.Visible = True
                    CalculateEndBy()
            End Select
        ElseIf Not sender.Checked Then

            Select Case Me.optPick.GetIndex(sender)
                Case 0
                    fraDaily.Visible = False
                Case 1
                    fraWeekly.Visible = False
                Case 2
                    fraMonthly.Visible = False
                Case 3
                    fraYearly.Visible = False
            End Select
        End If
    End Sub

    Private Sub StartDateUCC_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CalculateEndBy()
    End Sub

    Private Sub RangeOccurencesNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CalculateEndBy()
    End Sub

    Private Sub WkWeeksNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CalculateEndBy()
    End Sub

    Private Sub chkWkDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWkDay.CheckedChanged


        ' Only an uncheck can leave no day selected. In that case the box for the start date's
        ' weekday is checked again, which runs this handler once more with a checked sender. The
        ' end date is recomputed on every change.
        If Not sender.checked Then
            'Check at least one day of the week
            Dim noneChecked As Boolean = True
            Dim i As Integer
            For i = chkWkDay.LBound To chkWkDay.UBound
                If chkWkDay(i).Checked Then
                    noneChecked = False
                    Exit For
                End If
            Next i

            If noneChecked Then
                chkWkDay(Microsoft.VisualBasic.Weekday(StartDateUCC.Value, Microsoft.VisualBasic.FirstDayOfWeek.Monday)).Checked = True
            End If
        End If

        CalculateEndBy()

    End Sub
    ''' <summary>
    ''' Editing a field selects the option that field belongs to, so the parameter strings and the
    ''' end date follow what the user changed. The monthly and yearly field handlers below do the
    ''' same.
    ''' </summary>
    Private Sub DaysOfRecurrenceNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optDaily(0).Checked = True
        CalculateEndBy()
    End Sub
    Private Sub optDaily_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDaily.CheckedChanged

        If sender.checked Then
            CalculateEndBy()
        End If
    End Sub

    Private Sub optMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMonthly.CheckedChanged

        If sender.checked Then
            CalculateEndBy()
        End If

    End Sub

    Private Sub MthDaysNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optMonthly(0).Checked = True
        CalculateEndBy()
    End Sub

    Private Sub MthMonthsNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optMonthly(0).Checked = True
        CalculateEndBy()
    End Sub

    Private Sub cboMthOcc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optMonthly(1).Checked = True
        CalculateEndBy()
    End Sub

    Private Sub cboMthOccOn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optMonthly(1).Checked = True
        CalculateEndBy()
    End Sub

    Private Sub MthMonths2NUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optMonthly(1).Checked = True
        CalculateEndBy()
    End Sub

    Private Sub optYearly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optYearly.CheckedChanged

        If sender.checked Then
            CalculateEndBy()
        End If

    End Sub

    Private Sub cboYrMonth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optYearly(0).Checked = True

        ' February (index 1) is capped at 29 in every year, so 29 February can be entered. Other
        ' months are capped at their length in the start date's year; for example, April gives
        ' DateSerial(year, 5, 0), the 30th.
        If Me.cboYrMonth.SelectedIndex <> 1 Then

            Dim day As Date = (DateSerial(StartDateUCC.Value.year, Me.cboYrMonth.SelectedIndex + 2, 0))

            Me.YrDayNUD.Maximum = day.Day
        Else
            Me.YrDayNUD.Maximum = 29
        End If

        CalculateEndBy()

    End Sub

    Private Sub YrDayNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optYearly(0).Checked = True
        CalculateEndBy()

    End Sub

    Private Sub cboYrOcc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optYearly(1).Checked = True
        CalculateEndBy()
    End Sub

    Private Sub cboYrOccOn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optYearly(1).Checked = True
        CalculateEndBy()
    End Sub

    Private Sub cboYrOccMonth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.optYearly(1).Checked = True
        CalculateEndBy()
    End Sub

    Private Sub chkAllDay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Checking all-day hides the start time, the duration and their labels; unchecking shows
        ' them again. The end date is recomputed either way.
        If sender.checked Then
            Me.StartTimeUME.Visible = False
            Me._lblfields_1.Visible = False
            Me.DurationComboBox.Visible = False
            Me._lblfields_3.Visible = False
        Else
            Me.StartTimeUME.Visible = True
            Me._lblfields_1.Visible = True
            Me.DurationComboBox.Visible = True
            Me._lblfields_3.Visible = True
        End If

        CalculateEndBy()
    End Sub

End Class
