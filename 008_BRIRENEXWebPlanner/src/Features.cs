namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Optional features of a WebPlanner that can be enabled or disabled.
	/// </summary>
	public enum Features
	{
		/// <summary>
		/// Event time calculation is available.
		/// </summary>
		CalculateEventTimes,
		/// <summary>
		/// Event precision calculation is available.
		/// </summary>
		CalculateEventPrecision,
		/// <summary>
		/// Positions are available.
		/// </summary>
		Positions,
		/// <summary>
		/// SideBar is available.
		/// </summary>
		SideBar
	}
}
