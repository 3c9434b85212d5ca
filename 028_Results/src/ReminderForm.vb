' Shows due appointment reminders in a list view and lets the user snooze, dismiss or open them,
' copying each choice into the Results_Activities table. Callers pass appointments to
' AddAppointmentReminder, which checks the stored NextAlarm and then adds or refreshes a row whose
' Tag holds the appointment. SetListItemValuesFromAppointment fills that row with the subject and
' a due-time text from GetDueTimeString. A one-minute timer refreshes those texts and hides the
' form once the list is empty. Rows leave through InternalRemoveItem, which raises _removingItem
' so the selection handler skips its refresh, and unhooks the SubObjectDisposed handler that
' AddAppointmentReminder attached.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinSchedule

Friend Class ReminderForm

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes the due-time texts. It is started in the constructor, restarted after each add and
    ''' each tick, and stopped while selected items are being opened.
    ''' </summary>
    Private WithEvents tmrDueTime As System.Windows.Forms.Timer

    ''' <summary>
    ''' Requires a non-null calendar info and throws ArgumentNullException otherwise. The form then
    ''' fills the snooze combo, sizes the buttons, takes the calendar's dialog owner if it has one,
    ''' and starts the timer.
    ''' </summary>
    Public Sub New(ByVal owningCalendarInfo As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Create the timer used to indicate when it's time to reassert the topmost state of the form.
        tmrDueTime = Infragistics.Win.Utilities.CreateTimer(Me.components)

        With tmrDueTime
            ' 1 * 60 * 1000 = 60000 milliseconds.
            .Interval = 1 * 60 * 1000 '1 minute
            AddHandler .Tick, AddressOf tmrDueTime_Tick
        End With

        Me.InitializeDialogStrings()

        If owningCalendarInfo Is Nothing Then
            Throw New ArgumentNullException
        Else
            Me._owningCalendarInfo = owningCalendarInfo
        End If


        ' The combo lists its choices in this order, so index positions matter here and in the
        ' visibility handler. The first four entries use unit values cast from the integers 4 and
        ' 5.
        For Each stiTemp As Object In New Object() {New SnoozeTimeItem(CType(4, SnoozeIntervalUnits), 15), _
                                                    New SnoozeTimeItem(CType(4, SnoozeIntervalUnits), 10), _
                                                    New SnoozeTimeItem(CType(4, SnoozeIntervalUnits), 5), _
                                                    New SnoozeTimeItem(CType(5, SnoozeIntervalUnits), 0), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Minutes, 5), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Minutes, 10), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Minutes, 15), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Minutes, 30), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Hours, 1), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Hours, 2), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Hours, 4), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Hours, 8), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Hours, 12), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Days, 1), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Days, 2), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Days, 3), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Days, 4), _
                                                    New SnoozeTimeItem(SnoozeIntervalUnits.Days, 7)}

            Me.cboSnoozeIntervals.Items.Add(stiTemp)

        Next

        ' Index 4 is the fifth entry, five minutes, which is the default snooze choice.
        Me.cboSnoozeIntervals.SelectedIndex = 4

        Me.LoadDefaultReminderImage()

        Me.InitializeButtonSizes()

        If owningCalendarInfo IsNot Nothing Then
            If Me._owningCalendarInfo.DialogOwner IsNot Nothing Then
                ' Gives the reminder form the calendar's dialog owner window when one is set.
                Me.Owner = Me._owningCalendarInfo.DialogOwner
            End If
        End If

        'Start the timer used to indicate when it's time to reassert the topmost state of the form.
        Me.tmrDueTime.Start()

    End Sub

    Private _owningCalendarInfo As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
    ''' <summary>
    ''' True while a row is being removed, so lvwAppointments_SelectedIndexChanged skips the refresh
    ''' that the removal itself triggers.
    ''' </summary>
    Private _removingItem As Boolean

    ''' <summary>
    ''' Throws on null. When the DataKey parses as an integer, the stored activity decides whether
    ''' to show the reminder. A missing record or a future NextAlarm returns without showing
    ''' anything. A NextAlarm that has passed is cleared in the database and the reminder is
    ''' unsnoozed. An existing row for the same appointment is refreshed; otherwise a new row is
    ''' added. The form is visible only while some listed reminder is enabled and not snoozed.
    ''' </summary>
    Public Sub AddAppointmentReminder(ByVal appt As Infragistics.Win.UltraWinSchedule.Appointment)
        If appt Is Nothing Then
            Throw New ArgumentNullException
        End If
        Dim item As ListViewItem
        Dim intAprC As Integer = 0
        Dim objAprC As AppointmentItem
        Dim strSQL As String
        With appt

            ' A DataKey that is not an integer skips the database check and goes straight to the
            ' list handling.
            If Not .DataKey Is Nothing AndAlso Integer.TryParse(.DataKey.ToString, intAprC) Then
                objAprC = AppointmentItem.GetAppointment(intAprC)

                If objAprC Is Nothing Then Exit Sub

                If objAprC.NextAlarm IsNot Nothing Then
                    ' With NextAlarm at 10:05, a call at 10:00 returns at once, while a call at
                    ' 10:06 clears the stored alarm and shows the reminder.
                    If objAprC.NextAlarm <= Now() Then
                        'Update the db to reset the NextAlarm so this alarm doesn't keep popping up and the alarm is not snoozed.
                        strSQL = String.Format("UPDATE Results_Activities SET NextAlarm = {0} WHERE ActivityID = {1}", _
                        SQLDate(Program.Sys.DB_Type, Nothing, Nothing), .DataKey)
                        ' Writes the value SQLDate gives for Nothing, so the next call is not held
                        ' back by the old alarm time.
                        Program.CommonDB.ExecuteSQL(strSQL)

                        If appt.Reminder.Snoozed Then
                            appt.Reminder.Snoozed = False
                        End If
                    Else
                        ' An alarm still in the future keeps the appointment out of the list until
                        ' that time passes.
                        Exit Sub
                    End If
                End If
            End If
        End With

        ' Rows are matched with IsSameAppointment, so a repeat call refreshes the row instead of
        ' adding a duplicate, and returns before the visibility logic runs.
        For Each item In Me.lvwAppointments.Items
            If appt.IsSameAppointment(TryCast(item.Tag, Infragistics.Win.UltraWinSchedule.Appointment)) Then
                SetListItemValuesFromAppointment(item, appt)
                Return
            End If
        Next

        item = New ListViewItem
        SetListItemValuesFromAppointment(item, appt)
        ' SetListItemValuesFromAppointment leaves Tag as Nothing for a disposed appointment or a
        ' disabled reminder, so such appointments are never added.
        If item.Tag Is Nothing Then Return

        ' Lets a disposed appointment remove its own row through OnSubObjectDisposedChanged;
        ' InternalRemoveItem detaches this handler again.
        AddHandler appt.SubObjectDisposed, AddressOf Me.OnSubObjectDisposedChanged
        Me.lvwAppointments.Items.Add(item)
        Me.tmrDueTime.Start()

        ' The new row is selected automatically only when it is the sole row and nothing else is
        ' selected.
        If Me.lvwAppointments.SelectedItems.Count = 0 AndAlso Me.lvwAppointments.Items.Count = 1 Then
            item.Selected = True
        End If

        Me.UpdateFormCaption()

        Dim blnShow As Boolean
        ' An empty list always hides the form. Otherwise the form is shown only if at least one
        ' row holds an enabled reminder that is not snoozed.
        If Me.lvwAppointments.Items.Count = 0 Then
            Me.Visible = False
        Else
            blnShow = False

            'If only snoozed items, make dialog invisible; if there is an unsnoozed item, make visible
            For Each lviTemp As ListViewItem In Me.lvwAppointments.Items
                If Not lviTemp.Tag Is Nothing Then
                    Dim apptTemp As Appointment = TryCast(lviTemp.Tag, Appointment)
                    If Not apptTemp Is Nothing Then
                        If Not apptTemp.Reminder Is Nothing AndAlso apptTemp.Reminder.Enabled Then
                            If Not apptTemp.Reminder.Snoozed Then
                                blnShow = True
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
            Me.Visible = blnShow
        End If
    End Sub

    ''' <summary>
    ''' Finds the row whose Tag equals the disposed object and removes it without any database
    ''' write. The form is hidden once the list is empty.
    ''' </summary>
    Protected Sub OnSubObjectDisposedChanged(ByVal notifier As Infragistics.Shared.SubObjectBase)

        For Each itemTemp As ListViewItem In Me.lvwAppointments.Items
            If DirectCast(itemTemp.Tag, Infragistics.Shared.SubObjectBase).Equals(notifier) Then
                Me.InternalRemoveItem(DirectCast(notifier, Appointment), itemTemp, False)
                Exit For
            End If
        Next

        If Me.lvwAppointments.Items.Count = 0 Then
            Me.Hide()
        End If
    End Sub

#Region "Form Events"

    Private Sub ReminderForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' A user close while the form is visible is cancelled. Each enabled reminder on a live
    ''' appointment is snoozed for five minutes, which also stores its NextAlarm. All rows are then
    ''' cleared and the form is hidden, so the same form can receive later reminders. Closes for
    ''' other reasons go ahead unchanged.
    ''' </summary>
    Private Sub ReminderForm_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If e.CloseReason = CloseReason.UserClosing AndAlso Me.Visible Then
            e.Cancel = True
            If Not Me.lvwAppointments Is Nothing AndAlso Not Me.lvwAppointments.Items Is Nothing Then

                ' Runs backwards because SnoozeItem removes each row it snoozes.
                For nIndex As Integer = Me.lvwAppointments.Items.Count - 1 To 0 Step -1
                    Dim itemTemp As ListViewItem = Me.lvwAppointments.Items(nIndex)
                    If Not itemTemp.Tag Is Nothing Then
                        Dim apptTemp As Appointment = TryCast(itemTemp.Tag, Appointment)
                        If Not apptTemp Is Nothing AndAlso Not apptTemp.Disposed Then

                            If Not apptTemp.Reminder Is Nothing AndAlso apptTemp.Reminder.Enabled Then
                                Me.SnoozeItem(itemTemp, New SnoozeTimeItem(SnoozeIntervalUnits.Minutes, 5))
                            End If

                        End If
                    End If
                Next
                ' Clears the rows the first pass left behind, such as disabled or disposed ones,
                ' without writing to the database.
                For nIndex As Integer = Me.lvwAppointments.Items.Count - 1 To 0 Step -1
                    Dim itemTemp As ListViewItem = Me.lvwAppointments.Items(nIndex)
                    Me.InternalRemoveItem(TryCast(itemTemp.Tag, Appointment), itemTemp, False)
                Next
            End If
            Me.Hide()
        End If

    End Sub

    Private Sub ReminderForm_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Each show or hide resets the snooze choice to the five-minute default. The count check keeps
    ''' index 4 in range.
    ''' </summary>
    Private Sub ReminderForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Me.LoadDefaultReminderImage()
        If Me.cboSnoozeIntervals.Items.Count > 4 Then
            Me.cboSnoozeIntervals.SelectedIndex = 4
        End If
    End Sub

#End Region    'Form Events

    Private Sub cmdDismissAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDismissAll.Click
        ' Dismisses every row, disabling each reminder and storing AlarmIsSet = 'N'.
        Me.DismissAppointmentReminders(Me.lvwAppointments, False)
    End Sub

    Private Sub cmdDismiss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDismiss.Click
        ' Dismisses only the selected rows, or the focused or first row when nothing is selected.
        Me.DismissAppointmentReminders(Me.lvwAppointments, True)
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list from the DataKeys of the selected live appointments and drops
    ''' selected rows whose appointment is disposed. The listed activities then open either as a
    ''' single record or in a filtered grid. Any error goes to the handler, which moves on to the
    ''' next statement.
    ''' </summary>
    Private Sub cmdOpenItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenItem.Click
        Dim strFilter As String
        Dim strAprActvtyIDs As String = ""

        On Error GoTo ErrHandler

100:    For i As Integer = Me.lvwAppointments.Items.Count - 1 To 0 Step -1
200:        Dim itemTemp As ListViewItem = Me.lvwAppointments.Items(i)
300:        If itemTemp.Selected Then
                Dim apptSelected As Appointment = TryCast(itemTemp.Tag, Appointment)
                If Not apptSelected Is Nothing Then
                    If apptSelected.Disposed Then
                        Me.InternalRemoveItem(apptSelected, itemTemp, False)
                    Else
                        ' Due-time refreshes pause while the items open; the timer is started
                        ' again after the loop.
                        Me.tmrDueTime.Stop()
                        strAprActvtyIDs = strAprActvtyIDs & apptSelected.DataKey & ","
                    End If
                End If
            End If
500:    Next

        If Len(strAprActvtyIDs) > 0 Then
            If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
                ' In preview mode only the first ID is opened; for example, "12,34," becomes "12".
                strAprActvtyIDs = Strings.Left(strAprActvtyIDs, strAprActvtyIDs.IndexOf(","))
                SWResults.OpenDataRecord(Me, "Activities", strAprActvtyIDs, False, True)
            Else
                ' Removes the trailing comma, so "12,34," gives the filter
                ' "(Results_Activities.ActivityID In (12,34))". The InStr test passes True only
                ' when there is a single ID.
                strAprActvtyIDs = Strings.Left(strAprActvtyIDs, Len(strAprActvtyIDs) - 1)
                strFilter = "(Results_Activities.ActivityID In (" & strAprActvtyIDs & "))"
                'Bug 1198 - the grid form is opened without activating it
                SWResults.OpenDataGridForm(Me, "Activities", "", strFilter, False, True, InStr(strFilter, ",") = 0, 0, True)
            End If
        End If
        Me.tmrDueTime.Start()
        Exit Sub

ErrHandler:
        ' The error text is shown only when the testing check returns true. Resume Next then
        ' continues after the failed statement.
        If QBIGlobals.fnDMATesting() Then
            MsgBox("Error in COI: " & Err.Erl & " " & Err.Description)
        End If
        Resume Next

    End Sub

    ''' <summary>
    ''' Reads the chosen SnoozeTimeItem from the combo. If that fails, the user sees a message and
    ''' nothing is snoozed. Otherwise the selected rows are snoozed; with no selection, the focused
    ''' row or else the first row is snoozed.
    ''' </summary>
    Private Sub cmdSnooze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze.Click

        Dim sti As SnoozeTimeItem

        Try
            sti = DirectCast(Me.cboSnoozeIntervals.SelectedItem.DataValue, SnoozeTimeItem)
        Catch
            MessageBox.Show(Me, Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogSnoozeTimeInvalid"), Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogMessageTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        ' With several rows selected, each selected row is snoozed. The loop
        ' runs backwards because SnoozeItem removes each row.
        If Me.lvwAppointments.SelectedItems.Count > 1 Then
            For nIndex As Integer = Me.lvwAppointments.Items.Count - 1 To 0 Step -1
                If Me.lvwAppointments.Items(nIndex).Selected Then
                    Me.SnoozeItem(Me.lvwAppointments.Items(nIndex), sti)
                End If
            Next
        ElseIf Me.lvwAppointments.SelectedItems.Count = 0 Then
            ' With nothing selected, the focused row is used, or else the first row.
            If Me.lvwAppointments.FocusedItem IsNot Nothing Then
                Me.SnoozeItem(Me.lvwAppointments.FocusedItem, sti)
            Else
                Me.SnoozeItem(Me.lvwAppointments.Items(0), sti)
            End If
        Else
            Me.SnoozeItem(Me.lvwAppointments.SelectedItems(0), sti)
        End If

        ' Hides the form once every row is gone; otherwise it refreshes the subject and start
        ' labels.
        If Me.lvwAppointments.Items.Count = 0 Then
            Me.Hide()
        Else
            Me.UpdateSelectedItemDisplay()
        End If

        Me.UpdateFormCaption()
    End Sub

    ''' <summary>
    ''' With selectedOnly set and no selection, the focused row or else the first row is dismissed.
    ''' Otherwise the rows are walked backwards, removing all of them or only the selected ones.
    ''' Every removal disables the reminder and stores AlarmIsSet = 'N'.
    ''' </summary>
    Private Sub DismissAppointmentReminders(ByVal listView As System.Windows.Forms.ListView, ByVal selectedOnly As Boolean)
        Dim apptTemp As Appointment
        Dim item As ListViewItem

        If selectedOnly AndAlso Me.lvwAppointments.SelectedItems.Count = 0 Then
            If Me.lvwAppointments.FocusedItem Is Nothing Then
                item = Me.lvwAppointments.Items(0)
            Else
                item = Me.lvwAppointments.FocusedItem
            End If
            apptTemp = TryCast(item.Tag, Appointment)
            Me.InternalRemoveItem(apptTemp, item, True)
        Else
            For nIndex As Integer = Me.lvwAppointments.Items.Count - 1 To 0 Step -1
                item = Me.lvwAppointments.Items(nIndex)
                If Not selectedOnly OrElse item.Selected Then
                    apptTemp = TryCast(item.Tag, Appointment)
                    Me.InternalRemoveItem(apptTemp, item, True)
                End If
            Next

        End If

        If Me.lvwAppointments.Items.Count = 0 Then
            Me.Hide()
        Else
            Me.UpdateSelectedItemDisplay()
            Me.UpdateFormCaption()
        End If

    End Sub

    ''' <summary>
    ''' Picks a unit by the size of the gap: minutes under 60, hours under 24, days under 7, weeks
    ''' while under 30 days, and 30-day months beyond that. Within a unit, 1.5 or more uses the
    ''' count text, 0.5 or more the "one" text, and anything less the "zero" text. For example, a
    ''' start 150 minutes away gives 2.5 hours and the MultipleHoursBefore text with 2.5.
    ''' </summary>
    Private Function GetDueTimeString(ByVal apptStartTime As Date) As String
        Dim timeSpan As TimeSpan
        Dim dblMinutes As Double

        timeSpan = apptStartTime.Subtract(Date.Now)
        dblMinutes = timeSpan.TotalMinutes

        Dim dblHours As Double = Math.Abs(timeSpan.TotalHours)
        Dim dblDays As Double = Math.Abs(timeSpan.TotalDays)
        Dim dblWeeks As Double = Math.Abs(dblDays / 7)
        Dim dblMonths As Double = Math.Abs(dblDays / 30)
        ' Counts as overdue only after more than half a minute has passed. At 45 seconds past,
        ' -0.75 becomes 0.75 and gives OneMinuteOverdue. At 20 seconds past, -0.33 stays negative
        ' and gives ZeroMinutesBefore.
        Dim blnIsOverdue As Boolean = dblMinutes < -0.5
        If blnIsOverdue Then
            dblMinutes = Math.Abs(dblMinutes)
        End If

        If dblMinutes < 60 Then
            If dblMinutes >= 1.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleMinutesOverdue", dblMinutes)
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleMinutesBefore", dblMinutes)
                End If
            ElseIf dblMinutes >= 0.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneMinuteOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneMinuteBefore")
                End If
            Else
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroMinutesOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroMinutesBefore")
                End If
            End If
        ElseIf dblHours < 24 Then
            If dblHours >= 1.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleHoursOverdue", dblHours)
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleHoursBefore", dblHours)
                End If
            ElseIf dblHours >= 0.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneHourOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneHourBefore")
                End If
            Else
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroHoursOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroHoursBefore")
                End If
            End If
        ElseIf dblDays < 7 Then
            If dblDays >= 1.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleDaysOverdue", dblDays)
                Else

                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleDaysBefore", dblDays)
                End If
            ElseIf dblDays >= 0.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneDayOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneDayBefore")
                End If
            Else
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroDaysOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroDaysBefore")
                End If
            End If
        ElseIf dblDays < 30 Then
            ' Weeks are days / 7; for example, 10 days gives 1.43, which shows the one-week text.
            If dblWeeks >= 1.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleWeeksOverdue", dblWeeks)
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleWeeksBefore", dblWeeks)
                End If
            ElseIf dblWeeks >= 0.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneWeekOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneWeekBefore")
                End If
            Else
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroWeeksOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroWeeksBefore")
                End If
            End If
        Else
            ' Months are days / 30; for example, 45 days gives 1.5, which shows the
            ' multiple-months text with 1.5.
            If dblMonths >= 1.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleMonthsOverdue", dblMonths)
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemMultipleMonthsBefore", dblMonths)
                End If
            ElseIf dblMonths >= 0.5 Then
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneMonthOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemOneMonthBefore")
                End If
            Else
                If blnIsOverdue Then
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroMonthsOverdue")
                Else
                    Return Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogItemZeroMonthsBefore")
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Applies button sizes from resources. Dismiss keeps its bottom-right corner, and Open Item is
    ''' placed to its left with the original gap between them. Dismiss All is resized but not moved.
    ''' </summary>
    Private Sub InitializeButtonSizes()
        Dim btnDismissAllSize As Size = DirectCast(Infragistics.Win.UltraWinSchedule.Resources.GetObject("ReminderDialogDismissAllButtonSize"), Size)
        Dim btnDismissOpenSize As Size = DirectCast(Infragistics.Win.UltraWinSchedule.Resources.GetObject("ReminderDialogOpenItemButtonSize"), Size)
        Dim btnDismissSize As Size = DirectCast(Infragistics.Win.UltraWinSchedule.Resources.GetObject("ReminderDialogDismissButtonSize"), Size)

        ' The gap and the corner are measured before resizing, because resizing changes Right and
        ' Bottom.
        Dim nOldWidth As Integer = Me.cmdDismiss.Left - Me.cmdOpenItem.Right
        Dim ptCur As New Point(Me.cmdDismiss.Right, Me.cmdDismiss.Bottom)

        'Resize the buttons.
        Me.cmdDismiss.Size = btnDismissSize
        Me.cmdDismissAll.Size = btnDismissAllSize
        Me.cmdOpenItem.Size = btnDismissOpenSize

        'Position the buttons.
        Me.cmdDismiss.Location = New Point(ptCur.X - btnDismissSize.Width, ptCur.Y - btnDismissSize.Height)
        ptCur.X = ptCur.X - btnDismissSize.Width
        ' For example, Dismiss with right edge 300 and new width 80 gets left 220. With a gap of 6
        ' and Open Item width 90, Open Item gets left 220 - 96 = 124.
        Me.cmdOpenItem.Location = New Point(ptCur.X - (btnDismissOpenSize.Width + nOldWidth), ptCur.Y - btnDismissOpenSize.Height)

    End Sub

    ''' <summary>
    ''' Sets the captions from resources first, because the accessible names below copy the button
    ''' texts just set.
    ''' </summary>
    Private Sub InitializeDialogStrings()

        Me.cmdDismissAll.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDismissAll")
        Me.colDue.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDueIn")
        Me.colSubject.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("LDR_AppointmentDialog_colSubject_Text")
        Me.cmdOpenItem.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderOpenItem")
        Me.cmdSnooze.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnooze")
        Me.lblSnooze.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderClickSnooze")
        Me.cmdDismiss.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDismiss")

        'Set the accessible properties.
        cmdDismiss.AccessibleName = cmdDismiss.Text
        cmdDismiss.AccessibleDescription = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDismiss_AccessibleDescription")
        cmdOpenItem.AccessibleName = cmdOpenItem.Text
        cmdOpenItem.AccessibleDescription = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderOpenItem_AccessibleDescription")
        cmdSnooze.AccessibleName = cmdSnooze.Text
        cmdSnooze.AccessibleDescription = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnooze_AccessibleDescription")
        Me.cboSnoozeIntervals.AccessibleName = cmdSnooze.Text
        Me.cboSnoozeIntervals.AccessibleDescription = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderSnooze_AccessibleDescription")
        cmdDismissAll.AccessibleName = cmdDismissAll.Text
        cmdDismissAll.AccessibleDescription = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDismissAll_AccessibleDescription")

    End Sub

    ''' <summary>
    ''' With disableAppointment set and a live appointment, turns the reminder off and stores
    ''' AlarmIsSet = 'N' when the DataKey is an integer. For any non-null appointment, it detaches
    ''' the disposal handler. The row is removed while _removingItem is raised.
    ''' </summary>
    Private Sub InternalRemoveItem(ByVal appt As Appointment, ByVal item As ListViewItem, ByVal disableAppointment As Boolean)

        Dim strSQL As String
        Dim intActivityID As Integer
        Me._removingItem = True
        If disableAppointment AndAlso appt IsNot Nothing AndAlso Not appt.Disposed Then
            ' Disposed appointments are skipped so that nothing is written for them.
            appt.Reminder.Enabled = False
            If Integer.TryParse(Convert.ToString(appt.DataKey), intActivityID) Then
                strSQL = String.Format("UPDATE Results_Activities SET AlarmIsSet = 'N' WHERE ActivityID = {0}", intActivityID.ToString)
                Program.CommonDB.ExecuteSQL(strSQL)
            End If
        End If

        If appt IsNot Nothing Then
            RemoveHandler appt.SubObjectDisposed, AddressOf Me.OnSubObjectDisposedChanged
        End If
        Me.lvwAppointments.Items.Remove(item)
        Me._removingItem = False
    End Sub

    Private Sub LoadDefaultReminderImage()

    End Sub

    ''' <summary>
    ''' Skipped while a removal is in progress. Snooze, Dismiss and Open Item are enabled only while
    ''' at least one row is selected.
    ''' </summary>
    Private Sub lvwAppointments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwAppointments.SelectedIndexChanged
        If Not Me._removingItem Then
            Me.UpdateSelectedItemDisplay()
            Me.cmdSnooze.Enabled = (Me.lvwAppointments.SelectedItems.Count <> 0)
            Me.cmdDismiss.Enabled = cmdSnooze.Enabled
            Me.cmdOpenItem.Enabled = cmdSnooze.Enabled
        End If
    End Sub

    ''' <summary>
    ''' Fills the row with the subject and the due text. The due text is added as the second subitem
    ''' the first time, and later replaced and repainted only when it changes. Tag is set last, so a
    ''' row that returns early keeps a Nothing Tag, which AddAppointmentReminder checks for.
    ''' </summary>
    Private Sub SetListItemValuesFromAppointment(ByVal item As ListViewItem, ByVal appt As Infragistics.Win.UltraWinSchedule.Appointment)
        ' A disposed or disabled appointment drops its row, and the dialog is hidden once the list is
        ' empty.
        If appt Is Nothing OrElse appt.Disposed OrElse Not appt.Reminder.Enabled Then
            If Not item Is Nothing AndAlso Me.lvwAppointments.Items.Contains(item) Then
                Try
                    Me._removingItem = True
                    Me.lvwAppointments.Items.Remove(item)
                Finally
                    Me._removingItem = False
                End Try
            End If

            If Me.lvwAppointments.Items.Count = 0 Then
                Me.Hide()
            End If
            Exit Sub
        End If
        item.Text = appt.Subject

        Dim strDueIn As String = Me.GetDueTimeString(appt.StartDateTime)
        ' A new row has one subitem, which holds the row's own text, so the due text becomes
        ' subitem 1.
        If item.SubItems.Count <= 1 Then
            item.SubItems.Add(strDueIn)
        ElseIf item.SubItems(1).Text <> strDueIn Then
            item.SubItems(1).Text = Me.GetDueTimeString(appt.StartDateTime)
            Me.lvwAppointments.Invalidate(item.Bounds)
        End If

        'Set the tag.
        item.Tag = appt
    End Sub

    ''' <summary>
    ''' Removes the row without disabling the reminder and snoozes it. It then stores now plus the
    ''' interval as NextAlarm, so AddAppointmentReminder holds the reminder back until that time.
    ''' For example, two hours chosen at 10:00 stores 12:00.
    ''' </summary>
    Private Sub SnoozeItem(ByVal item As ListViewItem, ByVal sti As SnoozeTimeItem)
        Dim appt As Appointment = TryCast(item.Tag, Appointment)
        If Not appt Is Nothing Then
            Me.InternalRemoveItem(appt, item, False)
            appt.Reminder.Snooze(sti.IntervalUnits, sti.Interval)

            'Get the next alarm time and write it to the db so that the alarm will snooze for non-outlook users
            Dim dtSnoozeTime As Date
            Dim strSQL As String
            Dim intActivityID As Integer

            Select Case sti.IntervalUnits
                Case SnoozeIntervalUnits.Hours
                    dtSnoozeTime = DateAdd(DateInterval.Hour, sti.Interval, Now())
                Case SnoozeIntervalUnits.Days
                    dtSnoozeTime = DateAdd(DateInterval.Day, sti.Interval, Now())
                ' Every unit other than Hours and Days, including the two values cast from
                ' integers, is added as minutes.
                Case Else
                    dtSnoozeTime = DateAdd(DateInterval.Minute, sti.Interval, Now())
            End Select
            If Integer.TryParse(Convert.ToString(appt.DataKey), intActivityID) Then
                strSQL = String.Format("UPDATE Results_Activities SET NextAlarm = {0} WHERE ActivityID = {1}", _
                       SQLDate(Program.Sys.DB_Type, dtSnoozeTime, dtSnoozeTime), intActivityID)
                Program.CommonDB.ExecuteSQL(strSQL)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer is stopped while rows refresh and restarted only if rows remain; otherwise the
    ''' form is hidden. Only rows whose due text changed are repainted.
    ''' </summary>
    Private Sub tmrDueTime_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dueTime As String = String.Empty

        Me.tmrDueTime.Stop()

        'Update the "Due in" times for the items in the list view.
        'This timer is also necessary for things like the "one hour before"
        '"Multiple hours before" and "multiple minutes past" labels.
        Me.tmrDueTime.Interval = 60 * 1000 '1 minute

        For Each lviTemp As ListViewItem In Me.lvwAppointments.Items

            ' Each row here was filled by SetListItemValuesFromAppointment, so its Tag holds an
            ' Appointment and it has subitem 1.
            dueTime = Me.GetDueTimeString((DirectCast(lviTemp.Tag, Appointment)).StartDateTime)
            If Not dueTime = lviTemp.SubItems(1).Text Then
                lviTemp.SubItems(1).Text = dueTime
                Me.lvwAppointments.Invalidate(lviTemp.Bounds)
            End If
        Next

        If Me.lvwAppointments.Items.Count = 0 Then
            Me.Hide()
        Else
            Me.tmrDueTime.Start()
        End If

    End Sub

    ''' <summary>
    ''' Uses the single-reminder title for exactly one row; any other count, zero included, goes
    ''' into the multiple-reminders format.
    ''' </summary>
    Private Sub UpdateFormCaption()

        Dim nItemCount As Integer = Me.lvwAppointments.Items.Count

        If nItemCount = 1 Then
            Me.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogTitleSingleReminder")
        Else
            Me.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogTitleMultipleReminders", nItemCount)
        End If
    End Sub

    ''' <summary>
    ''' Hides the form when the list is empty. With several rows selected, it shows a generic
    ''' subject and the selection count. Otherwise it shows the start time and subject of the
    ''' focused row, or of the first row when none is focused.
    ''' </summary>
    Private Sub UpdateSelectedItemDisplay()
        Dim itemSelected As ListViewItem

        If Me.lvwAppointments.Items.Count = 0 Then
            Me.Hide()
            Exit Sub
        End If

        If Me.lvwAppointments.SelectedItems.Count > 1 Then
            'BR10351 Use Resources object instead of hardcoded string.
            Me.lblSubject.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogMultipleItemsSelectedSubject")
            Me.lblStartTime.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogMultipleItemsSelectedStartTime", Me.lvwAppointments.SelectedItems.Count)
        Else
            Dim apptSelected As Appointment
            itemSelected = Nothing
            If Me.lvwAppointments.FocusedItem Is Nothing Then
                itemSelected = Me.lvwAppointments.Items(0)
            Else
                itemSelected = Me.lvwAppointments.FocusedItem
            End If

            If Not itemSelected.Tag Is Nothing Then
                apptSelected = TryCast(itemSelected.Tag, Appointment)
                If Not apptSelected Is Nothing Then

                    'BR10351 Use resources object instead of hardcoded strings.
                    Me.lblStartTime.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogSingleItemSelectedStartTime", apptSelected.StartDateTime)
                    Me.lblSubject.Text = Infragistics.Win.UltraWinSchedule.Resources.GetString("ReminderDialogSingleItemSelectedSubject", apptSelected.Subject)
                End If
            End If
        End If
    End Sub
End Class
