namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the WaitlistEventDropped event on the planner.
	/// </summary>
	public delegate void WaitlistEventDroppedHandler(object sender, WaitlistEventDroppedEventArgs e);
}
