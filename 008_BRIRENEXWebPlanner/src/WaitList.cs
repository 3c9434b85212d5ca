/*
 * Renders a list of planner events as a scrollable box whose items can be selected or dragged, and
 * turns the resulting browser postbacks into server events. Render writes client script, one
 * visible block per event, a hidden selected-index field, a sequence-number field and absolutely
 * positioned copies of the items that follow the mouse during a drag. On postback, LoadPostData
 * reads the selected index and the echoed sequence number, then RaisePostBackEvent acts on the
 * postback argument only if that number belongs to the latest rendering. Events, default event and
 * selected index are kept in the session under keys built from UniqueID rather than in view state.
 */
namespace BRIRENEX.WebPlanner
{
  using System;
  using System.Collections;
  using System.ComponentModel;
  using System.Drawing;
  using System.Web;
  using System.Web.SessionState;
  using System.Web.UI;
  using System.Web.UI.WebControls;
  using System.Web.UI.HtmlControls;
  using System.Text;

  /// <summary>
  /// Summary description for WaitList.
  /// </summary>
  [DefaultProperty("Text"), ToolboxData("<{0}:WaitList runat=server></{0}:WaitList>")]
  public class WaitList : WebControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
  {
    /// <summary>
    /// Prefix of the session key holding the render sequence counter; SequenceKey appends the
    /// request path and UniqueID so each control on each page keeps its own counter.
    /// </summary>
    private const string WL_SEQUENCE_NUMBER = "WLSequenceNumber";
    
    private int _itemHeight;
    private PlannerEventCollection _events;
    private PlannerEvent _defaultEvent;
    /// <summary>
    /// Reused buffers for the markup and scripts built in Render; each is reset to length zero
    /// before use, so nothing carries over between renders.
    /// </summary>
    private StringBuilder _waitlistItems;
    private StringBuilder _hiddenItems;
    private StringBuilder _overflowFix;
    private StringBuilder _javaScript;
    private BrowserType _browser;
    /// <summary>
    /// Drag copy opacity as a percentage, 0 to 100; values outside that range are refused by the
    /// setter.
    /// </summary>
    private int _dragDropOpacity = 80;
    private PlannerMode _mode;
    /// <summary>
    /// Position of the highlighted event in Items, or -1 for none; filled from the posted hidden
    /// field or from the session.
    /// </summary>
    private int _selectedIndex;
    private IDataStore _dataStore = null;
    private string _elementID;
    /// <summary>
    /// Sequence number echoed back by the browser in the hidden field, compared against the session
    /// counter before any postback event is raised.
    /// </summary>
    private int _wlInternalHidden;
    private WLClientEvents _clientEvents;

    public WaitList()
    {
      _events = new PlannerEventCollection();
      _defaultEvent = new PlannerEvent(this);
      _waitlistItems = new StringBuilder(8192);
      _hiddenItems = new StringBuilder(8192);
      _overflowFix = new StringBuilder(8192);
      _javaScript = new StringBuilder(8192);
      _browser = BrowserType.IE;
      _mode = new PlannerMode();
      _selectedIndex = -1;
      _clientEvents = new WLClientEvents();
      Width = Unit.Pixel( 150 );
      Height = Unit.Pixel( 120 );
    }

    /// <summary>
    /// Counter that goes up by one each time the control renders outside design mode; it reads 0
    /// until a value has been stored in the session.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
    public int WLSequenceNumber
    {
      get
      {
        if( HttpContext.Current.Session[SequenceKey] != null )
          return( (int)HttpContext.Current.Session[SequenceKey] );
        else
          return( 0 );
      }
      set
      {
        // Wraps around instead of storing int.MaxValue, so the counter restarts at 1 and the +1
        // test in RaisePostBackEvent stays meaningful after many renders.
        if( value == int.MaxValue )
          HttpContext.Current.Session[SequenceKey] = 1;
        else
          HttpContext.Current.Session[SequenceKey] = value;
      }
    }

    private string SequenceKey
    {
      // Example: control "WL1" on "/app/plan.aspx" uses the key
      // "WLSequenceNumber/app/plan.aspxWL1".
      get { return( WL_SEQUENCE_NUMBER + HttpContext.Current.Request.Path + UniqueID ); }
    }

    [
    Category( "Appearance" ),
    Description( "The opacity of the event when dragged." ),
    NotifyParentProperty( true ),
    Browsable( true ),
    DefaultValue( 80 )    
    ]
    public int DragDropOpacity
    {
      // The field is an int, so the boxed value is never null and the getter returns the stored
      // percentage.
      get
      {
        object obj = _dragDropOpacity;
        return( obj == null ? 80 : (int)obj );
      }
      set
      {
        if( value >= 0 && value <= 100 )
          _dragDropOpacity = value;
      }
    }

    /// <summary>
    /// UniqueID with ':' and '$' turned into '_', computed once and cached; the overflow script
    /// uses it to find the control's outer element, for example "ctl00$WL1" becomes "ctl00_WL1".
    /// </summary>
    private string ElementID
    {
      get
      {
        if( _elementID == null )
        {
          if( UniqueID != null )
          {
            _elementID = UniqueID.Replace( ":", "_" );
            _elementID = _elementID.Replace( "$", "_" );
          }
          else
            _elementID = ID;
        }
        return( _elementID );
      }
    }

    [
    Category("Appearance"),
    DefaultValue(0),
    Bindable( true )
    ]
    public int ItemHeight 
    {
      get { return _itemHeight; }
      set { _itemHeight = value; }
    }

    [
    Category( "Data" ),
    PersistenceMode( PersistenceMode.InnerProperty ),
    DesignerSerializationVisibility( DesignerSerializationVisibility.Content ),
    Editor(typeof(BRIRENEX.WebPlanner.Design.PlannerEventCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)), 
    Browsable( true )
    ]
    public PlannerEventCollection Items 
    {
      get { return _events; }
    }

    [
    Category("Data"),
    Description("The DataStore providing data to the WebPlanner."),
    Browsable( false ),
    Bindable( false ),
    DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ),
    DefaultValue( null )
    ]
    public IDataStore DataStore 
    { 
      get { return _dataStore; }
      set { }
    }

    [
    Category("Appearance"),
    NotifyParentProperty( true ),
    TypeConverter(typeof(BRIRENEX.WebPlanner.Design.DefaultEventConverter)), 
    PersistenceMode( PersistenceMode.InnerProperty ),
    DesignerSerializationVisibility( DesignerSerializationVisibility.Content ),
    DefaultValue( null )
    ]
    public PlannerEvent DefaultEvent
    {
      get { return _defaultEvent; }
      // Also makes the new default event point back to this control when it has no owner yet.
      set 
      {
        _defaultEvent = value; 
        if( _defaultEvent.Owner == null )
          _defaultEvent.Owner = this;
      }
    }

    #region Ignored Properties

    /// <summary>
    /// The members from here to EventsRetrieved satisfy IPlanner with fixed values or empty bodies,
    /// since the wait list keeps no detail editing, layers, sidebar or retrieval range.
    /// </summary>
    [ Browsable( false ) ]
    public DetailEdit DetailEdit
    {
      get { return( null ); }
      set { }
    }

    [ Browsable( false ) ]
    public int EditedIndex
    {
      get { return( 0 ); }
    }

    [ Browsable( false ) ]
    public EditType EditType
    {
      get { return( BRIRENEX.WebPlanner.EditType.Popup ); }
      set { }
    }

    [ Browsable( false ) ]
    public long Layer
    {
      get { return( 0 ); }
      set { }
    }

    [ Browsable( false ) ]
    public PopupEdit PopupEdit
    {
      get { return( null ); }
      set { }
    }

    [ Browsable( false ) ]
    public bool PreserveApplicationEvents
    {
      get { return( false ); }
      set { }
    }

    [ Browsable( false ) ]
    public DateTime RetrievalEndDate
    {
      get { return( new DateTime() ); }
    }

    [ Browsable( false ) ]
    public DateTime RetrievalStartDate
    {
      get { return( new DateTime() ); }
    }

    [ Browsable( false ) ]
    public PlannerSideBar SideBar
    {
      get { return( null ); }
      set { }
    }

    public ArrayList GetDataStores()
    {
      return( null );
    }

    /// <summary>
    /// Ignores the boundary asked for and returns the event's planner start time in every case.
    /// </summary>
    public DateTime GetEventTime( PlannerEvent plannerEvent, TimeBoundaries boundaryToCalculate )
    {
      return( plannerEvent.PlannerStartTime );
    }

    public bool HasFeature(Features feature)
    {
      return( false );
    }

    public void SetEventTime( PlannerEvent plannerEvent, TimeBoundaries boundaryToSet, DateTime timeValue )
    {
    }

    /// <summary>
    /// Does no positioning; it only invokes EventRetrieved, EventsRetrieved and EventHint with
    /// empty arguments when they have subscribers.
    /// </summary>
    public void SetPosition( PlannerEvent plannerEvent )
    {
      if( EventRetrieved != null )
        EventRetrieved( this, new PlannerEventEventArgs( null ) );
      if( EventsRetrieved != null )
        EventsRetrieved( this, new PlannerCollectionEventArgs( null ) );
      if( EventHint != null )
        EventHint( this, new PlannerEventHintEventArgs( 0, null, "" ) );
    }

    public void SetPrecision( PlannerEvent plannerEvent )
    {
    }

    [ Browsable( false ) ]
    public event PlannerEventEventHandler EventRetrieved;
    [ Browsable( false ) ]
    public event PlannerCollectionEventHandler EventsRetrieved;

    #endregion

    #region Properties, Events and Methods for via the IPlanner Interface

    // Members from IPlanner
    [
    Category("Data"),
    PersistenceMode( PersistenceMode.InnerProperty ),
    DesignerSerializationVisibility( DesignerSerializationVisibility.Content ),
    Browsable( false )
    ]
    public PlannerMode Mode
    {
      get { return( _mode ); }
      set { _mode = value; }
    }

    #endregion

    #region PlannerEvents
    /// <summary>
    /// Raised from RaisePostBackEvent when an argument containing "Webplanner" arrives with a
    /// non-negative index; Render also adds the mouse-up drop hook only if this event has a
    /// subscriber.
    /// </summary>
    [
    Category( "Action" ),
    Description( "Occurs when a PlannerEvent is dropped on the Waitlist." )
    ]
    public event PlannerEventDroppedHandler	PlannerEventDropped;

    /// <summary>
    /// Raised from RaisePostBackEvent for "EventSel*index" arguments; the item click script posts
    /// back only while a handler is attached at render time.
    /// </summary>
    [
    Category( "Action" ),
    Description( "Occurs when a PlannerEvent is selected." )
    ]
    public event PlannerEventClickHandler EventSelected;

    [ 
    Category( "Appearance" ),
    DefaultValue( -1 ),
    Bindable( true )
    ]
    public int SelectedIndex 
    {
      get { return( _selectedIndex ); }
      set { _selectedIndex = value; }
    }

    #endregion

    #region Property Event and Methods for the ClientEvents.
    
    [ 
    Category( "Behavior" ), 
    Description( "Configure the WaitList ClientEvents." ),
    PersistenceMode( PersistenceMode.InnerProperty ),
    DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
    ]
    public WLClientEvents ClientEvents
    {
      get{ return( _clientEvents ); }
      set{ _clientEvents = value; }
    }

    #endregion

    #region Events and Methods used to give users the ability to customize the WaitList.

    [ 
    Category( "Action" ), 
    Description( "Occurs when each PlannerEvent is being rendered. Allows customization of hint for the event." ),
    Browsable( false )
    ]
    public event PlannerEventHintHandler EventHint;

    #endregion

    #region Interface Implementation

    void IPostBackDataHandler.RaisePostDataChangedEvent()
    {
    }
    
    /// <summary>
    /// Reads the two hidden fields written by Render: "SI" carries the index chosen on the client
    /// by the ISelect script and "HTS" carries the sequence number the page was rendered with.
    /// Empty or missing fields leave the values unchanged; non-numeric text makes int.Parse throw.
    /// Always returns true, which lets ASP.NET call RaisePostDataChangedEvent, and that does
    /// nothing here.
    /// </summary>
    bool IPostBackDataHandler.LoadPostData( string postDataKey,
      System.Collections.Specialized.NameValueCollection values )
    {
      string valCheck = values[UniqueID + "SI"];
      if( valCheck != null && valCheck.Length != 0 )
      {
        SelectedIndex = int.Parse( valCheck );
      }
      valCheck = values[UniqueID + "HTS"];
      if( valCheck != null && valCheck.Length != 0 )
      {
        _wlInternalHidden = int.Parse( valCheck );
      }
      return( true );
    }

    /// <summary>
    /// Handles the __doPostBack arguments built by the client script. A drop sends "Webplanner"
    /// followed by an index, '*', and a date string; a click sends "EventSel*" followed by the item
    /// index. Both argument kinds are checked, one after the other, so a string matching both
    /// patterns would raise both events.
    /// </summary>
    void IPostBackEventHandler.RaisePostBackEvent( string eventArgument )
    {
      string data = eventArgument;
      string id = string.Empty;
      int selIndex = 0;
      PlannerEventDroppedEventArgs ped;
      PlannerEventClickEventArgs pec;
      string jsDate = String.Empty;

      // Acts only on a postback from the most recent rendering: Render wrote the counter value
      // into HTS and then incremented it. Example: render writes 5 and stores 6; posting 5 gives 6
      // == 5 + 1 and passes, while an older page posting 4 is ignored.
      if( WLSequenceNumber == _wlInternalHidden + 1 )
      {
        if( data != null )
        {
          if( data.IndexOf( "Webplanner" ) >= 0 )
          {
            // "Webplanner" is 10 characters, so the index lies between position 10 and the first
            // '*'; for "Webplanner3*X" the id is "3" and jsDate is "X".
            id = data.Substring( 10, data.IndexOf('*') - 10 );
            selIndex = Int32.Parse( id );
            jsDate = data.Substring( ( data.IndexOf('*') + 1 ), ( data.Length - ( data.IndexOf('*') + 1 ) ) );
            if( selIndex >= 0 )
            {
              ped = new PlannerEventDroppedEventArgs( selIndex, jsDate );
              if( PlannerEventDropped != null )
                PlannerEventDropped( this, ped );
            }
          }
          if( data.IndexOf( "EventSel" ) >= 0 )
          {
            // Everything after the first '*' is the index, so "EventSel*4" selects Items[4]; an
            // index past the end of Items makes the indexer throw.
            id = data.Substring( data.IndexOf('*') + 1 );
            selIndex = Int32.Parse( id );
            if( selIndex >= 0 )
            {
              pec = new PlannerEventClickEventArgs( selIndex, (PlannerEvent)Items[selIndex], true);
              if( EventSelected != null )
              {
                EventSelected( this, pec );
              }
            }
          }
        }
      }
    }

    #endregion

    #region APIs for state management
    /// <summary>
    /// Restores default event, event list and selected index from the session entries written by
    /// SaveViewState, keyed by UniqueID plus a name. Missing entries leave the constructor defaults
    /// in place, and restored objects get their Owner pointed back at this control.
    /// </summary>
    protected void LoadFromViewState()
    {
      System.Web.SessionState.HttpSessionState stateBag = HttpContext.Current.Session;
      object obj;
      string prefix = UniqueID;

      obj = stateBag[prefix + "DefaultEvent"];
      if( obj != null ) 
      {
        _defaultEvent = (PlannerEvent)obj;
        _defaultEvent.Owner = this;
      }

      obj = stateBag[prefix + "Events"];
      if( obj != null ) 
      {
        _events = (PlannerEventCollection)obj;
        _events.Owner = this;
      }

      obj = stateBag[prefix + "SelectedIndex"];
      if( obj != null ) 
      {
        _selectedIndex = (int)obj;
      }
    }
    
    /// <summary>
    /// Runs the base view-state load first, then overlays the session copies so the session values
    /// win.
    /// </summary>
    protected override void LoadViewState(object savedState)
    {
      base.LoadViewState( savedState );
      LoadFromViewState();
    }

    /// <summary>
    /// Copies the current state into the session on every save; the returned view state holds only
    /// what the base WebControl saves.
    /// </summary>
    protected override object SaveViewState()
    {
      System.Web.SessionState.HttpSessionState stateBag = HttpContext.Current.Session;
      string prefix = UniqueID;

      stateBag[prefix + "DefaultEvent"] = _defaultEvent;
      stateBag[prefix + "Events"] = _events;
      stateBag[prefix + "SelectedIndex"] = _selectedIndex;
      return( base.SaveViewState() );
    }

    /// <summary>
    /// Loads the session state when tracking starts, which also happens on the first request when
    /// no view state exists; in design mode there is no HTTP session, so both the load and base
    /// tracking are skipped.
    /// </summary>
    protected override void TrackViewState()
    {
      if( !DesignMode )
      { 
        LoadFromViewState();
        base.TrackViewState();
      }
    }
    #endregion

    protected override void OnPreRender( EventArgs e )
    { 
      base.OnPreRender (e);
      // Makes ASP.NET call LoadPostData on the next postback even though no form field is named
      // exactly UniqueID.
      Page.RegisterRequiresPostBack( this );
      if( Page != null && Page.Request != null )
      {
        try
        {
          // Maps the browser name reported by the request onto the BrowserType enum; any name not
          // defined there makes Enum.Parse throw and selects Unknown.
          _browser = (BrowserType)Enum.Parse( typeof(BrowserType), Page.Request.Browser.Browser );  
        }
        catch
        {
          _browser = BrowserType.Unknown;
        }
      }
    }

    /// <summary>
    /// Writes, in order, the client script, the outer tag with one block per visible event, the
    /// hidden SI and HTS fields, a script that narrows items when a scrollbar appears, and the
    /// hidden drag copies. The element ids produced here (ID + "item" + i, ID + "E" + index, ID +
    /// "hiddenitem" + i, UniqueID + "SI") are the names the script looks up, so they must stay in
    /// step.
    /// </summary>
    protected override void Render(HtmlTextWriter output)
    {
      // Add desired client functionality
      if( PlannerEventDropped != null )
        Attributes.Add( "onmouseup", ID + "wpmu()" );

      Style.Add( "overflow", "auto" );
      // For any browser other than IE, size, background and border are written as explicit inline
      // styles, in pixels and hex colours.
      if( _browser != BrowserType.IE )
      {
        Style.Add( "width", Width.Value.ToString() + "px" );
        Style.Add( "height", Height.Value.ToString() + "px" );
        if( BackColor != Color.Empty )
          Style.Add( "background", HtmlUtil.RGBtoHex( BackColor ) );
        Style.Add( "border", ((Unit)BorderWidth).ToString() + " " + BorderStyle.ToString() + " " + HtmlUtil.RGBtoHex( BorderColor )  );
      }

      string itemHeightStyle = string.Empty;
      // A positive ItemHeight fixes every item to that many pixels and clips the overflow; 0 or
      // less lets items size to their content.
      if( ItemHeight > 0 )
      {
        itemHeightStyle = "height:" + ItemHeight + "px;overflow:hidden;";
      }

      // Add the scripts needed
      if( !DesignMode )
      {
        _javaScript.Length = 0;
        _javaScript.Append( "var " + ID + "mevent = null;\n" );
        _javaScript.Append( "var " + ID + "mi = null;\n" );
        // Mouse-down handler: remembers the event and item index, writes "index^UniqueID" into a
        // 'wl2wp' element when the page has one, and hooks document mouse move and mouse up so the
        // drag copy follows the pointer. Returning false suppresses the browser's own drag and
        // text selection.
        _javaScript.Append( "function " + ID + "md(event,i){\n" ); //Mouse Down Item
        _javaScript.Append( "" + ID + "mevent = event;\n" );
        _javaScript.Append( "" + ID + "mi = i;\n" );
        _javaScript.Append( "if(document.getElementById('wl2wp') != null)\n" );
        _javaScript.Append( "document.getElementById('wl2wp').innerHTML = i + '^" + UniqueID + "';\n" );

        if( _browser != BrowserType.IE )
          _javaScript.Append( "document.getElementById('" + UniqueID.Replace( ":", "_" ).Replace( "$", "_" ) + "').style.overflow = 'scroll';\n" );

        _javaScript.Append( "document.onmousemove = " + ID + "moveItem;\n" );
        _javaScript.Append( "document.onmouseup = " + ID + "mu;\n" );
        if( _browser != BrowserType.IE )
        {
          _javaScript.Append( "window.document.captureEvents(Event.MOUSEMOVE);\n" );
          _javaScript.Append( "window.document.captureEvents(Event.MOUSEUP);\n" );
        }
        _javaScript.Append( "return false;\n" );
        _javaScript.Append( "}\n" );
        // Moves the hidden copy of the pressed item to the pointer; IE and Opera add the scroll
        // offset of documentElement or body depending on compat mode, other browsers use pageX and
        // pageY shifted by 5 pixels.
        _javaScript.Append( "function " + ID + "moveItem(e){\n" );
        _javaScript.Append( "drage = document.getElementById('" + ID + "hiddenitem'+" + ID + "mi);\n" );
        if( _browser == BrowserType.IE || _browser == BrowserType.Opera )
        {
          _javaScript.Append( "if (document.compatMode && document.compatMode != \"BackCompat\")\n" );
          _javaScript.Append( "{\n" );
          _javaScript.Append( "drage.style.top = event.clientY + document.documentElement.scrollTop;\n" );
          _javaScript.Append( "drage.style.left = event.clientX + document.documentElement.scrollLeft;\n" );
          _javaScript.Append( "}\n" );
          _javaScript.Append( "else\n" );
          _javaScript.Append( "{\n" );
          _javaScript.Append( "drage.style.top = event.clientY + document.body.scrollTop;\n" );
          _javaScript.Append( "drage.style.left = event.clientX + document.body.scrollLeft;\n" );
          _javaScript.Append( "}\n" );
        }
        else
        {
          _javaScript.Append( "drage.style.top = (e.pageY + 5) + 'px';\n" );
          _javaScript.Append( "drage.style.left = (e.pageX + 5) + 'px';\n" );
        }
        _javaScript.Append( "" + ID + "Unselect();");
        _javaScript.Append( "drage.style.display = '';\n" );
        // When the 'wl2wp' element exists the script also calls GetMouseCoordsWL, XYtoCell and
        // CellInd with the mouse event.
        _javaScript.Append( "if(document.getElementById('wl2wp') != null){\n" );
        _javaScript.Append( "GetMouseCoordsWL(e);\n" );
        _javaScript.Append( "XYtoCell(false);\n" );
        _javaScript.Append( "CellInd(value1,value2,'');\n" );
        _javaScript.Append( "}");
        _javaScript.Append( "}\n" );


        // Mouse-up handler: hides the drag copy, unhooks the document handlers, clears the saved
        // state and 250 ms later empties the 'wp2wl' and 'wl2wp' elements through wClearID.
        _javaScript.Append( "function " + ID + "mu(){\n" ); //Mouse Up
        if( _browser != BrowserType.IE )
          _javaScript.Append( "document.getElementById('" + UniqueID.Replace( ":", "_" ).Replace( "$", "_" ) + "').style.overflow = 'auto';\n" );
        _javaScript.Append( "drage = document.getElementById('" + ID + "hiddenitem'+" + ID + "mi);\n" );
        _javaScript.Append( "drage.style.display = 'none';\n" );
        _javaScript.Append( "document.onmousemove = null;\n" );
        _javaScript.Append( "document.onmouseup = null;\n" );
        _javaScript.Append( "" + ID + "mevent = null;\n" );
        _javaScript.Append( "" + ID + "mi = null;\n" );
        if( _browser == BrowserType.IE || _browser == BrowserType.Opera )
        {
          _javaScript.Append( "if(document.getElementById('wl2wp') != null)\n" );
          _javaScript.Append( "document.getElementById('wl2wp').innerHTML = '';\n" );
        }
        _javaScript.Append( "setTimeout(\"wClearID()\",250);\n" );
        _javaScript.Append( "}\n" );

        _javaScript.Append( "function wClearID(){\n" );
        _javaScript.Append( "if(document.getElementById('wl2wp') != null){\n" );
        _javaScript.Append( "document.getElementById(\"wp2wl\").innerHTML = \"\";\n" );
        _javaScript.Append( "document.getElementById(\"wl2wp\").innerHTML = \"\";\n" );
        _javaScript.Append( "}\n" );
        _javaScript.Append( "}\n" );

        // Runs on mouse up over the list (attribute added earlier); if 'wp2wl' holds data it is
        // consumed, emptied and posted back as the argument parsed by RaisePostBackEvent, after
        // any PlannerEventDropped client script has run with EventID set to the text after the
        // first 10 characters of the part before '*'.
        _javaScript.Append( "function " + ID + "wpmu(){\n" ); 
        _javaScript.Append( "if(document.getElementById('wp2wl') != null){\n" );
        _javaScript.Append( "if(document.getElementById('wp2wl').innerHTML != ''){\n" );
        _javaScript.Append( "wpdata = document.getElementById('wp2wl').innerHTML;\n" );
        _javaScript.Append( "document.getElementById('wp2wl').innerHTML = '';\n" );
        _javaScript.Append( "document.getElementById('wp2wla').innerHTML = 'false';\n" );
        if( ClientEvents.PlannerEventDropped != string.Empty )
        {
          _javaScript.Append( "var params = wpdata.split('*');" );
          _javaScript.Append( "var EventID = params[0];" );
          _javaScript.Append( "EventID = EventID.substring(10,EventID.length);" );
          
          _javaScript.Append( ClientEvents.PlannerEventDropped );
        }
        _javaScript.Append( "__doPostBack('" + UniqueID + "', wpdata);\n" );
        _javaScript.Append( "}\n" );
        _javaScript.Append( "}\n" );
        _javaScript.Append( "}\n" );

        // Clears any text selection the drag made, with getSelection for Netscape-named browsers
        // and document.selection elsewhere.
        _javaScript.Append( "function " + ID + "Unselect(){\n" );
        if( _browser != BrowserType.IE )
        {
          _javaScript.Append( "if (navigator.appName == \"Netscape\")\n" );
          _javaScript.Append( "window.getSelection().removeAllRanges();\n" );
        }
        else
        {
          _javaScript.Append( "var r = document.selection.createRange();\n" );
          _javaScript.Append( "r.execCommand(\"Unselect\");\n" );
        }

        _javaScript.Append( "}\n" );
        // Click handler for an item's body cell: resets every visible item to its own colours,
        // paints the clicked cell with the selection colours and stores its index in the SI field.
        // The index is the id after ID plus the letter "E"; with ID "WL1" the id "WL1E7" gives
        // substr(4) = "7".
        _javaScript.Append( "function " + ID + "ISelect(el,sc,sf,ct){\n" );
        foreach( PlannerEvent ev in _events )
        {
          if( !ev.Visible )
            continue;
          // Events with an empty BackColor are reset to white here, matching the default used for
          // the server-side item block.
          _javaScript.Append( " oel = document.getElementById('" + ID + "E" + _events.IndexOf(ev) + "');\n" );
          if( ev.BackColor != Color.Empty )
            _javaScript.Append( " oel.style.backgroundColor = '" + HtmlUtil.RGBtoHex( ev.BackColor ) + "';\n" ); 
          else
            _javaScript.Append( " oel.style.backgroundColor = '#FFFFFF';\n" );
          _javaScript.Append( " oel.style.color = '" + HtmlUtil.RGBtoHex( ev.ForeColor ) + "';\n" );
          _javaScript.Append( " oel.style.cursor='pointer';" );
          _javaScript.Append( " oel.style.cursor='hand';" );

        }

        _javaScript.Append( " el.style.backgroundColor = sc;\n" );
        _javaScript.Append( " el.style.color = sf;\n" );
        // The ct argument is the caption style in lower case, so only events rendered with no
        // caption get the move cursor after a click.
        _javaScript.Append( " if (ct == 'none') {" );
        _javaScript.Append( "   el.style.cursor='move';");
        _javaScript.Append( " }\n" );
      
        _javaScript.Append( "var Index = el.id.substr( " + ( ID.Length + 1 ) + " , el.id.length );" );
        _javaScript.Append( " document.getElementById('" + UniqueID + "SI').value = Index; " );
        // User client script runs after the hidden field is set and before any postback, so it can
        // read the new index.
        if( ClientEvents.EventSelected.Length > 0 )
          _javaScript.Append( ClientEvents.EventSelected );
        if( EventSelected != null )
          _javaScript.Append( "__doPostBack('" + UniqueID + "', 'EventSel*' + Index);\n" );

        _javaScript.Append( "}\n" );
        output.WriteLine( "<script>\n" + _javaScript + "</script>\n" );
      }

      RenderBeginTag(output);

      // i counts every event, visible or not, so "item" and "hiddenitem" ids match the event's
      // position in Items and the index passed to the mouse-down handler.
      int i = 0;
      _waitlistItems.Length = 0;

      foreach( PlannerEvent ev in _events )
      {
        // Each event points at this control only while it is rendered; Owner is reset to null at
        // the end of the loop body.
        ev.Owner = this;
        if( ev.Visible )
        {
          string fontWeight = string.Empty;
          string fontStyle = string.Empty;
          string wlItemStyle = string.Empty;
          string wlOuterDiv = string.Empty;
          wlItemStyle = "width:100%;";
          // Item width is the control width minus 5 pixels outside IE and minus 4 in IE; with
          // Width 150 that gives 145 and 146.
          if( _browser != BrowserType.IE )
            wlItemStyle = "width:" + ( Width.Value - 5 ) + "px;";
          else
            wlItemStyle = "width:" + ( Width.Value - 4 ) + "px;";
          if( DesignMode )
            wlOuterDiv = "width:" + ( Width.Value - 6) + "px;";

          Color bcolor = ev.BackColor, fcolor = ev.ForeColor;
          if( bcolor == Color.Empty )
            bcolor = Color.White;
          // The item at SelectedIndex is drawn with its selection colours so a selection made
          // before the postback stays highlighted.
          if( _events.IndexOf( ev ) == SelectedIndex )
          {
            bcolor = ev.SelectionColor;
            fcolor = ev.SelectionFontColor;
          }

          string strItemStyle = "cursor:pointer;cursor:move;" + wlItemStyle + 
                                "border:2px solid " + HtmlUtil.RGBtoHex( ev.TrackBarColor ) + 
                                ";background:" + HtmlUtil.RGBtoHex( bcolor ) +
                                ";" + itemHeightStyle +
                                "";
          strItemStyle = "style=\"" + strItemStyle + "\"";
          
          _waitlistItems.Append( "\n<div class=\"" + ID + "item\" id=\"" + ID + "item" + i + "\" " + strItemStyle + " onmousedown=\"return " + ID + "md(event," + i + ")\">" );
          _waitlistItems.Append( "\n<table cellspacing=0 cellpadding=0 border=0 style=\"" + wlOuterDiv + "\">" );
          string filterString = string.Empty;
          // The gradient filter is built only when both caption colours are set; Horizontal gives
          // GradientType 1 and any other direction 0.
          if( ev.Caption.BackColor != Color.Empty && ev.Caption.BackColorTo != Color.Empty )
          {
            int direction = 0;
            if( ev.Caption.GradientDirection == GradientDirection.Horizontal )
              direction = 1;
            filterString = 
              "FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + direction + 
              ", StartColorStr=" + HtmlUtil.RGBtoHex( ev.Caption.BackColor ) + 
              ",EndColorStr=" + HtmlUtil.RGBtoHex( ev.Caption.BackColorTo ) + 
              ");";
          }
          if( ev.Caption.CaptionStyle != CaptionType.None )
          {
            if( ev.Caption.Font.Bold )
              fontWeight = "bold";
            if( ev.Caption.Font.Italic )
              fontStyle = "italic";
            _waitlistItems.Append( "<tr><td style=\"text-align:" + ev.Caption.Alignment + ";font:" + fontStyle + " " + fontWeight + " " + ev.Caption.Font.Size + ";font-family: " + ev.Caption.Font.Name + ";" + filterString + "color:" + HtmlUtil.RGBtoHex( ev.Caption.ForeColor ) + ";padding:2px;background:" + HtmlUtil.RGBtoHex( ev.Caption.BackColor ) + ";height:" + ev.Caption.Height + "px;" + wlItemStyle + "\">" );
            TimeSpan TimeDisplay = new TimeSpan();
            string TimeDisplayString = string.Empty;
            if( ev.Caption.CaptionStyle.ToString().ToLower().IndexOf( "time" ) >= 0 )
            {
              // Caption styles whose name contains "time" show the event's duration. Example: 1
              // day 2 h 30 m gives "1d 2h30m", 45 minutes gives "45m", 3 h 0 m gives "3h", and 2
              // days exactly gives "2d 0m" because minutes are written whenever the hour part is
              // 0.
              TimeDisplay = ev.EndTime - ev.StartTime;
              if( TimeDisplay.Days > 0 )
                TimeDisplayString = TimeDisplay.Days + "d ";
              if( TimeDisplay.Hours > 0 )
                TimeDisplayString += TimeDisplay.Hours + "h";
              if( TimeDisplay.Hours == 0 || TimeDisplay.Minutes > 0 )
                TimeDisplayString += TimeDisplay.Minutes + "m";
            }

            if( ev.Caption.CaptionStyle == CaptionType.TimeText )
            {
              _waitlistItems.Append( TimeDisplayString );
              if( ev.Caption.Text != string.Empty )
                _waitlistItems.Append( " - " + ev.Caption.Text );
            }
            else if( ev.Caption.CaptionStyle == CaptionType.Time )
              _waitlistItems.Append( TimeDisplayString );
            else
            {
              if( ev.Caption.Text == string.Empty )
                _waitlistItems.Append( "&nbsp;" );
              else
                _waitlistItems.Append( ev.Caption.Text );
            }
            // Background for the extra recurrence and flag cells: the start colour plus the filter
            // for vertical gradients, and for other gradients the end colour in IE and the start
            // colour elsewhere.
            string backgroundRGB = "background:" + HtmlUtil.RGBtoHex(ev.Caption.BackColor) + ";";
            if( ev.Caption.BackColorTo != Color.Empty )
            {
              if( ev.Caption.GradientDirection == GradientDirection.Vertical )
                backgroundRGB = "background:" + HtmlUtil.RGBtoHex(ev.Caption.BackColor) + ";" + filterString;
              else
              {
                if( _browser == BrowserType.IE )
                  backgroundRGB = "background:" + HtmlUtil.RGBtoHex(ev.Caption.BackColorTo) + ";";
                else
                  backgroundRGB = "background:" + HtmlUtil.RGBtoHex(ev.Caption.BackColor) + ";";
              }
            }
            string rlink_positition = "3";
            // A flagged event shifts the recurrence glyph further right, 10 instead of 3.
            if( ev.Flagged )
              rlink_positition = "10";
            if( ev.Recurrency != string.Empty )
            {
              string recurData = "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex( ev.Caption.ForeColor ) + "\">q</FONT>";
              string recurDataTD = "<TD valign=\"top\" style=\"" + backgroundRGB + "\"height=\"" + ev.Caption.Height + "\" width=\"20px\"><DIV style=\"overflow:hidden;" + ev.Caption.Height + ";width:20px;position:relative;left:" + rlink_positition + "px;\">" + recurData + "</DIV></TD>";
              _waitlistItems.Append( recurDataTD );
            }
          
            if( ev.Flagged )
            {
                string flagData = "<FONT face=\"Wingdings 3 \" color=\"" + HtmlUtil.RGBtoHex( ev.FlagColor ) + "\">{</FONT>";
                string flagDataTD = "<TD style=\"" + backgroundRGB + "\" valign=\"top\" height=\"" + ev.Caption.Height + "\" width=\"20\"><DIV style=\"overflow:hidden;height:" + ev.Caption.Height + "width:20px;position:relative;top:-2px;left:7px;\">" + flagData + "</DIV></TD>";
                _waitlistItems.Append( flagDataTD );
            }
          }
          _waitlistItems.Append( "</td></tr>\n" );
          fontWeight = string.Empty;
          if( ev.Font.Bold )
            fontWeight = "bold";
          fontStyle = string.Empty;
          if( ev.Font.Italic )
            fontStyle = "italic";
          string colspanStr = string.Empty;
          // The body cell spans the caption row's extra cells: 2 columns when the event is flagged
          // or recurring, 3 when it is both.
          if( ev.Flagged || ev.Recurrency != string.Empty )
            colspanStr = "colspan=2";
          if( ev.Flagged && ev.Recurrency != string.Empty )
            colspanStr = "colspan=3";

          // Cell id uses the event's position in Items, which is what the ISelect script parses
          // back into the selected index.
          _waitlistItems.Append( "<tr><td id=\"" + ID + "E" + _events.IndexOf(ev) + "\" " + colspanStr + " style=\"cursor:hand;cursor:pointer;text-align:" + ev.Alignment + ";font:" + fontStyle + " " + fontWeight + " " + ev.Font.Size + ";font-family: " + ev.Font.Name + ";" + "color:" + HtmlUtil.RGBtoHex( fcolor ) + ";padding:2px;\" onclick=\"" + ID + "ISelect(this,'" + HtmlUtil.RGBtoHex( ev.SelectionColor ) + "','" + HtmlUtil.RGBtoHex( ev.SelectionFontColor ) + "','" + ev.Caption.CaptionStyle.ToString().ToLower() + "')\">" );
          if( ev.Text.Count == 0 )
            _waitlistItems.Append( "&nbsp;" );
          else
          {
            foreach( ListItem li in ev.Text )
            {
              _waitlistItems.Append( li );
            }
          }

          _waitlistItems.Append( "</td></tr>\n" );
          _waitlistItems.Append( "</table>\n</div>\n<div style=\"height:2px;overflow:hidden;\">&nbsp;</div>\n" );
        }
        ev.Owner = null;
        i++;
      }

      if( !DesignMode )
      {
        // Hidden field carrying the selected index; the click script updates it, and LoadPostData
        // reads it by the name UniqueID + "SI".
        _waitlistItems.Append( "<input type=\"hidden\" value=\"" + SelectedIndex + "\" name=\"" + UniqueID + "SI\" id=\"" + UniqueID + "SI\">" );

      }

      if( !DesignMode )
      { 
        // Writes the current counter into the "HTS" field and then advances the session counter,
        // which sets up the +1 check in RaisePostBackEvent for the next postback.
        int tmpsn = WLSequenceNumber;
        output.WriteLine( string.Format( "<input type=\"hidden\" value=\"{0}\" name=\"{1}HTS\" id=\"{1}myidS\">", tmpsn, UniqueID ) );
        WLSequenceNumber = tmpsn + 1;
      }

      output.WriteLine( _waitlistItems );

      RenderContents(output);
      RenderEndTag(output);

      if( !DesignMode )
      {
        _overflowFix.Length = 0;
        // When the list's content is taller than its set height a vertical scrollbar appears, so
        // this script narrows each item by 18 pixels to keep it inside the visible width.
        if( _events.Count > 0 )
        {
          _overflowFix.Append( "\n" );
          _overflowFix.Append( "if (document.getElementById(\"" + ElementID + "\").scrollHeight > parseInt(document.getElementById(\"" + ElementID + "\").style.height))\n" );
          _overflowFix.Append( "{\n" );
          for( i = 0; i < _events.Count; i++ )
          {
            _overflowFix.Append( "document.getElementById(\"" + ID + "item" + i + "\").style.width = (parseInt(document.getElementById(\"" + ID + "item" + i + "\").style.width) - 18) + \"px\";\n" ); 
          }
          _overflowFix.Append( "}\n" );
          _overflowFix.Append( "\n" );
          output.WriteLine( "<script>" + _overflowFix + "</script>" );
        }
      }

      // Render the drag and drop items.
      if( !DesignMode )
      {
        i = 0;
        _hiddenItems.Length = 0;

        // The drag copies are wrapped in a span using the control's font so they look like the
        // items they follow.
        _hiddenItems.Append( "<span style=\"font-family:" + Font.Name + ";font-size:" + Font.Size + "\">" );
        foreach( PlannerEvent ev in _events )
        {
          ev.Owner = this;
          if( ev.Visible )
          {
            string fontWeight = string.Empty;
            string fontStyle = string.Empty;
            // Unlike the visible pass, this writes white into the event's own BackColor, so the
            // change persists on the event object itself.
            if( ev.BackColor == Color.Empty )
              ev.BackColor = Color.White;
            
            // Opacity for browsers using -moz-opacity is built from the percentage by integer
            // division: 80 gives "0.8", and 100 or more gives "1".
            string plAlpha = "1";
            if( DragDropOpacity < 100 )
              plAlpha = "0." + ( DragDropOpacity / 10 );
            // Copies are absolutely positioned, hidden until moveItem shows them, stacked above
            // the page, and given the alpha filter and a shadow.
            string strItemStyle = "cursor:pointer;cursor:move;width:" + Width.Value.ToString() + "px;border:2px solid " + HtmlUtil.RGBtoHex( ev.TrackBarColor ) + ";background:" + HtmlUtil.RGBtoHex( ev.BackColor ) + ";" + itemHeightStyle + "display:none;z-index:10000;position:absolute;filter: alpha(opacity=" + DragDropOpacity + ") progid:DXImageTransform.Microsoft.Shadow(color=#777777, Direction=135, Strength=3);-moz-opacity:" + plAlpha + ";" + "";
            strItemStyle = "style=\"" + strItemStyle + "\"";	
          
            _hiddenItems.Append( "\n<div class=\"" + ID + "item\" id=\"" + ID + "hiddenitem" + i + "\" " + strItemStyle + ">" );
            _hiddenItems.Append( "\n<table cellspacing=0 cellpadding=0 border=0 style=\"width:100%;\">\n" );
            string filterString = string.Empty;
            if( ev.Caption.BackColor != Color.Empty && ev.Caption.BackColorTo != Color.Empty )
            {
              // Same gradient as the visible item, expressed with Vertical giving 0 and any other
              // direction 1.
              int direction = 1;
              if( ev.Caption.GradientDirection == GradientDirection.Vertical )
                direction = 0;
              filterString = 
                "FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + direction + 
                ", StartColorStr=" + HtmlUtil.RGBtoHex( ev.Caption.BackColor ) + 
                ",EndColorStr=" + HtmlUtil.RGBtoHex( ev.Caption.BackColorTo ) + 
                ");";
            }
            if( ev.Caption.CaptionStyle != CaptionType.None )
            {
              if( ev.Caption.Font.Bold )
                fontWeight = "bold";
              if( ev.Caption.Font.Italic )
                fontStyle = "italic";
              _hiddenItems.Append( "<tr><td style=\"text-align:" + ev.Caption.Alignment + ";font:" + fontStyle + " " + fontWeight + " " + ev.Caption.Font.Size + "; font-family: " + ev.Caption.Font.Name + ";" + filterString + "color:" + HtmlUtil.RGBtoHex( ev.Caption.ForeColor ) + ";padding:2px;background:" + HtmlUtil.RGBtoHex( ev.Caption.BackColor ) + ";height:" + ev.Caption.Height + "px;\">" );
              TimeSpan TimeDisplay = new TimeSpan();
              string TimeDisplayString = string.Empty;
              if( ev.Caption.CaptionStyle.ToString().ToLower().IndexOf( "time" ) >= 0 )
              {
                TimeDisplay = ev.EndTime - ev.StartTime;
                if( TimeDisplay.Days > 0 )
                  TimeDisplayString = TimeDisplay.Days + "d ";
                if( TimeDisplay.Hours > 0 )
                  TimeDisplayString += TimeDisplay.Hours + "h";
                if( TimeDisplay.Hours == 0 || TimeDisplay.Minutes > 0 )
                  TimeDisplayString += TimeDisplay.Minutes + "m";
              }

              if( ev.Caption.CaptionStyle == CaptionType.TimeText )
              {
                _hiddenItems.Append( TimeDisplayString );
                if( ev.Caption.Text != string.Empty )
                  _hiddenItems.Append( " - " + ev.Caption.Text );
              }
              else if( ev.Caption.CaptionStyle == CaptionType.Time )
                _hiddenItems.Append( TimeDisplayString );
              else
              {
                if( ev.Caption.Text == string.Empty )
                  _hiddenItems.Append( "&nbsp;" );
                else
                  _hiddenItems.Append( ev.Caption.Text );
              }

              string backgroundRGB = "background:" + HtmlUtil.RGBtoHex(ev.Caption.BackColor) + ";";
              if( ev.Caption.BackColorTo != Color.Empty )
              {
                if( ev.Caption.GradientDirection == GradientDirection.Vertical )
                  backgroundRGB = "background:" + HtmlUtil.RGBtoHex(ev.Caption.BackColor) + ";" + filterString;
                else
                {
                  if( _browser == BrowserType.IE )
                    backgroundRGB = "background:" + HtmlUtil.RGBtoHex(ev.Caption.BackColorTo) + ";";
                  else
                    backgroundRGB = "background:" + HtmlUtil.RGBtoHex(ev.Caption.BackColor) + ";";
                }
              }
              string rlink_positition = "3";
              if( ev.Flagged )
                rlink_positition = "10";
              if( ev.Recurrency != string.Empty )
              {
                string recurData = "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex( ev.Caption.ForeColor ) + "\">q</FONT>";
                string recurDataTD = "<TD valign=\"top\" style=\"" + backgroundRGB + "\"height=\"" + ev.Caption.Height + "\" width=\"20\"><DIV style=\"overflow:hidden;" + ev.Caption.Height + ";width:20px;position:relative;left:" + rlink_positition + ";\">" + recurData + "</DIV></TD>";
                _hiddenItems.Append( recurDataTD );
              }
          
              if( ev.Flagged )
              {
                string flagData = "<FONT face=\"Wingdings 3 \" color=\"" + HtmlUtil.RGBtoHex( ev.FlagColor ) + "\">{</FONT>";
                string flagDataTD = "<TD style=\"" + backgroundRGB + "\" valign=\"top\" height=\"" + ev.Caption.Height + "\" width=\"20\"><DIV style=\"overflow:hidden;height:" + ev.Caption.Height + "width:20px;position:relative;top:-2;left:7;\">" + flagData + "</DIV></TD>";
                _hiddenItems.Append( flagDataTD );
              }              
            }
            _hiddenItems.Append( "</td></tr>\n" );
            fontWeight = string.Empty;
            if( ev.Font.Bold )
              fontWeight = "bold";
            fontStyle = string.Empty;
            if( ev.Font.Italic )
              fontStyle = "italic";
            string colspanStr = string.Empty;
            if( ev.Flagged || ev.Recurrency != string.Empty )
              colspanStr = "colspan=2";
            if( ev.Flagged && ev.Recurrency != string.Empty )
              colspanStr = "colspan=3";
            // The drag copy's body cell has no id and no click handler, so the ISelect script only
            // ever sees the visible items.
            _hiddenItems.Append( "<tr><td " + colspanStr + " style=\"text-align:" + ev.Alignment + ";font:" + fontStyle + " " + fontWeight + " " + ev.Font.Size + "; font-family:" + ev.Font.Name + ";" + "color:" + HtmlUtil.RGBtoHex( ev.ForeColor ) + ";padding:2px;\">" );
            if( ev.Text.Count == 0 )
              _hiddenItems.Append( "&nbsp;" );
            else
            {
              foreach( ListItem li in ev.Text )
              {
                _hiddenItems.Append( li );
              }
            }

            _hiddenItems.Append( "</td></tr>\n" );
            _hiddenItems.Append( "</table>\n</div>\n" );
          }
          ev.Owner = null;
          i++;
        }
        output.WriteLine( _hiddenItems + "</span>" );
        // Asking for a postback reference makes the page emit its __doPostBack script, which the
        // drop and selection scripts call.
        if( Page != null )
          Page.ClientScript.GetPostBackEventReference( this, string.Empty );
      }
    }
  }
}
