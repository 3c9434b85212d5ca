''' <summary>
''' Holds a reminder snooze offset as a non-negative count plus a SnoozeIntervalUnits value, where
''' the Before variants mark an offset before the start rather than after it. Text enters through
''' the narrowing CType operator. It matches a regex built from localized unit words, turns weeks
''' into days and half a day into 12 hours, and builds the item with the first constructor. ToString
''' turns an item back into localized text, either verbose or rolled up to the largest fitting unit
''' when the format contains "G". GetDisplayIntervals maps the units onto DisplayIntervalUnits, and
''' GetReminderTimeFromDate applies the offset to a date, subtracting for Before units and adding
''' for the others.
''' </summary>
Friend Structure SnoozeTimeItem

    ''' <summary>
    ''' Unit and direction together; the Before variants make ToString pick the before-start texts
    ''' and make GetReminderTimeFromDate subtract instead of add.
    ''' </summary>
    Private _snoozeIntervalUnits As Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits
    ''' <summary>
    ''' Count in the units of _snoozeIntervalUnits. The constructors clamp negatives to 0 and the
    ''' Interval setter ignores them, so it stays at zero or above; a default-constructed structure
    ''' holds 0.
    ''' </summary>
    Private _interval As Int32

    ''' <summary>
    ''' Stores the units exactly as given and clamps a negative count to zero, so New(Hours, -5)
    ''' yields 0 hours rather than throwing.
    ''' </summary>
    Friend Sub New(ByVal snoozeIntervalUnits As Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits, ByVal interval As Int32)
        If (interval >= 0) Then
            _interval = interval
        Else
            _interval = 0
        End If
        _snoozeIntervalUnits = snoozeIntervalUnits
    End Sub

    ''' <summary>
    ''' Display units carry no direction, so every result is a Before variant: (Days, 3) becomes
    ''' DaysBefore 3, and Minutes or any unlisted value becomes MinutesBefore.
    ''' </summary>
    Friend Sub New(ByVal displayIntervalUnits As Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits, ByVal interval As Int32)
        If (interval >= 0) Then
            Me._interval = interval
        Else
            Me._interval = 0
        End If

        Select Case displayIntervalUnits
            Case Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits.Hours
                _snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore
            Case Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits.Days
                _snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore
            Case Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits.Months
                _snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MonthsBefore
            Case Else
                _snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MinutesBefore
        End Select

    End Sub

    ''' <summary>
    ''' Count read and written by callers; the getter returns the stored value with no unit
    ''' conversion.
    ''' </summary>
    Friend Property Interval() As Int32
        Get
            Return _interval
        End Get
        Set(ByVal value As Int32)
            ' A negative value is dropped silently and the previous count kept, unlike the
            ' constructors, which store 0; setting -1 on an item holding 15 leaves 15.
            If (value >= 0) Then
                _interval = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts any enum value unchecked; a value not listed in ToString's cases formats as an empty
    ''' string, and GetReminderTimeFromDate treats it as minutes after.
    ''' </summary>
    Friend Property IntervalUnits() As Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits
        Get
            Return _snoozeIntervalUnits
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits)
            _snoozeIntervalUnits = value
        End Set
    End Property

    ''' <summary>
    ''' Optional trailing word in Pattern; when the parsed text contains it, CType chooses the
    ''' Before variant of the unit. Each access reads the resource again.
    ''' </summary>
    Private Shared ReadOnly Property BeforeIndicator() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeBeforeAppointmentIndicator")
        End Get
    End Property

    ''' <summary>
    ''' The After/Before texts are composite format strings: ToString passes the count as argument
    ''' 0, and the singular forms are used only when the count is exactly 1.
    ''' </summary>
    Private Shared ReadOnly Property DayAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeDayAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property DayBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeDayBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property DaysAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeDaysAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property DaysBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeDaysBeforeStart")
        End Get
    End Property

    ''' <summary>
    ''' The five unit words serve twice, as alternatives in the unittype group of Pattern and as the
    ''' values that CType compares the matched group against to choose the units.
    ''' </summary>
    Private Shared ReadOnly Property DayUnit() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeDayUnit")
        End Get
    End Property

    Private Shared ReadOnly Property HourAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeHourAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property HourBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeHourBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property HoursAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeHoursAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property HoursBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeHoursBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property HourUnit() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeHourUnit")
        End Get
    End Property

    Private Shared ReadOnly Property MinuteAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMinuteAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property MinuteBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMinuteBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property MinutesAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMinutesAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property MinutesBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMinutesBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property MinuteUnit() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMinuteUnit")
        End Get
    End Property

    Private Shared ReadOnly Property MonthAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMonthAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property MonthBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMonthBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property MonthsAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMonthsAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property MonthsBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMonthsBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property MonthUnit() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeMonthUnit")
        End Get
    End Property

    ''' <summary>
    ''' Rebuilt on every access, because it embeds the current culture's decimal separator and the
    ''' current resource texts. It yields three named groups: the number, the unit word and the
    ''' optional before indicator.
    ''' </summary>
    Private Shared ReadOnly Property Pattern() As String
        Get
            Dim builder As New System.Text.StringBuilder()
            ' The pattern is unanchored and takes digits with an optional decimal part, so the first
            ' number followed by a unit anywhere in the text is used and the rest is ignored.
            builder.Append("(?<interval>([0-9]([0-9])*(" & System.Text.RegularExpressions.Regex.Escape(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) & "[0-9]+)?))(\s)*")
            ' Alternatives are tried in the order listed, so at a given position the first unit
            ' word that matches is the one captured.
            builder.Append("(?<unittype>")
            builder.Append(MinuteUnit)
            builder.Append("|"c)
            builder.Append(HourUnit)
            builder.Append("|"c)
            builder.Append(DayUnit)
            builder.Append("|"c)
            builder.Append(WeekUnit)
            builder.Append("|"c)
            builder.Append(MonthUnit)
            ' The trailing word characters take any plural or other ending after the unit word, so
            ' unittype holds only the bare unit word and the equality tests in CType still succeed
            ' for plural text.
            builder.Append(")(\w)*(\s)*")
            ' The group is optional and captures an empty string when the indicator is absent, so
            ' a match always succeeds without it and CType tests only its length.
            builder.Append("(?<beforeafter>(")
            builder.Append(BeforeIndicator)
            builder.Append(")?)")

            Return builder.ToString()
        End Get
    End Property

    Private Shared ReadOnly Property WeekAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeWeekAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property WeekBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeWeekBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property WeeksAfterStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeWeeksAfterStart")
        End Get
    End Property

    Private Shared ReadOnly Property WeeksBeforeStart() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeWeeksBeforeStart")
        End Get
    End Property

    Private Shared ReadOnly Property WeekUnit() As String
        Get
            Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnoozeTimeWeekUnit")
        End Get
    End Property


    ''' <summary>
    ''' Narrowing, so callers must convert explicitly. The path is: match the pattern, fail with
    ''' InvalidCastException, parse the number, pick the units from the unit word and indicator,
    ''' then build through the first constructor.
    ''' </summary>
    Public Shared Narrowing Operator CType(ByVal snooze As String) As SnoozeTimeItem
        ' Built per call from Pattern, so culture or resource changes take effect on the next
        ' conversion; IgnoreCase lets the unit words match in any letter case.
        Dim regex As New System.Text.RegularExpressions.Regex(Pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        Dim match As System.Text.RegularExpressions.Match = Nothing

        Try
            ' Regex.Match throws ArgumentNullException for a Nothing string; that and any other
            ' failure is rethrown as InvalidCastException, with the original as the inner
            ' exception.
            match = regex.Match(snooze)
        Catch ex As Exception
            Throw New System.InvalidCastException(Infragistics.Win.UltraWinSchedule.Resources.GetString("LER_Exception_366", snooze), ex)
        End Try

        ' With no number followed by a unit word anywhere in the text, the conversion fails rather
        ' than returning a default item.
        If (match.Success = False) Then
            Throw New System.InvalidCastException(Infragistics.Win.UltraWinSchedule.Resources.GetString("LER_Exception_366", snooze))
        End If

        'Default these things in case the string passed doesn't identify types that can be represented in the enum
        Dim snoozeIntervalUnits As Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Minutes
        ' CInt throws OverflowException for a number beyond Int32.MaxValue, and that is
        ' not turned into InvalidCastException.
        Dim interval As Int32 = CInt(Double.Parse(match.Groups("interval").Value))
        ' True only when the before indicator was actually captured after the unit word.
        Dim beforeAfter As Boolean = match.Groups("beforeafter").Length > 0
        Dim unitType As String = match.Groups("unittype").Value

        'Half a day is treated as 12 hours
        If (unitType = DayUnit AndAlso Double.Parse(match.Groups("interval").Value) = 0.5) Then
            ' Other fractions were already rounded by CInt to the nearest even whole number (1.5
            ' days gives 2, 2.5 gives 2), which would turn half a day into 0 days; only exactly
            ' 0.5 with the day unit is rewritten.
            unitType = HourUnit
            interval = 12
        End If
        ' Each unit word maps to its plain variant, or to its Before variant when the indicator
        ' was present; "3 <hour word>s <before word>" becomes HoursBefore 3.
        If (unitType = MinuteUnit) Then
            If (beforeAfter = True) Then
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MinutesBefore
            Else
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Minutes
            End If
        ElseIf (unitType = HourUnit) Then
            If (beforeAfter = True) Then
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore
            Else
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Hours
            End If
        ElseIf (unitType = DayUnit) Then
            If (beforeAfter = True) Then
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore
            Else
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Days
            End If
        ElseIf (unitType = WeekUnit) Then
            If (beforeAfter = True) Then
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore
            Else
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Days
            End If
            ' Weeks have no units of their own, so they are stored as days: "2 weeks" with the
            ' indicator becomes DaysBefore 14. ToString with "G" can show such counts as weeks
            ' again.
            interval *= 7
        ElseIf (unitType = MonthUnit) Then
            If (beforeAfter = True) Then
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MonthsBefore
            Else
                snoozeIntervalUnits = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Months
            End If
        End If

        ' Goes through the clamping constructor; the pattern accepts no sign, so parsed counts
        ' start out at zero or above.
        Return New SnoozeTimeItem(snoozeIntervalUnits, interval)
    End Operator

    ''' <summary>
    ''' The format "r" contains no G, so the default text is always the verbose form in the stored
    ''' units.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.ToString("r")
    End Function

    ''' <summary>
    ''' Only the presence of the letter G matters in format, in any case; without it the stored
    ''' units and count are printed as they are.
    ''' </summary>
    Public Overloads Function ToString(ByVal format As String) As String
        Dim useVerbose As Boolean = True
        Dim before As Boolean
        ' Direction is taken from the stored units once and carried through any unit rollup below.
        Select Case _snoozeIntervalUnits
            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MinutesBefore, _
                 Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore, _
                 Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore, _
                 Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MonthsBefore
                before = True

            Case Else
                before = False
        End Select

        ' Local copies, so the rollup changes only what is printed and never the stored item.
        Dim interval As Int32 = _interval
        Dim unitType As Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits = _snoozeIntervalUnits

        ' Any format containing g or G, such as "g" or "General", switches to the compact rollup.
        If (format.ToUpper(System.Globalization.CultureInfo.CurrentCulture).IndexOf("G") <> -1) Then
            useVerbose = False
        End If

        If (useVerbose = False) Then
            'Convert to the largest unit based on interval
            If ((unitType = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Minutes OrElse unitType = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MinutesBefore) AndAlso interval >= 60) Then
                ' The count becomes hours through CInt rounding to the nearest even number: 90
                ' minutes gives 1.5, then 2 hours; 150 minutes gives 2.5, then 2 hours.
                unitType = If(before, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Hours)
                interval = CInt(interval / 60)
            End If

            ' The test is greater than 24, so exactly 24 hours stays in hours; 36 hours gives 1.5,
            ' then 2 days. The steps chain: 1500 minutes becomes 25 hours, then 1 day.
            If ((unitType = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Hours OrElse unitType = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore) AndAlso interval > 24) Then
                unitType = If(before, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Days)
                interval = CInt(interval / 24)
            End If

            ' Months are taken as 30 days and weeks as 7; counts of 6 days or less fall through
            ' and print as days.
            If (unitType = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Days OrElse unitType = Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore) Then
                If (interval >= 30) Then
                    unitType = If(before, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MonthsBefore, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Months)
                    ' 45 days gives 1.5, which rounds to 2 months; 30 to 44 days gives 1 month.
                    interval = CInt(interval / 30)
                ElseIf (interval >= 7) Then
                    ' Days 7 to 10 round to one week (10 / 7 is about 1.43) and use the singular
                    ' text. From 11 days on, the plural text receives interval / 7 rounded to a
                    ' whole count, so 15 days passes 2.
                    If (Math.Round(interval / 7) < 1.5) Then
                        Return String.Format(If(before, WeekBeforeStart, WeekAfterStart), 1)
                    Else
                        Return String.Format(If(before, WeeksBeforeStart, WeeksAfterStart), CInt(interval / 7))
                    End If
                End If
            End If
        End If

        ' The verbose path arrives here with the stored units and the compact path with the
        ' rolled-up ones; the week texts returned above never reach this point.
        Select Case unitType
            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Minutes, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MinutesBefore
                If (interval = 1) Then
                    Return String.Format(If(before, MinuteBeforeStart, MinuteAfterStart), interval)
                Else
                    Return String.Format(If(before, MinutesBeforeStart, MinutesAfterStart), interval)
                End If

            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Hours, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore
                ' Tests the stored _interval, not the rolled-up local: a stored 12 hours prints as
                ' the 0.5-day text, while 720 minutes rolled up to 12 hours still prints as 12
                ' hours. This matches CType, which reads half a day as 12 hours.
                If (_interval <> 12) Then
                    If (interval = 1) Then
                        Return String.Format(If(before, HourBeforeStart, HourAfterStart), interval)
                    Else
                        Return String.Format(If(before, HoursBeforeStart, HoursAfterStart), interval)
                    End If
                Else
                    ' String.Format renders 0.5 with the current culture's decimal separator, the
                    ' same separator Pattern accepts when reading it back.
                    Return String.Format(If(before, DaysBeforeStart, DaysAfterStart), 0.5)
                End If

            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Days, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore
                If (interval = 1) Then
                    Return String.Format(If(before, DayBeforeStart, DayAfterStart), interval)
                Else
                    Return String.Format(If(before, DaysBeforeStart, DaysAfterStart), interval)
                End If

            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Months, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MonthsBefore
                If (interval = 1) Then
                    Return String.Format(If(before, MonthBeforeStart, MonthAfterStart), interval)
                Else
                    Return String.Format(If(before, MonthsBeforeStart, MonthsAfterStart), interval)
                End If
        End Select

        ' Reached only for unit values not listed in the cases above.
        Return String.Empty
    End Function

#Region "Conversion Methods"

    ''' <summary>
    ''' Both outputs are ByRef; the count is copied unchanged and the direction is dropped. Passing
    ''' the results to the second constructor therefore turns an after-start item into a
    ''' before-start one: Days 3 gives Days 3, which gives DaysBefore 3.
    ''' </summary>
    Friend Sub GetDisplayIntervals(ByRef displayUnits As Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits, ByRef interval As Int32)
        interval = _interval

        Select Case _snoozeIntervalUnits
            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Hours, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore
                displayUnits = Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits.Hours
            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Days, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore
                displayUnits = Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits.Days
            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Months, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MonthsBefore
                displayUnits = Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits.Months
            Case Else
                displayUnits = Infragistics.Win.UltraWinSchedule.DisplayIntervalUnits.Minutes
        End Select
    End Sub

    ''' <summary>
    ''' Moves the given date by the stored count in the stored units, backward for Before variants
    ''' and forward otherwise.
    ''' </summary>
    Friend Function GetReminderTimeFromDate(ByVal [date] As DateTime) As DateTime
        Dim before As Boolean

        Select Case _snoozeIntervalUnits
            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MinutesBefore, _
                 Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore, _
                 Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore, _
                 Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MonthsBefore
                before = True

            Case Else
                before = False
        End Select

        Select Case _snoozeIntervalUnits
            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Hours, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.HoursBefore
                ' The sign comes from direction: HoursBefore 2 applied to 10:00 gives 08:00 the
                ' same day, and Hours 2 gives 12:00.
                Return [date].AddHours(_interval * (If(before, -1, 1)))

            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Days, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.DaysBefore
                Return [date].AddDays(_interval * (If(before, -1, 1)))

            Case Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.Months, Infragistics.Win.UltraWinSchedule.SnoozeIntervalUnits.MonthsBefore
                ' AddMonths keeps the day of the month where it can and otherwise clamps to the
                ' month's last day, so the 31st moved by one month can land on the 28th, 29th or
                ' 30th.
                Return [date].AddMonths(_interval * (If(before, -1, 1)))

            Case Else
                ' Covers Minutes, MinutesBefore and any unit value not listed above; like the
                ' other Add calls, it throws ArgumentOutOfRangeException if the result falls
                ' outside the DateTime range.
                Return [date].AddMinutes(_interval * (If(before, -1, 1)))
        End Select
    End Function

#End Region

End Structure
