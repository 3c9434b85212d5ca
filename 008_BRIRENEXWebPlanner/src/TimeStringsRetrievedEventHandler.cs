namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Handles TimeStringsRetrieved event.
	/// </summary>
	public delegate void TimeStringsRetrievedEventHandler(object sender, TimeStringsRetrievedEventArgs e);
}
