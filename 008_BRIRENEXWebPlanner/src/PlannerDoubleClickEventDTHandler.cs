namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle PlannerDoubleClick event of the WebPlanner with datetimes.
	/// </summary>
	public delegate void PlannerDoubleClickEventDTHandler(object sender, PlannerDoubleClickDTEventArgs e);
}
