using System;
using System.ComponentModel;
using System.Drawing;
using System.Web.UI;

namespace BRIRENEX.WebPlanner
{
  /// <summary>
  /// The WeekController class is a class to update the WebPlanner non-visual component with a week overview.
  /// </summary>
  /// <remarks>
  /// The WeekController class connects a TWebPlanner non-visual component to the TWebPlan component.
  /// </remarks>
  [ToolboxData("<{0}:WeekController runat=server></{0}:WeekController>"),
   ToolboxBitmap(typeof(Controller), "Controller.bmp")]
  public class WeekController : Controller, IController, ISupportInitialize
  {
    #region fields

    /// <summary>
    /// Together with _year this always names the first day of a month; no day part is ever stored.
    /// </summary>
    private int _month;
    private int _weeks;
    private DayOfWeek _weekStart;
    private int _year;
    #endregion

    #region Constructor/Destructor
    /// <summary>
    /// The WeekController constructor
    /// </summary>
    public WeekController()
    {
      // A new controller starts at the current month and year, with weeks starting on Sunday and
      // four weeks shown.
      _month = DateTime.Now.Month;
      _year = DateTime.Now.Year;
      _weekStart = DayOfWeek.Sunday;
      _weeks = 4;
    }

    #endregion

    #region Properties

    ///<summary>
    ///A Date object referencing the date used for initializing this WeekController.
    ///</summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public override DateTime Date
    {
      // Always day 1 of the stored month, so the day of any assigned date is dropped. For example,
      // assigning the 17th of March reads back as the 1st of March.
      get { return new DateTime(_year, _month, 1); }
      set
      {
        // No limiting is needed here because a DateTime always carries a valid year and month.
        _year = value.Year;
        _month = value.Month;
        UpdatePlanner(true);
      }
    }

    ///<summary>
    ///This property is used for specifying the month number of the starting month, only used when
    ///the WeekController component is used for a week planner.
    ///</summary>
    [Description("The number of the starting month."),
    NotifyParentProperty(true)]
    public int Month
    {
      get { return _month; }

      set
      {
        if (_month != value)
        {
          // The value passes through DateUtil.LimitMonth, so the stored month can differ from the
          // one assigned.
          _month = DateUtil.LimitMonth(value);
          UpdatePlanner(true);
        }
      }
    }

    /// <summary>
    /// Returns the mode of this controller.
    /// </summary>
    /// <returns> the mode of this controller as a string.</returns>
    public override string PlannerTypeName
    {
      get { return "Week"; }
    }

    ///<summary>
    /// This property is used for specifying the number of weeks to be displaying in the Planner.
    ///</summary>
    [Description("The number of weeks to be displayed in the WebPlanner."),
    DefaultValue(4), NotifyParentProperty(true)]
    public int Weeks
    {
      get { return _weeks; }

      set
      {
        if (_weeks != value)
        {
          // Zero or a negative number is rejected, but only when it differs from the current
          // value.
          if (value <= 0)
            throw new ArgumentOutOfRangeException("Weeks", value, "Please specify a value larger than zero.");

          _weeks = value;
          UpdatePlanner(true);
        }
      }
    }

    ///<summary>
    ///This property is used for specifying the first day of the week
    ///</summary>
    [Description("The first day of the week."),
    DefaultValue(DayOfWeek.Sunday), NotifyParentProperty(true)]
    public DayOfWeek WeekStart
    {
      get { return _weekStart; }

      set
      {
        if (_weekStart != value)
        {
          _weekStart = value;
          UpdatePlanner(true);
        }
      }
    }

    ///<summary>
    ///This property is used for specifying the year number of the starting year, only used when the WeekController component is used for a week planner.
    ///</summary>
    public int Year
    {
      get { return _year; }

      set
      {
        if (_year != value)
        {
          _year = DateUtil.LimitYear(value);
          UpdatePlanner(true);
        }
      }
    }
    #endregion
    #region Methods
    /// <summary>
    /// Next takes the current date and discards the day part so only month and year are retained for the current date and adds one month to this date. The underlying planner of the WeekController is then updated.
    /// </summary>
    public override void Next()
    {
      // Built from day 1 so AddMonths never has to clamp a day; December rolls over to January of
      // the following year.
      DateTime newDate = new DateTime(_year, _month, 1).AddMonths(1);
      SetDate(newDate);
    }

    /// <summary>
    /// Prev takes the current date and discards the day part so only month and year are retained for the current date and subtracts one month to this date. The underlying planner of the WeekController is then updated.
    /// </summary>
    public override void Prev()
    {
      DateTime newDate = new DateTime(_year, _month, 1).AddMonths(-1);
      SetDate(newDate);
    }

    /// <summary>
    /// Sets the available date range for the WeekController.
    /// </summary>
    /// <param name="newDate"> a DateTime object with new date/time reference</param>
    protected void SetDate(DateTime newDate)
    {
      // Year and month are taken as they are, with no DateUtil limiting.
      _year = newDate.Year;
      _month = newDate.Month;
      UpdatePlanner(true);
    }

    /// <summary>
    /// UpdatePlanner is an an overridable method that will allow each derrived class to update its functionality.
    /// </summary>
    /// <param name="refreshPlanner"> a boolean value that specifies whether the change is a programmatic change to the derrived class and should not have influence</param>
    protected override void UpdatePlanner(bool refreshPlanner)
    {
      // Nothing is pushed during a batch update, during initialization or without a planner. The
      // fields keep their values and are applied on a later call.
      if (IsUpdating || Initializing || Planner == null)
        return;

      System.ComponentModel.Design.IComponentChangeService changeService = null;
      // Only a sited control with refreshPlanner true notifies the designer before and after the
      // change, so the designer records the planner change.
      if (refreshPlanner && (Site != null))
      {
        changeService = (System.ComponentModel.Design.IComponentChangeService)Site.GetService(typeof(System.ComponentModel.Design.IComponentChangeService));

        if (changeService != null)
          changeService.OnComponentChanging(Planner, null);
      }

      Planner.Mode.CurrentDate = new DateTime(_year, _month, 1);
      Planner.Mode.WeekStart = _weekStart;
      Planner.Display.StartPosition = 0;
      // Positions count days over whole weeks; 4 weeks gives 0 to 28.
      Planner.Display.EndPosition = _weeks * 7;
      Planner.Mode.NumberOfWeeksToShow = _weeks;

      if (changeService != null)
        changeService.OnComponentChanged(Planner, null, null, null);
    }

    /// <summary>
    /// Gets the state of the view and restores it .
    /// </summary>
    protected void LoadFromViewState()
    {
      // Values live in the session, not the page view state, under keys prefixed by ViewStateID. A
      // missing key leaves the field unchanged.
      System.Web.SessionState.HttpSessionState session = System.Web.HttpContext.Current.Session;
      object o;

      o = session[ViewStateID + "Month"];
      if (o != null)
        _month = Convert.ToInt32((o));

      o = session[ViewStateID + "Weeks"];
      if (o != null)
        _weeks = Convert.ToInt32((o));

      o = session[ViewStateID + "WeekStart"];
      // SaveViewState stores a boxed DayOfWeek, so it is unboxed directly rather than converted.
      if (o != null)
        _weekStart = (DayOfWeek)(o);

      o = session[ViewStateID + "Year"];
      if (o != null)
        _year = Convert.ToInt32((o));
    }

    ///<summary>
    ///Restores view-state information from a previous page request that was saved with the SaveViewState method
    ///</summary>
    ///<param name="savedState"> the object that represents the saved state</param>
    protected override void LoadViewState(object savedState)
    {
      // Always use base methods
      base.LoadViewState(savedState);
      // The base state is restored first, then the session values override the fields.
      LoadFromViewState();
    }

    /// <summary>
    /// Saves any server control view-state changes that have occurred since the time the page was posted back to the server.
    /// </summary>
    /// <returns>returns the control's current view state. If there is no view state associated with the control, this method returns a null reference (Nothing in Visual Basic).</returns>
    protected override object SaveViewState()
    {
      // Skipped at design time, so no session is touched there.
      if (!DesignMode)
      {
        System.Web.SessionState.HttpSessionState session = System.Web.HttpContext.Current.Session;
        session = System.Web.HttpContext.Current.Session;

        session[ViewStateID + "Month"] = _month;
        session[ViewStateID + "Weeks"] = _weeks;
        session[ViewStateID + "WeekStart"] = _weekStart;
        session[ViewStateID + "Year"] = _year;
      }
      // Always use base methods
      return base.SaveViewState();
    }

    /// <summary>
    /// Tracks the current state of the page to ensure changes to the page are tracked.
    /// </summary>
    protected override void TrackViewState()
    {
      if (!DesignMode)
      {
        // Fields are restored from the session before base tracking begins. At design time neither
        // step runs.
        LoadFromViewState();
        base.TrackViewState();
      }
    }
    #endregion
  }
}
