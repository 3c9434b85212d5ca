namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the ChangeSelectQuery event of the WebPlanner.
	/// </summary>
	public delegate void ChangeSelectQueryEventHandler(object sender, ChangeSelectQueryEventArgs e);
}
