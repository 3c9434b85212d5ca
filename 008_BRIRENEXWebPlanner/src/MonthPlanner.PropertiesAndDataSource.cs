using System;
using System.Web;
using System.Data;
using System.Drawing;
using System.Drawing.Design;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.Design;
using System.Windows.Forms;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner

{
	/// <summary>

	/// MonthPlanner controls displays a monthly calendar in which plannerevents can be displayed, created and modified.

	/// </summary>

	public partial class MonthPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner

	{

		#region Internal methods

		/// <summary>

		/// Affords the ability to determine what the first selectable cell is.

		/// </summary>

		/// <returns>A MonthPlannerCell structure.</returns>

		internal MonthPlannerCell FirstSelectableCell()

		{

			// These are column (day) and row (week) indexes into the 7 x 6 grid. Both start at 0.
			int day = -1;

			int week = -1;

			DateTime dtFirstDayOfMonth = new DateTime(Year,Month,1);

			DateTime dtLastDayOfMonth = new DateTime(Year,Month,DateTime.DaysInMonth(Year,Month));

			DateTime dtStartValue,dtEndValue;

			int FD = 0;

			// This is the number of days from the grid's first cell back to the 1st of the month.
			// For example, if DayOfWeekInt gives 0 for StartDay and 3 for the 1st, then FD = 7 -
			// (0 - 3) = 10, which becomes 3. The grid then starts three days before the 1st. The
			// result always ends in 0..6.
			FD = MonthPlannerUtil.DayOfWeekInt(StartDay) - MonthPlannerUtil.DayOfWeekInt(dtFirstDayOfMonth.DayOfWeek);

			FD = 7 - FD;

			if (FD > 6)

				FD = FD - 7;

			dtStartValue = dtFirstDayOfMonth.AddDays(-FD);

			// 41 days after the first cell gives 42 cells, which is six full weeks.
			dtEndValue = dtStartValue.AddDays(41);

			// With no period styles, the top-left cell is chosen. When other-month days are
			// hidden, the cell of the 1st is chosen instead.
			if (PeriodStyles.Count == 0)

			{

				day = 0;

				week = 0;

				if (!this.ShowDaysInOtherMonth)

				{

					TimeSpan sp = dtFirstDayOfMonth.Subtract(dtStartValue);

					// For example, a span of 3 days gives day 3, week 0.
					day = sp.Days % 7;

					week = sp.Days / 7;

				}

			}

			else

			{

				DateTime sctr;

				// The scan starts at the 1st when other-month days are hidden, so leading cells
				// from the previous month are never selected.
				if (!ShowDaysInOtherMonth)

					sctr = dtFirstDayOfMonth;

				else

					sctr = dtStartValue;

				while (DateTime.Compare(sctr, dtEndValue) <= 0)

				{

					PeriodStyle ps;

					bool isMatch = false;

					for (int i = 0; i < PeriodStyles.Count; i++)

					{

						ps = (PeriodStyle)PeriodStyles[i];

						if (DateTime.Compare(ps.StartDate, sctr) == 0 && ps.ReadOnly == true)

							isMatch = true;

						if (DateTime.Compare(ps.EndDate, sctr) == 0 && ps.ReadOnly == true)

							isMatch = true;

						// Any period that covers the day makes it unselectable, whatever its
						// ReadOnly value. The two checks above only add read-only boundary days,
						// which this check already covers.
						if (DateTime.Compare(ps.StartDate, sctr) <= 0 && DateTime.Compare(ps.EndDate, sctr) >= 0)

							isMatch = true;

						if (isMatch)

						{

							break;

						}

					}

					if (isMatch == false)

					{

						// When overlaps are allowed, the first day outside every period is taken
						// even if it already holds events.
						if (OverlapAllowed == true)

						{

							break;

						}

						// When overlaps are forbidden, a day must also be free of events to be
						// selected.
						if (this.FindEventAtDay(sctr) == 0)

						{ 

							break;

						}

					}

					sctr = sctr.AddDays(1);

				}

				// The cell position is measured from the grid start. For example, 9 days gives
				// week 1, day 2.
				TimeSpan sp = sctr.Subtract(dtStartValue);

				week = (int)sp.TotalDays / 7;

				day = (int)(sp.TotalDays % 7);

				// A result of cell (0,0) is a previous-month day when those are hidden, so the
				// position moves to the 1st.
				if (day == 0 && week == 0 && !ShowDaysInOtherMonth)

				{

					sp = dtFirstDayOfMonth.Subtract(dtStartValue);

					day = sp.Days % 7;

					week = sp.Days / 7;

				}

			}

			MonthPlannerCell pc = new MonthPlannerCell(day, week);

			return pc;

		}

		#endregion

		#region Overriden properties

		/// <summary>

		/// Ignored in MonthPlanner.

		/// </summary>

		[Browsable(false), Category("Appearance"), Bindable(false)]

		public override FontInfo Font

		{

			get

			{ 

				return base.Font;

			}

		}

		/// <summary>

		/// Ignored in MonthPlanner.

		/// </summary>

		[Bindable(false), Browsable(false), Category("Appearance")]

		public override Color ForeColor

		{

			get

			{ 

				return base.ForeColor;

			}

		}

		#endregion

		#region Public properties

		/// <summary>

		/// Gets or sets the various glyphs being displayed.

		/// </summary>

		/// <value>

		/// An instance of the MonthPlannerGlyphs class.

		/// </value>

		[PersistenceMode(PersistenceMode.InnerProperty), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), DefaultValue(null)]

		public MonthPlannerGlyphs Glyphs

		{

			get

			{ 

				return _glyphs;

			}

			set

			{ 

				_glyphs = value;

			}

		}

		/// <summary>

		/// Direction of the gradient of the title bar.

		/// </summary>

		/// <value>

		/// A GradientDirection value.

		/// </value>

		[DefaultValue(GradientDirection.Horizontal), Category("Appearance"), Description("Direction of the gradient for the monthplanner.")]

		public GradientDirection GradientDirection

		{

			get

			{ 

				object _gradient = this.ViewState["GradientDirection"]; 

				return _gradient == null ? GradientDirection.Horizontal : (GradientDirection)_gradient;

			}

			set

			{ 

				this.ViewState["GradientDirection"] = value;

			}

		}

		/// <summary>

		/// Gets or sets a series of days on which no PlannerEvents can be created.

		/// </summary>

		/// <value>

		/// An instance of the InactiveDays class.

		/// </value>

		[PersistenceMode(PersistenceMode.InnerProperty), Category("Behavior"), Description("The days of the week on which no events are planned."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]

		public InactiveDays InactiveDays

		{

			get

			{ 

				return this._inactiveDays;

			}

			set

			{ 

				this._inactiveDays = value;

			}

		}

		/// <summary>

		/// Gets or sets whether keyboard navigation is enabled.

		/// </summary>

		/// <value>

		/// A Boolean value.

		/// </value>

		[Category("Behavior"), Description("Enables or disables keyboard navigation in the MonthPlanner."), DefaultValue(false)]

		public bool KeyboardEnabled

		{

			get

			{ 

				object _keyboardenabled = this.ViewState["KeyboardEnabled"]; 

				return (_keyboardenabled != null && (bool) _keyboardenabled);

			}

			set

			{ 

				this.ViewState["KeyboardEnabled"] = value;

			}

		}

		/// <summary>

		/// Gets or sets the layer of the PlannerEvents to display.

		/// </summary>

		/// <value>

		/// A Long value. The value zero display all PlannerEvents on all layers

		/// </value>

		[Bindable(true), Category("Behavior"), DefaultValue(0), Description("The layer displayed in the MonthPlanner. The value 0 means all layers are displayed.")]

		public long Layer

		{

			get

			{ 

				object _layer = this.ViewState["Layer"]; 

				return (_layer == null) ? 0 : (long) _layer;

			}

			set

			{ 

				this.ViewState["Layer"] = value;

			}

		}

		/// <summary>

		/// Gets or sets the month that is being displayed.

		/// </summary>

		/// <value>

		/// An integer.

		/// </value>

		[TypeConverter(typeof(StartMonthNamesConverter)), NotifyParentProperty(true), Bindable(true), Category("Appearance"), DefaultValue(1), Description("The month displayed in the MonthPlanner.")]

		public int Month

		{

			get

			{ 

				object _month = this.ViewState["Month"];

				// When nothing is stored, the current month is shown. The DefaultValue attribute
				// does not apply at run time.
				return _month == null ? DateTime.Today.Month : (int) _month;

			}

			set

			{ 

				// A month outside 1..12 throws, and the stored month is left unchanged.
				if (value >= 1 && value <= 12)

					this.ViewState["Month"] = value;

				else 

					throw new ArgumentOutOfRangeException("Month","The value specified for Month must from 1 to 12.");

			}

		}

		/// <summary>

		/// Gets or sets the names of the days.

		/// </summary>

		/// <value>

		/// An instance of the DayNames class.

		/// </value>

		[NotifyParentProperty(true), PersistenceMode(PersistenceMode.InnerProperty), Bindable(true), Category("Appearance"), Description("The names of the days of the week."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]

		public DayNames DayNames

		{

			get

			{ 

				return _dayNames;

			}

		}

		/// <summary>

		/// Gets or sets the names of the months.

		/// </summary>

		/// <value>

		/// An instance of the MonthNames class.

		/// </value>

		[NotifyParentProperty(true), PersistenceMode(PersistenceMode.InnerProperty), Bindable(true), Category("Appearance"), Description("The names of the months."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]

		public MonthNames MonthNames

		{ 

			get 

			{ 

				return _monthNames;

			}

		}

		/// <summary>

		/// Gets or sets the style to be applied to days from the months preceding and following the current month.

		/// </summary>

		/// <value>

		/// An instance of the MonthPlannerStyle class.

		/// </value>

		[NotifyParentProperty(true), PersistenceMode(PersistenceMode.InnerProperty), Category("Style"), DefaultValue(null), Description("The style applied to days from the months preceding and following the current month."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]

		public MonthPlannerStyle OtherMonthDayStyle

		{ 

			get 

			{ 

				return _otherMonthDayStyle;

			}

		}

		/// <summary>

		/// Gets or sets whether PlannerEvents may overlap.

		/// </summary>

		/// <value>

		/// A Boolean value.

		/// </value>

		[Category("Behavior"), Description("Allow PlannerEvents associated to overlap."), Bindable(true), DefaultValue(true)]

		public bool OverlapAllowed

		{

			get

			{ 

				object _overlap = this.ViewState["OverlapAllowed"]; 

				return (_overlap == null || (bool) _overlap);

			}

			set

			{ 

				this.ViewState["OverlapAllowed"] = value;

			}

		}

		/// <summary>

		/// Gets or sets a collection of PeriodStyle objects that describe the MonthPlanner's properties for ranges of time.

		/// </summary>

		/// <value>

		/// An instance of the PeriodStyleCollection class.

		/// </value>

		[Bindable(true), PersistenceMode(PersistenceMode.InnerProperty), Category("Data"), Editor(typeof(PeriodStyleCollectionEditor), typeof(UITypeEditor)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]

		public PeriodStyleCollection PeriodStyles

		{

			get 

			{ 

				return _periodStyles;

			}

		}

		/// <summary>

		/// Gets or sets the PopupEdit structure which determines fields available in plannerevent editing.

		/// </summary>

		/// <value>

		/// A PopupEdit instance.

		/// </value>

		[Bindable(true), PersistenceMode(PersistenceMode.InnerProperty), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]

		public PopupEdit PopupEdit

		{

			get 

			{ 

				return _popupEdit;

			}

			set 

			{ 

				_popupEdit = value;

			}

		}

		/// <summary>

		/// Gets or sets whether application-added PlannerEvents are to be preserved when PlannerEvents are being retrieved.

		/// </summary>

		/// <value>

		/// A Boolean value.

		/// </value>

		[Bindable(true), Category("Behavior"), Description("When reading PlannerEvents from the database, indicates whether those manually added by the application are to be preserved."), DefaultValue(true)]

		public bool PreserveApplicationEvents

		{

			get

			{ 

				object _preserve = this.ViewState["PreserveApplicationEvents"]; 

				return (_preserve == null || (bool) _preserve);

			}

			set

			{ 

				this.ViewState["PreserveApplicationEvents"] = value;

			}

		}

		/// <summary>

		/// Gets whether all PlannerEvents are read-only.

		/// </summary>

		/// <value>

		/// A Boolean value indicating whether all PlannerEvents are read-only. Default value is False.

		/// </value>

		[Category("Behavior"), DefaultValue(false), Description("Indicates whether all PlannerEvents are read-only.")]

		public bool ReadOnly

		{

			get

			{ 

				object _plannerreadonly = this.ViewState["ReadOnly"]; 

				return (_plannerreadonly != null && (bool) _plannerreadonly);

			}

			set

			{ 

				this.ViewState["ReadOnly"] = value;

			}

		}

		/// <summary>

		/// Gets the dates which must be retrieved for the current view.

		/// </summary>

		/// <value>

		/// A DateTime data type.

		/// </value>

		[Browsable(false)]

		public DateTime RetrievalEndDate

		{

			get

			{ 

				// This matches the 42-cell grid used by FirstSelectableCell, which ends 41 days
				// after RetrievalStartDate.
				if (ShowDaysInOtherMonth == true)

				{

					return RetrievalStartDate.AddDays(42).AddTicks(-1);

				}

				else

				{

					// When other-month days are hidden, retrieval covers only the displayed month.
					// The time is the end of the last day.
					return new DateTime(Year, Month, DateTime.DaysInMonth(Year,Month)).AddDays(1).AddTicks(-1);

				}

			}

		}

		/// <summary>

		/// Gets the dates which must be retrieved for the current view.

		/// </summary>

		/// <value>

		/// A DateTime data type.

		/// </value>

		[Browsable(false)]

		public DateTime RetrievalStartDate

		{

			get

			{ 

				if (ShowDaysInOtherMonth == true)

				{

					DateTime dt = new DateTime(Year, Month, 1);

					int FD = 0;

					// This uses the same offset arithmetic as FirstSelectableCell. The two must
					// stay in step, or the grid and the retrieved range will disagree.
					FD = MonthPlannerUtil.DayOfWeekInt(StartDay) - MonthPlannerUtil.DayOfWeekInt(dt.DayOfWeek);

					FD = 7 - FD;

					if (FD > 6)

						FD = FD - 7;

					dt = dt.AddDays(-FD);

					return dt;

				}

				else

				{

					return new DateTime(Year,Month, 1);

				}

			}

		}

		/// <summary>

		/// Gets or sets the selected PlannerEvent's start time.

		/// </summary> 

		/// <value>

		/// A DateTime data type value.

		/// </value>

		[Browsable(false)]

		public DateTime SelectedEventBegin

		{

			get

			{ 

				return _selectedEventBegin;

			}

			set

			{ 

				_selectedEventBegin = value;

			}

		}

		/// <summary>

		/// Gets or sets the selected PlannerEvent's end time.

		/// </summary> 

		/// <value>

		/// A DateTime data type value.

		/// </value>

		[Browsable(false)]

		public DateTime SelectedEventEnd

		{

			get

			{ 

				return _selectedEventEnd;

			}

			set

			{ 

				_selectedEventEnd = value;

			}

		}

		/// <summary>

		/// Gets or sets the index of the currently selected PlannerEvent.

		/// </summary> 

		/// <value>

		/// An integer.

		/// </value>

		[Browsable(false), Description("The index of the currently selected PlannerEvent.")]

		public int SelectedIndex

		{

			get

			{ 

				return _selectedIndex;

			}

			set

			{ 

				_selectedIndex = value;

			}

		}

		/// <summary>

		/// Gets or sets the cell selection back color.

		/// </summary>

		/// <value>

		/// A Color constant.

		/// </value>

		[Description("The background color of cells selected by the user."), Category("Appearance"), DefaultValue("InactiveCaption")]

		public Color SelectionColor

		{

			get

			{ 

				object SelColor = this.ViewState["SelectionColor"]; 

				// This is a system color resolved by name. It matches the string in DefaultValue.
				return SelColor == null ? Color.FromName("InactiveCaption") : (Color) SelColor;

			}

			set

			{ 

				this.ViewState["SelectionColor"] = value;

			}

		}

		/// <summary>

		/// Gets or sets the cell selection fore color.

		/// </summary>

		/// <value>

		/// A Color constant.

		/// </value>

		[Description("The color of text in cells selected by the user."), Category("Appearance"), DefaultValue(typeof(Color), "Black")]

		public Color SelectionForeColor

		{

			get

			{ 

				object SelColor = this.ViewState["SelectionForeColor"]; 

				return SelColor == null ? Color.FromName("Black") : (Color) SelColor;

			}

			set

			{ 

				this.ViewState["SelectionForeColor"] = value;

			}

		}

		/// <summary>

		/// Gets or sets the selection mode.

		/// </summary>

		/// <value>

		/// A SelectMode constant.

		/// </value>

		[Description("The manner in which MonthPlanner cells may be selected."), Category("Behavior"), DefaultValue(SelectMode.MultiSelectAutoCreate)]

		public SelectMode SelectionMode

		{

			get

			{ 

				object SelMode = this.ViewState["SelectionMode"]; 

				return (SelMode == null) ? SelectMode.MultiSelectAutoCreate : (SelectMode) SelMode;

			}

			set

			{ 

				this.ViewState["SelectionMode"] = value;

			}

		}

		/// <summary>

		/// Gets or sets whether days from the months preceding and following the current month are displayed.

		/// </summary>

		/// <value>

		/// A Boolean value.

		/// </value>

		[DefaultValue(true), Description("Show the day numbers of the previous month and the next month."), Category("Appearance")]

		public bool ShowDaysInOtherMonth

		{

			get

			{ 

				object _showdaysinothermonth = this.ViewState["ShowDaysInOtherMonth"]; 

				return (_showdaysinothermonth == null || (bool) _showdaysinothermonth);

			}

			set

			{ 

				this.ViewState["ShowDaysInOtherMonth"] = value;

			}

		}

		/// <summary>

		/// Gets or sets whether title is to display the year.

		/// </summary>

		/// <value>

		/// A Boolean value.

		/// </value>

		[Category("Appearance"), Description("Show the year in the title of the monthplanner."), DefaultValue(true)]

		public bool ShowYearInTitle

		{

			get

			{ 

				object _showyear = this.ViewState["ShowYearInTitle"]; 

				return (_showyear == null || (bool) _showyear);

			}

			set

			{ 

				this.ViewState["ShowYearInTitle"] = value;

			}

		}

		/// <summary>

		/// Gets or sets whether the title of the MonthPlanner is displayed.

		/// </summary>

		/// <value>

		/// A Boolean value.

		/// </value>

		[DefaultValue(true), Description("Show the title of the monthplanner."), Category("Appearance")]

		public bool ShowTitle

		{

			get

			{ 

				object _showtitle = this.ViewState["ShowTitle"]; 

				return (_showtitle == null || (bool) _showtitle);

			}

			set

			{ 

				this.ViewState["ShowTitle"] = value;

			}

		}

		/// <summary>

		/// Gets or sets the side bar.

		/// </summary>

		/// <value>

		/// Returns a PlannerSideBar object instance.

		/// </value>

		[Browsable(false)]

		public PlannerSideBar SideBar

		{

			get

			{ 

				throw new NotSupportedException("Feature 'SideBar' is not supported.");

			}

			set

			{ 

				throw new NotSupportedException("Feature 'SideBar' is not supported.");

			}

		}

		/// <summary>

		/// Gets or sets the start day of each week.

		/// </summary>

		/// <value>

		/// A DayOfWeek value.

		/// </value>

		[DefaultValue(DayOfWeek.Sunday),NotifyParentProperty(true), Description("Start day of each week."), Category("Appearance")]

		public DayOfWeek StartDay

		{

			get

			{ 

				object _startday = this.ViewState["StartDay"]; 

				return (_startday == null) ? DayOfWeek.Sunday : (DayOfWeek) _startday;

			}

			set

			{ 

				this.ViewState["StartDay"] = value;

			}

		}

		/// <summary>

		/// Gets or sets the style to be applied to MonthPlanner title.

		/// </summary>

		/// <value>

		/// An instance of the PlannerTitleStyle class.

		/// </value>

		[PersistenceMode(PersistenceMode.InnerProperty), Description("The style applied to the MonthPlanner's title."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), DefaultValue(null), Category("Style"), NotifyParentProperty(true)]

		public PlannerTitleStyle TitleStyle

		{ 

			get 

			{ 

				return _plannerTitleStyle;

			}

		}

		/// <summary>

		/// Gets or sets the style to be applied to today's day.

		/// </summary>

		/// <value>

		/// An instance of the MonthPlannerStyle class.

		/// </value>

		[NotifyParentProperty(true), PersistenceMode(PersistenceMode.InnerProperty), Category("Style"), Description("The style applied to the current day."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), DefaultValue(null)]

		public MonthPlannerStyle TodayStyle

		{ 

			get 

			{ 

				return _todayDayStyle;

			}

		}

		/// <summary>

		/// Gets or sets the trackbar width.

		/// </summary>

		/// <value>

		/// An integer between 1 and 9.

		/// </value>

		[Browsable(true), DefaultValue(2), Description("Sets the width of the trackbar that is used to resize an event."), Category("Appearance")]

		public int TrackBarWidth

		{

			get 

			{ 

				object _trackbarwidth = this.ViewState["TrackBarWidth"]; 

				return _trackbarwidth == null ? 2 : (int) _trackbarwidth;

			}

			set 

			{ 

				// A width outside 1..9 is ignored, and the previous value stays.
				if (value >= 1 && value < 10)

					this.ViewState["TrackBarWidth"] = value;

			}

		}

		/// <summary>

		/// Gets or sets the style to be applied to inactive days in the InactiveDays property.

		/// </summary>

		/// <value>

		/// An instance of the MonthPlannerStyle class.

		/// </value>

		[NotifyParentProperty(true), Description("The style applied to inactive days in the InactiveDays property."), PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("Style"), DefaultValue(null)]

		public MonthPlannerStyle InactiveDayStyle

		{ 

			get 
			{ 

				return _inactiveDayStyle;

			}

		}

		/// <summary>

		/// Gets or sets the year that is being displayed.

		/// </summary>

		/// <value>

		/// An integer.

		/// </value>

		[DefaultValue(2005), Bindable(true), Description("The year displayed in the MonthPlanner."), Category("Appearance")]

		public int Year

		{

			get

			{ 

				object _year = this.ViewState["Year"];

				// When nothing is stored, the current year is used, not the DefaultValue of the
				// attribute.
				return _year == null ? DateTime.Today.Year : (int) _year;

			}

			set

			{ 

				// A year outside 1900..9999 is silently replaced by the current year. This differs
				// from Month, which throws.
				if (value > 1899 && value < 10000)  

					this.ViewState["Year"] = value;

				else

					this.ViewState["Year"] = DateTime.Today.Year;

			}

		}

		/// <summary>

		/// Gets or sets the user (current user).

		/// </summary>

		/// <value>

		/// A PlannerUser instance

		/// </value>

		[PersistenceMode(PersistenceMode.InnerProperty), Category("Behavior"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("The user of the MonthPlanner.")]

		public PlannerUser User

		{ 

			set

			{ 

				_user = value;

			}

			get

			{ 

				return _user;

			}

		}

		string ViewStateID

		{ 

			get 

			{ 

				string _qPrefix = "Default";

				string _uniqueID = this.UniqueID;

				if (NamingContainer != null) 

					_qPrefix = NamingContainer.ToString();

				// The prefix is the naming container's ToString, or "Default" when there is none.
				return (string.Format("{0}:{1}",_qPrefix,UniqueID));

			}

		}

		#endregion

		#region Public methods

		/// <summary>

		/// Gets or sets whether the MonthPlanner thinks its being designed.

		/// </summary>

		/// <value>

		/// A Boolean value.

		/// </value>

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]

		public bool Designing

		{

			get

			{

				// This is true when the site reports design mode or when Designing has been set to
				// true.
				return ((Site != null && Site.DesignMode) || _simulateDesigning);

			}

			set

			{

				_simulateDesigning = value;

			}

		}

		/// <summary>

		/// A unique string identifier for each MonthPlanner.

		/// </summary>

		/// <value>

		/// A String value.

		/// </value>

		string ElementID

		{

			get

			{

				if (_elementID == null)

				{

					// Both ':' and '$' separators are replaced, so the result can be used as a
					// client element id. It is computed once and then cached.
					_elementID = this.UniqueID.Replace(":","_");

					_elementID = _elementID.Replace("$","_");

				}

				return _elementID;

			}

		}

		/// <summary>

		/// Gets or sets a sequence number for each MonthPlanner.

		/// </summary>

		/// <value>

		/// An integer.

		/// </value>

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]

		public int SequenceNumber

		{

			get

			{

				// This is kept per control in session state, keyed by ElementID, so two MonthPlanners in one
				// session keep separate counters.
				// With no session value, it reads as 0.
				if (System.Web.HttpContext.Current.Session[MSEQUENCE_NUMBER + ElementID] != null)

					return (int) System.Web.HttpContext.Current.Session[MSEQUENCE_NUMBER + ElementID];

				else

					return 0;

			}

			set

			{

				// The stored value wraps to 1 instead of overflowing, so the counter never goes
				// negative. A value of int.MaxValue is never stored.
				if (value == int.MaxValue)

					System.Web.HttpContext.Current.Session[MSEQUENCE_NUMBER + ElementID] = 1;

				else

					System.Web.HttpContext.Current.Session[MSEQUENCE_NUMBER + ElementID] = value;

			}

		}

		/// <summary>
		/// Creates a new PlannerEvent based on the default event and adds it to the events.
		/// </summary>
		/// <returns>The new PlannerEvent.</returns>
		public PlannerEvent CreateEvent()
		{
			// The event is a clone, so changes to it never alter _defaultEvent.
			PlannerEvent plannerEvent = (PlannerEvent)_defaultEvent.Clone();
			_events.Add(plannerEvent);
			return plannerEvent;
		}

		/// <summary>
		/// Creates a new PlannerEvent at the current selection.
		/// </summary>
		/// <returns>The new PlannerEvent, or null when it could not be created.</returns>
		public PlannerEvent CreateEventAtSelection()
		{
			// Creation only goes ahead when the session counter is exactly one ahead of
			// _internalHidden. Both outcomes below advance the counter, so a second post that
			// carries the same value creates nothing and returns null.
			if (SequenceNumber == _internalHidden + 1)
			{
				PlannerEvent plannerEvent = (PlannerEvent)_defaultEvent.Clone();
				plannerEvent.StartTime = _selectedEventBegin;
				plannerEvent.EndTime = _selectedEventEnd;
				if (_eventCaption.EnterCaptionForNewEvent)
					plannerEvent.Caption.Text = _selectedEventCaption;
				bool overlaps = false;
				// The overlap check runs only when overlaps are forbidden. When they are allowed,
				// the new event is always added.
				if (!OverlapAllowed)
					overlaps = IllegallyOverlaps(plannerEvent, _selectedEventBegin, _selectedEventEnd);
				if (overlaps)
				{
					if (_failedCreate != null)
					{
						PlannerEventCreateDTEventArgs args = new PlannerEventCreateDTEventArgs(plannerEvent.StartTime, plannerEvent.EndTime);
						_failedCreate(this, args);
					}
					// A rejected event is never added to _events, and null is returned. The
					// counter is still advanced below.
					plannerEvent = null;
				}
				else
					_events.Add(plannerEvent);
				// This goes through the SequenceNumber setter, which wraps int.MaxValue back to 1.
				SequenceNumber += 1;
				return plannerEvent;
			}
			else
				return null;
		}

		/// <summary>
		/// Inserts the given PlannerEvent in the data source, if one is set.
		/// </summary>
		/// <param name="plannerEvent">The PlannerEvent to insert.</param>
		/// <returns>False when an Inserting handler refused the insert.</returns>
		public bool InsertPlannerEvent(PlannerEvent plannerEvent)
		{
			// This only writes to the data source when DataSourceID is set.
			_insertAllowed = true;
			if (this.DataSourceID != string.Empty)
				InsertInDataSource(plannerEvent);
			return _insertAllowed;
		}

		#endregion

		#region Protected methods

		protected void CreatePlannerEvent()
		{
			PlannerEvent plannerEvent = CreateEventAtSelection();
			if (plannerEvent != null)
			{
				PlannerEventEventArgs args = new PlannerEventEventArgs(plannerEvent);
				if (_eventCreated != null)
					_eventCreated(this, args);
				if (InsertPlannerEvent(plannerEvent))
				{
					if (AutoEditOnCreate)
					{
						// InsertInDataSource calls DataBind, which may rebuild _events. The event
						// is therefore located by key, and the last match wins. If nothing
						// matches, _selectedIndex stays -1.
						if (plannerEvent.Key != string.Empty)
						{
							int index = 0;
							_selectedIndex = -1;
							foreach (PlannerEvent pe in _events)
							{
								if (pe.Key.Equals(plannerEvent.Key))
									_selectedIndex = index;
								index++;
							}
						}
						else
							_selectedIndex = _events.IndexOf(plannerEvent);
						plannerEvent.Selected = true;
						_showEditingMode = true;
					}
				}
				else
					_events.Remove(plannerEvent);
				// This runs whether or not the insert succeeded, so the view reflects the stored
				// state.
				ReadPlannerEvents();
			}
		}

		protected void CreateExceptionEvent(PlannerEvent OrigEvent, DateTime StartTime, DateTime EndTime)
		{
			PlannerEvent plannerEvent = CreateEventAtSelection();
			if (plannerEvent != null)
			{
				// The copy comes first, so the cleared recurrence and the given times below
				// override whatever OrigEvent held.
				OrigEvent.CopyTo(plannerEvent);
				// An empty Recurrency makes the exception a single occurrence.
				plannerEvent.Recurrency = string.Empty;
				plannerEvent.StartTime = StartTime;
				plannerEvent.EndTime = EndTime;
				PlannerEventEventArgs args = new PlannerEventEventArgs(plannerEvent);
				if (_eventCreated != null)
					_eventCreated(this, args);
				if (InsertPlannerEvent(plannerEvent))
				{
					if (AutoEditOnCreate)
					{
						_selectedIndex = _events.IndexOf(plannerEvent);
						plannerEvent.Selected = true;
						_showEditingMode = true;
					}
				}
				else
					_events.Remove(plannerEvent);
			}
		}

		protected void RemoveFromDataSource(PlannerEvent plannerEvent)
		{
			HybridDictionary keys = new HybridDictionary();
			// The delete matches on KeyField alone, so Key must be set for the row to be found.
			keys.Add(KeyField, plannerEvent.Key);
			GetData().Delete(keys, null, new DataSourceViewOperationCallback(OnDataSourceViewOperationCallback));
			this.DataBind();
		}

		protected void DeletePlannerEvent(PlannerEvent plannerEvent)
		{
			PlannerEventDeletingEventArgs deletingArgs = new PlannerEventDeletingEventArgs(plannerEvent);
			// With a data source, the row is deleted by key and no deleting or deleted events are
			// raised here.
			if (this.DataSourceID != string.Empty)
			{
				RemoveFromDataSource(plannerEvent);
			}
			else if (_eventDeleted != null)
			{
				if (_eventDeleting != null)
					OnEventDeleting(deletingArgs);
				// AllowDelete decides. Without a handler, its value from the args constructor is
				// used.
				if (deletingArgs.AllowDelete)
				{
					PlannerEventEventArgs args = new PlannerEventEventArgs(plannerEvent);
					OnEventDeleted(args);
				}
			}
			else
			{
				if (_eventDeleting != null)
					OnEventDeleting(deletingArgs);
				// Without a data source, the event is only removed from memory.
				if (deletingArgs.AllowDelete)
					_events.Remove(plannerEvent);
			}
		}

		private bool _insertAllowed = true;

		protected void InsertInDataSource(PlannerEvent plannerEvent)
		{
			if (_eventInserting != null)
			{
				PlannerEventInsertingEventArgs insertingArgs = new PlannerEventInsertingEventArgs(plannerEvent);
				OnEventInserting(insertingArgs);
				// Returning here skips the insert, the inserted event and DataBind.
				if (!insertingArgs.AllowInsert)
				{
					_insertAllowed = false;
					return;
				}
			}
			HybridDictionary values = new HybridDictionary();
			// A GUID key is generated only when the database does not assign one and a KeyField is
			// configured. It is written back to the event so that later lookups by key work.
			if (!AutoIncrementKey)
			{
				if (KeyField != string.Empty)
				{
					plannerEvent.Key = Guid.NewGuid().ToString();
					values.Add(KeyField, plannerEvent.Key);
				}
			}
			if (SubjectField != string.Empty)
				values.Add(SubjectField, plannerEvent.Caption.Text);
			if (StartTimeField != string.Empty)
				values.Add(StartTimeField, plannerEvent.PlannerStartTime);
			if (EndTimeField != string.Empty)
				values.Add(EndTimeField, plannerEvent.PlannerEndTime);
			if (NotesField != string.Empty)
				values.Add(NotesField, plannerEvent.Notes);
			// The first start and end columns receive the same values as the start and end columns
			// when the event is first inserted.
			if (FirstStartTimeField != string.Empty)
				values.Add(FirstStartTimeField, plannerEvent.PlannerStartTime);
			if (FirstEndTimeField != string.Empty)
				values.Add(FirstEndTimeField, plannerEvent.PlannerEndTime);
			if (ResourceField != string.Empty)
				values.Add(ResourceField, plannerEvent.ResourceID);
			foreach (DictionaryEntry entry in plannerEvent.OtherColumns)
			{
				// Entries from OtherColumns are added after the named fields. A key that repeats a
				// field name makes HybridDictionary.Add throw.
				values.Add(entry.Key, entry.Value);
			}
			IDataSource dataSource = GetDataSource();
			// The view must be a SqlDataSourceView, or the cast throws.
			SqlDataSourceView view = (SqlDataSourceView)dataSource.GetView(DataMember);
			view.Insert(values);
			OnEventInserted(new PlannerEventEventArgs(plannerEvent));
			this.DataBind();
		}

		protected HybridDictionary GetColumnPropertyDescriptors(object dataItem)
		{
			HybridDictionary columns = new HybridDictionary();
			PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(dataItem);
			foreach (PropertyDescriptor property in properties)
			{
				TypeConverter converter = TypeDescriptor.GetConverter(property.PropertyType);
				// Only properties whose type can be converted to string are listed.
				if (converter != null && converter.CanConvertTo(typeof(string)))
				{
					columns.Add(property.Name, property);
				}
			}
			return columns;
		}

		#endregion

		#region Data binding

		void DataSourceSelecting(object sender, SqlDataSourceSelectingEventArgs e)
		{
			DateTime startDate = RetrievalStartDate;
			DateTime endDate = RetrievalEndDate;
			string delimiter = "'";
			if (_ads)
				delimiter = "#";
			// Rows are kept when they overlap the range: they span the start date, span the end
			// date, or lie wholly inside. Access data sources need '#' around dates, and others
			// use quotes.
			string filter = string.Format(" ( (({0} <= {4}{2}{4}) AND ({1} >= {4}{2}{4})) OR (({0} <= {4}{3}{4}) AND ({1} >= {4}{3}{4})) OR (({0} >= {4}{2}{4}) AND ({1} <= {4}{3}{4})))",
				StartTimeField, EndTimeField, startDate.ToString("yyyy-MM-dd HH:mm"), endDate.ToString("yyyy-MM-dd HH:mm"), delimiter);
			// The search for "WHERE" covers the whole uppercased text, so any occurrence, even
			// inside a literal, makes the filter start with AND.
			if (e.Command.CommandText.ToUpper().IndexOf("WHERE", 0) != -1)
				filter = " AND " + filter;
			else
				filter = " WHERE " + filter;
			if (_changeSelectQuery != null)
			{
				ChangeSelectQueryEventArgs args = new ChangeSelectQueryEventArgs(startDate, endDate, e.Command.CommandText, filter, true);
				_changeSelectQuery(this, args);
				// When AutoChange stays true, the filter is appended. Otherwise the statement from
				// the args replaces the command text completely.
				if (args.AutoChange)
					e.Command.CommandText = e.Command.CommandText + filter;
				else
					e.Command.CommandText = args.Statement;
			}
			else
				e.Command.CommandText = e.Command.CommandText + filter;
		}

		protected override IDataSource GetDataSource()
		{
			IDataSource dataSource = base.GetDataSource();
			// In design mode, no handler is attached and no filter is applied.
			if (!this.DesignMode)
			{
				if (dataSource != null)
				{
					DataSourceView view = dataSource.GetView(DataMember);
					if (view != null)
					{
						if (view is SqlDataSourceView)
						{
							// The handler is attached only when the view differs from the last one
							// hooked, so repeated calls do not add the filter twice.
							if (!view.Equals(_hookeddsv))
								((SqlDataSourceView)view).Selecting += new SqlDataSourceSelectingEventHandler(DataSourceSelecting);
							_hookeddsv = view;
							// This records which date delimiter DataSourceSelecting must use.
							_ads = view is AccessDataSourceView;
						}
					}
				}
			}
			return dataSource;
		}

		protected override void PerformSelect()
		{
			// When not bound through DataSourceID, DataBinding is raised before the select.
			// Otherwise it is raised in the callback, so it fires exactly once either way.
			if (!this.IsBoundUsingDataSourceID)
			{
				OnDataBinding(EventArgs.Empty);
			}
			GetData().Select(CreateDataSourceSelectArguments(), new DataSourceViewSelectCallback(OnDataSourceViewSelectCallback));
			// These run after Select has been called, and the callback may run before this point.
			this.RequiresDataBinding = false;
			MarkAsDataBound();
			this.OnDataBound(EventArgs.Empty);
		}

		void OnDataSourceViewSelectCallback(IEnumerable retrievedData)
		{
			if (this.IsBoundUsingDataSourceID)
			{
				OnDataBinding(EventArgs.Empty);
			}
			PerformDataBinding(retrievedData);
		}

		#endregion

	}

}
