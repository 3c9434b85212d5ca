namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Handles the changes of of event rendering options.
	/// </summary>
	public delegate void SetCellColorEventHandler(object sender, SetCellColorEventArgs e);
}
