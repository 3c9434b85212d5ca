using System;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Handles the changes to the header.
	/// </summary>
	public delegate void HeaderChangeEventHandler(object sender, EventArgs e);
}
