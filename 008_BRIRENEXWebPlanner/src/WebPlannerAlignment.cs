namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Alignment of the planner control.
	/// </summary>
	public enum WebPlannerAlignment
	{
		/// <summary>
		/// Align the control in the center of the client.
		/// </summary>
		Center,
		/// <summary>
		/// Align the control to the left.
		/// </summary>
		Left,
		/// <summary>
		/// Align the control to the right.
		/// </summary>
		Right
	}
}
