namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the EventHint event of the WebPlanner.
	/// </summary>
	public delegate void PlannerEventHintHandler(object sender, PlannerEventHintEventArgs e);
}
