namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the event generated when an event in the plan is double clicked.
	/// Valid for Customized behavior only.
	/// </summary>
	public delegate void PlannerEventDoubleClickHandler(object sender, PlannerEventClickEventArgs e);
}
