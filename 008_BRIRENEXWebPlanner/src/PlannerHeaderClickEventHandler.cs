namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the click in header controls.
	/// </summary>
	public delegate void PlannerHeaderClickEventHandler(object sender, PlannerHeaderClickEventArgs e);
}
