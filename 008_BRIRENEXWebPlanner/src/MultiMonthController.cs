/*
 * Drives a WebPlanner that shows several consecutive months from a given start month and year, one
 * planner position per month. Setters store into the fields and call UpdatePlanner. UpdatePlanner
 * sets the current date to the first day of the start month, a fixed display range from 0 to 30
 * and the position count. Next and Prev move the start by one month, whatever NumberOfMonths is.
 * The three fields persist between requests in the ASP.NET session, keyed by ViewStateID.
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
	ToolboxData("<{0}:MultiMonthController runat=server></{0}:MultiMonthController>")]
	public class MultiMonthController : Controller, IController {
		private int _numberOfMonths;
		private int _startMonth;
		private int _year;
		
		public MultiMonthController() {
			_year = DateTime.Now.Year;
			_startMonth = DateTime.Now.Month;
			// The default view is three months, beginning with the current one.
			_numberOfMonths = 3;
		}
		[BrowsableAttribute(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override DateTime Date {
			get { 
				return new DateTime(_year,_startMonth,1); 
			}
			set { 
				// Only year and month are kept; the day and time of the value are dropped.
				_year = value.Year;
				_startMonth = value.Month;
				UpdatePlanner(true);
			}
		}

		[DefaultValue(3)]
		public int NumberOfMonths {
			get { 
				return _numberOfMonths; 
			}
			set { 
				if (_numberOfMonths != value ) {
					// The zero check runs only when the value differs, so assigning the current
					// count never throws.
					if (value <= 0) {
						throw new ArgumentOutOfRangeException("NumberOfMonths", value, "Please specify a value larger than zero.");
					}
					_numberOfMonths = value;
					UpdatePlanner(true);
				}
			}
		}
		public override string PlannerTypeName {
			get {
				return "Multi month";
			}
		}
		public int StartMonth {
			get { 
				return _startMonth; 
			}
			set { 
				if (_startMonth != value) {
					// The comparison uses the raw value, while the stored value comes from
					// DateUtil.LimitMonth.
					_startMonth = DateUtil.LimitMonth(value);
					UpdatePlanner(true);
				}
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
		/// Move to the next month.
		/// </summary>
		public override void Next() {
			// Example: with three months starting in November, Next starts at December of the same
			// year, and a second Next starts at January of the next year through AddMonths.
			SetDate(Date.AddMonths(1));
		}

		/// <summary>
		/// Move to the prev. month.
		/// </summary>
		public override void Prev() {
			SetDate(Date.AddMonths(-1));
		}

		protected void  SetDate(DateTime newDate) {
			_year = newDate.Year;
			_startMonth = newDate.Month;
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
			Planner.Display.StartPosition = 0;
			// The display range does not depend on which months are shown; NumberOfMonths only
			// changes the position count.
			Planner.Display.EndPosition	  = 30;
			Planner.Positions.SetCount(_numberOfMonths);
			Planner.Mode.CurrentDate = new DateTime(_year,_startMonth,1);

			// tell the IDesigner that we made a change
			if (changeService != null) {
				changeService.OnComponentChanged(Planner,null,null,null);
			}
		}
		/// <summary>
		/// A missing key leaves its field unchanged.
		/// </summary>
		protected void LoadFromViewState()
		{
			HttpSessionState ss = HttpContext.Current.Session;
			object value = ss[ViewStateID+"NumberOfMonths"];
			if (value != null) _numberOfMonths = Convert.ToInt32(value);
			
			value = ss[ViewStateID+"StartMonth"];
			if (value != null) _startMonth = Convert.ToInt32(value);
			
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
				ss[ViewStateID+"NumberOfMonths"]	    = _numberOfMonths;
				ss[ViewStateID+"StartMonth"]			= _startMonth;
				ss[ViewStateID+"Year"]					= _year;				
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
	} // MultiMonthController
} // namespace WebPlanner
