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

	// The delegate fields behind the events of the MonthPlanner (each event adds and removes its handlers here).
	public partial class MonthPlanner
	{
		private PlannerDoubleClickEventDTHandler ba; // DoubleClick
		private MonthPlannerClickHandler bb; // NextYearClick
		private MonthPlannerClickHandler bc; // NextMonthClick
		private MonthPlannerClickHandler bd; // PrevYearClick
		private MonthPlannerClickHandler be; // PrevMonthClick
		private PlannerEventClickHandler bf; // EventCaptionChanged
		private PlannerEventEventHandler bg; // EventCreated
		private PlannerEventClickHandler bh; // EventCustomClick
		private PlannerEventClickHandler bi; // EventCustomEdit
		private PlannerEventEventHandler bj; // EventDeleted
		private PlannerEventDeletingEventHandler bk; // EventDeleting
		private PlannerEventEventHandler bl; // EventEdited
		private PlannerEventEventHandler bm; // EventInserted
		private PlannerEventInsertingEventHandler bn; // EventInserting
		private PlannerEventMoveDTHandler bo; // EventMoved
		private PlannerEventResizeDTHandler bp; // EventResized
		private PlannerEventEventHandler bq; // EventRetrieved
		private PlannerCollectionEventHandler br; // EventsRetrieved
		private PlannerEventClickHandler bs; // EventSelected
		private PlannerEventEventHandler bt; // EventUpdated
		private PlannerEventEventHandler bu; // EventUpdating
		private PlannerEventHintHandler bv; // EventHint
		private ChangeSelectQueryEventHandler bw; // ChangeSelectQuery
		private PlannerEventCreateDTHandler bx; // FailedCreate
		private PlannerEventMoveDTHandler bz; // FailedMove
		private PlannerEventResizeDTHandler ca; // FailedResize
	}

}
