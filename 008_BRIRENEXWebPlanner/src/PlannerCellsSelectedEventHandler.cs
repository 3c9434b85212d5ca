namespace BRIRENEX.WebPlanner
{
	/// <summary>
	///  Represents the method that will handle the event fired when the selection is complete.
	/// </summary>
	public delegate void PlannerCellsSelectedEventHandler(object sender, PlannerCellsSelectedEventArgs e);
}
