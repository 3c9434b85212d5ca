using System;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Type of browser in use
	/// </summary>
	public enum BrowserType
	{
		/// <summary>
		/// Zero is the default when no browser has been recognised.
		/// </summary>
		Unknown = 0,
		IE = 1,
		Opera = 2
	}
}
