namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Current operation time boundaries.
	/// </summary>
	public enum TimeBoundaries
	{
		/// <summary>
		/// End of time interval.
		/// </summary>
		End,
		/// <summary>
		/// Start of time interval.
		/// </summary>
		Start
	}
}
