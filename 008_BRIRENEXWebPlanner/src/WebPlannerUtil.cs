using System;
using System.Security.Permissions;

using Microsoft.Win32;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// WebPlannerUtil contains overloaded static routines required for
	/// handling strings, dates and times in the .NET WebPlanner, regardless
	/// of the format, year, and cultures being used.
	/// </summary>
	public class WebPlannerUtil
	{

		// Prevents instantiation
		private WebPlannerUtil() {}

		/// <summary>
		/// Deprecated helper function added prior to version changes in order to maintain
		/// backward compatibility.
		/// </summary>
		/// <param name="planner">The WebPlanner.</param>
		/// <param name="cell">The cell.</param>
		/// <returns></returns>
		public static TimeSpan ActiveCellToTimeSpan(WebPlanner planner, int cell)
		{
			// The cell is shifted by StartPosition before scaling, and Offset is then added in
			// minutes. With TimeUnit 30, StartPosition 16 and Offset 0, cell 3 gives 30 * 19 = 570
			// minutes, which is 09:30.
			double TotalMinutes; //total number of minutes
			TotalMinutes = planner.Display.TimeUnit * (cell + planner.Display.StartPosition) +
				planner.Display.Offset;
			return TimeSpan.FromMinutes(TotalMinutes);
		}

		/// <summary>
		/// Deprecated helper function added prior to version changes in order to maintain
		/// backward compatibility.
		/// </summary>
		/// <param name="planner">The planner.</param>
		/// <param name="time">The time.</param>
		/// <param name="EndPosition">if set to <c>true</c> [end position].</param>
		/// <returns></returns>
		public static int ActiveTimeSpanToCell(WebPlanner planner, System.TimeSpan time, bool EndPosition)
		{
			int timeMinutes;
			// Only Hours and Minutes are read, so whole days and seconds are dropped. A midnight
			// end time counts as 1440 so that it maps past the last cell of the day rather than to
			// cell 0.
			if(time.Hours==0&&time.Minutes==0&& EndPosition)
				timeMinutes = 1440;
			else
				timeMinutes = (time.Hours * 60 + time.Minutes);

			// Integer division truncates. With TimeUnit 30, Offset 0 and StartPosition 16, 10:15
			// gives 615 / 30 - 16 = 4.
			return((timeMinutes - planner.Display.Offset) /
				planner.Display.TimeUnit - planner.Display.StartPosition);
		}

		/// <summary>
		/// Helper function to produce the offset between a cell and the planner's internal
		/// base. The resulting TimeSpan may exceed 24 hours.
		/// </summary>
		/// <param name="planner">The WebPlanner.</param>
		/// <param name="cell">The cell position.</param>
		/// <returns>TimeSpan object of cell's distance from internal base.</returns>
		public static TimeSpan CellToTimeSpan(WebPlanner planner, int cell)
		{
			double TotalMinutes; //total number of minutes
			// Here Offset is added to the cell before scaling, so it counts in cells. TimeUnit 15,
			// cell 4 and Offset 2 give 15 * 6 = 90 minutes.
			TotalMinutes = planner.Display.TimeUnit * (cell + planner.Display.Offset);
			return TimeSpan.FromMinutes(TotalMinutes);
		}

		/// <summary>
		/// Helper function to produce the DateTime of a cell from its position and
		/// column with an accompanying flag indicating whether the cell position
		/// represents the desired start or end position of the cell.
		/// </summary>
		/// <param name="planner">The WebPlanner.</param>
		/// <param name="cell">The cell position.</param>
		/// <param name="column">The column of the cell.</param>
		/// <param name="starttime">Determines if cell is start or end cell.</param>
		/// <returns>DateTime that the cell starts.</returns>
		public static DateTime CellToDateTime(WebPlanner planner, int cell, int column, bool starttime)
		{
			// Stays DateTime.MinValue when PlannerType matches none of the cases below.
			DateTime thedate = new DateTime();
			double TotalMinutes = 0;
			int CalcCell = cell;

			//Planner stores start positions internally while end positions are just an increment
			if(!starttime)
				CalcCell++;

			switch(planner.Mode.PlannerType)
			{
				case "Day":
					thedate = planner.Mode.CurrentDate.Date;
					// An unmatched DayMapping leaves the date at midnight of CurrentDate.
					switch(planner.Mode.DayMapping)
					{
						// In the day modes, cell 3 with TimeUnit 30, StartPosition 16 and Offset 0
						// starts at 09:30. As an end cell it ends at 10:00.
						case DayMapType.MultiDay:
							thedate = thedate.AddDays(column);
							TotalMinutes = planner.Display.TimeUnit * (CalcCell + planner.Display.StartPosition) +
								planner.Display.Offset;
							thedate = thedate.AddMinutes(TotalMinutes);
							break;
						// Columns are grouped by day. With 3 positions per group, column 7 falls
						// on day 7 / 3 = 2.
						case DayMapType.MultiDayResource:
							thedate = thedate.AddDays(column / planner.PositionsPerGroup);
							TotalMinutes = planner.Display.TimeUnit * (CalcCell + planner.Display.StartPosition) +
								planner.Display.Offset;
							thedate = thedate.AddMinutes(TotalMinutes);
							break;
						// All columns share one date, because the column selects a resource and
						// not a day.
						case DayMapType.MultiResource:
							TotalMinutes = planner.Display.TimeUnit * (CalcCell + planner.Display.StartPosition) +
								planner.Display.Offset;
							thedate = thedate.AddMinutes(TotalMinutes);
							break;
						// Days repeat inside each group. With 3 positions per group, column 7 is
						// day 7 % 3 = 1.
						case DayMapType.MultiResourceDay:
							thedate = thedate.AddDays(column % planner.PositionsPerGroup);
							TotalMinutes = planner.Display.TimeUnit * (CalcCell + planner.Display.StartPosition) +
								planner.Display.Offset;
							thedate = thedate.AddMinutes(TotalMinutes);
							break;
					}
					break;
				// Cells are whole days here. Subtracting 1 for an end cell cancels the earlier
				// increment, so a cell starts and ends on the same date.
				case "Day period":
					if(starttime)
						thedate = planner.Mode.PeriodStartDate.AddDays(CalcCell);
					else
						thedate = planner.Mode.PeriodStartDate.AddDays(CalcCell - 1);
					break;
				// There are two cells per day. Start cell 3 is day 1 at 12:00; as an end cell it
				// becomes 4, which gives day 2 at 00:00.
				case "Half day period":
					if(starttime)
					{
						thedate = planner.Mode.PeriodStartDate.AddDays(CalcCell / 2);
						if((CalcCell % 2) == 1)
							thedate = thedate.AddHours(12);
					}
					else
					{
						if((CalcCell % 2) == 0)
							thedate = planner.Mode.PeriodStartDate.AddDays(CalcCell / 2);
						else
						{
							thedate = planner.Mode.PeriodStartDate.AddDays((CalcCell - 1)/ 2);
							thedate = thedate.AddHours(12);
						}
					}
					break;
				case "Week":
					if(starttime)
						thedate = planner.Mode.PeriodStartDate.AddDays(CalcCell);
					else
						thedate = planner.Mode.PeriodStartDate.AddDays(CalcCell - 1);
					break;
				case "Month":
					if(starttime)
						thedate = planner.Mode.CurrentDate.AddDays(CalcCell);
					else
						thedate = planner.Mode.CurrentDate.AddDays(CalcCell - 1);
					break;
				case "Multi month":
					// Each column is one month, counted from the first of the current month. The
					// cell is the day offset within that month.
					thedate = new DateTime(planner.Mode.CurrentDate.Year, planner.Mode.CurrentDate.Month, 1);
					thedate = thedate.AddMonths(column);
					if(starttime)
						thedate = thedate.AddDays(CalcCell);
					else
						thedate = thedate.AddDays(CalcCell -1);
					break;
				case "Timeline":
					thedate = new DateTime(
						planner.Mode.CurrentDate.Year,
						planner.Mode.CurrentDate.Month,
						planner.Mode.CurrentDate.Day);
					TotalMinutes = planner.Display.TimeUnit * (CalcCell + planner.Display.StartPosition) +
						planner.Display.Offset;
					thedate = thedate.AddMinutes(TotalMinutes);
					break;
			}
			return thedate;
		}

		/// <summary>
		/// Helper function to extract the Resource ID from a column. Useful for
		/// MultiResource mappings.
		/// </summary>
		/// <param name="planner">The WebPlanner.</param>
		/// <param name="column">The column.</param>
		/// <returns>Resource ID associated with the column</returns>
		public static int ColumnToResource(IPlanner planner, int column)
		{
			// Returns -1 when the planner is not a WebPlanner.
			int ResID = -1;
			WebPlanner myplanner = planner as WebPlanner;
			if(null != myplanner)
				ResID = myplanner.PositionToResource(column).ResourceID;
			return ResID;
		}

		private static string GetRegistryPath()
		{
			Version v = typeof(WebPlannerUtil).Assembly.GetName().Version;
			string shortversion = v.Major+ ".0";
			return string.Format(@"Software\torvetra\{0}\{1}", "WebPlanner", shortversion);
		}

		/// <summary>
		/// Retrieves String value from WebPlanner registry entry if supplied
		/// valueName has been set.
		/// </summary>
		/// <param name="valueName">Name of registry value to be read.</param>
		/// <returns>String value for registry entry, or null if not found.</returns>
		public static string GetRegistryValue(string valueName)
		{
			string retval = null;
			object data = null;

			// The key is opened read-only under the current user. A null key means it is absent.
			RegistryKey rk = Registry.CurrentUser.OpenSubKey(GetRegistryPath(), /*writable*/ false);
			if(rk != null)
			{
				// The key is closed even if GetValue throws.
				try
				{
					data = rk.GetValue(valueName);
				}
				finally
				{
					rk.Close();
				}
				if(data != null)
				{
					// Surrounding whitespace is trimmed. A missing value leaves null.
					retval = data.ToString().Trim();
				}
			}
			return retval;
		}

		/// <summary>
		/// Helper function to produce the offset between a cell and the planner's internal
		/// base. The resulting TimeSpan will not exceed 24 hours.
		/// </summary>
		/// <param name="planner">The WebPlanner.</param>
		/// <param name="time">The time.</param>
		/// <param name="EndPosition">Determines if the time is an end position.</param>
		/// <returns>A cell appropriate for display.</returns>
		public static int TimeSpanToCell(WebPlanner planner, System.TimeSpan time, bool EndPosition)
		{
			int timeMinutes;
			if(time.Hours==0&&time.Minutes==0&& EndPosition)
				timeMinutes = 1440;
			else
				timeMinutes = (time.Hours * 60 + time.Minutes);
			// Same as ActiveTimeSpanToCell without subtracting StartPosition, so the result counts
			// from the Offset origin only.
			return((timeMinutes - planner.Display.Offset) /
				planner.Display.TimeUnit);
		}

	}  // end of WebPlannerUtil

} // end product name space
