namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Defines the position of the SideBar.
	/// </summary>
	public enum SideBarPosition
	{
		/// <summary>
		/// SideBar should be placed to the left of the WebPlanner.
		/// </summary>
		Left,
		/// <summary>
		/// SideBar should be placed to the left and right of the WebPlanner.
		/// </summary>
		LeftRight,
		/// <summary>
		/// SideBar should be placed to the right of the WebPlanner.
		/// </summary>
		Right,
		/// <summary>
		/// SideBar should be placed to the top of the WebPlanner.
		/// </summary>
		Top,
		/// <summary>
		/// SideBar should be placed to the top and bottom of the WebPlanner.
		/// </summary>
		TopBottom,
		/// <summary>
		/// SideBar should be placed to the bottom of the WebPlanner.
		/// </summary>
		Bottom
	}
}
