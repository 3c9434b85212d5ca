' Handles user interaction with the schedule views on the calendar form. Toolbar clicks switch
' among day, week, month and timeline views while keeping the active date. Mouse-downs record the
' owner under the pointer and select the clicked day or appointment. Copy, paste and delete of
' appointments go through activity records in the database, and picking a department rebuilds
' owners and appointments. State is shared across handlers: mouse handlers fill _ownerAtPoint and
' _timeSlotAtPoint for paste and new-appointment, Copy fills m_apptCopy for Paste, and tooltips
' pass through m_sender and tmr. A nested creation filter rewrites day and month appointment
' elements to show subject, description and status icons.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinToolTip

Partial Public Class CalendarForm
    Inherits Form
    Implements IUIElementDrawFilter

#Region " Controls "
#End Region ' Controls

#Region " Member Variables "

    ''' <summary>
    ''' Cached list of allowed slot durations, built by AllowableTimeSlot on first use from
    ''' configuration, padded with commas at both ends and stripped of spaces; it is never rebuilt
    ''' afterwards.
    ''' </summary>
    Private sv_strTSA As String
    ''' <summary>
    ''' Re-entry guard for the week view's AfterScroll handler, True only while that handler is
    ''' recoloring and moving the thumbnail.
    ''' </summary>
    Private m_blnColorWeeks As Boolean
    ''' <summary>
    ''' Re-entry guard for the timeline's range-changed handler, used the same way as the week flag.
    ''' </summary>
    Private m_blnColorTimeline As Boolean
#End Region ' Member Variables 

    ''' <summary>
    ''' The target date is the active day, or today when no day is active, so every view switch
    ''' lands on the same date the user was looking at.
    ''' </summary>
    Private Sub UltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick

        Dim dayCurrent As Day = UltraCalendarInfo1.ActiveDay
        Dim dteCurrent As DateTime = If(dayCurrent IsNot Nothing, dayCurrent.Date, DateTime.Today)

        Select Case e.Tool.Key
            Case "Day"
                ShowScheduleControl(UltraDayView1)
                ' Day view replaces any multi-day selection with just the current date.
                UltraCalendarInfo1.SelectedDateRanges.Clear()
                UltraCalendarInfo1.GetDay(dteCurrent, True).Selected = True
            Case "Week"
                ' Both the main calendar info and the thumbnail pane's calendar info get the same
                ' active day and week selection, so the pane stays in step with the week view.
                SelectActiveDay(UltraCalendarInfo1)
                SelectFullWeek(UltraCalendarInfo1, dteCurrent)
                SelectActiveDay(CalendarPane1.CalendarInfo)
                SelectFullWeek(CalendarPane1.CalendarInfo, dteCurrent)
                ShowScheduleControl(UltraWeekView1)
                UltraWeekView1.ScrollDayIntoView(dteCurrent)
            Case "Month"
                ShowScheduleControl(UltraMonthViewSingle1)
                UltraMonthViewSingle1.ScrollDayIntoView(dteCurrent)
            Case "TimeLine"
                ShowScheduleControl(UltraTimelineView1)
                UltraTimelineView1.EnsureDateTimeVisible(dteCurrent)

            Case "RefreshCalendar"
                RefreshCalendar()

            Case "NewAppointment"
                ' AddAppointment needs an active day, so today is made active when none exists.
                If dayCurrent Is Nothing Then
                    dayCurrent = UltraCalendarInfo1.GetDay(DateTime.Today, False)
                    UltraCalendarInfo1.ActiveDay = dayCurrent
                End If
                ' The slot for the new appointment is reset to the day-view slot containing the
                ' current clock time, replacing any slot left by an earlier click.
                _timeSlotAtPoint = UltraDayView1.GetTimeSlotFromTime(Now)
                AddAppointment()
        End Select
    End Sub


    ''' <summary>
    ''' Called from WinScheduleControl_MouseDown, not wired directly. On right-click, the selection
    ''' changes only when the clicked day or appointment is not already selected, so a right-click
    ''' inside an existing multi-item selection keeps that selection for the context menu.
    ''' </summary>
    Private Sub UltraWeekView1_MouseDown(sender As Object, e As MouseEventArgs)

        If e.Button = MouseButtons.Right Then
            Dim day As Day = UltraWeekView1.GetDayFromPoint(e.X, e.Y)

            If day IsNot Nothing Then
                UltraCalendarInfo1.ActiveDay = day

                If Not day.Selected Then
                    UltraCalendarInfo1.SelectedDateRanges.Clear()
                    day.Selected = True
                End If
            End If

            Dim apt As Appointment = UltraWeekView1.GetAppointmentFromPoint(e.X, e.Y)

            If apt IsNot Nothing Then
                If Not apt.Selected Then
                    UltraCalendarInfo1.SelectedAppointments.Clear()
                    apt.Selected = True
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Passes the edited appointment to the shared AfterAppointmentEdit routine.
    ''' </summary>
    Private Sub UltraWeekView_AfterAppointmentEdit(sender As Object, e As Infragistics.Win.UltraWinSchedule.AfterAppointmentEditEventArgs) Handles UltraWeekView1.AfterAppointmentEdit
        AfterAppointmentEdit(e.Appointment)

    End Sub

    Private Sub UltraTimelineView1_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles UltraTimelineView1.DragOver

    End Sub

    ''' <summary>
    ''' Single entry point for mouse-down on all four views. It records the owner under the pointer
    ''' before dispatching to the view's own handler, so paste can later assign the copy to that
    ''' owner. The timeline uses its active owner instead of a hit test.
    ''' </summary>
    Private Sub WinScheduleControl_MouseDown(sender As Object, e As MouseEventArgs) Handles UltraMonthViewSingle1.MouseDown, UltraWeekView1.MouseDown, UltraDayView1.MouseDown, UltraTimelineView1.MouseDown
        Dim mypoint As New Point(e.X, e.Y)
        If sender Is UltraDayView1 Then
            _ownerAtPoint = UltraDayView1.GetOwnerFromPoint(mypoint)
            UltraDayView1_MouseDown(sender, e)

        ElseIf sender Is UltraMonthViewSingle1 Then
            _ownerAtPoint = UltraMonthViewSingle1.GetOwnerFromPoint(mypoint)
            UltraMonthViewSingle1_MouseDown(sender, e)
        ElseIf sender Is UltraTimelineView1 Then
            _ownerAtPoint = UltraTimelineView1.ActiveOwner
            UltraTimelineView1_MouseDown(sender, e)
        ElseIf sender Is UltraWeekView1 Then
            _ownerAtPoint = UltraWeekView1.GetOwnerFromPoint(mypoint)
            UltraWeekView1_MouseDown(sender, e)

        End If

    End Sub

    ''' <summary>
    ''' Before an appointment leaves the calendar, its numeric DataKey is sent to LoadActivityRecord
    ''' with the DELETE action. A result of zero or less cancels the removal. A DataKey that is
    ''' missing or not an integer skips the call and lets the removal proceed.
    ''' </summary>
    Private Sub testbefore(sender As Object, e As CancelableAppointmentEventArgs) Handles UltraCalendarInfo1.BeforeAppointmentRemoved
        Dim intApptID As Integer = 0
        If e.Appointment.DataKey IsNot Nothing AndAlso
            Integer.TryParse(e.Appointment.DataKey.ToString, intApptID) Then
            intApptID = SWResults.LoadActivityRecord("DELETE", intApptID, Nothing, "", #12:00:00 AM#, 0, "", "", 0, 0, "", "",
                                                     "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
            If intApptID <= 0 Then
                e.Cancel = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the Department combo. "&lt;All Users&gt;" comes first, then the distinct departments.
    ''' When g_blnLimitCalendarToNoDataAtStart is set, "&lt;Select a Department&gt;" is appended
    ''' last and selected. For example, three departments give five items, and index 4 is selected.
    ''' </summary>
    Public Sub InitializeDepartmentList()
        Dim toolResource As Infragistics.Win.UltraWinToolbars.ComboBoxTool
        Dim strSQL As String
        Dim adoDept As DataSet = Nothing
        toolResource = CType(UltraToolbarsManager1.Tools("Department"), Infragistics.Win.UltraWinToolbars.ComboBoxTool)

        Dim resourceList As New Infragistics.Win.ValueList()
        Dim newItem As Infragistics.Win.ValueListItem

        newItem = New ValueListItem
        newItem.DisplayText = "<All Users>"
        ' Each item's value equals its display text, so the combo reports the department name
        ' itself.
        newItem.DataValue = newItem.DisplayText
        resourceList.ValueListItems.Add(newItem)

        strSQL = "Select distinct Department from SecUsers "
        ' The comparison with an empty string excludes blank departments, and rows with NULL
        ' departments fail it as well.
        strSQL = strSQL & " WHERE IncludeInLookupList = 'Y' and Department > '' "
        strSQL = strSQL & " Order By Department"

        CommonDB.OpenDataSet(strSQL, adoDept, "Dept")


        For intdept As Integer = 0 To adoDept.Tables(0).Rows.Count - 1
            newItem = New ValueListItem
            newItem.DisplayText = adoDept.Tables(0).Rows(intdept).Item("Department")
            newItem.DataValue = newItem.DisplayText
            resourceList.ValueListItems.Add(newItem)
        Next
        If g_blnLimitCalendarToNoDataAtStart Then


            newItem = New ValueListItem
            newItem.DisplayText = "<Select a Department>"
            newItem.DataValue = newItem.DisplayText
            resourceList.ValueListItems.Add(newItem)
        End If


        toolResource.ValueList = resourceList
        MyDoEvents()
        If g_blnLimitCalendarToNoDataAtStart Then

            ' An error while selecting the item shows a message, and Resume Next continues after
            ' the failing line. On Error GoTo 0 then switches this handling off again.
            On Error GoTo errInitDept
            toolResource.SelectedIndex = CType(resourceList.ValueListItems.Count - 1, Integer)
            On Error GoTo 0
        End If

        ' Keeps the normal path from falling into the error handler.
        Exit Sub
errInitDept:
        MsgBox("Error in init department list: " & Err.Description)
        Resume Next
    End Sub


    ''' <summary>
    ''' Rebuilds the owner list and picks the current owner. If an owner's key equals ProperUserID,
    ''' that owner is chosen and the owner at index 0 is hidden. Otherwise the owner at index 1 is
    ''' chosen, if there is more than one owner. With a single non-matching owner, nothing is
    ''' chosen, and the color scheme and owners panel are left unchanged.
    ''' </summary>
    Public Sub SetupOwners()
        Try


            Dim I As Integer
            Dim currentOwner As Owner = Nothing
            Try
                ' A NullReferenceException from clearing is swallowed so rebinding still happens.
                UltraCalendarInfo1.Owners.Clear()
            Catch ex As NullReferenceException
            End Try
            BindAppointmentOwners()

            For I = 0 To UltraCalendarInfo1.Owners.Count - 1
                If UltraCalendarInfo1.Owners(I).Key = Security.ProperUserID Then
                    ' Fetches the owner by key rather than by index I; both refer to the same
                    ' owner.
                    currentOwner = UltraCalendarInfo1.Owners(Security.ProperUserID)
                    Exit For
                End If
            Next I

            If currentOwner Is Nothing Then
                If UltraCalendarInfo1.Owners.Count > 1 Then
                    currentOwner = UltraCalendarInfo1.Owners(UltraCalendarInfo1.Owners(1).Key)

                End If
            Else
                If UltraCalendarInfo1.Owners.Count <> 0 Then
                    UltraCalendarInfo1.Owners(0).Visible = False
                End If
            End If

            If currentOwner IsNot Nothing Then
                SetCurrentOwnerColorScheme(currentOwner)
                LoadOwnersPanel(currentOwner)
            End If
        Catch ex As Exception
            MsgBox("error in owner setup: " & Err.Erl & " " & Err.Description)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The department global is set only for the duration of SetupOwners and BindAppointments, then
    ''' reset to empty. Both calls must therefore read it before this method returns, and owners are
    ''' rebuilt before appointments are rebound.
    ''' </summary>
    Public Sub DepartmentToolbarChanged(ByVal v_strDept As String)

        g_strLimitCalendarUsersToDepartment = v_strDept
        SetupOwners()

        BindAppointments()
        g_strLimitCalendarUsersToDepartment = ""

    End Sub

    ''' <summary>
    ''' Returns True when intMins appears as a whole entry in the configured list. The commas on
    ''' both sides force exact matches. For example, "15, 30, 60" becomes ",15,30,60,": 30 searches
    ''' for ",30," and matches, while 3 searches for ",3," and does not.
    ''' </summary>
    Public Function AllowableTimeSlot(ByVal intMins As Integer) As Boolean
        Dim strTsa As String
        If sv_strTSA = "" Then
            sv_strTSA = "," + Sys.Configuration.CalendarTimeSlotDurationsAllowed + ","
            sv_strTSA = Replace(sv_strTSA, " ", "", , , CompareMethod.Binary)
        End If

        strTsa = sv_strTSA

        AllowableTimeSlot = InStr(strTsa, "," & Trim(intMins) & ",") > 0
        Exit Function
    End Function


    ''' <summary>
    ''' The item is always added and enabled. Only its visibility depends on whether the duration is
    ''' allowed.
    ''' </summary>
    Public Sub AddSlotMenu(ByVal intMins As Integer, ByVal mnuItem As MenuItem)
        With ContextMenu1.MenuItems
            .Add(mnuItem)
            mnuItem.Enabled = True
            mnuItem.Visible = AllowableTimeSlot(intMins)
        End With
    End Sub

    Private Sub OwnerCheckbox_BeforeCheckedChange(sender As Object, e As EventArgs) Handles CalendarPane1.BeforeOwnerCheckStateChanged


    End Sub

    ''' <summary>
    ''' Shared by the week and month views. Clicking the more-activity indicator selects that one
    ''' day, hides the week and month views, and reopens the calendar in day mode.
    ''' </summary>
    Public Sub UltraMonthViewSingle1_MoreActivityIndicatorClicked(ByVal sender As Object, ByVal e As MoreActivityIndicatorClickedEventArgs) Handles UltraWeekView1.MoreActivityIndicatorClicked, UltraMonthViewSingle1.MoreActivityIndicatorClicked

        Dim dayCurrent As Infragistics.Win.UltraWinSchedule.Day
        Dim dteRange As Date

        dayCurrent = e.Day

        dteRange = dayCurrent.Date
        UltraCalendarInfo1.ActiveDay = dayCurrent
        UltraCalendarInfo1.SelectedDateRanges.Clear()
        UltraCalendarInfo1.SelectedDateRanges.Add(dteRange)

        UltraWeekView1.Visible = False
        UltraMonthViewSingle1.Visible = False


        SWResults.OpenCalendar(ViewMode.Day, True, RENVAREL.ViewMode.All, "")

    End Sub

    Private Sub UltraWeekView1_MouseEnterElement(sender As Object, e As UIElementEventArgs) Handles UltraWeekView1.MouseEnterElement, UltraMonthViewSingle1.MouseEnterElement
        ' Tooltip work is skipped while m_intNoEvents is above zero.
        If m_intNoEvents > 0 Then Exit Sub

        ' The element's top-left corner, not the mouse position, is used for the appointment
        ' lookup, so the lookup hits the element just entered. Any other element hides the tooltip
        ' and stops the pending timer.
        If TypeOf e.Element Is MonthViewSingle.SingleDayAppointmentUIElement Or TypeOf e.Element Is MonthViewSingle.DayUIElement Or TypeOf e.Element Is TimelineView.TimeSlotUIElement Then
            SetMyToolTipFromPoint(sender, New Point(e.Element.Rect.X, e.Element.Rect.Y))
            Exit Sub
        Else

            UltraToolTipManager1.HideToolTip()
            tmr.Enabled = False
        End If
    End Sub

    Private Sub UltraWeekView1_MouseLeaveElement(sender As Object, e As UIElementEventArgs) Handles UltraWeekView1.MouseLeaveElement
        UltraToolTipManager1.HideToolTip()
        tmr.Enabled = False
    End Sub

    Private Sub UltraWeekView1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles UltraWeekView1.MouseMove, UltraMonthViewSingle1.MouseMove, UltraTimelineView1.MouseMove
        ' Keeps the last pointer position in MouseX and MouseY for code elsewhere in the form.
        MouseX = e.Location.X
        MouseY = e.Location.Y
    End Sub

    Private Sub UltraWeekView1_MouseHover(sender As Object, e As EventArgs)

    End Sub


    ''' <summary>
    ''' Only week and month senders are hit-tested. Any other sender leaves the appointment as
    ''' Nothing, and SetMyToolTipFromAppointment then returns at once.
    ''' </summary>
    Public Sub SetMyToolTipFromPoint(ByVal sender As Object, ByVal Pt As Point)
        Dim myAppointment As Appointment = Nothing

        If TypeOf sender Is UltraWeekView Then
            myAppointment = UltraWeekView1.GetAppointmentFromPoint(Pt)

        ElseIf TypeOf sender Is UltraMonthViewSingle Then
            myAppointment = UltraMonthViewSingle1.GetAppointmentFromPoint(Pt)
        End If

        SetMyToolTipFromAppointment(sender, myAppointment)

    End Sub

    ''' <summary>
    ''' Builds the tooltip text only for appointments bound to an AppointmentItem. Times are
    ''' lowercased and lose one leading zero, so "09:30 AM" to "10:00 AM" with subject "Call" and
    ''' description "Follow up" gives "9:30 am-10:00 am Call; Follow up".
    ''' </summary>
    Public Sub SetMyToolTipFromAppointment(ByVal sender As Object, ByRef appt As Appointment)
        If appt Is Nothing Then Exit Sub

        Dim nxt As AppointmentItem = TryCast(appt.BindingListObject, AppointmentItem)

        If nxt IsNot Nothing Then

            Dim s0 As String = nxt.StartTime.ToLower
            Dim s1 As String = nxt.EndTime.ToLower
            If s0.StartsWith("0") Then s0 = s0.Substring(1)
            If s1.StartsWith("0") Then s1 = s1.Substring(1)

            Dim stNewText As String = String.Format("{0}-{1} {2}{3}{4}", s0, s1, nxt.Subject, "; ", nxt.Description)
            ToolTipInfo.ToolTipText = stNewText

            If TypeOf sender Is UltraWeekView Then
                UltraToolTipManager1.SetUltraToolTip(UltraWeekView1, ToolTipInfo)
            End If

            If TypeOf sender Is UltraMonthViewSingle Then
                UltraToolTipManager1.SetUltraToolTip(UltraMonthViewSingle1, ToolTipInfo)
            End If

            If TypeOf sender Is UltraTimelineView Then
                UltraToolTipManager1.SetUltraToolTip(UltraTimelineView1, ToolTipInfo)
            End If

            ' Nothing is shown here: the sender is stored and the timer started, and the tooltip
            ' appears later, when MyTimerTick runs for m_sender.
            m_sender = sender
            tmr.Enabled = True

            m_blnToolShowing = True

        End If
    End Sub

    ''' <summary>
    ''' Disabling the timer makes each enable show the tooltip once. Resetting the interval to 275
    ''' undoes the 10 ms value set by the timeline path, so the next hover uses the normal delay.
    ''' </summary>
    Public Sub MyTimerTick()
        tmr.Enabled = False
        tmr.Interval = 275
        UltraToolTipManager1.ShowToolTip(m_sender)
    End Sub

    ''' <summary>
    ''' Must be called for each timeline that should get the custom tooltip, since
    ''' OnToolTipDisplaying has no Handles clause.
    ''' </summary>
    Public Sub RegisterTimelineToolTipDisplaying(ByVal ctrlA As UltraTimelineView)

        AddHandler ctrlA.AppointmentToolTipDisplaying, AddressOf OnToolTipDisplaying

    End Sub

    ' This event is fired before the tooltip gets displayed. This allows developers to 
    ' programmatically alter the tooltip text or cancel the display of the tool tip altogether.

    Private Sub OnToolTipDisplaying(sender As Object, e As AppointmentToolTipDisplayingEventArgs)
        ' If the appointment is not null, show our own tooltip and cancel the default one.

        If e.Appointment IsNot Nothing Then

            ' A very short delay makes the custom tooltip appear almost at once in place of the
            ' cancelled built-in one.
            tmr.Interval = 10
            SetMyToolTipFromAppointment(sender, e.Appointment)
            e.Cancel = True

        End If
    End Sub

    Private Sub UltraMonthViewSingle1_AfterScroll(sender As Object, e As AfterScrollEventArgs) Handles UltraMonthViewSingle1.AfterScroll

        ' Recolors the month's appointments and moves the thumbnail pane to the month of the first
        ' visible day.
        SetMonthlyApptColors()
        ScrollThumbnailToNewMonth(UltraMonthViewSingle1.FirstVisibleDay.Date)

    End Sub


    Private Sub UltraWeekView1_AfterScroll(sender As Object, e As AfterScrollEventArgs) Handles UltraWeekView1.AfterScroll

        ' If recoloring or moving the thumbnail raises AfterScroll again, the nested call returns
        ' at once instead of recursing.
        If m_blnColorWeeks Then Exit Sub
        m_blnColorWeeks = True

        SetWeeklyApptColors()
        ScrollThumbnailToNewMonth(UltraWeekView1.FirstVisibleDay.Date)
        m_blnColorWeeks = False

    End Sub

    ''' <summary>
    ''' Sets the active day on both the pane and the main calendar. The date becomes the only
    ''' selection unless it was already selected.
    ''' </summary>
    Public Sub SetThumbnailToDate(ByVal v_dteA As DateTime)

        Dim dayCurrent As Day = UltraCalendarInfo1.GetDay(v_dteA, True)
        CalendarPane1.CalendarInfo.ActiveDay = dayCurrent
        UltraCalendarInfo1.ActiveDay = dayCurrent
        If Not dayCurrent.Selected Then
            UltraCalendarInfo1.SelectedDateRanges.Clear()
            dayCurrent.Selected = True
        End If


    End Sub

    ''' <summary>
    ''' Moves only the pane's active day, leaving the main calendar's active day and selection
    ''' unchanged.
    ''' </summary>
    Public Sub ScrollThumbnailToNewMonth(ByVal v_dteA As DateTime)

        Dim dayCurrent As Day = UltraCalendarInfo1.GetDay(v_dteA, True)
        CalendarPane1.CalendarInfo.ActiveDay = dayCurrent
    End Sub

    Private Sub UltraTimelineView1_VisibleDateTimeRangeChanged(sender As Object, e As VisibleDateTimeRangeChangedEventArgs) Handles UltraTimelineView1.VisibleDateTimeRangeChanged
        ' Uses the same re-entry guard as the week view. The thumbnail follows the date part of
        ' the visible range's start.
        If m_blnColorTimeline Then Exit Sub
        m_blnColorTimeline = True

        SetTimelineApptColors()
        ScrollThumbnailToNewMonth(UltraTimelineView1.VisibleDateTimeRange.StartDateTime.Date)
        m_blnColorTimeline = False


    End Sub


    Private Sub CopyAppointmentMenuItem_Click(sender As Object, e As System.EventArgs) Handles CopyAppointmentMenuItem.Click
        With UltraCalendarInfo1
            ' Only one appointment is remembered: with several selected, m_apptCopy ends up
            ' holding the last one in the collection.
            For Each Apt As Infragistics.Win.UltraWinSchedule.Appointment In .SelectedAppointments.All
                m_apptCopy = Apt

            Next Apt
            PasteAppointmentMenuItem.Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' The numeric labels are the line numbers that Err.Erl reports in the error message. After an
    ''' error the message is shown and the paste stops.
    ''' </summary>
    Private Sub PasteAppointmentMenuItem_Click(sender As Object, e As System.EventArgs) Handles PasteAppointmentMenuItem.Click
        On Error GoTo errCmdPaste
100:
        Dim datTimeToSched As Date
        Dim intApptID As Integer
        Dim intNewApptID As Integer

        ' A DataKey that does not convert to an integer raises an error, which the handler reports
        ' before ending the paste.
        intApptID = CInt(m_apptCopy.DataKey)
200:
        ' Without a slot from an earlier click, the paste falls back to the day-view slot
        ' containing the current time.
        If _timeSlotAtPoint Is Nothing Then
            _timeSlotAtPoint = UltraDayView1.GetTimeSlotFromTime(Now)
        End If
300:

        With UltraCalendarInfo1
            ' The date comes from the active day and the time of day from the slot start. For
            ' example, a slot starting at 1:30 PM places the copy at 1:30 PM on the active day.
            datTimeToSched = New Date(.ActiveDay.Date.Year, .ActiveDay.Date.Month, .ActiveDay.Date.Day,
                     _timeSlotAtPoint.StartTime.Hour, _timeSlotAtPoint.StartTime.Minute, _timeSlotAtPoint.StartTime.Second)
        End With
500:
        'copy the record
        intNewApptID = SWUtilities.NewSeqID(CommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", True)
        ' The new key is obtained first, and the row is copied under it. Only then is the copy
        ' rescheduled to the computed time.
        CopyARecordNumericKey("Results_Activities", intApptID, intNewApptID, "ActivityID")
600:
        Call RescheduleThisActivity(intNewApptID, AppointmentItem.RescheduleToType.GivenDateTime, datTimeToSched)

700:


        ' The copy is reassigned only when a mouse-down recorded an owner, and the appointments
        ' are then rebound to show the change.
        If _ownerAtPoint IsNot Nothing Then
            SWResults.LoadActivityRecord("CHANGE_ASSIGNEDTO", intNewApptID,
                _ownerAtPoint.Key.ToString(), "", #12:00:00 AM#, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
            BindAppointments()
        End If

        If isZENTEZO Then
            Dim strSQL As String

            ' The pasted copy's status is cleared only when isZENTEZO is set.
            strSQL = "UPDATE Results_Activities set ActivityStatus = '' "
            ' intNewApptID is an Integer, so the concatenation always yields a numeric literal.
            strSQL = strSQL & "WHERE ActivityID = " & intNewApptID
            CommonDB.ExecuteSQL(strSQL)
            BindAppointments()

        End If


        Exit Sub


errCmdPaste:
        MsgBox("error pasting appointment: " & Err.Erl & " " & Err.Description)
        Exit Sub

    End Sub


#Region " Delete Key"

    ''' <summary>
    ''' Delete on any of the four views runs the delete menu handler with Nothing for both
    ''' arguments. SuppressKeyPress keeps the control from also processing the key.
    ''' </summary>
    Private Sub Calendar_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles UltraWeekView1.KeyDown, UltraTimelineView1.KeyDown, UltraDayView1.KeyDown, UltraMonthViewSingle1.KeyDown
        ' REQ 00329-05 Add Delete key prompt
        If e.KeyCode = Keys.Delete Then
            DeleteAppointmentMenuItem_Click(Nothing, Nothing)
            e.SuppressKeyPress = True
        End If
    End Sub

#End Region ' Delete Key

    Partial Public Class CustomAppointmentTextCreationFilter
        Implements IUIElementCreationFilter

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Called after an element sets up its child elements
        ''' </summary>
        ''' <param name="parent">The element that created and set up its children.</param>
        Public Sub AfterCreateChildElements(ByVal parent As UIElement) Implements IUIElementCreationFilter.AfterCreateChildElements

            ' Acts only on an embeddable element that sits inside a day-view appointment element
            ' or, failing that, a month-view single-day appointment element. Every other element
            ' passes through untouched.
            Dim textElement As EmbeddableUIElementBase = TryCast(parent, EmbeddableUIElementBase)
            Dim daySingleApptUIElement As DayView.AppointmentUIElement = Nothing
            Dim monthSingleApptUIElement As MonthViewSingle.SingleDayAppointmentUIElement = Nothing

            ' Checking if we are adding modifying the AppointmentTextUIElement inside an 
            ' AppointmentUIElement.
            '
            If textElement IsNot Nothing Then
                daySingleApptUIElement = TryCast(parent.GetAncestor(GetType(DayView.AppointmentUIElement)), DayView.AppointmentUIElement)

                If daySingleApptUIElement Is Nothing Then
                    monthSingleApptUIElement = TryCast(parent.GetAncestor(GetType(MonthViewSingle.SingleDayAppointmentUIElement)), MonthViewSingle.SingleDayAppointmentUIElement)
                End If

            End If

            If daySingleApptUIElement IsNot Nothing Or monthSingleApptUIElement IsNot Nothing Then
                ' Get the appointment object for which we are going to add the custom text child element
                Dim appointment As Appointment

                If daySingleApptUIElement IsNot Nothing Then
                    appointment = TryCast(daySingleApptUIElement.GetContext(GetType(Appointment)), Appointment)
                Else
                    appointment = TryCast(monthSingleApptUIElement.GetContext(GetType(Appointment)), Appointment)
                End If
                If appointment IsNot Nothing Then
                    ' From here on, any error shows a message, and Resume Next continues at the
                    ' following statement, so later layout steps still run.
                    On Error GoTo errCreate
1000:               Dim bitmapimage As Bitmap() = GetBitmapsForAppointment(appointment)

                    ' Get the text to display
                    Dim appointmentText As String = GetAppointmentText(appointment, AppointmentTextDisplayStyle.Description)
1100:
                    ' Set the rect for this element so that it is displayed per our custom logic
                    Dim elements As UIElementsCollection
                    ' The text element is stretched over the appointment's area inside its borders
                    ' before the icons are placed.
                    If daySingleApptUIElement IsNot Nothing Then
                        textElement.Rect = daySingleApptUIElement.RectInsideBorders
                        elements = DirectCast(daySingleApptUIElement, UIElement).ChildElements
                    Else
                        textElement.Rect = monthSingleApptUIElement.RectInsideBorders
                        elements = DirectCast(monthSingleApptUIElement, UIElement).ChildElements
                    End If
1200:
                    Dim rectTime As New Rectangle
                    ' Set the text of the EmbeddableUIElementBase object to the custom string
                    Dim txtElement As TextUIElement = TryCast(textElement.GetDescendant(GetType(TextUIElement)), TextUIElement)
                    If txtElement IsNot Nothing Then
                        txtElement.Text = appointmentText

1300:
                        ' Remove all child elements except the current one and the time elements
                        ' Because .Remove is evaluating every element, we need to save the count first
                        Dim cntElements As Integer = elements.Count
                        ' Walking backwards means a removal never shifts the elements not yet
                        ' visited. Apart from the text element, only elements whose type name is
                        ' AppointmentTimeTextUIElement survive, and rectTime keeps the rectangle
                        ' of the last one visited.
                        For ielements As Integer = cntElements - 1 To 0 Step -1
                            Dim objElement As UIElement = elements(ielements)
                            If objElement IsNot textElement Then
                                If objElement.GetType.ToString <> "Infragistics.Win.UltraWinSchedule.AppointmentTimeTextUIElement" Then
                                    elements.Remove(objElement)
                                Else
                                    rectTime = objElement.Rect
                                End If


                            End If
                        Next ielements
                    End If
1400:
                    Dim intIconWidth As Integer
                    Dim intMaxIconHeight As Integer
                    Dim intIconLeft As Integer
                    Dim intIconTop As Integer
                    Dim isVertical As Boolean
                    Dim txtUI As TextUIElement
                    Dim totalIconWidth As Integer
                    InitVariables(intIconWidth, intMaxIconHeight, intIconLeft, intIconTop, isVertical, parent, bitmapimage)
1600:
                    ' When a time text element was kept, icons start 5 pixels before its right
                    ' edge instead of at the position InitVariables supplied.
                    If rectTime.Width > 0 Then
                        intIconLeft = rectTime.X + rectTime.Width - 5
                    End If
                    For Each bitmap As Bitmap In bitmapimage
                        ' Create an image object
                        Dim imgUI As Infragistics.Win.ImageUIElement = New Infragistics.Win.ImageUIElement(parent, bitmap)

                        ' Set the rect for the ImageUIElement object
                        imgUI.Rect = New Rectangle(intIconLeft, intIconTop, imgUI.ImageRect.Width, intMaxIconHeight)

                        ' Add the new ImageUIElement object to the ChildElements collection of the 
                        ' passed-in parent -- we're relying on the fact that the layout manager 
                        ' of the embedding element will position and size this image element accordingly 
                        parent.ChildElements.Add(imgUI)
2000:
                        ' When isVertical is True, icons sit side by side, each 4 pixels apart.
                        ' For example, two 16-pixel icons starting at 10 land at 10 and 30, leave
                        ' intIconLeft at 50 and set totalIconWidth to 40. Otherwise icons stack
                        ' downward by intMaxIconHeight.
                        If isVertical Then
                            intIconLeft = intIconLeft + imgUI.ImageRect.Width + 4
                            totalIconWidth = totalIconWidth + imgUI.ImageRect.Width + 4
                        Else
                            intIconTop = intIconTop + intMaxIconHeight
                        End If
                    Next
2100:

                    ' In the stacked case, the text is shifted once past a single icon column. For
                    ' example, an intIconWidth of 16 moves it 20 pixels right and narrows it by
                    ' 20.
                    If Not isVertical Then

                        totalIconWidth = intIconWidth + 4
                        intIconLeft = intIconLeft + intIconWidth + 4
                    End If

2300:
                    txtUI = txtElement
                    If txtUI IsNot Nothing Then
                        ' The text starts after the icons and shrinks by their total width,
                        ' keeping its original top and height.
                        txtUI.Rect = New Rectangle(intIconLeft, _
                                    txtUI.Rect.Top, _
                                    txtUI.Rect.Width - totalIconWidth, _
                                    txtUI.Rect.Height)
                    End If
                End If
            End If
            ' Keeps the normal path from running into the error handler.
            Return
errCreate:
            MsgBox("error in create3 child elementsa" & Err.Description & " " & Err.Erl)
            Resume Next
        End Sub


        ''' <summary>
        ''' Called before an element sets up its child elements
        ''' </summary>
        ''' <param name="parent">The parent element that is about to set up its children.</param>
        ''' <returns>True if the type of child element to filter should not be created.</returns>
        Public Function BeforeCreateChildElements(ByVal parent As UIElement) As Boolean Implements IUIElementCreationFilter.BeforeCreateChildElements
            ' We're not doing anything before child creation, so let the child get created.
            ' 
            Return False
        End Function

        ' Creates the appointment text object per the specified logic. The default 
        ' implementation of the schedule control calls this method to generate appointment
        ' text if the TextCreationFilter is not used or if it is used and the filter's
        ' BeforeCreateChildElements returns false.
        ' 
        Private Function GetAppointmentText(ByVal appointment As Appointment, ByVal displayStyle As AppointmentTextDisplayStyle) As String
            ' Automatic returns Nothing, and unknown styles return an empty string. The filter
            ' itself only asks for Description, which is the subject and description joined by a
            ' space.
            Select Case displayStyle
                Case AppointmentTextDisplayStyle.Automatic
                    Return Nothing

                Case AppointmentTextDisplayStyle.Subject
                    Return appointment.Subject

                Case AppointmentTextDisplayStyle.Description
                    Return appointment.Subject + " " + appointment.Description

                Case Else
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' Returns icons in a fixed order: completed, reminder, then products. A DataKey that is
        ''' missing or not an integer, or an id that finds no AppointmentItem, gives an empty array.
        ''' </summary>
        Private Function GetBitmapsForAppointment(ByVal appt As Appointment) As Bitmap()
            Dim nxtbitmaplist As List(Of Bitmap) = New List(Of Bitmap)
            With appt
                Dim nxtApptID As Integer = 0
                If .DataKey IsNot Nothing AndAlso
                    Integer.TryParse(.DataKey.ToString, nxtApptID) Then
                    Dim nxtA As AppointmentItem = AppointmentItem.GetAppointment(nxtApptID)
                    If nxtA IsNot Nothing Then
                        If nxtA.Completed Then
                            ' Each icon is a new Bitmap built from the resource, so every call
                            ' hands back its own images.
                            Dim nxtBitmap As New Bitmap(My.Resources.db2_post_16x16)
                            nxtbitmaplist.Add(nxtBitmap)
                        End If
                        If nxtA.ReminderEnabled Then
                            Dim nxtBitmap As New Bitmap(My.Resources.reminder_16x16)
                            nxtbitmaplist.Add(nxtBitmap)
                        End If
                        Dim adoRS As CommonDBLayer.Arrayset = Nothing
                        Dim stSQL0 As String
                        ' The product count is queried every time the filter lays out this
                        ' appointment's children.
                        stSQL0 = "Select Count(*) from Results_ActivitiesProducts Where ActivityID = " & nxtApptID
                        CommonDB.OpenArraySet(stSQL0, adoRS)


                        ' Val turns the count field into a number, and a count above zero adds the
                        ' products icon.
                        If Val(adoRS.Fields(1).value) > 0 Then
                            Dim nxtBitmap As New Bitmap(My.Resources.Products_16x16)
                            nxtbitmaplist.Add(nxtBitmap)
                        End If

                    End If
                End If
            End With
            Return nxtbitmaplist.ToArray
        End Function
    End Class

End Class
