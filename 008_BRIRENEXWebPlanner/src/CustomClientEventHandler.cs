namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the ClientAction event of the WebPlanner.
	/// </summary>
	public delegate void CustomClientEventHandler(object sender, CustomEventArgs e);
}
