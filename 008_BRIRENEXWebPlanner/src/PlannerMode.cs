/*
 * Holds a planner's date range, week settings and selected planner type, and hands nearly all date
 * and layout work to that type. A process-wide dictionary maps type names to PlannerType
 * instances, and the static constructor registers the nine built-in types before any PlannerMode
 * exists. Each mode keeps one of these instances in _plannerType, chosen by name through the
 * PlannerType property. PeriodStartDate and PeriodEndDate store raw values that the current type
 * adjusts on every read. The internal methods at the end forward to that same type, several
 * passing this mode along.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing.Design;
using System.Runtime.Serialization;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	[TypeConverter(typeof(PlannerModeConverter))]
	[Serializable()]
	public class PlannerMode : ISerializable
	{
		// Private class members.
		private static HybridDictionary _plannerTypes;
		private DateTime _currentDate;
		private DayMapType _dayMapping;
		private string _dateTimeFormat;
		private int _numberOfWeeksToShow;
		private DateTime _periodEndDate;
		private DateTime _periodStartDate;
		private PlannerType _plannerType;
		private DayOfWeek _weekStart;
		/// <summary>
		/// The default constructor looks up this name. It must match the Name of a type registered
		/// in the static constructor, or every new PlannerMode throws ArgumentException.
		/// </summary>
		private const string DefaultPlannerTypeName = "Day";
		private const int DefaultWeeksToShow = 4;

		#region ** PLANNER TYPE METHODS AND PROPERTIES **


		/// <summary>
		/// This runs once before the class is first used. RegisterPlannerType rejects duplicate
		/// names, so two built-ins sharing a Name would make this constructor throw, and the class
		/// would then fail with TypeInitializationException.
		/// </summary>
		static PlannerMode()
		{
			// Build the planner types dictionary.
			_plannerTypes = new HybridDictionary();
			// Built-in PlannerType.Day.
			RegisterPlannerType(new PlannerTypeDay());
			// Built-in PlannerType.DayPeriod.
			RegisterPlannerType(new PlannerTypeDayPeriod());
			// Built-in PlannerType.HalfDayPeriod.
			RegisterPlannerType(new PlannerTypeHalfDayPeriod());
			// Built-in PlannerType.Week.
			RegisterPlannerType(new PlannerTypeWeek());
			// Built-in PlannerType.Month.
			RegisterPlannerType(new PlannerTypeMonth());
			// Built-in PlannerType.MultiMonth.
			RegisterPlannerType(new PlannerTypeMultiMonth());
			// Built-in PlannerType.Timeline.
			RegisterPlannerType(new PlannerTypeTimeline());
			// Built-in PlannerType.ActiveDay.
			RegisterPlannerType(new PlannerTypeActiveDay());
			// Built-in PlannerType.DisjunctDay.
			RegisterPlannerType(new PlannerTypeDisjunctDay());
		}

		public static HybridDictionary PlannerTypes
		{
			// This returns the dictionary itself, so entries changed through it affect
			// FindPlannerType and every PlannerMode.
			get{return _plannerTypes;}
		}

		public static PlannerType FindPlannerType(string plannerTypeName)
		{
			// The lookup uses the exact key. A HybridDictionary built without arguments compares
			// keys case-sensitively, so 'day' does not find 'Day'.
			if (_plannerTypes.Contains(plannerTypeName))
				return (PlannerType)(_plannerTypes[plannerTypeName]);
			else
				throw new ArgumentException(string.Format("PlannerType '{0}' has not been registered.", plannerTypeName));
		}

		public static void RegisterPlannerType(PlannerType plannerType)
		{
			// Registration is keyed on plannerType.Name. A second instance with the same Name is
			// refused with ArgumentException, and the first registration stays in place.
			if (_plannerTypes.Contains(plannerType.Name))
				throw new ArgumentException(string.Format("PlannerType '{0}' has already been registered.", plannerType.Name));
			_plannerTypes.Add(plannerType.Name, plannerType);
		}
		#endregion

		#region ** INIT AND LOAD **

		public PlannerMode()
		{	
			// Initialize the class members to the default (HardCoded) values.
			_currentDate = DateTime.Now.Date;
			_dateTimeFormat = string.Empty;
			_dayMapping = DayMapType.MultiDay;
			_numberOfWeeksToShow = DefaultWeeksToShow;
			// Start and current date are both today at midnight, and the end is the next midnight.
			// For example, a mode created at 15:30 on a Tuesday starts at Tuesday 00:00 and ends
			// at Wednesday 00:00.
			_periodStartDate = _currentDate;
			// Default for period end date is _currentDate + 1 day.  Because the
			// period end date property does not always relate to what is
			// actually displayed on the planner we add one day; this is because
			// for most planner types (Day, for example) the periodEnd date is actually
			// noninclusive of the end date.
			_periodEndDate = (DateTime.Now.AddDays(1)).Date;
			_plannerType = FindPlannerType(DefaultPlannerTypeName);
			_weekStart = DayOfWeek.Sunday;
		}

		protected PlannerMode(SerializationInfo info, StreamingContext context)
		{
			// Values are read by key, so the order here need not match GetObjectData. A stream
			// missing any of these keys makes the matching Get call throw SerializationException.
			_currentDate = info.GetDateTime("CurrentDate");
			_dayMapping = (DayMapType)info.GetValue("DayMapping", typeof(DayMapType));
			_dateTimeFormat = info.GetString("DateTimeFormat");
			// This is assigned straight to the field, so the positive-value check in the
			// NumberOfWeeksToShow setter does not apply to deserialized data.
			_numberOfWeeksToShow = info.GetInt32("NumberOfWeeksToShow");
			_periodEndDate = info.GetDateTime("PeriodEndDate");
			_periodStartDate = info.GetDateTime("PeriodStartDate");
			_plannerType = (PlannerType)info.GetValue("PlannerType", typeof(PlannerType));
			_weekStart = (DayOfWeek)info.GetValue("WeekStart", typeof(DayOfWeek));
		}

		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("CurrentDate", _currentDate);
			info.AddValue("DateTimeFormat", _dateTimeFormat);
			info.AddValue("DayMapping", _dayMapping);
			info.AddValue("NumberOfWeeksToShow", _numberOfWeeksToShow);
			info.AddValue("PeriodStartDate", _periodStartDate);
			info.AddValue("PeriodEndDate", _periodEndDate);
			// The PlannerType object itself is written, not its name, so its class must be
			// serializable for the graph to serialize.
			info.AddValue("PlannerType", _plannerType);
			info.AddValue("WeekStart", _weekStart);
		}
		#endregion

		// Public interface methods and properties.
		[DefaultValue(null)]
		[Description("The beginning date of the mode.")]
		[NotifyParentProperty(true)]
		public DateTime CurrentDate
		{
			get{return _currentDate;}
			set{_currentDate = value;}
		}
		
		[DefaultValue("")]
		[Description("The format for dates and times displayed in the WebPlanner.")]
		[NotifyParentProperty(true)]
		public string DateTimeFormat
		{
			get{return _dateTimeFormat;}
			set{_dateTimeFormat = value;}
		}

		[DefaultValue(DayMapType.MultiDay)]
		[Description("For Day mode, how columns are to be organized in regards to resources and dates. Note that this affects PlannerType 'Day' only.")]
		[NotifyParentProperty(true)]
        [RefreshProperties(RefreshProperties.All)]
		public DayMapType DayMapping
		{
			get{return _dayMapping;}
			set{_dayMapping = value;}
		}

		[DefaultValue(DefaultWeeksToShow)]
		[Description("The number of weeks to show in Week mode.")]
		[NotifyParentProperty(true)]
		public int NumberOfWeeksToShow
		{
			get{return _numberOfWeeksToShow;}
			set
			{
				// Zero and negative counts throw ArgumentOutOfRangeException and keep the old
				// value. 1 is the smallest accepted count, and there is no upper limit.
				if (value <= 0)
					throw new ArgumentOutOfRangeException("NumberOfWeeksToShow", 
						value, "Please specify a value larger than zero.");
				_numberOfWeeksToShow = value;
			}
		}
		
		[DefaultValue(null)]
		[Description("The end date of the period displayed in the WebPlanner.")]
		[NotifyParentProperty(true)]
		public DateTime PeriodEndDate
		{
			// The getter returns the current type's adjustment of the stored value, so a read
			// right after a set can give a different date. Switching PlannerType changes the
			// result without touching _periodEndDate.
			get{return _plannerType.PeriodEndDate(this, _periodEndDate);}
			set{_periodEndDate = value;}
		}

		[DefaultValue(null)]
		[Description("The beginning of the period displayed in the WebPlanner.")]
		[NotifyParentProperty(true)]
		public DateTime PeriodStartDate
		{
			// This follows the same pattern as PeriodEndDate: the setter stores the raw date, and
			// the getter asks _plannerType for the start to use.
			get{return _plannerType.PeriodStartDate(this, _periodStartDate);}
			set{_periodStartDate = value;}
		}

		[DefaultValue("Day")]
		[Description("Set the WebPlanner Type.")]
		[NotifyParentProperty(true)]
		[RefreshProperties(RefreshProperties.All)]
		[Browsable(true)]
		[TypeConverter(typeof(PlannerTypeConverter))]
		public string PlannerType
		{
			get{return _plannerType.Name;}
			set
			{
				// The lookup runs only when the name changes. An unknown name throws
				// ArgumentException from FindPlannerType and leaves the previous type in place.
				if (_plannerType.Name != value)
					_plannerType = FindPlannerType(value);
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal PlannerType PlannerTypeInstance
		{
			get{return _plannerType;}
		}

		[DefaultValue(true)]
		[Description("Indicates whether the time of day is displayed by the current planner type.")]
		[NotifyParentProperty(true)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool TimeOfDayDisplayed
		{
			// This is read-only and hidden from the designer because the value comes from the
			// selected planner type.
			get{return _plannerType.TimeOfDayDisplayed;}
		}

		[DefaultValue(DayOfWeek.Sunday)]
		[Description("The first day of the week.")]
		[NotifyParentProperty(true)]
		public DayOfWeek WeekStart
		{
			get{return _weekStart;}
			set{_weekStart = value;}
		}

		// Perform some of the following only upon request.
		internal string GetCaptionTimeString(WebPlanner planner, PlannerEvent plannerEvent)
		{
            // Enforce granularity.
            plannerEvent.SetPrecision();

            // The caption is built only after SetPrecision has run on the same event object, so
            // the planner type sees the event as that call left it.
            return _plannerType.GetCaptionTimeString(planner, plannerEvent);
		}

		internal DateTime GetEventTime(WebPlanner planner, PlannerEvent plannerEvent, TimeBoundaries boundaryToCalculate)
		{
			return _plannerType.GetEventTime(planner, plannerEvent, boundaryToCalculate);
		}

		internal string GetItemEndTimeString(PlannerEvent item, PlannerDisplay display)
		{
			return _plannerType.GetItemEndTimeString(item, this, display);
		}

		internal string GetItemStartTimeString(PlannerEvent item, PlannerDisplay display)
		{
			return _plannerType.GetItemStartTimeString(item, this, display);
		}

		/// <summary>
		/// Unlike the other forwarding members this one is public; index and position reach the
		/// planner type unchanged, along with this mode.
		/// </summary>
		public TimeStrings GetTimeStrings(int index, int position, PlannerDisplay display, PlannerSideBar sideBar)
		{
			return _plannerType.GetTimeStrings(index, position, this, display, sideBar);
		}
		
		internal DateTime PlacementBeginPeriod(WebPlanner planner)
		{
			return _plannerType.PlacementBeginPeriod(planner);
		}

		internal DateTime PlacementEndPeriod(WebPlanner planner)
		{
			return _plannerType.PlacementEndPeriod(planner);
		}

		internal void SetEventTime(WebPlanner planner, PlannerEvent plannerEvent, TimeBoundaries boundaryToSet, DateTime timeValue)
		{
			_plannerType.SetEventTime(planner, plannerEvent, boundaryToSet, timeValue);
		}

		internal void SetPosition(WebPlanner planner, PlannerEvent item)
		{
			_plannerType.SetPosition(planner, item);
		}
		
		internal DateTime StartOfMonth()
		{
			return _plannerType.StartOfMonth(this);
		}

		internal void UpdateCaptions(WebPlanner planner)
		{
			// The name changes here: UpdateCaptions calls the type's SetCaptions.
			_plannerType.SetCaptions(planner);
		}

		internal void UpdateDisplayBoundaries(WebPlanner planner)
		{
			_plannerType.UpdateDisplayBoundaries(planner);
		}
		
		internal int UpdateItemEndOffset(WebPlanner planner, PlannerEvent item, int itemEnd, int itemPos)
		{
			return _plannerType.UpdateItemEndOffset(planner, item, itemEnd, itemPos);
		}
		
		internal void UpdateItemTimes(PlannerDisplay display, PlannerEvent item)
		{
			_plannerType.UpdateItemTimes(this, display, item);
		}
	}
}
