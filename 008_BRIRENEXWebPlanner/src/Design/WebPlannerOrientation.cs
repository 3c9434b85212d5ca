namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>
	/// Orientation of the generated planner
	/// </summary>
	public enum WebPlannerOrientation
	{
		/// <summary>
		/// Generate vertical planner
		/// </summary>
		Vertical,
		/// <summary>
		/// Generate horizontal planner
		/// </summary>
		Horizontal
	}
}
