// Stand-in for Infragistics.Win.UltraWinSchedule: calendar info (appointments, owners, days, reminders, data binding)
// and day/week/month/timeline views drawn as WinForms ListViews of the appointments in their range; the calendar
// combo is a DateTimePicker.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinSchedule
{
    public enum SnoozeIntervalUnits { Minutes, Hours, Days, Weeks, Months, MinutesBefore, HoursBefore, DaysBefore, WeeksBefore, MonthsBefore }
    public enum DisplayIntervalUnits { Minutes, Hours, Days, Weeks, Months }
    public enum TimeSlotInterval { FiveMinutes = 5, SixMinutes = 6, TenMinutes = 10, FifteenMinutes = 15, TwentyMinutes = 20, ThirtyMinutes = 30, SixtyMinutes = 60 }
    public enum DayViewGroupingStyle { DateWithinOwner, OwnerWithinDate }
    public enum OwnerDisplayStyle { Merged, Separate }
    public enum TimelineViewOwnerGroupingStyle { Merged, Separate }
    public enum ViewStyle { Default, Standard, Office2003, Office2007, Office2010 }
    public enum DayDisplayStyleEnum { Full, Short, Narrow }
    public enum YearDisplayStyleEnum { TwoDigit, FourDigit }
    public enum PropertyIds { ActiveDay, SelectedDateRanges, AlternateSelectedDateRanges, Appointments, Owners, Reminder }
    public enum AppointmentTextDisplayStyle { Default, Subject, SubjectAndLocation, Description, Automatic }
    public enum TipStyle { Default, None, Show }
    public enum TipStyleActivity { Default, Standard, Never }
    public enum TimelineViewHeaderTextFormatStyle { Default, Date, DateTime, Time, Custom }
    public enum DateIntervalUnits { Minutes, Hours, Days, Weeks, Months, Years }
    public class VisibleDayEventArgs : EventArgs { public VisibleDayEventArgs(VisibleDay d) { VisibleDay = d; } public VisibleDay VisibleDay { get; } }
    public delegate void VisibleDayEventHandler(object sender, VisibleDayEventArgs e);
    public class MoreActivityIndicatorClickedEventArgs : EventArgs { public Day Day { get; set; } public Owner Owner { get; set; } }
    public delegate void MoreActivityIndicatorClickedEventHandler(object sender, MoreActivityIndicatorClickedEventArgs e);
    public class AfterScrollEventArgs : EventArgs { }
    public delegate void AfterScrollEventHandler(object sender, AfterScrollEventArgs e);
    public class VisibleDateTimeRangeChangedEventArgs : EventArgs { }
    public delegate void VisibleDateTimeRangeChangedEventHandler(object sender, VisibleDateTimeRangeChangedEventArgs e);
    public enum DateIntervalHeaderTextFormatStyle { Default, Custom }
    public class Outlook2007ColorScheme { public Color BaseColor { get; set; } public Color DarkColor { get; set; } public Color LightColor { get; set; } }
    public class Outlook2007ColorSchemesCollection : List<Outlook2007ColorScheme>
    {
        public Outlook2007ColorScheme DefaultScheme { get; set; } = new Outlook2007ColorScheme { BaseColor = Color.SteelBlue };
        public Outlook2007ColorScheme BaseColorBlue { get; } = new Outlook2007ColorScheme { BaseColor = Color.SteelBlue };
        internal readonly List<Outlook2007ColorScheme> NotAutoAssigned = new List<Outlook2007ColorScheme>();
        public void DisallowAutoAssignment(Outlook2007ColorScheme scheme) => NotAutoAssigned.Add(scheme);
    }
    public class TimeSlot { public DateTime StartTime { get; set; } public DateTime EndTime { get; set; } }
    public class DateTimeRange { public DateTimeRange(DateTime s, DateTime e) { StartDateTime = s; EndDateTime = e; } public DateTime StartDateTime { get; } public DateTime EndDateTime { get; } }
    public enum DayOfWeekEnum { Sunday, Monday, Tuesday, Wednesday, Thursday, Friday, Saturday }

    public class DateInterval
    {
        public DateInterval() { }
        public DateInterval(int interval, DisplayIntervalUnits units) { Interval = interval; IntervalUnits = units; }
        public int Interval { get; set; } = 1;
        public DisplayIntervalUnits IntervalUnits { get; set; }
        public string HeaderTextFormat { get; set; }
        public DateIntervalHeaderTextFormatStyle HeaderTextFormatStyle { get; set; }
        // Files that import this namespace also use VB's DateAdd(DateInterval.Day/Minute, ...).
        public const Microsoft.VisualBasic.DateInterval Day = Microsoft.VisualBasic.DateInterval.Day, Minute = Microsoft.VisualBasic.DateInterval.Minute, Hour = Microsoft.VisualBasic.DateInterval.Hour, Month = Microsoft.VisualBasic.DateInterval.Month;
    }
    public class DateRange
    {
        public DateRange(DateTime start, DateTime end) { StartDate = start.Date; EndDate = end.Date; }
        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }
    }
    public class SelectedDateRanges : List<DateRange>
    {
        internal UltraCalendarInfo Info;
        public DateRange Add(DateTime start, DateTime end) { var r = new DateRange(start, end); Add(r); return r; }
        public DateRange Add(DateTime date) => Add(date, date);
        public DateRange Add(DateTime date, int numberOfDays) => Add(date, date.AddDays(numberOfDays));
        public void Remove(DateTime start, DateTime end) => RemoveAll(r => r.StartDate >= start.Date && r.EndDate <= end.Date);
        public int SelectedDaysCount => this.Sum(r => (int)(r.EndDate - r.StartDate).TotalDays + 1);
        public IEnumerable<Day> Days => this.SelectMany(r => Enumerable.Range(0, (int)(r.EndDate - r.StartDate).TotalDays + 1).Select(i => Info.GetDay(r.StartDate.AddDays(i), true)));
        public void Range(DateTime start, DateTime end) { Clear(); Add(start, end); }
    }

    public class Day : ISelectableItem
    {
        internal UltraCalendarInfo Info;
        internal Day(UltraCalendarInfo info, DateTime d) { Info = info; Date = d.Date; }
        public DateTime Date { get; }
        public int Month => Date.Month;
        public AppointmentsSubsetCollection GetAppointments() => Appointments;
        public AppointmentsSubsetCollection GetAppointments(DateTime start, DateTime end) => new AppointmentsSubsetCollection(Appointments.Where(a => a.IsInDateRange(start, end)));
        public bool Selected { get => Info.SelectedDateRanges.Any(r => Date >= r.StartDate && Date <= r.EndDate); set { if (value && !Selected) Info.SelectedDateRanges.Add(Date); } }
        public bool SelectedInAlternateDateRanges { get; set; }
        public AppointmentsSubsetCollection Appointments => new AppointmentsSubsetCollection(Info.Appointments.Where(a => a.StartDateTime.Date <= Date && a.EndDateTime >= Date));
        public Week Week => Info.GetWeek(Date);
        public DayOfWeek DayOfWeek => Info.DaysOfWeek[Date.DayOfWeek];
        public Appearance Appearance { get; set; } = new Appearance();
        public bool Activated => Info.ActiveDay?.Date == Date;
        public bool Enabled { get; set; } = true;
        public Day NextDay => Info.GetDay(Date.AddDays(1), true);
    }
    public class VisibleDay : Day { public VisibleDay(UltraCalendarInfo i, DateTime d) : base(i, d) { } }
    public class VisibleDaysCollection : List<VisibleDay> { public new VisibleDayEnumerator GetEnumerator() => new VisibleDayEnumerator(this); }
    public class VisibleDayEnumerator
    {
        private readonly List<VisibleDay> days; private int index = -1;
        internal VisibleDayEnumerator(List<VisibleDay> d) { days = d; }
        public VisibleDay Current => days[index];
        public bool MoveNext() => ++index < days.Count;
    }
    public class Week : ISelectableItem
    {
        internal Week(UltraCalendarInfo info, DateTime first) { Info = info; FirstDate = first; }
        internal UltraCalendarInfo Info;
        public DateTime FirstDate { get; }
        public DateTime LastDate => FirstDate.AddDays(6);
        public AppointmentsSubsetCollection Appointments => Info.GetAppointmentsInRange(FirstDate, LastDate.AddDays(1));
        public Day[] Days => Enumerable.Range(0, 7).Select(i => Info.GetDay(FirstDate.AddDays(i), true)).ToArray();
    }
    public class DayOfWeek
    {
        internal DayOfWeek(System.DayOfWeek d) { DayOfTheWeek = d; }
        public System.DayOfWeek DayOfTheWeek { get; }
        public bool Visible { get; set; } = true;
        private const bool d_work = true;
        public Appearance Appearance { get; set; } = new Appearance();
    }
    public class DaysOfWeekCollection : IEnumerable<DayOfWeek>
    {
        private readonly DayOfWeek[] days = Enumerable.Range(0, 7).Select(i => new DayOfWeek((System.DayOfWeek)i)).ToArray();
        public DayOfWeek this[System.DayOfWeek d] => days[(int)d];
        public DayOfWeek this[int i] => days[i];
        public IEnumerator<DayOfWeek> GetEnumerator() => ((IEnumerable<DayOfWeek>)days).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
    public class DaySelectableItemProxy : ISelectableItem { public Day Day { get; set; } }
    public class WeekSelectableItemProxy : ISelectableItem { public Week Week { get; set; } }

    public class Reminder
    {
        internal Appointment Appointment;
        public bool Enabled { get; set; }
        public int DisplayInterval { get; set; } = 15;
        public DisplayIntervalUnits DisplayIntervalUnits { get; set; }
        public bool Snoozed { get; set; }
        public DateTime SnoozeTime { get; private set; }
        public DateTime ReminderTime => Snoozed ? SnoozeTime : Appointment.StartDateTime - Interval(DisplayInterval, DisplayIntervalUnits);
        internal static TimeSpan Interval(int n, DisplayIntervalUnits u) => u == DisplayIntervalUnits.Hours ? TimeSpan.FromHours(n) : u == DisplayIntervalUnits.Days ? TimeSpan.FromDays(n) : u == DisplayIntervalUnits.Weeks ? TimeSpan.FromDays(7 * n) : TimeSpan.FromMinutes(n);
        public void Snooze(int interval, SnoozeIntervalUnits units)
        {
            var now = DateTime.Now;
            switch (units)
            {
                case SnoozeIntervalUnits.Hours: SnoozeTime = now.AddHours(interval); break;
                case SnoozeIntervalUnits.Days: SnoozeTime = now.AddDays(interval); break;
                case SnoozeIntervalUnits.Weeks: SnoozeTime = now.AddDays(7 * interval); break;
                case SnoozeIntervalUnits.Months: SnoozeTime = now.AddMonths(interval); break;
                case SnoozeIntervalUnits.MinutesBefore: SnoozeTime = Appointment.StartDateTime.AddMinutes(-interval); break;
                case SnoozeIntervalUnits.HoursBefore: SnoozeTime = Appointment.StartDateTime.AddHours(-interval); break;
                case SnoozeIntervalUnits.DaysBefore: SnoozeTime = Appointment.StartDateTime.AddDays(-interval); break;
                case SnoozeIntervalUnits.WeeksBefore: SnoozeTime = Appointment.StartDateTime.AddDays(-7 * interval); break;
                case SnoozeIntervalUnits.MonthsBefore: SnoozeTime = Appointment.StartDateTime.AddMonths(-interval); break;
                default: SnoozeTime = now.AddMinutes(interval); break;
            }
            Snoozed = true;
        }
        public void Dismiss() { Enabled = false; Snoozed = false; }
    }

    public class Appointment : SubObjectBase, ISelectableItem
    {
        public Appointment() { Reminder = new Reminder { Appointment = this }; }
        public Appointment(DateTime start, DateTime end) : this() { StartDateTime = start; EndDateTime = end; }
        public DateTime StartDateTime { get; set; }
        public DateTime EndDateTime { get; set; }
        public string Subject { get; set; }
        public string Description { get; set; }
        public string Location { get; set; }
        public bool AllDayEvent { get; set; }
        public string OwnerKey { get; set; }
        public Owner Owner { get => Info?.Owners.FirstOrDefault(o => o.Key == OwnerKey); set => OwnerKey = value?.Key; }
        public object DataKey { get; set; }
        public object BindingListObject { get; set; }
        public Reminder Reminder { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool Locked { get; set; }
        public bool Selected { get; set; }
        public bool Visible { get; set; } = true;
        public AppointmentRecurrence Recurrence { get; set; }
        public TimeSpan Duration => EndDateTime - StartDateTime;
        public Color BarColor { get; set; }
        public bool IsMultiDay => EndDateTime.Date > StartDateTime.Date;
        internal UltraCalendarInfo Info;
        public UltraCalendarInfo CalendarInfo => Info;
        public bool IsSameAppointment(Appointment other) => other != null && (ReferenceEquals(this, other) || (DataKey != null && Equals(DataKey, other.DataKey)));
        public bool IsInDateRange(DateTime start, DateTime end) => StartDateTime < end && EndDateTime >= start;
    }
    public class AppointmentRecurrence { public string Description { get; set; } }
    public class AppointmentsCollection : List<Appointment>
    {
        internal UltraCalendarInfo Info;
        public Appointment Add(DateTime start, DateTime end, string subject) => Add(start, end, subject, "");
        public Appointment Add(DateTime start, DateTime end, string subject, string ownerKey) { var a = new Appointment(start, end) { Subject = subject, OwnerKey = ownerKey, Info = Info }; Add(a); return a; }
        public Appointment Add(DateTime start, string subject) => Add(start, start.AddMinutes(30), subject);
        public new void Add(Appointment a) { a.Info = Info; base.Add(a); Info?.Changed(); }
        public new bool Remove(Appointment a) { var r = base.Remove(a); Info?.Changed(); return r; }
        public Appointment this[string key] => this.FirstOrDefault(a => a.Key == key);
        public bool Exists(string key) => this[key] != null;
    }
    public class AppointmentsSubsetCollection : IEnumerable<Appointment>
    {
        private readonly List<Appointment> list;
        internal AppointmentsSubsetCollection(IEnumerable<Appointment> a) { list = a.ToList(); }
        public int Count => list.Count;
        public Appointment this[int i] => list[i];
        public AppointmentSubsetEnumerator GetEnumerator() => new AppointmentSubsetEnumerator(list);
        IEnumerator<Appointment> IEnumerable<Appointment>.GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }
    public class AppointmentSubsetEnumerator : IEnumerator<Appointment>
    {
        private readonly IEnumerator<Appointment> e;
        public AppointmentSubsetEnumerator(IEnumerable<Appointment> a) { e = a.GetEnumerator(); }
        public Appointment Current => e.Current;
        object IEnumerator.Current => Current;
        public bool MoveNext() => e.MoveNext();
        public void Reset() => e.Reset();
        public void Dispose() => e.Dispose();
    }
    public class SelectedAppointmentsCollection : List<Appointment> { public Appointment[] All => ToArray(); }
    public class OutlookGroupByAppointmentCollection : List<Appointment> { }

    public class Owner : SubObjectBase
    {
        public Owner() { }
        public Owner(string key, string name) { Key = key; Name = name; }
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public object DataKey { get; set; }
        public string EmailAddress { get; set; }
        public object BindingListObject { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Outlook2007ColorScheme Outlook2007ColorScheme { get; set; }
        public Outlook2007ColorScheme GetResolvedOutlook2007ColorScheme(UltraCalendarLook look) => Outlook2007ColorScheme ?? look?.Outlook2007ColorSchemes.DefaultScheme ?? new Outlook2007ColorScheme();
        public bool Equals(Owner other) => other != null && other.Key == Key;
    }
    public class OwnersCollection : List<Owner>
    {
        public Owner Add(string key, string name) { var o = new Owner(key, name); Add(o); return o; }
        public Owner Add(string key) => Add(key, key);
        public Owner this[string key] => this.FirstOrDefault(o => o.Key == key);
        public bool Exists(string key) => this[key] != null;
    }

    public class AppointmentsDataBinding
    {
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public string SubjectMember { get; set; }
        public string DescriptionMember { get; set; }
        public string StartDateTimeMember { get; set; }
        public string EndDateTimeMember { get; set; }
        public string OwnerKeyMember { get; set; }
        public string DataKeyMember { get; set; }
        public string LocationMember { get; set; }
        public string AllDayEventMember { get; set; }
        public string ReminderEnabledMember { get; set; }
        public string ReminderIntervalMember { get; set; }
        public string ReminderUnitsMember { get; set; }
        public Control BindingContextControl { get; set; }
        public void SetDataBinding(object ds, string member) { DataSource = ds; DataMember = member; }
        public void Refresh() => RefreshData();
        // Makes the calendar's appointments from the bound list's items, read through the member names.
        public void RefreshData()
        {
            if (Info == null) return;
            foreach (var a in bound) Info.Appointments.Remove(a);
            bound.Clear();
            if (!(DataSource is System.Collections.IEnumerable items)) return;
            foreach (var item in items)
            {
                var props = TypeDescriptor.GetProperties(item);
                object Get(string member) => string.IsNullOrEmpty(member) ? null : props[member]?.GetValue(item);
                var a = new Appointment(Convert.ToDateTime(Get(StartDateTimeMember)), Convert.ToDateTime(Get(EndDateTimeMember)))
                {
                    Subject = Convert.ToString(Get(SubjectMember)), Description = Convert.ToString(Get(DescriptionMember)), Location = Convert.ToString(Get(LocationMember)),
                    OwnerKey = Convert.ToString(Get(OwnerKeyMember)), DataKey = Get(DataKeyMember), AllDayEvent = Get(AllDayEventMember) is bool b && b, BindingListObject = item
                };
                a.Reminder.Enabled = Get(ReminderEnabledMember) is bool r && r;
                if (Get(ReminderIntervalMember) is object n) a.Reminder.DisplayInterval = Convert.ToInt32(n);
                if (Get(ReminderUnitsMember) is object u) a.Reminder.DisplayIntervalUnits = (DisplayIntervalUnits)Convert.ToInt32(u);
                bound.Add(a);
                Info.Appointments.Add(a);
            }
        }
        private readonly List<Appointment> bound = new List<Appointment>();
        internal UltraCalendarInfo Info;
        public BindingContext BindingContext { get; set; }
    }
    public class OwnersDataBinding
    {
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public string KeyMember { get; set; }
        public string NameMember { get; set; }
        public string VisibleMember { get; set; }
        public string DataKeyMember { get; set; }
        public Control BindingContextControl { get; set; }
        public BindingContext BindingContext { get; set; }
        // Makes the calendar's owners from the bound list's items, read through the member names.
        public void RefreshData()
        {
            if (Info == null || !(DataSource is IEnumerable items)) return;
            foreach (var item in items)
            {
                var props = TypeDescriptor.GetProperties(item);
                object Get(string member) => string.IsNullOrEmpty(member) ? null : props[member]?.GetValue(item);
                Info.Owners.Add(new Owner(Convert.ToString(Get(KeyMember)), Convert.ToString(Get(NameMember))) { Visible = !(Get(VisibleMember) is bool v) || v, DataKey = Get(DataKeyMember), BindingListObject = item });
            }
        }
        internal UltraCalendarInfo Info;
        public void SetDataBinding(object ds, string member) { DataSource = ds; DataMember = member; }
    }

    public class UltraCalendarInfo : Component, ISupportInitialize
    {
        private readonly Dictionary<DateTime, Day> days = new Dictionary<DateTime, Day>();
        private Day active;
        public UltraCalendarInfo() { Appointments = new AppointmentsCollection { Info = this }; DataBindingsForAppointments = new AppointmentsDataBinding { Info = this }; DataBindingsForOwners = new OwnersDataBinding { Info = this }; SelectedDateRanges = new SelectedDateRanges { Info = this }; AlternateSelectedDateRanges = new SelectedDateRanges { Info = this }; }
        public UltraCalendarInfo(IContainer c) : this() { c?.Add(this); }
        public AppointmentsCollection Appointments { get; }
        public OwnersCollection Owners { get; } = new OwnersCollection();
        public SelectedDateRanges SelectedDateRanges { get; }
        public SelectedDateRanges AlternateSelectedDateRanges { get; }
        public SelectedAppointmentsCollection SelectedAppointments { get; } = new SelectedAppointmentsCollection();
        public DaysOfWeekCollection DaysOfWeek { get; } = new DaysOfWeekCollection();
        public AppointmentsDataBinding DataBindingsForAppointments { get; }
        public OwnersDataBinding DataBindingsForOwners { get; }
        public Day ActiveDay { get => active ?? (active = GetDay(DateTime.Today, true)); set { if (value != null && active != null && value.Date == active.Date) return; active = value; AfterActiveDayChanged?.Invoke(this, new AfterActiveDayChangedEventArgs(value)); Changed(); } }
        public System.DayOfWeek FirstDayOfWeek { get; set; } = System.DayOfWeek.Sunday;
        public System.DayOfWeek FirstDayOfWeekResolved => FirstDayOfWeek;
        public IWin32Window DialogOwner { get; set; }
        public bool AllowRecurringAppointments { get; set; }
        public DateTime MinDate { get; set; } = DateTime.MinValue;
        public DateTime MaxDate { get; set; } = DateTime.MaxValue;
        public string Culture { get; set; }
        public Day GetDay(DateTime date, bool create)
        {
            date = date.Date;
            if (!days.TryGetValue(date, out var d) && create) days[date] = d = new Day(this, date);
            return d;
        }
        public Week GetWeek(DateTime date) { var off = ((int)date.DayOfWeek - (int)FirstDayOfWeek + 7) % 7; return new Week(this, date.Date.AddDays(-off)); }
        public AppointmentsSubsetCollection GetAppointmentsInRange(DateTime start, DateTime end) { Load(); return new AppointmentsSubsetCollection(Appointments.Where(a => a.IsInDateRange(start, end))); }
        public AppointmentsSubsetCollection GetAppointmentsInRange(DateTime start, DateTime end, Owner owner) => new AppointmentsSubsetCollection(GetAppointmentsInRange(start, end).Where(a => owner == null || a.OwnerKey == owner.Key));
        // Fills Appointments and Owners from the bound data sources.
        public void Load()
        {
            var b = DataBindingsForAppointments; var t = Table(b.DataSource, b.DataMember);
            if (t != null && Appointments.Count == 0)
                foreach (DataRow r in t.Rows)
                {
                    var a = new Appointment(Convert.ToDateTime(r[b.StartDateTimeMember]), Convert.ToDateTime(r[b.EndDateTimeMember])) { Info = this, BindingListObject = r };
                    if (b.SubjectMember != null) a.Subject = Convert.ToString(r[b.SubjectMember]);
                    if (b.DescriptionMember != null) a.Description = Convert.ToString(r[b.DescriptionMember]);
                    if (b.OwnerKeyMember != null) a.OwnerKey = Convert.ToString(r[b.OwnerKeyMember]);
                    if (b.DataKeyMember != null) a.DataKey = r[b.DataKeyMember];
                    if (b.LocationMember != null) a.Location = Convert.ToString(r[b.LocationMember]);
                    if (b.AllDayEventMember != null && r[b.AllDayEventMember] != DBNull.Value) a.AllDayEvent = Convert.ToBoolean(r[b.AllDayEventMember]);
                    if (b.ReminderEnabledMember != null && r[b.ReminderEnabledMember] != DBNull.Value) a.Reminder.Enabled = Convert.ToBoolean(r[b.ReminderEnabledMember]);
                    if (b.ReminderIntervalMember != null && r[b.ReminderIntervalMember] != DBNull.Value) a.Reminder.DisplayInterval = Convert.ToInt32(r[b.ReminderIntervalMember]);
                    base_Add(a);
                }
            var o = DataBindingsForOwners; var ot = Table(o.DataSource, o.DataMember);
            if (ot != null && Owners.Count == 0)
                foreach (DataRow r in ot.Rows) Owners.Add(new Owner(Convert.ToString(r[o.KeyMember]), o.NameMember == null ? null : Convert.ToString(r[o.NameMember])) { BindingListObject = r });
        }
        private void base_Add(Appointment a) => ((List<Appointment>)Appointments).Add(a);
        private static DataTable Table(object ds, string member) => ds is DataTable t ? t : ds is DataSet s ? (string.IsNullOrEmpty(member) ? (s.Tables.Count > 0 ? s.Tables[0] : null) : s.Tables[member]) : ds is DataView v ? v.ToTable() : ds is BindingSource bs ? Table(bs.DataSource, bs.DataMember) : null;
        // Shows the reminder dialog event for each appointment whose reminder time has come.
        public void CheckAppointmentReminders()
        {
            foreach (var a in Appointments.ToList())
                if (a.Reminder.Enabled && a.Reminder.ReminderTime <= DateTime.Now)
                {
                    var e = new CancelableAppointmentEventArgs(a); BeforeDisplayReminderDialog?.Invoke(this, e);
                }
        }
        public void DisplayAppointmentDialog(Appointment a) { var e = new DisplayAppointmentDialogEventArgs(a, false); BeforeDisplayAppointmentDialog?.Invoke(this, e); }
        public void DisplayAppointmentDialog(DateTime start, DateTime end, bool allDay, Owner owner) => DisplayAppointmentDialog(new Appointment(start, end) { AllDayEvent = allDay, OwnerKey = owner?.Key, Info = this });
        public void DisplayAppointmentDialog(DateTime start, DateTime end, bool allDay) => DisplayAppointmentDialog(new Appointment(start, end) { AllDayEvent = allDay, Info = this });
        internal void Changed() => CalendarInfoChanged?.Invoke(this, new CalendarInfoChangedEventArgs(PropertyIds.Appointments));
        public void BeginInit() { }
        public void EndInit() { }
        public event CalendarInfoChangedEventHandler CalendarInfoChanged;
        public event AfterActiveDayChangedEventHandler AfterActiveDayChanged;
        public event CancelableAppointmentEventHandler BeforeDisplayReminderDialog, BeforeAppointmentRemoved;
        public event DisplayAppointmentDialogEventHandler BeforeDisplayAppointmentDialog;
        public event EventHandler AfterCloseReminderDialog, AfterSelectedAppointmentsChange, AfterAppointmentRemoved;
    }
    public enum SelectTypeEnum { None, Single, Extended }

    public class UltraCalendarLook : Component
    {
        public UltraCalendarLook() { }
        public UltraCalendarLook(IContainer c) { c?.Add(this); }
        public ViewStyle ViewStyle { get; set; }
        public bool UseAppStyling { get; set; }
        public Outlook2007ColorSchemesCollection Outlook2007ColorSchemes { get; } = new Outlook2007ColorSchemesCollection();
    }

    // Views: list the appointments of the calendar info that fall in the view's date range.
    public class UltraScheduleControlBase : Control, ISupportInitialize
    {
        internal readonly ListView List = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, HideSelection = false };
        private UltraCalendarInfo info;
        protected UltraScheduleControlBase()
        {
            List.Columns.Add("Start", 120); List.Columns.Add("End", 120); List.Columns.Add("Subject", 300); List.Columns.Add("Owner", 100);
            Controls.Add(List);
            List.DoubleClick += (s, e) => OnDoubleClick(e);
            List.MouseUp += (s, e) => OnMouseUp(e);
            List.MouseDown += (s, e) => OnMouseDown(e);
            List.KeyDown += (s, e) => OnKeyDown(e);
            List.SelectedIndexChanged += (s, e) => { if (info == null) return; info.SelectedAppointments.Clear(); foreach (ListViewItem i in List.SelectedItems) info.SelectedAppointments.Add((Appointment)i.Tag); };
        }
        public UltraCalendarInfo CalendarInfo { get => info; set { if (info != null) info.CalendarInfoChanged -= Changed; info = value; if (value != null) value.CalendarInfoChanged += Changed; Fill(); } }
        public UltraCalendarLook CalendarLook { get; set; }
        public bool UseAppStyling { get; set; }
        public IUIElementDrawFilter DrawFilter { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        public UIElement UIElement => new UIElement { Control = this };
        public ISelectionStrategy SelectionStrategy { get; set; }
        private void Changed(object s, CalendarInfoChangedEventArgs e) => Fill();
        protected virtual DateTime RangeStart => info?.ActiveDay.Date ?? DateTime.Today;
        protected virtual int RangeDays => 1;
        public void Fill()
        {
            if (info == null) return;
            List.BeginUpdate(); List.Items.Clear();
            foreach (var a in info.GetAppointmentsInRange(RangeStart, RangeStart.AddDays(RangeDays)).OrderBy(a => a.StartDateTime))
                List.Items.Add(new ListViewItem(new[] { a.StartDateTime.ToString("g"), a.EndDateTime.ToString("g"), a.Subject, a.Owner?.Name }) { Tag = a });
            List.EndUpdate();
        }
        public Appointment GetAppointmentFromPoint(Point p) => List.GetItemAt(p.X, p.Y)?.Tag as Appointment;
        public Appointment GetAppointmentFromPoint(int x, int y) => GetAppointmentFromPoint(new Point(x, y));
        public VisibleDay GetVisibleDayFromPoint(Point p) => info == null ? null : new VisibleDay(info, (GetAppointmentFromPoint(p)?.StartDateTime ?? info.ActiveDay.Date));
        public VisibleDay GetVisibleDayFromPoint(int x, int y) => GetVisibleDayFromPoint(new Point(x, y));
        public Day GetDayFromPoint(Point p) => (GetAppointmentFromPoint(p) is Appointment a ? info.GetDay(a.StartDateTime, true) : info?.ActiveDay);
        public Day GetDayFromPoint(int x, int y) => GetDayFromPoint(new Point(x, y));
        public Owner GetOwnerFromPoint(Point p) => GetAppointmentFromPoint(p)?.Owner;
        public Owner GetOwnerFromPoint(int x, int y) => GetOwnerFromPoint(new Point(x, y));
        public int MaximumOwnersInView { get; set; }
        public TipStyleActivity TipStyleActivity { get; set; }
        public event MoreActivityIndicatorClickedEventHandler MoreActivityIndicatorClicked;
        public event UIElementEventHandler MouseEnterElement, MouseLeaveElement;
        public event AfterScrollEventHandler AfterScroll;
        public event VisibleDayEventHandler InitializeVisibleDay;
        public event AppointmentEventHandler AfterAppointmentEdited;
        public Day FirstVisibleDay => info?.GetDay(RangeStart, true);
        public void ScrollDayIntoView(Day d) { if (info != null && d != null) info.ActiveDay = d; }
        public void ScrollDayIntoView(DateTime d) { if (info != null) info.ActiveDay = info.GetDay(d, true); }
        public DateTime? DateTimeFromPoint(Point p) => info?.ActiveDay.Date;
        public void BeginInit() { }
        public void EndInit() { Fill(); }
        public event AfterAppointmentEditEventHandler AfterAppointmentEdit;
        public event AppointmentResizedEventHandler AppointmentResized;
        public event AppointmentsDragDropEventHandler AppointmentsDragDrop;
        public event AppointmentToolTipDisplayingEventHandler AppointmentToolTipDisplaying;
        public event BeforeAppointmentToolTipDisplayedEventHandler BeforeAppointmentToolTipDisplayed;
        public event EventHandler AfterAppointmentResized;
    }
    public class UltraDayView : UltraScheduleControlBase
    {
        public TimeSlotInterval TimeSlotInterval { get; set; } = TimeSlotInterval.ThirtyMinutes;
        public DayViewGroupingStyle GroupingStyle { get; set; }
        public DateTime SelectedTimeSlotRangeStart => CalendarInfo?.ActiveDay.Date ?? DateTime.Today;
        public Appearance Appearance { get; set; } = new Appearance();
        public VisibleDaysCollection VisibleDays => new VisibleDaysCollection { new VisibleDay(CalendarInfo, CalendarInfo?.ActiveDay?.Date ?? DateTime.Today) };
        public TimeSlot GetTimeSlotFromTime(DateTime t) { var m = (int)TimeSlotInterval; var s = t.Date.AddMinutes((int)t.TimeOfDay.TotalMinutes / m * m); return new TimeSlot { StartTime = s, EndTime = s.AddMinutes(m) }; }
        public TimeSlot GetTimeSlotFromPoint(Point p) => GetTimeSlotFromTime(GetAppointmentFromPoint(p)?.StartDateTime ?? DateTime.Now);
        public TimeSlot GetTimeSlotFromPoint(int x, int y) => GetTimeSlotFromPoint(new Point(x, y));
        public TimeSlot FirstVisibleTimeSlot { get => GetTimeSlotFromTime(SelectedTimeSlotRangeStart); set { } }
    }
    public class UltraWeekView : UltraScheduleControlBase { public Week VisibleWeek => CalendarInfo?.GetWeek(RangeStart); protected override DateTime RangeStart => CalendarInfo?.GetWeek(CalendarInfo.ActiveDay.Date).FirstDate ?? DateTime.Today; protected override int RangeDays => 7; public OwnerDisplayStyle OwnerDisplayStyle { get; set; } }
    public class UltraMonthViewSingle : UltraScheduleControlBase
    {
        protected override DateTime RangeStart { get { var d = CalendarInfo?.ActiveDay.Date ?? DateTime.Today; return new DateTime(d.Year, d.Month, 1); } }
        protected override int RangeDays => DateTime.DaysInMonth(RangeStart.Year, RangeStart.Month);
        public OwnerDisplayStyle OwnerDisplayStyle { get; set; }
        public int VisibleWeeks { get; set; } = 5;
        public YearDisplayStyleEnum YearDisplayStyle { get; set; }
        public DayDisplayStyleEnum DayDisplayStyle { get; set; }
    }
    public class UltraTimelineView : UltraScheduleControlBase
    {
        public DateInterval PrimaryInterval { get; set; } = new DateInterval();
        public List<DateInterval> AdditionalIntervals { get; } = new List<DateInterval>();
        public TimelineViewOwnerGroupingStyle OwnerGroupingStyle { get; set; }
        public int ColumnWidth { get; set; }
        public Owner ActiveOwner { get; set; }
        public DateTimeRange VisibleDateTimeRange => new DateTimeRange(RangeStart, RangeStart.AddDays(RangeDays));
        public void EnsureDateTimeVisible(DateTime d) { if (CalendarInfo != null) CalendarInfo.ActiveDay = CalendarInfo.GetDay(d, true); }
        public void EnsureDateTimeVisible(DateTime d, bool scrollIntoView) => EnsureDateTimeVisible(d);
        public Appointment AppointmentFromPoint(Point p) => GetAppointmentFromPoint(p);
        public event VisibleDateTimeRangeChangedEventHandler VisibleDateTimeRangeChanged;
    }
    // Month navigator: a WinForms MonthCalendar kept in step with the calendar info's active day.
    public class UltraMonthViewMulti : Control, ISupportInitialize
    {
        private UltraCalendarInfo info;
        public UltraMonthViewMulti() { Controls.Add(MonthCalendarControl); MonthCalendarControl.DateSelected += (s, e) => { if (info != null) info.ActiveDay = info.GetDay(e.Start, true); }; }
        public MonthCalendar MonthCalendarControl { get; } = new MonthCalendar { Dock = DockStyle.Fill };
        public UltraCalendarInfo CalendarInfo { get => info ?? (info = new UltraCalendarInfo()); set { info = value; if (value != null) MonthCalendarControl.SetDate(value.ActiveDay.Date); } }
        private UltraCalendarLook look;
        public UltraCalendarLook CalendarLook { get => look ?? (look = new UltraCalendarLook()); set => look = value; }
        public bool UseAlternateSelectedDateRanges { get; set; }
        public ISelectionStrategy SelectionStrategy { get; set; }
        public bool TrailingDaysVisible { get; set; } = true;
        public bool UseAppStyling { get; set; }
        public IUIElementDrawFilter DrawFilter { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        public UIElement CalendarControlUIElement => new UIElement { Control = this };
        public UIElement UIElement => CalendarControlUIElement;
        public List<MonthViewMulti.VisibleMonth> VisibleMonths { get { var d = MonthCalendarControl.GetDisplayRange(true).Start; return Enumerable.Range(0, MonthCalendarControl.CalendarDimensions.Width * MonthCalendarControl.CalendarDimensions.Height).Select(i => new MonthViewMulti.VisibleMonth(d.AddMonths(i))).ToList(); } }
        public Day DayNearestPoint(Point p) { var h = MonthCalendarControl.HitTest(p); return info?.GetDay(h.Time, true); }
        public Week WeekNearestPoint(Point p) { var d = DayNearestPoint(p); return d == null ? null : info.GetWeek(d.Date); }
        public Day DayNearestPoint(Point p, UIElement element, object pivot) => DayNearestPoint(p);
        public Week WeekNearestPoint(Point p, UIElement element) => WeekNearestPoint(p);
        public MonthViewMulti.VisibleMonth GetMonthFromPoint(Point p) { var h = MonthCalendarControl.HitTest(p); return new MonthViewMulti.VisibleMonth(h.Time); }
        public MonthViewMulti.VisibleMonth GetMonthFromPoint(int x, int y) => GetMonthFromPoint(new Point(x, y));
        public SelectedDateRanges SelectedDateRanges => info?.SelectedDateRanges;
        public void EnsureVisible(DateTime d) => MonthCalendarControl.SetDate(d);
        public void EnsureVisible(int month) => MonthCalendarControl.SetDate(new DateTime(MonthCalendarControl.SelectionStart.Year, month, 1));
        public void BeginInit() { }
        public void EndInit() { }
    }
    public static class MonthViewMulti { public class VisibleMonth { public VisibleMonth(DateTime d) { Month = new DateTime(d.Year, d.Month, 1); } public DateTime Month { get; } public DateTime FirstDate => Month; public DateTime LastDate => Month.AddMonths(1).AddDays(-1); } }

    public static class CalendarCombo
    {
        public class DateButton
        {
            public DateButtonType Type { get; set; }
            public string Caption { get; set; }
            public DateTime Date { get; set; }
            public object Action { get; set; }
        }
        public enum DateButtonType { Today, None, Custom }
    }
    public class DateButtonsCollection : List<CalendarCombo.DateButton> { }
    public class UltraCalendarCombo : DateTimePicker, ISupportInitialize
    {
        public DateButtonsCollection DateButtons { get; } = new DateButtonsCollection();
        public new string Format { get => CustomFormat; set { base.Format = DateTimePickerFormat.Custom; CustomFormat = value?.Length == 1 ? System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetAllDateTimePatterns(value[0])[0] : value; } }   // a one-letter format is .NET's standard one ("d": the short date)
        public new object Value { get => Checked || !ShowCheckBox ? (object)base.Value : null; set { if (value == null || value == DBNull.Value || Convert.ToString(value) == "") { ShowCheckBox = true; Checked = false; } else { base.Value = Convert.ToDateTime(value); Checked = true; } } }
        public override string Text { get => Value == null ? "" : base.Text; set { if (string.IsNullOrEmpty(value)) Value = null; else base.Text = value; } }   // no date: no text
        public int NonAutoSizeHeight { get; set; }
        public UltraCalendarInfo CalendarInfo { get; set; }
        public UltraCalendarLook CalendarLook { get; set; }
        public bool UseAppStyling { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        public event BeforeDropDownEventHandler BeforeDropDown;
        public event EventHandler AfterDropDown, AfterCloseUp;
    }
    public delegate void BeforeDropDownEventHandler(object sender, CancelEventArgs e);

    public static class Resources
    {
        private static readonly System.Resources.ResourceManager rm = null;
        public static string GetString(string name) => name;
        public static string GetString(string name, params object[] args) => name + " " + string.Join(" ", args);
        public static object GetObject(string name) => name.EndsWith("ButtonSize") ? (object)new System.Drawing.Size(83, 23) : null;
    }

    // UI element classes that draw and creation filters look for.
    public static class DayView { public class AppointmentUIElement : UIElement { public Appointment Appointment => SelectableItem as Appointment; } public class TimeSlotUIElement : UIElement { } }
    public static class WeekView { public class DayNumberUIElement : UIElement { public Day Day => SelectableItem as Day; } public class AppointmentUIElement : UIElement { public Appointment Appointment => SelectableItem as Appointment; } }
    public static class MonthViewSingle
    {
        public class DayUIElement : UIElement { public Day Day => SelectableItem as Day; }
        public class SingleDayAppointmentUIElement : UIElement { public Appointment Appointment => SelectableItem as Appointment; }
        public class DayNumberUIElement : UIElement { public Day Day => SelectableItem as Day; }
        public class WeekNumberUIElement : UIElement { public Week Week => SelectableItem as Week; }
    }
    public class AppointmentTimeTextUIElement : UIElement { }
    public static class TimelineView { public class TimeSlotUIElement : UIElement { } }

    // Event arguments.
    public class CalendarInfoChangedEventArgs : EventArgs { public CalendarInfoChangedEventArgs(PropertyIds id) { PropChangeInfo = new PropChangeInfo { PropId = id }; } public PropChangeInfo PropChangeInfo { get; } }
    public class PropChangeInfo { public object PropId { get; set; } public object Source { get; set; } public PropChangeInfo Trigger { get; set; } }
    public delegate void CalendarInfoChangedEventHandler(object sender, CalendarInfoChangedEventArgs e);
    public class AfterActiveDayChangedEventArgs : EventArgs { public AfterActiveDayChangedEventArgs(Day d) { Day = d; } public Day Day { get; } }
    public delegate void AfterActiveDayChangedEventHandler(object sender, AfterActiveDayChangedEventArgs e);
    public class CancelableAppointmentEventArgs : CancelEventArgs { public CancelableAppointmentEventArgs(Appointment a) { Appointment = a; } public Appointment Appointment { get; } }
    public delegate void CancelableAppointmentEventHandler(object sender, CancelableAppointmentEventArgs e);
    public class AppointmentEventArgs : EventArgs { public AppointmentEventArgs(Appointment a) { Appointment = a; } public Appointment Appointment { get; } }
    public delegate void AppointmentEventHandler(object sender, AppointmentEventArgs e);
    public class DisplayAppointmentDialogEventArgs : CancelEventArgs { public DisplayAppointmentDialogEventArgs(Appointment a, bool isNew) { Appointment = a; IsExistingAppointment = !isNew; } public Appointment Appointment { get; } public bool IsExistingAppointment { get; } }
    public delegate void DisplayAppointmentDialogEventHandler(object sender, DisplayAppointmentDialogEventArgs e);
    public class BeforeSelectedDateRangeChangeEventArgs : CancelEventArgs { public SelectedDateRanges NewSelectedDateRanges { get; set; } }
    public delegate void BeforeSelectedDateRangeChangeEventHandler(object sender, BeforeSelectedDateRangeChangeEventArgs e);
    public class AfterAppointmentEditEventArgs : EventArgs { public Appointment Appointment { get; set; } }
    public delegate void AfterAppointmentEditEventHandler(object sender, AfterAppointmentEditEventArgs e);
    public class AppointmentResizedEventArgs : EventArgs { public Appointment Appointment { get; set; } }
    public delegate void AppointmentResizedEventHandler(object sender, AppointmentResizedEventArgs e);
    public class AppointmentsDragDropEventArgs : EventArgs
    {
        public Appointment Appointment => Appointments.FirstOrDefault();
        public List<Appointment> Appointments { get; } = new List<Appointment>();
        public Owner InitialOwner { get; set; }
        public Owner NewOwner { get; set; }
        public bool Cancel { get; set; }
    }
    public delegate void AppointmentsDragDropEventHandler(object sender, AppointmentsDragDropEventArgs e);
    public class AppointmentToolTipDisplayingEventArgs : CancelEventArgs { public Appointment Appointment { get; set; } public string ToolTipText { get; set; } public string ToolTipTitle { get; set; } }
    public delegate void AppointmentToolTipDisplayingEventHandler(object sender, AppointmentToolTipDisplayingEventArgs e);
    public class BeforeAppointmentToolTipDisplayedEventArgs : CancelEventArgs { public Appointment Appointment { get; set; } public string ToolTipText { get; set; } }
    public delegate void BeforeAppointmentToolTipDisplayedEventHandler(object sender, BeforeAppointmentToolTipDisplayedEventArgs e);
}
