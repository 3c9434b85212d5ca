using System;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Type of WebPlanner rendering.
	/// </summary>
	public enum DayMapType
	{
		/// <summary>
		/// Columns of cells represent days, Rows of cells represent time intervals.
		/// Events repeating horizontally, each day may contain events with different length.
		/// </summary>
		MultiDay,
		/// <summary>
		/// Columns of cells represent resources, Rows of cells represent time intervals, each resource column contains days. 
		/// Each resource column may have different number of days.
		/// </summary>
		MultiDayResource,
		/// <summary>
		/// Columns of cells represent days each containing resources. columns with resources and days mixed way.
		/// Event may have different length in the different columns, all columns have equal number of members.
		/// </summary>
		MultiResourceDay,
		/// <summary>
		/// Columns of cells represent resources.
		/// Rows of cells represent time intervals.
		/// Each column may have its own time boundaries.
		/// All events rendered in the same place.
		/// </summary>
		MultiResource
	}
}
