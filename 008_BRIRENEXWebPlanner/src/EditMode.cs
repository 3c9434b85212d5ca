namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Planner cell click handling mode for edit options.
	/// </summary>
	public enum EditMode
	{
		/// <summary>
		/// When the user clicks into a cell that has an event in it, edit mode opens up, but if he or she clicks
		/// into a cell that has notes, the Notes window opens. In other cases, it does nothing.
		/// </summary>
		EditOrNotesClick,
		/// <summary>
		/// When the user clicks anywhere in the plan area, the WebPlanner Package launches the Edit screen. In other
		/// words, if edit mode is available, the user does not have to click over an event to bring up the Edit screen. 
		/// </summary>
		EditClick
	}
}
