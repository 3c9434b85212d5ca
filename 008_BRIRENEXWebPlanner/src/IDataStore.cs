using System.Data;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Defines a contract for data stores.
	/// </summary>
	public interface IDataStore
	{
		/// <summary>
		/// Gets or sets the DataSet being individually controlled by the data store .
		/// </summary>
		DataSet DataSet{get;set;}

		/// <summary>
		/// Field translation feature
		/// </summary>
		string EndTimeField{get;set;}

		/// <summary>
		/// Field translation feature
		/// </summary>
		string KeyField{get;set;}

		/// <summary>
		/// Field translation feature
		/// </summary>
		string NotesField{get;set;}

		/// <summary>
		/// Field translation feature
		/// </summary>
		string ResourceField{get;set;}

		/// <summary>
		/// Field translation feature
		/// </summary>
		string StartTimeField{get;set;}

		/// <summary>
		/// Field translation feature
		/// </summary>
		string SubjectField{get;set;}

		/// <summary>
		/// Field translation feature
		/// </summary>
		string RecurrencyField{get;set;}
		
		/// <summary>
		/// Field translation feature
		/// </summary>
		string FirstStartTimeField{get;set;}

		/// <summary>
		/// Field translation feature
		/// </summary>
		string FirstEndTimeField{get;set;}
		
		/// <summary>
		/// Name of the associated DataTable.
		/// </summary>
		string Table{get;set;}


		/// <summary>
		/// Deletes the specified WebPlanner event.
		/// </summary>
		void Delete(PlannerEvent plannerEvent);

		/// <summary>
		/// Inserts a new event in the DataStore.
		/// </summary>
		/// <returns>A boolean indicating whether the event was actually inserted or not</returns>
		bool Insert(PlannerEvent plannerEvent);

		/// <summary>
		/// Raises EventDeleted after Delete has removed the event.
		/// </summary>
		void OnEventDeleted(PlannerEventEventArgs e);
		/// <summary>
		/// Raises EventDeleting before an event is deleted.
		/// </summary>
		void OnEventDeleting(PlannerEventDeletingEventArgs e);
		/// <summary>
		/// Raises EventInserted after an event has been inserted.
		/// </summary>
		void OnEventInserted(PlannerEventEventArgs e);
		/// <summary>
		/// Raises EventInserting before an event is inserted.
		/// </summary>
		void OnEventInserting(PlannerEventInsertingEventArgs e);
		/// <summary>
		/// Raises EventRetrieved for each event read.
		/// </summary>
		void OnEventRetrieved(PlannerEventEventArgs e);
		/// <summary>
		/// Raises EventsRetrieved once the collection has been read.
		/// </summary>
		void OnEventsRetrieved(PlannerCollectionEventArgs e);
		/// <summary>
		/// Raises EventUpdated after Update has changed the event.
		/// </summary>
		void OnEventUpdated(PlannerEventEventArgs e);

		/// <summary>
		/// Retrieves the events for the specified planner.
		/// </summary>
		PlannerEventCollection Read(IPlanner planner, PlannerEventCollection events);

		/// <summary>
		/// Raises EventUpdating before an event is changed. It takes PlannerEventEventArgs, the
		/// same type used by the after-events, rather than a dedicated "ing" argument type.
		/// </summary>
		void OnEventUpdating(PlannerEventEventArgs e);

		/// <summary>
		/// Changes the specified WebPlanner event in the DataStore.
		/// </summary>
		void Update(PlannerEvent plannerEvent);


		/// <summary>
		/// Event fired when the an event has been deleted.
		/// </summary>
		event PlannerEventEventHandler EventDeleted;

		/// <summary>
		/// Event fired before an event is deleted.
		/// </summary>
		event PlannerEventDeletingEventHandler EventDeleting;

		/// <summary>
		/// Event fired after an event has been inserted.
		/// </summary>
		event PlannerEventEventHandler EventInserted;

		/// <summary>
		/// Event fired before an event is inserted.
		/// </summary>
		event PlannerEventInsertingEventHandler EventInserting;

		/// <summary>
		/// Event fired after an event has been retrieved.
		/// </summary>
		event PlannerEventEventHandler EventRetrieved;

		/// <summary>
		/// Event fired after a collection of events has been retrieved.
		/// </summary>
		event PlannerCollectionEventHandler EventsRetrieved;

		/// <summary>
		/// Event fired after an event has been updated.
		/// </summary>
		event PlannerEventEventHandler EventUpdated;

		/// <summary>
		/// Event fired before an event is updated.
		/// </summary>
		event PlannerEventEventHandler EventUpdating;
	}
}
