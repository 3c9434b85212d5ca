namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Content of a WebPlanner's event caption.
	/// </summary>
	public enum CaptionType
	{
		/// <summary>
		/// The caption is not shown
		/// </summary>
		None,
		/// <summary>
		/// The caption contains event start time
		/// </summary>
		Time,
		/// <summary>
		/// The caption contains event text.
		/// </summary>
		Text,
		/// <summary>
		/// The caption contains event start time, following by the event text.
		/// </summary>
		TimeText
	}
}
