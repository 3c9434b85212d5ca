using System;
using System.Collections.Generic;
using System.IO;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using BRIRENEX.WebPlanner;
using Xunit;

// The page that holds the planner; it raises the planner's post back while it loads.
public class ExportPage : Page
{
    public WebPlanner Planner;
    public string Argument;
    protected override void OnLoad(EventArgs e)
    {
        base.OnLoad(e);
        var form = new System.Web.UI.HtmlControls.HtmlForm { ID = "form1" };
        Controls.Add(form);
        form.Controls.Add(Planner);
        if (Argument != null) ((IPostBackEventHandler)Planner).RaisePostBackEvent(Argument);
    }
}

// The page that holds a month planner, with the data source it is bound to and what the page does while it loads.
public class MonthPage : Page
{
    public MonthPlanner Planner;
    public Control Source;
    public Action Loaded;
    protected override void OnLoad(EventArgs e)
    {
        base.OnLoad(e);
        var form = new System.Web.UI.HtmlControls.HtmlForm { ID = "form1" };
        Controls.Add(form);
        if (Source != null) form.Controls.Add(Source);
        form.Controls.Add(Planner);
        if (Loaded != null) Loaded();
    }
}

// A data source control over one table, as a SqlDataSource serves the planner; it keeps the values of the last update.
public class RowSource : DataSourceControl
{
    public System.Data.DataTable Table;
    public System.Collections.IDictionary Updated;
    protected override DataSourceView GetView(string viewName) => new RowView(this);
    class RowView : DataSourceView
    {
        readonly RowSource source;
        public RowView(RowSource source) : base(source, "rows") { this.source = source; }
        public override bool CanUpdate => true;
        protected override System.Collections.IEnumerable ExecuteSelect(DataSourceSelectArguments arguments) => source.Table.DefaultView;
        protected override int ExecuteUpdate(System.Collections.IDictionary keys, System.Collections.IDictionary values, System.Collections.IDictionary oldValues) { source.Updated = values; return 1; }
    }
}

// The WebPlanner as a page fills it (as 061's clsCalendar does): resources, events with their times, then post backs.
public class PlannerTests
{
    static StringWriter output;

    // Each test runs inside an ASP.NET application domain (the IIS stand-in's host, stubs/WebHost), where the controls find their configuration.
    public class Runner : MarshalByRefObject
    {
        public override object InitializeLifetimeService() { return null; }
        public string Run(string body)
        {
            try { typeof(PlannerTests).GetMethod(body, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).Invoke(null, null); return null; }
            catch (System.Reflection.TargetInvocationException e) { return e.InnerException.ToString(); }
        }
    }

    static readonly Lazy<Runner> Host = new Lazy<Runner>(() =>
    {
        var dir = Path.Combine(Path.GetTempPath(), "planner-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(Path.Combine(dir, "bin"));
        foreach (var f in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)) File.Copy(f, Path.Combine(dir, "bin", Path.GetFileName(f)));
        File.WriteAllText(Path.Combine(dir, "web.config"), "<?xml version=\"1.0\"?><configuration><system.web><compilation debug=\"true\"/></system.web></configuration>");
        return (Runner)System.Web.Hosting.ApplicationHost.CreateApplicationHost(typeof(Runner), "/", dir);
    });

    static void Hosted(string body)
    {
        var error = Host.Value.Run(body);
        Assert.True(error == null, error);
    }

    static WebPlanner Planner(string type, DayMapType mapping = DayMapType.MultiResource)
    {
        output = new StringWriter();
        var ctx = new HttpContext(new HttpRequest("Calendar.aspx", "http://localhost/Calendar.aspx", ""), new HttpResponse(output));
        SessionStateUtility.AddHttpSessionStateToContext(ctx, new HttpSessionStateContainer("s", new SessionStateItemCollection(),
            new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
        HttpContext.Current = ctx;
        var wp = new WebPlanner { ID = "wp" };
        wp.Mode.PlannerType = type;
        wp.Mode.CurrentDate = new DateTime(2024, 3, 4);
        wp.Mode.DayMapping = mapping;
        wp.Display.TimeUnit = 30;
        wp.Display.StartPosition = 16;   // 08:00
        wp.Display.EndPosition = 36;     // 18:00
        wp.Resources.Add(new Resource(7, "Ann"));
        wp.Resources.Add(new Resource(9, "Bob"));
        wp.Positions.Add(new Position("Ann"));
        wp.Positions.Add(new Position("Bob"));
        ctx.Session["SequenceNumber" + wp.ClientID] = 1;   // the sequence the page rendered, so the post back is current
        return wp;
    }

    static PlannerEvent Add(WebPlanner wp, string key, int resource, DateTime start, DateTime end, string recurrency = "")
    {
        var pe = (PlannerEvent)wp.DefaultEvent.Clone();
        pe.Owner = wp;
        pe.Key = key;
        pe.Caption.Text = "Call " + key;
        pe.ResourceID = resource;
        pe.Recurrency = recurrency;
        pe.StartTime = start;
        pe.EndTime = end;
        pe.UpdateTimes(start, end);
        wp.Items.Add(pe);
        return pe;
    }

    static void PostBack(WebPlanner wp, string argument) => ((IPostBackEventHandler)wp).RaisePostBackEvent(argument);

    [Fact] public void DayViewPlacesAnEventInItsResourcesColumnAndTimeSlots() => Hosted(nameof(DayViewPlacesAnEventInItsResourcesColumnAndTimeSlots_));
    static void DayViewPlacesAnEventInItsResourcesColumnAndTimeSlots_()
    {
        var wp = Planner("Day");
        var pe = Add(wp, "1", 9, new DateTime(2024, 3, 4, 9, 30, 0), new DateTime(2024, 3, 4, 10, 40, 0));
        Assert.Equal(1, pe.Position);
        Assert.Equal(3, pe.BeginCell);   // 09:30 is the 4th half hour after 08:00
        Assert.Equal(6, pe.EndCell);     // 10:40 ends in the slot 10:30-11:00
        Assert.Equal(new DateTime(2024, 3, 4, 9, 30, 0), pe.StartTime);
        Assert.Equal(new DateTime(2024, 3, 4, 10, 40, 0), pe.EndTime);
        Assert.Equal("Bob", wp.PositionToResource(pe.Position).Name);
    }

    [Fact] public void TheDayViewRendersItsGridEventsAndClientScript() => Hosted(nameof(TheDayViewRendersItsGridEventsAndClientScript_));
    static void TheDayViewRendersItsGridEventsAndClientScript_()
    {
        var wp = Planner("Day");
        Add(wp, "1", 9, new DateTime(2024, 3, 4, 9, 30, 0), new DateTime(2024, 3, 4, 10, 30, 0));
        new ExportPage { Planner = wp }.ProcessRequest(HttpContext.Current);
        HttpContext.Current.Response.Flush();
        var html = output.ToString();
        Assert.Contains("function PE(", html);                     // the embedded webplanner.js
        Assert.Contains("PE(wpmyplanner,", html);                  // the event's own script
        Assert.Contains("id=\"RenderItemwp0\"", html);
        Assert.Contains("id=\"R0C0\"", html);                    // a free cell of the grid
    }

    [Fact] public void AnEventTextLineWithAPipeNearItsStartRenders() => Hosted(nameof(AnEventTextLineWithAPipeNearItsStartRenders_));
    static void AnEventTextLineWithAPipeNearItsStartRenders_()
    {
        var wp = Planner("Day");
        var pe = Add(wp, "1", 9, new DateTime(2024, 3, 4, 9, 30, 0), new DateTime(2024, 3, 4, 10, 30, 0));
        pe.Text.Add("A|Room 4");
        new ExportPage { Planner = wp }.ProcessRequest(HttpContext.Current);
        HttpContext.Current.Response.Flush();
        Assert.Contains("id=\"RenderItemwp0\"", output.ToString());
    }

    [Fact] public void WeekTimelineAndMonthViewsPlaceEventsByTheirDays() => Hosted(nameof(WeekTimelineAndMonthViewsPlaceEventsByTheirDays_));
    static void WeekTimelineAndMonthViewsPlaceEventsByTheirDays_()
    {
        var week = Planner("Week");
        week.Mode.WeekStart = DayOfWeek.Monday;
        week.Mode.CurrentDate = new DateTime(2024, 3, 1);   // a Friday: the week starts Monday 26 February
        var w = Add(week, "1", 7, new DateTime(2024, 3, 4, 9, 0, 0), new DateTime(2024, 3, 5, 17, 0, 0));
        Assert.Equal(new DateTime(2024, 2, 26), week.Mode.PeriodStartDate);
        Assert.Equal(7, w.BeginCell);
        Assert.Equal(9, w.EndCell);
        Assert.Equal(0, w.Position);

        var timeline = Planner("Timeline");
        var t = Add(timeline, "2", 7, new DateTime(2024, 3, 4, 8, 0, 0), new DateTime(2024, 3, 4, 9, 0, 0));
        Assert.Equal(0, t.Position);
        Assert.Equal(0, t.BeginCell);
        Assert.Equal(2, t.EndCell);

        var month = Planner("Month");
        month.Mode.CurrentDate = new DateTime(2024, 3, 1);   // the month controller starts at the first
        var m = Add(month, "3", 9, new DateTime(2024, 3, 10, 9, 0, 0), new DateTime(2024, 3, 10, 10, 0, 0));
        Assert.Equal(9, m.BeginCell);
        Assert.Equal(10, m.EndCell);
        Assert.Equal(1, m.Position);
    }

    [Fact] public void AnEventBeforeTheFirstShownSlotIsCutAndMarked() => Hosted(nameof(AnEventBeforeTheFirstShownSlotIsCutAndMarked_));
    static void AnEventBeforeTheFirstShownSlotIsCutAndMarked_()
    {
        var wp = Planner("Day");
        var pe = Add(wp, "1", 7, new DateTime(2024, 3, 4, 7, 0, 0), new DateTime(2024, 3, 4, 9, 0, 0));
        Assert.Equal(0, pe.BeginCell);
        Assert.Equal(new DateTime(2024, 3, 4, 7, 0, 0), pe.StartTime);
    }

    [Fact] public void MovingAnEventToAnotherColumnAndSlotIsSaved() => Hosted(nameof(MovingAnEventToAnotherColumnAndSlotIsSaved_));
    static void MovingAnEventToAnotherColumnAndSlotIsSaved_()
    {
        var wp = Planner("Day");
        Add(wp, "1", 7, new DateTime(2024, 3, 4, 9, 30, 0), new DateTime(2024, 3, 4, 10, 30, 0));
        PlannerEventMoveEventArgs moved = null;
        PlannerEvent saved = null;
        wp.EventMoved += (s, e) => moved = e;
        wp.EventUpdating += (s, e) => saved = e.Event;
        PostBack(wp, "MoveItem0*1*8^0");
        Assert.NotNull(moved);
        Assert.Same(wp.Items[0], saved);
        Assert.Equal(new DateTime(2024, 3, 4, 12, 0, 0), saved.StartTime);
        Assert.Equal(new DateTime(2024, 3, 4, 13, 0, 0), saved.EndTime);
        Assert.Equal(9, saved.ResourceID);
    }

    [Fact] public void ResizingAnEventsEndIsSaved() => Hosted(nameof(ResizingAnEventsEndIsSaved_));
    static void ResizingAnEventsEndIsSaved_()
    {
        var wp = Planner("Day");
        Add(wp, "1", 7, new DateTime(2024, 3, 4, 9, 0, 0), new DateTime(2024, 3, 4, 10, 0, 0));
        PlannerEvent saved = null;
        wp.EventUpdating += (s, e) => saved = e.Event;
        PostBack(wp, "ResizeEndItem0R##6*0");
        Assert.Equal(new DateTime(2024, 3, 4, 9, 0, 0), saved.StartTime);
        Assert.Equal(new DateTime(2024, 3, 4, 11, 0, 0), saved.EndTime);
    }

    [Fact] public void CreatingAndDeletingEventsReachThePage() => Hosted(nameof(CreatingAndDeletingEventsReachThePage_));
    static void CreatingAndDeletingEventsReachThePage_()
    {
        var wp = Planner("Day");
        Add(wp, "1", 7, new DateTime(2024, 3, 4, 9, 0, 0), new DateTime(2024, 3, 4, 10, 0, 0));
        PlannerEvent created = null, deleted = null;
        wp.EventCreated += (s, e) => created = e.Event;
        wp.EventDeleted += (s, e) => deleted = e.Event;
        PostBack(wp, "AddItem#4#X5#X1#Lunch");
        Assert.Equal("Lunch", created.Caption.Text);
        Assert.Equal(new DateTime(2024, 3, 4, 10, 0, 0), created.StartTime);
        Assert.Equal(new DateTime(2024, 3, 4, 11, 0, 0), created.EndTime);
        Assert.Equal(9, created.ResourceID);

        HttpContext.Current.Session["SequenceNumber" + wp.ClientID] = 1;   // the page rendered again
        PostBack(wp, "Delete00");
        Assert.Equal("1", deleted.Key);
    }

    [Fact] public void AnInsertRefusedByTheInsertingHandlerIsNotKept() => Hosted(nameof(AnInsertRefusedByTheInsertingHandlerIsNotKept_));
    static void AnInsertRefusedByTheInsertingHandlerIsNotKept_()
    {
        var wp = Planner("Day");
        Add(wp, "1", 7, new DateTime(2024, 3, 4, 9, 0, 0), new DateTime(2024, 3, 4, 10, 0, 0));
        wp.EventInserting += (s, e) => e.AllowInsert = false;
        PostBack(wp, "AddItem#4#X5#X1#Lunch");
        Assert.Equal(1, wp.Items.Count);
        Assert.Equal("1", ((PlannerEvent)wp.Items[0]).Key);
    }

    [Fact] public void SelectedCellsAndWaitListDropsReachThePage() => Hosted(nameof(SelectedCellsAndWaitListDropsReachThePage_));
    static void SelectedCellsAndWaitListDropsReachThePage_()
    {
        var wp = Planner("Day");
        PlannerCellsSelectedEventArgs cells = null;
        WaitlistEventDroppedEventArgs drop = null;
        wp.CellsSelected += (s, e) => cells = e;
        wp.WaitlistEventDropped += (s, e) => drop = e;
        PostBack(wp, "CellsSel#R5*#R2*#1");
        Assert.NotNull(cells);
        PostBack(wp, "Waitlist3^wl^4^1");
        Assert.NotNull(drop);
    }

    [Fact] public void DoubleClickOpensTheDetailEditOfTheEvent() => Hosted(nameof(DoubleClickOpensTheDetailEditOfTheEvent_));
    static void DoubleClickOpensTheDetailEditOfTheEvent_()
    {
        var wp = Planner("Day");
        Add(wp, "42", 7, new DateTime(2024, 3, 4, 9, 0, 0), new DateTime(2024, 3, 4, 10, 0, 0));
        PlannerEventClickEventArgs clicked = null;
        wp.EventDoubleClick += (s, e) => clicked = e;
        PostBack(wp, "DblClick#0");
        Assert.Equal("42", clicked.Event.Key);
        // The detail page reads the event's key from its query, as the client script sends it.
        var p = new DetailEditParameters(new HttpRequest("Detail.aspx", "http://localhost/Detail.aspx", "DetailType=Edit&EventKey=42"));
        Assert.Equal(DetailEditTypes.Edit, p.DetailType);
    }

    [Fact] public void ClicksOnAnEventWithoutAPageHandlerDoNotFail() => Hosted(nameof(ClicksOnAnEventWithoutAPageHandlerDoNotFail_));
    static void ClicksOnAnEventWithoutAPageHandlerDoNotFail_()
    {
        var wp = Planner("Day");
        Add(wp, "42", 7, new DateTime(2024, 3, 4, 9, 0, 0), new DateTime(2024, 3, 4, 10, 0, 0));
        PostBack(wp, "DblClick#0");
        HttpContext.Current.Session["SequenceNumber" + wp.ClientID] = 1;
        PostBack(wp, "FirstSel#0");
        Assert.Equal(1, wp.Items.Count);
    }

    [Fact] public void RecurringEventsExpandAndSkipTheirExceptions() => Hosted(nameof(RecurringEventsExpandAndSkipTheirExceptions_));
    static void RecurringEventsExpandAndSkipTheirExceptions_()
    {
        var r = new PlanRecurr { StartTime = new DateTime(2024, 3, 4, 9, 0, 0), EndTime = new DateTime(2024, 3, 4, 10, 0, 0) };
        r.Generate("W1 MO WE #4;#EXDATES:20240306T090000/20240306T100000");
        Assert.Equal(3, r.Dates.Count);
        Assert.Equal(new DateTime(2024, 3, 11, 9, 0, 0), ((SEDate)r.Dates[1]).StartDate);
        Assert.Equal(new DateTime(2024, 3, 13, 10, 0, 0), r.MaxTime);
        Assert.Throws<FormatException>(() => r.Generate("Q1"));
    }

    [Fact] public void AnEventKeepsItsRecurrenceAndCustomGlyphThroughSerialization() => Hosted(nameof(AnEventKeepsItsRecurrenceAndCustomGlyphThroughSerialization_));
    static void AnEventKeepsItsRecurrenceAndCustomGlyphThroughSerialization_()
    {
        var f = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
        var stream = new MemoryStream();
        f.Serialize(stream, new PlannerEvent { Key = "1", Recurrency = "D1 #5", ShowCustomGlyph = true });
        stream.Position = 0;
        var copy = (PlannerEvent)f.Deserialize(stream);
        Assert.Equal("D1 #5", copy.Recurrency);
        Assert.True(copy.ShowCustomGlyph);
    }

    [Fact] public void VCalendarExportsOneEventOrAll() => Hosted(nameof(VCalendarExportsOneEventOrAll_));
    static void VCalendarExportsOneEventOrAll_()
    {
        string Export(string arg)
        {
            var wp = Planner("Day");
            Add(wp, "1", 7, new DateTime(2024, 3, 4, 9, 0, 0), new DateTime(2024, 3, 4, 10, 0, 0));
            Add(wp, "2", 9, new DateTime(2024, 3, 4, 11, 0, 0), new DateTime(2024, 3, 4, 12, 0, 0));
            try { new ExportPage { Planner = wp, Argument = arg }.ProcessRequest(HttpContext.Current); }
            catch (System.Threading.ThreadAbortException) { System.Threading.Thread.ResetAbort(); }
            HttpContext.Current.Response.Flush();
            return output.ToString();
        }
        var one = Export("vCalendar1");
        Assert.Contains("BEGIN:VCALENDAR", one);
        Assert.Contains("20240304T110000", one);
        Assert.DoesNotContain("20240304T090000", one);
        var all = Export("vCalAll");
        Assert.Contains("20240304T090000", all);
        Assert.Contains("20240304T110000", all);
    }

    // A month planner that shows March 2024 without the days of the other months.
    static MonthPlanner March()
    {
        Planner("Month");   // a request with its session
        return new MonthPlanner { ID = "mp", Year = 2024, Month = 3, ShowDaysInOtherMonth = false };
    }

    // March bound to one row: a daily stand-up through the month, stored as the series span and its first occurrence.
    static MonthPlanner StandUps(out System.Data.DataTable table)
    {
        var mp = March();
        mp.KeyField = "ID"; mp.SubjectField = "Subject"; mp.RecurrencyField = "Recurrency";
        mp.StartTimeField = "StartTime"; mp.EndTimeField = "EndTime";
        mp.FirstStartTimeField = "FirstStart"; mp.FirstEndTimeField = "FirstEnd";
        table = new System.Data.DataTable();
        foreach (var c in new[] { "ID", "Subject", "Recurrency", "StartTime", "EndTime", "FirstStart", "FirstEnd" }) table.Columns.Add(c);
        table.Rows.Add("1", "Stand-up", "D1 #31", "2024-03-01 09:00", "2024-03-31 09:15", "2024-03-01 09:00", "2024-03-01 09:15");
        return mp;
    }

    [Fact] public void ARecurringRowIsRetrievedUpToTheLastDayOfTheMonth() => Hosted(nameof(ARecurringRowIsRetrievedUpToTheLastDayOfTheMonth_));
    static void ARecurringRowIsRetrievedUpToTheLastDayOfTheMonth_()
    {
        var mp = StandUps(out var table);
        mp.DataSource = table;
        mp.DataBind();
        Assert.Equal(31, mp.Items.Count);
        Assert.Equal(new DateTime(2024, 3, 31, 9, 0, 0), ((PlannerEvent)mp.Items[30]).StartTime);
    }

    [Fact] public void EditingALaterOccurrenceKeepsTheFirstTimesOfTheSeries() => Hosted(nameof(EditingALaterOccurrenceKeepsTheFirstTimesOfTheSeries_));
    static void EditingALaterOccurrenceKeepsTheFirstTimesOfTheSeries_()
    {
        var mp = StandUps(out var table);
        var rows = new RowSource { ID = "rows", Table = table };
        mp.DataSourceID = "rows";
        HttpContext.Current.Session["mSequenceNumber" + mp.ClientID] = 1;   // the sequence the page rendered, so the post back is current
        new MonthPage { Planner = mp, Source = rows, Loaded = () =>
        {
            mp.DataBind();
            ((IPostBackDataHandler)mp).LoadPostData("mp", new System.Collections.Specialized.NameValueCollection());
            ((IPostBackEventHandler)mp).RaisePostBackEvent("UpdEdit15");   // the notes of the stand-up on 16 March
        } }.ProcessRequest(HttpContext.Current);
        Assert.Equal(new DateTime(2024, 3, 1, 9, 0, 0), rows.Updated["FirstStart"]);
        Assert.Equal(new DateTime(2024, 3, 1, 9, 15, 0), rows.Updated["FirstEnd"]);
    }

    [Fact] public void AClickedEventsPopupRendersWhenTheEventIsGoneAtTheNextBind() => Hosted(nameof(AClickedEventsPopupRendersWhenTheEventIsGoneAtTheNextBind_));
    static void AClickedEventsPopupRendersWhenTheEventIsGoneAtTheNextBind_()
    {
        foreach (var edit in new[] { EditType.Popup, EditType.InPlace })
        {
            var mp = StandUps(out var table);
            mp.DataSource = table;
            mp.EditType = edit;
            mp.EventSelected += (s, e) => { };
            HttpContext.Current.Session["mSequenceNumber" + mp.ClientID] = 1;
            new MonthPage { Planner = mp, Loaded = () =>
            {
                mp.DataBind();
                ((IPostBackDataHandler)mp).LoadPostData("mp", new System.Collections.Specialized.NameValueCollection { { "mpHT", "30| | | | |" } });
                ((IPostBackEventHandler)mp).RaisePostBackEvent("FirstSel#30");   // the stand-up on 31 March
                table.Rows[0]["Recurrency"] = "D1 #30";   // the series ends a day earlier when the page binds again
                mp.DataBind();
            } }.ProcessRequest(HttpContext.Current);
            HttpContext.Current.Response.Flush();
            Assert.Contains("mShowPopup('mp',", output.ToString());
        }
    }

    [Fact] public void AnEventOnTheLastDayOfTheMonthIsShownWhenOtherMonthDaysAreHidden() => Hosted(nameof(AnEventOnTheLastDayOfTheMonthIsShownWhenOtherMonthDaysAreHidden_));
    static void AnEventOnTheLastDayOfTheMonthIsShownWhenOtherMonthDaysAreHidden_()
    {
        var mp = March();
        var pe = mp.CreateEvent();
        pe.Key = "1";
        pe.Caption.Text = "Review";
        pe.StartTime = new DateTime(2024, 3, 31, 9, 0, 0);
        pe.EndTime = new DateTime(2024, 3, 31, 10, 0, 0);
        new MonthPage { Planner = mp }.ProcessRequest(HttpContext.Current);
        HttpContext.Current.Response.Flush();
        Assert.Contains("mpITEM0_", output.ToString());
    }
}
