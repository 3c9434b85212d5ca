namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the ObjectsDropped event on the planner.
	/// </summary>
	public delegate void PlannerEventDroppedHandler(object sender, PlannerEventDroppedEventArgs e);
}
