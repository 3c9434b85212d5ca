namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Specifies a range to complete the element by.
	/// </summary>
	public enum CompletionRange
	{
		/// <summary>
		/// Full range of the table will be used.
		/// </summary>
		Full,
		/// <summary>
		/// Only active range of the table will be used.
		/// </summary>
		Active
	}
}
