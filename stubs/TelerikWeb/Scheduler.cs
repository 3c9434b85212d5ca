// Stand-in for Telerik UI for ASP.NET AJAX RadScheduler (Telerik.Web.UI), and the persistence storage interface:
// the scheduler reads appointments from its data source by the Data*Field names, lists those of the selected
// day/week/month grouped by day, navigates, and posts edits back as AppointmentUpdate/Insert/Delete (saved by the
// page), context menu clicks and reminder dismissals. Called members only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Telerik.Web.UI
{
    public enum SchedulerViewType { DayView, WeekView, MonthView, ResourceView, TimelineView, MultiDayView, AgendaView, YearView }
    public enum SchedulerFormMode { Hidden, Insert, Edit, AdvancedInsert, AdvancedEdit }
    public enum SchedulerNavigationCommand { SwitchToDayView, SwitchToWeekView, SwitchToMonthView, SwitchToTimelineView, NavigateToNextPeriod, NavigateToPreviousPeriod, SwitchToSelectedDay, NavigateToToday }
    public enum AppointmentStyleMode { Auto, Simple, Default }
    public enum GroupingDirection { Horizontal, Vertical }

    public class Resource
    {
        public Resource() { }
        public Resource(string type, object key, string text) { Type = type; Key = key; Text = text; }
        public object Key { get; set; }
        public string Text { get; set; }
        public string Type { get; set; }
        public AttributeCollection Attributes { get; } = new AttributeCollection(new StateBag());
        public List<Control> HeaderControls { get; } = new List<Control>();
    }
    public class ResourceCollection : List<Resource> { }
    public class ResourceType
    {
        public ResourceType() { }
        public ResourceType(string name) { Name = name; }
        public string Name { get; set; }
        public string ForeignKeyField { get; set; }
    }
    public class ResourceTypeCollection : List<ResourceType> { }
    public class ResourceStyleMapping
    {
        public string Type { get; set; }
        public string Key { get; set; }
        public string Text { get; set; }
        public Color BackColor { get; set; }
        public Color BorderColor { get; set; }
    }
    public class ResourceStyleMappingCollection : List<ResourceStyleMapping> { }

    public class Reminder
    {
        public Reminder() { }
        public Reminder(int minutes) { Trigger = TimeSpan.FromMinutes(minutes); }
        public TimeSpan Trigger { get; set; }
    }
    public class ReminderCollection : List<Reminder> { }
    public class ReminderSettings { public bool Enabled { get; set; } }
    public class TimelineViewSettings
    {
        public bool UserSelectable { get; set; } = true;
        public string ColumnHeaderDateFormat { get; set; }
        public GroupingDirection GroupingDirection { get; set; }
        public TimeSpan SlotDuration { get; set; } = TimeSpan.FromDays(1);
        public int NumberOfSlots { get; set; } = 3;
        public bool ShowInsertArea { get; set; } = true;
    }
    public class ContextMenuSettings { public bool EnableDefault { get; set; } }
    public class RadSchedulerContextMenu : RadContextMenu { }
    public class RadSchedulerContextMenuCollection : List<RadSchedulerContextMenu> { }
    public class SchedulerPdfSettings { public bool AllowPrinting { get; set; } public Scheduler.SchedulerPaperOrientation PaperOrientation { get; set; } }
    public class SchedulerExportSettings { public bool OpenInNewWindow { get; set; } public string FileName { get; set; } = "Scheduler"; public SchedulerPdfSettings Pdf { get; } = new SchedulerPdfSettings(); }

    public class Appointment
    {
        public Appointment() { }
        public Appointment(object id, DateTime start, DateTime end, string subject) { ID = id; Start = start; End = end; Subject = subject; }
        public object ID { get; set; }
        public string Subject { get; set; }
        public string Description { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public TimeSpan Duration { get { return End - Start; } }
        public string RecurrenceRule { get; set; }
        public object DataItem { get; set; }
        public Color BackColor { get; set; }
        public Color BorderColor { get; set; }
        public string CssClass { get; set; }
        public string ToolTip { get; set; }
        public bool Visible { get; set; } = true;
        public List<Resource> Resources { get; private set; } = new List<Resource>();
        public ReminderCollection Reminders { get; } = new ReminderCollection();
        public AttributeCollection Attributes { get; } = new AttributeCollection(new StateBag());
        public Appointment Clone()
        {
            var a = (Appointment)MemberwiseClone();
            a.Resources = new List<Resource>(Resources);
            return a;
        }
    }
    public class AppointmentCollection : List<Appointment> { }

    // The template container of one appointment.
    public class SchedulerAppointmentContainer : Control, INamingContainer, IDataItemContainer
    {
        public SchedulerAppointmentContainer(Appointment appointment) { Appointment = appointment; }
        public Appointment Appointment { get; }
        public object DataItem { get { return Appointment.DataItem; } }
        public int DataItemIndex { get { return 0; } }
        public int DisplayIndex { get { return 0; } }
    }

    public class SchedulerEventArgs : EventArgs { public SchedulerEventArgs(Appointment appointment) { Appointment = appointment; } public Appointment Appointment { get; } }
    public class SchedulerCancelEventArgs : SchedulerEventArgs { public SchedulerCancelEventArgs(Appointment a) : base(a) { } public bool Cancel { get; set; } }
    public class AppointmentCreatedEventArgs : SchedulerEventArgs { public AppointmentCreatedEventArgs(Appointment a, SchedulerAppointmentContainer c) : base(a) { Container = c; } public SchedulerAppointmentContainer Container { get; } }
    public class AppointmentUpdateEventArgs : SchedulerCancelEventArgs { public AppointmentUpdateEventArgs(Appointment a, Appointment modified) : base(a) { ModifiedAppointment = modified; } public Appointment ModifiedAppointment { get; } }
    public class AppointmentInsertEventArgs : SchedulerCancelEventArgs { public AppointmentInsertEventArgs(Appointment a) : base(a) { } }
    public class AppointmentDeleteEventArgs : SchedulerCancelEventArgs { public AppointmentDeleteEventArgs(Appointment a) : base(a) { } }
    public class ReminderDismissEventArgs : SchedulerCancelEventArgs { public ReminderDismissEventArgs(Appointment a) : base(a) { } }
    public class SchedulerFormCreatingEventArgs : SchedulerCancelEventArgs { public SchedulerFormCreatingEventArgs(Appointment a, SchedulerFormMode mode) : base(a) { Mode = mode; } public SchedulerFormMode Mode { get; } }
    public class AppointmentContextMenuItemClickedEventArgs : SchedulerEventArgs { public AppointmentContextMenuItemClickedEventArgs(Appointment a, RadMenuItem item) : base(a) { MenuItem = item; } public RadMenuItem MenuItem { get; } }
    public class SchedulerNavigationCommandEventArgs : EventArgs
    {
        public SchedulerNavigationCommandEventArgs(SchedulerNavigationCommand command, DateTime date) { Command = command; SelectedDate = date; }
        public SchedulerNavigationCommand Command { get; }
        public DateTime SelectedDate { get; set; }
        public bool Cancel { get; set; }
    }
    public class ResourceHeaderCreatedEventArgs : EventArgs { public ResourceHeaderCreatedEventArgs(Control container) { Container = container; } public Control Container { get; } }

    // Postback arguments: "nav:<command>", "new", "edit:<id>", "save:<id or empty>", "cancel", "del:<id>", "dismiss:<id>",
    // "menu:<id>:<menu>:<item>". The edit form's fields are posted as <UniqueID>$subject, $start and $end.
    [ParseChildren(true), PersistChildren(false)]
    public class RadScheduler : RadWebControl, IPostBackEventHandler
    {
        AppointmentCollection appointments;
        public object DataSource { get; set; }
        public string DataKeyField { get; set; }
        public string DataStartField { get; set; }
        public string DataEndField { get; set; }
        public string DataSubjectField { get; set; }
        public string DataDescriptionField { get; set; }
        public string DataReminderField { get; set; }
        public string DataRecurrenceField { get; set; }
        public string DataRecurrenceParentKeyField { get; set; }
        public string[] CustomAttributeNames { get; set; } = new string[0];
        public ResourceTypeCollection ResourceTypes { get; } = new ResourceTypeCollection();
        public ResourceCollection Resources { get; } = new ResourceCollection();
        public ResourceStyleMappingCollection ResourceStyles { get; } = new ResourceStyleMappingCollection();
        public DateTime SelectedDate { get { return (DateTime?)ViewState["Date"] ?? DateTime.Today; } set { ViewState["Date"] = value; } }
        public SchedulerViewType SelectedView { get { return (SchedulerViewType?)ViewState["View"] ?? SchedulerViewType.DayView; } set { ViewState["View"] = value; } }
        public TimeSpan DayStartTime { get; set; } = TimeSpan.FromHours(8);
        public TimeSpan DayEndTime { get; set; } = TimeSpan.FromHours(18);
        public int MinutesPerRow { get; set; } = 30;
        public Unit ColumnWidth { get; set; }
        public string GroupBy { get; set; }
        public bool EnableAdvancedForm { get; set; } = true;
        public bool DisplayDeleteConfirmation { get; set; } = true;
        public AppointmentStyleMode AppointmentStyleMode { get; set; }
        public string OnClientAppointmentClick { get; set; }
        public string OnClientAppointmentContextMenu { get; set; }
        public string OnClientAppointmentDeleting { get; set; }
        public string OnClientRecurrenceActionDialogShowing { get; set; }
        public ITemplate AppointmentTemplate { get; set; }
        public ContextMenuSettings AppointmentContextMenuSettings { get; } = new ContextMenuSettings();
        public ContextMenuSettings TimeSlotContextMenuSettings { get; } = new ContextMenuSettings();
        public RadSchedulerContextMenuCollection AppointmentContextMenus { get; } = new RadSchedulerContextMenuCollection();
        public ReminderSettings Reminders { get; } = new ReminderSettings();
        public TimelineViewSettings TimelineView { get; } = new TimelineViewSettings();
        public SchedulerExportSettings ExportSettings { get; } = new SchedulerExportSettings();
        string EditID { get { return (string)ViewState["Edit"]; } set { ViewState["Edit"] = value; } }

        public event EventHandler<SchedulerEventArgs> AppointmentDataBound;
        public event EventHandler<AppointmentCreatedEventArgs> AppointmentCreated;
        public event EventHandler<AppointmentUpdateEventArgs> AppointmentUpdate;
        public event EventHandler<AppointmentInsertEventArgs> AppointmentInsert;
        public event EventHandler<AppointmentDeleteEventArgs> AppointmentDelete;
        public event EventHandler<ReminderDismissEventArgs> ReminderDismiss;
        public event EventHandler<SchedulerFormCreatingEventArgs> FormCreating;
        public event EventHandler<AppointmentContextMenuItemClickedEventArgs> AppointmentContextMenuItemClicked;
        public event EventHandler<SchedulerNavigationCommandEventArgs> NavigationCommand;
        public event EventHandler<ResourceHeaderCreatedEventArgs> ResourceHeaderCreated;

        // Reads the appointments from the data source.
        public AppointmentCollection Appointments { get { if (appointments == null) Bind(); return appointments; } }
        public override void DataBind() { base.DataBind(); Bind(); }
        void Bind()
        {
            appointments = new AppointmentCollection();
            object src = DataSource is System.Data.DataTable dt ? dt.DefaultView : DataSource;
            if (!(src is IEnumerable items)) return;
            foreach (var o in items)
            {
                var a = new Appointment
                {
                    ID = DataBinder.Eval(o, DataKeyField), DataItem = o,
                    Start = Convert.ToDateTime(DataBinder.Eval(o, DataStartField)), End = Convert.ToDateTime(DataBinder.Eval(o, DataEndField)),
                    Subject = Convert.ToString(DataBinder.Eval(o, DataSubjectField)),
                    Description = string.IsNullOrEmpty(DataDescriptionField) ? null : Convert.ToString(DataBinder.Eval(o, DataDescriptionField)),
                    RecurrenceRule = Field(o, DataRecurrenceField),
                };
                foreach (var name in CustomAttributeNames) a.Attributes[name] = Field(o, name);
                foreach (var t in ResourceTypes)
                {
                    string key = Field(o, t.ForeignKeyField);
                    var r = Resources.FirstOrDefault(x => x.Type == t.Name && Convert.ToString(x.Key) == key);
                    if (r != null) a.Resources.Add(r);
                }
                if (ResourceTypes.Count > 0 && Resources.Count > 0 && a.Resources.Count == 0) continue;
                appointments.Add(a);
                AppointmentDataBound?.Invoke(this, new SchedulerEventArgs(a));
            }
        }
        static string Field(object o, string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            try { var v = DataBinder.Eval(o, name); return v == null || v == DBNull.Value ? null : Convert.ToString(v); } catch (HttpException) { return null; }
        }
        Appointment Find(string id) { return Appointments.FirstOrDefault(a => Convert.ToString(a.ID) == id); }

        DateTime RangeStart
        {
            get
            {
                var d = SelectedDate.Date;
                if (SelectedView == SchedulerViewType.WeekView) return d.AddDays(-(int)d.DayOfWeek);
                if (SelectedView == SchedulerViewType.MonthView) return new DateTime(d.Year, d.Month, 1);
                return d;
            }
        }
        DateTime RangeEnd
        {
            get
            {
                switch (SelectedView)
                {
                    case SchedulerViewType.WeekView: return RangeStart.AddDays(7);
                    case SchedulerViewType.MonthView: return RangeStart.AddMonths(1);
                    case SchedulerViewType.TimelineView: return RangeStart.Add(TimeSpan.FromTicks(TimelineView.SlotDuration.Ticks * TimelineView.NumberOfSlots));
                    default: return RangeStart.AddDays(1);
                }
            }
        }

        public void RaisePostBackEvent(string eventArgument)
        {
            var a = eventArgument.Split(':');
            var form = Page.Request.Form;
            switch (a[0])
            {
                case "nav":
                    var cmd = (SchedulerNavigationCommand)Enum.Parse(typeof(SchedulerNavigationCommand), a[1]);
                    var date = SelectedDate;
                    int step = SelectedView == SchedulerViewType.MonthView ? 0 : (RangeEnd - RangeStart).Days;
                    if (cmd == SchedulerNavigationCommand.NavigateToNextPeriod) date = step == 0 ? date.AddMonths(1) : date.AddDays(Math.Max(1, step));
                    if (cmd == SchedulerNavigationCommand.NavigateToPreviousPeriod) date = step == 0 ? date.AddMonths(-1) : date.AddDays(-Math.Max(1, step));
                    if (cmd == SchedulerNavigationCommand.NavigateToToday) date = DateTime.Today;
                    var e = new SchedulerNavigationCommandEventArgs(cmd, date);
                    NavigationCommand?.Invoke(this, e);
                    if (e.Cancel) return;
                    SelectedDate = e.SelectedDate;
                    if (cmd == SchedulerNavigationCommand.SwitchToDayView) SelectedView = SchedulerViewType.DayView;
                    if (cmd == SchedulerNavigationCommand.SwitchToWeekView) SelectedView = SchedulerViewType.WeekView;
                    if (cmd == SchedulerNavigationCommand.SwitchToMonthView) SelectedView = SchedulerViewType.MonthView;
                    if (cmd == SchedulerNavigationCommand.SwitchToTimelineView) SelectedView = SchedulerViewType.TimelineView;
                    break;
                case "new":
                    var n = new Appointment(null, SelectedDate.Date.Add(DayStartTime), SelectedDate.Date.Add(DayStartTime).AddMinutes(MinutesPerRow), "");
                    var fi = new SchedulerFormCreatingEventArgs(n, SchedulerFormMode.Insert);
                    FormCreating?.Invoke(this, fi);
                    if (!fi.Cancel) EditID = "";
                    break;
                case "edit":
                    var fe = new SchedulerFormCreatingEventArgs(Find(a[1]), SchedulerFormMode.Edit);
                    FormCreating?.Invoke(this, fe);
                    if (!fe.Cancel) EditID = a[1];
                    break;
                case "cancel": EditID = null; break;
                case "save":
                    string prefix = UniqueID + "$";
                    var original = a[1] == "" ? new Appointment() : Find(a[1]);
                    var modified = original.Clone();
                    modified.Subject = form[prefix + "subject"];
                    modified.Start = DateTime.Parse(form[prefix + "start"], CultureInfo.InvariantCulture);
                    modified.End = DateTime.Parse(form[prefix + "end"], CultureInfo.InvariantCulture);
                    if (a[1] == "") AppointmentInsert?.Invoke(this, new AppointmentInsertEventArgs(modified));
                    else AppointmentUpdate?.Invoke(this, new AppointmentUpdateEventArgs(original, modified));
                    EditID = null; appointments = null;
                    break;
                case "del": AppointmentDelete?.Invoke(this, new AppointmentDeleteEventArgs(Find(a[1]))); appointments = null; break;
                case "dismiss": ReminderDismiss?.Invoke(this, new ReminderDismissEventArgs(Find(a[1]))); appointments = null; break;
                case "menu":
                    AppointmentContextMenuItemClicked?.Invoke(this, new AppointmentContextMenuItemClickedEventArgs(Find(a[1]), AppointmentContextMenus[int.Parse(a[2])].Items[int.Parse(a[3])]));
                    break;
            }
        }

        // Builds the template containers of the listed appointments.
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            Controls.Clear();
            appointments = null;
            var header = new Panel { CssClass = "rsHeader" };
            Controls.Add(header);
            foreach (var r in Resources)
            {
                var label = new Label { Text = HttpUtility.HtmlEncode(r.Text) };
                var cell = new Panel { CssClass = "rsResourceHeader" }; cell.Style["display"] = "inline-block"; cell.Controls.Add(label);
                header.Controls.Add(cell); r.HeaderControls.Clear(); r.HeaderControls.Add(label);
                ResourceHeaderCreated?.Invoke(this, new ResourceHeaderCreatedEventArgs(cell));
            }
            foreach (var a in Listed())
            {
                var c = new SchedulerAppointmentContainer(a) { ID = "apt" + a.ID };
                Controls.Add(c);
                if (AppointmentTemplate != null) AppointmentTemplate.InstantiateIn(c);
                else c.Controls.Add(new LiteralControl(HttpUtility.HtmlEncode(a.Subject)));
                AppointmentCreated?.Invoke(this, new AppointmentCreatedEventArgs(a, c));
                c.DataBind();
            }
        }
        IEnumerable<Appointment> Listed() { return Appointments.Where(a => a.Visible && a.End > RangeStart && a.Start < RangeEnd).OrderBy(a => a.Start); }

        string Post(string arg) { return HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackEventReference(this, arg) + ";return false;"); }
        string Link(string text, string arg) { return "<a href=\"#\" onclick=\"" + Post(arg) + "\">" + HttpUtility.HtmlEncode(text) + "</a> "; }

        protected override void RenderContents(HtmlTextWriter w)
        {
            w.Write("<div class=\"rsToolbar\">" + Link("<", "nav:NavigateToPreviousPeriod") + Link("Today", "nav:NavigateToToday") + Link(">", "nav:NavigateToNextPeriod") + " | " +
                Link("Day", "nav:SwitchToDayView") + Link("Week", "nav:SwitchToWeekView") + Link("Month", "nav:SwitchToMonthView") + (TimelineView.UserSelectable ? Link("Timeline", "nav:SwitchToTimelineView") : "") +
                " | " + Link("New appointment", "new") + " <b>" + RangeStart.ToString("d") + (RangeEnd.AddDays(-1) > RangeStart ? " - " + RangeEnd.AddDays(-1).ToString("d") : "") + "</b></div>");
            Controls[0].RenderControl(w);
            if (EditID == "") RenderForm(w, new Appointment(null, SelectedDate.Date.Add(DayStartTime), SelectedDate.Date.Add(DayStartTime).AddMinutes(MinutesPerRow), ""));
            w.Write("<table class=\"rsContent\" style=\"width:100%\">");
            DateTime? day = null;
            foreach (var c in Controls.OfType<SchedulerAppointmentContainer>())
            {
                var a = c.Appointment;
                if (day != a.Start.Date) { day = a.Start.Date; w.Write("<tr><th colspan=\"3\" style=\"text-align:left\">" + a.Start.ToString("D") + "</th></tr>"); }
                var style = ResourceStyles.FirstOrDefault(s => a.Resources.Any(r => r.Type == s.Type && Convert.ToString(r.Key) == s.Key));
                var back = !a.BackColor.IsEmpty ? a.BackColor : style?.BackColor ?? Color.Empty;
                w.Write("<tr style=\"" + (back.IsEmpty ? "" : "background:" + ColorTranslator.ToHtml(back) + ";") + (a.BorderColor.IsEmpty ? "" : "border-left:4px solid " + ColorTranslator.ToHtml(a.BorderColor)) + "\"><td>" +
                    a.Start.ToString("t") + " - " + a.End.ToString("t") + "</td><td>");
                c.RenderControl(w);
                w.Write("<br/><small>" + HttpUtility.HtmlEncode(string.Join(", ", a.Resources.Select(r => r.Text))) + "</small></td><td>");
                string id = Convert.ToString(a.ID);
                w.Write(Link("Edit", "edit:" + id) + Link("Delete", "del:" + id));
                if (Reminders.Enabled && a.Reminders.Count > 0 && a.Start - a.Reminders[0].Trigger <= DateTime.Now) w.Write(Link("Dismiss reminder", "dismiss:" + id));
                for (int m = 0; m < AppointmentContextMenus.Count; m++)
                    for (int i = 0; i < AppointmentContextMenus[m].Items.Count; i++)
                        if (!AppointmentContextMenus[m].Items[i].IsSeparator) w.Write(Link(AppointmentContextMenus[m].Items[i].Text, "menu:" + id + ":" + m + ":" + i));
                w.Write("</td></tr>");
                if (EditID == id) { w.Write("<tr><td colspan=\"3\">"); RenderForm(w, a); w.Write("</td></tr>"); }
            }
            w.Write("</table>");
        }
        void RenderForm(HtmlTextWriter w, Appointment a)
        {
            string p = UniqueID + "$";
            w.Write("<div class=\"rsEditForm\">Subject <input name=\"" + p + "subject\" value=\"" + HttpUtility.HtmlAttributeEncode(a.Subject) + "\"/> Start <input type=\"datetime-local\" name=\"" + p + "start\" value=\"" + a.Start.ToString("yyyy-MM-ddTHH:mm") +
                "\"/> End <input type=\"datetime-local\" name=\"" + p + "end\" value=\"" + a.End.ToString("yyyy-MM-ddTHH:mm") + "\"/> " + Link("Save", "save:" + Convert.ToString(a.ID)) + Link("Cancel", "cancel") + "</div>");
        }

        // Writes the listed appointments as a PDF table.
        public void ExportToPdf()
        {
            var rows = new List<string[]> { new[] { "Start", "End", "Subject", "Resources" } };
            rows.AddRange(Listed().Select(a => new[] { a.Start.ToString("g"), a.End.ToString("g"), a.Subject, string.Join(", ", a.Resources.Select(r => r.Text)) }));
            bool landscape = ExportSettings.Pdf.PaperOrientation == Scheduler.SchedulerPaperOrientation.Landscape;
            var response = HttpContext.Current.Response;
            response.Clear();
            response.ContentType = "application/pdf";
            response.AddHeader("Content-Disposition", (ExportSettings.OpenInNewWindow ? "attachment" : "inline") + "; filename=" + ExportSettings.FileName + ".pdf");
            response.BinaryWrite(SimplePdf.Table(rows, landscape ? Unit.Point(842) : Unit.Point(595), landscape ? Unit.Point(595) : Unit.Point(842)));
            response.End();
        }
    }
}

namespace Telerik.Web.UI.Scheduler
{
    public enum SchedulerPaperOrientation { Portrait, Landscape }
}

namespace Telerik.Web.UI.PersistenceFramework
{
    public interface IStateStorageProvider
    {
        void SaveStateToStorage(string key, string serializedState);
        string LoadStateFromStorage(string key);
    }
}
