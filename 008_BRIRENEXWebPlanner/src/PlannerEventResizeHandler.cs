namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the change of event length in the plan.
	/// </summary>
	public delegate void PlannerEventResizeHandler(object sender, PlannerEventResizeEventArgs e);
}
