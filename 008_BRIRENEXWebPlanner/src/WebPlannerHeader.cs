/*
 * Holds the configuration of a web planner's header, its group and subgroup header rows, its
 * completion graph and its client-side script hooks, as objects that a designer can edit and that
 * serialize by name. PlannerHeader owns two HeaderGroupCollection instances and listens to their
 * insert and remove events. On each such change it tells the owning WebPlanner's design-time
 * change service and then raises its own OnHeaderChanged event. PlannerHeader, PlannerCompletion
 * and WLClientEvents write their fields under fixed keys in GetObjectData and read the same keys
 * back in a protected constructor, so the two lists must stay in step. The owner reference is not
 * part of that data and is attached again through SetOwner.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Security.Permissions;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;

namespace BRIRENEX.WebPlanner
{
	#region PlannerHeader  
	/// <summary>
	/// Contains the customizable properties of the header section of the WebPlanner.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(BRIRENEX.WebPlanner.Design.PlannerHeaderConverter))]
	public class PlannerHeader : ISerializable 
	{
		#region Constructor
		/// <summary>
		/// Builds a header with no owner. Field initializers have already run, so the hex caches
		/// are computed from the default Black and Silver. Until SetOwner is called, GroupsChanged
		/// skips the designer notification and only raises OnHeaderChanged.
		/// </summary>
		public PlannerHeader() 
		{
			// The hex strings are caches of the colors; the ForeColor and LineColor setters
			// refresh them, and renderers read them through the internal ForeColorHex and
			// LineColorHex properties.
			_foreColorHex = HtmlUtil.RGBtoHex(_foreColor);
			_lineColorHex = HtmlUtil.RGBtoHex(_lineColor);

			// Both collections route inserts and removals to the same handler, so a change to
			// either row reaches the designer and OnHeaderChanged in the same way.
			_groups = new HeaderGroupCollection();
			_groups.OnInserted += new CollectionChangeEventHandler(GroupsChanged);
			_groups.OnRemoved += new CollectionChangeEventHandler(GroupsChanged);
			
			_subgroups = new HeaderGroupCollection();
			_subgroups.OnInserted += new CollectionChangeEventHandler(GroupsChanged);
			_subgroups.OnRemoved += new CollectionChangeEventHandler(GroupsChanged);
		}

		/// <summary>
		/// Same setup as the parameterless constructor, plus the owning planner, so GroupsChanged
		/// can reach the planner's design-time services from the start.
		/// </summary>
		public PlannerHeader(WebPlanner Owner)
		{
			_owner = Owner;	
		
			_foreColorHex = HtmlUtil.RGBtoHex(_foreColor);
			_lineColorHex = HtmlUtil.RGBtoHex(_lineColor);

			_groups = new HeaderGroupCollection();
			_groups.OnInserted += new CollectionChangeEventHandler(GroupsChanged);
			_groups.OnRemoved += new CollectionChangeEventHandler(GroupsChanged);
			
			_subgroups = new HeaderGroupCollection();
			_subgroups.OnInserted += new CollectionChangeEventHandler(GroupsChanged);
			_subgroups.OnRemoved += new CollectionChangeEventHandler(GroupsChanged);
		}

		/// <summary>
		/// Rebuilds the header from the keys written by GetObjectData. Field initializers run
		/// before this body, so the three Style objects already exist when FontSerializer fills
		/// them. No handlers are attached to the restored collections here, and the owner stays
		/// null until SetOwner is called.
		/// </summary>
		protected PlannerHeader(SerializationInfo info, StreamingContext context)
		{
			_alignment = (WebPlannerAlignment)info.GetInt32("Alignment");
			_backColor = ColorSerializer.Deserialize(info, "BackColor");
			_backColorTo = ColorSerializer.Deserialize(info, "BackColorTo");
			_height = info.GetInt32("Height");
			_foreColor = ColorSerializer.Deserialize(info, "ForeColor");
			// The hex caches are read back as stored strings instead of being recomputed from the
			// restored colors.
			_foreColorHex = info.GetString("ForeColorHex");
			_gradientDirection = (GradientDirection)info.GetInt32("GradientDir");
			_lineColor = ColorSerializer.Deserialize(info, "LineColor");
			_lineColorHex = info.GetString("LineColorHex");
			_updateCaptions = info.GetBoolean("UpdateCaptions");
			_visible = info.GetBoolean("Visible");
			_position = (HeaderPosition)info.GetInt32("Position");

			FontSerializer.Deserialize(info, _style, "Font");
			FontSerializer.Deserialize(info, _groupStyle, "GroupFont");
			FontSerializer.Deserialize(info, _subGroupStyle, "SubGroupFont");

			// The collections come back through their own serialization constructor, which passes
			// the data to BaseCollection.
			_groups = (HeaderGroupCollection)info.GetValue("Groups", typeof(HeaderGroupCollection));
			_subgroups = (HeaderGroupCollection)info.GetValue("SubGroups", typeof(HeaderGroupCollection));
		}
		#endregion Constructor

		#region Events
		// Create event with custom event accessors
		private HeaderChangeEventHandler _onHeaderChanged;

		/// <summary>
		/// Custom accessors marked Synchronized lock on the instance while handlers are added or
		/// removed, so concurrent subscriptions do not lose each other's delegates.
		/// </summary>
		public event HeaderChangeEventHandler OnHeaderChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { _onHeaderChanged += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { _onHeaderChanged -= value; }
		}
		#endregion Events

		#region Properties
		/// <summary>
		/// Determines the alignment of the title in each header section.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(WebPlannerAlignment.Center), Description("The alignment of text in the header.")]
		public WebPlannerAlignment Alignment 
		{
			get { return _alignment; }
			set	{ _alignment = value; }
		}

		/// <summary>
		/// Determines the background color of the header.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Control"), Description("The background color of the header.")]
		public Color BackColor 
		{
			get { return _backColor; }
			set { _backColor = value; }
		}

		/// <summary>
		/// Determines the background color to be transitioned to when using a gradient.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Window"), Description("The background color to which the header is transitioned when using a gradient.")]
		public Color BackColorTo 
		{
			get { return _backColorTo; }
			set { _backColorTo = value; }
		}

		/// <summary>
		/// Determines the font used for text displayed in the header.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(null), Description("The font used for the text displayed in the header.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public FontInfo Font
		{
			// Only the font part of the Style is exposed; the designer edits it in place because
			// the getter returns the live FontInfo, not a copy held by this class.
			get { return _style.Font; }
		}

		/// <summary>
		/// Determines the font color.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Black"), Description("The font color of the header.")]
		public Color ForeColor
		{
			get { return _foreColor; }
			// Setting the color also recomputes the cached hex string, so ForeColor and
			// ForeColorHex never disagree after a set.
			set
			{
				_foreColor = value;
				_foreColorHex = HtmlUtil.RGBtoHex(_foreColor);
			}
		}

		/// <summary>
		/// Hidden from designer serialization because its value follows from ForeColor.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal string ForeColorHex
		{
			get { return _foreColorHex; }
		}

		/// <summary>
		/// Determines whether the header's background is a gradient.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(GradientDirection.Vertical), Description("The gradient direction of the header.")]
		public GradientDirection GradientDirection 
		{
			get { return _gradientDirection; }
			set { _gradientDirection = value; }
		}

		/// <summary>
		/// Groups. Groups the time scale on top.
		/// </summary>
		[Category("Appearance"), DefaultValue(null)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Browsable(true), Editor(typeof(BRIRENEX.WebPlanner.Design.HeaderGroupCollectionEditor), typeof(UITypeEditor)), Description("Configure the Webplanner HeaderGroups.")]
		public HeaderGroupCollection Groups
		{
			// Read-only: callers change the contents but cannot replace the collection, which
			// keeps the event subscriptions made in the constructor.
			get { return _groups; }
		}

		/// <summary>
		/// Determines the font used for text displayed in group header.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(null), Description("The font used for the text displayed in the groupheader.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public FontInfo GroupFont
		{
			get { return _groupStyle.Font; }
		}

		/// <summary>
		/// Determines the font used for text displayed in subgroup header.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(null), Description("The font used for the text displayed in the subgroupheader.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public FontInfo SubGroupFont
		{
			get { return _subGroupStyle.Font; }
		}

		/// <summary>
		/// SubGroups. Groups the time scale below the groups.
		/// </summary>
		[Category("Appearance"), DefaultValue(null)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Browsable(true), Editor(typeof(BRIRENEX.WebPlanner.Design.HeaderGroupCollectionEditor), typeof(UITypeEditor)), Description("Configure the Webplanner SubHeaderGroups.")]
		public HeaderGroupCollection SubGroups
		{
			get { return _subgroups; }
		}

		/// <summary>
		/// Determines the height of the caption shown when the header is rendered.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(20), Description("The height of the header's caption.")]
		public int Height 
		{
			get { return _height;	}
			set
			{
				// Zero is accepted and only negative values throw. For example, -1 raises
				// ArgumentOutOfRangeException and the stored height stays unchanged.
				if (value < 0)
					throw new ArgumentOutOfRangeException("Height", value, "Please specify a value >= zero.");

				_height = value;
			}
		}

		/// <summary>
		/// Determines the line color of the header.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Silver"), Description("The line color of the header.")]
		public Color LineColor 
		{
			get { return _lineColor; }
			// Same pattern as ForeColor: the hex cache is refreshed on every set.
			set
			{
				_lineColor = value;
				_lineColorHex = HtmlUtil.RGBtoHex(_lineColor);
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal string LineColorHex
		{
			get { return _lineColorHex; }
		}

		/// <summary>
		/// Chooses where the header is placed relative to the planner; the default is Top.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appereance"), DefaultValue(HeaderPosition.Top), Description("Indicates where the header should be displayed.")]
		public HeaderPosition Position
		{
			get { return _position;  }
			set	{ _position = value; }
		}

		/// <summary>
		/// Indicates whether the header captions should be automatically updated with the appropriate date or resource name.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Behavior"), DefaultValue(true), Description("Indicates whether the header captions should be automatically updated with the appropriate date or resource name.")]
		public bool UpdateCaptions 
		{
			get { return _updateCaptions; }
			set	{ _updateCaptions = value; }
		}

		/// <summary>
		/// Indicates whether the header is visible.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Behavior"), DefaultValue(true), Description("Indicates whether the header is visible.")]
		public bool Visible 
		{
			get { return _visible; }
			set	{ _visible = value; }
		}
		#endregion

		#region Members
		/// <summary>
		/// Defaults here match the DefaultValue attributes above, so the designer persists only
		/// values that differ from them.
		/// </summary>
		private WebPlannerAlignment _alignment = WebPlannerAlignment.Center;

		/// <summary>
		/// FromName resolves the system color names, so these follow the system theme rather than
		/// fixed RGB values.
		/// </summary>
		private Color _backColor = System.Drawing.Color.FromName("Control");
		private Color _backColorTo = System.Drawing.Color.FromName("Window");

		private int _height = 20;

		private Color _foreColor = Color.Black;
		private string _foreColorHex;
		private GradientDirection _gradientDirection = GradientDirection.Vertical;

		private Color _lineColor = Color.Silver;
		private string _lineColorHex;

		/// <summary>
		/// These Style objects are kept only for their Font; the Font, GroupFont and SubGroupFont
		/// properties hand out their FontInfo.
		/// </summary>
		private System.Web.UI.WebControls.Style _style = new System.Web.UI.WebControls.Style();
		private System.Web.UI.WebControls.Style _groupStyle = new System.Web.UI.WebControls.Style();
		private System.Web.UI.WebControls.Style _subGroupStyle = new System.Web.UI.WebControls.Style();
		private HeaderGroupCollection _groups;
		private HeaderGroupCollection _subgroups;
		
		private bool _updateCaptions = true;
		private bool _visible = true;
		private HeaderPosition _position = HeaderPosition.Top;
		/// <summary>
		/// Set by the owner constructor or SetOwner; it is not serialized.
		/// </summary>
		private WebPlanner _owner;

		#endregion Members

		#region Methods

		/// <summary>
		/// Explicit interface implementation, called by the formatter. Colors are written as their
		/// Name strings and read back through ColorSerializer. Every key written here must match
		/// one read in the protected constructor, and renaming a key breaks data that was stored
		/// before.
		/// </summary>
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// The enum values are boxed here, while the constructor reads them with GetInt32,
			// which converts them through the formatter's converter.
			info.AddValue("Alignment", _alignment, typeof(WebPlannerAlignment));
			info.AddValue("BackColor", _backColor.Name);
			info.AddValue("BackColorTo", _backColorTo.Name);
			info.AddValue("Height", _height);
			info.AddValue("ForeColor", _foreColor.Name);
			info.AddValue("ForeColorHex", _foreColorHex);
			info.AddValue("GradientDir", _gradientDirection, typeof(GradientDirection));
			info.AddValue("LineColor", _lineColor.Name);
			info.AddValue("LineColorHex", _lineColorHex);
			info.AddValue("UpdateCaptions", _updateCaptions);
			info.AddValue("Visible", _visible);
			info.AddValue("Position", _position);

			FontSerializer.Serialize(info, _style, "Font");
			FontSerializer.Serialize(info, _groupStyle, "GroupFont");
			FontSerializer.Serialize(info, _subGroupStyle, "SubGroupFont");

			info.AddValue("Groups", _groups, typeof(HeaderGroupCollection));
			info.AddValue("SubGroups", _subgroups, typeof(HeaderGroupCollection));
		}


		/// <summary>
		/// Handles both collections' insert and remove events. When the owner is sited, which
		/// happens at design time, it first calls OnComponentChanging and then OnComponentChanged
		/// on the change service so the designer marks the planner as modified. The downstream
		/// event is raised even when there is no owner or site.
		/// </summary>
		private void GroupsChanged(object sender, CollectionChangeEventArgs  e)
		{
			IComponentChangeService cs = null;
	
			// Both checks are needed: without an owner or a site there is no service provider to
			// ask.
			if (_owner != null && _owner.Site != null)
			{
				cs = ((IComponentChangeService)_owner.Site.GetService(typeof(IComponentChangeService)));
				if (cs != null)
					cs.OnComponentChanging(_owner, null);
			}

			// cs is non-null only if the service was found above, so OnComponentChanged is never
			// sent without the matching OnComponentChanging.
			if (cs != null)
				cs.OnComponentChanged(_owner, null, null, null);

			// Raise an event to be sent downstream
			if (_onHeaderChanged != null)
			{
				_onHeaderChanged(this, new EventArgs());
			}
		}


		/// <summary>
		/// Attaches the planner used for designer notifications; needed after deserialization or
		/// after using the parameterless constructor.
		/// </summary>
		public void SetOwner(WebPlanner owner)
		{
			_owner = owner;
		}

		#endregion Methods
	}
	#endregion

	#region HeaderGroup
	/// <summary>
	/// Determines the settings of a GroupHeader.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(BRIRENEX.WebPlanner.Design.HeaderGroupConverter))]
	[ToolboxItem(false)]
	public class HeaderGroup : System.ICloneable
	{
		#region Constructor
		/// <summary>
		/// Gives a group an empty caption and name and a span of 1. The colors repeat the values
		/// the field initializers already set.
		/// </summary>
		public HeaderGroup()
		{
			_caption = string.Empty;
			_name = string.Empty;
			_span = 1;

			_backColor = System.Drawing.Color.FromName("Control");
			_backColorTo = System.Drawing.Color.FromName("Window");
			_gradientDirection = this.GradientDirection;
		}

		/// <summary>
		/// Chains to the parameterless constructor, so caption, span and colors get its defaults
		/// before the name is set.
		/// </summary>
		public HeaderGroup(string name) : this()
		{
			_name = name;
		}

		/// <summary>
		/// Does not chain to the parameterless constructor, so Caption and Name stay null and Span
		/// stays 0. Only the field initializers supply the colors and the gradient direction.
		/// </summary>
		public HeaderGroup(PlannerHeader owner)
		{
			_owner = owner;	
		}


		/// <summary>
		/// Also skips the parameterless constructor: Name is left null, and the colors and gradient
		/// come from the field initializers.
		/// </summary>
		public HeaderGroup(string caption, int span) 
		{
			_caption = caption;
			_span = span;
		}
		#endregion Constructor

		#region Properties
		public string Caption
		{
			get { return _caption; }
			set	{ _caption = value; }
		}

		public string Name
		{
			get { return _name; }
			set { _name = value; }
		}

		/// <summary>
		/// Determines the background color of the header group.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Control"), Description("The background color of the header.")]
		public Color BackColor 
		{
			get { return _backColor; }
			set { _backColor = value; }
		}

		/// <summary>
		/// Determines the background color to be transitioned to when using a gradient.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Window"), Description("The background color to which the header is transitioned when using a gradient.")]
		public Color BackColorTo 
		{
			get { return _backColorTo; }
			set { _backColorTo = value; }
		}

		/// <summary>
		/// Determines whether the header's background is a gradient.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(GradientDirection.Horizontal), Description("The gradient direction of the header.")]
		public GradientDirection GradientDirection 
		{
			get { return _gradientDirection; }
			set { _gradientDirection = value; }
		}

		/// <summary>
		/// Not range-checked here; any integer, including zero or a negative number, is stored as
		/// given.
		/// </summary>
		public int Span
		{
			get { return _span; }
			set { _span = value; }
		}

		/// <summary>
		/// Hidden from both the designer's serialization and its property grid.
		/// HeaderGroupCollection.Owner sets it on every contained group when the collection's owner
		/// changes.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public PlannerHeader Owner
		{
			get { return _owner; }
			set	{ _owner = value; }
		}
		#endregion Properties

		#region Members
		private string _caption;
		private string _name;
		private PlannerHeader _owner;

		/// <summary>
		/// Without an explicit access modifier this field is private, like the others.
		/// </summary>
		int _span;

		private Color _backColor = System.Drawing.Color.FromName("Control");
		private Color _backColorTo = System.Drawing.Color.FromName("Window");
		/// <summary>
		/// Groups default to a Horizontal gradient, while PlannerHeader defaults to Vertical.
		/// </summary>
		private GradientDirection _gradientDirection = GradientDirection.Horizontal;

		#endregion Members

		#region Methods

		#region Methods: Cloning

		/// <summary>
		/// Sample implementation.
		/// </summary>
		public object Clone()
		{
			HeaderGroup clone = new HeaderGroup();

			return clone;
		}

		#endregion Methods: Cloning

		#endregion
	}
	#endregion

	#region HeaderGroupCollection
	/// <summary>
	/// A collection of HeaderGroup instances.
	/// </summary>
	[Serializable]
	public class HeaderGroupCollection : BaseCollection , System.ICloneable
	{
		#region Constructors
		/// <summary>
		/// Creates a collection without an owner; Owner can be assigned later.
		/// </summary>
		public HeaderGroupCollection()
		{
		}

		public HeaderGroupCollection(object owner) : base(owner)
		{
		}

		/// <summary>
		/// Serialization constructor; BaseCollection restores the contents.
		/// </summary>
		protected HeaderGroupCollection(SerializationInfo info, StreamingContext context) :
			base(info, context)
		{
		}

		#endregion Constructors

		#region Properties

		/// <summary>
		/// Returned to BaseCollection as the base name for this collection.
		/// </summary>
		protected override string BaseName
		{
			get { return "HeaderGroup"; }
		}

		/// <summary>
		/// The base class stores the owner; this override also pushes it down to the contained
		/// groups.
		/// </summary>
		public override object Owner
		{
			get
			{
				return base.Owner;
			}
			set
			{
				// The groups are updated only when the reference actually changes, so assigning
				// the same owner again costs nothing.
				if (base.Owner != value)
				{
					base.Owner = value;
					
					// The cast requires the owner to be a PlannerHeader or null; any other type
					// throws InvalidCastException partway through the loop, after base.Owner has
					// already been replaced.
					foreach(HeaderGroup hg in this)
						hg.Owner = (PlannerHeader)value;
				}
			}
		}
	
		#endregion Properties

		#region Methods: Client
		#region Methods: Type safe wrappers for BaseCollection

		#region Methods: Type safe wrappers for BaseCollection: ICollection

		/// <summary>
		/// Typed wrappers: they accept only HeaderGroup at compile time and forward to the untyped
		/// BaseCollection members.
		/// </summary>
		public int Add(HeaderGroup value)
		{
			return base.Add(value);
		}

		/// <summary>
		/// Wraps the adds in BatchUpdate, and the finally block resets the flag even when an Add
		/// throws or values is null, which would fail in the foreach.
		/// </summary>
		public void AddRange(HeaderGroup[] values) 
		{
			BatchUpdate = true;

			try
			{
				foreach (HeaderGroup v in values)
					Add(v);
			}
			finally
			{
				BatchUpdate = false;
			}
		}		

		#endregion

		#region Methods: Type safe wrappers for BaseCollection: IList

		public bool Contains(HeaderGroup value)
		{
			return base.Contains(value);
		}

		public int IndexOf(HeaderGroup value)
		{
			return base.IndexOf(value); 
		}

		public void Insert(int index, HeaderGroup value)
		{
			base.Insert(index, value);
		}

		public void Remove(HeaderGroup value)
		{
			base.Remove(value);
		}
		#endregion Methods: Type safe wrappers for BaseCollection: IList

		#endregion Methods: Type safe wrappers for BaseCollection

		#region Methods: Cloning
		/// <summary>
		/// Copies the collection, cloning each of its groups.
		/// </summary>
		public object Clone()
		{
			// Builds a new collection with no owner and adds the Clone() result of each group in
			// the current order.
			HeaderGroupCollection clone = new HeaderGroupCollection();

			foreach (HeaderGroup HeaderGroup in this)
				clone.Add((HeaderGroup)HeaderGroup.Clone());

			return clone;
		}
		#endregion Methods: Cloning
			
		#endregion Methods: Client

		#region Methods: Custom
		/// <summary>
		/// Grows or shrinks the collection to exactly value items, adding at the end or removing
		/// from the end. For example, Count 3 and value 5 appends two new groups; Count 5 and value
		/// 2 removes the items at indexes 4, 3 and 2.
		/// </summary>
		public void SetCount(int value)
		{
			// An equal count leaves the collection untouched and raises no insert or remove
			// events.
			if (this.Count != value)
			{
				int oldCount = this.Count;

				if (oldCount < value)
				{
					//The SetCount-method is called when
					//an undo is performed. If you use the
					//batchupdate to undo the action,
					//a batchupdate will be performed within
					//a batchupdate, so BatchUpdate is not set here.

					for (int i = 1; i <= value - oldCount; i++)
					{
						// Each new group gets its name from GetUniqueName before it is added, so
						// the name is taken while the group is not yet in the collection.
						HeaderGroup AppHeaderGroup = new HeaderGroup();
						AppHeaderGroup.Name = GetUniqueName();
						this.Add(AppHeaderGroup);
					}
				}
				
				else if (oldCount > value)
				{
					// Count is read again on each pass, so the last item is removed each time
					// rather than an index fixed in advance.
					for (int i = 1; i <= oldCount - value; i++)
						this.RemoveAt(this.Count - 1);
				}
			}
		}
		#endregion Methods: Custom
	}//HeaderGroupCollection

	#endregion

	#region PlannerCompletion  
	/// <summary>
	/// Contains the customizable properties for the display of the completion graph.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(BRIRENEX.WebPlanner.Design.PlannerCompletionConverter))]
	public class PlannerCompletion : ISerializable
	{
		#region Constructor
		/// <summary>
		/// Uses only the field initializer defaults. The graph is hidden by default, and thresholds
		/// are 70 and 90.
		/// </summary>
		public PlannerCompletion() 
		{ 
		}

		/// <summary>
		/// Mirror of GetObjectData below. The Style object exists before FontSerializer reads into
		/// it because field initializers run first. _owner is not restored, so SetOwner must be
		/// called again.
		/// </summary>
		protected PlannerCompletion(SerializationInfo info, StreamingContext context)
		{
			_backColor				= ColorSerializer.Deserialize(info, "BackColor");
			_backColorLevelNormal	= ColorSerializer.Deserialize(info, "BackColorLevelNormal");
			_backColorLevelHigh		= ColorSerializer.Deserialize(info, "BackColorLevelHigh");
			_backColorLevelVeryHigh = ColorSerializer.Deserialize(info, "BackColorLevelVeryHigh");
			_backColorLevelFull		= ColorSerializer.Deserialize(info, "BackColorLevelFull");
			
			_borderColor			= ColorSerializer.Deserialize(info, "BorderColor");
			
			_height					= info.GetInt32("Height");
			
			_foreColor				= ColorSerializer.Deserialize(info, "ForeColor");
			
			_levelHigh				= info.GetInt32("LevelHigh");
			_levelVeryHigh			= info.GetInt32("LevelVeryHigh");
			
			_margin					= info.GetInt32("Margin");
			
			// Range and Position are stored as enums and read back as Int32, then cast back to
			// their enum types.
			_range					= (CompletionRange) info.GetInt32("Range");
			
			_visible				= info.GetBoolean("Visible");
			
			_position				= (HeaderPosition) info.GetInt32("Position");

			FontSerializer.Deserialize(info, _style, "Font");
		}
		#endregion Constructor

		#region Properties

		/// <summary>
		/// Determines the background color of the completion graph when the value is 0%.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Control"), Description("The background color of the completion graph.")]
		public Color BackColor 
		{
			get { return _backColor; }
			set { _backColor = value; }
		}

		/// <summary>
		/// Determines the background color of the completion graph from 0% to LevelHigh %.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "LimeGreen"), Description("The color of the completion graph when between 0% and LevelHigh.")]
		public Color BackColorLevelNormal 
		{
			get { return _backColorLevelNormal; }
			set { _backColorLevelNormal = value; }
		}

		/// <summary>
		/// Determines the background color of the completion graph from LevelHigh % to LevelVeryHigh %.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Green"), Description("The color of the completion graph when between LevelHigh and LevelVeryHigh.")]
		public Color BackColorLevelHigh 
		{
			get { return _backColorLevelHigh; }
			set { _backColorLevelHigh = value; }
		}

		/// <summary>
		/// Determines the background color of the completion graph from LevelVeryHigh % to 99 %.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Green"), Description("The color of the completion graph when between LevelVeryHigh and 99%.")]
		public Color BackColorLevelVeryHigh 
		{
			get { return _backColorLevelVeryHigh; }
			set { _backColorLevelVeryHigh = value; }
		}

		/// <summary>
		/// Determines the background color of the completion graph when the value is 100 %.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Green"), Description("The color of the completion graph when 100%.")]
		public Color BackColorLevelFull 
		{
			get { return _backColorLevelFull; }
			set { _backColorLevelFull = value; }
		}

		/// <summary>
		/// Determines the border color of the completion graph.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Silver"), Description("The border color of the completion graph.")]
		public Color BorderColor 
		{
			get { return _borderColor; }
			set { _borderColor = value; }
		}

		/// <summary>
		/// Determines the font used for text displayed in the completion graph.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(null), Description("The font used for the text displayed in the header.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public FontInfo Font
		{
			// As in PlannerHeader, only the Style's FontInfo is exposed, and it is edited in
			// place.
			get { return _style.Font; }
		}

		/// <summary>
		/// Determines the font color.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(typeof(Color), "Black"), Description("The font color of the header.")]
		public Color ForeColor
		{
			get { return _foreColor; }
			// Unlike PlannerHeader, this class keeps no hex cache for the font color.
			set	{ _foreColor = value; }
		}

		/// <summary>
		/// Determines the height of the completion graph shown when the header is rendered.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(25), Description("The height of the completion graph.")]
		public int Height 
		{
			get { return _height;	}
			set
			{
				// Zero is accepted and only negative values throw.
				if (value < 0)
					throw new ArgumentOutOfRangeException("Height", value, "Please specify a value >= zero.");

				_height = value;
			}
		}

		/// <summary>
		/// Determines the completion runtime percentage when 2nd color is reached.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(70), Description("The percent value when LevelHigh is reached.")]
		public int LevelHigh 
		{
			get { return _levelHigh;}
			set
			{
				// Both bounds are inclusive: 0 and 100 are stored, while -1 or 101 throw. The
				// setter does not compare the value with LevelVeryHigh.
				if (value < 0 || value > 100)
					throw new ArgumentOutOfRangeException("LevelHigh", value, "Please specify a value between zero and 100.");

				_levelHigh = value;
			}
		}

		/// <summary>
		/// Determines the completion runtime percentage when 3th color is reached.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(90), Description("The percent value when LevelVeryHigh is reached.")]
		public int LevelVeryHigh 
		{
			get { return _levelVeryHigh; }
			set
			{
				// Checked on its own in the same way, from 0 to 100 inclusive; LevelHigh is not
				// consulted.
				if (value < 0 || value > 100)
					throw new ArgumentOutOfRangeException("LevelVeryHigh", value, "Please specify a value between zero and 100.");

				_levelVeryHigh = value;
			}
		}

		/// <summary>
		/// Gets or sets the left and right margin used by the completion graph.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appearance"), DefaultValue(4), Description("The completion graph margin.")]
		public int Margin 
		{
			// Not validated; any integer is stored.
			get { return _margin; }
			set { _margin = value; }
		}

		[NotifyParentProperty(true)]
		[Category("Appereance"), DefaultValue(HeaderPosition.Top), Description("Indicates where the header should be displayed.")]
		public HeaderPosition Position
		{
			get { return _position;  }
			set	{ _position = value; }
		}

		/// <summary>
		/// Determines whether the completion value is calculated over the active time span or the full time axis.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Appereance"), DefaultValue(CompletionRange.Full), Description("Indicates if the completion value is calculated using only active time span or full time axis span.")]
		public CompletionRange Range
		{
			// Chooses whether completion is computed over the active time span or the full time
			// axis; the default is Full.
			get { return _range;  }
			set	{ _range = value; }
		}

		/// <summary>
		/// Indicates whether the Completion is visible.
		/// </summary>
		[NotifyParentProperty(true)]
		[Category("Behavior"), DefaultValue(false), Description("Indicates whether the Completion is visible.")]
		public bool Visible 
		{
			get { return _visible; }
			set	{ _visible = value; }
		}
		#endregion

		#region Members
		/// <summary>
		/// Set only through SetOwner; the constructors leave it null.
		/// </summary>
		private WebPlanner _owner;

		private Color _backColor = System.Drawing.Color.FromName("Control");
		/// <summary>
		/// The threshold colors are LimeGreen, Yellow, Orange and Red, in order of increasing
		/// completion.
		/// </summary>
		private Color _backColorLevelNormal = System.Drawing.Color.LimeGreen;
		private Color _backColorLevelHigh = System.Drawing.Color.Yellow;
		private Color _backColorLevelVeryHigh = System.Drawing.Color.Orange;
		private Color _backColorLevelFull = System.Drawing.Color.Red;

		private Color _borderColor = Color.Silver;

		private int _height = 25;

		private Color _foreColor = Color.Black;
		private System.Web.UI.WebControls.Style _style = new System.Web.UI.WebControls.Style();

		/// <summary>
		/// Percent thresholds. With the defaults, 70 starts the High color and 90 starts the
		/// VeryHigh color.
		/// </summary>
		private int _levelHigh = 70;
		private int _levelVeryHigh = 90;

		private int _margin = 4;
		private CompletionRange _range = CompletionRange.Full;
		private bool _visible = false;
		private HeaderPosition _position = HeaderPosition.Top;
		#endregion Members

		#region Methods

		/// <summary>
		/// The key list must match the protected constructor exactly. Colors are written as names,
		/// and Range and Position as boxed enums.
		/// </summary>
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("BackColor", _backColor.Name);
			info.AddValue("BackColorLevelNormal", _backColorLevelNormal.Name);
			info.AddValue("BackColorLevelHigh", _backColorLevelHigh.Name);
			info.AddValue("BackColorLevelVeryHigh", _backColorLevelVeryHigh.Name);
			info.AddValue("BackColorLevelFull", _backColorLevelFull.Name);
			
			info.AddValue("BorderColor", _borderColor.Name);
			
			info.AddValue("Height", _height);
			
			info.AddValue("ForeColor", _foreColor.Name);
			
			info.AddValue("LevelHigh", _levelHigh);
			info.AddValue("LevelVeryHigh", _levelVeryHigh);

			info.AddValue("Margin", _margin);
			info.AddValue("Range", _range);
			info.AddValue("Visible", _visible);
			info.AddValue("Position", _position);

			FontSerializer.Serialize(info, _style, "Font");
		}

		/// <summary>
		/// Same designer notification as PlannerHeader.GroupsChanged: changing, then changed,
		/// against the owner, and only when it is sited. No event is raised afterwards.
		/// </summary>
		private void GroupsChanged(object sender, CollectionChangeEventArgs  e)
		{
			IComponentChangeService cs = null;
	
			if (_owner != null && _owner.Site != null)
			{
				cs = ((IComponentChangeService)_owner.Site.GetService(typeof(IComponentChangeService)));
				if (cs != null)
					cs.OnComponentChanging(_owner, null);
			}

			if (cs != null)
				cs.OnComponentChanged(_owner, null, null, null);
		}

		/// <summary>
		/// Attaches the planner whose site is used for designer notifications.
		/// </summary>
		public void SetOwner(WebPlanner owner)
		{
			_owner = owner;
		}

		#endregion Methods
	}
	#endregion

	#region WLClientEvents
	/// <summary>
	/// Client-side events
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(BRIRENEX.WebPlanner.Design.ClientEventsConverter))]
	public class WLClientEvents : ISerializable
	{
		/// <summary>
		/// Both scripts start as empty strings from the field initializers.
		/// </summary>
		public WLClientEvents()
		{}

		/// <summary>
		/// Reads the two script strings under the same keys GetObjectData writes.
		/// </summary>
		protected WLClientEvents(SerializationInfo info, StreamingContext context)
		{
			_plannerEventDropped = info.GetString("PlannerEventDropped");
			_eventSelected = info.GetString("EventSelected");
		}

		/// <summary>
		/// Client event executed when an event is dropped on the waitlist.
		/// </summary>
		[NotifyParentProperty(true)]
		[DefaultValue(""), Description("Script executed when a Planner event is dropped on the WaitList.")]
		[Editor(typeof(BRIRENEX.WebPlanner.Design.StringEditor), typeof(UITypeEditor))]
		public string PlannerEventDropped
		{
			get
			{
				return _plannerEventDropped;
			}
			set
			{
				_plannerEventDropped = value;
			}
		}

		/// <summary>
		/// Client event executed when an event is selected.
		/// </summary>
		[NotifyParentProperty(true)]
		[DefaultValue(""), Description("Script executed when an event is selected.")]
		[Editor(typeof(BRIRENEX.WebPlanner.Design.StringEditor), typeof(UITypeEditor))]
		public string EventSelected
		{
			get
			{
				return _eventSelected;
			}
			set
			{
				_eventSelected = value;
			}
		}

		/// <summary>
		/// Empty means no script is configured; the setters do not check the text.
		/// </summary>
		private string _plannerEventDropped = string.Empty;
		private string _eventSelected = string.Empty;

		/// <summary>
		/// Only the two script strings are written; there is no owner or other state to save.
		/// </summary>
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("PlannerEventDropped", _plannerEventDropped);
			info.AddValue("EventSelected", _eventSelected);
		}
	}
	#endregion

}//BRIRENEX.WebPlanner
