namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the CustomClick event of the WebPlanner.
	/// </summary>
	public delegate void CustomClickEventHandler(object sender, CustomClickEventArgs e);
}
