namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the method that will handle the CollectionChange event.
	/// </summary>
	public delegate void CollectionChangeEventHandler(object sender, CollectionChangeEventArgs e);
}
