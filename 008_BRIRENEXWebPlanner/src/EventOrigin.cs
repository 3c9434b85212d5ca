namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Defines the origin of an event.
	/// </summary>
	public enum EventOrigin
	{
		/// <summary>
		/// The event is created in a client application.
		/// </summary>
		Application,
		/// <summary>
		/// Event is provided by a DataStore.
		/// </summary>
		DataStore
	}
}
