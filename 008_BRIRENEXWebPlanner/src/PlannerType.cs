using System;
using System.Globalization;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// A view type of the planner, registered by name in PlannerMode. It maps an event's times to
	/// cells (BeginCell/EndCell, the cells cut off by the view in BeginOffset/EndOffset) and a
	/// column (Position), and cells back to times. The times themselves stay in
	/// PlannerStartTime/PlannerEndTime.
	/// </summary>
	[Serializable()]
	public abstract class PlannerType
	{
		public abstract string Name {get;}

		/// <summary>True where a cell is a time slot of a day, false where it is a whole day.</summary>
		public virtual bool TimeOfDayDisplayed {get{return false;}}

		/// <summary>The date of cell 0.</summary>
		protected virtual DateTime BaseDate(WebPlanner planner) {return PeriodStartDate(planner.Mode, planner.Mode.PeriodStartDate).Date;}

		/// <summary>Cells per day for day-based types.</summary>
		protected virtual int CellsPerDay {get{return 1;}}

		/// <summary>The cell holding the given time, counted from cell 0 (an end time counts the cell it closes).</summary>
		protected virtual int TimeToCell(WebPlanner planner, DateTime time, bool end)
		{
			double cells = (time - BaseDate(planner)).TotalDays * CellsPerDay;
			return end ? (int)Math.Ceiling(cells) : (int)Math.Floor(cells);
		}

		/// <summary>The time at which the given cell starts.</summary>
		protected virtual DateTime CellToTime(WebPlanner planner, int cell, int position)
		{
			return BaseDate(planner).AddDays((double)cell / CellsPerDay);
		}

		/// <summary>The number of cells the view shows.</summary>
		protected virtual int CellCount(WebPlanner planner)
		{
			return planner.Display.EndPosition - planner.Display.StartPosition + (TimeOfDayDisplayed ? 0 : 1);
		}

		public virtual DateTime PeriodStartDate(PlannerMode mode, DateTime periodStartDate) {return periodStartDate;}

		public virtual DateTime PeriodEndDate(PlannerMode mode, DateTime periodEndDate) {return periodEndDate;}

		public virtual DateTime StartOfMonth(PlannerMode mode) {return new DateTime(mode.CurrentDate.Year, mode.CurrentDate.Month, 1);}

		public virtual DateTime PlacementBeginPeriod(WebPlanner planner) {return CellToTime(planner, 0, 0);}

		public virtual DateTime PlacementEndPeriod(WebPlanner planner) {return CellToTime(planner, CellCount(planner), 0).AddTicks(-1);}

		public virtual DateTime RetrievalStartDate(WebPlanner planner) {return PlacementBeginPeriod(planner);}

		public virtual DateTime RetrievalEndDate(WebPlanner planner) {return PlacementEndPeriod(planner);}

		public DateTime GetEventTime(WebPlanner planner, PlannerEvent plannerEvent, TimeBoundaries boundaryToCalculate)
		{
			return boundaryToCalculate == TimeBoundaries.Start ? plannerEvent.PlannerStartTime : plannerEvent.PlannerEndTime;
		}

		/// <summary>Stores the time and places the boundary's cell, clipped to the view.</summary>
		public virtual void SetEventTime(WebPlanner planner, PlannerEvent plannerEvent, TimeBoundaries boundaryToSet, DateTime timeValue)
		{
			int count = CellCount(planner);
			if (boundaryToSet == TimeBoundaries.Start)
			{
				plannerEvent.PlannerStartTime = timeValue;
				int cell = TimeToCell(planner, timeValue, false);
				plannerEvent.BeginOffset = cell < 0 ? -cell : 0;
				plannerEvent.BeginCell = Math.Min(Math.Max(cell, 0), count);
			}
			else
			{
				plannerEvent.PlannerEndTime = timeValue;
				int cell = TimeToCell(planner, timeValue, true);
				if (cell <= plannerEvent.BeginCell) cell = plannerEvent.BeginCell + 1;
				plannerEvent.EndOffset = cell > count ? cell - count : 0;
				plannerEvent.EndCell = Math.Min(cell, Math.Max(count, plannerEvent.BeginCell + 1));
			}
		}

		/// <summary>The column of a resource-based view: the index of the event's resource.</summary>
		public virtual void SetPosition(WebPlanner planner, PlannerEvent item)
		{
			item.Position = ResourceIndex(planner, item.ResourceID);
		}

		protected static int ResourceIndex(WebPlanner planner, int resourceID)
		{
			for (int i = 0; i < planner.Resources.Count; i++)
				if (((Resource)planner.Resources[i]).ResourceID == resourceID)
					return i;
			return planner.Resources.Count == 1 ? 0 : -1;
		}

		/// <summary>After a create, move or resize: the times and the resource follow the cells and the column (times snap to the grid).</summary>
		public virtual void UpdateItemTimes(PlannerMode mode, PlannerDisplay display, PlannerEvent item)
		{
			WebPlanner planner = (WebPlanner)item.Owner;
			item.StartTime = CellToTime(planner, item.BeginCell - item.BeginOffset, item.Position);
			item.EndTime = CellToTime(planner, item.EndCell + item.EndOffset, item.Position);
			Resource res = planner.PositionToResource(item.Position);
			if (res != null)
				item.ResourceID = res.ResourceID;
		}

		/// <summary>A moved event keeps its length but does not run past the view's last cell.</summary>
		public virtual int UpdateItemEndOffset(WebPlanner planner, PlannerEvent item, int itemEnd, int itemPos)
		{
			return itemEnd;
		}

		public virtual string GetCaptionTimeString(WebPlanner planner, PlannerEvent plannerEvent)
		{
			return GetItemStartTimeString(plannerEvent, planner.Mode, planner.Display) + " - " + GetItemEndTimeString(plannerEvent, planner.Mode, planner.Display);
		}

		public virtual string GetItemStartTimeString(PlannerEvent item, PlannerMode mode, PlannerDisplay display)
		{
			return FormatTime(item.PlannerStartTime, mode, display);
		}

		public virtual string GetItemEndTimeString(PlannerEvent item, PlannerMode mode, PlannerDisplay display)
		{
			return FormatTime(item.PlannerEndTime, mode, display);
		}

		protected virtual string FormatTime(DateTime time, PlannerMode mode, PlannerDisplay display)
		{
			if (TimeOfDayDisplayed)
				return DateUtil.GetTimeString((int)time.TimeOfDay.TotalMinutes, display.HourFormat);
			return StringUtil.HasValue(mode.DateTimeFormat) ? time.ToString(mode.DateTimeFormat) : time.ToShortDateString();
		}

		/// <summary>The side bar text of a row: its time of day or its date.</summary>
		public virtual TimeStrings GetTimeStrings(int index, int position, PlannerMode mode, PlannerDisplay display, PlannerSideBar sideBar)
		{
			if (TimeOfDayDisplayed)
				return DateUtil.GetTimeStrings((index + display.StartPosition) * display.TimeUnit + display.Offset, display.HourFormat);
			DateTime date = PeriodStartDate(mode, mode.PeriodStartDate).Date.AddDays((double)index / CellsPerDay);
			return new TimeStrings(CultureInfo.CurrentCulture.DateTimeFormat.GetAbbreviatedDayName(date.DayOfWeek) + " ", date.Day.ToString(), CellsPerDay > 1 && index % CellsPerDay == 1 ? " " + DateUtil.PMDesignator() : string.Empty);
		}

		/// <summary>Column captions: the resource names.</summary>
		public virtual void SetCaptions(WebPlanner planner)
		{
			for (int i = 0; i < planner.Positions.Count && i < planner.Resources.Count; i++)
				((Position)planner.Positions[i]).Caption = ((Resource)planner.Resources[i]).Name;
		}

		public virtual void UpdateDisplayBoundaries(WebPlanner planner)
		{
		}
	}

	/// <summary>Time slots of one or more days; the columns are days and/or resources (DayMapping).</summary>
	[Serializable()]
	public class PlannerTypeDay : PlannerType
	{
		public override string Name {get{return "Day";}}
		public override bool TimeOfDayDisplayed {get{return true;}}

		protected override DateTime BaseDate(WebPlanner planner) {return planner.Mode.CurrentDate.Date;}

		protected virtual int DayOfColumn(WebPlanner planner, int position)
		{
			int group = Math.Max(planner.PositionsPerGroup, 1);
			switch (planner.Mode.DayMapping)
			{
				case DayMapType.MultiDay: return position;
				case DayMapType.MultiDayResource: return position / group;
				case DayMapType.MultiResourceDay: return position % group;
				default: return 0;
			}
		}

		/// <summary>Cells count time slots from the display's first row, on the event's own day.</summary>
		protected override int TimeToCell(WebPlanner planner, DateTime time, bool end)
		{
			PlannerDisplay d = planner.Display;
			double minutes = time.TimeOfDay.TotalMinutes;
			if (end && minutes == 0 && time.Date > DateTime.MinValue.Date) minutes = 1440;
			double cells = (minutes - d.Offset) / d.TimeUnit - d.StartPosition;
			return end ? (int)Math.Ceiling(cells) : (int)Math.Floor(cells);
		}

		protected override DateTime CellToTime(WebPlanner planner, int cell, int position)
		{
			PlannerDisplay d = planner.Display;
			return BaseDate(planner).AddDays(DayOfColumn(planner, position)).AddMinutes((double)(cell + d.StartPosition) * d.TimeUnit + d.Offset);
		}

		public override DateTime PlacementBeginPeriod(WebPlanner planner) {return BaseDate(planner);}

		public override DateTime PlacementEndPeriod(WebPlanner planner)
		{
			int days = 1;
			if (planner.Mode.DayMapping != DayMapType.MultiResource)
				for (int p = 0; p < Math.Max(planner.Positions.Count, 1); p++) days = Math.Max(days, DayOfColumn(planner, p) + 1);
			return BaseDate(planner).AddDays(days).AddTicks(-1);
		}

		public override DateTime PeriodStartDate(PlannerMode mode, DateTime periodStartDate) {return mode.CurrentDate.Date;}

		public override DateTime PeriodEndDate(PlannerMode mode, DateTime periodEndDate) {return mode.CurrentDate.Date;}

		public override void SetPosition(WebPlanner planner, PlannerEvent item)
		{
			int day = (item.PlannerStartTime.Date - BaseDate(planner)).Days;
			int res = ResourceIndex(planner, item.ResourceID);
			int group = Math.Max(planner.PositionsPerGroup, 1);
			switch (planner.Mode.DayMapping)
			{
				case DayMapType.MultiDay: item.Position = day; break;
				case DayMapType.MultiResource: item.Position = res; break;
				case DayMapType.MultiDayResource: item.Position = res < 0 ? -1 : day * group + res; break;
				case DayMapType.MultiResourceDay: item.Position = res < 0 ? -1 : res * group + day; break;
			}
		}

		/// <summary>Column captions: the date, the resource, or both.</summary>
		public override void SetCaptions(WebPlanner planner)
		{
			int group = Math.Max(planner.PositionsPerGroup, 1);
			for (int i = 0; i < planner.Positions.Count; i++)
			{
				string date = BaseDate(planner).AddDays(DayOfColumn(planner, i)).ToShortDateString();
				Resource res = planner.Mode.DayMapping == DayMapType.MultiDay ? null : planner.PositionToResource(i);
				((Position)planner.Positions[i]).Caption = res == null ? date
					: planner.Mode.DayMapping == DayMapType.MultiResource ? res.Name : date + " " + res.Name;
			}
		}

		/// <summary>A moved event keeps its length but does not run past the end of the day.</summary>
		public override int UpdateItemEndOffset(WebPlanner planner, PlannerEvent item, int itemEnd, int itemPos)
		{
			int dayEnd = 1440 / Math.Max(planner.Display.TimeUnit, 1) - planner.Display.StartPosition;
			return Math.Min(itemEnd, dayEnd);
		}
	}

	/// <summary>The working hours of a day (the controller sets the active rows as the display).</summary>
	[Serializable()]
	public class PlannerTypeActiveDay : PlannerTypeDay
	{
		public override string Name {get{return "Active Day";}}
	}

	/// <summary>Days that need not follow each other: each column is a day of its own.</summary>
	[Serializable()]
	public class PlannerTypeDisjunctDay : PlannerTypeDay
	{
		public override string Name {get{return "Disjunct Day";}}
	}

	/// <summary>Time slots of one day laid out horizontally; the rows are the resources.</summary>
	[Serializable()]
	public class PlannerTypeTimeline : PlannerTypeDay
	{
		public override string Name {get{return "Timeline";}}

		protected override int DayOfColumn(WebPlanner planner, int position) {return 0;}

		public override void SetPosition(WebPlanner planner, PlannerEvent item)
		{
			item.Position = ResourceIndex(planner, item.ResourceID);
		}

		public override void SetCaptions(WebPlanner planner)
		{
			for (int i = 0; i < planner.Positions.Count && i < planner.Resources.Count; i++)
				((Position)planner.Positions[i]).Caption = ((Resource)planner.Resources[i]).Name;
		}

		public override DateTime PlacementEndPeriod(WebPlanner planner) {return BaseDate(planner).AddDays(1).AddTicks(-1);}
	}

	/// <summary>Whole days from the period start set by the controller; the columns are resources.</summary>
	[Serializable()]
	public class PlannerTypeDayPeriod : PlannerType
	{
		public override string Name {get{return "Day period";}}
	}

	/// <summary>Half days (morning, afternoon) from the period start.</summary>
	[Serializable()]
	public class PlannerTypeHalfDayPeriod : PlannerType
	{
		public override string Name {get{return "Half day period";}}
		protected override int CellsPerDay {get{return 2;}}
	}

	/// <summary>Whole weeks: the days from the week start on or before the first of the current month.</summary>
	[Serializable()]
	public class PlannerTypeWeek : PlannerType
	{
		public override string Name {get{return "Week";}}

		public override DateTime StartOfMonth(PlannerMode mode)
		{
			DateTime first = new DateTime(mode.CurrentDate.Year, mode.CurrentDate.Month, mode.CurrentDate.Day);
			return first.AddDays(-(((int)first.DayOfWeek - (int)mode.WeekStart + 7) % 7));
		}

		public override DateTime PeriodStartDate(PlannerMode mode, DateTime periodStartDate) {return StartOfMonth(mode);}

		public override DateTime PeriodEndDate(PlannerMode mode, DateTime periodEndDate) {return StartOfMonth(mode).AddDays(7 * mode.NumberOfWeeksToShow - 1);}
	}

	/// <summary>The days of the current month.</summary>
	[Serializable()]
	public class PlannerTypeMonth : PlannerType
	{
		public override string Name {get{return "Month";}}

		protected override DateTime BaseDate(WebPlanner planner) {return planner.Mode.CurrentDate.Date;}

		public override DateTime PeriodStartDate(PlannerMode mode, DateTime periodStartDate) {return StartOfMonth(mode);}

		public override DateTime PeriodEndDate(PlannerMode mode, DateTime periodEndDate) {return StartOfMonth(mode).AddMonths(1).AddDays(-1);}
	}

	/// <summary>Several months side by side: a column per month, a cell per day of the month.</summary>
	[Serializable()]
	public class PlannerTypeMultiMonth : PlannerType
	{
		public override string Name {get{return "Multi month";}}

		protected override DateTime BaseDate(WebPlanner planner) {return StartOfMonth(planner.Mode);}

		protected override int TimeToCell(WebPlanner planner, DateTime time, bool end)
		{
			return time.Day - 1 + (end && time.TimeOfDay.Ticks > 0 ? 1 : 0);
		}

		protected override DateTime CellToTime(WebPlanner planner, int cell, int position)
		{
			return BaseDate(planner).AddMonths(position).AddDays(cell);
		}

		protected override int CellCount(WebPlanner planner) {return 31;}

		public override DateTime PlacementEndPeriod(WebPlanner planner) {return BaseDate(planner).AddMonths(Math.Max(planner.Positions.Count, 1)).AddTicks(-1);}

		public override void SetPosition(WebPlanner planner, PlannerEvent item)
		{
			DateTime s = item.PlannerStartTime;
			item.Position = (s.Year - BaseDate(planner).Year) * 12 + s.Month - BaseDate(planner).Month;
		}

		public override void SetCaptions(WebPlanner planner)
		{
			for (int i = 0; i < planner.Positions.Count; i++)
				((Position)planner.Positions[i]).Caption = BaseDate(planner).AddMonths(i).ToString("MMMM yyyy");
		}
	}
}
