using System;

namespace BRIRENEX.WebPlanner
{
	// The delegate fields behind the events of the WebPlanner (each event adds and removes its handlers here).
	public partial class WebPlanner
	{
		private PlannerCellsSelectedEventHandler d; // CellsSelected
		private EventHandler f; // CultureChanged
		private PlannerDoubleClickEventHandler g; // DoubleClick
		private PlannerEventCreateHandler h; // FailedCreate
		private PlannerEventMoveHandler j; // FailedMove
		private PlannerEventResizeHandler k; // FailedResize
		private PlannerEventClickHandler m; // EventCaptionChanged
		private PlannerEventEventHandler n; // EventCreated
		private PlannerEventClickHandler o; // EventCustomEdit
		private PlannerEventClickHandler p; // EventRecurrencyEdit
		private PlannerEventEventHandler q; // EventDeleted
		private PlannerEventDeletingEventHandler r; // EventDeleting
		private PlannerEventDoubleClickHandler u; // EventDoubleClick
		private PlannerEventEventHandler v; // EventEdited
		private PlannerEventEventHandler w; // EventInserted
		private PlannerEventInsertingEventHandler x; // EventInserting
		private PlannerEventMoveHandler y; // EventMoved
		private PlannerEventResizeHandler z; // EventResized
		private PlannerEventEventHandler aa; // EventRetrieved
		private PlannerCollectionEventHandler ab; // EventsRetrieved
		private PlannerEventClickHandler ac; // EventSelected
		private PlannerEventEventHandler ad; // EventUpdated
		private PlannerEventEventHandler ae; // EventUpdating
		private PlannerEventHintHandler af; // EventHint
		private PlannerHeaderClickEventHandler ag; // HeaderClick
		private PlannerSideBarClickEventHandler ah; // SideBarClick
		private TimeStringsRetrievedEventHandler ai; // TimeStringsRetrieved
		private WaitlistEventDroppedHandler aj; // WaitlistEventDropped
		private CustomClientEventHandler ak; // CustomClientEvent
		private CustomClickEventHandler al; // EventCustomClick
		private LinkRefClickEventHandler am; // EventLinkClicked
		private ChangeSelectQueryEventHandler an; // ChangeSelectQuery
		private SetCellColorEventHandler ao; // SetCellColor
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
