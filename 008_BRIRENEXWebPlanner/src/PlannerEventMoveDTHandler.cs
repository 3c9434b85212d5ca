namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the change of event with datetimes.
	/// </summary>
	public delegate void PlannerEventMoveDTHandler(object sender, PlannerEventMoveDTEventArgs e);
}
