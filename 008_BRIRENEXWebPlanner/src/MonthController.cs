/*
 * Drives a WebPlanner that shows one calendar month, held as a year and a month number. Date
 * exposes the first day of that month. Next and Prev go through DateTime.AddMonths, so moving past
 * December or before January changes the year. UpdatePlanner sets the planner's current date to
 * the first of the month and its end position from the month's length. Year and month persist in
 * the ASP.NET session, keyed by ViewStateID.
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
	ToolboxData("<{0}:MonthController runat=server></{0}:MonthController>")]
	public class MonthController : Controller, IController {
		private int _month;
		private int _year;
		
		public MonthController() {
			_month = DateTime.Now.Month;
			_year = DateTime.Now.Year;
		}
		[BrowsableAttribute(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override DateTime Date {
			get { 
				return new DateTime(_year,_month,1); 
			}
			// The day and time of the value are dropped, and the planner refreshes even when the
			// month is unchanged.
			set { 
				_year = value.Year;
				_month = value.Month;
				UpdatePlanner(true);
			}
		}
		public int Month {
			get { 
				return _month; 
			}
			set { 
				// The comparison uses the raw value, while the stored value is whatever
				// DateUtil.LimitMonth returns for it.
				if (_month != value) {
					_month = DateUtil.LimitMonth(value);
					UpdatePlanner(true);
				}
			}
		}
		public override string PlannerTypeName {
			get {
				return "Month";
			}
		}
		public int Year {
			get { 
				return _year; 
			}
			set {
				if ( _year != value ) {
					_year = DateUtil.LimitYear(value);
					UpdatePlanner(true);
				}
			}
		}

		/// <summary>
		/// Show next month.
		/// </summary>		
		public override void Next() {
			// Example: from month 12, AddMonths(1) yields month 1 of the following year, and
			// SetDate stores both parts.
			SetDate(Date.AddMonths(1));
		}

		/// <summary>
		/// Show previous month.
		/// </summary>		
		public override void Prev() {
			SetDate(Date.AddMonths(-1));
		}

		protected void  SetDate(DateTime newDate) {
			_year = newDate.Year;
			_month = newDate.Month;
			UpdatePlanner(true);
		}
		protected override void UpdatePlanner(bool refreshPlanner) {
			// tell the IDesigner that we are about to make a change
			if (IsUpdating || Initializing || Planner==null) {
				return;	
			}
			IComponentChangeService changeService = null;
			if (refreshPlanner && (Site != null)) {
				changeService = (IComponentChangeService)Site.GetService(typeof(IComponentChangeService));
				if (changeService != null) {
					changeService.OnComponentChanging(Planner, null);
				}
			}

			Planner.Mode.CurrentDate = new DateTime(_year,_month,1);			
			Planner.Display.StartPosition = 0;
			// Positions start at 0, so the end is the day count minus one: 30 for a 31-day month,
			// 27 for February in a non-leap year.
			Planner.Display.EndPosition	  = DateTime.DaysInMonth(_year,_month) - 1;

			// tell the IDesigner that we made a change
			if (changeService != null) {
				changeService.OnComponentChanged(Planner,null,null,null);
			}
		}

		/// <summary>
		/// A missing key keeps the month or year already held, which on a first request is the
		/// constructor's current month.
		/// </summary>
		protected void LoadFromViewState()
		{
			HttpSessionState ss = HttpContext.Current.Session;
			object value = ss[ViewStateID+"Month"];
			if (value != null) _month = Convert.ToInt32(value);
			
			value = ss[ViewStateID+"Year"];
			if (value != null) _year = Convert.ToInt32(value);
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
				ss[ViewStateID+"Month"]	= _month;
				ss[ViewStateID+"Year"]	= _year;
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
	} // MonthController
} // namespace WebPlanner
