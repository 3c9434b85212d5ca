/*
 * Provides the navigation controllers for a WebPlanner: an abstract Controller base and two
 * concrete ones, DayController and DisjunctDayController. A controller attaches to a planner
 * through its Planner property. That property tags the planner's mode with the controller's
 * PlannerTypeName and then pushes the controller's settings into it through UpdatePlanner. The
 * concrete controllers keep date, time range and layout settings in fields, and the setters of
 * those settings call UpdatePlanner. UpdatePlanner does nothing while a BeginUpdate/EndUpdate
 * block is open, while ISupportInitialize initialization is running, or while no planner is
 * attached. Settings are carried between requests in ASP.NET session state under keys built per
 * control instance; SaveViewState writes them, and LoadViewState and TrackViewState read them
 * back.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;

using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	#region Controller class
	/// <summary>
	/// Base class for planner controllers.
	/// A planner controller controls all interaction with the planner in terms of navigation.
	/// The Controller class defines the base functionality used in navigation.
 	/// </summary>
	[Designer(typeof(ControllerDesigner))]
    public abstract class Controller : WebControl, IController, ISupportInitialize
	{
		/// <summary>
		/// When true, the Planner setter replaces its planner without clearing the old planner's
		/// Controller property.
		/// </summary>
		private bool _disconnecting = false;
		/// <summary>
		/// Set between BeginInit and EndInit; the derived UpdatePlanner overrides return early
		/// while it is true, so properties applied from markup or the designer do not each trigger
		/// a refresh.
		/// </summary>
		private bool _initializing = false;
		private WebPlanner _planner = null;
		/// <summary>
		/// Nesting depth of BeginUpdate calls; any value above zero makes IsUpdating true and
		/// suppresses UpdatePlanner until EndUpdate brings it back to zero.
		/// </summary>
		private int _updateCount = 0;

		#region Properties
		public abstract DateTime Date
		{
			get;
			set;
		}

		[DesignOnly(true), Category("About")]
		[Description("The version of the WebPlanner assembly.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Editor(typeof(VersionEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string About
		{
			// Builds the designer-only text by joining a fixed product label with the version of
			// the assembly that contains BaseComponent; the property has no setter and is hidden
			// from serialization.
			get
			{
				Type type = typeof(BaseComponent);

				return string.Format("{0} {1}", "WebPlanner2005", type.Assembly.GetName().Version);
			}
		}

		[Browsable(false)]
		public bool Disconnecting
		{
			get
			{
				return _disconnecting;
			}
			set
			{
				_disconnecting = value;
			}
		}

		protected bool Initializing
		{
			get
			{
				return _initializing;
			}
			set
			{
				_initializing = value;
			}
		}


		[Browsable(false)]
		public bool IsUpdating
		{
			get
			{
				return (_updateCount > 0);
			}
		}


		[Browsable(false)]
		public virtual WebPlanner Planner
		{
			// Switching planners detaches the old one first, then stamps the new one's mode with
			// PlannerTypeName and pushes the current settings with UpdatePlanner(false), which
			// raises no designer change notifications.
			get
			{
				return _planner;
			}
			set
			{
				// Assigning the same planner again is a no-op, so the mode is not re-stamped and
				// no update runs.
				if (_planner != value)
				{
					//  Wire up control to planner
					if ((!_disconnecting) && (_planner != null))
						_planner.Controller = null;

					_planner = value;

					if (_planner != null)
					{
						try
						{
							_planner.Mode.PlannerType = this.PlannerTypeName;
						
							UpdatePlanner(false);
						}
						catch (Exception e){
							// Any failure while stamping the mode or updating is rewrapped with
							// the controller type and expected planner type name, keeping the
							// original as the inner exception; the new planner stays assigned even
							// though the setter throws.
							throw new Exception(
								"Controller type " + this.GetType().Name + 
									" must have a corresponding PlannerType class having the name " + this.PlannerTypeName, e);
						}
                
					}
				}
			}
		}

		[Browsable(false)]
		public abstract string PlannerTypeName
		{
			get;
		}


		protected string ViewStateID
		{
			// Forms the prefix for this control's session keys: the naming container's string form
			// and UniqueID joined by a colon, or just UniqueID when there is no container.
			get 
			{
				if (this.NamingContainer != null)
					return string.Format("{0}:{1}", this.NamingContainer, this.UniqueID);
				else
					return this.UniqueID;
			}
		}
		#endregion
		
		#region Obsolete properties
		/// <summary>
		/// The overrides in this region pass through to the base WebControl and exist to carry
		/// Browsable(false), which hides these inherited style properties from the property
		/// browser.
		/// </summary>
		[Browsable(false)]
		public override string AccessKey
		{
			get
			{
				return base.AccessKey;
			}
			set
			{
				base.AccessKey = value;
			}
		}

		[Browsable(false)]
		public override Color BackColor
		{
			get
			{
				return base.BackColor;
			}
			set
			{
				base.BackColor = value;
			}
		}

		[Browsable(false)]
		public override Color BorderColor
		{
			get
			{
				return base.BorderColor;
			}
			set
			{
				base.BorderColor = value;
			}
		}

		[Browsable(false)]
		public override BorderStyle BorderStyle
		{
			get
			{
				return base.BorderStyle;
			}
			set
			{
				base.BorderStyle = value;
			}
		}

		[Browsable(false)]
		public override Unit BorderWidth
		{
			get
			{
				return base.BorderWidth;
			}
			set
			{
				base.BorderWidth = value;
			}
		}

		[Browsable(false)]
		public override string CssClass
		{
			get
			{
				return base.CssClass;
			}
			set
			{
				base.CssClass = value;
			}
		}

		[Browsable(false)]
		public override bool Enabled
		{
			get
			{
				return base.Enabled;
			}
			set
			{
				base.Enabled = true;
			}
		}

		[Browsable(false)]
		public override bool EnableViewState
		{
			get
			{
				return base.EnableViewState;
			}
			set
			{
				base.EnableViewState = true;
			}
		}

		[Browsable(false)]
		public override FontInfo Font
		{
			get
			{
				return base.Font;
			}
		}

		[Browsable(false)]
		public override Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}
			set
			{
				base.ForeColor = value;
			}
		}

		[Browsable(false)]
		public override Unit Height
		{
			get
			{
				return base.Height;
			}
			set
			{
				base.Height = value;
			}
		}

		[Browsable(false)]
		public override short TabIndex
		{
			get
			{
				return base.TabIndex;
			}
			set
			{
				base.TabIndex = value;
			}
		}

		[Browsable(false)]
		public override string ToolTip
		{
			get
			{
				return base.ToolTip;
			}
			set
			{
				base.ToolTip = value;
			}
		}

		[Browsable(false)]
		public override bool Visible
		{
			get
			{
				return base.Visible;
			}
			set
			{
				base.Visible = false;
			}
		}

		[Browsable(false)]
		public override Unit Width
		{
			get
			{
				return base.Width;
			}
			set
			{
				base.Width = value;
			}
		}
		#endregion Obsolete properties

		#region Methods
		/// <summary>
		/// Emits no markup; the controller only drives the planner it is attached to.
		/// </summary>
		protected override void Render(HtmlTextWriter output)
		{
			//  nothing to do
		}

		#region ISupportInitialize interface
		void ISupportInitialize.BeginInit()
		{
			// Marks the start of initialization; the derived classes reimplement only EndInit, so
			// this base BeginInit still handles the start for them.
			_initializing = true;
		}


		public void BeginUpdate()
		{
			// Calls may nest; each must be matched by an EndUpdate before the planner is
			// refreshed.
			_updateCount++;
		}


		void ISupportInitialize.EndInit()
		{
			// Only clears the flag; DayController and DisjunctDayController reimplement
			// ISupportInitialize.EndInit so that it also refreshes the planner.
			_initializing = false;
		}


		public void EndUpdate()
		{
			// Calls with no open BeginUpdate are ignored, so the count never goes negative. For
			// example, after BeginUpdate twice, the first EndUpdate leaves the count at 1 and does
			// nothing; the second brings it to 0 and runs one UpdatePlanner(true) for all the
			// changes made in between.
			if (_updateCount > 0)
			{
				_updateCount--;

				if (_updateCount == 0)
					UpdatePlanner(true);
			}
		}
		#endregion 

		public abstract void Next();
		public abstract void Prev();
		
		
		/// <summary>
		/// Copies the controller's settings onto the attached planner. In the shown overrides,
		/// refreshPlanner only decides whether designer component-change notifications are raised
		/// around the copy.
		/// </summary>
		protected abstract void UpdatePlanner(bool refreshPlanner);
		#endregion

	}
	#endregion Controller class

	#region DayController class
    [ToolboxData("<{0}:DayController runat=server></{0}:DayController>")]
	[ToolboxBitmap(typeof(Controller), "Controller.bmp")]
    public class DayController : Controller, IController, ISupportInitialize
    {
        #region Global variables
        private TimeSpan _activeEndTime;
		private TimeSpan _activeStartTime;
        private DateTime _date;
        private int _dayIncrement;
        private DayMapType _dayMapping;
        private TimeSpan _endTime;
        private int _numberOfDays;
        private TimeSpan _startTime;
        #endregion Global variables


        #region Constructor
        /// <summary>
        /// Defaults: an active zone of 08:00 to 18:00 inside a displayed range of 06:00 to 19:00,
        /// seven days stepping one day at a time, starting today with the time of day stripped.
        /// </summary>
        public DayController()
		{
			//  set default values
            _activeStartTime   = new TimeSpan(8, 0, 0);
            _activeEndTime     = new TimeSpan(18, 0, 0);
            _startTime         = new TimeSpan(6, 0, 0);
            _endTime           = new TimeSpan(19, 0, 0);
            _numberOfDays      = 7;
            _dayIncrement      = 1;
            _dayMapping        = DayMapType.MultiDay;
            _date              = DateTime.Now.Date;
		}
		#endregion Constructor

		#region Properties
		[Description("The end time of the active time zone. Expressed in hours and minutes (24 hour clock).")]
        [DefaultValue((string)null)]
		[TypeConverter(typeof(Design.TimeSpanConverter))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public TimeSpan ActiveEndTime
        {
            get
            {
				return _activeEndTime;
            }
            set
            {
				_activeEndTime = value;
                // Refreshes even when the value has not changed; the same holds for
                // ActiveStartTime, StartTime and EndTime.
                UpdatePlanner(true);
            }
        }


		[Description("The start time of the active time zone. Expressed in hours and minutes (24 hour clock).")]
        [DefaultValue((string)null)]
		[TypeConverter(typeof(Design.TimeSpanConverter))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public TimeSpan ActiveStartTime
        {
            get
            {
				return _activeStartTime;
            }
            set
            {
				_activeStartTime = value;
                UpdatePlanner(true);
            }
        }


		[Description("The initial date to be displayed in the WebPlanner.")]
		[DefaultValue((string)null)]
		[RefreshProperties(RefreshProperties.All)]
		[NotifyParentProperty(true)]
        public override DateTime Date
        {
            get
            {
                return _date;
            }
            set
            {
                // Only the day part is kept and compared, so assigning 14:30 on the date already
                // shown changes nothing and triggers no refresh.
                if (_date != value.Date)
                {
                    _date = value.Date;
                    UpdatePlanner(true);
                }
            }
        }


		[DefaultValue(1)]
        public int DayIncrement
        {
            get
            {
                return _dayIncrement;
            }
            set
            {
                // Zero or negative values throw, because Prev already negates the step to go
                // backwards. The setter does not refresh the planner; the new step takes effect on
                // the next Next or Prev.
                if (value <= 0)
                    throw new ArgumentOutOfRangeException("DayIncrement", value, "Please specify a value larger than zero.");

                _dayIncrement = value;
            }
        }


		[DefaultValue(DayMapType.MultiDay)]
		public DayMapType DayMapping
        {
            get
            {
                return _dayMapping;
            }
            set
            {
                if (_dayMapping != value)
                {
                    _dayMapping = value;
                    UpdatePlanner(true);
                }
            }
        }


		[Description("The end time of the displayed time zone. Expressed in hours and minutes (24 hour clock).")]
        [DefaultValue((string)null)]
		[TypeConverter(typeof(Design.TimeSpanConverter))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public TimeSpan EndTime
        {
            get
            {
                return _endTime;
            }
            set
            {
                _endTime = value;
                UpdatePlanner(true);
            }
        }


        [DefaultValue(7)]
		[Description("The number of days to be displayed in the WebPlanner.")]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public int NumberOfDays
        {
            get
            {
                return _numberOfDays;
            }
            set
            {
                // The range check runs only when the value differs from the current one; a valid
                // new value triggers a refresh.
                if (_numberOfDays != value)
                {
                    if (value <= 0)
                        throw new ArgumentOutOfRangeException("NumberOfDays", value, "Please specify a value larger than zero.");

                    _numberOfDays = value;
                    UpdatePlanner(true);
                }
            }
        }


		public override string PlannerTypeName
		{
			get
			{
				// Stamped into Planner.Mode.PlannerType when a planner is attached; the Planner
				// setter's error text says a PlannerType class with this name must exist.
				return "Day";
			}
		}


		[Description("The start time of the displayed time zone. Expressed in hours and minutes (24 hour clock).")]
        [DefaultValue((string)null)]
		[TypeConverter(typeof(Design.TimeSpanConverter))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public TimeSpan StartTime
        {
            get
            {
                return _startTime;
            }
            set
            {
                _startTime = value;
                UpdatePlanner(true);
            }
        }
		#endregion Properties

		#region Methods
		#region Protected Methods
		protected void LoadFromViewState()
		{
			// Reads the session entries that SaveViewState wrote. A missing key leaves the field
			// at its current value, so a first request keeps the constructor defaults. Nothing is
			// read in design mode.
			if (!this.DesignMode)
			{        
				HttpSessionState session = HttpContext.Current.Session;
				object obj         = null;

				// state for this controller
				obj = session[this.ViewStateID + "Date"];
				if (obj != null)
					_date = Convert.ToDateTime(obj);

				obj = session[this.ViewStateID + "DayIncrement"];
				if (obj != null)
					_dayIncrement = Convert.ToInt32(obj);

				obj = session[this.ViewStateID + "DayMapping"];
				// These are unboxing casts, so the session entry must hold a DayMapType or
				// TimeSpan exactly, as SaveViewState stores them; Date and the integers go through
				// Convert instead.
				if (obj != null)
					_dayMapping = (DayMapType)obj;

				obj = session[this.ViewStateID + "NumberOfDays"];
				if (obj != null)
					_numberOfDays = Convert.ToInt32(obj);

				obj = session[this.ViewStateID + "ActiveEndTime"];
				if (obj != null)
					_activeEndTime = (TimeSpan)obj;

				obj = session[this.ViewStateID + "ActiveStartTime"];
				if (obj != null)
					_activeStartTime = (TimeSpan)obj;

				obj = session[this.ViewStateID + "EndTime"];
				if (obj != null)
					_endTime = (TimeSpan)obj;

				obj = session[this.ViewStateID + "StartTime"];
				if (obj != null)
					_startTime = (TimeSpan)obj;

			}
		}
		#endregion Protected Methods

		#region Public Methods
		#region ISupportInitialize interface
		void ISupportInitialize.EndInit()
		{
			// Clears the initializing flag and then applies all properties set during
			// initialization in a single refresh.
			this.Initializing = false;
			
			UpdatePlanner(true);
		}
		#endregion

		public override void Next()
		{
			// Moves by the configured step; with the date on the 10th and DayIncrement 7, Next
			// gives the 17th and Prev from the 10th gives the 3rd.
			_date = _date.AddDays(_dayIncrement);
			UpdatePlanner(true);
		}


		public override void Prev()
		{
			_date = _date.AddDays(-_dayIncrement);
			UpdatePlanner(true);
		}


		protected override void UpdatePlanner(bool refreshPlanner)
		{
			// Nothing is written while a BeginUpdate block is open, during initialization, or
			// before a planner is attached; EndUpdate, EndInit and the Planner setter each call
			// this again once the guard is lifted.
			if (this.IsUpdating || this.Initializing || this.Planner == null)
				return;

			IComponentChangeService ccService = null;
			
			// The change service is looked up only when a refresh was requested and the control is
			// sited, which is the case on a design surface; the Changing and Changed calls bracket
			// the edits so the designer registers the planner as modified.
			if ((refreshPlanner) && (this.Site != null))
			{
				ccService = (IComponentChangeService)this.Site.GetService(typeof(IComponentChangeService));
				if (ccService != null)
					ccService.OnComponentChanging(this.Planner, null);
			}
            
			
			this.Planner.Mode.CurrentDate = _date;
			// The displayed and active time ranges are converted to planner cell positions; starts
			// pass false and ends pass true to the conversion helpers.
			this.Planner.Display.StartPosition = WebPlannerUtil.TimeSpanToCell(this.Planner, _startTime, false);
			this.Planner.Display.EndPosition = WebPlannerUtil.TimeSpanToCell(this.Planner, _endTime, true);
			
			this.Planner.Display.ActiveStartPosition = WebPlannerUtil.ActiveTimeSpanToCell(this.Planner, _activeStartTime, false);
			this.Planner.Display.ActiveEndPosition = WebPlannerUtil.ActiveTimeSpanToCell(this.Planner, _activeEndTime, true);

			this.Planner.Mode.DayMapping = _dayMapping;

			// Derives the position layout from the mapping. With 3 resources and 7 days: MultiDay
			// gives 7 positions and no grouping; MultiDayResource gives 21 positions in groups of
			// 3; MultiResourceDay gives 21 positions in groups of 7; MultiResource gives 3
			// positions and ignores NumberOfDays. A mapping outside these four leaves the
			// positions unchanged.
			switch (this.Planner.Mode.DayMapping)
			{
				case DayMapType.MultiDay:
					this.Planner.PositionsPerGroup = 0;
					this.Planner.Positions.SetCount(_numberOfDays);
					break;
				case DayMapType.MultiDayResource:
					this.Planner.PositionsPerGroup = this.Planner.Resources.Count;
					this.Planner.Positions.SetCount(this.Planner.Resources.Count * _numberOfDays);
					break;
				case DayMapType.MultiResourceDay:
					this.Planner.PositionsPerGroup = _numberOfDays;
					this.Planner.Positions.SetCount(this.Planner.Resources.Count * _numberOfDays);
					break;
				case DayMapType.MultiResource:
					this.Planner.PositionsPerGroup = 0;
					this.Planner.Positions.SetCount(this.Planner.Resources.Count);
					break;
			}
			
			// Sent only if OnComponentChanging was sent above, so the two notifications always
			// come as a pair.
			if (ccService != null)
				ccService.OnComponentChanged(this.Planner, null, null, null);
		}
		#endregion Public Methods

		#region ISupportInitialize Overrides
		#region Protected Overrides
		protected override void LoadViewState(object savedState)
		{
            // Base view state is restored first, then the controller fields are reloaded from
            // session on top of it.
            base.LoadViewState(savedState);

			this.LoadFromViewState();
		}


	
		protected override object SaveViewState()
		{
			// Writes all eight settings into session state under the ViewStateID prefix, using the
			// same keys that LoadFromViewState reads; the base view state is returned as usual.
			if (!this.DesignMode)
			{
				HttpSessionState session = HttpContext.Current.Session;
				session = HttpContext.Current.Session;
				
				// state for this controller
				session[this.ViewStateID + "Date"] = _date;
				session[this.ViewStateID + "DayIncrement"] = _dayIncrement;
				session[this.ViewStateID + "DayMapping"] = _dayMapping;
				session[this.ViewStateID + "NumberOfDays"] = _numberOfDays;
				session[this.ViewStateID + "ActiveEndTime"] = _activeEndTime;
				session[this.ViewStateID + "ActiveStartTime"] = _activeStartTime;
				session[this.ViewStateID + "EndTime"] = _endTime;
				session[this.ViewStateID + "StartTime"] = _startTime;
			}

            return base.SaveViewState();
        }
		
		
		protected override void TrackViewState()
		{
            // Session settings are loaded before tracking starts. In design mode neither the load
            // nor base tracking runs.
            if (!this.DesignMode)
            {
                LoadFromViewState();
                base.TrackViewState();
            }
		}
		#endregion
		#endregion ISupportInitialize Overrides
		#endregion
    }
    #endregion DayController class

	#region DisjunctDayController class
    [ToolboxData("<{0}:DisjunctDayController runat=server></{0}:DisjunctDayController>")]
	[ToolboxBitmap(typeof(Controller), "Controller.bmp")]
    public class DisjunctDayController : Controller, IController, ISupportInitialize
    {
        #region Global variables
        private TimeSpan _activeEndTime;
		private TimeSpan _activeStartTime;
        private DateTime _date;
        private int _dayIncrement;
        private DayMapType _dayMapping;
        private TimeSpan _endTime;
        private int _numberOfDays;
        private TimeSpan _startTime;
		private DateItemCollection _dateItems;
		#endregion Global variables

        #region Constructor
		/// <summary>
		/// Uses the same defaults as DayController and adds an empty date list. The layout is
		/// driven by that list rather than by NumberOfDays or DayMapping.
		/// </summary>
		public DisjunctDayController()
		{
			//  set default values
            _activeStartTime   = new TimeSpan(8, 0, 0);
            _activeEndTime     = new TimeSpan(18, 0, 0);
            _startTime         = new TimeSpan(6, 0, 0);
            _endTime           = new TimeSpan(19, 0, 0);
            _numberOfDays      = 7;
            _dayIncrement      = 1;
            _dayMapping        = DayMapType.MultiDay;
            _date              = DateTime.Now.Date;
			_dateItems = new DateItemCollection();

			// Inserting or removing a date re-runs UpdatePlanner(true), so the planner's position
			// count follows the collection size.
			_dateItems.OnInserted += new CollectionChangeEventHandler(CollectionChanghed);
			_dateItems.OnRemoved += new CollectionChangeEventHandler(CollectionChanghed);
		}
		#endregion Constructor

		#region Properties
		[Description("The end time of the active time zone. Expressed in hours and minutes (24 hour clock).")]
        [DefaultValue((string)null)]
		[TypeConverter(typeof(Design.TimeSpanConverter))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public TimeSpan ActiveEndTime
        {
            get
            {
				return _activeEndTime;
            }
            set
            {
				_activeEndTime = value;
                UpdatePlanner(true);
            }
        }


		[Description("The start time of the active time zone. Expressed in hours and minutes (24 hour clock).")]
        [DefaultValue((string)null)]
		[TypeConverter(typeof(Design.TimeSpanConverter))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public TimeSpan ActiveStartTime
        {
            get
            {
				return _activeStartTime;
            }
            set
            {
				_activeStartTime = value;
                UpdatePlanner(true);
            }
        }


		[Description("The initial date to be displayed in the WebPlanner.")]
		[DefaultValue((string)null)]
		[RefreshProperties(RefreshProperties.All)]
		[NotifyParentProperty(true)]
		[Browsable(false)]
        public override DateTime Date
        {
            get
            {
                return _date;
            }
            set
            {
                if (_date != value.Date)
                {
                    _date = value.Date;
                    UpdatePlanner(true);
                }
            }
        }


		[DefaultValue(1)]
		[Browsable(false)]
        public int DayIncrement
        {
            get
            {
                return _dayIncrement;
            }
            set
            {
                if (value <= 0)
                    throw new ArgumentOutOfRangeException("DayIncrement", value, "Please specify a value larger than zero.");

                _dayIncrement = value;
            }
        }


		[Description("The end time of the displayed time zone. Expressed in hours and minutes (24 hour clock).")]
        [DefaultValue((string)null)]
		[TypeConverter(typeof(Design.TimeSpanConverter))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public TimeSpan EndTime
        {
            get
            {
                return _endTime;
            }
            set
            {
                _endTime = value;
                UpdatePlanner(true);
            }
        }


		public override string PlannerTypeName
		{
			get
			{
				// Stamped into the planner mode when this controller is attached, in the same way
				// as DayController's "Day".
				return "Disjunct Day";
			}
		}


		[Description("The start time of the displayed time zone. Expressed in hours and minutes (24 hour clock).")]
        [DefaultValue((string)null)]
		[TypeConverter(typeof(Design.TimeSpanConverter))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
        public TimeSpan StartTime
        {
            get
            {
                return _startTime;
            }
            set
            {
                _startTime = value;
                UpdatePlanner(true);
            }
        }


		/// <summary>
		/// Returns the live collection and has no setter; the designer edits its contents in place,
		/// and it is persisted as inner markup content.
		/// </summary>
		[Description("Collection holding the dates to be viewed in the WebPlanner.")]
		[DefaultValue((string)null)]
		[Editor(typeof(DateItemCollectionEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[RefreshProperties(RefreshProperties.All), NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DateItemCollection Dates
		{
			get
			{
				return _dateItems;
			}
		}
		#endregion Properties

		#region Methods
		public DateTime GetFirstDay()
		{
			// Returns the date of the first item in collection order, not the earliest date. An
			// empty list gives DateTime.MinValue, which pairs with GetLastDay's MaxValue to span
			// every date.
			if (_dateItems.Count > 0)
				return ((DateItem)_dateItems[0]).Date;

			return DateTime.MinValue;
		}


		public DateTime GetLastDay()
		{
			// Returns the date of the last item in collection order; an empty list gives
			// DateTime.MaxValue.
			if (_dateItems.Count > 0)
				return ((DateItem)_dateItems[_dateItems.Count - 1]).Date;

			return DateTime.MaxValue;
		}


		#region ISupportInitialize interface
		void ISupportInitialize.EndInit()
		{
			// Clears the initializing flag and applies everything set during initialization,
			// including dates added from markup, in one refresh.
			this.Initializing = false;
			
			UpdatePlanner(true);
		}
		#endregion

		public override void Next()
		{
			// Shifts only the planner's current date by DayIncrement; the set of positions still
			// comes from Dates.
			_date = _date.AddDays(_dayIncrement);
			UpdatePlanner(true);
		}


		public override void Prev()
		{
			_date = _date.AddDays(-_dayIncrement);
			UpdatePlanner(true);
		}


		protected override void UpdatePlanner(bool refreshPlanner)
		{
			// Uses the same guard and designer notification bracketing as
			// DayController.UpdatePlanner.
			if (this.IsUpdating || this.Initializing || this.Planner == null)
				return;

			IComponentChangeService ccService = null;
			
			if ((refreshPlanner) && (this.Site != null))
			{
				ccService = (IComponentChangeService)this.Site.GetService(typeof(IComponentChangeService));
				if (ccService != null)
					ccService.OnComponentChanging(this.Planner, null);
			}
            
			
			this.Planner.Mode.CurrentDate = _date;
			this.Planner.Display.StartPosition = WebPlannerUtil.TimeSpanToCell(this.Planner, _startTime, false);
			this.Planner.Display.EndPosition = WebPlannerUtil.TimeSpanToCell(this.Planner, _endTime, true);
			
			this.Planner.Display.ActiveStartPosition = WebPlannerUtil.ActiveTimeSpanToCell(this.Planner, _activeStartTime, false);
			this.Planner.Display.ActiveEndPosition = WebPlannerUtil.ActiveTimeSpanToCell(this.Planner, _activeEndTime, true);


			// The mapping is always MultiDay with one ungrouped position per entry in Dates; the
			// stored _dayMapping and _numberOfDays do not enter into it. For example, three dates
			// give three positions whatever NumberOfDays holds.
			this.Planner.Mode.DayMapping = DayMapType.MultiDay;

			this.Planner.PositionsPerGroup = 0;
			this.Planner.Positions.SetCount(Dates.Count);
			
			if (ccService != null)
				ccService.OnComponentChanged(this.Planner, null, null, null);
		}
		#endregion Methods

		#region ISupportInitialize Overrides
		#region Protected Methods
		protected void LoadFromViewState()
		{        
			// Reads the same eight session keys as DayController under this control's ViewStateID
			// prefix, and likewise leaves any field whose key is missing untouched.
			HttpSessionState session = HttpContext.Current.Session;
			object obj         = null;

			// state for this controller
			obj = session[this.ViewStateID + "Date"];
			if (obj != null)
				_date = Convert.ToDateTime(obj);

			obj = session[this.ViewStateID + "DayIncrement"];
			if (obj != null)
				_dayIncrement = Convert.ToInt32(obj);

			obj = session[this.ViewStateID + "DayMapping"];
			if (obj != null)
				_dayMapping = (DayMapType)obj;

			obj = session[this.ViewStateID + "NumberOfDays"];
			if (obj != null)
				_numberOfDays = Convert.ToInt32(obj);

			obj = session[this.ViewStateID + "ActiveEndTime"];
			if (obj != null)
				_activeEndTime = (TimeSpan)obj;

			obj = session[this.ViewStateID + "ActiveStartTime"];
			if (obj != null)
				_activeStartTime = (TimeSpan)obj;

			obj = session[this.ViewStateID + "EndTime"];
			if (obj != null)
				_endTime = (TimeSpan)obj;

			obj = session[this.ViewStateID + "StartTime"];
			if (obj != null)
				_startTime = (TimeSpan)obj;
		}
		#endregion Protected Methods

		#region Protected Overrides
		protected override void LoadViewState(object savedState)
		{
            base.LoadViewState(savedState);

			this.LoadFromViewState();
		}


	
		protected override object SaveViewState()
		{
			// Writes all eight settings to session state under this control's prefix before
			// returning the base view state; Dates is not written to session.
			HttpSessionState session = HttpContext.Current.Session;
			session = HttpContext.Current.Session;
			
			// state for this controller
			session[this.ViewStateID + "Date"] = _date;
			session[this.ViewStateID + "DayIncrement"] = _dayIncrement;
			session[this.ViewStateID + "DayMapping"] = _dayMapping;
			session[this.ViewStateID + "NumberOfDays"] = _numberOfDays;
			session[this.ViewStateID + "ActiveEndTime"] = _activeEndTime;
			session[this.ViewStateID + "ActiveStartTime"] = _activeStartTime;
			session[this.ViewStateID + "EndTime"] = _endTime;
			session[this.ViewStateID + "StartTime"] = _startTime;

            return base.SaveViewState();
        }
		
		
		protected override void TrackViewState()
		{
            // Loads the session settings before tracking begins; in design mode neither step runs.
            if (!this.DesignMode)
            {
                LoadFromViewState();
                base.TrackViewState();
            }
		}
		#endregion Protected Overrides
		#endregion ISupportInitialize Overrides

		#region Event handlers
		private void CollectionChanghed(object sender, CollectionChangeEventArgs e)
		{
			// Handles both insertions and removals from Dates by pushing the new position count to
			// the planner.
			UpdatePlanner(true);
		}
		#endregion
    }
	#endregion DisjunctDayController class
}
