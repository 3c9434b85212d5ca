namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the ChangeQuery event of the WebPlanner.
	/// </summary>
	public delegate void ChangeQueryEventHandler(object sender, ChangeQueryEventArgs e);
}
