/*
 * Maps data-source columns onto planner events and writes new or deleted events back to the data
 * source. The column names are kept in view state. PerformSelect fetches rows, and
 * PerformDataBinding turns each row into PlannerEvent objects in _events, expanding recurrent
 * series through PlanRecurr and keeping only occurrences inside the retrieval window. When the
 * view is a SqlDataSourceView, GetDataSource hooks its Selecting event so DataSourceSelecting can
 * append a date-range condition to the query. Creation runs CreatePlannerEvent →
 * CreateEventAtSelection → InsertPlannerEvent → InsertInDataSource and deletion runs through
 * DeletePlannerEvent; each raises the Inserting/Deleting and Inserted/Deleted notifications and
 * rebinds so _events is reloaded.
 */
using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web;
using System.Web.UI.WebControls;
using BRIRENEX.WebPlanner;
using BRIRENEX.WebPlanner.Design;
using System.Collections;
using System.Collections.Specialized;
using System.Data;
using System.ComponentModel.Design;

/// <summary>
/// WebPlanner
/// </summary>

namespace BRIRENEX.WebPlanner
{
  /// <summary>
  /// The WebPlanner class.
  /// </summary>
  public partial class WebPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
  {
    #region Properties - WebPlanner
    /// <summary>
    /// Returns or sets the KeyField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent unique key to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string KeyField
    {
      get
      {
        // Every column-name property is stored in view state under its own name, so it survives
        // postbacks; an unset value reads as an empty string.
        object o = this.ViewState["KeyField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        // Once the control is initialized, changing a mapped column calls OnDataPropertyChanged so
        // the control is bound again with the new mapping. A set made before initialization only
        // records the name.
        this.ViewState["KeyField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the StartTimeField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent start time to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string StartTimeField
    {
      get
      {
        object o = this.ViewState["StartTimeField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        // PerformDataBinding requires this, KeyField and EndTimeField to be non-empty outside
        // design mode, and throws otherwise. DataSourceSelecting also uses it as the column in the
        // generated date-range condition.
        this.ViewState["StartTimeField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the EndTimeField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent end time to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string EndTimeField
    {
      get
      {
        object o = this.ViewState["EndTimeField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        // Paired with StartTimeField in the generated WHERE condition; each row's value is read
        // with DateTime.Parse.
        this.ViewState["EndTimeField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the SubjectField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent subject to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string SubjectField
    {
      get
      {
        object o = this.ViewState["SubjectField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        // On insert this column receives the event's caption text, and on binding its value
        // becomes Caption.Text.
        this.ViewState["SubjectField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the ResourceField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent resource identifier to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string ResourceField
    {
      get
      {
        object o = this.ViewState["ResourceField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        // Values read from this column go through Int32.Parse, so the column must hold integer
        // text; an unmapped column leaves ResourceID at 0.
        this.ViewState["ResourceField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the NotesField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent notes to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string NotesField
    {
      get
      {
        object o = this.ViewState["NotesField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        this.ViewState["NotesField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the FirstStartTimeField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent first start time in recurrent series to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string FirstStartTimeField
    {
      get
      {
        object o = this.ViewState["FirstStartTimeField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        // On insert this receives the same value as StartTimeField. On binding it is used as the
        // series start only when the row's recurrency value is non-empty. An empty cell leaves
        // DateTime.MinValue.
        this.ViewState["FirstStartTimeField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the FirstEndTimeField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent first end time in recurrent series to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string FirstEndTimeField
    {
      get
      {
        object o = this.ViewState["FirstEndTimeField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        // Written with PlannerEndTime on insert; read back as the first occurrence's end for
        // recurrent rows.
        this.ViewState["FirstEndTimeField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the RecurrencyField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent recurrency descriptor to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string RecurrencyField
    {
      get
      {
        object o = this.ViewState["RecurrencyField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        // A non-empty value from this column makes PerformDataBinding build occurrences from the
        // first start/end columns instead of the plain start/end columns.
        this.ViewState["RecurrencyField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the OwnerIDField property.
    /// </summary>
    [Category("Data"), Description("Sets the database field to bind the PlannerEvent owner ID to."), TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
    public string OwnerIDField
    {
      get
      {
        object o = this.ViewState["OwnerIDField"];
        return (o == null) ? string.Empty : (string)o;
      }
      set
      {
        this.ViewState["OwnerIDField"] = value;
        if (Initialized)
        {
          OnDataPropertyChanged();
        }
      }
    }

    /// <summary>
    /// Returns or sets the DataStore property.
    /// </summary>
    [DefaultValue(null), Category("Data"), Description("The DataStore providing data to the WebPlanner."), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
    public IDataStore DataStore
    {
      get
      {
        // Lazily raises OnDataBinding once when no store has been assigned, so data-binding
        // expressions get a chance to assign one. _dataStoreBound stops this from repeating on
        // later reads, even if the store stays null.
        if ((_dataStore == null) && (!_dataStoreBound))
        {
          OnDataBinding(EventArgs.Empty);
          _dataStoreBound = true;
        }
        return _dataStore;
      }
      set
      {
        // During a data-binding pass, a store that is already bound is not replaced.
        if (_dataBinding && _dataStoreBound)
        {
          return;
        }
        // All eight handlers are detached from the old store before attaching them to the new one,
        // so a replaced store stops notifying this control and reassigning the same store does not
        // double its subscriptions. Assigning null only detaches.
        if (_dataStore != null)
        {
          _dataStore.EventsRetrieved -= new PlannerCollectionEventHandler(this.EventsRetrievedEventHandler);
          _dataStore.EventDeleted -= new PlannerEventEventHandler(this.EventDeletedEventHandler);
          _dataStore.EventDeleting -= new PlannerEventDeletingEventHandler(this.EventDeletingEventHandler);
          _dataStore.EventInserted -= new PlannerEventEventHandler(this.EventInsertedEventHandler);
          _dataStore.EventInserting -= new PlannerEventInsertingEventHandler(this.EventInsertingEventHandler);
          _dataStore.EventRetrieved -= new PlannerEventEventHandler(this.EventRetrievedEventHandler);
          _dataStore.EventUpdated -= new PlannerEventEventHandler(this.EventUpdatedEventHandler);
          _dataStore.EventUpdating -= new PlannerEventEventHandler(this.EventUpdatingEventHandler);
        }
        _dataStore = value;
        if (_dataStore != null)
        {
          _dataStore.EventsRetrieved += new PlannerCollectionEventHandler(this.EventsRetrievedEventHandler);
          _dataStore.EventDeleted += new PlannerEventEventHandler(this.EventDeletedEventHandler);
          _dataStore.EventDeleting += new PlannerEventDeletingEventHandler(this.EventDeletingEventHandler);
          _dataStore.EventInserted += new PlannerEventEventHandler(this.EventInsertedEventHandler);
          _dataStore.EventInserting += new PlannerEventInsertingEventHandler(this.EventInsertingEventHandler);
          _dataStore.EventRetrieved += new PlannerEventEventHandler(this.EventRetrievedEventHandler);
          _dataStore.EventUpdated += new PlannerEventEventHandler(this.EventUpdatedEventHandler);
          _dataStore.EventUpdating += new PlannerEventEventHandler(this.EventUpdatingEventHandler);
        }
        _dataStoreBound = true;
      }
    }

    /// <summary>
    /// Returns or sets the Items property.
    /// </summary>
    [Category("Data"), Description("Add Planner Items."), Browsable(true), PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Editor(typeof(PlannerEventCollectionEditor), typeof(System.Drawing.Design.UITypeEditor))]
    public PlannerEventCollection Items
    {
      get
      {
        // This is the same in-memory collection that PerformDataBinding clears and refills from
        // the data source, so items added here are replaced on the next bind with data.
        return _events;
      }
    }

    /// <summary>
    /// Returns or sets the Mode property.
    /// </summary>
    [Category("Data"), Description("Configure the WebPlanner Mode."), PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PlannerMode Mode
    {
      get
      {
        return _mode;
      }
      set
      {
        _mode = value;
      }
    }

    /// <summary>
    /// Returns or sets the Resources property.
    /// </summary>
    [Category("Data"), Description("The people, places, or other resources for which time is being scheduled."), PersistenceMode(PersistenceMode.InnerProperty), Editor(typeof(ResourceCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)), Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ResourceCollection Resources
    {
      get
      {
        return _resources;
      }
    }

    /// <summary>
    /// Returns or sets the RetrievalEndDate property.
    /// </summary>
    [Browsable(false)]
    public DateTime RetrievalEndDate
    {
      get
      {
        // Both retrieval bounds are computed by the current mode's planner type; they limit both
        // the generated SQL condition and which occurrences are kept during binding.
        return Mode.PlannerTypeInstance.RetrievalEndDate(this);
      }
    }

    /// <summary>
    /// Returns or sets the RetrievalStartDate property.
    /// </summary>
    [Browsable(false)]
    public DateTime RetrievalStartDate
    {
      get
      {
        return Mode.PlannerTypeInstance.RetrievalStartDate(this);
      }
    }

    /// <summary>
    /// Returns or sets the EditedIndex property.
    /// </summary>
    [Browsable(false)]
    public int EditedIndex
    {
      get
      {
        return _editedItemIndex;
      }
    }

    /// <summary>
    /// Returns or sets the Editing property.
    /// </summary>
    [Browsable(false)]
    public bool Editing
    {
      get
      {
        // An edited index of -1 means no event is being edited.
        return (_editedItemIndex != -1);
      }
    }

    /// <summary>
    /// Returns or sets the SelectedEventBegin property.
    /// </summary>
    [Browsable(false)]
    public int SelectedEventBegin
    {
      get
      {
        return _selectedEventBegin;
      }
      set
      {
        _selectedEventBegin = value;
      }
    }

    /// <summary>
    /// Returns or sets the SelectedEventEnd property.
    /// </summary>
    [Browsable(false)]
    public int SelectedEventEnd
    {
      get
      {
        return _selectedEventEnd;
      }
      set
      {
        _selectedEventEnd = value;
      }
    }

    /// <summary>
    /// Returns or sets the SelectedEventPosition property.
    /// </summary>
    [Browsable(false)]
    public int SelectedEventPosition
    {
      get
      {
        return _selectedEventPosition;
      }
      set
      {
        _selectedEventPosition = value;
      }
    }

    /// <summary>
    /// Returns or sets the SelectedIndex property.
    /// </summary>
    [Browsable(false)]
    public int SelectedIndex
    {
      get
      {
        return _selectedIndex;
      }
      set
      {
        _selectedIndex = value;
      }
    }

    private string StyleUniqueID
    {
      get
      {
        // Computed once and cached. It strips ':', '_' and '$' from UniqueID, so "ctl00$Planner1"
        // becomes "ctl00Planner1". Without a UniqueID the fallback appends the current millisecond
        // (0–999) to "WebPlanner".
        if (_styleUniqueID == null)
        {
          if (UniqueID == null)
            _styleUniqueID = "WebPlanner" + DateTime.Now.Millisecond.ToString();
          else
          {
            _styleUniqueID = this.UniqueID.Replace(":", string.Empty);
            _styleUniqueID = _styleUniqueID.Replace("_", string.Empty);
            _styleUniqueID = _styleUniqueID.Replace("$", string.Empty);
          }
        }
        return _styleUniqueID;
      }
    }

    private string ElementID
    {
      get
      {
        // Cached on first use; ':' and '$' in UniqueID become '_', so "ctl00$Planner1" gives
        // "ctl00_Planner1". If UniqueID is null the plain ID is used. This value also keys the
        // session sequence number.
        if (_elementID == null)
        {
          if (UniqueID != null)
          {
            _elementID = this.UniqueID.Replace(":", "_");
            _elementID = _elementID.Replace("$", "_");
          }
          else
            _elementID = ID;
        }
        return _elementID;
      }
    }

    /// <summary>
    /// Returns or sets the About property.
    /// </summary>
    [Category("About"), DesignOnly(true), Description("The version of the WebPlanner assembly."), Editor(typeof(VersionEditor), typeof(System.Drawing.Design.UITypeEditor)), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string About
    {
      get
      {
        // Reports "WebPlanner2005" followed by the version of the assembly that contains
        // BaseComponent.
        return String.Format("{0} {1}", "WebPlanner2005", typeof(BaseComponent).Assembly.GetName().Version);
      }
    }

    private string ViewStateID
    {
      get
      {
        // The result has the form "container:UniqueID". When the control has no NamingContainer,
        // "Default" is used as the container part.
        string containerID = "Default";
        string vsid = this.UniqueID;

        if (this.NamingContainer != null)
          containerID = this.NamingContainer.ToString();

        return string.Format("{0}:{1}", containerID, this.UniqueID);
      }
    }

    /// <summary>
    /// Returns or sets the Designing property.
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool Designing
    {
      get
      {
        // Code can force design-time behaviour outside the designer by setting this to true.
        return (DesignMode || _simulateDesigning);
      }
      set
      {
        _simulateDesigning = value;
      }
    }

    /// <summary>
    /// Returns or sets the SequenceNumber property.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
    public int SequenceNumber
    {
      get
      {
        // The counter lives in session state under SEQUENCE_NUMBER plus ElementID, so each planner
        // on a page keeps its own value per user session. A missing entry reads as 0, and
        // HttpContext.Current and its Session must be available.
        if (HttpContext.Current.Session[SEQUENCE_NUMBER + ElementID] != null)
          return (int)HttpContext.Current.Session[SEQUENCE_NUMBER + ElementID];
        else
          return 0;
      }
      set
      {
        // Storing Int32.MaxValue writes 1 instead, so the counter wraps before it can overflow: at
        // Int32.MaxValue - 1, SequenceNumber++ stores 1.
        if (value == Int32.MaxValue)
          HttpContext.Current.Session[SEQUENCE_NUMBER + ElementID] = 1;
        else
          HttpContext.Current.Session[SEQUENCE_NUMBER + ElementID] = value;
      }
    }

    #endregion

    #region Methods - WebPlanner - IPlanner
    /// <summary>
    /// Executes or evaluates the CreateEvent method.
    /// </summary>
    public PlannerEvent CreateEvent()
    {
      // Clones the default event template and adds it only to the in-memory collection; no
      // Inserting/Inserted notifications are raised and no data source is touched.
      PlannerEvent pe = (PlannerEvent)_defaultEvent.Clone();
      _events.Add(pe);
      return pe;
    }

    /// <summary>
    /// Executes or evaluates the CreateEventAtSelection method.
    /// </summary>
    public PlannerEvent CreateEventAtSelection()
    {
      // Proceeds only when the session counter is exactly one past _internalHidden; any other
      // value returns null and leaves the counter unchanged. For example, with _internalHidden 4
      // the counter must be 5, and afterwards it becomes 6.
      if (SequenceNumber == (_internalHidden + 1))
      {
        PlannerEvent pe = (PlannerEvent)_defaultEvent.Clone();
        pe.BeginCell = _selectedEventBegin;
        pe.EndCell = _selectedEventEnd;
        pe.Position = _selectedEventPosition;
        pe.OwnerID = User.UserID;
        // The resource comes from the selected position; a position with no resource gets
        // ResourceID -1.
        Resource rs = PositionToResource(_selectedEventPosition);
        if (rs != null)
          pe.ResourceID = rs.ResourceID;
        else
          pe.ResourceID = -1;
        if (_eventCaption.EnterCaptionForNewEvent)
          pe.Caption.Text = _selectedEventCaption;
        // When the new event illegally overlaps, it is not added. Subscribers to FailedCreate get the cell
        // range instead, and null is returned.
        if (IllegallyOverlaps(pe, _selectedEventBegin, _selectedEventEnd, _selectedEventPosition))
        {
          if (_failedCreate != null)
          {
            PlannerEventCreateEventArgs e = new PlannerEventCreateEventArgs(pe.BeginCell, pe.EndCell, pe.Position);
            _failedCreate(this, e);
          }
          pe = null;
        }
        else
        {
          _events.Add(pe);
          // Only an added event has its times computed by the mode from the current display; a
          // rejected event is discarded before this step.
          _mode.UpdateItemTimes(_display, pe);
        }
        // The counter advances whether or not the event overlapped, so a rejected creation still
        // consumes its sequence number.
        SequenceNumber++;
        return pe;
      }
      else
      {
        return null;
      }
    }

    /// <summary>
    /// Executes or evaluates the CreatePlannerEvent method.
    /// </summary>
    protected void CreatePlannerEvent()
    {
      // A null result, from the sequence check or an illegal overlap, makes this method do nothing
      // at all, not even a rebind.
      PlannerEvent pe = CreateEventAtSelection();
      if (pe != null)
      {
        PlannerEventEventArgs e = new PlannerEventEventArgs(pe);
        if (_eventCreated != null)
          _eventCreated(this, e);
        if (InsertPlannerEvent(pe))
        {
          if (AutoEditOnCreate)
          {
            // When a data source is bound, InsertInDataSource calls DataBind, which clears and
            // refills _events, so the new object may no longer be in the collection. It is
            // therefore found by key; the loop does not stop early, so the last matching index
            // wins and -1 remains if none match.
            if (pe.Key != string.Empty)
            {
              int i = 0;
              _selectedIndex = -1;
              foreach (PlannerEvent p in _events)
              {
                if (p.Key.Equals(pe.Key))
                {
                  _selectedIndex = i;
                }
                i++;
              }
            }
            else
              _selectedIndex = _events.IndexOf(pe);
            pe.Selected = true;
            _showEditingMode = true;
          }
        }
        else
          _events.Remove(pe);

        // Rebinds only when DataSourceID is set, reloading events so the stored row replaces the
        // local object.
        ReadPlannerEvents();
      }
    }

    /// <summary>
    /// Executes or evaluates the CreateExceptionEvent method.
    /// </summary>
    protected void CreateExceptionEvent(PlannerEvent OrigEvent, DateTime StartTime, DateTime EndTime)
    {
      PlannerEvent pe = CreateEventAtSelection();
      if (pe != null)
      {
        // The exception event copies the original event's data, then loses its recurrency and
        // takes the given times, which makes it a single stand-alone occurrence.
        OrigEvent.CopyTo(pe);
        pe.Recurrency = string.Empty;
        pe.StartTime = StartTime;
        pe.EndTime = EndTime;
        PlannerEventEventArgs e = new PlannerEventEventArgs(pe);
        if (_eventCreated != null)
          _eventCreated(this, e);
        if (InsertPlannerEvent(pe))
        {
          if (AutoEditOnCreate)
          {
            // Unlike CreatePlannerEvent, this looks the event up by object identity with IndexOf,
            // so it yields -1 if a rebind during insertion has already replaced the collection.
            _selectedIndex = _events.IndexOf(pe);
            pe.Selected = true;
            _showEditingMode = true;
          }
        }
        else
          _events.Remove(pe);
      }
    }

    /// <summary>
    /// Executes or evaluates the RemoveFromDataSource method.
    /// </summary>
    protected void RemoveFromDataSource(PlannerEvent plannerEvent)
    {
      HybridDictionary keys = new HybridDictionary();
      // The delete is keyed only on KeyField, using the event's Key as its value; no old values
      // are passed.
      keys.Add(KeyField, plannerEvent.Key);

      // OnDataSourceViewOperationCallback rebinds as well, so a successful delete leads to two
      // DataBind calls.
      GetData().Delete(keys, null, OnDataSourceViewOperationCallback);
      DataBind();
    }

    /// <summary>
    /// Executes or evaluates the DeletePlannerEvent method.
    /// </summary>
    protected void DeletePlannerEvent(PlannerEvent plannerEvent)
    {
      PlannerEventDeletingEventArgs e = new PlannerEventDeletingEventArgs(plannerEvent);
      PlannerEventEventArgs ev;
      // With a data source, the row is deleted there and _events is refreshed by the rebind rather
      // than edited directly.
      if (DataSourceID != string.Empty)
      {
        if (_eventDeleting != null)
          OnEventDeleting(e);
        if (e.AllowDelete)
        {
          RemoveFromDataSource(plannerEvent);
          if (_eventDeleted != null)
          {
            ev = new PlannerEventEventArgs(plannerEvent);
            OnEventDeleted(ev);
          }
        }
      }
      else if (_eventDeleted != null)
      {
        if (_eventDeleting != null)
          OnEventDeleting(e);
        if (e.AllowDelete)
        {
          ev = new PlannerEventEventArgs(plannerEvent);
          OnEventDeleted(ev);
        }
      }
      else
      {
        // With no data source and no Deleted subscriber, the event is removed from the in-memory
        // collection unless a Deleting handler cleared AllowDelete.
        if (_eventDeleting != null)
          OnEventDeleting(e);
        if (e.AllowDelete)
          _events.Remove(plannerEvent);
      }
    }

    /// <summary>
    /// Executes or evaluates the InsertInDataSource method.
    /// </summary>
    protected void InsertInDataSource(PlannerEvent plannerEvent)
    {
      // A veto is reported back through _insertAllowed because this method returns nothing;
      // InsertPlannerEvent resets the flag before each call.
      if (_eventInserting != null)
      {
        PlannerEventInsertingEventArgs e1 = new PlannerEventInsertingEventArgs(plannerEvent);
        OnEventInserting(e1);
        if (!e1.AllowInsert)
        {
          _insertAllowed = false;
          return;
        }
      }
      HybridDictionary values = new HybridDictionary();
      // With AutoIncrementKey the key column is left for the database to fill. Otherwise a new
      // GUID string becomes both the event's Key and the inserted key value, and only when
      // KeyField is mapped.
      if (!AutoIncrementKey)
      {
        if (KeyField != string.Empty)
        {
          plannerEvent.Key = System.Guid.NewGuid().ToString();
          values.Add(KeyField, plannerEvent.Key);
        }
      }
      if (SubjectField != string.Empty)
        values.Add(SubjectField, plannerEvent.Caption.Text);
      if (StartTimeField != string.Empty)
        values.Add(StartTimeField, plannerEvent.PlannerStartTime);
      if (EndTimeField != string.Empty)
        values.Add(EndTimeField, plannerEvent.PlannerEndTime);
      if (NotesField != string.Empty)
        values.Add(NotesField, plannerEvent.Notes);
      // A new event is not part of a series yet, so the first-occurrence columns get the same
      // start and end as the event itself.
      if (FirstStartTimeField != string.Empty)
        values.Add(FirstStartTimeField, plannerEvent.PlannerStartTime);
      if (FirstEndTimeField != string.Empty)
        values.Add(FirstEndTimeField, plannerEvent.PlannerEndTime);
      if (ResourceField != string.Empty)
        values.Add(ResourceField, plannerEvent.ResourceID);
      if (OwnerIDField != string.Empty)
        values.Add(OwnerIDField, plannerEvent.OwnerID);
      // Extra columns read during binding are written back as-is. HybridDictionary.Add throws if
      // one of them has the same name as a mapped field.
      foreach (DictionaryEntry ent in plannerEvent.OtherColumns)
        values.Add(ent.Key, ent.Value);
      IDataSource da = GetDataSource();
      // The view must be a SqlDataSourceView or a type derived from it, such as
      // AccessDataSourceView; any other view type fails this cast.
      SqlDataSourceView dv = (SqlDataSourceView)da.GetView(DataMember);
      dv.Insert(values);

      // Inserted is raised and the control rebinds right after the insert call, so handlers see
      // the event before _events is reloaded.
      OnEventInserted(new PlannerEventEventArgs(plannerEvent));
      DataBind();
    }

    /// <summary>
    /// Carries the Inserting handler's decision from InsertInDataSource back to InsertPlannerEvent.
    /// </summary>
    private bool _insertAllowed = true;

    /// <summary>
    /// Runs after a data-source delete. Returning false tells the view that any exception was not
    /// handled here.
    /// </summary>
    private bool OnDataSourceViewOperationCallback(int affectedRecords, Exception ex)
    {
      DataBind();
      return false;
    }

    /// <summary>
    /// Executes or evaluates the InsertPlannerEvent method.
    /// </summary>
    public bool InsertPlannerEvent(PlannerEvent plannerEvent)
    {
      bool allowed = true;
      // With a data source, InsertInDataSource raises Inserting, writes the row and reports a veto
      // through _insertAllowed. Without one, only the Inserting handler is consulted and the event
      // stays wherever the caller put it.
      if (DataSourceID != string.Empty)
      {
        _insertAllowed = true;
        InsertInDataSource(plannerEvent);
        allowed = _insertAllowed;
      }
      else
      {
        if (_eventInserting != null)
        {
          PlannerEventInsertingEventArgs e = new PlannerEventInsertingEventArgs(plannerEvent);
          OnEventInserting(e);
          allowed = e.AllowInsert;
        }
      }
      // Returns false when an Inserting handler set AllowInsert to false.
      return allowed;
    }

    /// <summary>
    /// Executes or evaluates the GetColumnPropertyDescriptors method.
    /// </summary>
    protected HybridDictionary GetColumnPropertyDescriptors(object dataItem)
    {
      HybridDictionary pds = new HybridDictionary(); ;
      // For a DataRowView row, TypeDescriptor yields one descriptor per column. Only properties
      // whose type converter can produce a string are kept, keyed by property name.
      PropertyDescriptorCollection apds = TypeDescriptor.GetProperties(dataItem);
      foreach (PropertyDescriptor desc in apds)
      {
        Type tp = desc.PropertyType;
        TypeConverter tc = TypeDescriptor.GetConverter(tp);
        if (tc != null)
          if (tc.CanConvertTo(typeof(string)))
          {
            pds.Add(desc.Name, desc);
          }
      }
      return pds;
    }
    #endregion

    #region Methods - WebPlanner - NET
    void DataSourceSelecting(object sender, SqlDataSourceSelectingEventArgs e)
    {
      DateTime lowerbound = this.RetrievalStartDate;
      DateTime upperbound = this.RetrievalEndDate;
      ChangeSelectQueryEventArgs args;
      string del = "'";
      // Access data sources delimit date literals with '#'; other SQL sources use single quotes.
      if (_ads)
        del = "#";
      // The three OR branches match rows whose span covers the lower bound, rows whose span covers
      // the upper bound, and rows lying wholly between the two bounds. Together they select every
      // row that overlaps the retrieval window. Placeholders {0} and {1} are the start and end
      // columns, and {2} and {3} are the bounds formatted as "yyyy-MM-dd HH:mm".
      string replacement = " ( (({0} <= " + del + "{2}" + del + ") AND ({1} >= " + del + "{2}" + del + ")) OR (({0} <= " + del + "{3}" + del + ") AND ({1} >= " + del + "{3}" + del + ")) OR (({0} >= " + del + "{2}" + del + ") AND ({1} <= " + del + "{3}" + del + ")))";
      string rep = string.Format(replacement, StartTimeField, EndTimeField, lowerbound.ToString("yyyy-MM-dd HH:mm"), upperbound.ToString("yyyy-MM-dd HH:mm"), del);
      // If "WHERE" appears anywhere in the command text, ignoring case, the condition is joined
      // with AND; otherwise it opens a new WHERE clause.
      if (e.Command.CommandText.ToUpper().IndexOf("WHERE", 0) != -1)
        rep = " AND " + rep;
      else
        rep = " WHERE " + rep;
      if (_changeSelectQuery != null)
      {
        args = new ChangeSelectQueryEventArgs(lowerbound, upperbound, e.Command.CommandText, rep, true);
        this._changeSelectQuery(this, args);
        // A ChangeSelectQuery handler either accepts the generated condition through AutoChange or
        // supplies a full replacement statement, which then becomes the whole command text.
        if (args.AutoChange)
          e.Command.CommandText = e.Command.CommandText + rep;
        else
          e.Command.CommandText = args.Statement;
      }
      else
        e.Command.CommandText = e.Command.CommandText + rep;
    }

    /// <summary>
    /// The GetDataSource implementation.
    /// </summary>
    protected override IDataSource GetDataSource()
    {
      IDataSource ids = base.GetDataSource();
      if (!DesignMode)
      {
        if (ids != null)
        {
          DataSourceView dsv = ids.GetView(DataMember);
          if (dsv != null)
          {
            if (dsv is SqlDataSourceView)
            {
              // Compared with the last hooked view so that repeated GetDataSource calls on the
              // same view do not attach the Selecting handler more than once.
              if (!dsv.Equals(_hookeddsv))
                ((SqlDataSourceView)dsv).Selecting += new SqlDataSourceSelectingEventHandler(this.DataSourceSelecting);
              _hookeddsv = dsv;
              // AccessDataSourceView derives from SqlDataSourceView, so Access sources reach this
              // branch and set the '#' delimiter flag.
              _ads = (dsv is AccessDataSourceView);
            }
          }
        }
      }
      return ids;
    }

    /// <summary>
    /// The PerformSelect implementation.
    /// </summary>
    protected override void PerformSelect()
    {
      // When binding through DataSource rather than DataSourceID, DataBinding is raised before the
      // select; with DataSourceID it is raised inside the callback, just before rows are
      // processed.
      if (!IsBoundUsingDataSourceID)
      {
        OnDataBinding(EventArgs.Empty);
      }
      GetData().Select(CreateDataSourceSelectArguments(), new DataSourceViewSelectCallback(OnDataSourceViewSelectCallback));
      // These run after Select returns, so the control is marked as bound and DataBound is raised
      // once the rows have been handled by the callback.
      RequiresDataBinding = false;
      MarkAsDataBound();
      OnDataBound(EventArgs.Empty);
    }

    private void OnDataSourceViewSelectCallback(IEnumerable retrievedData)
    {
      if (IsBoundUsingDataSourceID)
      {
        OnDataBinding(EventArgs.Empty);
      }
      PerformDataBinding(retrievedData);
    }

    /// <summary>
    /// The PerformDataBinding implementation.
    /// </summary>
    protected override void PerformDataBinding(IEnumerable retrievedData)
    {
      DateTime startTime;
      DateTime endTime;
      DateTime firstStartTime;
      DateTime firstEndTime;
      string subject;
      string notes;
      string ownerID;
      string recurrency;
      HybridDictionary others = new HybridDictionary();
      int resource;
      bool editing = false;
      bool done = false;

      string newKey = string.Empty;
      string editedKey = string.Empty;
      // The key of the event under edit is captured before _events is cleared, so editing can be
      // restored on the reloaded event with the same key.
      if (EditedIndex > -1)
        editedKey = (_events[EditedIndex] as PlannerEvent).Key;
      PlanRecurr pr = new PlanRecurr();
      if (!DesignMode)
      {
        // Binding cannot work without a key, start and end column, so outside the designer a
        // missing mapping throws before any rows are read.
        if (KeyField == string.Empty || StartTimeField == string.Empty || EndTimeField == string.Empty)
        {
          throw new Exception("Cannot bind to database. KeyField, StartTimeField and EndTimeField need to be defined");
        }
      }
      base.PerformDataBinding(retrievedData);
      if (DesignMode)
      {
        // In the designer the collection is simply emptied. At run time a null result leaves the
        // current events untouched.
        _events.Clear();
      }

      else if (retrievedData != null)
      {
        _events.Clear();
        foreach (object dataItem in retrievedData)
        {
          HybridDictionary properties = GetColumnPropertyDescriptors(dataItem);
          others.Clear();

          // Every per-row value is reset here; a column missing from a row leaves its default:
          // MinValue times, empty strings and resource 0.
          recurrency = string.Empty;
          startTime = DateTime.MinValue;
          endTime = DateTime.MinValue;
          firstStartTime = DateTime.MinValue;
          firstEndTime = DateTime.MinValue;
          subject = string.Empty;
          notes = string.Empty;
          ownerID = string.Empty;
          editing = false;
          newKey = string.Empty;
          resource = 0;
          foreach (DictionaryEntry ent in properties)
          {
            PropertyDescriptor desc = (PropertyDescriptor)ent.Value;
            // Column values are turned into text and parsed. Dates use DateTime.Parse with the
            // current culture, and a DBNull start or end value yields empty text, which
            // DateTime.Parse rejects.
            if (desc.Name.Equals(StartTimeField))
              startTime = DateTime.Parse(desc.GetValue(dataItem).ToString());
            else if (desc.Name.Equals(EndTimeField))
              endTime = DateTime.Parse(desc.GetValue(dataItem).ToString());
            else if (desc.Name.Equals(FirstStartTimeField))
            {
              if (desc.GetValue(dataItem).ToString() != string.Empty)
                firstStartTime = DateTime.Parse(desc.GetValue(dataItem).ToString());
            }
            else if (desc.Name.Equals(FirstEndTimeField))
            {
              if (desc.GetValue(dataItem).ToString() != string.Empty)
                firstEndTime = DateTime.Parse(desc.GetValue(dataItem).ToString());
            }
            else if (desc.Name.Equals(SubjectField))
              subject = desc.GetValue(dataItem).ToString();
            else if (desc.Name.Equals(NotesField))
              notes = desc.GetValue(dataItem).ToString();
            else if (desc.Name.Equals(OwnerIDField))
              ownerID = desc.GetValue(dataItem).ToString();
            else if (desc.Name.Equals(ResourceField))
              resource = Int32.Parse(desc.GetValue(dataItem).ToString());
            else if (desc.Name.Equals(RecurrencyField))
              recurrency = desc.GetValue(dataItem).ToString();
            else if (desc.Name.Equals(KeyField))
            {
              newKey = desc.GetValue(dataItem).ToString();
              // The done flag means only the first row whose key matches the edited key is marked
              // as editing. Every occurrence generated from that row shares the mark.
              if (!done && (editedKey != null) && newKey.Equals(editedKey))
              {
                editing = true;
                done = true;
              }
            }
            else
            {
              // Columns not mapped to any field are kept and attached to each event as other
              // columns, which InsertInDataSource writes back later.
              others.Add(desc.Name, desc.GetValue(dataItem));
            }
          }

          // Single events feed their own start and end to the generator. Recurrent rows use the
          // first-occurrence times, so a row with recurrency but no first-start column starts from
          // DateTime.MinValue.
          if (recurrency == string.Empty)
          {
            pr.StartTime = startTime;
            pr.EndTime = endTime;
          }
          else
          {
            pr.StartTime = firstStartTime;
            pr.EndTime = firstEndTime;
          }
          pr.TimeSpan = RetrievalEndDate;

          pr.Generate(recurrency);

          foreach (SEDate d in pr.Dates)
          {
            // Occurrences are compared at day level, with times dropped. An occurrence running
            // from 23:00 to 01:00 the next day covers two days and is kept if either day touches
            // the window.
            DateTime med = new DateTime(d.StartDate.Year, d.StartDate.Month, d.StartDate.Day);
            DateTime end = new DateTime(d.EndDate.Year, d.EndDate.Month, d.EndDate.Day);
            // Keeps occurrences that span the window start, span the whole window, lie inside it,
            // or span its end. An occurrence whose day range ends before RetrievalStartDate or
            // starts on or after RetrievalEndDate is skipped.
            if ((med <= RetrievalStartDate && end >= RetrievalStartDate) ||
                (med <= RetrievalStartDate && end >= RetrievalEndDate) ||
                (med >= RetrievalStartDate && end < RetrievalEndDate) ||
                (med < RetrievalEndDate && end >= RetrievalEndDate))
            {
              PlannerEvent pe = null;
              // The default event, when set, acts as a template, so styling and other defaults
              // carry over to every bound event.
              if (DefaultEvent == null)
                pe = new PlannerEvent(this);
              else
                pe = (PlannerEvent)DefaultEvent.Clone();
              pe.Origin = EventOrigin.DataStore;
              pe.Key = newKey;
              pe.StartTime = d.StartDate;
              pe.EndTime = d.EndDate;
              pe.RecurrencyStartTimeFirst = pr.StartTime;
              pe.RecurrencyEndTimeFirst = pr.EndTime;
              pe.Recurrency = recurrency;
              pe.Caption.Text = subject;
              pe.Notes = notes;
              pe.OwnerID = ownerID;
              pe.Editing = editing;
              pe.ResourceID = resource;
              foreach (DictionaryEntry ent in others)
              {
                pe.AddOtherColumn(ent.Key.ToString(), ent.Value);
              }
              // EventRetrieved fires before UpdateTimes and before the event joins the collection,
              // so handlers can still change the event's times or data.
              OnEventRetrieved(new PlannerEventEventArgs(pe));
              pe.UpdateTimes();
              _events.Add(pe);
            }
          }
        }
        // Raised once after all rows are processed, with the full rebuilt collection.
        OnEventsRetrieved(new PlannerCollectionEventArgs(_events));
      }
    }
    #endregion

    #region Methods - WebPlanner - Resources
    /// <summary>
    /// Executes or evaluates the ReadPlannerEvents method.
    /// </summary>
    protected void ReadPlannerEvents()
    {
      // Without a DataSourceID this does nothing; events supplied through Items or the DataStore
      // are not reloaded here.
      if (DataSourceID != string.Empty)
        DataBind();
    }
    #endregion
  }
}
