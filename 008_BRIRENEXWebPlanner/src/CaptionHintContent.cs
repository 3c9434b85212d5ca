namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Contents of a caption to display in the caption hint.
	/// </summary>
	public enum CaptionHintContent
	{
		/// <summary>
		/// No hint.
		/// </summary>
		None,
		/// <summary>
		/// Caption content in the hint.
		/// </summary>
		Caption,
		/// <summary>
		/// Caption and notes content in the hint.
		/// </summary>
		CaptionAndNotes,
		/// <summary>
		/// Hint content in the hint.
		/// </summary>
		CaptionHint
	}
}
