using System;
using System.Web;
using System.Web.UI;
using BRIRENEX.WebPlanner;
using System.ComponentModel.Design;
using System.Drawing;

namespace BRIRENEX.WebPlanner {
	/// <summary>
	/// Same date range as DayPeriodController, but each day shows as two halves, so the grid is
	/// twice as wide.
	/// </summary>
	[ToolboxBitmap(typeof(Controller), "Controller.bmp"),
	ToolboxData("<{0}:HalfDayPeriodController runat=server></{0}:HalfDayPeriodController>")]
	public class HalfDayPeriodController : DayPeriodController, IController {
		
		public HalfDayPeriodController() {
		}
		public override string PlannerTypeName {
			get {
				return "Half day period";
			}
		}
		protected override void UpdatePlanner(bool refreshPlanner) {
			if (IsUpdating || Initializing || Planner == null) {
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
			if ( EndDate < StartDate ) {
				EndDate = StartDate.AddDays(NumberOfDays-1);
			}
			Planner.Display.StartPosition	= 0;
			// Two positions per day; for example 14 days gives an end position of 28.
			Planner.Display.EndPosition		= 2*NumberOfDays;
			Planner.Mode.PeriodStartDate	= StartDate;
			Planner.Mode.PeriodEndDate		= EndDate;

			// tell the IDesigner that we made a change
			if (changeService != null) {
				changeService.OnComponentChanged(Planner,null,null,null);
			}
		}

	} // HalfDayPeriodController
} // namespace WebPlanner
