namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the click in sidebar controls.
	/// </summary>
	public delegate void PlannerSideBarClickEventHandler(object sender, PlannerSideBarClickEventArgs e);
}
