using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.Serialization;
using System.Web.UI;

namespace BRIRENEX.WebPlanner
{
	

	/// <summary>
	/// <para>Provides styling information for time periods.</para>
	/// </summary>
	[
		Serializable,
		PersistChildren(false) 
	]
	public class PeriodStyle : ISerializable
	{
		private bool		_readonly	= false;
		private Color		_backColor	= Color.Empty;
		/// <summary>
		/// Both dates default to DateTime.MinValue, which marks a period whose range has not been
		/// set.
		/// </summary>
		private DateTime	_startDate	= DateTime.MinValue;
		private DateTime	_endDate	= DateTime.MinValue;
        private bool        _enabled    = true;
        private string      _name       = String.Empty;


		/// <summary>
		/// <para>Initializes a new instance of the BRIRENEX.WebPlanner.PeriodStyle class.</para>
		/// </summary>
		public PeriodStyle() {}

		/// <summary>
		/// <para>Initializes a new instance of the BRIRENEX.WebPlanner.PeriodStyle class.</para>
		/// </summary>
		protected PeriodStyle(SerializationInfo info, StreamingContext context) {
			// The key names must match those written in GetObjectData; a missing key makes the
			// SerializationInfo getter throw.
			_readonly	= info.GetBoolean("ReadOnly");
			// BackColor is stored by name and rebuilt by ColorSerializer, so the same name must be
			// written in GetObjectData.
			_backColor	= ColorSerializer.Deserialize(info, "BackColor");
			_startDate	= info.GetDateTime("StartDate");
			_endDate	= info.GetDateTime("EndDate");
			_enabled	= info.GetBoolean("Enabled");
            _name       = info.GetString("Name");
		}

		/// <summary>
		/// <para>Gets or sets the <see cref="Color"/> of a period.</para>
		/// </summary>
		[
			Category("Appearance"),
			DefaultValue(typeof(Color), "Empty"),
			Description("The color of the period."),
			NotifyParentProperty(true) 
		]
		public Color BackColor {
			get{return _backColor;}
			set{_backColor = value;}
		}

		/// <summary>
		/// <para>Gets or sets a value indicating whether this <see cref="PeriodStyle"/> is enabled.</para>
		/// </summary>
		[
			Category("Behavior"),
			DefaultValue(true),
			Description("Whether the PeriodStyle takes effect."),
			NotifyParentProperty(true) 
		]
		public bool Enabled {
			get{return _enabled;}
			set{_enabled = value;}
		}

        /// <summary>
        /// <para>Gets or sets the end date of the current period.</para>
        /// </summary>
        [
            Category("Date Range"),
            Description("The date where the style ends."),
            NotifyParentProperty(true) 
        ]
        public DateTime EndDate {
            get{return _endDate;}
            set{_endDate = value;}
        }

        /// <summary>
        /// <para>Gets or sets the period name.</para>
        /// </summary>
        [
            DefaultValue(""),
            Description("The name of the PeriodStyle."),
            NotifyParentProperty(true) 
        ]
        public string Name {
            get{return _name;}
            set{_name = value;}
        }

		/// <summary>
		/// <para>Gets or sets a value indicating whether or not the period is read-only.</para>
		/// </summary>
		[
			DefaultValue(false),
			Description("Whether the date range covered by the PeriodStyle is read-only."),
			NotifyParentProperty(true) 
		]
		public bool ReadOnly {
			get{return _readonly;}
			set{_readonly = value;}
		}

		/// <summary>
		/// <para>Gets or sets the start date of the current period.</para>
		/// </summary>
		[
			Category("Date Range"),
			Description("The date where the style starts."),
			NotifyParentProperty(true) 
		]
		public DateTime StartDate {
			get{return _startDate;}
			set{_startDate = value;}
		}

		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
			info.AddValue("ReadOnly", _readonly);
			// Only the colour's name is written, so a colour is rebuilt from that name alone on
			// deserialization.
			info.AddValue("BackColor", _backColor.Name);
			info.AddValue("StartDate", _startDate);
			info.AddValue("EndDate", _endDate);
			info.AddValue("Enabled", _enabled);
            info.AddValue("Name", _name);
		}
		
	}
}
