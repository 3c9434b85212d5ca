namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Defines the frequency of recurrence for events.
	/// </summary>
	public enum RecurrencyFrequency
	{
		/// <summary>
		/// Event should be repeated every hour.
		/// </summary>
		Hourly,
		/// <summary>
		/// Event should be repeated every day.
		/// </summary>
		Daily,
		/// <summary>
		/// Event should be repeated every week.
		/// </summary>
		Weekly,
		/// <summary>
		/// Event should be repeated every month.
		/// </summary>
		Monthly,
		/// <summary>
		/// Event should be repeated every year.
		/// </summary>
		Yearly,
		/// <summary>
		/// Event is not repeating.
		/// </summary>
		None
	}
}
