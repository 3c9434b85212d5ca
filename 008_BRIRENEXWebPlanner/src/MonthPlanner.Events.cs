namespace BRIRENEX.WebPlanner
{
  using System;
  using System.Drawing.Design;
  using System.Security.Permissions;
  using System.Web;
  using System.Web.Caching;
  using System.Web.UI;
  using System.Web.UI.WebControls;
  using System.Web.SessionState;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using BRIRENEX.WebPlanner.Design;
  using System.Drawing.Imaging;



  #region EventArgs

  /// <summary>
  /// Event data that pairs a collection position with the value at that position.
  /// </summary>
  public class CollectionChangeEventArgs: EventArgs
  {
    private int _index;
    private object _value;

    /// <summary>
    /// change the event args position (index) and value
    /// </summary>
    public CollectionChangeEventArgs(int index, object value)
    {
      _index = index;
      _value = value;
    }

    /// <summary>
    /// get the event args position (index)
    /// </summary>
    public int Index{get{return _index;}}

    /// <summary>
    /// get the event args value
    /// </summary>
    public object Value{get{return _value;}}
  }
  #endregion

  #region MonthPlannerCell
  /// <summary>
  /// Column and row position of one day cell in the month grid. The default constructor leaves both
  /// at zero.
  /// </summary>
  internal class MonthPlannerCell
  {
    /// <summary>
    /// Constructor for MonthPlannerCell class
    /// </summary>
    public MonthPlannerCell()
    {
    }

    /// <summary>
    /// Constructor for MonthPlannerCell class
    /// </summary>
    /// <param name="colNumber">Column number for MonthPlannerCell</param>
    /// <param name="rowNumber">Row number for MonthPlannerCell</param>
    public MonthPlannerCell(int colNumber, int rowNumber)
    {
      _colNumber = colNumber;
      _rowNumber = rowNumber;
    }

    int _colNumber;
    int _rowNumber;

    /// <summary>
    /// Gets and sets the column number of a MonthPlannerCell
    /// </summary>
    public int ColumnNumber
    {
      get{return _colNumber;}
      set{_colNumber = value;}
    }

    /// <summary>
    /// Gets and sets the row of a MonthPlannerCell
    /// </summary>
    public int RowNumber
    {
      get{return _rowNumber;}
      set{_rowNumber = value;}
    }
  }
  #endregion

  #region MonthPlanner
  /* MonthPlanner Component.
   * Display a calendar by month, each day of month can have list of planner events. */

  public partial class MonthPlanner:DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
  {
    #region DataStore property, Events and Event Handling

    #region Double-click event handling 
    /// <summary>
    /// Occurs when user has double-clicked a cell and the planner is in Single Select mode.
    /// </summary>
    [Category("Action"), Description("Occurs when user has double-clicked a cell and the planner is in Single Select mode.")]
    public event PlannerDoubleClickEventDTHandler DoubleClick
    {
      // Each public event here is backed by a privately named delegate field; adding and removing
      // only combine or drop handlers on that field.
      add{_doubleClick += value;}
      remove{_doubleClick -= value;}
    }
    #endregion 

    #region  MonthPlanner Event Handling

    /// <summary>
    /// Occurs when next year button is clicked.
    /// </summary>
    [Category("Action"), Description("Occurs when next year button is clicked.")]
    public event MonthPlannerClickHandler NextYearClick
    {
      add{_nextYearClick += value;}
      remove{_nextYearClick -= value;}
    }

    /// <summary>
    /// Occurs when next month button is clicked.
    /// </summary>
    [Category("Action"), Description("Occurs when next month button is clicked.")]
    public event MonthPlannerClickHandler NextMonthClick
    {
      add{_nextMonthClick += value;}
      remove{_nextMonthClick -= value;}
    }

    /// <summary>
    /// Occurs when previous year button is clicked. 
    /// </summary>
    [Category("Action"), Description("Occurs when previous year button is clicked.")]
    public event MonthPlannerClickHandler PrevYearClick
    {
      add{_prevYearClick += value;}
      remove{_prevYearClick -= value;}
    }

    /// <summary>
    /// Occurs when previous month button is clicked.
    /// </summary>
    [Category("Action"), Description("Occurs when previous month button is clicked.")]
    public event MonthPlannerClickHandler PrevMonthClick
    {
      add{_prevMonthClick += value;}
      remove{_prevMonthClick -= value;}
    }

    #endregion


    #region PlannerEvent Caption Event Handling

    /// <summary>
    /// Occurs when a PlannerEvent's caption is changed.
    /// </summary>
    [Category("Action"), Description("Occurs when a PlannerEvent's caption is changed.")]
    public event PlannerEventClickHandler EventCaptionChanged
    {
      add{_eventCaptionChanged += value;}
      remove{_eventCaptionChanged -= value;}
    }
    #endregion

    #region PlannerEvent Creation Event Handling

    /// <summary>
    /// Occurs when a PlannerEvent is created.
    /// </summary>
    [Category("Action"), Description("Occurs when a PlannerEvent is created.")]
    public event PlannerEventEventHandler EventCreated
    {
      add{_eventCreated += value;}
      remove{_eventCreated -= value;}
    }
    #endregion

    #region PlannerEvent Custom EditType Event Handling

    /// <summary>
    /// Occurs when the CustomGlyph on the Event's Caption is clicked.
    /// </summary>
    [Category("Action"), Description("Occurs when the CustomGlyph on the Event's Caption is clicked.")]
    public event PlannerEventClickHandler EventCustomClick
    {
      add{_eventCustomClick += value;}
      remove{_eventCustomClick -= value;}
    }

    /// <summary>
    /// Occurs when a PlannerEvent is clicked and editType is Custom.
    /// </summary>
    [Category("Action"), Description("Occurs when a PlannerEvent is clicked and editType is Custom.")]
    public event PlannerEventClickHandler EventCustomEdit
    {
      add{_eventCustomEdit += value;}
      remove{_eventCustomEdit -= value;}
    }
    #endregion

    #region PlannerEvent Deletion Event Handling

    /// <summary>
    /// Occurs after a PlannerEvent has been deleted.
    /// </summary>
    [Category("Action"), Description("Occurs after a PlannerEvent has been deleted.")]
    public event PlannerEventEventHandler EventDeleted
    {
      add{_eventDeleted += value;}
      remove{_eventDeleted -= value;}
    }

    /// <summary>
    /// Occurs when a PlannerEvent is about to be deleted.
    /// </summary>
    [Category("Action"), Description("Occurs when a PlannerEvent is about to be deleted.")]
    public event PlannerEventDeletingEventHandler EventDeleting
    {
      add{_eventDeleting += value;}
      remove{_eventDeleting -= value;}
    }
    #endregion

    #region PlannerEvent Editing Event Handling

    /// <summary>
    /// Occurs when a PlannerEvent has been edited.
    /// </summary>
    [Category("Action"), Description("Occurs when a PlannerEvent has been edited.")]
    public event PlannerEventEventHandler EventEdited
    {
      add{_eventEdited += value;}
      remove{_eventEdited -= value;}
    }
    #endregion

    #region PlannerEvent Inserting Event Handling

    /// <summary>
    /// Occurs just after a PlannerEvent has been inserted into the DataStore.
    /// If dependant external changes have to be done, do these here.
    /// </summary>
    [Category("Action"), Description("Occurs just after a PlannerEvent has been inserted into the DataStore.")]
    public event PlannerEventEventHandler EventInserted
    {
      add{_eventInserted += value;}
      remove{_eventInserted -= value;}
    }

    /// <summary>
    /// Occurs just before a PlannerEvent is inserted into the DataStore.
    /// If dependant external changes have to be done, do these here.
    /// </summary>
    [Category("Action"), Description("Occurs just before a PlannerEvent is inserted into the DataStore.")]
    public event PlannerEventInsertingEventHandler EventInserting
    {
      add{_eventInserting += value;}
      remove{_eventInserting -= value;}
    }
    #endregion

    #region PlannerEvent Move Event Handling

    /// <summary>
    /// Occurs when an event is moved.
    /// If dependant external changes have to be done, do these here.
    /// </summary>
    [Category("Action"), Description("Occurs when an event is moved.")]
    public event PlannerEventMoveDTHandler EventMoved
    {
      add{_eventMoved += value;}
      remove{_eventMoved -= value;}
    }
    #endregion

    #region PlannerEvent Resize Event Handling

    /// <summary>
    /// Occurs when a PlannerEvent is resized.
    /// </summary>
    [Category("Action"), Description("Occurs when a PlannerEvent is resized.")]
    public event PlannerEventResizeDTHandler EventResized
    {
      add{_eventResized += value;}
      remove{_eventResized -= value;}
    }
    #endregion 

    #region PlannerEvent Retrieve Event Handling

    /// <summary>
    /// Occurs when a PlannerEvent is retrieved from the DataStore.
    /// </summary>
    [Category("Action"), Description("Occurs when a PlannerEvent is retrieved from the DataStore.")]
    public event PlannerEventEventHandler EventRetrieved
    {
      add{_eventRetrieved += value;}
      remove{_eventRetrieved -= value;}
    }

    /// <summary>
    /// Occurs after all PlannerEvents have been retrieved from the DataStore.
    /// </summary>
    [Category("Action"), Description("Occurs after all PlannerEvents have been retrieved from the DataStore.")]
    public event PlannerCollectionEventHandler EventsRetrieved
    {
      add{_eventsRetrieved += value;}
      remove{_eventsRetrieved -= value;}
    }
    #endregion

    #region Selected Event Handling

    /// <summary>
    /// Occurs when a PlannerEvent is selected.
    /// </summary>
    [Category("Action"), Description("Occurs when a PlannerEvent is selected.")]
    public event PlannerEventClickHandler EventSelected
    {
      add{_eventSelected += value;}
      remove{_eventSelected -= value;}
    }

    #endregion

    #region PlannerEvent Updating Event handling 

    /// <summary>
    /// Occurs just before a PlannerEvent is updated in the DataStore.
    /// If dependant external changes have to be done, do these here.
    /// </summary>
    [Category("Action"), Description("Occurs just before a PlannerEvent is updated in the DataStore.")]
    [Browsable(true)]
    public event PlannerEventEventHandler EventUpdating
    {
      add{_eventUpdating += value;}
      remove{_eventUpdating -= value;}
    }

    /// <summary>
    /// Occurs just after a PlannerEvent has been updated in the DataStore.
    /// If dependant external changes have to be done, do these here.
    /// </summary>
    [Category("Action"), Description("Occurs just after a PlannerEvent has been updated in the DataStore.")]
    public event PlannerEventEventHandler EventUpdated
    {
      add{_eventUpdated += value;}
      remove{_eventUpdated -= value;}
    }
    #endregion

    #region PlannerEvent Hint Event Handling 

    /// <summary>
    /// Occurs when each PlannerEvent is being rendered. Allows customization of hint for the event.
    /// </summary>
    [Category("Action"), Description("Occurs when each PlannerEvent is being rendered. Allows customization of hint for the event.")]
    public event PlannerEventHintHandler EventHint
    {
      add{_eventHint += value;}
      remove{_eventHint -= value;}
    }
    #endregion

    #region ChangeSelectQuery Event Handling
    /// <summary>
    /// This event carries no Description attribute, unlike the other events, so the property grid
    /// shows no help text for it.
    /// </summary>
    [Category("Data")]
    public event ChangeSelectQueryEventHandler ChangeSelectQuery
    {
      add{_changeSelectQuery += value;}
      remove{_changeSelectQuery -= value;}
    }
    #endregion

    #region FailedCreate Event Handling
    /// <summary>
    /// Occurs when the creation of a new PlannerEvent fails.
    /// </summary>
    [Category("Error"), Description("Occurs when the creation of a new PlannerEvent fails.")]
    public event PlannerEventCreateDTHandler FailedCreate
    {
      add{_failedCreate += value;}
      remove{_failedCreate -= value;}
    }
    #endregion

    #region FailedMove Event Handling
    /// <summary>
    /// Occurs when the drag and drop of a PlannerEvent has failed.
    /// </summary>
    [Category("Error"), Description("Occurs when the drag and drop of a PlannerEvent has failed.")]
    public event PlannerEventMoveDTHandler FailedMove
    {
      add{_failedMove += value;}
      remove{_failedMove -= value;}
    }
    #endregion

    #region FailedResize Event Handling
    /// <summary>
    /// Occurs when the resizing of an item has failed.
    /// </summary>
    [Category("Error"), Description("Occurs when the resizing of an item has failed.")]
    public event PlannerEventResizeDTHandler FailedResize
    {
      add{_failedResize += value;}
      remove{_failedResize -= value;}
    }
    #endregion

    #region OnEventDeleted

    /// <summary>
    /// Raises the EventDeleted Event.
    /// </summary>
    /// <param name="e">A PlannerEventEventArgs that contains the event data.</param>
    protected virtual void OnEventDeleted(PlannerEventEventArgs e)
    {
      // Each On... raiser tests its field for null first, because invoking a delegate with no
      // subscribers would throw NullReferenceException. Derived classes can override these raisers
      // to intercept the event before subscribers see it.
      if (_eventDeleted != null)
        _eventDeleted(this, e);
    }
    #endregion

    #region OnEventDeleting

    /// <summary>
    /// Raises the EventDeleting Event.
    /// </summary>
    /// <param name="e">A PlannerEventDeletingEventArgs that contains the event data.</param>
    protected virtual void OnEventDeleting(PlannerEventDeletingEventArgs e)
    {
      // Subscribers get the deleting args before the delete goes ahead, so whatever they set on
      // the args is visible to the caller once this returns.
      if (_eventDeleting != null)
        _eventDeleting(this, e);

    }
    #endregion

    #region OnEventInserted

    /// <summary>
    /// Raises the EventInserted Event.
    /// </summary>
    /// <param name="e">A PlannerEventEventArgs that contains the event data.</param>
    protected virtual void OnEventInserted(PlannerEventEventArgs e)
    {
      if (_eventInserted != null)
        _eventInserted(this, e);

    }
    #endregion

    #region OnEventInserting

    /// <summary>
    /// Raises the EventInserting Event.
    /// </summary>
    /// <param name="e">A PlannerEventInsertingEventArgs that contains the event data.</param>
    protected virtual void OnEventInserting(PlannerEventInsertingEventArgs e)
    {
      // Runs before the insert into the data store, so handlers can still change the args.
      if (_eventInserting != null)
        _eventInserting(this, e);

    }
    #endregion

    #region OnEventRetrieved

    /// <summary>
    /// Raises the EventRetrieved Event.
    /// </summary>
    /// <param name="e">A PlannerEventEventArgs that contains the event data.</param>
    protected virtual void OnEventRetrieved(PlannerEventEventArgs e)
    {
      if (_eventRetrieved != null)
        _eventRetrieved(this, e);

    }
    #endregion

    #region OnEventsRetrieved

    /// <summary>
    /// Raises the EventsRetrieved Event.
    /// </summary>
    /// <param name="e">A PlannerCollectionEventArgs that contains the event data.</param>
    protected virtual void OnEventsRetrieved(PlannerCollectionEventArgs e)
    {
      // Raised once for the whole retrieved collection, after the per-item EventRetrieved
      // notifications.
      if (_eventsRetrieved != null)
        _eventsRetrieved(this, e);

    }
    #endregion

    #region OnEventUpdated

    /// <summary>
    /// Raises the EventUpdated Event.
    /// </summary>
    /// <param name="e">A PlannerEventEventArgs that contains the event data.</param>
    protected virtual void OnEventUpdated(PlannerEventEventArgs e)
    {
      if (_eventUpdated != null)
        _eventUpdated(this, e);

    }
    #endregion

    #region OnEventUpdating

    /// <summary>
    /// Raises the EventUpdating Event.
    /// </summary>
    /// <param name="e">A PlannerEventEventArgs that contains the event data.</param>
    protected virtual void OnEventUpdating(PlannerEventEventArgs e)
    {
      // Runs before the update in the data store; EventUpdated below runs after it.
      if (_eventUpdating != null)
        _eventUpdating(this, e);

    }
    #endregion

    #region Event handlers

    #region EventDeleted Event handler

    /// <summary>
    /// These private handlers take events from another source and pass them on as this control's
    /// events, with the same args object. The sender is replaced by this control.
    /// </summary>
    private void EventDeletedEventHandler(object sender, PlannerEventEventArgs e)
    {
      OnEventDeleted( e );
    }
    #endregion

    #region EventDeleting Event Handler

    private void EventDeletingEventHandler(object sender, PlannerEventDeletingEventArgs e)
    {
      OnEventDeleting( e );
    }
    #endregion

    #region EventInserted Event Handler

    private void EventInsertedEventHandler(object sender, PlannerEventEventArgs e)
    {
      OnEventInserted( e );
    }
    #endregion

    #region EventInserting Event Handler

    private void EventInsertingEventHandler(object sender, PlannerEventInsertingEventArgs e)
    {
      OnEventInserting( e );
    }
    #endregion

    #region EventRetrieved Event Handler

    private void EventRetrievedEventHandler(object sender, PlannerEventEventArgs e)
    {
      OnEventRetrieved( e );
    }
    #endregion

    #region EventsRetrieved Event Handler

    private void EventsRetrievedEventHandler(object sender, PlannerCollectionEventArgs e)
    {
      OnEventsRetrieved( e );
    }
    #endregion

    #region EventUpdated Event Handler

    private void EventUpdatedEventHandler(object sender, PlannerEventEventArgs e)
    {
      OnEventUpdated( e );
    }
    #endregion

    #region EventUpdating Event Handler

    private void EventUpdatingEventHandler(object sender, PlannerEventEventArgs e)
    {
      OnEventUpdating( e );
    }
    #endregion
    #endregion
    #endregion
  }
  #endregion
}
