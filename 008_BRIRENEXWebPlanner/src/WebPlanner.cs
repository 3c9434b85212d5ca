/*
 * Holds the constructor, disposal and designer-visible configuration of an ASP.NET data-bound
 * planner control. Most simple settings live in ViewState under a key named after the property,
 * and each getter falls back to a fixed default when the key is missing. Nested option objects and
 * collections live in fields that the constructor creates and that page markup fills as inner
 * properties. The Controller property links planner and controller in both directions, and during
 * data binding it can resolve a pending control ID instead of taking the assigned value. Dispose
 * removes the handlers that tie the data store and side bar back to this instance.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Resources;
using System.Security.Permissions;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Xml.Serialization;

using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner {
    [DesignerAttribute(typeof(BRIRENEX.WebPlanner.Design.WebPlannerDesigner))]
    [ToolboxData("<{0}:WebPlanner runat=server></{0}:WebPlanner>")]
    [ToolboxBitmap(typeof(WebPlanner))]
    public partial class WebPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner {

        /// <summary>
        /// BackgroundImage returns this constant when no value is stored. The same constant feeds
        /// the DefaultValue attribute, so the designer only persists the property when it differs.
        /// </summary>
        private const string DEFAULT_BACKGROUND_IMAGE = "";

        private const string SEQUENCE_NUMBER          = "SequenceNumber";

        /// <summary>
        /// Option objects exposed through the public properties below. The constructor creates each
        /// one, and a property setter swaps in a whole new instance rather than copying values into
        /// the existing one.
        /// </summary>
        private PlannerAlerts _alerts;
        private PlannerBands _bands;
        private PlannerUser _user;
        private BrowserType _browser;
        private PlannerCompletion _completion;
        private CommonCaption _eventCaption;
        private CommonHint _eventHints;
        private ClientEvents _clientEvents;
        /// <summary>
        /// Controller attached to this planner. _controllerBound records that binding has happened,
        /// so the Controller getter does not fire OnDataBinding again once it is set.
        /// </summary>
        private IController _controller;
        private bool _controllerBound;
        /// <summary>
        /// Control ID of a controller that is not yet resolved. The Controller setter looks it up
        /// with FindControl only while _dataBinding is true, and clears it after the lookup.
        /// </summary>
        private string _controllerState;
        /// <summary>
        /// Read by the Controller setter: while true, an already bound controller is kept, and a
        /// pending _controllerState ID takes precedence over the assigned value.
        /// </summary>
        private bool _dataBinding;
        /// <summary>
        /// Data store whose events Dispose unsubscribes from.
        /// </summary>
        private IDataStore _dataStore;
        private bool _dataStoreBound;
        /// <summary>
        /// Drag-and-drop settings are kept in plain fields rather than ViewState, and their initial
        /// values match the DefaultValue attributes on their properties.
        /// </summary>
        private int _dragDropOpacity = 80; 
        private bool _dragDropIndicatorEnabled = false;
        private bool _dragDropCopyEnabled = false;
        private Color _dragDropArrowColor = Color.Blue;
        private Color _dragCellColor = Color.Red;
        private PlannerEvent _defaultEvent;
        private PlannerDisplay _display; 
        /// <summary>
        /// Set to -1 in the constructor, like _selectedIndex.
        /// </summary>
        private int _editedItemIndex;
        private string _elementID;
        private ListItemCollection _groupCaptions;
        private bool _showEditingMode = false;
        private PlannerHeader _header;
        /// <summary>
        /// Text buffers with preset capacities. They still grow as text is appended.
        /// </summary>
        private StringBuilder _hiddenEvents;
        private StringBuilder _hiddenPopups;
        private StringBuilder _hiddenHints;
        private StringBuilder _scriptCode;
        private StringBuilder _renderEventsJs;
        private InactiveDays _inactiveDays;
        private PlannerEventCollection _events;
        /// <summary>
        /// Hex form of OverlapColor, recomputed by that property's setter.
        /// </summary>
        private string _overlapColorHex;
        /// <summary>
        /// Mirrors OverlapSpacerWidth. The setter updates it only for values it accepts.
        /// </summary>
        private int _overlapSpacerWidth;
        private PlannerMode _mode;
        private PopupEdit _popupEdit;
        private DetailEdit _detailEdit;
        private bool _popupVisible;
        private PositionCollection _positions;
        private PositionStyleCollection _positionStyles;
        private string _postbackTempValue;
        private string _postbackTempValueCaption;
        private ResourceCollection _resources;
        /// <summary>
        /// Initialized at declaration rather than in the constructor.
        /// </summary>
        private ArrayList _completions = new ArrayList();
        private PlannerEvent _selected;
        private int _selectedIndex;

        private int _selectedEventBegin;
        private string _selectedEventCaption;
        private int _selectedEventEnd;
        private int _selectedEventPosition;

        private PlannerSideBar _sideBar;
        private bool _simulateDesigning;
        private string _styleUniqueID;
        private DataSourceView _hookeddsv;
        private int _internalHidden;
        private bool _ads = false;


        /// <summary>
        /// Sets a 500 by 500 pixel size and creates every option object and collection, so none of
        /// their getters returns null on a new instance. Controller is the exception and can still
        /// return null.
        /// </summary>
        public WebPlanner() {
            this.Height = Unit.Pixel(500);
            this.Width  = Unit.Pixel(500);

            _alerts                  = new PlannerAlerts();
            _bands                   = new PlannerBands();
            _user                    = new PlannerUser();
            _browser                 = BrowserType.IE;
            _completion              = new PlannerCompletion();
            _controllerBound         = false;
            _dataStoreBound          = false;
            _eventCaption            = new CommonCaption();
            _eventHints              = new CommonHint();
            _clientEvents            = new ClientEvents();
            // The default event and the header receive this planner as owner at creation. The
            // DefaultEvent setter restores the owner for a replacement that has none.
            _defaultEvent            = new PlannerEvent(this);
            _display                 = new PlannerDisplay();
            _editedItemIndex         = -1;
            _groupCaptions           = new ListItemCollection();
            _header                  = new PlannerHeader(this); 
            // Capacities only reserve space up front: 2048 characters for hidden events and 8192
            // for each of the other buffers.
            _hiddenEvents            = new StringBuilder(2048);
            _hiddenPopups            = new StringBuilder(8192);
            _hiddenHints             = new StringBuilder(8192);
            _inactiveDays            = new InactiveDays();
            _events                  = new PlannerEventCollection();
            // Both values match the getter defaults of OverlapColor (White) and OverlapSpacerWidth
            // (8), so the cached copies agree with the properties before any setter runs.
            _overlapColorHex         = HtmlUtil.RGBtoHex(Color.White);
            _overlapSpacerWidth      = 8;
            _mode                    = new PlannerMode();
            _popupEdit               = new PopupEdit();
            _detailEdit              = new DetailEdit();
            _popupVisible            = false;
            _positions               = new PositionCollection();
            _positionStyles          = new PositionStyleCollection();
            _resources               = new ResourceCollection();
            // Same -1 starting value as _editedItemIndex.
            _selectedIndex           = -1;
            _sideBar                 = new PlannerSideBar();
            _scriptCode              = new StringBuilder(8192);

            _showEditingMode = false;

            // The scroll keys are seeded with 0. A constructor runs before the page starts
            // tracking view state, so these entries are not written to the saved state unless a
            // value changes later.
            this.ViewState["ScrollTop"]  = 0;
            this.ViewState["ScrollLeft"] = 0;
            this.ViewState["ScrollType"] = 0;

            _renderEventsJs          = new StringBuilder(8192);
         }

        /// <summary>
        /// Removes this planner's handlers from the data store and the side bar, so those objects
        /// stop holding delegates that reference a disposed control. A freshly created delegate
        /// removes the earlier subscription because delegates compare equal when they name the same
        /// method on the same instance.
        /// </summary>
        public override void Dispose() {
            if (this.DataStore != null) {
                _dataStore.EventsRetrieved   -= new PlannerCollectionEventHandler(EventsRetrievedEventHandler);
                _dataStore.EventDeleted      -= new PlannerEventEventHandler(EventDeletedEventHandler);
                _dataStore.EventDeleting     -= new PlannerEventDeletingEventHandler(EventDeletingEventHandler);
                _dataStore.EventInserted     -= new PlannerEventEventHandler(EventInsertedEventHandler);
                _dataStore.EventInserting    -= new PlannerEventInsertingEventHandler(EventInsertingEventHandler);
                _dataStore.EventRetrieved    -= new PlannerEventEventHandler(EventRetrievedEventHandler);
                _dataStore.EventUpdated      -= new PlannerEventEventHandler(EventUpdatedEventHandler);
                _dataStore.EventUpdating     -= new PlannerEventEventHandler(EventUpdatingEventHandler);
            }
            // Runs outside the data store check because _sideBar is assigned in the constructor.
            _sideBar.TimeStringsRetrieved -=	new TimeStringsRetrievedEventHandler(TimeStringsRetrievedHandler); 
        }


        [Browsable(true)]
        [Description("Whether all rows of the WebPlanner are to be visible.")]
        [DefaultValue(true)]
        [Category("Appearance")]
        public bool AutoSize {
            // A missing key counts as true because the null test short-circuits, matching
            // DefaultValue(true). The cast runs only on a stored value.
            get {
                object o = this.ViewState["AutoSize"];
                return ((o == null) || (bool)o);
            }
            set {
                this.ViewState["AutoSize"] = value;
            }
        }


        /// <summary>
        /// Only hides the property from the property grid; the value is still read and written
        /// through the base class.
        /// </summary>
        [Browsable(false)]
        public override Color BackColor {
            get { return base.BackColor; }
            set { base.BackColor = value; }
        }


        [Bindable(true)]
        [Category("Appearance")]
        [DefaultValue(DEFAULT_BACKGROUND_IMAGE)]
        [Description("The background image to display in the WebPlanner.")]
        [Editor(typeof(BRIRENEX.WebPlanner.Design.ImageUrlEditor), typeof(UITypeEditor))]
        public string BackgroundImage {
            get {
                object o = this.ViewState["BackgroundImage"];
                return (o == null ? DEFAULT_BACKGROUND_IMAGE : (string)o);

            }
            set {
                this.ViewState["BackgroundImage"] = value;
            }
        }


        [PersistenceMode(PersistenceMode.InnerProperty)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance")]
        [Description("The color scheme for the active and inactive cells.")]
        public PlannerBands Bands {
            // The setter replaces the whole object with no null check, so a later reader of Bands
            // gets whatever was assigned.
            get { return _bands; }
            set { _bands = value; }
        }


        [Bindable(true)]
        [Browsable(true)]
        [Category("Appearance")]
        [Description("Specifies if the planner has a collapsed border.")]
        [DefaultValue(true)]
        public bool BorderCollapsed	{
            // A missing key yields true, as with AutoSize.
            get {
                object o = this.ViewState["BorderCollapsed"];
                return (o == null || (bool)o);
            }
            set {
                this.ViewState["BorderCollapsed"] = value;
            }
        }


        [Category("Appearance")]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Configure the WebPlanner's completion display.")]
        public PlannerCompletion Completion {
            get { return _completion; }
            set { _completion = value; }
        }

        [Category("Appearance")]
        [DefaultValue(null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Configure the default event properties.")]
        [NotifyParentProperty(true)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TypeConverter(typeof(DefaultEventConverter))]
        public PlannerEvent DefaultEvent {
            get { return _defaultEvent; }
            // A replacement event that already has an owner keeps it; only a null owner is set to
            // this planner.
            set {
                _defaultEvent = value;
                if(_defaultEvent.Owner == null)
                    _defaultEvent.Owner = this;
            }
        }

        [Category("Appearance")]
        [Bindable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Configure the detailedit information.")]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public DetailEdit DetailEdit {
            get { return _detailEdit; }
            set { _detailEdit = value; }
        }

        [Category("Appearance")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Properties influencing the display of the WebPlanner.")]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public PlannerDisplay Display {
            get { return _display; }
            set { _display = value; }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("The opacity of dragged events.")]
        [DefaultValue(80)]
        [NotifyParentProperty(true)]
        public int DragDropOpacity {
            // Returns the field, which starts at 80.
            get {
              object o = _dragDropOpacity;
              return (o == null ? 80 : (int)o);
            }
            // Accepts 0 through 100 inclusive. For example, setting 120 is ignored and the
            // previous value, 80 on a new instance, remains.
            set {
                if(value >= 0 && value <= 100)
                    _dragDropOpacity = value;
            }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("The arrow color of dragged events when DragDropIndicator is enabled.")]
        [DefaultValue("Color.Blue")]
        [NotifyParentProperty(true)]
        public Color DragDropArrowColor {
            get {
               object o = _dragDropArrowColor;
               return (o == null ? Color.Blue : (Color)o);
            }
            set {
                _dragDropArrowColor = value;
            }
        }

        
        [Browsable(true)]
        [Category("Appearance")]
        [Description("The color of the cell where an event will be dropped.")]
        [NotifyParentProperty(true)]
        public Color DragCellColor {
            get {
                return _dragCellColor;
            }
            set {
                _dragCellColor = value;
            }
        }

        [Browsable(true)]
        [Category("Behavior")]
        [Description("The manner in which a PlannerEvent is edited.")]
        [DefaultValue(EditType.Popup)]
        public EditType EditType {
            // With no stored value the edit type is Popup.
            get {
                object o = this.ViewState["EditType"];
                return (o == null ? EditType.Popup : (EditType)o);
            }
            set {
                this.ViewState["EditType"] = value;
            }
        }

        [Browsable(true)]
        [Category("Behavior")]
        [Description("Defines when an editlick should occur.")]
        [DefaultValue(EditMode.EditOrNotesClick)]
        public EditMode EditMode {
            // With no stored value the edit mode is EditOrNotesClick.
            get {
                object o = this.ViewState["EditMode"];
                return (o == null ? EditMode.EditOrNotesClick : (EditMode)o);
            }
            set {
                this.ViewState["EditMode"] = value;
            }
        }


        [Category("Appearance")]
        [Description("The captions displayed for header groups.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor(typeof(ListItemEditor), typeof(UITypeEditor))]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public ListItemCollection GroupCaptions {
            // Getter only: markup and the ListItemEditor add items to the instance created in the
            // constructor, and the reference itself cannot be replaced.
            get { return _groupCaptions; }
        }


        [Description("Configure the Webplanner Header.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [Category("Appearance")]
        public PlannerHeader Header {
            get { return _header; }
            set { _header = value; }
        }


        [Category("Appearance")]
        [Description("Options and text related to the PlannerEvent captions.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public CommonCaption EventCaption {
            get { return _eventCaption; }
            set { _eventCaption = value; }
        }


        [Category("Appearance")]
        [Description("Options and text related to PlannerEvent custom hints.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public CommonHint EventHints {
            get { return _eventHints; }
            set { _eventHints = value; }
        }


        [Browsable(true)]
        [Category("Behavior")]
        [Description("Enables or disables keyboard navigation in the WebPlanner.")]
        [DefaultValue(false)]

        public bool KeyboardEnabled {
            // A missing key yields false: the && stops before the cast, matching
            // DefaultValue(false).
            get {
                object o = this.ViewState["KeyboardEnabled"];
                return (o != null && (bool)o);
            }
            set {
                this.ViewState["KeyboardEnabled"] = value;
            }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("Sets the overlap color.")]
        [DefaultValue(typeof(Color), "White")]
        public Color OverlapColor {
            // The default of White matches the hex string the constructor caches.
            get {
                object o = this.ViewState["OverlapColor"];
                return (o == null ? Color.White : (Color)o);
            }
            // Stores the color and refreshes the cached hex string in one step, so the two stay in
            // step for every assignment made through this setter.
            set {
                this.ViewState["OverlapColor"] = value;
                _overlapColorHex = HtmlUtil.RGBtoHex(value);
            }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("Sets the overlap spacer width.")]
        [DefaultValue("8")]
        public int OverlapSpacerWidth {
            // Returns 8 when nothing is stored, the same value the constructor gives
            // _overlapSpacerWidth.
            get {
                object o = this.ViewState["OverlapSpacerWidth"];
                return (o == null ? 8 : (int)o);
            }
            set {
                // Values below 4 are ignored and change neither ViewState nor the field. Setting 3
                // after a start at 8 leaves 8; setting 4 stores 4 in both.
                if(value >= 4) {
                    this.ViewState["OverlapSpacerWidth"] = value;
                    _overlapSpacerWidth = value;
                }
            }
        }


        [Bindable(true)]
        [Category("Appearance")]
        [Description("Configure the Popup Edit information.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public PopupEdit PopupEdit {
            get { return _popupEdit; }
            set { _popupEdit = value; }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("The number of positions to place within each group.")]
        [DefaultValue(0)]
        public int PositionsPerGroup {
            // Defaults to 0. The setter does no range check.
            get {
                object o = this.ViewState["PositionsPerGroup"];
                return (o == null ? 0 : (int)o);
            }
            set {
                this.ViewState["PositionsPerGroup"] = value;
            }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor(typeof(PositionCollectionEditor), typeof(UITypeEditor))]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [Description("Configure the Webplanner positions.")]
        public PositionCollection Positions {
            // Getter only, so the positions are filled in place from markup through
            // PositionCollectionEditor.
            get { return _positions; }
        }


        [Bindable(true)]
        [Category("Data")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Configure the WebPlanner PositionStyles.")]
        [Editor(typeof(PositionStyleCollectionEditor), typeof(UITypeEditor))]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public PositionStyleCollection PositionStyles {
            // Getter only, like Positions.
            get { return _positionStyles; }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("The color of cells selected by the user.")]
        [DefaultValue(typeof(Color), "Highlight")]
        public Color SelectionColor {
            // Color.FromName("Highlight") resolves to the system highlight color, matching the
            // DefaultValue attribute.
            get {
                object o = this.ViewState["SelectionColor"];
                return (o == null ? Color.FromName("Highlight") : (Color)o);
            }
            set {
                this.ViewState["SelectionColor"] = value;
            }
        }


        [Browsable(true)]
        [Category("Behavior")]
        [Description("The manner in which WebPlanner cells may be selected.")]
        [DefaultValue(SelectMode.MultiSelectAutoCreate)]
        public SelectMode SelectionMode {
            // With no stored value the mode is MultiSelectAutoCreate.
            get {
                object o = this.ViewState["SelectionMode"];
                return (o == null ? SelectMode.MultiSelectAutoCreate : (SelectMode)o);
            }
            set {
                this.ViewState["SelectionMode"] = value;
            }
        }


        [Category("Appearance")]
        [Description("Configure the Webplanner SideBar properties.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public PlannerSideBar SideBar {
            get { return _sideBar; }
            set { _sideBar = value; }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("String that appears in the top, left cell of the WebPlanner.")]
        [DefaultValue("")]
        public string TopLeftCell {
            // Returns String.Empty rather than null when nothing is stored.
            get {
                object o = this.ViewState["TopLeftCell"];
                return (o == null ? String.Empty : (string)o);
            }
            set {
                this.ViewState["TopLeftCell"] = value;
            }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("Indicates whether the ShowvCalenderFile icon should appear in the top, left cell of the WebPlanner.")]
        [DefaultValue(false)]
        public bool TopLeftvCalendar {
            get {
                object o = this.ViewState["TopLeftvCalendar"];
                // False unless true was stored explicitly.
                return (o != null && (bool)o);
            }
            set {
                this.ViewState["TopLeftvCalendar"] = value;
            }
        }


        [Browsable(true)]
        [Category("Appearance")]
        [Description("Sets the width of the trackbar that is used to resize an event.")]
        [DefaultValue(2)]
        public int TrackBarWidth {
            // Returns 2 when nothing is stored.
            get {
                object o = this.ViewState["TrackBarWidth"];
                return (o == null ? 2 : (int)o);
            }
            set {
                // Accepts 1 through 9. Setting 10 or 0 is ignored and the previous stored value,
                // or the default of 2, remains.
                if(value >= 1 && value < 10)
                this.ViewState["TrackBarWidth"] = value;
            }
        }


        [Browsable(true)]
        [Category("Behavior")]
        [Description("Options and messages for confirming or notifying the user of certain conditions.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [TypeConverter(typeof(PlannerAlertsConverter))]
        public PlannerAlerts Alerts {
            get { return _alerts; }
            set { _alerts = value; }
        }


        [Bindable(true)]
        [Category("Behavior")]
        [DefaultValue(true)]
        [Description("Indicates whether the WebPlanner is to update the thread's current culture based upon the client browser's preferred language.")]

        public bool AutoDetectCulture {
            get {
                object o = this.ViewState["AutoDetectCulture"];
                // Convert.ToBoolean accepts a stored bool and also a stored string such as "True".
                // A missing key yields true.
                return ((o == null) || Convert.ToBoolean(o));
            }
            set {
                this.ViewState["AutoDetectCulture"] = value;
            }
        }


        [Category("Behavior")]
        [DefaultValue(false)]
        [Description("Indicates if newly-created events are automatically placed in edit mode.")]
        public bool AutoEditOnCreate {
            get {
                object o = this.ViewState["AutoEditOnCreate"];
                // A missing key yields false. Like AutoDetectCulture, a stored string is converted
                // rather than cast.
                return (o != null && Convert.ToBoolean(o));
            }
            set {
                this.ViewState["AutoEditOnCreate"] = value;
            }
        }


        [Category("Behavior")]
        [DefaultValue(false)]
        [Description("Whether the client-side JavaScript is cached on the client.")]
        public bool CachedScript {
            get {
                object o = this.ViewState["CachedScript"];
                // False unless set; CachedScriptPath below gives the server path it refers to.
                return (o != null && (bool)o);
            }
            set {
                this.ViewState["CachedScript"] = value;
            }
        }


        [Category("Behavior")]
        [DefaultValue("")]
        [Description("Specifies the path of the client-side JavaScript on the server.")]
        public string CachedScriptPath	{
            get {
                object o = this.ViewState["CachedScriptPath"];
                return (o == null ? String.Empty : (string)o);
            }
            set {
                this.ViewState["CachedScriptPath"] = value;
            }
        }


        [Category("Behavior")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Configure the Webplanner ClientEvents.")]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public ClientEvents ClientEvents {
            get { return _clientEvents; }
            set { _clientEvents = value; }
        }


        [Browsable(true)]
        [Description("The Controller driving the WebPlanner.")]
        [Bindable(true)]
        [Category("Behavior")]
        [DefaultValue(null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]

        public IController Controller {
            // On the first read with no controller, raises OnDataBinding so handlers bound to this
            // property can assign one. _controllerBound is then set even if none was assigned, so
            // later reads return null without raising the event again.
            get {
                if (_controller == null && _controllerBound == false) {
                    OnDataBinding(EventArgs.Empty);
                    _controllerBound = true;
                }
                return _controller;
            }
            set {
                // During data binding, once a controller is bound, further assignments are ignored
                // so the bound controller stays in place.
                if (_dataBinding && _controllerBound)
                    return;
                // The old controller is detached with Disconnecting set, and the finally block
                // clears the flag even if setting Planner to null throws.
                if (_controller != null) {
                    _controller.Disconnecting = true;
                    try {
                        _controller.Planner = null;
                    } finally {
                        _controller.Disconnecting = false;
                    }
                }
                // A pending control ID wins over the assigned value during data binding. If
                // FindControl returns null, the planner ends up with no controller, and the ID is
                // cleared either way.
                if ((_controllerState != null) && _dataBinding) {
                    _controller = (IController)this.FindControl(_controllerState);
                    _controllerState = null;
                } else
                    _controller = value;
                // Sets the back reference so the controller and the planner point at each other.
                if (_controller != null) 
                    _controller.Planner = this;
                _controllerBound = true;
            }
        }


        [Browsable(true)]
        [Category("Behavior")]
        [DefaultValue(false)]
        [Description("Enables or disables the DragDropIndicators in the WebPlanner.")]
        public bool DragDropIndicatorEnabled {
            // Returns the field, which starts false.
            get {
                object o = _dragDropIndicatorEnabled;
                return (o != null && (bool)o);
            }
            set {
                _dragDropIndicatorEnabled = value;
            }
        }

        [Browsable(true)]
        [Category("Behavior")]
        [DefaultValue(false)]
        [Description("Enables or disables the DragDropCopy when Control key is pressed in the WebPlanner.")]
        public bool DragDropCopyEnabled {
            // Returns the field, which starts false.
            get {
                object o = _dragDropCopyEnabled;
                return (o != null && (bool)o);
            }
            set {
                _dragDropCopyEnabled = value;
            }
        }


        [Browsable(false)]
        public override bool EnableViewState {
            get { return base.EnableViewState; }
            // Ignores the assigned value and always enables view state, because the
            // ViewState-backed properties here rely on it to keep their values across postbacks.
            set { base.EnableViewState = true; }
        }


        [Category("Behavior")]
        [Description("The days of the week on which no events are planned.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public InactiveDays InactiveDays {
            get { return _inactiveDays; }
            set { _inactiveDays = value; }
        }


        [Bindable(true)]
        [Category("Behavior")]
        [DefaultValue(0)]
        [Description("The layer displayed in the WebPlanner. The value 0 means all layers are displayed.")]
        public long Layer {
            get {
                object o = this.ViewState["Layer"];
                // The setter takes a long, so the stored box is a long, which is what the (long)
                // unboxing cast requires. With no stored value the result is 0.
                return (o == null ? 0 : (long)o);
            }
            set {
                this.ViewState["Layer"] = value;
            }
        }


[Browsable(true)]
[Category("Behavior")]
[Description("Allow PlannerEvents associated with the same resource to overlap.")]
[DefaultValue(true)]
public bool OverlapAllowed {
    get {
        object o = this.ViewState["OverlapAllowed"];
        // A missing key yields true.
        return (o == null || (bool)o);
    }
    set {
        this.ViewState["OverlapAllowed"] = value;
    }
}


        [Bindable(true)]
        [Category("Behavior")]
        [Description("When reading PlannerEvents from the database, indicates whether those manually added by the application are to be preserved.")]
        [DefaultValue(true)]

        public bool PreserveApplicationEvents {
            get {
                object o = this.ViewState["PreserveApplicationEvents"];
                // A missing key yields true, matching DefaultValue(true).
                return (o == null || (bool)o);
            }
            set {
                this.ViewState["PreserveApplicationEvents"] = value;
            }
        }


        [Bindable(true)]
        [Category("Behavior")]
        [Description("Indicates whether all PlannerEvents are read-only.")]
        [DefaultValue(false)]
        public bool ReadOnly {
            get {
                object o = this.ViewState["ReadOnly"];
                // A missing key yields false, so events are editable unless this was set.
                return (o != null && (bool)o);
            }
            set {
                this.ViewState["ReadOnly"] = value;
            }
        }


        [Category("Behavior")]
        [Description("The user of the WebPlanner.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public PlannerUser User {
            // The setter replaces the user object with no null check.
            get { return _user; }
            set { _user = value; }
        }

        [Category("Data")]
        public bool AutoIncrementKey {
            // Stored under "AutoIncKey", not the property name, so any code that reads ViewState
            // directly must use that key. A missing key yields false.
            get {
                object o = this.ViewState["AutoIncKey"];
                return ((o != null) && (bool)o);
            }
            set {
                this.ViewState["AutoIncKey"] = value;
            }
        }

    } // WebPlanner
} // BRIRENEX.WebPlanner
