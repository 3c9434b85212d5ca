namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Cell selection mode.
	/// </summary>
	public enum SelectMode
	{
		/// <summary>
		/// When the user clicks into a cell, the event fires automatically.  
		/// </summary>
		SingleSelectAutoCreate,
		/// <summary>
		/// When the user clicks into a cell, a new event is selected.
		/// </summary>
		SingleSelect,
		/// <summary>
		/// When the user clicks into a cell, an existing event is selected, but the new event could not be created.
		/// </summary>
		MultiSelect,
		/// <summary>
		/// When the user clicks into a cell, an existing event is selected, but the new event could be created if user needed so.
		/// </summary>
		MultiSelectAutoCreate
	}
}
