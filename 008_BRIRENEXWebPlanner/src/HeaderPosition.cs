namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Placement options for TableHeader control.
	/// </summary>
	public enum HeaderPosition
	{
		/// <summary>
		/// TableHeader should be placed on the top of the WebPlanner.
		/// </summary>
		Top,
		/// <summary>
		/// TableHeader should be placed on the bottom of the WebPlanner.
		/// </summary>
		Bottom,
		/// <summary>
		/// TableHeader controls should be placed on the top and bottom of WebPlanner.
		/// No effect for single header mode.
		/// </summary>
		Both
	}
}
