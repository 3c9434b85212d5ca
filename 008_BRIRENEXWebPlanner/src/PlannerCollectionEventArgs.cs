using System;

namespace BRIRENEX.WebPlanner {

	/// <summary>
	///<para>Provides data for the BRIRENEX.WebPlanner.IDataStore.EventsRetrieved event.</para>
	/// </summary>

	public class PlannerCollectionEventArgs : EventArgs
	{
		/// <summary>
		/// Holds the collection passed in by reference; handlers see the same instance the data
		/// store filled.
		/// </summary>
		private PlannerEventCollection _events;
		/// <summary>
		/// <para>Initializes a new instance of the BRIRENEX.WebPlanner.PlannerCollectionEventArgs class.</para>
		/// </summary>
		/// <param name="events" type="BRIRENEX.WebPlanner.PlannerEventCollection">
		///<para>Holds all the PlannerEvents retrieved.</para>
		///</param> 
		public PlannerCollectionEventArgs(PlannerEventCollection events) {
			_events	= events;
		}

		/// <summary>
		/// <para>Gets all the PlannerEvent objects.</para>
		/// </summary>

		public PlannerEventCollection Events	{get{return _events;}}
	}

}
