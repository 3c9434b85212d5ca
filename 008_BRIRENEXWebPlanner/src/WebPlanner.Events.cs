namespace BRIRENEX.WebPlanner
{
	using System;
	using System.ComponentModel;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using BRIRENEX.WebPlanner.Design;
	using System.Data.SqlClient;
  using System.Data.OleDb;
  using System.Web;

	/// <summary>
	/// Represents the WebPlanner server control. 
	/// Use the DataStore property to specify the data source. 
	/// </summary>
	public partial class WebPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
	{
    /// <summary>
    /// Occurs when a PlannerEvent is created.
    /// </summary>
    [
		  Category("Action"),
      Description("Occurs when a PlannerEvent is created.")
    ]
    public event PlannerEventEventHandler EventCreated
    {
      add
      {
        // Each add appends to the handler list, so a handler registered twice runs twice every
        // time the event is raised.
        _eventCreated += value;
      }
      remove
      {
        // Removes the last matching registration only; removing a handler that was never added
        // changes nothing.
        _eventCreated -= value;
      }
    }
    /// <summary>
    /// Occurs when a PlannerEvent is clicked en editType is Custom.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs when a PlannerEvent is clicked en editType is Custom.")
    ]
    public event PlannerEventClickHandler EventCustomEdit
    {
      add
      {
        // EventCustomEdit shares its handler type with EventSelected and EventRecurrencyEdit, so
        // one method can be attached to all three.
        _eventCustomEdit += value;
      }
      remove
      {
        _eventCustomEdit -= value;
      }
    } 
    /// <summary>
    /// Occurs when a recurrent PlannerEvent is clicked and EditType is Custom.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs when a recurrent PlannerEvent is clicked and EditType is Custom.")
    ]
    public event PlannerEventClickHandler EventRecurrencyEdit
    {
      add
      {
        _eventRecurrencyEdit += value;
      }
      remove
      {
        _eventRecurrencyEdit -= value;
      }
    } 
    /// <summary>
    /// Occurs after a PlannerEvent has been deleted.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs after a PlannerEvent has been deleted.")
    ]
    public event PlannerEventEventHandler EventDeleted
    {
      add
      {
        _eventDeleted += value;
      }
      remove
      {
        _eventDeleted -= value;
      }
    }
    /// <summary>
    /// Occurs when a PlannerEvent is about to be deleted.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs when a PlannerEvent is about to be deleted.")
    ]
    public event PlannerEventDeletingEventHandler EventDeleting
    {
      add
      {
        // EventDeleting has its own handler type, unlike EventDeleted, so a method written for one
        // will not attach to the other.
        _eventDeleting += value;
      }
      remove
      {
        _eventDeleting -= value;
      }
    }
    /// <summary>
    /// Occurs when a PlannerEvent is doubleclicked.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs when a PlannerEvent is doubleclicked.")
    ]
    public event PlannerEventDoubleClickHandler EventDoubleClick
    {
      add
      {
        _eventDoubleClick += value;
      }
      remove
      {
        _eventDoubleClick -= value;
      }
    }
    /// <summary>
    /// Occurs when a PlannerEvent has been edited.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs when a PlannerEvent has been edited.")
    ]
    public event PlannerEventEventHandler EventEdited
    {
      add
      {
        _eventEdited += value;
      }
      remove
      {
        _eventEdited -= value;
      }
    }

    /// <summary>
    /// Occurs just after a PlannerEvent has been inserted into the DataStore.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs just after a PlannerEvent has been inserted into the DataStore.")
    ]
    public event PlannerEventEventHandler EventInserted
    {
      add
      {
        _eventInserted += value;
      }
      remove
      {
        _eventInserted -= value;
      }
    }
    /// <summary>
    /// Occurs just before a PlannerEvent is inserted into the DataStore.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs just before a PlannerEvent is inserted into the DataStore.")
    ]
    public event PlannerEventInsertingEventHandler EventInserting
    {
      add
      {
        _eventInserting += value;
      }
      remove
      {
        _eventInserting -= value;
      }
    }
    /// <summary>
    /// Occurs when a PlannerEvent is moved.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs when a PlannerEvent is moved.")
    ]
    public event PlannerEventMoveHandler EventMoved
    {
      add
      {
        _eventMoved += value;
      }
      remove
      {
        _eventMoved -= value;
      }
    }

    /// <summary>
    /// Occurs when a PlannerEvent is resized.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs when a PlannerEvent is resized.")
    ]
    public event PlannerEventResizeHandler EventResized
    {
      add
      {
        _eventResized += value;
      }
      remove
      {
        _eventResized -= value;
      }
    }
    /// <summary>
    /// Occurs when a PlannerEvent is retrieved from the DataStore.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when a PlannerEvent is retrieved from the DataStore.")
    ]
    public event PlannerEventEventHandler EventRetrieved
    {
      add
      {
        _eventRetrieved += value;
      }
      remove
      {
        _eventRetrieved -= value;
      }
    }
    /// <summary>
    /// Occurs after all PlannerEvents have been retrieved from the DataStore.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs after all PlannerEvents have been retrieved from the DataStore.")
    ]
    public event PlannerCollectionEventHandler EventsRetrieved
    {
      add
      {
        _eventsRetrieved += value;
      }
      remove
      {
        _eventsRetrieved -= value;
      }
    }
    /// <summary>
    /// Occurs when a PlannerEvent is selected.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when a PlannerEvent is selected.")
    ]
	public event PlannerEventClickHandler EventSelected
    {
      add
      {
        _eventSelected += value;
      }
      remove
      {
        _eventSelected -= value;
      }
    }
    /// <summary>
    /// Occurs just after a PlannerEvent has been updated in the DataStore.
    /// </summary>
    [
    Category("Action"),
      Description("Occurs just after a PlannerEvent has been updated in the DataStore.")
    ]
    public event PlannerEventEventHandler EventUpdated
    {
      add
      {
        _eventUpdated += value;
      }
      remove
      {
        _eventUpdated -= value;
      }
    }

    /// <summary>
    /// Occurs just before a PlannerEvent is updated in the DataStore.
    /// </summary>
    [
    Category("Action"),
	  Browsable(true),
      Description("Occurs just before a PlannerEvent is updated in the DataStore.")
    ]
    public event PlannerEventEventHandler EventUpdating
    {
      add
      {
        // EventUpdating and EventUpdated take the same handler type, so one method can serve both
        // and must tell them apart itself if that matters.
        _eventUpdating += value;
      }
      remove
      {
        _eventUpdating -= value;
      }
    }
    /// <summary>
    /// Occurs when each PlannerEvent is being rendered. Allows customization of hint for the event.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when each PlannerEvent is being rendered. Allows customization of hint for the event.")
    ]
		public event PlannerEventHintHandler EventHint
    {
      add
      {
        _eventHint += value;
      }
      remove
      {
        _eventHint -= value;
      }
    }

    /// <summary>
    /// Occurs when user has clicked a header.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when user has clicked a header.")
    ]
	public event PlannerHeaderClickEventHandler HeaderClick
    {
      add
      {
        _headerClick += value;
      }
      remove
      {
        _headerClick -= value;
      }
    }

    /// <summary>
    /// Occurs when user has clicked a sidebar.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when user has clicked a sidebar.")
    ]
	  public event PlannerSideBarClickEventHandler SideBarClick
    {
      add
      {
        _sideBarClick += value;
      }
      remove
      {
        _sideBarClick -= value;
      }
    }

    /// <summary>
    /// Occurs when text is retrieved for the sidebar.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when text is retrieved for the sidebar.")
    ]
	  public event TimeStringsRetrievedEventHandler TimeStringsRetrieved
    {
      add
      {
        _timeStringsRetrieved += value;
      }
      remove
      {
        _timeStringsRetrieved -= value;
      }
    }

    /// <summary>
    /// Occurs when a Waitlist event is dropped on the Planner.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when a Waitlist event is dropped on the Planner.")
    ]
		public event WaitlistEventDroppedHandler WaitlistEventDropped
    {
      add
      {
        _waitlistEventDropped += value;
      }
      remove
      {
        _waitlistEventDropped -= value;
      }
    }

    /// <summary>
    /// Occurs when client-side Javascript calls this custom server event.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when client-side Javascript calls this custom server event.")
    ]
		  public event CustomClientEventHandler CustomClientEvent
    {
      add
      {
        _customClientEvent += value;
      }
      remove
      {
        _customClientEvent -= value;
      }
    }

    /// <summary>
    /// Occurs when client-side Javascript calls the custom click event.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when client-side Javascript calls the custom click event.")
    ]
	  public event CustomClickEventHandler EventCustomClick
    {
      add
      {
        _eventCustomClick += value;
      }
      remove
      {
        _eventCustomClick -= value;
      }
    }

    /// <summary>
    /// Occurs when a link is clicked in the notes of an event.
    /// </summary>
    [
	  Category("Action"),
      Description("Occurs when a link is clicked in the notes of an event.")
    ]
	  public event LinkRefClickEventHandler EventLinkClicked
    {
      add
      {
        _eventLinkClicked += value;
      }
      remove
      {
        _eventLinkClicked -= value;
      }
    }

	/// <summary>
	/// Listed under the Data category rather than Action, so the designer's property grid shows it
	/// apart from the other events.
	/// </summary>
	[
		Category("Data")
	]
	public event ChangeSelectQueryEventHandler ChangeSelectQuery
	{
		add
		{
			_changeSelectQuery += value;
		}
		remove
		{
			_changeSelectQuery -= value;
		}
	}

	/// <summary>
	/// Occurs for each cell drawn on the planner.  This event allows for the cell color to be modified.
	/// </summary>
	[
		Category("Action"),
		Browsable(true),
		Description("Occurs for each cell drawn on the planner.  This event allows for the cell color to be modified.")
	]
	public event SetCellColorEventHandler SetCellColor
	{
		// Raised once per drawn cell, so handlers run many times per render and should stay cheap.
		add
		{
			_setCellColor += value;
		}
		remove
		{
			_setCellColor -= value;
		}
	}
    /// <summary>
    /// Fires the event deleted event.
    /// </summary>
    /// <param name="e"></param>
    protected virtual void OnEventDeleted(PlannerEventEventArgs e)
    {
      // Invoking a delegate with no handlers would throw NullReferenceException, so an event
      // nobody subscribed to is skipped.
      if(_eventDeleted!=null)
        _eventDeleted(this, e);
    }
    /// <summary>
    /// Fires the event deleting event.
    /// </summary>
    /// <param name="e"></param>
    protected virtual void OnEventDeleting(PlannerEventDeletingEventArgs e)
    {
      // Handlers run in the order they were added and all receive this one args instance, so a
      // later handler sees what an earlier one set on it.
      if(_eventDeleting!=null)
        _eventDeleting(this, e);
    }
    /// <summary>
    /// Fires the event insertedevent.
    /// </summary>
    /// <param name="e"></param>
    protected virtual void OnEventInserted(PlannerEventEventArgs e)
    {
      if(_eventInserted!=null)
        _eventInserted(this, e);
    }
    /// <summary>
    /// Fires the event inserting event.
    /// </summary>
    /// <param name="e"></param>
    protected virtual void OnEventInserting(PlannerEventInsertingEventArgs e)
    {
      // As with deleting, every handler sees the same args object, in registration order.
      if(_eventInserting!=null)
        _eventInserting(this, e);
    }
    /// <summary>
    /// Fires the event retrieved event.
    /// </summary>
    /// <param name="e"></param>
    protected virtual void OnEventRetrieved(PlannerEventEventArgs e)
    {
      // Raised once per retrieved event, so a slow handler costs that much again for every record.
      if(_eventRetrieved!=null)
        _eventRetrieved(this, e);
    }
    /// <summary>
    /// Fires the event retrieved event.
    /// </summary>
    /// <param name="e"></param>
    protected virtual void OnEventsRetrieved(PlannerCollectionEventArgs e)
    {
      // Carries the whole collection, so handlers that need all items at once belong here rather
      // than on EventRetrieved.
      if(_eventsRetrieved!=null)
        _eventsRetrieved(this, e);
    }
    /// <summary>
    /// Fires the event updated event.
    /// </summary>
    /// <param name="e"></param>
    protected virtual void OnEventUpdated(PlannerEventEventArgs e)
    {
      if(_eventUpdated!=null)
        _eventUpdated(this, e);
    }
    /// <summary>
    /// Fires the event updating event
    /// </summary>
    /// <param name="e"></param>
    protected virtual void OnEventUpdating(PlannerEventEventArgs e)
    {
      // EventUpdating uses plain PlannerEventEventArgs, while deleting and inserting have args
      // types of their own.
      if(_eventUpdating!=null)
        _eventUpdating(this, e);
    }

	/// <summary>
	/// Fires the event that allows that cell color to be changed.
	/// </summary>
	/// <param name="e"></param>
	protected virtual void OnSetCellColor(SetCellColorEventArgs e)
	{
		// A derived control can override this to colour cells without subscribing; it must call
		// the base method or page handlers stop running.
		if(_setCellColor!=null)
			_setCellColor(this, e);
	}
    /// <summary>
    /// Defines the EventDeleted event handler.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void EventDeletedEventHandler(object sender, PlannerEventEventArgs e)
    {
      // The incoming sender is discarded, and OnEventDeleted raises with this control as sender,
      // so page handlers never see the original source.
      OnEventDeleted(e);
    }
    /// <summary>
    /// Defines the EventDeleting event handler.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void EventDeletingEventHandler(object sender, PlannerEventDeletingEventArgs e)
    {
      // Going through the virtual On method lets a derived control intercept deletion; an override
      // that skips the base call hides it from page subscribers.
      OnEventDeleting(e);
    }
    /// <summary>
    /// Defines the EventInserted event handler.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void EventInsertedEventHandler(object sender, PlannerEventEventArgs e)
    {
      OnEventInserted(e);
    }
    /// <summary>
    /// The EventInserting event handler.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void EventInsertingEventHandler(object sender, PlannerEventInsertingEventArgs e)
    {
      // The args reference is passed on as is, so changes handlers make are visible to whoever
      // raised the inserting event.
      OnEventInserting(e);
    }
    /// <summary>
    /// The EventRetrieved event handler.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void EventRetrievedEventHandler(object sender, PlannerEventEventArgs e)
    {
      OnEventRetrieved(e);
    }
    /// <summary>
    /// The EventsRetrieved event handler.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void EventsRetrievedEventHandler(object sender, PlannerCollectionEventArgs e)
    {
      OnEventsRetrieved(e);
    }

    /// <summary>
    /// The EventUpdated event handler.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void EventUpdatedEventHandler(object sender, PlannerEventEventArgs e)
    {
      OnEventUpdated(e);
    }
    /// <summary>
    /// The EventUpdating event hanlder.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void EventUpdatingEventHandler(object sender, PlannerEventEventArgs e)
    {
      // This and the other private handlers forward to a virtual raiser; the time strings handler
      // below raises its event directly instead.
      OnEventUpdating(e);
    }

    #region TimeStringsRetrieved stuff...
    /// <summary>
    /// TimeStringsRetrieved event handler.
    /// </summary>
    /// <param name="sender">Object firing the event.</param>
    /// <param name="e">TimeStringsRetrievedEventArgs EventArgs that contains information about
    /// the event that was fired.</param>
    private void TimeStringsRetrievedHandler(object sender, TimeStringsRetrievedEventArgs e)
    {
      // Raised directly rather than through a virtual On method, with this control always given as
      // sender.
      if(_timeStringsRetrieved!=null)
        _timeStringsRetrieved(this, e);
    }
    #endregion

  }
}
