namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the insertion of an event into the plan.
	/// </summary>
	public delegate void PlannerEventInsertingEventHandler(object sender, PlannerEventInsertingEventArgs e);
}
