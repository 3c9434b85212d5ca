namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Direction of a gradient.
	/// </summary>
	public enum GradientDirection
	{
		/// <summary>
		/// Directed gradient from top to bottom.
		/// </summary>
		Vertical,
		/// <summary>
		/// Directed gradient from left to right.
		/// </summary>
		Horizontal
	}
}
