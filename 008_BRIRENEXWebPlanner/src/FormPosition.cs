using System;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Type of popup placement in popup and detaiedit editing modes.
	/// </summary>
	public enum FormPosition
	{
		/// <summary>
		/// Popup form is shown in the client center.
		/// </summary>
		Center,
		/// <summary>
		/// Popup form is shown near the current item.
		/// if there is not enough space to show the popup form around the current item, 
		/// it is shown in the browser center.
		/// </summary>
		AtItem,
		/// <summary>
		/// Popup is displayed in the position using the popup form coordinates, 
		/// which in most cases are calculated dynamically.
		/// </summary>
		Custom
	}
}
