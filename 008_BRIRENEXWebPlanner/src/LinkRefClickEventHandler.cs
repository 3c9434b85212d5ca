namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the click in link reference.
	/// </summary>
	public delegate void LinkRefClickEventHandler(object sender, LinkRefClickEventArgs e);
}
