using System;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Type of editing control associated with the WebPlanner control.
	/// </summary>
	public enum EditType
	{
		/// <summary>
		/// No editing available.
		/// </summary>
		Custom,
		/// <summary>
		/// Inplace editing available, PopupEdit is disabled.
		/// </summary>
		InPlace,
		/// <summary>
		/// Popup editing available, InPlaceEditor is disabled.
		/// </summary>
		Popup,
		/// <summary>
		/// DetailEdit editing control is used for Event editing.
		/// </summary>
		DetailEdit,
		/// <summary>
		/// DetailEdit control is used for Event editing and it is embedded in the current WebPlanner
		/// </summary>
		DetailEditEmbedded,
		/// <summary>
		/// Editing functionality is disabled.
		/// </summary>
		None,
		Default
	}
}
