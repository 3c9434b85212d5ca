namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Activation options for the View window/Notes window.
	/// </summary>
	public enum ShowViewTargetOptions
	{
		/// <summary>
		/// The ability to display the View/Notes window is totally unavailable.
		/// </summary>
		Never,
		/// <summary>
		/// When in Browse mode, clicking on a cell that contains Notes automatically launches the Notes window.
		/// </summary>
		NotesClick,
		/// <summary>
		/// A Notes window opens when the user clicks on a cell with a Notes indicator, or if the user clicks 
		/// into a cell that contains an event. The content of the notes window is html, so it can contain somethings
		/// like imagery and hyperlinks.
		/// </summary>
		ReadOnly
	}
}
