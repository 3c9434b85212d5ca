namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle PlannerCollectionEvent of WebPlanner.
	/// </summary>
	public delegate void PlannerCollectionEventHandler(object sender, PlannerCollectionEventArgs e);
}
