namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the event generated when an event in the plan is clicked.
	/// </summary>
	public delegate void PlannerEventClickHandler(object sender, PlannerEventClickEventArgs e);
}
