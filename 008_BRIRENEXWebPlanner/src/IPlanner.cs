using System;
using System.Collections;
using System.ComponentModel;
using System.Web;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Defines the contract that must be met to implement a basepage for the WebPlanner server control.
	/// Usually implemented in the ASPX page that contains WebPlanner controls.
	/// </summary>
	public interface IPlanner
	{
		/// <summary>
		/// Specifies the currently assigned DataStore, which is the origin of persisted events.
		/// </summary>
		IDataStore DataStore{get;set;}

		/// <summary>
		/// Specifies default values for new events.
		/// </summary>
		PlannerEvent DefaultEvent{get;set;}

		/// <summary>
		/// Specifies the object that will manage detailed form editing.
		/// </summary>
		DetailEdit DetailEdit{get;set;}
		
		/// <summary>
		/// Gets the index of the event being edited.
		/// </summary>
		int EditedIndex{get;}

		/// <summary>
		/// Type of the edit control associated with the WebPlanner. Can be inline, popup or embedded
		/// </summary>
		EditType EditType{get;set;}

		/// <summary>
		/// Returns the event items.
		/// </summary>
		PlannerEventCollection Items{get;}

		/// <summary>
		/// Gets or sets an internal property used by the QueryBuilder to avoid using row overlaps.
		/// QueryBuilder doesn't merge layers
		/// </summary>
		long Layer{get;set;}

		/// <summary>
		/// Specifies the object that will manage popup form editing.
		/// </summary>
		PopupEdit PopupEdit{get;set;}

		/// <summary>
		/// Specifies if the Planner must leave the application events as they are
		/// </summary>
		bool PreserveApplicationEvents{get;set;}

		/// <summary>
		/// Gets the calculated end date for retrieval of events.
		/// </summary>
		DateTime RetrievalEndDate{get;}

		/// <summary>
		/// Gets the calculated start date for retrieval of events.
		/// </summary>
		DateTime RetrievalStartDate{get;}

		/// <summary>
		/// Specifies the object that will manage currenlty assigned WebPlanner side bar (if available).
		/// </summary>
		PlannerSideBar SideBar{get;set;}

		/// <summary>
		/// Returns all the available DataStores (both Base64 and Normal)
		/// </summary>
		ArrayList GetDataStores();

		/// <summary>
		/// Gets the time of the current event boundary.
		/// </summary>
		/// <param name="plannerEvent">Planner event for which to calculate a boundary.</param>
		/// <param name="boundaryToCalculate">Boundary to calculate.</param>
		DateTime GetEventTime(PlannerEvent plannerEvent, TimeBoundaries boundaryToCalculate);

		/// <summary>
		/// Returns true if the Planner has instances of the specified feature.
		/// </summary>
		bool HasFeature(Features feature);

		/// <summary>
		/// Sets the time for the current event boundary.
		/// </summary>
		/// <param name="plannerEvent">Planner event for which to locate the boundary.</param>
		/// <param name="boundaryToSet">Boundary to set.</param>
		/// <param name="timeValue">Time value to set.</param>
		void SetEventTime(PlannerEvent plannerEvent, TimeBoundaries boundaryToSet, DateTime timeValue);

		/// <summary>
		/// Assigns the position depending on resource for the specified event.
		/// </summary>
		/// <nobr>Note:</nobr> the assignment can be overriden if the event has the "resourcePositions" collection
		/// assigned.
		/// <param name="plannerEvent">Planner event for which to set the position.</param>
		void SetPosition(PlannerEvent plannerEvent);

		/// <summary>
		/// Sets the size of the smallest cell that the ShiftControl can position the event to.
		/// </summary>
		/// <param name="plannerEvent">Planner event for which to set a precision.</param>
		void SetPrecision(PlannerEvent plannerEvent);

		/// <summary>
		///  Event triggered on event rendering to allow to set the hint dynamically
		/// </summary>
		[Category("Action"),Description("Event triggered on event rendering to allow to set the hint dynamically")]
		event PlannerEventHintHandler EventHint;

		/// <summary>
		/// The event handlers for EventRetrieved.
		/// </summary>
		event PlannerEventEventHandler EventRetrieved;

		/// <summary>
		/// The event handlers for EventsRetrieved.
		/// </summary>
		event PlannerCollectionEventHandler EventsRetrieved;
	}
}
