' Hosts a multi-month date navigator and a stack of owner check boxes in one side pane, passing
' the navigator's calendar data and look through to callers and raising selection and owner events
' to them. The nested OutlookDateNavigator keeps day and week selections in the calendar's
' alternate selected date ranges. It tracks them with a pivot item, a drag flag and a translation
' flag that turns day drags into whole weeks once more than seven days are selected. Its selection
' methods raise BeginDateSelection through the pane; on mouse up it finds its enclosing pane by
' walking the parent chain and asks it to raise DaySelected or WeekSelected and then
' EndDateSelection. Each owner check box carries its Owner in Tag, so check changes write straight
' back to that owner's visibility.
Imports Infragistics.Win.UltraWinSchedule
Imports UltraWinSchedule = Infragistics.Win.UltraWinSchedule

Public Class OutlookCalendarPane

    Private _isNew As Boolean = True
    ''' <summary>
    ''' Created in Initialize and never replaced; CalendarInfo, CalendarLook and TrailingDaysVisible
    ''' all delegate to it, so those properties work only after Initialize has run.
    ''' </summary>
    Private _ultraMonthViewMulti1 As OutlookDateNavigator
    ''' <summary>
    ''' Starts at the same value Initialize later assigns, so that assignment takes the setter's
    ''' unchanged path and only refreshes appearances.
    ''' </summary>
    Private _viewStyle As ViewStyle = CType(4, ViewStyle)

    ''' <summary>
    ''' The four date events are raised through the Friend Fire methods below, because Visual Basic
    ''' allows RaiseEvent only inside the declaring class and the nested navigator has to trigger
    ''' them.
    ''' </summary>
    Public Event BeginDateSelection As EventHandler
    Public Event DaySelected(ByVal sender As Object, ByVal e As EventArgs)
    Public Event EndDateSelection As EventHandler
    ''' <summary>
    ''' Raised with the check box as sender and the check box's own CancelEventArgs, so a handler
    ''' that sets Cancel stops the check state from changing.
    ''' </summary>
    Public Event BeforeOwnerCheckStateChanged As EventHandler
    ''' <summary>
    ''' Raised with the pane as sender, after the owner's Visible flag has already been set from the
    ''' check box.
    ''' </summary>
    Public Event OwnerChecked As EventHandler
    Public Event WeekSelected(ByVal sender As Object, ByVal e As EventArgs)

#Region "Constructor"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Must follow InitializeComponent, because it hides and labels designer controls and adds
        ' the navigator to Panel1.
        Initialize()
        _isNew = False
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Replacing the object moves the CalendarInfoChanged handler from the old instance to the new
    ''' one, so only the current instance drives OnCalendarInfoChanged; assigning an equal instance
    ''' changes nothing. The handler is attached only through this setter.
    ''' </summary>
    Public Property CalendarInfo() As UltraCalendarInfo
        Get
            Return Me._ultraMonthViewMulti1.CalendarInfo
        End Get
        Set(ByVal value As UltraCalendarInfo)
            If Not Me._ultraMonthViewMulti1.CalendarInfo.Equals(value) Then
                RemoveHandler Me._ultraMonthViewMulti1.CalendarInfo.CalendarInfoChanged, AddressOf OnCalendarInfoChanged
                Me._ultraMonthViewMulti1.CalendarInfo = value
                AddHandler Me._ultraMonthViewMulti1.CalendarInfo.CalendarInfoChanged, AddressOf OnCalendarInfoChanged
            End If
        End Set
    End Property

    Public Property CalendarLook() As UltraCalendarLook
        Get
            Return Me._ultraMonthViewMulti1.CalendarLook
        End Get
        Set(ByVal value As UltraCalendarLook)
            Me._ultraMonthViewMulti1.CalendarLook = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes only the caption of the designer check box, which Initialize hides.
    ''' </summary>
    Public Property DefaultOwnerName() As String
        Get
            Return Me.CalendarCheckDefault.Text
        End Get
        Set(ByVal Value As String)
            Me.CalendarCheckDefault.Text = Value
        End Set
    End Property

    Public Property TrailingDaysVisible() As Boolean
        Get
            Return Me._ultraMonthViewMulti1.TrailingDaysVisible
        End Get
        Set(ByVal value As Boolean)
            Me._ultraMonthViewMulti1.TrailingDaysVisible = value
        End Set
    End Property

    Public Property ViewStyle() As ViewStyle
        Get
            Return _viewStyle
        End Get
        Set(ByVal Value As ViewStyle)
            ' The outer border of the label is cleared only when the value really changes, but
            ' RefreshAppearances runs on every assignment, including one with the current value.
            If Not Value = _viewStyle Then
                _viewStyle = Value
                Me.MyCalendarsLabel.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.None
            End If
            RefreshAppearances()
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Adds one row per owner to PnlOwners: a check box inside a panel tinted with the owner's
    ''' color scheme. A Nothing owner adds nothing. The check box keeps the owner in Tag, which the
    ''' two check handlers read back to find whose visibility to change.
    ''' </summary>
    Public Sub AddOwnerCheckBox(ByVal owner As Owner)
        If owner Is Nothing Then Exit Sub
        Dim cb As New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        With cb
            .BackColor = System.Drawing.Color.Transparent
            .Location = New System.Drawing.Point(16, 1)
            ' Names derive from the owner key, so two owners with the same Key produce controls
            ' with the same Name.
            .Name = "chk" + owner.Key
            .Size = New System.Drawing.Size(144, 16)
            .TabIndex = 6
            .Text = owner.Name
            .Tag = owner
            ' The initial state is set before the handlers are attached, so creating the row
            ' raises neither BeforeOwnerCheckStateChanged nor OwnerChecked.
            .Checked = owner.Visible
            AddHandler .BeforeCheckStateChanged, AddressOf OwnerCheckbox_BeforeCheckStateChanged
            AddHandler .CheckedChanged, AddressOf OwnerCheckbox_CheckedChanged
        End With

        Dim panel2 As New System.Windows.Forms.Panel
        With panel2
            ' Reads CalendarLook, so the navigator must already exist; the owner's resolved scheme
            ' supplies the row color.
            .BackColor = owner.GetResolvedOutlook2007ColorScheme(CalendarLook).BaseColor
            .Controls.AddRange(New System.Windows.Forms.Control() {cb})
            .Location = New System.Drawing.Point(0, PnlOwners.Bottom - 1)
            .Name = "panel2"
            .Size = New System.Drawing.Size(162, 18)
            .TabStop = False
        End With

        Me.PnlOwners.Controls.Add(panel2)

        With panel2
            ' Windows Forms docks controls from the back of the z-order to the front; bringing the
            ' new panel to the front docks it last, so it lands below every earlier row and owners
            ' appear in the order added. Docking also replaces the location set above.
            .Dock = DockStyle.Top
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Styles the calendars header: the label gets a vertical gradient with bold text taken from
    ''' the Office 2007 navigation pane colors, and the panel behind it takes the base color of the
    ''' look's default Outlook 2007 scheme.
    ''' </summary>
    Public Sub RefreshAppearances()
        PnlMyCalendar.BackColor = System.Drawing.Color.FromArgb(255, 255, 213)

        Dim app As New Infragistics.Win.Appearance
        app = New Infragistics.Win.Appearance()

        Dim scheme As Outlook2007ColorScheme = CalendarLook.Outlook2007ColorSchemes.DefaultScheme

        app.BackColor = Infragistics.Win.Office2007ColorTable.Colors.OutlookNavPaneCurrentGroupHeaderGradientLight
        app.BackColor2 = Infragistics.Win.Office2007ColorTable.Colors.OutlookNavPaneCurrentGroupHeaderGradientDark
        app.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        app.ForeColor = Infragistics.Win.Office2007ColorTable.Colors.OutlookNavPaneCurrentGroupHeaderForecolor

        ' After SetCurrentOwnerColorScheme, the current owner also uses this default scheme, so
        ' its row color can match this panel.
        PnlMyCalendar.BackColor = scheme.BaseColor

        app.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        app.TextHAlign = Infragistics.Win.HAlign.Left
        app.TextVAlign = Infragistics.Win.VAlign.Middle
        app.BorderColor = Infragistics.Win.Office2007ColorTable.Colors.OutlookNavPaneLabelItemGradientDark

        MyCalendarsLabel.Appearance = app
    End Sub

    ''' <summary>
    ''' Excludes the blue base color from automatic scheme assignment and gives the owner the
    ''' default scheme instead. The owner must not be Nothing.
    ''' </summary>
    Public Sub SetCurrentOwnerColorScheme(ByVal currentOwner As Owner)
        With CalendarLook.Outlook2007ColorSchemes
            .DisallowAutoAssignment(.BaseColorBlue)
            currentOwner.Outlook2007ColorScheme = .DefaultScheme
        End With
    End Sub

#End Region

#Region "Internal Methods"

    ''' <summary>
    ''' Called by the navigator's select and unselect methods before they change the alternate
    ''' selection.
    ''' </summary>
    Friend Sub FireBeginDateSelection()
        RaiseEvent BeginDateSelection(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Called from two places: OnCalendarInfoChanged and the navigator's mouse-up handling.
    ''' </summary>
    Friend Sub FireDaySelectedEvent()
        RaiseEvent DaySelected(Me, New EventArgs)
    End Sub

    Friend Sub FireEndDateSelection()
        RaiseEvent EndDateSelection(Me, New EventArgs)
    End Sub

    Friend Sub FireWeekSelectedEvent()
        RaiseEvent WeekSelected(Me, New EventArgs)
    End Sub

#End Region

#Region "Privates"
#Region "Initialization"

    ''' <summary>
    ''' Builds the navigator in code between SuspendLayout and ResumeLayout, so the pane lays out
    ''' once after all controls are in place.
    ''' </summary>
    Private Sub Initialize()
        Me.SuspendLayout()

        Me.CalendarCheckDefault.Visible = False

        Me._ultraMonthViewMulti1 = New OutlookDateNavigator()
        Me._ultraMonthViewMulti1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        Me._ultraMonthViewMulti1.BackColor = System.Drawing.SystemColors.Window
        Me._ultraMonthViewMulti1.Location = New System.Drawing.Point(10, 8)
        Me._ultraMonthViewMulti1.Name = "ultraMonthViewMulti1"
        Me._ultraMonthViewMulti1.Size = New System.Drawing.Size(146, 146)
        Me._ultraMonthViewMulti1.TabIndex = 0
        ' Selections go to AlternateSelectedDateRanges, the collection the navigator's selection
        ' methods write and OnCalendarInfoChanged reacts to.
        Me._ultraMonthViewMulti1.UseAlternateSelectedDateRanges = True
        Me.Panel1.Controls.Add(Me._ultraMonthViewMulti1)

        MyCalendarsLabel.Text = "Calendars for:"

        ' Goes through the property setter, which calls RefreshAppearances; that reads
        ' CalendarLook through the navigator, so this line must stay after the navigator is
        ' created.
        ViewStyle = CType(4, ViewStyle)

        Me.ResumeLayout()
    End Sub

#End Region

    ''' <summary>
    ''' Keeps the navigator in step with selection changes: when the alternate selected ranges
    ''' change and are not empty, it scrolls the navigator to the month of the first range's start
    ''' and raises DaySelected. An empty selection raises nothing.
    ''' </summary>
    Private Sub OnCalendarInfoChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.CalendarInfoChangedEventArgs)
        ' PropId is checked for the PropertyIds type before the cast, so ids of any other type
        ' fall through without an exception.
        If TypeOf e.PropChangeInfo.PropId Is Infragistics.Win.UltraWinSchedule.PropertyIds _
        AndAlso CType(e.PropChangeInfo.PropId, Infragistics.Win.UltraWinSchedule.PropertyIds) = Infragistics.Win.UltraWinSchedule.PropertyIds.AlternateSelectedDateRanges Then
            Dim ranges As SelectedDateRanges = CalendarInfo.AlternateSelectedDateRanges
            If ranges.Count > 0 Then
                ' Only the first range in the collection counts: if it runs from the 5th to the
                ' 7th and another covers the 20th, the navigator scrolls to the month holding the
                ' 5th.
                Dim selStart As DateTime = ranges(0).StartDate
                Dim selDay As Day = CalendarInfo.GetDay(selStart, True)
                Me._ultraMonthViewMulti1.EnsureVisible(selDay.Month)
                FireDaySelectedEvent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts with Cancel set, so changes from a check box without an Owner in Tag are refused; for
    ''' an owner's box Cancel is reset and the same args go to BeforeOwnerCheckStateChanged, letting
    ''' the host decide.
    ''' </summary>
    Private Sub OwnerCheckbox_BeforeCheckStateChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        e.Cancel = True
        Dim checkBox As Infragistics.Win.UltraWinEditors.UltraCheckEditor = TryCast(sender, Infragistics.Win.UltraWinEditors.UltraCheckEditor)
        If Not checkBox Is Nothing Then
            Dim owner As Owner = TryCast(checkBox.Tag, Owner)
            If Not owner Is Nothing Then
                e.Cancel = False
                RaiseEvent BeforeOwnerCheckStateChanged(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the new check state into the tagged owner's Visible flag, then raises OwnerChecked;
    ''' boxes without an Owner are ignored.
    ''' </summary>
    Private Sub OwnerCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim checkBox As Infragistics.Win.UltraWinEditors.UltraCheckEditor = TryCast(sender, Infragistics.Win.UltraWinEditors.UltraCheckEditor)
        If Not checkBox Is Nothing Then
            Dim owner As Owner = TryCast(checkBox.Tag, Owner)
            If Not owner Is Nothing Then
                owner.Visible = checkBox.Checked
                RaiseEvent OwnerChecked(Me, New EventArgs)
            End If
        End If
    End Sub
#End Region

#Region "Class OutlookDateNavigator"
    ''' <summary>
    ''' Month navigator that selects days or whole weeks in the alternate selected ranges. It keeps
    ''' drag state between calls and caps the selection size at 14 days for day selection and 42
    ''' days for week or translated selection.
    ''' </summary>
    Public Class OutlookDateNavigator
        Inherits UltraMonthViewMulti

#Region "Private Members"

        ''' <summary>
        ''' Kind of the last selection change, read by OnMouseUp to choose DaySelected or
        ''' WeekSelected.
        ''' </summary>
        Private Enum DateSelectionType
            None = 0
            Day = 1
            Week = 2
        End Enum

        ''' <summary>
        ''' Item a range drag starts from: an unwrapped Day or Week (never a proxy) or Nothing.
        ''' Range spans run from it to the current item.
        ''' </summary>
        Private pivotItem As Infragistics.Shared.ISelectableItem = Nothing
        ''' <summary>
        ''' Snapshot of the ranges taken by SetInitialSelection; created on first use.
        ''' </summary>
        Private initialSelection As System.Collections.ArrayList = Nothing
        ''' <summary>
        ''' Set by SetPivotItem and cleared on mouse up; translation mode can start only while it is
        ''' True.
        ''' </summary>
        Private isInDragSelectMode As Boolean = False
        ''' <summary>
        ''' Once True, day drags are widened to whole weeks until the next mouse up.
        ''' </summary>
        Private isInTranslationMode As Boolean = False
        Private lastDateSelectionType As OutlookDateNavigator.DateSelectionType = OutlookDateNavigator.DateSelectionType.None
#End Region

#Region "Constructor"

        Public Sub New()
            ' Seeds the pivot with the active day, or today's Day when none is active, so a range
            ' selection has a start before any click.
            Me.pivotItem = If(Me.CalendarInfo.ActiveDay Is Nothing, Me.CalendarInfo.GetDay(DateTime.Today, True), Me.CalendarInfo.ActiveDay)
        End Sub

#End Region

#Region "Private Properties"

        ''' <summary>
        ''' Walks up the parent chain to the nearest enclosing pane; returns Nothing when the
        ''' navigator is not inside one, which OnMouseUp checks before raising events.
        ''' </summary>
        Private ReadOnly Property OutlookCalendarPane() As OutlookCalendarPane
            Get
                Dim par As Control = Me.Parent
                While par IsNot Nothing
                    If TypeOf par Is OutlookCalendarPane Then
                        Return TryCast(par, OutlookCalendarPane)
                    End If
                    par = par.Parent
                End While
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Shorthand for the calendar's alternate selected ranges, the same collection the pane's
        ''' OnCalendarInfoChanged watches.
        ''' </summary>
        Private ReadOnly Property SelectedDateRanges() As SelectedDateRanges
            Get
                Return CalendarInfo.AlternateSelectedDateRanges
            End Get
        End Property
#End Region

#Region "Overrides"

        ''' <summary>
        ''' A plain left click over a month clears the alternate selection before the base control
        ''' handles the click, so it starts a new selection. Holding Ctrl keeps the existing ranges,
        ''' and clicks outside any month or with other buttons clear nothing.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim visibleMonth As UltraWinSchedule.MonthViewMulti.VisibleMonth
            visibleMonth = Me.GetMonthFromPoint(e.X, e.Y)
            If Not visibleMonth Is Nothing Then
                If e.Button = Windows.Forms.MouseButtons.Left AndAlso ((Control.ModifierKeys And Keys.Control) = Keys.None) Then
                    Me.SelectedDateRanges.Clear()
                End If
            End If

            MyBase.OnMouseDown(e)
        End Sub

#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Returns False when the item is a day or week, or a proxy for one, after making a day the
        ''' active day; weeks change nothing. Any other item returns True to leave the default
        ''' behavior in place.
        ''' </summary>
        Private Function ActivateItem(ByVal item As Infragistics.Shared.ISelectableItem) As Boolean
            Dim dayProxy As UltraWinSchedule.DaySelectableItemProxy = TryCast(item, UltraWinSchedule.DaySelectableItemProxy)
            Dim weekProxy As UltraWinSchedule.WeekSelectableItemProxy = TryCast(item, UltraWinSchedule.WeekSelectableItemProxy)
            Dim day As UltraWinSchedule.Day = If(dayProxy IsNot Nothing, dayProxy.Day, TryCast(item, UltraWinSchedule.Day))
            Dim week As UltraWinSchedule.Week = If(weekProxy IsNot Nothing, weekProxy.Week, TryCast(item, UltraWinSchedule.Week))

            If Not (day Is Nothing AndAlso week Is Nothing) Then
                If Not day Is Nothing Then
                    CalendarInfo.ActiveDay = day
                End If
                Return False
            End If

            ' default behavior
            Return True
        End Function

        ''' <summary>
        ''' Does nothing when no snapshot has been taken yet.
        ''' </summary>
        Private Sub ClearInitialSelection()
            If Not initialSelection Is Nothing Then
                initialSelection.Clear()
            End If
        End Sub

        Private Sub DoDragScrollHorizontal(ByVal timerInterval As Integer)

        End Sub

        Private Sub DoDragScrollVertical(ByVal timerInterval As Integer)

        End Sub

        Private Function DoesDragNeedScrollHorizontal(ByVal MouseLoc As System.Drawing.Point, ByRef timerInterval As Integer) As Boolean
            Return False
        End Function

        Private Function DoesDragNeedScrollVertical(ByVal MouseLoc As System.Drawing.Point, ByRef timerInterval As Integer) As Boolean
            Return False
        End Function

        Private Sub EnterSnakingMode(ByVal item As Infragistics.Shared.ISelectableItem)
            '!! Do nothing rather then snake selection
        End Sub

        Private Function GetControl() As System.Windows.Forms.Control
            Return MyBase.MonthCalendarControl
        End Function

        ''' <summary>
        ''' Ignores the item and always returns the stored pivot.
        ''' </summary>
        Private Function GetPivotItem(ByVal item As Infragistics.Shared.ISelectableItem) As Infragistics.Shared.ISelectableItem
            Return pivotItem

        End Function

        Private Function GetSelectionStrategy(ByVal item As Infragistics.Shared.ISelectableItem) As Infragistics.Win.ISelectionStrategy
            Return MyBase.SelectionStrategy
        End Function

        ''' <summary>
        ''' Produces the date span covering both weeks regardless of argument order. Both outputs
        ''' are set to today before the null check, so a caller that catches the
        ''' ArgumentNullException sees today in both.
        ''' </summary>
        Private Sub GetStartAndEndDateFromWeeks(ByVal week1 As UltraWinSchedule.Week, ByVal week2 As UltraWinSchedule.Week, ByRef startDate As DateTime, ByRef endDate As DateTime)
            startDate = DateTime.Today
            endDate = DateTime.Today

            If week1 Is Nothing OrElse week2 Is Nothing Then
                Throw New ArgumentNullException()
            End If

            ' Example: a week1 starting on the 10th and a week2 on the 3rd take the else branch
            ' below, giving the 3rd through the last date of week1, the 16th for a seven-day week.
            If week1.FirstDate = week2.FirstDate Then
                startDate = week1.FirstDate
                endDate = week1.LastDate
            Else
                If week1.FirstDate < week2.FirstDate Then
                    startDate = week1.FirstDate
                    endDate = week2.LastDate
                Else
                    startDate = week2.FirstDate
                    endDate = week1.LastDate
                End If
            End If
        End Sub

        ''' <summary>
        ''' Refuses to mix kinds during a drag: a Day pivot rejects weeks and a Week pivot rejects
        ''' days, proxies included. The pivot is stored unwrapped, so only the item needs the proxy
        ''' checks; with a Nothing pivot everything passes.
        ''' </summary>
        Private Function IsItemSelectableWithCurrentSelection(ByVal item As Infragistics.Shared.ISelectableItem) As Boolean
            ' don't allow day selection when a week is in the pivotItem
            '

            If TypeOf pivotItem Is UltraWinSchedule.Day AndAlso (TypeOf item Is UltraWinSchedule.Week OrElse TypeOf item Is UltraWinSchedule.WeekSelectableItemProxy) Then
                Return False
            End If

            If TypeOf pivotItem Is UltraWinSchedule.Week AndAlso (TypeOf item Is UltraWinSchedule.Day OrElse TypeOf item Is UltraWinSchedule.DaySelectableItemProxy) Then
                Return False
            End If

            Return True
        End Function

        Private Function IsMaxSelectedItemsExceeded(ByVal item As Infragistics.Shared.ISelectableItem) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Returns Nothing when no month is shown or the item is neither a day nor a week; days are
        ''' resolved relative to the pivot, weeks by point alone.
        ''' </summary>
        Private Function ItemNearestPoint(ByVal point As System.Drawing.Point, ByVal item As Infragistics.Shared.ISelectableItem) As Infragistics.Shared.ISelectableItem
            If Me.VisibleMonths.Count = 0 OrElse item Is Nothing Then
                Return Nothing
            End If

            Dim dayProxy As UltraWinSchedule.DaySelectableItemProxy = TryCast(item, UltraWinSchedule.DaySelectableItemProxy)
            Dim weekProxy As UltraWinSchedule.WeekSelectableItemProxy = TryCast(item, UltraWinSchedule.WeekSelectableItemProxy)
            Dim day As UltraWinSchedule.Day = If(dayProxy IsNot Nothing, dayProxy.Day, TryCast(item, UltraWinSchedule.Day))
            Dim week As UltraWinSchedule.Week = If(weekProxy IsNot Nothing, weekProxy.Week, TryCast(item, UltraWinSchedule.Week))

            If Not day Is Nothing Then
                Return Me.DayNearestPoint(point, Me.CalendarControlUIElement, Me.pivotItem)
            ElseIf Not week Is Nothing Then
                Return Me.WeekNearestPoint(point, Me.CalendarControlUIElement)
            End If

            Return Nothing
        End Function

        Private Sub OnDragEnd(ByVal cancelled As Boolean)
        End Sub

        Private Sub OnDragMove(ByRef msginfo As Infragistics.Win.MouseMessageInfo)
            ' Note:  if CaptureMouseMessage is true (during a drag-selection) this
            ' method will not be called.  if you want this method to be called
            ' return false from the OnMouseDown call that initiates the drag
            ' selection mode.
        End Sub

        Private Function OnDragStart(ByVal item As Infragistics.Shared.ISelectableItem, ByVal mousePosition As System.Drawing.Point) As Boolean
            ' Note:  returning false from a drag-initiator like OnDragStart (OnMouseDown does the same)
            ' will result in CaptureMouseMessage being set to false during the drag.  this will
            ' prevent OnDragMove from being called (it succeeds the last call of method).
            Return True
        End Function

        ''' <summary>
        ''' Ends a drag: clears both modes, then, when inside a pane, raises the selection event for
        ''' the last recorded kind followed by EndDateSelection. It resets the kind to None, so a
        ''' later mouse up without a selection raises only EndDateSelection.
        ''' </summary>
        Private Sub OnMouseUp(ByRef msginfo As Infragistics.Win.MouseMessageInfo)
            Me.isInDragSelectMode = False
            Me.isInTranslationMode = False

            Dim calendar As OutlookCalendarPane = Me.OutlookCalendarPane
            If Not calendar Is Nothing Then
                If Me.lastDateSelectionType = DateSelectionType.Day Then
                    calendar.FireDaySelectedEvent()
                ElseIf Me.lastDateSelectionType = DateSelectionType.Week Then
                    calendar.FireWeekSelectedEvent()

                End If
                Me.OutlookCalendarPane.FireEndDateSelection()
            End If
            Me.lastDateSelectionType = OutlookDateNavigator.DateSelectionType.None
        End Sub

        ''' <summary>
        ''' Selects one day or one week, returning True when it did. Day selection flags the Day in
        ''' the alternate ranges; week selection adds the week's first-to-last span.
        ''' </summary>
        Private Function SelectItem(ByVal item As Infragistics.Shared.ISelectableItem, ByVal clearExistingSelection As Boolean) As Boolean
            Dim dayProxy As UltraWinSchedule.DaySelectableItemProxy = TryCast(item, UltraWinSchedule.DaySelectableItemProxy)
            Dim weekProxy As UltraWinSchedule.WeekSelectableItemProxy = TryCast(item, UltraWinSchedule.WeekSelectableItemProxy)
            Dim day As UltraWinSchedule.Day = If(dayProxy IsNot Nothing, dayProxy.Day, TryCast(item, UltraWinSchedule.Day))
            Dim week As UltraWinSchedule.Week = If(weekProxy IsNot Nothing, weekProxy.Week, TryCast(item, UltraWinSchedule.Week))

            ' default behavior. we have no window focus indictor here so as soon
            ' as we know that something can be selected we fire a begin date selection event.
            '
            If (day IsNot Nothing OrElse week IsNot Nothing) Then
                ' restriction on selecting more than 2 weeks
                If (day IsNot Nothing) AndAlso (CType(Me.SelectedDateRanges, UltraWinSchedule.SelectedDateRanges).SelectedDaysCount >= 14) Then
                    ' Example: with 14 days already selected, another day is refused with False
                    ' and no BeginDateSelection, while a week is still taken until 42 days are
                    ' selected.
                    Return False
                End If
                ' restriction on selecting more than 6 weeks
                If (week IsNot Nothing) AndAlso (CType(Me.SelectedDateRanges, UltraWinSchedule.SelectedDateRanges).SelectedDaysCount >= 42) Then
                    Return False
                End If

                ' Raised only after both caps pass, so a refused item raises nothing.
                Me.OutlookCalendarPane.FireBeginDateSelection()

                If clearExistingSelection Then
                    Me.SelectedDateRanges.Clear()
                End If

                If Not day Is Nothing Then
                    day.SelectedInAlternateDateRanges = True
                ElseIf Not week Is Nothing Then
                    Me.SelectedDateRanges.Add(week.FirstDate, week.LastDate)
                End If
                Me.lastDateSelectionType = If(Not day Is Nothing, Results.OutlookCalendarPane.OutlookDateNavigator.DateSelectionType.Day, Results.OutlookCalendarPane.OutlookDateNavigator.DateSelectionType.Week)
                Return True
            End If

            ' default behavior
            Return False
        End Function

        ''' <summary>
        ''' Extends the selection from the pivot to the item. Day drags span pivot day to item day,
        ''' clamped to 14 days; week drags and translated day drags span whole weeks via
        ''' GetStartAndEndDateFromWeeks, clamped to 42 days.
        ''' </summary>
        Private Function SelectRange(ByVal item As Infragistics.Shared.ISelectableItem, ByVal clearExistingSelection As Boolean) As Boolean

            Dim dayProxy As UltraWinSchedule.DaySelectableItemProxy = TryCast(item, UltraWinSchedule.DaySelectableItemProxy)
            Dim weekProxy As UltraWinSchedule.WeekSelectableItemProxy = TryCast(item, UltraWinSchedule.WeekSelectableItemProxy)
            Dim day As UltraWinSchedule.Day = If(dayProxy IsNot Nothing, dayProxy.Day, TryCast(item, UltraWinSchedule.Day))
            Dim week As UltraWinSchedule.Week = If(weekProxy IsNot Nothing, weekProxy.Week, TryCast(item, UltraWinSchedule.Week))

            If Not Me.isInTranslationMode Then
                ' Translation starts when a day is dragged in drag select mode and the selection
                ' already holds more than 7 days. Once an earlier step of the drag has left 8 or
                ' more days selected, the next step switches to whole weeks.
                Me.isInTranslationMode = Not day Is Nothing _
                AndAlso Me.isInDragSelectMode _
                AndAlso CType(Me.SelectedDateRanges, UltraWinSchedule.SelectedDateRanges).SelectedDaysCount > 7
            End If

            If Not day Is Nothing OrElse Not week Is Nothing Then
                Me.OutlookCalendarPane.FireBeginDateSelection()

                If clearExistingSelection Then
                    Me.SelectedDateRanges.Clear()
                End If

                Dim startDate As DateTime = DateTime.Today
                Dim endDate As DateTime = DateTime.Today
                If Not day Is Nothing Then
                    ' In translation the span runs from the first date of the pivot's week to the
                    ' last date of the item's week, in whichever order they fall.
                    If Me.isInTranslationMode Then
                        ' these must be day objects if we're in translation mode.
                        '
                        Dim dowDay As UltraWinSchedule.Day = TryCast(Me.pivotItem, UltraWinSchedule.Day)
                        Dim dowFirstWeek As UltraWinSchedule.Week = dowDay.Week
                        Dim dowLastWeek As UltraWinSchedule.Week = day.Week
                        Me.GetStartAndEndDateFromWeeks(dowFirstWeek, dowLastWeek, startDate, endDate)
                    Else
                        ' When the pivot is not a Day, start and end stay at today and a one-day
                        ' range for today is added.
                        Dim dowPivotDay As UltraWinSchedule.Day = TryCast(Me.pivotItem, UltraWinSchedule.Day)
                        If Not dowPivotDay Is Nothing Then
                            startDate = dowPivotDay.Date
                            endDate = day.Date
                        End If
                    End If
                ElseIf Not week Is Nothing Then
                    Dim dowFirstWeek As UltraWinSchedule.Week = TryCast(Me.pivotItem, UltraWinSchedule.Week)
                    Me.GetStartAndEndDateFromWeeks(dowFirstWeek, week, startDate, endDate)
                End If

                ' restriction on selecting more than 2 weeks
                '
                Dim diff As TimeSpan = endDate.Subtract(startDate)
                Dim last As Integer = 14
                ' Week drags and translated day drags use the 42-day cap instead of 14.
                If Not week Is Nothing OrElse Me.isInTranslationMode Then
                    last = 42
                End If

                ' Clamp the end to the pivot start plus the limit. Example: a day drag from the
                ' 1st to the 20th gives 19 > 14, so the end becomes the 15th. With a week or
                ' translation limit of 42, a span from the 1st is cut to end on the 1st plus 42
                ' days. An end before the start is clamped to the pivot start minus the limit.
                If CInt(diff.TotalDays) > last Then
                    endDate = startDate.AddDays(last)
                ElseIf CInt(diff.TotalDays) < -last Then
                    endDate = startDate.AddDays(-last)
                End If

                Me.SelectedDateRanges.Add(startDate, endDate)
                ' Translated drags are reported as week selections, so OnMouseUp raises
                ' WeekSelected for them.
                If Not week Is Nothing OrElse Me.isInTranslationMode Then
                    Me.lastDateSelectionType = Results.OutlookCalendarPane.OutlookDateNavigator.DateSelectionType.Week
                Else
                    Me.lastDateSelectionType = Results.OutlookCalendarPane.OutlookDateNavigator.DateSelectionType.Day
                End If
                Return True
            End If

            ' default behavior
            Return False
        End Function

        ''' <summary>
        ''' Copies the current range objects into the snapshot list; the item argument is not used.
        ''' </summary>
        Private Sub SetInitialSelection(ByVal item As Infragistics.Shared.ISelectableItem)
            If Me.initialSelection Is Nothing Then
                Me.initialSelection = New System.Collections.ArrayList()
            End If

            Me.initialSelection.Clear()
            For Each range As UltraWinSchedule.DateRange In Me.SelectedDateRanges
                Me.initialSelection.Add(range)
            Next
        End Sub

        ''' <summary>
        ''' Always enters drag select mode. For a single select it makes the unwrapped day or week
        ''' the new pivot, clearing the selection first when the kind differs from the previous
        ''' pivot; for a range select the pivot stays as it is.
        ''' </summary>
        Private Sub SetPivotItem(ByVal item As Infragistics.Shared.ISelectableItem, ByVal isRangeSelect As Boolean)
            Me.isInDragSelectMode = True

            If Not isRangeSelect Then
                Dim dayProxy As UltraWinSchedule.DaySelectableItemProxy = TryCast(item, UltraWinSchedule.DaySelectableItemProxy)
                Dim weekProxy As UltraWinSchedule.WeekSelectableItemProxy = TryCast(item, UltraWinSchedule.WeekSelectableItemProxy)
                Dim day As UltraWinSchedule.Day = If(dayProxy IsNot Nothing, dayProxy.Day, TryCast(item, UltraWinSchedule.Day))
                Dim week As UltraWinSchedule.Week = If(weekProxy IsNot Nothing, weekProxy.Week, TryCast(item, UltraWinSchedule.Week))

                If Not day Is Nothing Then
                    If Not TypeOf Me.pivotItem Is UltraWinSchedule.Day Then
                        Me.SelectedDateRanges.Clear()
                    End If
                    ' pivotItem is the thing we drag-select from.
                    ' this can only be a day or a week and must remain the same object
                    ' throughout the drag operation.
                    '
                    Me.pivotItem = day
                ElseIf Not week Is Nothing Then
                    If Not TypeOf Me.pivotItem Is UltraWinSchedule.Week Then
                        Me.SelectedDateRanges.Clear()
                    End If
                    ' pivotItem is the thing we drag-select from.
                    ' this can only be a day or a week and must remain the same object
                    ' throughout the drag operation.
                    '
                    Me.pivotItem = week
                Else
                    ' Items that are neither day nor week leave no pivot, so a later day range in
                    ' SelectRange stays at today.
                    Me.pivotItem = Nothing
                End If
            End If
        End Sub

        Private Sub TranslateItem(ByRef item As Infragistics.Shared.ISelectableItem)
        End Sub

        ''' <summary>
        ''' Deselects one day or one week and returns True when it did; a day clears its flag in the
        ''' alternate ranges, and a week removes its first-to-last span.
        ''' </summary>
        Private Function UnselectItem(ByVal item As Infragistics.Shared.ISelectableItem, ByVal clearExistingSelection As Boolean) As Boolean
            Dim dayProxy As UltraWinSchedule.DaySelectableItemProxy = TryCast(item, UltraWinSchedule.DaySelectableItemProxy)
            Dim weekProxy As UltraWinSchedule.WeekSelectableItemProxy = TryCast(item, UltraWinSchedule.WeekSelectableItemProxy)
            Dim day As UltraWinSchedule.Day = If(dayProxy IsNot Nothing, dayProxy.Day, TryCast(item, UltraWinSchedule.Day))
            Dim week As UltraWinSchedule.Week = If(weekProxy IsNot Nothing, weekProxy.Week, TryCast(item, UltraWinSchedule.Week))

            ' restriction on un-selecting more than 2 weeks
            '
            If (CType(Me.SelectedDateRanges, UltraWinSchedule.SelectedDateRanges).SelectedDaysCount > 14) AndAlso (Not day Is Nothing) Then
                ' Example: with 15 days selected, deselecting a day returns False and raises
                ' nothing, while 14 or fewer allow it; weeks are not capped here.
                Return False
            End If

            ' default behavior
            '
            If Not day Is Nothing OrElse Not week Is Nothing Then
                Me.OutlookCalendarPane.FireBeginDateSelection()

                If clearExistingSelection Then
                    Me.SelectedDateRanges.Clear()
                End If

                If Not day Is Nothing Then
                    day.SelectedInAlternateDateRanges = False
                ElseIf Not week Is Nothing Then
                    Me.SelectedDateRanges.Remove(week.FirstDate, week.LastDate)
                End If
                Me.lastDateSelectionType = If(Not day Is Nothing, Results.OutlookCalendarPane.OutlookDateNavigator.DateSelectionType.Day, Results.OutlookCalendarPane.OutlookDateNavigator.DateSelectionType.Week)
                Return True
            End If
            ' default behavior
            Return False
        End Function

        ''' <summary>
        ''' After raising BeginDateSelection and an optional clear, adds the span from the pivot to
        ''' the item. For weeks it uses the pivot week's first date and the item week's last date,
        ''' and it applies none of the caps SelectRange uses.
        ''' </summary>
        Private Function UnselectRange(ByVal item As Infragistics.Shared.ISelectableItem, ByVal clearExistingSelection As Boolean) As Boolean
            Dim dayProxy As UltraWinSchedule.DaySelectableItemProxy = TryCast(item, UltraWinSchedule.DaySelectableItemProxy)
            Dim weekProxy As UltraWinSchedule.WeekSelectableItemProxy = TryCast(item, UltraWinSchedule.WeekSelectableItemProxy)
            Dim day As UltraWinSchedule.Day = If(dayProxy IsNot Nothing, dayProxy.Day, TryCast(item, UltraWinSchedule.Day))
            Dim week As UltraWinSchedule.Week = If(weekProxy IsNot Nothing, weekProxy.Week, TryCast(item, UltraWinSchedule.Week))

            ' default behavior
            '
            If Not day Is Nothing OrElse Not week Is Nothing Then
                Me.OutlookCalendarPane.FireBeginDateSelection()

                If clearExistingSelection Then
                    Me.SelectedDateRanges.Clear()
                End If

                If Not day Is Nothing Then
                    Dim dowPivotDay As UltraWinSchedule.Day = TryCast(Me.pivotItem, UltraWinSchedule.Day)
                    Me.SelectedDateRanges.Add(dowPivotDay.Date, day.Date)
                ElseIf Not week Is Nothing Then
                    Dim dowFirstWeek As UltraWinSchedule.Week = TryCast(Me.pivotItem, UltraWinSchedule.Week)
                    Me.SelectedDateRanges.Add(dowFirstWeek.FirstDate, week.LastDate)
                End If
                ' Reports a week when a week was given or translation mode is still on from the
                ' drag.
                If Not week Is Nothing OrElse Me.isInTranslationMode Then
                    Me.lastDateSelectionType = Results.OutlookCalendarPane.OutlookDateNavigator.DateSelectionType.Week
                Else
                    Me.lastDateSelectionType = Results.OutlookCalendarPane.OutlookDateNavigator.DateSelectionType.Day
                End If

                Return True
            End If

            ' default behavior
            Return False
        End Function

#End Region
    End Class
#End Region

End Class
