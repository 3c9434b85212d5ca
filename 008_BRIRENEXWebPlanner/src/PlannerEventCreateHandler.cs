namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the creation of a WebPlanner event.
	/// </summary>
	public delegate void PlannerEventCreateHandler(object sender, PlannerEventCreateEventArgs e);
}
