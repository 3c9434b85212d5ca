namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle PlannerDoubleClick event of the WebPlanner.
	/// </summary>
	public delegate void PlannerDoubleClickEventHandler(object sender, PlannerDoubleClickEventArgs e);
}
