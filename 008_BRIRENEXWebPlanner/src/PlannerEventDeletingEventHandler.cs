namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the deletion of a WebPlanner event.
	/// </summary>
	public delegate void PlannerEventDeletingEventHandler(object sender, PlannerEventDeletingEventArgs e);
}
