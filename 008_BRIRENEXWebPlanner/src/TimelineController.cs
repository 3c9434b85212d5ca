/*
 * Drives a WebPlanner along a timeline between a start date and an end date, also tracking the
 * span as a day count. StartDate and NumberOfDays derive the end as the start plus the count minus
 * one, and EndDate derives the count. Next and Prev shift both ends by DayIncrement days.
 * UpdatePlanner only passes the period start and end to the planner's Mode, not any display
 * positions. Start, end and increment persist in the ASP.NET session, keyed by ViewStateID, while
 * the count is rebuilt from them on load.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.SessionState;
using System.Web;
using System.Drawing;
using System.Web.UI;

namespace BRIRENEX.WebPlanner {
	[ToolboxBitmap(typeof(Controller), "Controller.bmp"),
	ToolboxData("<{0}:TimelineController runat=server></{0}:TimelineController>")]
	public class TimelineController : Controller, IController {
		private int _dayIncrement;
		private DateTime _endDate;
		private int	_numberOfDays;
		private DateTime _startDate;
		
		/// <summary>
		/// The defaults are three days with a one-day step, starting today at midnight.
		/// </summary>
		public TimelineController() {
			_dayIncrement = 1;
			_numberOfDays = 3;
			_startDate = DateTime.Now.Date;
			_endDate = DateTime.Now.AddDays(_numberOfDays);
		}

		[BrowsableAttribute(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override DateTime Date {
			get { 
				return _startDate; 
			}
			set { 
				// Unlike StartDate, this setter refreshes even when the date is unchanged, and it
				// resets the end so the day count is kept.
				_startDate = value.Date;
				_endDate = _startDate.AddDays(_numberOfDays-1);
				UpdatePlanner(true);
			}
		}
		[DefaultValue(1)]
		public int DayIncrement {
			get { 
				return _dayIncrement; 
			}
			set {
				// Validation only runs on a changed value; the step is not pushed to the planner
				// and only matters at the next Next or Prev call.
				if (_dayIncrement != value) {
					if (value <= 0) {
						throw new ArgumentOutOfRangeException("DayIncrement", value, "Please specify a value larger than zero.");
					}
					// Set the new value.
					_dayIncrement = value;
				}
			}
		}

		[Description("The last day to be displayed by the TimelineController.")
		,DefaultValue(null) 
		,NotifyParentProperty(true)]
		public DateTime EndDate {
			get { 
				return _endDate; 
			}
			set { 
				// A value is accepted only if it differs from the current end and is not before
				// the start, and it is stored with its time part. Example: an end 4 days after the
				// start gives diff.Days 4 and NumberOfDays 5.
				if ( _endDate != value && value >= _startDate ) {
					_endDate = value;
					TimeSpan diff = _endDate - _startDate;
					_numberOfDays = diff.Days + 1;					
					UpdatePlanner(true);
				}
			}
		}
		[DefaultValue(3)]
		public int NumberOfDays {
			get { 
				return _numberOfDays; 
			}
			set { 
				if ( _numberOfDays != value ) {
					if (value <= 0) {
						throw new ArgumentOutOfRangeException("NumberOfDays", value, "Please specify a value larger than zero.");
					}
					_numberOfDays = value;
					// The planner is refreshed with the new range.
					_endDate=_startDate.AddDays(_numberOfDays-1);
					UpdatePlanner(true);
				}
			}
		}
		public override string PlannerTypeName {
			get {
				return "Timeline";
			}
		}
		public DateTime StartDate {
			get { 
				return _startDate; 
			}
			set { 
				if ( _startDate != value.Date ) {
					_startDate = value.Date;
					_endDate = _startDate.AddDays(_numberOfDays-1);
					UpdatePlanner(true);
				}
			}
		}
		public override void Next() {
			// Example: with a step of 1 and 3 days shown, each Next drops the first day and adds
			// one at the end, keeping the count.
			_startDate = _startDate.AddDays(_dayIncrement);
			_endDate   = _endDate.AddDays(_dayIncrement);
			UpdatePlanner(true);
		}

		public override void Prev() {
			_startDate = _startDate.AddDays(-_dayIncrement);
			_endDate   = _endDate.AddDays(-_dayIncrement);
			UpdatePlanner(true);
		}

		protected override void UpdatePlanner(bool refreshPlanner) {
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
			// correct bad settings by doing a "auto correct"
			if ( _endDate < _startDate ) {
				_endDate = _startDate.AddDays(_numberOfDays);
			}
			Planner.Mode.PeriodStartDate = _startDate;
			Planner.Mode.PeriodEndDate = _endDate;					
			
			
			// tell the IDesigner that we made a change
			if (changeService != null) {
				changeService.OnComponentChanged(Planner,null,null,null);
			}
		}
		/// <summary>
		/// NumberOfDays is not kept in the session; after a load it is recomputed from the restored
		/// start and end dates.
		/// </summary>
		protected void LoadFromViewState()
		{
			HttpSessionState ss = HttpContext.Current.Session;
			object value = ss[ViewStateID+"DayIncrement"];
			if (value != null) _dayIncrement = Convert.ToInt32(value);
			
			// EndDate is restored before StartDate so that the count below compares the restored
			// end with the restored start.
			value = ss[ViewStateID+"EndDate"];
			if (value != null) _endDate = Convert.ToDateTime(value);
			
			value = ss[ViewStateID+"StartDate"];
			if (value != null) {
				_startDate = Convert.ToDateTime(value);
				// If the restored end is before the start, the previous count is kept, and
				// UpdatePlanner then rebuilds the end from it.
				if (_endDate >= _startDate) _numberOfDays = (_endDate - _startDate).Days + 1;
			}
		}
		protected override void LoadViewState(object savedState)
		{
			base.LoadViewState(savedState );
			LoadFromViewState();
		}
		/// <summary>
		/// In design mode the session is not touched, and only the base view state is returned.
		/// </summary>
		protected override object SaveViewState()
		{
			if (!this.DesignMode) {
				HttpSessionState ss  = HttpContext.Current.Session;
				ss[ViewStateID+"DayIncrement"]	= _dayIncrement;
				ss[ViewStateID+"EndDate"]		= _endDate;
				ss[ViewStateID+"StartDate"]		= _startDate;

			}			
			return base.SaveViewState ();
		}
		protected override void TrackViewState() {
			// when the designer is initializing, never use the viewstate
			if (!this.DesignMode) {
				LoadFromViewState();
				base.TrackViewState();
			}
		}
	} // TimelineController
} // namespace WebPlanner
