/*
 * Implements the server side of a month-grid planner control that binds to an IDataStore, keeps
 * most scalar settings in ViewState and reads the browser's selection back on postback. The
 * constructor builds the default styles and child option objects, and the properties expose them;
 * ViewState-backed properties fall back to a fixed default when unset. LoadPostData reads hidden
 * form fields named after ElementID. It turns the posted grid cell coordinates into a begin and
 * end date and updates the selected event, notes and caption text held in fields. The DataStore
 * setter and Dispose attach and detach the same eight store handlers, so at most one store is
 * subscribed at a time.
 */
using System;
using System.Text;
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.Drawing.Design;
using System.Collections;
using System.Collections.Specialized;
using System.Resources; 
using BRIRENEX.WebPlanner.Design;
using System.Reflection;

namespace BRIRENEX.WebPlanner 
{
	/// <summary>
	/// Represents the MonthPlanner control.
	/// </summary>
	[ToolboxData("<{0}:MonthPlanner runat=server></{0}:MonthPlanner>")]
	[Designer(typeof(BRIRENEX.WebPlanner.Design.MonthPlannerDesigner))]
	[ToolboxBitmap(typeof(MonthPlanner))]
	public partial class MonthPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
	{	

		#region Members
		private const string MSEQUENCE_NUMBER = "mSequenceNumber";

		private int Day = 1;
		/// <summary>
		/// Integer posted back in the UniqueID + "HTS" form field; LoadPostData overwrites it only
		/// when that field is present and non-empty.
		/// </summary>
		private int _internalHidden=0;
		/// <summary>
		/// Bounds of the cell range the user selected, computed in LoadPostData from the posted
		/// grid coordinates; begin is never later than end.
		/// </summary>
		private DateTime _selectedEventBegin;
		private DateTime _selectedEventEnd;
		/// <summary>
		/// Set from the text after the last bar of the "HT" field, and only when that text is not
		/// empty or a single space.
		/// </summary>
		private int _selectedEventPart;
		private string _selectedEventCaption;

		/// <summary>
		/// _dataBinding and _dataStoreBound gate the DataStore property: once bound, the getter
		/// stops calling OnDataBinding, and a set that arrives during data binding is ignored.
		/// </summary>
		private bool _dataBinding;
		private IDataStore _dataStore;
		private bool _dataStoreBound;
		/// <summary>
		/// Notes text posted in the "HTNotes" field; set to an empty string when that field is
		/// missing or empty.
		/// </summary>
		private string _postbackTempValue;
		/// <summary>
		/// Caption text posted in "HTCaption"; unlike the notes value, it keeps its previous value
		/// when that field is missing or empty.
		/// </summary>
		private string _postbackTempValueCaption;
		/// <summary>
		/// Buffers created with a 2048-character starting capacity; StringBuilder grows past it as
		/// needed.
		/// </summary>
		private StringBuilder _hiddenEvents;
		private StringBuilder _hiddenHints;
		
		private BrowserType _browser = BrowserType.IE;
		
		private bool _simulateDesigning;

		/// <summary>
		/// Starts at -1 and is exposed read-only through EditedIndex.
		/// </summary>
		private int _editedItemIndex = -1;
		/// <summary>
		/// Kept within 0 to 100 by the DragDropOpacity setter; starts at 80.
		/// </summary>
		private int _dragDropOpacity = 80;
		
		private bool _showEditingMode = false;
		
		private ArrayList partsOfEvent = new ArrayList();
		private ArrayList Ids_Events = new ArrayList();
		private ArrayList Length_Events = new ArrayList();
		private ArrayList RecAr = new ArrayList();

		private bool _ads = false;		

		private string _elementID;
		private StringBuilder _hiddenPopups;
		private DayNames _dayNames;
		private MonthNames _monthNames;
		private PlannerEvent _defaultEvent;
		private MonthPlannerGlyphs _glyphs;
		private PlannerTitleStyle _plannerTitleStyle;
		private Color _backColorTo = Color.Empty;
		private MonthPlannerStyle _otherMonthDayStyle;
		private MonthPlannerStyle _todayDayStyle;
		private MonthPlannerStyle _dayStyle;
		private MonthPlannerStyle _inactiveDayStyle;
		private MonthPlannerStyle _dayHeaderStyle;
		private PlannerEventCollection _events;
		private PopupEdit _popupEdit;
		private PlannerAlerts _alerts;
		private CommonCaption _eventCaption;
		private CommonHint _eventHints;
		private PeriodStyleCollection _periodStyles;
		private InactiveDays _inactiveDays;
		private ClientEvents _clientEvents;
		/// <summary>
		/// Set to -1 in the constructor; LoadPostData compares the posted index against
		/// SelectedIndex and calls Deselect when it is -1.
		/// </summary>
		private int _selectedIndex;
		private PlannerEvent _selected;
		private bool _popupVisible;
		private DetailEdit _detailEdit;
		private string _dateTimeFormat;
		private PlannerUser _user;

		private DataSourceView _hookeddsv;

		/// <summary>
		/// Delegate fields, one per server-side notification; each stays null while nothing has
		/// subscribed to it.
		/// </summary>
		private LinkRefClickEventHandler _linkRefClick;
		private PlannerCellsSelectedDTEventHandler _cellsSelected;
		private EventHandler _changedHandler;
		private PlannerDoubleClickEventDTHandler _doubleClick;
		private MonthPlannerClickHandler _nextYearClick;
		private MonthPlannerClickHandler _nextMonthClick;
		private MonthPlannerClickHandler _prevYearClick;
		private MonthPlannerClickHandler _prevMonthClick;
		private PlannerEventClickHandler _eventCaptionChanged;
		private PlannerEventEventHandler _eventCreated;
		private PlannerEventClickHandler _eventCustomClick;
		private PlannerEventClickHandler _eventCustomEdit;
		private PlannerEventEventHandler _eventDeleted;
		private PlannerEventDeletingEventHandler _eventDeleting;
		private PlannerEventEventHandler _eventEdited;
		private PlannerEventEventHandler _eventInserted;
		private PlannerEventInsertingEventHandler _eventInserting;
		private PlannerEventMoveDTHandler _eventMoved;
		private PlannerEventResizeDTHandler _eventResized;
		private PlannerEventEventHandler _eventRetrieved;
		private PlannerCollectionEventHandler _eventsRetrieved;
		private PlannerEventClickHandler _eventSelected;
		private PlannerEventEventHandler _eventUpdated;
		private PlannerEventEventHandler _eventUpdating;
		private PlannerEventHintHandler _eventHint;
		private ChangeSelectQueryEventHandler _changeSelectQuery;
		private PlannerEventCreateDTHandler _failedCreate;
		private PlannerEventMoveDTHandler _failedMove;
		private PlannerEventResizeDTHandler _failedResize;

		#endregion

		#region Initialize MonthPlanner

		/// <summary>
		/// Initializes a new instance of the MonthPlanner class.
		/// </summary>
		public MonthPlanner()
		{
			// Creates every option and style object up front, so getter-only properties such as
			// DayStyle and Items never return null and markup can set their sub-properties
			// directly.
			_dayNames = new DayNames();
			_monthNames = new MonthNames();
			// The default event is created with this control as its owner; the DefaultEvent setter
			// restores that owner if a replacement arrives without one.
			_defaultEvent = new PlannerEvent(this);
			_glyphs = new MonthPlannerGlyphs();

			_hiddenEvents = new StringBuilder(2048);
			_hiddenHints = new StringBuilder(2048);

			_otherMonthDayStyle = new MonthPlannerStyle();
			_otherMonthDayStyle.BackColor = Color.DarkGray;
			_otherMonthDayStyle.Font.Name = "Arial";
			_otherMonthDayStyle.Font.Size = new FontUnit(8);
			_otherMonthDayStyle.Font.Italic = true;
			_otherMonthDayStyle.ForeColor = Color.DarkGray;

			_plannerTitleStyle = new PlannerTitleStyle();			
			_plannerTitleStyle.Font.Name = "Verdana";
			_plannerTitleStyle.Font.Size = new FontUnit(8);
			_plannerTitleStyle.ForeColor = Color.Black;
			// Color.FromName with the names "Control" and "Window" yields the named system colors
			// rather than fixed RGB values.
			_plannerTitleStyle.BackColor = Color.FromName("Control");
			_plannerTitleStyle.BackColorTo = Color.FromName("Window");

			_dayHeaderStyle = new MonthPlannerStyle();	
			_dayHeaderStyle.BackColor = Color.LightSteelBlue;
			_dayHeaderStyle.Font.Name = "Verdana";
			_dayHeaderStyle.Font.Size = new FontUnit(8);
			_dayHeaderStyle.ForeColor = Color.Black;
			
			_dayStyle = new MonthPlannerStyle();	
			_dayStyle.Font.Bold = true;
			_dayStyle.Font.Name = "Verdana";
			_dayStyle.Font.Size = new FontUnit(8);
			_dayStyle.ForeColor = Color.Black;
			
			_todayDayStyle = new MonthPlannerStyle();
			_todayDayStyle.Font.Name = "Verdana";
			_todayDayStyle.Font.Size = new FontUnit(8);
			_todayDayStyle.ForeColor = Color.Black;
			_todayDayStyle.BackColor = Color.BlanchedAlmond;
			_todayDayStyle.Font.Bold = true;

			_inactiveDayStyle = new MonthPlannerStyle();
			_inactiveDayStyle.Font.Bold = true;
			_inactiveDayStyle.Font.Name = "Verdana";
			_inactiveDayStyle.Font.Size = new FontUnit(8);
			_inactiveDayStyle.ForeColor = Color.DimGray;
			_inactiveDayStyle.BackColor = Color.LightGray;
			
			_popupEdit = new PopupEdit();
			_hiddenPopups = new StringBuilder(8192);
			
			_alerts = new PlannerAlerts();
			_eventCaption = new CommonCaption();
			_eventHints = new CommonHint();
			_periodStyles = new PeriodStyleCollection();
			_inactiveDays = new InactiveDays();
			_clientEvents = new ClientEvents();
			// -1 means no event is selected, which LoadPostData maps to Deselect.
			_selectedIndex = -1;
			_popupVisible = false;
			_detailEdit = new DetailEdit();

			// Defaults are set on the base WebControl properties; attributes given in markup are
			// applied after construction and replace them.
			this.BackColor = Color.FromName("Ivory");

			_events = new PlannerEventCollection();
			_user = new PlannerUser();

			// Unit(int) gives pixel units, so the default size is 673 by 488 pixels.
			this.Width = new Unit(673);
			this.Height = new Unit(488);

		}

		
		
		/// <summary>
		/// Releases all resources used by the MonthPlanner.
		/// </summary>
		public override void Dispose()
		{
			// Detaches the same eight handlers that the DataStore setter attaches, so the store no
			// longer calls back into this control. Reading DataStore rather than _dataStore means
			// that OnDataBinding runs first when no store was set and none was bound yet. Removing
			// with a new delegate works because delegates compare equal by target and method.
			if (this.DataStore!=null)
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
		}

		#endregion

		#region IPostBackDataHandler

		/// <summary>
		/// ASP.NET calls this only for handlers whose LoadPostData returned true, as this one
		/// always does; the body is empty, so nothing is raised here.
		/// </summary>
		void IPostBackDataHandler.RaisePostDataChangedEvent()
		{
		}
		
		/// <summary>
		/// Reads the hidden fields posted by the client and turns them into selection state. The
		/// "HT" field is a bar-separated list: the event index, then the top row, left column,
		/// bottom row and right column of the selected cells, then the event part.
		/// </summary>
		bool IPostBackDataHandler.LoadPostData(string posDataKey, NameValueCollection values)
		{
			string tempVal;

			// Corners default to 0, so a short "HT" value puts any missing corner at the grid's
			// first cell.
			int Ttop = 0;
			int Tleft = 0;
			int Tbottom = 0;
			int Tright = 0;

			// The whole index and date calculation runs only when the "HT" field exists and
			// contains a bar; otherwise the selected dates keep their earlier values.
			tempVal = values[this.ElementID+"HT"]; 
			if ((tempVal != null) && (tempVal.Length != 0) && (tempVal.IndexOf ('|') >=0))
			{
			string tempHT = tempVal;

			// Text before the first bar is the event index. Empty text or a single space leaves
			// the selection index as it is, and any other non-numeric text makes int.Parse throw a
			// FormatException.
			string Ind_ = tempHT.Substring (0, tempHT.IndexOf ('|')); 
			int intInd_ = -1;
			if (Ind_ != "" && Ind_!=" ")
			{
				intInd_ = int.Parse(Ind_);

				// The posted index is applied only when it differs and lies within 0 to
				// Items.Count - 1; for example, with 5 events a posted 7 is ignored.
				if ((this.SelectedIndex != intInd_) && (intInd_>-1) && (intInd_<_events.Count))
					this.SelectedIndex = intInd_;
			}

			PlannerEvent sel;

			// Select or Deselect runs on every postback that carries the field, whether or not the
			// index changed, so the selected event is re-established from SelectedIndex.
			if (this.SelectedIndex == -1)
				Deselect();
			else
			{
				sel = (PlannerEvent)_events[this.SelectedIndex];
				Select(sel);
			}
					
			// Drops the index and its bar. Each later block does the same for its own field, so
			// the blocks must run in this order.
			tempHT = tempHT.Remove (0, tempHT.IndexOf ('|')+1);

			// Each coordinate block runs only when another bar follows, so a value with fewer
			// fields leaves the later coordinates at 0.
			if (tempHT.IndexOf ('|') >= 0)
			{
			string Ttop_ = tempHT.Substring (0, tempHT.IndexOf ('|'));
			Ttop = 0;
			if (Ttop_ != "" && Ttop_!=" ")
			{
			// The number is read from the second character of the field up to the bar, so the
			// field's first character is not part of the value; for a field such as "a12", Ttop
			// becomes 12.
			Ttop = int.Parse (tempHT.Substring (1, tempHT.IndexOf ('|') - 1));
			}	
			tempHT = tempHT.Remove (0, tempHT.IndexOf ('|')+1);
			}

			if (tempHT.IndexOf ('|') >= 0)
			{
			string Tleft_ = tempHT.Substring (0, tempHT.IndexOf ('|'));
			Tleft = 0;
			if (Tleft_ != "" && Tleft_!=" ")
			{
			Tleft = int.Parse (tempHT.Substring (1, tempHT.IndexOf ('|') - 1));
			}
			tempHT = tempHT.Remove (0, tempHT.IndexOf ('|')+1);
			}

			if (tempHT.IndexOf ('|') >= 0)
			{
			string Tbottom_ = tempHT.Substring (0, tempHT.IndexOf ('|'));
			Tbottom = 0;
			if (Tbottom_ != "" && Tbottom_!=" ")
			{
			Tbottom = int.Parse (tempHT.Substring (1, tempHT.IndexOf ('|') - 1));
			}
			tempHT = tempHT.Remove (0, tempHT.IndexOf ('|')+1);
			}

			if (tempHT.IndexOf ('|') >= 0)
			{
			string Tright_ = tempHT.Substring (0, tempHT.IndexOf ('|'));
			Tright = 0;
			// When the right-column field contains "NS", two more characters at its end are left
			// out of the number. For example, "a5NS" gives Substring(1, 4 - 3), which is "5".
			if ((Tright_ != "" && Tright_!=" ") && (Tright_.IndexOf ("NS") < 0))
			{
			Tright = int.Parse (tempHT.Substring (1, tempHT.IndexOf ('|') - 1));
			}
			else if (Tright_.IndexOf ("NS") >= 0)
			{
				Tright = int.Parse (tempHT.Substring (1, tempHT.IndexOf ('|') - 3));
			}
			tempHT = tempHT.Remove (0, tempHT.IndexOf ('|')+1);
			}

			// Whatever remains after the last bar becomes the selected event part.
			if (tempHT != "" && tempHT!=" ")
				this._selectedEventPart = int.Parse(tempHT);

			// Cells are numbered row by row with seven per row, so row 2, column 3 is cell 17
			// counted from the grid's first cell.
			int numberLength = (Ttop * 7) + Tleft;

			DateTime dt = new DateTime (this.Year, this.Month, 1);

			// Finds how many days before the 1st of the month the grid starts, so that the first
			// column falls on StartDay. If both DayOfWeekInt values are equal, the difference is 0
			// and 7 - 0 = 7 is reduced to 0, so the grid starts on the 1st. If StartDay maps to 1
			// and the 1st maps to 3, then -2 becomes 9 and then 2, so the grid starts two days
			// earlier.
			int misdayatweeks = MonthPlannerUtil.DayOfWeekInt (this.StartDay) - MonthPlannerUtil.DayOfWeekInt(dt.DayOfWeek);

			misdayatweeks = 7 - misdayatweeks;
			if (misdayatweeks > 6) misdayatweeks-=7;

			// dt is now the date in the top-left cell. With the grid starting 2 days back and a
			// selection starting at cell 9, dtST is the 1st plus 7 days.
			dt = dt.AddDays (- misdayatweeks);

			DateTime dtST = dt.AddDays (numberLength);

			DateTime dtET = dt.AddDays ((Tbottom * 7) + Tright);

			// Orders the two corners so begin is never after end, which covers a selection dragged
			// upward or leftward.
			if (DateTime.Compare (dtST, dtET)>0)
			{
				this._selectedEventBegin = dtET;
				this._selectedEventEnd = dtST;
			}
			else
			{
				this._selectedEventBegin = dtST;
				this._selectedEventEnd = dtET;
			}

			}

			// Notes text is copied whole; an absent or empty field clears it to an empty string.
			tempVal = values[this.ElementID+"HTNotes"];

			if ((tempVal != null) && (tempVal.Length != 0))
				this._postbackTempValue = tempVal.Substring (0, tempVal.Length);
			else
				this._postbackTempValue = "";



			// The caption is overwritten only when text was posted, so an earlier caption survives
			// a postback without this field.
			tempVal = values[this.ElementID+"HTCaption"];

			if ((tempVal != null) && (tempVal.Length != 0))
				this._postbackTempValueCaption = tempVal.Substring (0, tempVal.Length);

			// This field is keyed by UniqueID while the others use ElementID; int.Parse throws if
			// its text is not a whole number.
			tempVal = values[this.UniqueID+"HTS"]; 

			if ((tempVal != null) && (tempVal.Length != 0))
			{
				_internalHidden = int.Parse(tempVal);
			}
			// Always true, whatever was posted.
			return true;
		}

		#endregion
		
		#region Properties

		/// <summary>
		/// The version of the WebPlanner assembly.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Editor(typeof(VersionEditor), typeof(UITypeEditor))]
		[Category("About")]
		[Description("The version of the WebPlanner assembly.")]
		[DesignOnly(true)]
		public string About 
		{
			// Combines a fixed product label with the version of the assembly that contains
			// BaseComponent; the property is read-only and hidden from serialization.
			get
			{
				return string.Format("{0} {1}", "WebPlanner2005", typeof(BaseComponent).Assembly.GetName().Version);
			}
		}

		/// <summary>
		/// Options and messages for confirming or notifying the user of certain conditions.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Behavior")]
		[Description("Options and messages for confirming or notifying the user of certain conditions.")]
		[TypeConverter(typeof(PlannerAlertsConverter))]
		public PlannerAlerts Alerts
		{
			get
			{
				return _alerts;
			}
			set
			{
				_alerts = value;
			}
		}

		/// <summary>
		/// A message to display once to the user when the page is next displayed in the browser.
		/// </summary>
		[Browsable(false)]
		[Description("A message to display once to the user when the page is next displayed in the browser.")]
		public string AlertOnce 
		{
			// Stored in ViewState; returns an empty string when nothing was set.
			get
			{
				object _alert = ViewState["AlertOnce"];
				return (_alert == null) ? string.Empty : (string)_alert;
			}
			set
			{
				ViewState["AlertOnce"] = value;
			}
		}

		/// <summary>
		/// Indicates whether the MonthPlanner is to update the thread's current culture based upon
		/// the client browser's preferred language.
		/// </summary>
		[Category("Behavior")]
		[Bindable(true)]
		[Description("Indicates whether the MonthPlanner is to update the thread's current culture based upon the client browser's preferred language.")]
		[DefaultValue(true)]
		public bool AutoDetectCulture 
		{
			// Defaults to true when ViewState holds nothing; a stored value goes through
			// Convert.ToBoolean.
			get
			{
				object autoDetectCulture = ViewState["AutoDetectCulture"];
				return null == autoDetectCulture ? true : Convert.ToBoolean(autoDetectCulture);
			}
			set
			{
				ViewState["AutoDetectCulture"] = value;
			}
		}

		/// <summary>
		/// Indicates if newly-created events are automatically placed in edit mode.
		/// </summary>
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Indicates if newly-created events are automatically placed in edit mode.")]
		public bool AutoEditOnCreate 
		{
			get
			{
				// Defaults to false when ViewState holds nothing; a stored value goes through
				// Convert.ToBoolean.
				object autoEditOnCreate = ViewState["AutoEditOnCreate"];
				return null == autoEditOnCreate ? false : Convert.ToBoolean(autoEditOnCreate);
			}
			set
			{
				ViewState["AutoEditOnCreate"] = value;
			}
		}

		/// <summary>
		/// The background color to which the MonthPlanner is transitioned when using a gradient.
		/// </summary>
		[Category("Appearance")]
		[Description("The background color to which the MonthPlanner is transitioned when using a gradient.")]
		[DefaultValue(typeof(Color), "Empty")]
		public Color BackColorTo
		{
			get
			{
				// Returns Color.Empty when unset, which matches the DefaultValue attribute, so the
				// designer does not write it to markup.
				object backColorTo = ViewState["BackColorTo"];
				return (null == backColorTo) ? Color.Empty : (Color)backColorTo;
			}
			set
			{
				ViewState["BackColorTo"] = value;
			}
		}

		/// <summary>
		/// The background image to display in the MonthPlanner.
		/// </summary>
		[DefaultValue("")]
		[Editor(typeof(ImageUrlEditor), typeof(UITypeEditor))]
		[Bindable(true)]
		[Category("Appearance")]
		[Description("The background image to display in the MonthPlanner.")]
		public string BackgroundImage 
		{
			get
			{
				object backgroundImage = ViewState["BackgroundImage"];
				return (null == backgroundImage) ? string.Empty : (string)backgroundImage;
			}
			set
			{
				ViewState["BackgroundImage"] = value;
			}
		}

		/// <summary>
		/// Whether the client-side JavaScript is cached on the client. 
		/// </summary>
		[Category("Behavior")]
		[Description("Whether the client-side JavaScript is cached on the client.")]
		[DefaultValue(false)]
		public bool CachedScript 
		{
			get
			{
				// Unlike the Convert-based flags above, this casts directly, so the stored object
				// must be a bool.
				object cachedScript = ViewState["CachedScript"];
				return (null == cachedScript ? false : (bool)cachedScript);
			}
			set
			{
				ViewState["CachedScript"] = value;
			}
		}

		/// <summary>
		/// Specifies the path of the client-side JavaScript on the server.
		/// </summary>
		[DefaultValue("")]
		[Category("Behavior")]
		[Description("Specifies the path of the client-side JavaScript on the server.")]
		public string CachedScriptPath 
		{
			get
			{
				object cachedScriptPath = ViewState["CachedScriptPath"];
				return (null == cachedScriptPath) ? string.Empty : (string)cachedScriptPath;
			}
			set
			{
				ViewState["CachedScriptPath"] = value;
			}
		}


		/// <summary>
		/// Client-side events.
		/// </summary>
		[Category("Behavior")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public ClientEvents ClientEvents 
		{
			// Held in a field rather than ViewState; the constructor creates the initial instance.
			get
			{
				return _clientEvents;
			}
			set 
			{
				_clientEvents = value;
			}
		}

		/// <summary>
		/// When true, the database key field is an auto-increment field
		/// </summary>
		[Description("When true, the database key field is an auto-increment field")]
		[Category("Data")]
		public bool AutoIncrementKey 
		{
			get
			{
				// True only when a bool true was stored; unset means false.
				object ik = ViewState["AutoIncKey"];
				return ((ik!=null) && ((bool)ik==true));
			}
			set
			{
				ViewState["AutoIncKey"] = value;
			}
		}

		/// <summary>
		/// Sets the database field to bind the PlannerEvent unique key to.
		/// </summary>
		[Description("Sets the database field to bind the PlannerEvent unique key to.")]
		[Category("Data")]
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		public string KeyField 
		{
			get
			{
				object keyField = ViewState["KeyField"];
				return (null == keyField) ? string.Empty : (string)keyField;
			}
			// Each data-field setter stores the name in ViewState and, once the control is
			// initialized, calls OnDataPropertyChanged, which in DataBoundControl marks the
			// control as needing to bind again. Before initialization the name is only stored.
			set
			{
				ViewState["KeyField"] = value;
				if (Initialized)
				{
					OnDataPropertyChanged();
				}
				
			}
		}

		/// <summary>
		/// Sets the database field to bind the PlannerEvent start time to.
		/// </summary>
		[Description("Sets the database field to bind the PlannerEvent start time to.")]
		[Category("Data")]
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		public string StartTimeField 
		{
			get
			{
				object stTimeField = ViewState["StartTimeField"];
				return (null == stTimeField) ? string.Empty : (string)stTimeField;
			}
			set
			{
				// Same store-then-rebind pattern as KeyField.
				ViewState["StartTimeField"] = value;
				if (Initialized)
				{
					OnDataPropertyChanged();
				}
			}
		}
		

		/// <summary>
		/// Sets the database field to bind the PlannerEvent end time to.
		/// </summary>
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		[Description("Sets the database field to bind the PlannerEvent end time to.")]
		[Category("Data")]
		public string EndTimeField 
		{
			get
			{
				object endTimeField = ViewState["EndTimeField"];
				return (null == endTimeField) ? string.Empty : (string)endTimeField;
			}
			set
			{
				// Same store-then-rebind pattern as KeyField.
				ViewState["EndTimeField"] = value;
				if (Initialized)
				{
					OnDataPropertyChanged();
				}
			}
		}
		
		/// <summary>
		/// Sets the database field to bind the PlannerEvent subject to.
		/// </summary>
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		[Description("Sets the database field to bind the PlannerEvent subject to.")]
		[Category("Data")]
		public string SubjectField 
		{
			get
			{
				object subjectField = ViewState["SubjectField"];
				return (null == subjectField) ? string.Empty : (string)subjectField;
			}
			set
			{
				ViewState["SubjectField"] = value;
				if (Initialized)
				{
					OnDataPropertyChanged();
				}
			}
		}
		
		/// <summary>
		/// Sets the database field to bind the PlannerEvent resource identifier to.
		/// </summary>
		[Description("Sets the database field to bind the PlannerEvent resource identifier to.")]
		[Category("Data")]
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		public string ResourceField 
		{
			get
			{
				object resourceField = ViewState["ResourceField"];
				return (null == resourceField) ? string.Empty : (string)resourceField;
			}
			set
			{
				ViewState["ResourceField"] = value;
				if (Initialized)
				{
					OnDataPropertyChanged();
				}
			}
		}
		
		/// <summary>
		/// Sets the database field to bind the PlannerEvent notes to.
		/// </summary>
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		[Description("Sets the database field to bind the PlannerEvent notes to.")]
		[Category("Data")]
		public string NotesField 
		{
			get
			{
				object notesField = ViewState["NotesField"];
				return (null == notesField) ? string.Empty : (string)notesField;
			}
			set
			{
				ViewState["NotesField"] = value;
				if (Initialized)
				{
					OnDataPropertyChanged();
				}
			}
		}

		/// <summary>
		/// Sets the database field to bind the PlannerEvent first start time in recurrent series to.
		/// </summary>
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		[Category("Data")]
		[Description("Sets the database field to bind the PlannerEvent first start time in recurrent series to.")]
		public string FirstStartTimeField 
		{
			get
			{
				object firststTimeField = ViewState["FirstStartTimeField"];
				return (null == firststTimeField) ? string.Empty : (string)firststTimeField;
			}
			set
			{
				// Same store-then-rebind pattern as KeyField; the same applies to the
				// recurrence-related fields below.
				ViewState["FirstStartTimeField"] = value;
				if (Initialized)
				{
					OnDataPropertyChanged();
				}
			}
		}
		
		/// <summary>
		/// Sets the database field to bind the PlannerEvent first end time in recurrent series to.
		/// </summary>
		[Category("Data")]
		[Description("Sets the database field to bind the PlannerEvent first end time in recurrent series to.")]
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		public string FirstEndTimeField 
		{
			get
			{
				object firstendTimeField = ViewState["FirstEndTimeField"];
				return (null == firstendTimeField) ? string.Empty : (string)firstendTimeField;
			}
			set
			{
				ViewState["FirstEndTimeField"] = value;
				if (Initialized)
				{
					OnDataPropertyChanged();
				}
			}
		}
		
		/// <summary>
		/// Sets the database field to bind the PlannerEvent recurrency descriptor to.
		/// </summary>
		[TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		[Description("Sets the database field to bind the PlannerEvent recurrency descriptor to.")]
		[Category("Data")]
		public string RecurrencyField 
		{
			get
			{
				object recurrencyField = ViewState["RecurrencyField"];
				return (null == recurrencyField) ? string.Empty : (string)recurrencyField;
			}
			set
			{
				ViewState["RecurrencyField"] = value;
			    if (Initialized)
				    OnDataPropertyChanged();
				
			}
		}
		
		/// <summary>
		/// The DataStore providing data to the MonthPlanner.
		/// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Description("The DataStore providing data to the MonthPlanner.")]
		[Browsable(false)]
		[Category("Data")]
		[DefaultValue((string)null)]
		[Bindable(true)]
        public IDataStore DataStore 
		{
			// On the first read with no store assigned, runs OnDataBinding once so a binding
			// expression can assign the store. It then marks the store as bound, so later reads
			// return the result, null included, without binding again.
			get
			{
				if ((null == _dataStore) && !_dataStoreBound)
				{
					this.OnDataBinding(EventArgs.Empty);
					_dataStoreBound = true;
				}
				return _dataStore;
			}
			set
			{
				// A set that arrives during data binding after a store is already bound is
				// ignored, so an earlier assignment is not replaced.
				if (_dataBinding && _dataStoreBound) return;

				// Detaches all eight handlers from the previous store before switching, so a
				// replaced store stops calling into this control and re-setting the same store
				// does not subscribe it twice.
				if (_dataStore != null)
				{
					_dataStore.EventsRetrieved -= new PlannerCollectionEventHandler(EventsRetrievedEventHandler);
					_dataStore.EventDeleted -= new PlannerEventEventHandler(EventDeletedEventHandler);
					_dataStore.EventDeleting -= new PlannerEventDeletingEventHandler(EventDeletingEventHandler);
					_dataStore.EventInserted -= new PlannerEventEventHandler(EventInsertedEventHandler);
					_dataStore.EventInserting -= new PlannerEventInsertingEventHandler(EventInsertingEventHandler);
					_dataStore.EventRetrieved -= new PlannerEventEventHandler(EventRetrievedEventHandler);
					_dataStore.EventUpdated -= new PlannerEventEventHandler(EventUpdatedEventHandler);
					_dataStore.EventUpdating -= new PlannerEventEventHandler(EventUpdatingEventHandler);
				}

				// Null is allowed: the old store is detached and nothing new is attached.
				_dataStore = value;

				if (_dataStore != null)
				{
					_dataStore.EventsRetrieved += new PlannerCollectionEventHandler(EventsRetrievedEventHandler);
					_dataStore.EventDeleted += new PlannerEventEventHandler(EventDeletedEventHandler);
					_dataStore.EventDeleting += new PlannerEventDeletingEventHandler(EventDeletingEventHandler);
					_dataStore.EventInserted += new PlannerEventEventHandler(EventInsertedEventHandler);
					_dataStore.EventInserting += new PlannerEventInsertingEventHandler(EventInsertingEventHandler);
					_dataStore.EventRetrieved += new PlannerEventEventHandler(EventRetrievedEventHandler);
					_dataStore.EventUpdated += new PlannerEventEventHandler(EventUpdatedEventHandler);
					_dataStore.EventUpdating += new PlannerEventEventHandler(EventUpdatingEventHandler);
				}

				// Marks the store as bound even for null, so the getter will not trigger
				// OnDataBinding afterwards.
				_dataStoreBound = true;		
			}

		}
		
        ///<summary>
		///Gets or sets the string that's used to display dates and times.
		///</summary>
		[Category("Appearance")]
		[DefaultValue("")]
		[Description("The format for dates and times displayed in the MonthPlanner.")]
        [NotifyParentProperty(true)]
		public string DateTimeFormat
		{
			get
			{
				// Kept in a field rather than ViewState; it is null until set.
				return _dateTimeFormat;
			}
			set 
			{
				_dateTimeFormat = value;
			}
		}

		/// <summary>
		/// The collection of PlannerEvents in the MonthPlanner.
		/// </summary>
        [Category("Data")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(typeof(BRIRENEX.WebPlanner.Design.PlannerEventCollectionEditor), typeof(UITypeEditor))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public PlannerEventCollection Items
		{
			get
			{
				// Getter only: markup and the designer fill the collection created in the
				// constructor.
				return _events;
			}
		}

		/// <summary>
		/// The style applied to days.
		/// </summary>
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("The style applied to days.")]
		[DefaultValue(null)]
		[Category("Style")]
		[NotifyParentProperty(true)]
		public MonthPlannerStyle DayStyle 
		{
			get
			{
				// Getter only: markup sets sub-properties on the style built in the constructor,
				// which starts as a bold Verdana 8-point black font.
				return _dayStyle;
			}
		}

		/// <summary>
		/// The font used to render the name of the days.
		/// </summary>
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("The font used to render the name of the days.")]
		[DefaultValue(null)]
		[Category("Style")]
		[NotifyParentProperty(true)]
		public MonthPlannerStyle DayHeaderStyle 
		{
			get
			{
				// Getter only, like DayStyle; it starts with a LightSteelBlue background and a
				// Verdana 8-point font.
				return _dayHeaderStyle;
			}
		}
		
		/// <summary>
		/// Set alignment for the day number.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(WebPlannerAlignment.Left)]
		[Bindable(true)]
		[Description("Set alignment for the day number.")]
		public WebPlannerAlignment DayNumberAlignment 
		{
			get
			{
				// Returns Left when unset; otherwise the stored enum value is cast back.
				object _dna = ViewState["DayNumberAlignment"];
				return (_dna==null) ? WebPlannerAlignment.Left : (WebPlannerAlignment)_dna;
			}
			set 
			{
				ViewState["DayNumberAlignment"] = value;
			}
		}
		

		/// <summary>
		/// The default event properties.
		/// </summary>
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[DefaultValue(null)]
		[Category("Appearance")]
		[TypeConverter(typeof(BRIRENEX.WebPlanner.Design.DefaultEventConverter))]		
		public PlannerEvent DefaultEvent
		{
			get
			{
				return _defaultEvent;
			}
			set
			{
				// The value must not be null, since its Owner is read. An event without an owner
				// is attached to this control, while one that already has an owner keeps it.
				_defaultEvent = value;
				if (_defaultEvent.Owner == null) _defaultEvent.Owner = this;
			}
		}
		
		/// <summary>
		/// Mode/options used for the detailed edit form.
		/// </summary>
		[Bindable(true)]
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [NotifyParentProperty(true)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
		public DetailEdit DetailEdit 
		{
			get
			{
				return _detailEdit;
			}
			set 
			{
				_detailEdit = value;
			}
		}

		/// <summary>
		/// Opacity of dragged events.
		/// </summary>
        [Browsable(true)]
        [NotifyParentProperty(true)]
		[DefaultValue(80)]
		[Category("Appearance")]
		[Description("The opacity of dragged events.")]
		public int DragDropOpacity 
		{
			get
			{
				// The boxed field is never null, so this always returns the stored value, which is
				// 80 unless changed.
				object ddo = _dragDropOpacity;
				return (ddo == null ? 80 : (int)ddo);
			}
			set
			{
				// Values outside 0 to 100 are ignored without error; for example, setting 150
				// keeps the old value.
				if ((value <= 100) && (value >= 0))
					_dragDropOpacity = value;
			}
		}

		/// <summary>
		/// Gets the index of the edited item.
		/// </summary>
		[Browsable(false)]
		public int EditedIndex 
		{
			get
			{
				// Read-only from outside; it starts at -1.
				return _editedItemIndex;
			}
		}

		/// <summary>
		/// The manner in which a PlannerEvent is edited.
		/// </summary>
		[DefaultValue(EditType.Popup)]
		[Category("Behavior")]
		[Description("The manner in which a PlannerEvent is edited.")]
		public EditType EditType 
		{
			get
			{
				// Returns Popup when unset.
				object _editType = ViewState["EditType"];
				return (_editType==null) ? EditType.Popup : (EditType)_editType;
			}
			set 
			{
				ViewState["EditType"] = value;
			}
		}

		/// <summary>
		/// Options and text related to the PlannerEvent captions.
		/// </summary>
		[Category("Appearance")]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Options and text related to the PlannerEvent captions.")]
		public CommonCaption EventCaption 
		{
			get
			{
				return _eventCaption;
			}
			set 
			{
				_eventCaption = value;
			}
		}
		

		/// <summary>
		/// Options and text related to PlannerEvent custom hints.
		/// </summary>
		[Category("Appearance")]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Options and text related to PlannerEvent custom hints.")]
		public CommonHint EventHints 
		{
			get
			{
				// Like EventCaption, a field-backed option object created in the constructor and
				// replaceable through the setter.
				return _eventHints;
			}
			set 
			{
				_eventHints = value;
			}
		}		
		#endregion

	}
}
