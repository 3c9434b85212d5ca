namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the click of the day number in the MonthPlanner.
	/// </summary>
	public delegate void MonthPlannerClickHandler(object sender);
}
