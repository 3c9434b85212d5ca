/*
 * Drives a WebPlanner in a multi-day layout, where each displayed day shows a time-of-day window
 * containing a narrower active range. Every setter stores into private fields and calls
 * UpdatePlanner, which copies the fields onto the Planner's Mode, Display and Positions. When the
 * control is sited, those writes are wrapped in designer change notifications. Between requests
 * the fields live in the ASP.NET session under keys made of ViewStateID plus the property name.
 * SaveViewState writes them, and TrackViewState and LoadViewState read them back over whatever the
 * fields held. Next and Prev move the first displayed date by DayIncrement days.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.SessionState;
using System.Web;
using System.Drawing;
using System.Web.UI;
using BRIRENEX.WebPlanner;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner {
	[ToolboxBitmap(typeof(Controller), "Controller.bmp"),
	ToolboxData("<{0}:ActiveDayController runat=server></{0}:ActiveDayController>")]
	public class ActiveDayController : Controller, IController, System.ComponentModel.ISupportInitialize {
		/// <summary>
		/// Bounds of the active range inside the displayed window; they are converted with
		/// ActiveTimeSpanToCell, separately from _startTime and _endTime.
		/// </summary>
		private TimeSpan _activeEndTime;
		private TimeSpan _activeStartTime;
		private DateTime _date;
		/// <summary>
		/// Days moved by each Next or Prev; the DayIncrement setter keeps it above zero.
		/// </summary>
		private int	_dayIncrement;
		private	TimeSpan _endTime;
		/// <summary>
		/// Count of displayed days; UpdatePlanner also uses it as the planner's position count.
		/// </summary>
		private	int	_numberOfDays;
		private	TimeSpan _startTime;
		
		/// <summary>
		/// With these defaults the display runs from 06:00 to 19:00 and the active range from 08:00
		/// to 18:00, over seven days starting today at midnight, moving one day per page.
		/// </summary>
		public ActiveDayController() {
			// default for the time intervals
			_activeStartTime = new TimeSpan(8,0,0);
			_activeEndTime = new TimeSpan(18,0,0);
			_startTime = new TimeSpan(6,0,0);
			_endTime = new TimeSpan(19,0,0);
			_numberOfDays = 7;
			_dayIncrement = 1;
			_date = DateTime.Now.Date;
		}

		/// <summary>
		/// End time of the active time zone.
		/// </summary>
		[
		Description("The end time of the active time zone. Expressed in hours and minutes (24 hour clock).")
		,RefreshProperties (RefreshProperties.All)
		,TypeConverter(typeof(BRIRENEX.WebPlanner.Design.TimeSpanConverter))
		,NotifyParentProperty(true)
		,DefaultValue(null) ]		
		public TimeSpan ActiveEndTime {
			get { 
				return _activeEndTime; 
			}
			set { 
				// Nothing here compares the value with ActiveStartTime, and the planner is
				// refreshed on every assignment, even when the value is unchanged.
				_activeEndTime = value;
				UpdatePlanner(true);
			}
		}

		/// <summary>
		/// Start time of the active time zone.
		/// </summary>
		[
		RefreshProperties (RefreshProperties.All)
		,TypeConverter(typeof(BRIRENEX.WebPlanner.Design.TimeSpanConverter))
		,DefaultValue(null) 
		,Description("The start time of the active time zone. Expressed in hours and minutes (24 hour clock).")
		,NotifyParentProperty(true)
		]
		public TimeSpan ActiveStartTime {
			get { 
				return _activeStartTime; 
			}
			set { 
				_activeStartTime = value;
				UpdatePlanner(true);
			}
		}

		/// <summary>
		/// first day to display
		/// </summary>
		[DefaultValue(null) 
		,Description("The initial date to be displayed in the WebPlanner.")
		,RefreshProperties (RefreshProperties.All)
		,NotifyParentProperty(true)]
		public override DateTime Date {
			get { 
				return _date; 
			}
			set { 
				// Only the date part is kept, so assigning a later time on the day already held
				// changes nothing and skips the refresh.
				if (_date != value.Date) {
					_date = value.Date;
					UpdatePlanner(true);
				}
			}
		}

		[DefaultValue(1)]
		public int DayIncrement {
			get { 
				return _dayIncrement; 
			}
			// This setter does not refresh the planner; the new step only takes effect at the next
			// Next or Prev call.
			set {
				if (value <= 0) {
					throw new ArgumentOutOfRangeException("DayIncrement", value, "Please specify a value larger than zero.");
				}
				// Set the new value.
				_dayIncrement = value;
			}
		}

		/// <summary>
		/// End time of the display. This should be the last hour of the day
		/// </summary>
		[
		TypeConverter(typeof(BRIRENEX.WebPlanner.Design.TimeSpanConverter))
		,DefaultValue(null) 
		,Description("The end time of the displayed time zone. Expressed in hours and minutes (24 hour clock).")
		,RefreshProperties (RefreshProperties.All)
		,NotifyParentProperty(true)
		]		
		public TimeSpan EndTime {
			get { 
				return _endTime; 
			}
			set { 
				_endTime = value;
				UpdatePlanner(true);
			}
		}


		[
		NotifyParentProperty(true)
		,DefaultValue(7)
		,Description("The number of days to be displayed in the WebPlanner.")
		,RefreshProperties (RefreshProperties.All)
		]
		public int NumberOfDays {
			get { 
				return _numberOfDays; 
			}
			set { 
				// An unchanged value returns before validation, so the zero check only runs on a
				// real change.
				if (_numberOfDays != value) {
					if (value <= 0) {
						throw new ArgumentOutOfRangeException("NumberOfDays", value, "Please specify a value larger than zero.");
					}
					_numberOfDays = value;
					UpdatePlanner(true);
				}
			}
		}
		public override string PlannerTypeName {
			get {
				return "Active Day";
			}
		}

		/// <summary>
		/// Start time of the display. This should be the first hour of the day
		/// </summary>
		[
		Description("The start time of the displayed time zone. Expressed in hours and minutes (24 hour clock).")
		,DefaultValue(null) 
		,TypeConverter(typeof(BRIRENEX.WebPlanner.Design.TimeSpanConverter))
		,RefreshProperties (RefreshProperties.All)
		,NotifyParentProperty(true)
		]
		public TimeSpan StartTime {
			get { 
				return _startTime; 
			}
			set { 
				_startTime = value;
				UpdatePlanner(true);
			}
		}

		/// <summary>
		/// While Initializing is set, UpdatePlanner returns at once; clearing the flag and pushing
		/// once here applies every property assigned during initialization in a single pass.
		/// </summary>
		void  System.ComponentModel.ISupportInitialize.EndInit() {
			Initializing = false;
			UpdatePlanner(true);
		}

		/// <summary>
		/// Move one page forward.
		/// </summary>
		public override void Next() {
			// Example: with 7 days shown and DayIncrement 1, each Next shifts the window by one
			// day, so six of the seven days stay on screen.
			_date = _date.AddDays(_dayIncrement);
			UpdatePlanner(true);
		}

		/// <summary>
		/// Move one page back.
		/// </summary>
		public override void Prev() {
			_date = _date.AddDays(-_dayIncrement);
			UpdatePlanner(true);
		}

		/// <summary>
		/// refreshPlanner only decides whether designer change notifications are raised; the
		/// planner values are written either way.
		/// </summary>
		protected override void UpdatePlanner(bool refreshPlanner) {
			// IsUpdating and Initializing block nested or early pushes, and without a Planner
			// there is nothing to write to.
			if (IsUpdating || Initializing || Planner==null) {
				return;	
			}
			
			// tell the IDesigner that we are about to make a change
			IComponentChangeService changeService = null;
			if (refreshPlanner && (Site != null)) {
				changeService = (IComponentChangeService)Site.GetService(typeof(IComponentChangeService));
				if (changeService != null) {
					changeService.OnComponentChanging(Planner, null);
				}
			}			
			Planner.Mode.CurrentDate = _date;			
			// Display and active times become planner cell positions; the trailing flag is false
			// for both start values and true for both end values.
			Planner.Display.StartPosition = WebPlannerUtil.TimeSpanToCell(Planner, _startTime, false);
			Planner.Display.EndPosition	= WebPlannerUtil.TimeSpanToCell(Planner, _endTime, true);
			Planner.Display.ActiveStartPosition = WebPlannerUtil.ActiveTimeSpanToCell(Planner, _activeStartTime,false);
			Planner.Display.ActiveEndPosition =  WebPlannerUtil.ActiveTimeSpanToCell(Planner, _activeEndTime,true);			
			// Days are mapped as positions, one per displayed day, with PositionsPerGroup set to
			// 0.
			Planner.Mode.DayMapping = DayMapType.MultiDay;			
			Planner.PositionsPerGroup = 0;
			Planner.Positions.SetCount(_numberOfDays);

			// tell the IDesigner that we made a change
			if (changeService != null) {
				changeService.OnComponentChanged(Planner,null,null,null);
			}
		}
		/// <summary>
		/// A missing key leaves its field unchanged, so values set before the first save survive.
		/// The times are unboxed directly because SaveViewState stored them as TimeSpan values.
		/// </summary>
		protected void LoadFromViewState()
		{
			HttpSessionState ss = HttpContext.Current.Session;
			object value = ss[ViewStateID+"Date"];
			if (value != null) _date = Convert.ToDateTime(value);
			
			value = ss[ViewStateID+"DayIncrement"];
			if (value != null) _dayIncrement = Convert.ToInt32(value);
			
			value = ss[ViewStateID+"NumberOfDays"];
			if (value != null) _numberOfDays = Convert.ToInt32(value);
					
			value = ss[ViewStateID+"NumberOfDays"];
			if (value != null) _numberOfDays = Convert.ToInt32(value);
					
			value = ss[ViewStateID+"ActiveEndTime"];
			if (value != null) _activeEndTime = (TimeSpan)value;			

			value = ss[ViewStateID+"ActiveStartTime"];
			if (value != null) _activeStartTime = (TimeSpan)value;
			
			value = ss[ViewStateID+"EndTime"];
			if (value != null) _endTime = (TimeSpan)value;			

			value = ss[ViewStateID+"StartTime"];
			if (value != null) _startTime = (TimeSpan)value;
		}
		protected override void LoadViewState(object savedState)
		{
			base.LoadViewState(savedState );
			LoadFromViewState();
		}
		/// <summary>
		/// The session carries these fields, not the returned view state; in design mode the
		/// session is not touched.
		/// </summary>
		protected override object SaveViewState()
		{
			if (!DesignMode) {
				HttpSessionState ss  = HttpContext.Current.Session;
				ss[ViewStateID+"Date"]			= _date;
				ss[ViewStateID+"DayIncrement"]	= _dayIncrement;
				ss[ViewStateID+"NumberOfDays"]	= _numberOfDays;
				ss[ViewStateID+"ActiveEndTime"]	= _activeEndTime;
				ss[ViewStateID+"ActiveStartTime"]= _activeStartTime;
				ss[ViewStateID+"EndTime"]		= _endTime;
				ss[ViewStateID+"StartTime"]		= _startTime;
			}
			return base.SaveViewState ();
		}
		/// <summary>
		/// Loads the session values as soon as tracking starts, replacing what the fields held, so
		/// later reads in the request see the previous request's state. In design mode both the
		/// load and the base tracking are skipped.
		/// </summary>
		protected override void TrackViewState() {
			if (!DesignMode) {
				LoadFromViewState();
				base.TrackViewState();
			}
		}
	} // ActiveDayController
} // namespace WebPlanner
