' Partial part of a calendar form that holds UI-element tree helpers for troubleshooting, the
' context-menu and tooltip fields, the shared factory that hands out the form, and the appointment
' binding and colouring logic. GetInstance either reuses the calendar hosted in the active tab or
' builds a new form with a numbered tab title. BindAppointments loads the appointments for the
' selected owners into the calendar info, then recolours the day, week, month and timeline views.
' Each colouring pass maps an appointment's data key back to its stored item to read its priority.
Imports Infragistics.Win.UltraWinSchedule
Partial Public Class CalendarForm
	Inherits System.Windows.Forms.Form
	Implements Infragistics.Win.IUIElementDrawFilter

#Region " Methods for troubleshooting theme"
	''' <summary>
	''' Walks the whole element subtree depth-first and appends to the ByRef info string only the
	''' elements whose ToString contains "Header". Recursion still descends through non-matching
	''' elements. Each line is indented with depth plus one tabs, because the loop runs from 0 to
	''' the level inclusive; a root element at level 0 gets one tab.
	''' </summary>
	Private Sub EnumerateChildElements(ByVal element As Infragistics.Win.UIElement, ByRef info As String)
		'
		Dim intIndentLevel As Integer = GetElementLevel(element)
		Dim strIdentText As String = String.Empty
		For i As Integer = 0 To intIndentLevel
			strIdentText &= vbTab
		Next
		intIndentLevel += 1
		'
		For Each e As Infragistics.Win.UIElement In element.ChildElements
			If InStr(e.ToString, "Header") > 0 Then
				info &= strIdentText & e.ToString & vbCrLf
			End If
			EnumerateChildElements(e, info)
		Next e

	End Sub
	''' <summary>
	''' Counts ancestors by following Parent until it reaches Nothing, so a root returns 0 and its
	''' direct child returns 1.
	''' </summary>
	Private Function GetElementLevel(ByVal element As Infragistics.Win.UIElement)
		Dim elementLevel As Integer
		Dim elemP As Infragistics.Win.UIElement = element.Parent
		While Not (elemP Is Nothing)
			elementLevel += 1
			elemP = elemP.Parent
		End While
		Return elementLevel
	End Function
#End Region


#Region " Context Menu "
	Private WithEvents AddAppointmentMenuItem As MenuItem
	Private WithEvents CompletedMenuItem As MenuItem
	Private WithEvents DeleteAppointmentMenuItem As MenuItem
	Private WithEvents CopyAppointmentMenuItem As MenuItem
	Private WithEvents PasteAppointmentMenuItem As MenuItem
	Private WithEvents EditAppointmentMenuItem As MenuItem
	Private WithEvents FifteenMinutesMenuItem As MenuItem
	Private WithEvents HighMenuItem As MenuItem
	Private WithEvents LowMenuItem As MenuItem
	Private WithEvents NormalMenuItem As MenuItem
	Private WithEvents RescheduleToNextDayMenuItem As MenuItem
	Private WithEvents RescheduleToTodayMenuItem As MenuItem
	Private WithEvents RescheduleToTomorrowMenuItem As MenuItem
	Private WithEvents Separator1 As MenuItem
	Private WithEvents Separator2 As MenuItem
	Private WithEvents Separator3 As MenuItem
	Private WithEvents Separator4 As MenuItem
	Private WithEvents SixtyMinutesMenuItem As MenuItem
	Private WithEvents ThirtyMinutesMenuItem As MenuItem
	Private WithEvents FiveMinutesMenuItem As MenuItem
	Private WithEvents TenMinutesMenuItem As MenuItem
	Private WithEvents TwentyMinutesMenuItem As MenuItem
	Private WithEvents TimeLineFifteenMinutesMenuItem As MenuItem
	Private WithEvents TimeLineThirtyMinutesMenuItem As MenuItem
	Private WithEvents TimeLineOneHourMenuItem As MenuItem
	Private WithEvents TimeLineOneDayMenuItem As MenuItem
	Private WithEvents TimeLineOneWeekMenuItem As MenuItem
	Private WithEvents TimeLineCustomIntervalMenuItem As MenuItem
#End Region

#Region "Initialize"
	Private WithEvents AppointmentRemindersTimer As System.Windows.Forms.Timer

	Private WithEvents Tooltip1 As New System.Windows.Forms.ToolTip

	''' <summary>
	''' Private, so outside code has to obtain the form through GetInstance.
	''' </summary>
	Private Sub New()
		InitializeComponent()
		Initialize()
	End Sub

	''' <summary>
	''' Casts the "Day" tool to StateButtonTool, so this returns Nothing when the tool under that
	''' key is of another type; the three properties below do the same for their own keys.
	''' </summary>
	Public ReadOnly Property DayButton As Infragistics.Win.UltraWinToolbars.ButtonTool
		Get
			Return TryCast(Me.UltraToolbarsManager1.Tools.Item("Day"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
		End Get
	End Property
	Public ReadOnly Property MonthButton As Infragistics.Win.UltraWinToolbars.ButtonTool
		Get
			Return TryCast(Me.UltraToolbarsManager1.Tools.Item("Month"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
		End Get
	End Property
	Public ReadOnly Property TimeLineButton As Infragistics.Win.UltraWinToolbars.ButtonTool
		Get
			Return TryCast(Me.UltraToolbarsManager1.Tools.Item("TimeLine"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
		End Get
	End Property
	Public ReadOnly Property WeekButton As Infragistics.Win.UltraWinToolbars.ButtonTool
		Get
			Return TryCast(Me.UltraToolbarsManager1.Tools.Item("Week"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
		End Get
	End Property
	''' <summary>
	''' Errors jump to L0, which shows Err.Erl (the last numbered label passed, such as 200 or 300)
	''' and then resumes at the statement after the failing one. The function therefore still
	''' returns whatever _instance holds at that point.
	''' </summary>
	Public Shared Function GetInstance(Optional ByVal vmCalendar As RENVAREL.ViewMode = RENVAREL.ViewMode.All, Optional ByVal v_strTabTextOverride As String = "") As CalendarForm
		Dim bIsPageCalendar As Boolean = False
100:
		On Error GoTo L0
		' Except in "My" mode, a live CalendarForm in the active tab becomes the shared instance,
		' and no new form is created for this call.
		If vmCalendar <> RENVAREL.ViewMode.My Then
			If TypeOf Program.MainForm.TabbedView.ActiveWindow Is Telerik.WinControls.UI.Docking.HostWindow Then
				With CType(Program.MainForm.TabbedView.ActiveWindow, Telerik.WinControls.UI.Docking.HostWindow)
					Dim frmPage As Form = CType(.Content, Form)
					If Not frmPage.IsDisposed Then
						bIsPageCalendar = TypeName(frmPage).ToUpper = "CALENDARFORM"
						If bIsPageCalendar Then
							_instance = CType(frmPage, CalendarForm)
						End If
					End If
				End With
			End If
		End If

200:
		' Uses Or rather than OrElse, so the configuration is read on every call. With
		' CalendarAllowMultiple set to "Y", a new form is built even while a live instance exists,
		' unless the active tab already holds a calendar.
		If (_instance Is Nothing OrElse _instance.IsDisposed) _
			Or Program.Sys.Configuration.CalendarAllowMultiple = "Y" Then
			If Not bIsPageCalendar Then
				_instance = New CalendarForm
				Dim strTabText As String
				Dim intCalendarExists As Integer
				' An override title replaces the default completely, including the "My " prefix.
				If v_strTabTextOverride = "" Then
					strTabText = "Calendar"
					If vmCalendar = RENVAREL.ViewMode.My Then
						strTabText = "My " & strTabText
					End If
				Else
					strTabText = v_strTabTextOverride
				End If
300:
				' A positive result is appended to the title, so a result of 2 turns "Calendar"
				' into "Calendar2"; zero or less leaves the title unchanged.
				intCalendarExists = SWResults.GetLastTabNumber(Program.MainForm.TabbedView, strTabText)
				If intCalendarExists > 0 Then strTabText = strTabText & CStr(intCalendarExists)
				_instance.Text = strTabText
			End If
		End If
400:
		GetInstance = _instance
		Exit Function
L0:
		MsgBox("error in Cal Get Instance: " & Err.Erl & " " & Err.Description)
		Resume Next
	End Function

	Private _isInit As Boolean = False
#End Region


#Region "Member Variables"

	Private UltraToolTipManager1 As New Infragistics.Win.UltraWinToolTip.UltraToolTipManager
#End Region

#Region " CoMethods "
	Private ToolTipInfo As New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo
	Private ToolTipInfoM As New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo
	Private ToolTipInfoT As New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo
	Private tmr As New System.Windows.Forms.Timer

	'-------------------------------------------------------------------------------------------------------------------------
	Public Sub BindAppointments()
		Dim objCalendarSource As AppointmentsDataBinding = UltraCalendarInfo1.DataBindingsForAppointments
		Dim objAppointmentListBindingSource As New BindingSource
		' The counter goes up before Try and comes down in Finally, so it stays balanced even when
		' loading or colouring throws.
		m_intNoEvents += 1
		Try
		' The cursor is set inside Try so that Finally restores the normal cursor on every exit.
		QBIDAO.HourGlassCursor(Me)
		objAppointmentListBindingSource.DataSource = AppointmentList.GetAppointments(GetSelectedOwnerKeys, m_strExtraWhereClause)
		With objCalendarSource
			' These member names must match properties of the items GetAppointments returns.
			' SetBarColorForAppointments later parses the AppointmentID key back into an integer.
			.DataKeyMember = "AppointmentID"
			.StartDateTimeMember = "StartDateTime"
			.EndDateTimeMember = "EndDateTime"
			.SubjectMember = "Subject"
			.AllDayEventMember = "AllDayEvent"
			.OwnerKeyMember = "OwnerKey"
			.DescriptionMember = "Description"
			.ReminderEnabledMember = "ReminderEnabled"
			.ReminderIntervalMember = "ReminderInterval"
			.ReminderUnitsMember = "ReminderUnits"

			' An empty data member binds the list itself rather than a child list. The binding
			' context is assigned before RefreshData pulls the rows.
			.SetDataBinding(objAppointmentListBindingSource, String.Empty)
			.BindingContextControl = Me
			.BindingContext = Me.BindingContext
			.RefreshData()
			FENSAROMain.MyDoEvents()
		End With

		' Day view colours are applied per visible day; the other three views are coloured from
		' appointment collections afterwards.
		Dim eVD As VisibleDayEnumerator = UltraDayView1.VisibleDays.GetEnumerator
		While eVD.MoveNext
			SetBarColorForVisibleDay(eVD.Current)
			SetBackColorForVisibleDay(eVD.Current)
		End While
		SetWeeklyApptColors()
		SetMonthlyApptColors()
		SetTimelineApptColors()
		Finally
		m_intNoEvents -= 1
		QBIDAO.NormalCursor(Me)
		End Try
	End Sub

	Public Sub SetWeeklyApptColors()
		SetBarColorForAppointments(UltraWeekView1.VisibleWeek.Appointments)
		SetBackColorForAppointments(UltraWeekView1.VisibleWeek.Appointments)
	End Sub
	Public Sub SetMonthlyApptColors()
		Dim dteS As DateTime = UltraMonthViewSingle1.FirstVisibleDay.Date
		' The month range spans the visible weeks in whole days, so five visible weeks give an end
		' 35 days after the first visible day.
		Dim dteE As DateTime = DateAdd(DateInterval.Day, UltraMonthViewSingle1.VisibleWeeks * 7, dteS)
		Dim Appts As AppointmentsSubsetCollection = _
		  UltraMonthViewSingle1.CalendarInfo.GetAppointmentsInRange(dteS, dteE)
		SetBarColorForAppointments(Appts)
		SetBackColorForAppointments(Appts)
		UltraMonthViewSingle1.YearDisplayStyle = CType(1, Infragistics.Win.UltraWinSchedule.YearDisplayStyleEnum)
		UltraMonthViewSingle1.DayDisplayStyle = CType(0, Infragistics.Win.UltraWinSchedule.DayDisplayStyleEnum)
	End Sub
	Public Sub SetTimelineApptColors()
		' The start of the range is cut to midnight.
		Dim dteS As DateTime = UltraTimelineView1.VisibleDateTimeRange.StartDateTime.Date
		' The end keeps its time of day, so only the start is widened to a whole day.
		Dim dteE As DateTime = UltraTimelineView1.VisibleDateTimeRange.EndDateTime
		Dim Appts As AppointmentsSubsetCollection = _
		  UltraTimelineView1.CalendarInfo.GetAppointmentsInRange(dteS, dteE)
		SetBarColorForAppointments(Appts)
		SetBackColorForAppointments(Appts)
	End Sub
	''' <summary>
	''' Appointments with no data key, or a key that does not parse as an integer, are skipped, as
	''' are keys with no stored item. Priority "L" gives blue, "N" gray and "H" red; any other code
	''' leaves the existing bar colour unchanged.
	''' </summary>
	Private Sub SetBarColorForAppointments(ByVal visibleAppointments As AppointmentsSubsetCollection)
		Dim ascE As Infragistics.Win.UltraWinSchedule.AppointmentSubsetEnumerator = visibleAppointments.GetEnumerator
		Do While ascE.MoveNext
			With ascE.Current
				Dim intApptId As Integer = 0
				If Not IsNothing(.DataKey) AndAlso Integer.TryParse(.DataKey.ToString, intApptId) Then

					Dim objAppt As AppointmentItem = AppointmentItem.GetAppointment(intApptId)
					If Not IsNothing(objAppt) Then
						Select Case objAppt.Priority
							Case "L"
								.BarColor = Color.Blue
							Case "N"
								.BarColor = Color.Gray
							Case "H"
								.BarColor = Color.Red
						End Select
					End If
				End If
			End With
		Loop
	End Sub


#End Region
End Class
