namespace BRIRENEX.WebPlanner
{
	using System;

	/// <summary>
	/// Provides functions that are useful for month planners.
	/// </summary>
	public class MonthPlannerUtil
	{
		private MonthPlannerUtil()
		{
		}

		/// <summary>
    	/// Gets a date from the row and column of a cell in a month planner.
    	/// </summary>
		/// <param name="planner">Month planner containing the cell.</param>
		/// <param name="row">Row to translate.</param>
		/// <param name="col">Column to translate.</param>
	    public static DateTime CellToDate(MonthPlanner planner, int row, int col) 
	    {
      		DateTime d = new DateTime( planner.Year, planner.Month, 1 );
      		// backtrack ends up as the number of leading days from the previous month, 0 to 6.
      		// Example: weeks start Monday (1) and the 1st is a Wednesday (3): 1 - 3 = -2, 7 + 2 =
      		// 9, minus 7 = 2, so the grid starts two days earlier.
      		int backtrack = DayOfWeekInt(planner.StartDay) - 
        	DayOfWeekInt(d.DayOfWeek);

      		backtrack =  DateUtil.DaysPerWeek - backtrack;
      		if(backtrack>DateUtil.DaysPerWeek - 1)
        		backtrack -= DateUtil.DaysPerWeek;
      		
      		d = d.AddDays(-backtrack);
			
	  		// Cells are row-major and zero-based: row 0, column 0 is the first grid day.
	  		int day = row * DateUtil.DaysPerWeek + col;

	  		d = d.AddDays(day);
      		
      		return d;
    	}

    	/// <summary>
    	/// Gets a date from the Planner's cellnumber
    	/// </summary>
	    public DateTime CellToDate(MonthPlanner planner, int cellNumber) 
	    {
			  int n = cellNumber;
	  		// cellNumber is one-based here, cell 1 being the first grid day; numbers above 42 are
	  		// moved back one week.
	  		if (n > 6 * DateUtil.DaysPerWeek) 
				  n -= DateUtil.DaysPerWeek;

	      	DateTime d = new DateTime( planner.Year, planner.Month, 1 );
	      	int backtrack = DayOfWeekInt(planner.StartDay) - 
	        		DayOfWeekInt(d.DayOfWeek);
	      	backtrack =  7 - backtrack;
	      	if(backtrack>6)
	        	backtrack -= 7;
	      	
      	d = d.AddDays(-backtrack);

		    DateTime newT = d.AddDays(n - 1);
	      
	      return newT;
    	}

    	/// <summary>
    	/// Returns the integer representation of a dayofweek setting.
    	/// </summary>
    	/// <param name="aDay">dayofweek to convert to a number.</param>
    	/// <returns>Integer representation.</returns>
    	public static int DayOfWeekInt(DayOfWeek aDay) 
    	{
      	return Convert.ToInt32(aDay);
    	}

	}
}
