namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the change of event position in the plan.
	/// </summary>
	public delegate void PlannerEventMoveHandler(object sender, PlannerEventMoveEventArgs e);
}
