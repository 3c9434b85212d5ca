/*
 * Event-argument classes that carry the data of the planner's notifications from the code that
 * raises them to the handlers. Most come in pairs: an index form describes cells, slots and
 * positions as integers, and a DT form describes the same action as DateTime values. Values are
 * fixed in the constructor and read through getters. A few properties have setters, and those are
 * how a handler answers back: by replacing a query statement, a hint, a colour or TimeStrings, or
 * by clearing an Allow or Allowed flag that starts out true.
 */
using System;
using System.Drawing;

namespace BRIRENEX.WebPlanner
{
	#region ChangeQueryEventArgs
	/// <summary>
	/// Pairs the planner with a query statement. Planner is read-only, but Statement has a setter,
	/// so a handler can replace the text held here, and anyone who reads Statement afterwards sees
	/// the new value.
	/// </summary>
	public class ChangeQueryEventArgs : EventArgs {

		private IPlanner _planner;
		private string _statement;

		public ChangeQueryEventArgs( IPlanner planner, string statement ) {
			_planner	= planner;
			_statement	= statement;
		}
		public IPlanner Planner {
			get { return _planner; }
		}
		public string Statement {
			get { return _statement; }
			set { _statement = value; }
		}
	}
	#endregion
	#region ChangeSelectQueryEventArgs
	/// <summary>
	/// Describes a select query together with the time window it covers. Every property has a
	/// setter, including StartTime, EndTime and the separate WhereClause, so a handler can adjust
	/// the window, the statement or the filter in place.
	/// </summary>
	public class ChangeSelectQueryEventArgs : System.EventArgs
	{
		private System.DateTime _startTime;
		private System.DateTime _endTime;
		private string _statement;
		private string _whereClause;
        /// <summary>
        /// Copied straight from the AutoChange constructor argument. Nothing in this class reads
        /// it; it is only carried between the code that raises the event and the handlers.
        /// </summary>
        private bool _autoChange;

        public ChangeSelectQueryEventArgs(System.DateTime StartTime, System.DateTime EndTime, string SQL, string WhereClause, bool AutoChange)
        {
		    _startTime = StartTime;
		    _endTime = EndTime;
			_statement = SQL;
			_whereClause = WhereClause;
            _autoChange = AutoChange;
	    }

	    public System.DateTime StartTime
	    {
		    get { return _startTime;  }
            set { _startTime = value; }
	    }

	    public System.DateTime EndTime
	    {
		    get { return _endTime;  }
		    set { _endTime = value; }
	    }

		public string Statement
		{
			get { return _statement;  }
			set { _statement = value; }
		}

		public string WhereClause
		{
			get { return _whereClause;  }
			set { _whereClause = value; }
		}

        public bool AutoChange
        {
            get { return _autoChange;  }
            set { _autoChange = value; }
        }

    }
	#endregion
	#region PlannerCellsSelectedEventArgs
	/// <summary>
	/// Reports a selected range of cells as integer indexes. CellBegin and CellEnd are stored
	/// exactly as given, with no ordering check, so CellBegin can exceed CellEnd if the caller
	/// passes them that way. Position and SelectedResource travel with the range and are all
	/// read-only.
	/// </summary>
	public class PlannerCellsSelectedEventArgs : EventArgs 
	{
		private int			_cellBegin;
		private int			_cellEnd;
		private int			_position;
		private Resource	_resource;

		public	PlannerCellsSelectedEventArgs( int cellBegin, int cellEnd, int position, Resource resource ) {
			_cellBegin	= cellBegin;
			_cellEnd	= cellEnd;
			_position	= position;
			_resource	= resource;
		}

		public int CellBegin {
			get { return _cellBegin; }
		}
		public int CellEnd {
			get { return _cellEnd; }
		}
		public int Position {
			get { return _position; }
		}
		public Resource SelectedResource {
			get { return _resource; }
		}
	}
	#endregion	
	#region PlannerCellsSelectedDTEventArgs
	/// <summary>
	/// Expresses the same selection as PlannerCellsSelectedEventArgs but as a start and end
	/// DateTime, with no position or resource. Both values are read-only.
	/// </summary>
	public class PlannerCellsSelectedDTEventArgs : EventArgs 
	{
		private DateTime _startTime;
		private DateTime _endTime;

		public PlannerCellsSelectedDTEventArgs( DateTime startTime, DateTime endTime ) {
			_startTime = startTime;
			_endTime   = endTime;
		}

		public DateTime StartTime {
			get { return _startTime; }
		}
		public DateTime EndTime {
			get { return _endTime; }
		}
	}
	#endregion
	#region PlannerEventClickEventArgs
	/// <summary>
	/// Reports a click on an event both by its index and by the PlannerEvent object itself.
	/// </summary>
	public class PlannerEventClickEventArgs : EventArgs 
	{
		private int				_eventIndex;
		private PlannerEvent	_event;
		/// <summary>
		/// Ends up holding the constructor's selectEvent argument. SelectEvent is the only writable
		/// member, so a handler can change whether the event gets selected.
		/// </summary>
		private bool			_selectEvent = true;

		public PlannerEventClickEventArgs( int eventIndex, PlannerEvent plannerEvent, bool selectEvent ) {
			_eventIndex		= eventIndex;
			_event			= plannerEvent;
			_selectEvent	= selectEvent;
		}

		public int EventIndex {
			get { return _eventIndex; }
		}

		public PlannerEvent Event {
			get { return _event; }
		}

		public bool SelectEvent {
			get { return _selectEvent; }
			set { _selectEvent = value; }
		}
	}
	#endregion
	#region PlannerEventCreateEventArgs
	/// <summary>
	/// Carries a proposed new event as integer begin and end slots plus a position. All three are
	/// read-only, so a handler can inspect the range but not alter it.
	/// </summary>
	public class PlannerEventCreateEventArgs : EventArgs 
	{
		private int _eventBegin;
		private int _eventEnd;
		private int _position;

		public PlannerEventCreateEventArgs( int eventBegin, int eventEnd, int position ) {
			_eventBegin	= eventBegin;
			_eventEnd	= eventEnd;
			_position	= position;
		}

		public int EventBegin {
			get { return _eventBegin; }
		}

		public int EventEnd {
			get { return _eventEnd; }
		}

		public int Position {
			get { return _position; }
		}
	}
	#endregion
	#region PlannerEventCreateDTEventArgs
	/// <summary>
	/// DateTime form of PlannerEventCreateEventArgs, with no position.
	/// </summary>
	public class PlannerEventCreateDTEventArgs : EventArgs 
	{
		private DateTime _eventBegin;
		private DateTime _eventEnd;

		public PlannerEventCreateDTEventArgs( DateTime eventBegin, DateTime eventEnd ) {
			_eventBegin	= eventBegin;
			_eventEnd	= eventEnd;
		}

		public DateTime EventBegin {
			get { return _eventBegin; }
		}

		public DateTime EventEnd {
			get { return _eventEnd; }
		}
	}
	#endregion
	#region PlannerEventEventArgs
	/// <summary>
	/// Base class for arguments that concern a single PlannerEvent. The deleting and inserting
	/// variants derive from it and each adds its permission flag.
	/// </summary>
	public class PlannerEventEventArgs : EventArgs 
	{
		private PlannerEvent _event;

		public PlannerEventEventArgs( PlannerEvent plannerEvent ) {
			_event	= plannerEvent;
		}

		public PlannerEvent Event {
			get { return _event; }
		}
	}
	#endregion
	#region PlannerEventDeletingEventArgs
	/// <summary>
	/// The constructor sets AllowDelete to true, so it stays true unless a handler sets it to
	/// false.
	/// </summary>
	public class PlannerEventDeletingEventArgs : PlannerEventEventArgs
	{
		private bool _allowDelete;

		public PlannerEventDeletingEventArgs( PlannerEvent plannerEvent ) : base( plannerEvent ) {
				_allowDelete = true;
		}

		public bool AllowDelete {
			get { return _allowDelete; }
			set { _allowDelete = value; }
		}
	}
	#endregion
	#region PlannerEventHintEventArgs
	public class PlannerEventHintEventArgs : EventArgs 
	{
		private int				_eventIndex;
		private PlannerEvent	_event;
		private string			_hint;

		public PlannerEventHintEventArgs( int eventIndex, PlannerEvent plannerEvent, string hint ) {
			_eventIndex	= eventIndex;
			_event		= plannerEvent;
			_hint		= hint;
		}

		public int EventIndex {
			get { return _eventIndex; }
		}

		public PlannerEvent Event {
			get { return _event; }
		}

		public string Hint {
			get { return _hint; }
			set { _hint = value; }
		}
	}
	#endregion
	#region PlannerEventInsertingEventArgs
	/// <summary>
	/// Works like the deleting variant: AllowInsert starts true and changes only if a handler
	/// writes to it.
	/// </summary>
	public class PlannerEventInsertingEventArgs : PlannerEventEventArgs
	{
		private bool _allowInsert;

		public PlannerEventInsertingEventArgs( PlannerEvent plannerEvent ) : base( plannerEvent ) {
			_allowInsert = true;
		}

		public bool AllowInsert {
			get { return _allowInsert; }
			set { _allowInsert = value; }
		}
	}
	#endregion
	#region PlannerEventMoveEventArgs
	/// <summary>
	/// Describes moving an event from one begin/end/position triple to another, for example
	/// FromBegin 4, FromEnd 6, FromPos 0 to ToBegin 8, ToEnd 10, ToPos 2. The six values are stored
	/// independently, so nothing here ensures that the from and to spans have the same length.
	/// </summary>
	public class PlannerEventMoveEventArgs : EventArgs 
	{
		private PlannerEvent _event;
		private int _fromBegin;
		private int _fromEnd;
		private int _fromPos;
		private int _toBegin;
		private int _toEnd;
		private int _toPos;
		/// <summary>
		/// Set to true in the constructor. MoveAllowed is the only setter, so a handler can refuse
		/// the move but cannot redirect it.
		/// </summary>
		private bool _moveAllowed;

		public PlannerEventMoveEventArgs( PlannerEvent plannerEvent, int fromBegin, int fromEnd, int fromPos, int toBegin, int toEnd, int toPos ) {
			_event		= plannerEvent;
			_fromBegin	= fromBegin;
			_fromEnd	= fromEnd;
			_fromPos	= fromPos;
			_toBegin	= toBegin;
			_toEnd		= toEnd;
			_toPos		= toPos;
			_moveAllowed = true;
		}

		public PlannerEvent Event {
			get { return _event; }
		}

		public int FromBegin {
			get { return _fromBegin; }
		}

		public int FromEnd {
			get { return _fromEnd; }
		}

		public int FromPos {
			get { return _fromPos; }
		}

		public bool MoveAllowed {
			get { return _moveAllowed; }
			set { _moveAllowed = value; }
		}

		public int ToBegin {
			get { return _toBegin; }
		}

		public int ToEnd {
			get { return _toEnd; }
		}

		public int ToPos {
			get { return _toPos; }
		}
	}
	#endregion
	#region PlannerEventMoveDTEventArgs
	/// <summary>
	/// DateTime form of the move arguments, without positions.
	/// </summary>
	public class PlannerEventMoveDTEventArgs : EventArgs 
	{
		private PlannerEvent _event;
		private DateTime _fromBegin;
		private DateTime _fromEnd;
		private DateTime _toBegin;
		private DateTime _toEnd;
		private bool _moveAllowed;

		/// <summary>
		/// The five-argument form chains to the six-argument constructor with moveAllowed set to
		/// true, which matches the index variant's default. The six-argument form lets the caller
		/// start with the move already refused.
		/// </summary>
		public PlannerEventMoveDTEventArgs( PlannerEvent plannerEvent, DateTime fromBegin, DateTime fromEnd, DateTime toBegin, DateTime toEnd )
			: this( plannerEvent, fromBegin, fromEnd, toBegin, toEnd, true ) {
		}

		public PlannerEventMoveDTEventArgs( PlannerEvent plannerEvent, DateTime fromBegin, DateTime fromEnd, DateTime toBegin, DateTime toEnd, bool moveAllowed ) {
			_event = plannerEvent;
			_fromBegin = fromBegin;
			_fromEnd = fromEnd;
			_toBegin = toBegin;
			_toEnd = toEnd;
			_moveAllowed = moveAllowed;
		}

		public PlannerEvent Event {
			get { return _event; }
		}

		public DateTime FromBegin {
			get { return _fromBegin; }
		}

		public DateTime FromEnd {
			get { return _fromEnd; }
		}

		public bool MoveAllowed {
			get { return _moveAllowed; }
			set { _moveAllowed = value; }
		}

		public DateTime ToBegin {
			get { return _toBegin; }
		}

		public DateTime ToEnd {
			get { return _toEnd; }
		}
	}
	#endregion
	#region PlannerEventResizeEventArgs
	/// <summary>
	/// Keeps a single Position rather than separate from and to positions, and carries the old and
	/// new begin/end values. ResizeAllowed starts true and is the only writable member.
	/// </summary>
	public class PlannerEventResizeEventArgs : EventArgs 
	{
		private PlannerEvent _event;
		private int _position;
		private int _fromBegin;
		private int _fromEnd;
		private int _toBegin;
		private int _toEnd;
		private bool _resizeAllowed;

		public PlannerEventResizeEventArgs( PlannerEvent plannerEvent, int position, int fromBegin, int fromEnd, int toBegin, int toEnd ) {
			_event		= plannerEvent;
			_position	= position;
			_fromBegin	= fromBegin;
			_fromEnd	= fromEnd;
			_toBegin	= toBegin;
			_toEnd		= toEnd;
			_resizeAllowed = true;
		}

		public PlannerEvent Event {
			get { return _event; }
		}

		public int Position {
			get { return _position; }
		}

		public int FromBegin {
			get { return _fromBegin; }
		}

		public int FromEnd {
			get { return _fromEnd; }
		}

		public bool ResizeAllowed {
			get { return _resizeAllowed; }
			set { _resizeAllowed = value; }
		}

		public int ToBegin {
			get { return _toBegin; }
		}

		public int ToEnd {
			get { return _toEnd; }
		}
	}
	#endregion
	#region PlannerEventResizeDTEventArgs
	/// <summary>
	/// DateTime form of the resize arguments. It has no position, and ResizeAllowed likewise starts
	/// true.
	/// </summary>
	public class PlannerEventResizeDTEventArgs : EventArgs 
	{
		private PlannerEvent _event;
		private DateTime _fromBegin;
		private DateTime _fromEnd;
		private DateTime _toBegin;
		private DateTime _toEnd;
		private bool _resizeAllowed;

		public PlannerEventResizeDTEventArgs( PlannerEvent plannerEvent, DateTime fromBegin, DateTime fromEnd, DateTime toBegin, DateTime toEnd) {
			_event		= plannerEvent;
			_fromBegin	= fromBegin;
			_fromEnd	= fromEnd;
			_toBegin	= toBegin;
			_toEnd		= toEnd;
			_resizeAllowed = true;
		}

		public PlannerEvent Event {
			get { return _event; }
		}

		public DateTime FromBegin {
			get { return _fromBegin; }
		}

		public DateTime FromEnd {
			get { return _fromEnd; }
		}

		public bool ResizeAllowed {
			get { return _resizeAllowed; }
			set { _resizeAllowed = value; }
		}

		public DateTime ToBegin {
			get { return _toBegin; }
		}

		public DateTime ToEnd {
			get { return _toEnd; }
		}
	}
	#endregion
	#region PlannerDoubleClickEventArgs
	/// <summary>
	/// Gives the double-click location as an index and a position, both read-only.
	/// </summary>
	public class PlannerDoubleClickEventArgs : EventArgs 
	{
		private int _index;
		private int	_position;

		public PlannerDoubleClickEventArgs( int index, int position ) {
			_index		= index;
			_position	= position;
		}

		public int Index {
			get { return _index; }
		}

		public int Position {
			get { return _position; }
		}
	}
	#endregion		
	#region PlannerDoubleClickDTEventArgs
	/// <summary>
	/// DateTime form of the double-click. The single value is read through the lower-case date
	/// property.
	/// </summary>
	public class PlannerDoubleClickDTEventArgs : EventArgs 
	{
		private DateTime _date;

		public PlannerDoubleClickDTEventArgs( DateTime date ) {
			_date = date;
		}

		public DateTime date {
			get { return _date; }
		}
	}
	#endregion
	#region PlannerHeaderClickEventArgs
	/// <summary>
	/// Header click, carrying the position together with its Resource.
	/// </summary>
	public class PlannerHeaderClickEventArgs : EventArgs 
	{
		private int		  _position;
		private Resource  _resource;

		public PlannerHeaderClickEventArgs( int position, Resource resource ) {
			_position	= position;
			_resource	= resource;
		}
		
		public int Position {
			get { return _position; }
		}

		public Resource SelectedResource {
			get { return _resource; }
		}
	}
	#endregion
	#region PlannerSideBarClickEventArgs
	/// <summary>
	/// Side-bar click, carrying only a row number.
	/// </summary>
	public class PlannerSideBarClickEventArgs : EventArgs 
	{
		private int		  _row;

		public PlannerSideBarClickEventArgs( int row) {
			_row	= row;
		}
		
		public int Row {
			get { return _row; }
		}
	}
	#endregion
	#region TimeStringsRetrievedEventArgs
	/// <summary>
	/// Carries the TimeStrings for an index and position. Text has a setter, so a handler can
	/// substitute a different TimeStrings object. Text holds null if the caller passed null.
	/// </summary>
	public class TimeStringsRetrievedEventArgs : EventArgs 
	{
		private int				_index;
		private int				_position;
		private TimeStrings		_timeStrings;

		public TimeStringsRetrievedEventArgs( int index, int position, TimeStrings timeStrings) {
			_index = index;
			_position = position;
			_timeStrings  = timeStrings;
		}

		public int Index {
			get { return _index; }
		}

		public int Position {
			get { return _position; }
		}

		public TimeStrings Text {
			get { return _timeStrings; }
			set { _timeStrings = value; }
		}
	}
	#endregion
	#region SetCellColorEventArgs
	/// <summary>
	/// Lets handlers choose a cell colour. The constructor overwrites every field initializer with
	/// its arguments, and only CellColor has a setter. A handler therefore changes the colour,
	/// while Column, Row, AlternateRow and Active serve only as context for that choice.
	/// </summary>
	public class SetCellColorEventArgs : EventArgs 
	{
		private Color  _CellColor = Color.White;
		private int    _Column = 0;
		private int    _Row = 0;
		private bool   _AlternateRow = false;
		private bool   _Active = true;

		public SetCellColorEventArgs(Color cellColor, int column, int row, bool alternaterow, bool active ) {
			_CellColor = cellColor;
			_Column = column;
			_Row = row;
			_AlternateRow = alternaterow;
			_Active = active;
		}

		public bool Active {
			get { return _Active;}
		}

		public bool AlternateRow {
			get { return _AlternateRow;}
		}

		public Color CellColor {
			get { return _CellColor;}
			set { _CellColor = value; }
		}
	
		public int Column {
			get { return _Column;}
		}

		public int Row {
			get { return _Row;}
		}
	}

	#endregion
    #region WaitlistEventDroppedEventArgs
    /// <summary>
    /// Drop from a waitlist: the event index, the target begin slot and position, and the
    /// waitlist's identifier string, all read-only.
    /// </summary>
    public class WaitlistEventDroppedEventArgs : EventArgs 
	{
		private int			_eventIndex;
		private int			_toBegin;
		private int			_toPos;
        private string      _waitlistID;


        public WaitlistEventDroppedEventArgs(int EventIndex, int ToBegin, int ToPos, string WaitlistID)
        {
			_eventIndex = EventIndex;
			_toBegin = ToBegin;
			_toPos = ToPos;
			_waitlistID = WaitlistID;
		}

		public int EventIndex {
			get { return _eventIndex; }
		}

		public int ToBegin {
			get { return _toBegin; }
		}

		public int ToPos {
			get { return _toPos; }
		}

		public string WaitlistID {
			get { return _waitlistID; }
		}
	}
	#endregion
	#region PlannerEventDroppedEventArgs
	/// <summary>
	/// Drop of an event identified by its index together with a planner identifier string.
	/// </summary>
	public class PlannerEventDroppedEventArgs : EventArgs 
	{
		private int			_eventIndex;
		private string		_plannerID;


		public PlannerEventDroppedEventArgs(int EventIndex, string PlannerID)
		{
			_eventIndex = EventIndex;
			_plannerID	= PlannerID;
		}

		public int EventIndex {
			get { return _eventIndex; }
		}

		public string PlannerID {
			get { return _plannerID; }
		}
	}
	#endregion	
    #region CustomEventArgs
    /// <summary>
    /// Wraps a single string value, stored as given and exposed read-only through ValStr.
    /// </summary>
    public class CustomEventArgs : EventArgs 
	{
	    private string _valStr;

	    public CustomEventArgs( String valStr )
	    {
		    _valStr = valStr;
	    }

	    public string ValStr
	    {
		    get { return _valStr;}
	    }
    }
    #endregion
    #region CustomClickEventArgs
    /// <summary>
    /// Custom click, identified only by event index.
    /// </summary>
    public class CustomClickEventArgs : EventArgs 
	{
		private int   _eventIndex;

		public	CustomClickEventArgs( int eventIndex )
			{
			_eventIndex = eventIndex;
			}

		public int EventIndex 
			{
			get { return _eventIndex; }
			}
	}
	#endregion
	#region LinkRefClickEventArgs
	/// <summary>
	/// Link click, carrying the link text and the index of the event it belongs to.
	/// </summary>
	public class LinkRefClickEventArgs : EventArgs 
	{
		private string			_linkText;
		private int				_eventIndex;

		/// <summary>
		/// The constructor takes the link text first and the event index second, the reverse of the
		/// order in which the fields are assigned. Because the two types differ, passing the
		/// arguments swapped does not compile.
		/// </summary>
		public	LinkRefClickEventArgs(string linkText, int eventIndex)
		{
			_eventIndex = eventIndex;
			_linkText = linkText;
		}
		public string LinkText 
		{
			get 
			{
				return _linkText;
			}
		}
		
		public int EventIndex 
		{
			get 
			{ 
				return _eventIndex; 
			}
		}

	}
	#endregion
}
