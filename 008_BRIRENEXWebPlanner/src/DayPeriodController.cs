/*
 * Drives a WebPlanner across a continuous span of whole days, given by a start date and either an
 * end date or a day count. The three fields are kept in step. Setting StartDate or NumberOfDays
 * recomputes the end as the start plus the count minus one, and setting EndDate recomputes the
 * count. UpdatePlanner passes the period dates and a position range from 0 to the day count to the
 * planner. The fields persist between requests in the ASP.NET session, keyed by ViewStateID.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Web.SessionState;
using System.Web;
using System.Drawing;
using System.Web.UI;

namespace BRIRENEX.WebPlanner {
	[ToolboxBitmap(typeof(Controller), "Controller.bmp"),
	ToolboxData("<{0}:DayPeriodController runat=server></{0}:DayPeriodController>")]
	public class DayPeriodController : Controller, IController {
		private int _dayIncrement;
		private DateTime _endDate;
		private int	_numberOfDays;
		private DateTime _startDate;
		
		/// <summary>
		/// With the default span of 14 days, the end date is 13 days after today.
		/// </summary>
		public DayPeriodController() {
			_dayIncrement	= 7;
			_numberOfDays	= 14;
			_startDate		= DateTime.Now.Date;
			_endDate		= _startDate.AddDays(_numberOfDays-1);
		}

		[BrowsableAttribute(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override DateTime Date {
			get { 
				return _startDate; 
			}
			set { 
				// Goes through StartDate, so the end date follows and an unchanged date does not
				// refresh.
				StartDate = value.Date;
			}
		}
		[DefaultValue(7)]
		public int DayIncrement {
			get { 
				return _dayIncrement; 
			}
			set {
				// This setter neither validates nor refreshes the planner; the value is used by
				// Next and Prev and saved to the session.
				_dayIncrement = value;
			}
		}

		[DefaultValue(null)]
		public DateTime EndDate {
			get { 
				return _endDate; 
			}
			set { 
				// A value before the start date, or equal to the current end, is ignored. Example:
				// an end 9 days after the start gives diff.Days 9 and a count of 10.
				if ( _endDate != value.Date && value >= _startDate ) {
					_endDate = value.Date;
					TimeSpan diff = _endDate - _startDate;
					_numberOfDays = diff.Days + 1;					
					UpdatePlanner(true);
				}
			}
		}
		[DefaultValue(14)]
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
					_endDate=_startDate.AddDays(_numberOfDays-1);
					UpdatePlanner(true);
				}
			}
		}
		public override string PlannerTypeName {
			get {
				return "Day period";
			}
		}
		[DefaultValue(null)]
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
			// Both ends shift by the same step, so the day count stays the same; with the defaults
			// of 14 days and a step of 7, each page overlaps the previous one by 7 days.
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
				_endDate = _startDate.AddDays(_numberOfDays-1);
			}
			Planner.Mode.PeriodStartDate = _startDate;
			Planner.Mode.PeriodEndDate = _endDate;
			Planner.Display.StartPosition = 0;
			Planner.Display.EndPosition	  = _numberOfDays;

			// tell the IDesigner that we made a change
			if (changeService != null) {
				changeService.OnComponentChanged(Planner,null,null,null);
			}
		}

		/// <summary>
		/// Each key is restored on its own, and a missing key leaves its field as it was.
		/// </summary>
		protected void LoadFromViewState()
		{
			HttpSessionState ss = HttpContext.Current.Session;
			object value = ss[ViewStateID+"DayIncrement"];
			if (value != null) _dayIncrement = Convert.ToInt32(value);
			
			value = ss[ViewStateID+"EndDate"];
			if (value != null) _endDate = Convert.ToDateTime(value);
			
			value = ss[ViewStateID+"NumberOfDays"];
			if (value != null) _numberOfDays = Convert.ToInt32(value);
						
			value = ss[ViewStateID+"StartDate"];
			if (value != null) _startDate = Convert.ToDateTime(value);
		}

		protected override void LoadViewState(object savedState)
		{
			base.LoadViewState(savedState );
			LoadFromViewState();
		}
		protected override object SaveViewState()
		{
			if (!this.DesignMode) {
				HttpSessionState ss  = HttpContext.Current.Session;
				ss[ViewStateID+"DayIncrement"]	= _dayIncrement;
				ss[ViewStateID+"EndDate"]		= _endDate;
				ss[ViewStateID+"NumberOfDays"]	= _numberOfDays;
				ss[ViewStateID+"StartDate"]		= _startDate;
			}
			return base.SaveViewState();
		}
		protected override void TrackViewState() {
			// when the designer is initializing, never use the viewstate
			if (!this.DesignMode) {
				LoadFromViewState();
				base.TrackViewState();
			}
		}
	} // DayPeriodController
} // namespace WebPlanner
