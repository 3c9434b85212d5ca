namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Time format
	/// </summary>
	public enum HourFormatType
	{
		/// <summary>
		/// 24 hours format
		/// </summary>
		Hours24,
		/// <summary>
		/// 12 hours format
		/// </summary>
		Hours12,
		/// <summary>
		/// 12 hours format, AMPM on the rigth
		/// </summary>
		AMPM0,
		/// <summary>
		/// 12 hours format, AMPM on the left
		/// </summary>
		AMPM1,
		/// <summary>
		/// Show AMPM once only on the left
		/// </summary>
		AMPMOnce
	}
}
