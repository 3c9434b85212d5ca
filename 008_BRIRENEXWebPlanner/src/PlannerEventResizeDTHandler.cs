namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the change of event length with datetimes.
	/// </summary>
	public delegate void PlannerEventResizeDTHandler(object sender, PlannerEventResizeDTEventArgs e);
}
