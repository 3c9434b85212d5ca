/*
 * Holds one scheduled item of a planner control: its times, cell span, layer, resource, colours,
 * caption, notes lines, edit permissions and extra data columns. Times and layout are worked out
 * through the IPlanner owner. When the owner reports CalculateEventTimes, Positions or
 * CalculateEventPrecision, the event passes itself to the owner's GetEventTime, SetEventTime,
 * SetPosition or SetPrecision. Otherwise it keeps its own stored times. An owner must be assigned
 * before the time accessors and update methods run, because CheckOwner throws when it is null. The
 * type round-trips through ISerializable with matching keys, copies itself through CopyTo or
 * Clone, and builds HTML anchors, some of which post back to the owning MonthPlanner or
 * WebPlanner.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Runtime.Serialization;
using System.Collections;
using System.Collections.Specialized;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Text;
using System.Drawing;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// The protected constructor and GetObjectData must use the same key names and value types, so
	/// a new persisted field has to be added to both or deserialization fails with a missing key.
	/// </summary>
	[Serializable(), System.ComponentModel.TypeConverter(typeof(PlannerEventConverter))]
	public class PlannerEvent : ICloneable,ISerializable
	{
		/// <summary>
		/// Offsets and precisions are written by the owner through the internal properties. They
		/// are serialized, but neither CopyTo nor Clone carries them to a copy.
		/// </summary>
		private int _beginOffset = 0;
		private int _beginPrecision = 0;
		/// <summary>
		/// Conflict counters are not serialized. A deserialized event gets them back at their
		/// initial zero, because field initializers run before the deserialization constructor
		/// body.
		/// </summary>
		private int _conflictPos = 0;
		private int _conflicts = 0;
		private int _endOffset = 0;
		private int _endPrecision = 0;
		/// <summary>
		/// _endTime holds the last end time given or computed. _plannerEndTime is written by the
		/// EndTime setter, and also by SetItemEndTime when the owner does not calculate event
		/// times.
		/// </summary>
		private DateTime _endTime;
		private DateTime _plannerEndTime;
		private DateTime _plannerStartTime;
		/// <summary>
		/// The owner reference is not serialized; only OwnerID is. A deserialized event therefore
		/// has no owner until Owner is set again.
		/// </summary>
		private IPlanner _owner = null;
		private DateTime _startTime;
		private DateTime _recurrencyStartTimeFirst;
		private DateTime _recurrencyEndTimeFirst;
		private string _ownerID;

		private WebPlannerAlignment _alignment = WebPlannerAlignment.Center;
		private bool _allowOverlap = true;
		private bool _autoHeaderPositioning = true;
		private Color _backColor = Color.Empty;
		private bool _background = false;
		/// <summary>
		/// The Ext values and the changed flag are internal fields that other planner code can
		/// reach directly. None of them are serialized.
		/// </summary>
		internal int _beginExt = 0;
		private PlannerEventCaption _caption = new PlannerEventCaption();
		internal bool _changed = false;
		private bool _editing = false;
		internal int _endExt = 0;
		private bool _fixedPosition = false;
		private bool _fixedSize = false;
		private bool _fixedTime = false;
		private bool _flagged = false;
		private Color _flagColor = Color.LawnGreen;
		private string _flagHint = string.Empty;
		private Color _foreColor = Color.Black;
		private bool _inHeader = false;
		private string _hint = string.Empty;
		/// <summary>
		/// These defaults of 5 and 10 match the DefaultValue attributes on BeginCell and EndCell,
		/// so a designer treats those values as unchanged and does not persist them.
		/// </summary>
		private int _beginCell = 5;
		private int _endCell = 10;
		private string _key = string.Empty;
		private int _position = 0;
		/// <summary>
		/// Used as a bit mask against the owner's Layer in CanBeDisplayed and InVisibleLayer.
		/// </summary>
		private long _layer = 0;
		private string _name = string.Empty;
		private EventOrigin _origin = EventOrigin.Application;
		/// <summary>
		/// Extra name/value pairs filled by AddOtherColumn. HybridDictionary.Add throws on a key
		/// that is already present.
		/// </summary>
		private HybridDictionary _otherColumns = new HybridDictionary();
		private bool _readOnly = false;
		private int _resourceID = 0;
		/// <summary>
		/// Resolved from the system colour name "Info", which matches the DefaultValue attribute on
		/// SelectionColor.
		/// </summary>
		private Color _selectColor = Color.FromName("Info");
		private bool _selected = false;
		private Color _selectionFontColor = Color.Red;
		private bool _showSelection = true;
		private bool _showvCalendarFile = false;
		private bool _showEditGlyph = true;
		private ShowViewTargetOptions _showViewTarget = ShowViewTargetOptions.Never;
		private bool _showCustomGlyph = false;
		/// <summary>
		/// Only the Font of this Style is used. It backs the Font property and is written and read
		/// by FontSerializer.
		/// </summary>
		private Style _style = new Style();
		/// <summary>
		/// Each item is one line of the notes. Notes joins these lines and also splits text back
		/// into them.
		/// </summary>
		private ListItemCollection _text = new System.Web.UI.WebControls.ListItemCollection();
		private Color _trackColor = System.Drawing.Color.Blue;
		private bool _uniformBackground = false;
		private bool _visible = true;
		/// <summary>
		/// Not serialized and not settable from outside. It combines with _visible in
		/// CanBeDisplayed.
		/// </summary>
		private bool _visibleInternal = true;
        private bool _allowDelete = true;
        private string _recurrency = string.Empty;

		/// <summary>
		/// Leaves the owner null, so Owner must be set before StartTime, EndTime or the update
		/// methods are used.
		/// </summary>
		public PlannerEvent()
		{
		}

		public PlannerEvent(IPlanner owner)
		{
			_owner = owner;
		}

		/// <summary>
		/// Rebuilds the event from the keys written by GetObjectData. Enum values come back through
		/// GetInt32, and colours come back from their stored names through ColorSerializer.
		/// </summary>
		protected PlannerEvent(SerializationInfo info, StreamingContext context)
		{
			_alignment = (WebPlannerAlignment)info.GetInt32("Alignment");
            _allowDelete = info.GetBoolean("AllowDelete");
			_allowOverlap = info.GetBoolean("AllowOverlap");
			_autoHeaderPositioning = info.GetBoolean("AutoHeaderPositioning");
			_backColor = ColorSerializer.Deserialize(info, "BackColor");
			_background = info.GetBoolean("Background");
			_beginOffset = info.GetInt32("BeginOffset");
			_beginPrecision = info.GetInt32("BeginPrecision");
			// The caption is restored as an object in its own right through its own serialization.
			_caption = (PlannerEventCaption)info.GetValue("Caption", typeof(PlannerEventCaption));
			_editing = info.GetBoolean("Editing");
			_endOffset = info.GetInt32("EndOffset");
			_endPrecision = info.GetInt32("EndPrecision");
			_endTime = info.GetDateTime("EndTime");
			_fixedPosition = info.GetBoolean("FixedPosition");
			_fixedSize = info.GetBoolean("FixedSize");
			_fixedTime = info.GetBoolean("FixedTime");
			_flagged = info.GetBoolean("Flagged");
			_flagColor = ColorSerializer.Deserialize(info, "FlagColor");
			_flagHint = info.GetString("FlagHint");
			_foreColor = ColorSerializer.Deserialize(info, "ForeColor");
			_inHeader = info.GetBoolean("InHeader");
			_beginCell = info.GetInt32("BeginCell");
			_endCell = info.GetInt32("EndCell");
			_key = info.GetString("Key");
			_position = info.GetInt32("Position");
			_plannerEndTime = info.GetDateTime("PlannerEndTime");
			_plannerStartTime = info.GetDateTime("PlannerStartTime");
			_recurrencyEndTimeFirst = info.GetDateTime("RecurrencyEndTimeFirst");
			_recurrencyStartTimeFirst = info.GetDateTime("RecurrencyStartTimeFirst");
			_recurrency = info.GetString("Recurrency");
			_layer = info.GetInt64("Layer");
			_name = info.GetString("Name");
			_origin = (EventOrigin)info.GetInt32("Origin");
			_otherColumns = (HybridDictionary)info.GetValue("OtherColumns", typeof(HybridDictionary));
			_readOnly = info.GetBoolean("ReadOnly");
			_resourceID = info.GetInt32("ResourceID");
			_selectColor = ColorSerializer.Deserialize(info, "SelectColor");
			_selected = info.GetBoolean("Selected");
			_selectionFontColor = ColorSerializer.Deserialize(info, "SelectionFontColor");
			_showSelection = info.GetBoolean("ShowSelection");
			_showvCalendarFile = info.GetBoolean("ShowvCalendarFile");
			_showEditGlyph = info.GetBoolean("ShowEditGlyph");
			_showCustomGlyph = info.GetBoolean("ShowCustomGlyph");
			_showViewTarget = (ShowViewTargetOptions)info.GetInt32("ShowViewTarget");
			_startTime = info.GetDateTime("StartTime");
			_hint = info.GetString("Hint");
			// Fills the font of the existing _style in place rather than replacing the style
			// object.
			FontSerializer.Deserialize(info, _style, "Font");
			// The notes travel as an ArrayList of strings. They are re-added one by one as
			// ListItems, so the item text survives but no other ListItem state does.
			object tO = info.GetValue("Text", typeof(ArrayList));
			if (tO != null)
			{
				ArrayList tA = (ArrayList)tO;
				_text.Clear();
				for(int i = 0; i < tA.Count; i++)
					_text.Add(tA[i].ToString());
			}
			_trackColor = ColorSerializer.Deserialize(info, "TrackColor");
			_uniformBackground = info.GetBoolean("UniformBackground");
			_visible = info.GetBoolean("Visible");
            // Only the owner's ID is restored; the Owner reference stays null here.
            _ownerID = info.GetString("OwnerID");
		}

		[DefaultValue(WebPlannerAlignment.Center), NotifyParentProperty(true),Description("The alignment of the PlannerEvent's Text.")]
		public WebPlannerAlignment Alignment
		{
			get{return _alignment;}
			set{_alignment = value;}
		}

        [DefaultValue(true), NotifyParentProperty(true), Description("Indicates whether the PlannerEvent may be deleted.")]
        public bool AllowDelete
        {
            get { return _allowDelete; }
            set { _allowDelete = value; }
        }

        [DefaultValue(true), NotifyParentProperty(true), Description("Indicates whether other PlannerEvents may overlap this PlannerEvent.")]
		public bool AllowOverlap
		{
			get{return _allowOverlap;}
			set{_allowOverlap = value;}
		}

		[DefaultValue(true), NotifyParentProperty(true), Browsable(true), Description("Indicates whether the PlannerEvent may be placed in the header if necessary.")]
		public bool AutoHeaderPositioning
		{
			get{return _autoHeaderPositioning;}
			set{_autoHeaderPositioning = value;}
		}

		[DefaultValue(typeof(System.Drawing.Color), "Empty"), NotifyParentProperty(true),Description("The background color of the PlannerEvent.")]
		public Color BackColor
		{
			get{return _backColor;}
			set{_backColor = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("When true, indicates that the PlannerEvent may not be selected, moved, or resized.")]
		public bool Background
		{
			get{return _background;}
			set{_background = value;}
		}

		[DefaultValue(5), NotifyParentProperty(true), Description("The index of the cell at which the PlannerEvent is to start its display.")]
		public int BeginCell
		{
			get{return _beginCell;}
			set{_beginCell = value;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int BeginExt
		{
			get{return _beginExt;}
			set{_beginExt = value;}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int BeginOffset
		{
			get{return _beginOffset;}
			set{_beginOffset = value;}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int BeginPrecision
		{
			get{return _beginPrecision;}
			set{_beginPrecision = value;}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentProperty(true), PersistenceMode(PersistenceMode.InnerProperty),Description("The PlannerEvent's caption.")]
		public PlannerEventCaption Caption
		{
			get{return _caption;}
			set{_caption = value;}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal bool Changed
		{
			get{return _changed;}
			set{_changed = value;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int Conflicts
		{
			get{return _conflicts;}
			set{_conflicts = value;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int ConflictPos
		{
			get{return _conflictPos;}
			set{_conflictPos = value;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Editing
		{
			get{return _editing;}
			set{_editing = value;}
		}

		[DefaultValue(10), NotifyParentProperty(true), Description("The index of the cell at which the PlannerEvent is to end its display.")]
		public int EndCell
		{
			get{return _endCell;}
			set{_endCell = value;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int EndExt
		{
			get{return _endExt;}
			set{_endExt = value;}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int EndOffset
		{
			get{return _endOffset;}
			set{_endOffset = value;}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int EndPrecision
		{
			get{return _endPrecision;}
			set{_endPrecision = value;}
		}

		[Browsable(false),Description("The end time of the PlannerEvent."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public DateTime EndTime
		{
			// Reading goes through GetItemEndTime, so it throws without an owner and may return a
			// time recomputed by the owner. Writing bypasses the owner and sets both _endTime and
			// _plannerEndTime.
			get{return GetItemEndTime();}
			set
			{
				_endTime = value;
				_plannerEndTime = value;
			}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Indicates whether the PlannerEvent may be moved to another position.")]
		public bool FixedPosition
		{
			get{return _fixedPosition;}
			set{_fixedPosition = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Indicates whether the PlannerEvent may be resized.")]
		public bool FixedSize
		{
			get{return _fixedSize;}
			set{_fixedSize = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Indicates whether the PlannerEvent may be moved to another time slot.")]
		public bool FixedTime
		{
			get{return _fixedTime;}
			set{_fixedTime = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Displays a triangular flag in upper right corner of the rendered event.")]
		public bool Flagged
		{
			get{return _flagged;}
			set{_flagged = value;}
		}

		[DefaultValue(typeof(Color), "LawnGreen"), NotifyParentProperty(true), Description("Specifies the color of the flag.")]
		public Color FlagColor
		{
			get{return _flagColor;}
			set{_flagColor = value;}
		}

		[DefaultValue(""), NotifyParentProperty(true), Description("Specifies the hint of the flag.")]
		public string FlagHint
		{
			get{return _flagHint;}
			set{_flagHint = value;}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentProperty(true), DefaultValue(null),
		Description("The font used to render the notes of the PlannerEvent.")]
		public FontInfo Font
		{
			// There is no setter. Changes go through the returned FontInfo members or through
			// FontInfo.CopyFrom, as CopyTo does.
			get{return _style.Font;}
		}

		[DefaultValue(typeof(Color), "Black"), NotifyParentProperty(true), Description("The color of the notes rendered in the PlannerEvent.")]
		public Color ForeColor
		{
			get{return _foreColor;}
			set{_foreColor = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Indicates whether the PlannerEvent is displayed in the header of its corresponding position.")]
		public bool InHeader
		{
			get{return _inHeader;}
			set{_inHeader = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Sets the text for the event's custom hint window.")]
		public string Hint
		{
			get{return _hint;}
			set{_hint = value;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Key
		{
			get{return _key;}
			set{_key = value;}
		}

		[DefaultValue(0), NotifyParentProperty(true), Description("The layer(s) with which the PlannerEvent is associated.")]
		public long Layer
		{
			get{return _layer;}
			set{_layer = value;}
		}

		[DefaultValue(""), NotifyParentProperty(true), Description("The name of the PlannerEvent.")]
		public string Name
		{
			get{return _name;}
			set{_name = value;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Notes
		{
			get
			{
				// Joins the Text items with Environment.NewLine and places no separator before the
				// first item. For example, items "a" and "b" give "a" + NewLine + "b", and an
				// empty collection gives "".
				StringBuilder tS = new StringBuilder(1024);
				bool tFirst = true;
				foreach (ListItem li in _text)
				{
					if (tFirst)
					{
						tS.Append(li.Text);
						tFirst = false;
					}
					else
						tS.Append(Environment.NewLine + li.Text);
				}
				return tS.ToString();
			}
			set
			{ 
				// Replaces every existing line. The value is split on '\n' and a trailing '\r' is
				// trimmed from each piece, so "a\r\nb" gives the items "a" and "b". An empty
				// string gives one empty item.
				_text.Clear();
				string[] vals = value.Split('\n');
				foreach(string val in vals)
				{
					string nVal = val.TrimEnd('\r');
					_text.Add(nVal);
				}
			}
		}

		[Browsable(false), DefaultValue(EventOrigin.Application), Description("Indicates whether the PlannerEvent was retrieved via a DataStore or manually created by the application.")]
		public EventOrigin Origin
		{
			get{return _origin;}
			set{_origin = value;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public HybridDictionary OtherColumns
		{
			// Returns the live dictionary, so callers can add to or change it directly.
			get{return _otherColumns;}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IPlanner Owner
		{
			get{return _owner;}
			set{_owner = value;}
		}

        [Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public DateTime PlannerEndTime
		{
			get{return _plannerEndTime;}
			set{_plannerEndTime=value;}
		}

		[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public DateTime PlannerStartTime
		{
			get{return _plannerStartTime;}
			set{_plannerStartTime=value;}
		}

		[Browsable(false), DefaultValue(0), NotifyParentProperty(true)]
		public int Position
		{
			get{return _position;}
			set{_position = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Indicates whether the caption and notes of the PlannerEvent may be changed.")]
		public bool ReadOnly
		{
			get{return _readOnly;}
			set{_readOnly = value;}
		}

		[Browsable(false), DefaultValue("")]
		public string Recurrency
		{
			get{return _recurrency;}
			set{_recurrency = value;}
		}

		[Browsable(false), DefaultValue(null)]
		public DateTime RecurrencyStartTimeFirst
		{
			get{return _recurrencyStartTimeFirst;}
			set{_recurrencyStartTimeFirst=value;}
		}

		[Browsable(false), DefaultValue(null)]
		public DateTime RecurrencyEndTimeFirst
		{
			get{return _recurrencyEndTimeFirst;}
			set{_recurrencyEndTimeFirst=value;}
		}						

		[DefaultValue(0), NotifyParentProperty(true), Description("The ID of the Resource with which the PlannerEvent is associated.")]
		public int ResourceID
		{
			get{return _resourceID;}
			set{_resourceID = value;}
		}

		[Browsable(false), DefaultValue(false), NotifyParentProperty(true)]
		public bool Selected
		{
			get{return _selected;}
			set{_selected = value;}
		}

		[DefaultValue(typeof(Color), "Info"), NotifyParentProperty(true), Description("The background color of a selected PlannerEvent.")]
		public Color SelectionColor
		{
			get{return _selectColor;}
			set{_selectColor = value;}
		}

		[DefaultValue(typeof(Color), "Red"), NotifyParentProperty(true), Description("The color of a selected PlannerEvent's font.")]
		public Color SelectionFontColor
		{
			get{return _selectionFontColor;}
			set{_selectionFontColor = value;}
		}

		[DefaultValue(true), NotifyParentProperty(true), Description("Indicates whether selected PlannerEvents should be displayed using the SelectionColor and SelectFontColor.")]
		public bool ShowSelection
		{
			get{return _showSelection;}
			set{_showSelection = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Indicates whether the ShowvCalenderFile icon should be displayed on the event's caption.")]
		public bool ShowvCalendarFile
		{
			get{return _showvCalendarFile;}
			set{_showvCalendarFile = value;}
		}

		[DefaultValue(true), NotifyParentProperty(true), Description("Indicates whether the Edit icon should be displayed on the event's caption.")]
		public bool ShowEditGlyph
		{
			get{return _showEditGlyph;}
			set{_showEditGlyph = value;}
		}

        [DefaultValue(ShowViewTargetOptions.Never), NotifyParentProperty(true), Description("Indicates when the ShowViewTarget should be displayed.")]
		public ShowViewTargetOptions ShowViewTarget
		{
			get{return _showViewTarget;}
			set{_showViewTarget = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Indicates whether the CustomGlyph icon should be displayed on the event's caption.")]
		public bool ShowCustomGlyph
		{
			get{return _showCustomGlyph;}
			set{_showCustomGlyph = value;}
		}



		[Browsable(false),Description("The start time of the PlannerEvent."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public DateTime StartTime
		{
			// Reading goes through GetItemStartTime, which needs an owner. Writing sets both
			// _startTime and _plannerStartTime without consulting the owner.
			get{return GetItemStartTime();}
			set
			{
				_startTime = value;
				_plannerStartTime = value;
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Subject
		{
			// An alias for the caption's Text; it stores nothing of its own.
			get{return _caption.Text;}
			set{_caption.Text = value;}
		}

		[DefaultValue(null), NotifyParentProperty(true), PersistenceMode(PersistenceMode.InnerProperty), 
		Description("The notes for the PlannerEvent."),
		Editor(typeof(ListItemEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public ListItemCollection Text
		{
			// Returns the live collection. Notes reads and replaces the same items.
			get{return _text;}
		}

		[DefaultValue(typeof(Color), "Blue"), NotifyParentProperty(true), Description("The color of the PlannerEvent's trackbar.")]
		public Color TrackBarColor
		{
			get{return _trackColor;}
			set{_trackColor = value;}
		}

		[DefaultValue(false), NotifyParentProperty(true), Description("Indicates whether the PlannerEvent.Caption.BackColor property is allowed to take effect.")]
		public bool UniformBackground
		{
			get{return _uniformBackground;}
			set{_uniformBackground = value;}
		}

		[DefaultValue(true), NotifyParentProperty(true), Description("Indicates whether the PlannerEvent is visible in the WebPlanner.")]
		public bool Visible
		{
			get{return _visible;}
			set{_visible = value;}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal bool VisibleInternal
		{
			get{return _visibleInternal;}
			set{_visibleInternal = value;}
		}

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string OwnerID
		{
			get{ return _ownerID; }
			set{ _ownerID = value; }
		}

		/// <summary>
		/// With CalculateEventTimes, the precision is refreshed first and the owner then computes
		/// the end time, which is stored in _endTime before it is returned. Without that feature,
		/// the stored _endTime is returned unchanged.
		/// </summary>
		protected internal DateTime GetItemEndTime()
		{
			CheckOwner();
			if (Owner.HasFeature(Features.CalculateEventTimes))
			{
				SetPrecision();
				_endTime = Owner.GetEventTime(this, TimeBoundaries.End);
				return _endTime;
			}
			else
				return _endTime;
		}

		/// <summary>
		/// Works like GetItemEndTime but refreshes no precision first. The owner's computed start
		/// time is stored in _startTime before it is returned.
		/// </summary>
		protected internal DateTime GetItemStartTime()
		{
			CheckOwner();
			if (Owner.HasFeature(Features.CalculateEventTimes))
			{
				_startTime = Owner.GetEventTime(this, TimeBoundaries.Start);
				return _startTime;
			}
			else
				return _startTime;
		}

		/// <summary>
		/// With CalculateEventTimes, the owner receives the value and decides what to store.
		/// Otherwise only _plannerEndTime changes, and _endTime is left as it was.
		/// </summary>
		internal void SetItemEndTime(DateTime value)
		{
			CheckOwner();
			if (Owner.HasFeature(Features.CalculateEventTimes))
				Owner.SetEventTime(this, TimeBoundaries.End, value);
			else
				_plannerEndTime = value;
		}

		/// <summary>
		/// Mirrors SetItemEndTime for the start boundary and writes _plannerStartTime when the
		/// owner does not calculate times.
		/// </summary>
		internal void SetItemStartTime(DateTime value)
		{
			CheckOwner();
			if (Owner.HasFeature(Features.CalculateEventTimes))
				Owner.SetEventTime(this, TimeBoundaries.Start, value);
			else
				_plannerStartTime = value;
		}

		/// <summary>
		/// Lets the owner assign Position when it supports Positions. A negative result clears
		/// _visible, and nothing here sets it back to true.
		/// </summary>
		internal void SetPosition()
		{
			CheckOwner();
			if (Owner.HasFeature(Features.Positions))
			{
				Owner.SetPosition(this);
				if (this.Position < 0)
					_visible = false;
			}
		}

		/// <summary>
		/// Does nothing unless the owner reports CalculateEventPrecision; in that case the owner
		/// fills in the precision values.
		/// </summary>
		internal void SetPrecision()
		{
			CheckOwner();
			if (Owner.HasFeature(Features.CalculateEventPrecision))
				Owner.SetPrecision(this);
		}

		public void UpdateTimes()
		{

			// new DateTime(0) is the default value of an unassigned DateTime, so this runs only
			// when both times have been set. If either is still at that default, nothing is pushed
			// to the owner.
			if ((_startTime.CompareTo(new System.DateTime(0))!=0) && (_endTime.CompareTo(new System.DateTime(0))!=0))
			{
			// Both times reach the owner before position and precision are computed, so those two
			// steps see the new times.
			SetItemStartTime(_startTime);
			SetItemEndTime(_endTime);
			SetPosition();
			SetPrecision();
			}
		}

		/// <summary>
		/// Stores the given times and runs the same four steps as UpdateTimes. This overload does
		/// not check for default times.
		/// </summary>
		public void UpdateTimes(DateTime startTime,DateTime endTime)
		{
			_endTime = endTime;
			_startTime= startTime;
			SetItemStartTime(_startTime);
			SetItemEndTime(_endTime);
			SetPosition();
			SetPrecision();
		}

		public void AddOtherColumn(string columnName, object value)
		{
			// A duplicate columnName throws from HybridDictionary.Add instead of replacing the
			// value.
			_otherColumns.Add(columnName, value);
		}

		public bool CanBeDisplayed()
		{
			// Needs both visibility flags. An owner Layer of 0 shows every layer; otherwise the
			// event needs a shared bit. For example, Layer 5 (binary 101) shows under owner layer
			// 4 but not under 2. The owner is only read if both flags are true.
			return _visibleInternal && _visible && 
				(Owner.Layer == 0 || (Layer & Owner.Layer) > 0); 
		}

		private void CheckOwner()
		{
			// Every owner-dependent path calls this first, so a missing owner fails with this
			// message instead of a null dereference.
			if (_owner == null)
				throw new Exception("PlannerEvent's Owner property must be assigned a value.");
		}

		// The string variants that can do hyperlinks begin here
		public string CreateHyperLink(string Link, string Target, string Text)
		{
			// Delegates with an empty hint, which leaves out the title attribute.
			return CreateHyperLink(Link, Target, Text, string.Empty);
		}
		
		/// <summary>
		/// Link, Target and Hint are attribute-encoded and Text is HTML-encoded before being placed
		/// in single-quoted attributes and the anchor body. A title attribute appears only when
		/// Hint is non-empty.
		/// </summary>
		public string CreateHyperLink(string Link, string Target, string Text, string Hint)
		{
			string temp = string.Empty;
			if (Hint.Length > 0) 
				temp = "title='" + HttpUtility.HtmlAttributeEncode(Hint) + "'";

			return "<a href='" + HttpUtility.HtmlAttributeEncode(Link) + "' target='" + HttpUtility.HtmlAttributeEncode(Target) + "' " + temp  + ">" + HttpUtility.HtmlEncode(Text) + "</a>";

		}

		/// <summary>
		/// Delegates with an empty hint, so the anchor gets no title.
		/// </summary>
		public string CreateImageHyperLink(string Link, string Target, string Image)
		{
			return CreateImageHyperLink(Link, Target, Image, string.Empty);
		}

		/// <summary>
		/// Builds the same anchor as CreateHyperLink but with a borderless image as its body. The
		/// image source is attribute-encoded.
		/// </summary>
		public string CreateImageHyperLink(string Link, string Target, string Image, string Hint)
		{
			string temp = string.Empty;
			if (Hint.Length > 0) 
				temp = "title='"+HttpUtility.HtmlAttributeEncode(Hint)+"'";

			return "<a href='"+HttpUtility.HtmlAttributeEncode(Link)+"' target='"+HttpUtility.HtmlAttributeEncode(Target)+"' "+temp+">"+"<img src='"+ HttpUtility.HtmlAttributeEncode(Image) +"' style='border:0px' align='absmiddle'>"+"</a>";
		}


		/// <summary>
		/// Delegates with an empty hint.
		/// </summary>
		public string CreateLinkRef(string Text, string LinkText)
		{
			return CreateLinkRef(Text, LinkText, string.Empty);
		}

		/// <summary>
		/// Builds an anchor whose click posts back to the owner control, with an argument naming
		/// LinkText and this event's index in the owner's Items. The owner must be a MonthPlanner
		/// or a WebPlanner for the casts below to succeed.
		/// </summary>
		public string CreateLinkRef(string Text, string LinkText, string Hint)
		{
			string uniqueID = string.Empty;
			int i = -1;
					
			// The branch is chosen by whether the owner's full type name contains "MonthPlanner".
			// Any other owner type is cast to WebPlanner.
			if (Owner.GetType().ToString().IndexOf("MonthPlanner")>=0)
			{
				MonthPlanner planner = (MonthPlanner)Owner;
				uniqueID = planner.UniqueID;
				// IndexOf returns -1 when this event is not in the owner's Items, and that -1 then
				// goes into the postback argument.
				i = planner.Items.IndexOf(this);
			}
			else
			{
				WebPlanner planner = (WebPlanner)Owner;
				uniqueID = planner.UniqueID;
				i = planner.Items.IndexOf(this);
			}

			string myhint = string.Empty;
			if (Hint.Length > 0) 
				myhint = "title='" + HttpUtility.HtmlAttributeEncode(Hint) + "'";

			// The postback argument is "EventLinkRef" + LinkText + "^" + index. For example,
			// LinkText "open" at index 3 gives "EventLinkRefopen^3". The parts are
			// JavaScript-encoded for the string literals, and the whole script is then
			// attribute-encoded for the onclick attribute.
			string script = "__doPostBack(\"" + HttpUtility.JavaScriptStringEncode(uniqueID) + "\", \"EventLinkRef" + HttpUtility.JavaScriptStringEncode(LinkText) + "^" + i + "\")";
			return "<a href='#' onclick='" + HttpUtility.HtmlAttributeEncode(script) + "' " + myhint + ">" + HttpUtility.HtmlEncode(Text) + "</a>";
		}
		/// <summary>
		/// Delegates with an empty hint.
		/// </summary>
		public string CreateImageLinkRef(string Image, string LinkText)
		{
			return CreateImageLinkRef(Image, LinkText, string.Empty);
		}
		/// <summary>
		/// Same owner lookup and postback argument as CreateLinkRef, but the anchor body is a
		/// borderless image instead of encoded text.
		/// </summary>
		public string CreateImageLinkRef(string Image, string LinkText, string Hint)
		{
			string uniqueID = string.Empty;
			int i = -1;
					
			if (Owner.GetType().ToString().IndexOf("MonthPlanner")>=0)
			{
				MonthPlanner planner = (MonthPlanner)Owner;
				uniqueID = planner.UniqueID;
				i = planner.Items.IndexOf(this);
			}
			else
			{
				WebPlanner planner = (WebPlanner)Owner;
				uniqueID = planner.UniqueID;
				i = planner.Items.IndexOf(this);
			}

			string temp = string.Empty;
			if (Hint.Length > 0) 
				temp = "title='" + HttpUtility.HtmlAttributeEncode(Hint) + "'";

			string script = "__doPostBack(\"" + HttpUtility.JavaScriptStringEncode(uniqueID) + "\", \"EventLinkRef" + HttpUtility.JavaScriptStringEncode(LinkText) + "^" + i + "\")";
			return "<a href='#' onclick='" + HttpUtility.HtmlAttributeEncode(script) + "' " + temp + "><img src='" + HttpUtility.HtmlAttributeEncode(Image) + "' style='border:0px' align='absmiddle'></a>";
		}
		// The string variants that can do hyperlinks end here

		/// <summary>
		/// Copies the property values of this PlannerEvent to another instance.
		/// </summary>
		/// <param name="target">The PlannerEvent that receives the values.</param>
		public void CopyTo(PlannerEvent target)
		{
			// Times, cell span, offsets, key, name, position, origin, owner, ShowCustomGlyph and
			// ShowViewTarget are not assigned here, so the target keeps its own values for those.
			target.Alignment = this.Alignment;
            target.AllowDelete = this.AllowDelete;
			target.AllowOverlap = this.AllowOverlap;
			target.BackColor = this.BackColor;
			target.Background = this.Background;
			// The caption is cloned, so later caption changes on either event do not affect the
			// other.
			target.Caption = (PlannerEventCaption)this.Caption.Clone();
			target.FixedPosition = this.FixedPosition;
			target.FixedSize = this.FixedSize;
			target.FixedTime = this.FixedTime;
			target.FlagColor = this.FlagColor;
			target.FlagHint = this.FlagHint;
			target.Flagged = this.Flagged;
			// The font values are copied into the target's existing FontInfo, because Font has no
			// setter.
			target.Font.CopyFrom(this.Font);
			target.ForeColor = this.ForeColor;
			target.InHeader = this.InHeader;
			target.Layer = this.Layer;
			target.Hint = this.Hint;
			target.ReadOnly = this.ReadOnly;
			target.ResourceID = this.ResourceID;
			target.Recurrency = this.Recurrency;
			target.Selected = this.Selected;
			target.SelectionColor = this.SelectionColor;
			target.SelectionFontColor = this.SelectionFontColor;
			target.ShowSelection = this.ShowSelection;
			target.ShowvCalendarFile = this.ShowvCalendarFile;
			target.ShowEditGlyph = this.ShowEditGlyph;
			// Notes lines are appended; any lines the target already has stay in front of them.
			foreach (ListItem li in this.Text)
				target.Text.Add(li.Text);
			target.TrackBarColor = this.TrackBarColor;
			target.UniformBackground = this.UniformBackground;
			target.Visible = this.Visible;
			// The target's columns are cleared first and then refilled with the same keys and
			// value references. The values themselves are not cloned.
			target.OtherColumns.Clear();
			IDictionaryEnumerator ide = this.OtherColumns.GetEnumerator();
			while(ide.MoveNext())
				target.OtherColumns.Add(ide.Key, ide.Value);
		}

		/// <summary>
		/// Makes a copy of this PlannerEvent.
		/// </summary>
		/// <returns>Returns the copy of this object</returns>
		public object Clone()
		{
			// The clone shares this event's owner. It copies the display and permission settings,
			// the caption, font, notes, ShowCustomGlyph, ShowViewTarget and OwnerID. Times, cell
			// span, key, name and position stay at constructor defaults, and OtherColumns starts
			// empty.
			PlannerEvent target = new PlannerEvent(Owner);
			target.Alignment = this.Alignment;
            target.AllowDelete = this.AllowDelete;
			target.AllowOverlap = this.AllowOverlap;
			target.BackColor = this.BackColor;
			target.Background = this.Background;
			target.Caption = (PlannerEventCaption)this.Caption.Clone();
			target.FixedPosition = this.FixedPosition;
			target.FixedSize = this.FixedSize;
			target.FixedTime = this.FixedTime;
			target.FlagColor = this.FlagColor;
			target.FlagHint = this.FlagHint;
			target.Flagged = this.Flagged;
			target.Font.CopyFrom(this.Font);
			target.ForeColor = this.ForeColor;
			target.InHeader = this.InHeader;
			target.Layer = this.Layer;
			target.Hint = this.Hint;
			target.ReadOnly = this.ReadOnly;
			target.ResourceID = this.ResourceID;
			target.Recurrency = this.Recurrency;
			target.Selected = this.Selected;
			target.SelectionColor = this.SelectionColor;
			target.SelectionFontColor = this.SelectionFontColor;
			target.ShowSelection = this.ShowSelection;
			target.ShowvCalendarFile = this.ShowvCalendarFile;
			target.ShowEditGlyph = this.ShowEditGlyph;
			foreach (ListItem li in this.Text)
				target.Text.Add(li.Text);
			target.ShowCustomGlyph = ShowCustomGlyph;
			target.ShowViewTarget = ShowViewTarget;
			target.TrackBarColor = this.TrackBarColor;
			target.UniformBackground = this.UniformBackground;
			target.Visible = this.Visible;
			target.OwnerID = this.OwnerID;
			return target;
		}

		/// <summary>
		/// Writes every persisted field under the key that the deserialization constructor reads
		/// back. The owner, conflict counters, Ext values, changed flag and _visibleInternal are
		/// not written.
		/// </summary>
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("Alignment", _alignment, typeof(WebPlannerAlignment));
            info.AddValue("AllowDelete", _allowDelete);
			info.AddValue("AllowOverlap", _allowOverlap);
			info.AddValue("AutoHeaderPositioning", _autoHeaderPositioning);
			// Colours are stored as their Name strings and rebuilt by ColorSerializer.Deserialize
			// on the way back.
			info.AddValue("BackColor", _backColor.Name);
			info.AddValue("Background", _background);
			info.AddValue("BeginOffset", _beginOffset);
			info.AddValue("BeginPrecision", _beginPrecision);
			info.AddValue("Caption", _caption, typeof(PlannerEventCaption));
			info.AddValue("Editing", _editing);
			info.AddValue("EndOffset", _endOffset);
			info.AddValue("EndPrecision", _endPrecision);
			info.AddValue("EndTime", _endTime);
			info.AddValue("FixedPosition", _fixedPosition);
			info.AddValue("FixedSize", _fixedSize);
			info.AddValue("FixedTime", _fixedTime);
			info.AddValue("Flagged", _flagged);
			info.AddValue("FlagColor", _flagColor.Name);
			info.AddValue("FlagHint",_flagHint);
			info.AddValue("ForeColor", _foreColor.Name);
			info.AddValue("InHeader", _inHeader);
			info.AddValue("BeginCell", _beginCell);
			info.AddValue("EndCell", _endCell);
			info.AddValue("Key", _key);
			info.AddValue("Position", _position);
			info.AddValue("PlannerEndTime", _plannerEndTime);
			info.AddValue("PlannerStartTime", _plannerStartTime);
			info.AddValue("RecurrencyEndTimeFirst", _recurrencyEndTimeFirst);
			info.AddValue("RecurrencyStartTimeFirst", _recurrencyStartTimeFirst);
			info.AddValue("Recurrency", _recurrency);
			info.AddValue("Layer", _layer);
			info.AddValue("Name", _name);
			info.AddValue("Origin", _origin, typeof(EventOrigin));
			info.AddValue("OtherColumns", _otherColumns, typeof(HybridDictionary));
			info.AddValue("ReadOnly", _readOnly);
			info.AddValue("ResourceID", _resourceID);
			info.AddValue("SelectColor",_selectColor.Name);
			info.AddValue("Selected", _selected);
			info.AddValue("SelectionFontColor", _selectionFontColor.Name);
			info.AddValue("ShowSelection", _showSelection);
			info.AddValue("ShowvCalendarFile", _showvCalendarFile);
			info.AddValue("ShowEditGlyph", _showEditGlyph);
			info.AddValue("ShowCustomGlyph", _showCustomGlyph);
			info.AddValue("ShowViewTarget", _showViewTarget);
			info.AddValue("StartTime", _startTime);
			info.AddValue("Hint", _hint);
			FontSerializer.Serialize(info, _style, "Font");
			// The notes are flattened to an ArrayList of their text strings, which is the shape
			// the deserialization constructor expects under "Text".
			ArrayList tA = new ArrayList();
			for(int i = 0; i < _text.Count; i++)
				tA.Add(_text[i].Text);
			info.AddValue("Text", tA, typeof(ArrayList));
			info.AddValue("TrackColor", _trackColor.Name);
			info.AddValue("UniformBackground", _uniformBackground);
			info.AddValue("Visible", _visible);
			info.AddValue("OwnerID", _ownerID);
		}

		public bool InVisibleLayer()
		{
			// Applies the same layer test as CanBeDisplayed, ignores the visibility flags, and
			// throws first if there is no owner.
			CheckOwner();
			return Owner.Layer == 0 || (Layer & Owner.Layer) > 0; 
		}

		/// <summary>
		/// Assigns colors from source to the target instance of the PlannerEvent.
		/// </summary>
		/// <param name="colorSource">Event that is source of the new colors</param>
		public void SetColors(PlannerEvent colorSource)
		{
			// Only colour values are transferred. The caption object itself is kept, and just its
			// back, gradient and fore colours are overwritten.
			BackColor = colorSource.BackColor;
			ForeColor = colorSource.ForeColor;
			SelectionColor = colorSource.SelectionColor;
			SelectionFontColor = colorSource.SelectionFontColor;
			TrackBarColor = colorSource.TrackBarColor;
			Caption.BackColor = colorSource.Caption.BackColor;
			Caption.BackColorTo = colorSource.Caption.BackColorTo;
			Caption.ForeColor = colorSource.Caption.ForeColor;
		}

		internal bool TimesAreSet(bool startAndEndMustDiffer) 
		{
			// Dates are compared against new DateTime(0), the unassigned default. Start is read
			// from the field, but end goes through the EndTime property, so an owner is required
			// and may recompute the end time.
			bool result = (this._startTime.Date != new DateTime(0))
				&& (this.EndTime.Date != new DateTime(0));

			if (result && startAndEndMustDiffer)
			{
				// Only calendar dates are compared. For example, start 09:00 and end 17:00 on the
				// same day count as equal here, so the result becomes false.
				result = (this._startTime.Date.CompareTo(this.EndTime.Date) != 0);
			}

			return result;
		}

	}
}
