namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents a method that will handle events of type PlannerEventEventArgs.
	/// </summary>
	public delegate void PlannerEventEventHandler(object sender, PlannerEventEventArgs e);
}
