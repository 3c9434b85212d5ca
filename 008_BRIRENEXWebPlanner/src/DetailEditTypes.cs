namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Defines currently visible part of the DetailEdit control.
	/// </summary>
	public enum DetailEditTypes
	{
		/// <summary>
		/// Create new event.
		/// </summary>
		Create,
		/// <summary>
		/// Edit existing event.
		/// </summary>
		Edit,
		/// <summary>
		/// View existing event in read-only record.
		/// </summary>
		View
	}
}
