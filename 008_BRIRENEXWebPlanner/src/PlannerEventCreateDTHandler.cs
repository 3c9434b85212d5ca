namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the creation of a WebPlanner event with datetimes.
	/// </summary>
	public delegate void PlannerEventCreateDTHandler(object sender, PlannerEventCreateDTEventArgs e);
}
