using System;
using System.Drawing;
using System.Globalization;
using System.Text;
using System.Runtime.Serialization;
using System.Web.UI.WebControls;
using System.ComponentModel;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Represents the sidebar of the planner.
	/// </summary>
    [Serializable]
    [TypeConverter(typeof(PlannerSideBarConverter))]
	public class PlannerSideBar : ISerializable
	{
        #region Constructors
		/// <summary>
		/// Initializes a new instance of the PlannerSideBar class.
		/// </summary>
		public PlannerSideBar()
        {
            // The cached hex string must be kept in step with _foreColor; every path that sets the
            // colour recomputes it.
            _foreColorHex = HtmlUtil.RGBtoHex(_foreColor);
        }

        /// <summary>
        /// Initializes a new instance of the PlannerSideBar class from a serialized
        /// object.
        /// </summary>
        protected PlannerSideBar(SerializationInfo info, StreamingContext context)
        {
            _alignment =
                (WebPlannerAlignment)info.GetInt32("Alignment");
            // Colours are written by name, so they are read back through ColorSerializer rather
            // than as Color values.
            _backColor = ColorSerializer.Deserialize(info, "BackColor");
            _backColorTo = ColorSerializer.Deserialize(info, "BackColorTo");
            _dateTimeFormat = info.GetString("DateTimeFormat");
            _foreColor = ColorSerializer.Deserialize(info, "ForeColor");
            // The hex cache is not serialized and is rebuilt from the restored colour.
            _foreColorHex = HtmlUtil.RGBtoHex(_foreColor);
            _gradientDirection =
                (GradientDirection)info.GetInt32("GradientDirection");
            _occupiedColor = ColorSerializer.Deserialize(info, "OccupiedColor");
            _occupiedColorTo = ColorSerializer.Deserialize(info, "OccupiedColorTo");
            _occupiedFontColor = ColorSerializer.Deserialize(info, "OccupiedFontColor");
            // The font is restored into the Style already created by the field initializer, so the
            // initializers must run before this constructor body.
            FontSerializer.Deserialize(info, _occupiedStyle, "OccupiedFont");
            _position = (SideBarPosition)info.GetInt32("SideBarPosition");
            _showDayName = info.GetBoolean("ShowDayName");
            _showHint = info.GetBoolean("ShowHint");
            _showOccupied = info.GetBoolean("ShowOccupied");
            _showTimeSeparator = info.GetBoolean("ShowTimeSeparator");
            _showYear = info.GetBoolean("ShowYear");
            FontSerializer.Deserialize(info, _style, "Font");
            // Every key written in GetObjectData must be read here under the same name; a missing
            // key makes deserialization throw.
            _textInterval = info.GetInt32("TextInterval");
            _visible = info.GetBoolean("Visible");
            _width = info.GetInt32("Width");
        }
		#endregion

        #region Public Properties
        /// <summary>
		/// Gets or sets a <see cref="WebPlannerAlignment"/> that represents the alignment of
        /// text in the sidebar.
		/// </summary>
        [DefaultValue(WebPlannerAlignment.Center)]
        [Description("The alignment of text within the sidebar.")]
        [NotifyParentProperty(true)]
		public WebPlannerAlignment Alignment
		{
			get
			{
                return _alignment;
			}
			set
			{
                _alignment = value;
			}
		}

        /// <summary>
        /// Gets or sets the BackColor of the PlannerSideBar.
        /// </summary>
        [DefaultValue(typeof(Color), "Control")]
        [Description("The background color of the sidebar.")]
        [NotifyParentProperty(true)]
        public Color BackColor
        {
            get { return _backColor; }
            set { _backColor = value; }
        }

        /// <summary>
        /// Gets or sets the TO color used in the background of the PlannerSideBar.
        /// </summary>
        [DefaultValue(typeof(Color), "Window")]
        [Description("The background color to which the sidebar is transitioned when using a gradient.")]
        [NotifyParentProperty(true)]
        public Color BackColorTo
        {
            get { return _backColorTo; }
            set { _backColorTo = value; }
        }

        /// <summary>
        /// Gets or sets the format of the DateTime property when displayed in
        /// the PlannerSideBar.
        /// </summary>
        [DefaultValue("")]
        [Description("The DateTime format used when displaying the date and time in the PlannerSideBar.")]
        [NotifyParentProperty(true)]
        public string DateTimeFormat
        {
            get { return _dateTimeFormat; }
            set { _dateTimeFormat = value; }
        }

        /// <summary>
        /// Gets the font to use to display text in the PlannerSideBar.
        /// </summary>
        [Description("The font used to display text in the PlannerSideBar.")]
        [DefaultValue((string)null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [NotifyParentProperty(true)]
        public FontInfo Font
        {
            get { return _style.Font; }
        }

        /// <summary>
        /// Gets or sets the ForeColor of the PlannerSideBar.
        /// </summary>
        [DefaultValue(typeof(Color), "Black")]
        [Description("The forecolor of text in the PlannerSideBar.")]
        [NotifyParentProperty(true)]
        public Color ForeColor
        {
            get { return _foreColor; }
            set
            {
                _foreColor = value;
                _foreColorHex = HtmlUtil.RGBtoHex(_foreColor);
            }
        }

        /// <summary>
        /// Returns the hex value of the ForeColor.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        internal string ForeColorHex
        {
            get { return _foreColorHex; }
        }

		/// <summary>
        /// Gets or sets the direction of the background gradient of the
        /// PlannerSideBar.
		/// </summary>
        [DefaultValue(GradientDirection.Horizontal)]
        [Description("The direction of the background gradient.")]
        [NotifyParentProperty(true)]
        public GradientDirection GradientDirection
        {
            get { return _gradientDirection; }
            set { _gradientDirection = value; }
        }

        /// <summary>
        /// Gets or sets the background color when an individual cell is occupied by
        /// a <see cref="PlannerEvent"/>.
        /// </summary>
        [DefaultValue(typeof(Color), "SandyBrown")]
        [Description("The background color of a time slot when a PlannerEvent occupies the time slot.")]
        [NotifyParentProperty(true)]
        public Color OccupiedColor
        {
            get { return _occupiedColor; }
            set { _occupiedColor = value; }
        }

        /// <summary>
        /// Gets or sets the TO color when an individual cell is occupied by
        /// a <see cref="PlannerEvent"/>.
        /// </summary>
        [DefaultValue(typeof(Color), "AntiqueWhite")]
        [Description("The background color of the time slot's gradient when a PlannerEvent occupies the time slot.")]
        [NotifyParentProperty(true)]
        public Color OccupiedColorTo
        {
            get { return _occupiedColorTo; }
            set { _occupiedColorTo = value; }
        }

        /// <summary>
        /// Gets the font to use to display text in the PlannerSideBar when
        /// the cell is occupied by a <see cref="PlannerEvent"/>.
        /// </summary>
        [Description("The font used for a time slot's text when a PlannerEvent occupies the time slot.")]
        [DefaultValue((string)null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [NotifyParentProperty(true)]
        public FontInfo OccupiedFont
        {
            get { return _occupiedStyle.Font; }
        }

		/// <summary>
		/// Gets or sets the ForeColor when an individual cell is occupied by
		/// a <see cref="PlannerEvent"/>.
		/// </summary>
        [DefaultValue(typeof(Color), "Black")]
        [Description("The font color of a time slot when a PlannerEvent occuies the time slot.")]
        [NotifyParentProperty(true)]
        public Color OccupiedFontColor
		{
			get { return _occupiedFontColor; }
			set { _occupiedFontColor = value; }
		}

		/// <summary>
		/// Gets or sets a value indicating the position of the <see cref="PlannerSideBar"/>
		/// relative to the <see cref="WebPlanner"/>.
		/// </summary>
        [DefaultValue(SideBarPosition.Left)]
        [Description("The position of the sidebar in relation to the WebPlanner.")]
        [NotifyParentProperty(true)]
        public SideBarPosition Position
        {
            get { return _position; }
            set { _position = value; }
        }
        
        /// <summary>
		/// Gets or sets a value indicating whether the names of the days (e.g., 'Mon', 'Tue') should
		/// be displayed in a time slot.
		/// </summary>
        [DefaultValue(false)]
        [Description("Indicates whether day names (e.g., 'Mon', 'Tue') are displayed in a time slot.")]
        [NotifyParentProperty(true)]
        public bool ShowDayName
		{
            get { return _showDayName; }
            set { _showDayName = value; }
		}

        /// <summary>
        /// Gets or sets a value indicating whether a hint is to be displayed when the mouse
        /// is over the <see cref="PlannerSideBar"/>.
        /// </summary>
        [DefaultValue(true)]
        [Description("Indicates whether a hint is displayed when the mouse is over the PlannerSideBar.")]
        [NotifyParentProperty(true)]
        public bool ShowHint
        {
            get { return _showHint; }
            set { _showHint = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether a cell that is occupied by a <see cref="PlannerEvent"/>
        /// should be rendered differently.
        /// </summary>
        [DefaultValue(true)]
        [Description("Indicates whether a sidebar cell should be colored differently when there is a PlannerEvent scheduled for that location.")]
        [NotifyParentProperty(true)]
        public bool ShowOccupied
        {
            get { return _showOccupied; }
            set { _showOccupied = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether a time separator is to be displayed between the hour
        /// and the minutes.
        /// </summary>
        [DefaultValue(true)]
        [Description("Indicates whether a time separator should be displayed between the hour and minutes.")]
        [NotifyParentProperty(true)]
        public bool ShowTimeSeparator
        {
            get { return _showTimeSeparator; }
            set { _showTimeSeparator = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the year should be displayed in a time slot. This
        /// property is only used when the planner's mode is set to
        /// <see cref="PlannerModes.Year"/>.
        /// </summary>
        [DefaultValue(true)]
        [Description("Indicates whether the year is to be shown in a time slot.")]
        [NotifyParentProperty(true)]
        public bool ShowYear
        {
            get { return _showYear; }
            set { _showYear = value; }
        }

        /// <summary>
        /// Gets or sets the interval, in cells, in which the time is to be displayed. The default
        /// value is 0. If this property is set to 2, the time will be displayed every
        /// two cells. For example, if the date mode is displaying 30-minute cells, and this property
        /// is set to 2, the displayed time will increment by 1 hour.
        /// </summary>
        [DefaultValue(DefaultTextInterval)]
        [Description("The interval, in cells, in which the time is to be displayed. An interval of 2 displays the time every other cell.")]
        [NotifyParentProperty(true)]
        public int TextInterval
        {
            get { return _textInterval; }
            set { _textInterval = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the PlannerSideBar is rendered.
        /// </summary>
        [DefaultValue(true)]
        [Description("Indicates whether the sidebar should be rendered.")]
        [NotifyParentProperty(true)]
        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; }
        }

        /// <summary>
        /// Gets or sets the width of the <see cref="PlannerSideBar"/> in pixels. All
        /// PlannerSideBar objects have the same width.
        /// </summary>
        [DefaultValue(DefaultWidth)]
        [Description("The width of the sidebar in pixels.")]
        [NotifyParentProperty(true)]
        public int Width
        {
            get { return _width; }
            set { _width = value; }
        }
        #endregion

        #region Public Events
        /// <summary>
        /// Event that is fired when sidebar text is retrieved. The event can be used to supply a custom sidebar text.
        /// </summary>
        [Browsable(false)]
        [Description("Occurs when text is retrieved for the sidebar.")]
        public event TimeStringsRetrievedEventHandler TimeStringsRetrieved;
        #endregion

        #region Public Methods
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
        {
			info.AddValue("Alignment", _alignment, typeof(WebPlannerAlignment));
            // Storing Color.Name keeps known and system colours by name; an unnamed colour is
            // stored as its ARGB hex name.
            info.AddValue("BackColor", _backColor.Name);
            info.AddValue("BackColorTo", _backColorTo.Name);
            info.AddValue("DateTimeFormat", _dateTimeFormat);
            info.AddValue("ForeColor", _foreColor.Name);
            info.AddValue("GradientDirection", _gradientDirection, typeof(GradientDirection));
            info.AddValue("OccupiedColor", _occupiedColor.Name);
            info.AddValue("OccupiedColorTo", _occupiedColorTo.Name);
            info.AddValue("OccupiedFontColor", _occupiedFontColor.Name);
            FontSerializer.Serialize(info, _occupiedStyle, "OccupiedFont");
            info.AddValue("SideBarPosition", _position, typeof(SideBarPosition));
            info.AddValue("ShowDayName", _showDayName);
            info.AddValue("ShowHint", _showHint);
            info.AddValue("ShowOccupied", _showOccupied);
            info.AddValue("ShowTimeSeparator", _showTimeSeparator);
            info.AddValue("ShowYear", _showYear);
            FontSerializer.Serialize(info, _style, "Font");
            info.AddValue("TextInterval", _textInterval);
            info.AddValue("Visible", _visible);
            info.AddValue("Width", _width);
        }
        #endregion

        #region Internal Methods
        internal string GetText(int index, int position, PlannerMode mode, PlannerDisplay display)
		{
            TimeStrings strings;
            string text = string.Empty;

            // The mode supplies the default text first; a TimeStringsRetrieved handler may then
            // replace it through e.Text.
            strings = mode.GetTimeStrings(index, position, display, this);
		
            if (TimeStringsRetrieved != null)
			{
                TimeStringsRetrievedEventArgs e = new TimeStringsRetrievedEventArgs(index, position, strings);
				TimeStringsRetrieved(this, e);
                strings = e.Text;
			}

            // Mode
            if (mode.TimeOfDayDisplayed)
			{
				// For time-of-day modes Line1 and Line2 are joined with the culture's separator,
				// for example "9" + ":" + "30" gives "9:30"; Line3, when present, follows after a
				// space.
				if (_showTimeSeparator)
                    text = strings.Line1 + DateTimeFormatInfo.CurrentInfo.TimeSeparator + strings.Line2;
				else
                    text = strings.Line1 + strings.Line2;
				// A handler must not leave Line3 null, since its Length is read here.
				if (strings.Line3.Length > 0)
					text = text + " " + strings.Line3;
			}
			else
				text = strings.Line1 + strings.Line2 + strings.Line3;

			return text;
        }

        internal int UsedWidth()
        {
            int result = 0;
            
            if (Visible)
            {
                switch (this.Position)
                {
                    case SideBarPosition.Left:
                        result = Width;
                        break;

                    case SideBarPosition.Right:
                        result = Width;
                        break;

                    case SideBarPosition.LeftRight:
                        // LeftRight draws a bar on both sides, so with the default width of 60 the
                        // planner loses 120 pixels.
                        result = Width * 2;
                        break;

                    case SideBarPosition.Top:
                        result = Width;
                        break;

                    // Any other position reserves no width.
                    default:
                        result = 0;
                        break;
                }
            }
            return result;
        }
        #endregion

        #region Private Members
		private const string DefaultDateTimeFormat = "";
		private const int DefaultWidth = 60;
		private const int DefaultTextInterval = 0;

        private string _foreColorHex;
		private WebPlannerAlignment _alignment = WebPlannerAlignment.Center;
        private Color _backColor = Color.FromName("Control");
        private Color _backColorTo = Color.FromName("Window");
        private string _dateTimeFormat = DefaultDateTimeFormat;
        private Color _foreColor = Color.Black;
        /// <summary>
        /// This initial value matches the Horizontal value declared in DefaultValue on the
        /// property.
        /// </summary>
        private GradientDirection _gradientDirection = GradientDirection.Horizontal;
		private Color _occupiedColor = Color.SandyBrown;
		private Color _occupiedColorTo = Color.AntiqueWhite;
		private Color _occupiedFontColor = Color.Black;
        private Style _occupiedStyle = new Style();
        private SideBarPosition _position = SideBarPosition.Left;
        private bool _showDayName = false;
        private bool _showHint = true;
        private bool _showOccupied = true;
        private bool _showTimeSeparator = true;
        private bool _showYear = true;
		private Style _style = new Style();
		private int _textInterval = DefaultTextInterval;
		private bool _visible = true;
        private int _width = DefaultWidth;
        #endregion
    }
}
