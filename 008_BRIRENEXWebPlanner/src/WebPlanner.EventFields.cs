using System;

namespace BRIRENEX.WebPlanner
{
	// The delegate fields behind the events of the WebPlanner (each event adds and removes its handlers here).
	public partial class WebPlanner
	{
		private PlannerCellsSelectedEventHandler _cellsSelected;
		private EventHandler _cultureChanged;
		private PlannerDoubleClickEventHandler _doubleClick;
		private PlannerEventCreateHandler _failedCreate;
		private PlannerEventMoveHandler _failedMove;
		private PlannerEventResizeHandler _failedResize;
		private PlannerEventClickHandler _eventCaptionChanged;
		private PlannerEventEventHandler _eventCreated;
		private PlannerEventClickHandler _eventCustomEdit;
		private PlannerEventClickHandler _eventRecurrencyEdit;
		private PlannerEventEventHandler _eventDeleted;
		private PlannerEventDeletingEventHandler _eventDeleting;
		private PlannerEventDoubleClickHandler _eventDoubleClick;
		private PlannerEventEventHandler _eventEdited;
		private PlannerEventEventHandler _eventInserted;
		private PlannerEventInsertingEventHandler _eventInserting;
		private PlannerEventMoveHandler _eventMoved;
		private PlannerEventResizeHandler _eventResized;
		private PlannerEventEventHandler _eventRetrieved;
		private PlannerCollectionEventHandler _eventsRetrieved;
		private PlannerEventClickHandler _eventSelected;
		private PlannerEventEventHandler _eventUpdated;
		private PlannerEventEventHandler _eventUpdating;
		private PlannerEventHintHandler _eventHint;
		private PlannerHeaderClickEventHandler _headerClick;
		private PlannerSideBarClickEventHandler _sideBarClick;
		private TimeStringsRetrievedEventHandler _timeStringsRetrieved;
		private WaitlistEventDroppedHandler _waitlistEventDropped;
		private CustomClientEventHandler _customClientEvent;
		private CustomClickEventHandler _eventCustomClick;
		private LinkRefClickEventHandler _eventLinkClicked;
		private ChangeSelectQueryEventHandler _changeSelectQuery;
		private SetCellColorEventHandler _setCellColor;
	}

}
