namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle PlannerCellsSelected with datetimes.
	/// </summary>
	public delegate void PlannerCellsSelectedDTEventHandler(object sender, PlannerCellsSelectedDTEventArgs e);
}
