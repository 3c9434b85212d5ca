/*
 * Holds the time-scale and display settings of the planner: the first and last displayed position
 * and the active zone, counted in time units, plus the unit length, an offset, colours, row
 * height, hour format and day names. StartPrecision and EndPrecision are derived from position
 * times unit plus offset. Each setter that changes an input to those values recomputes them, so
 * they stay in step. Instances are saved through ISerializable under fixed key names, and the
 * serialization constructor reads the same keys back. PlannerDisplayConverter handles the object
 * in the designer.
 */
using System;
using System.Web.UI;
using System.ComponentModel;
using System.ComponentModel.Design;  
using System.Drawing;
using System.Windows.Forms.Design;
using System.Runtime.Serialization; 

using BRIRENEX.WebPlanner.Design; 

namespace BRIRENEX.WebPlanner {
  	/// <summary>
  	/// Summary description for PlannerDisplay.
  	/// </summary>
	[Serializable]
	[TypeConverter( typeof( PlannerDisplayConverter ))]
	public class PlannerDisplay: ISerializable
	{
		#region Private Members

		/// <summary>
		/// Positions count time units, not minutes; with the default 30-minute unit, start 14 and
		/// end 46 cover minutes 420 to 1380.
		/// </summary>
		private const int DefaultActiveEndPosition = 28;
		private const int DefaultActiveStartPosition = 4;
		private const int DefaultEndPosition = 46;
		private const int DefaultOffset = 0;
		private const int DefaultRowHeight = 24;     
		private const int DefaultStartPosition = 14;
		private const int DefaultTimeUnit = 30;
      

		private DayNames _dayNames;

		/// <summary>
		/// Derived caches of position times TimeUnit plus Offset, kept current by
		/// CalcStartPrecision and CalcEndPrecision.
		/// </summary>
		private int _endPrecision;
		private int _startPrecision;
		private int _activeEndPosition = DefaultActiveEndPosition;
		private int _activeStartPosition = DefaultActiveStartPosition;
		private Color _colorActive = Color.White;
		private Color _colorInactive = Color.Silver;
		private int _endPosition = DefaultEndPosition;

		private HourFormatType _hourFormat = HourFormatType.AMPM0;     
		private int _offset = DefaultOffset;
		private int _startPosition = DefaultStartPosition;
		private int _rowHeight = DefaultRowHeight;
		private int _timeUnit = DefaultTimeUnit;
		#endregion

      	/// <summary>
      	/// Precision fields are computed here from the default field values, giving 420 for start
      	/// and 1380 for end.
      	/// </summary>
      	public PlannerDisplay()
      	{
			_dayNames = new DayNames();

			CalcStartPrecision();
			CalcEndPrecision();
      	}

		/// <summary>
		/// Every key written in GetObjectData is read back, so a key name changed on one side must
		/// change on the other or GetInt32 and GetValue throw.
		/// </summary>
		protected PlannerDisplay(SerializationInfo info, StreamingContext context) 
		{
			_activeEndPosition = info.GetInt32("ActiveEndPosition");
			_activeStartPosition = info.GetInt32("ActiveStartPosition");
			// Colours are stored by name and rebuilt by ColorSerializer, matching the Name values
			// written in GetObjectData.
			_colorActive = ColorSerializer.Deserialize( info, "ColorActive" );
			_colorInactive = ColorSerializer.Deserialize( info, "ColorInActive" );
			_dayNames = (DayNames) info.GetValue("DayNames", typeof(DayNames));
			_endPosition = info.GetInt32("EndPosition");
			// The precision values are taken as stored rather than recomputed from the positions.
			_endPrecision = info.GetInt32("EndPrecision");
			_hourFormat = (HourFormatType) info.GetValue("HourFormat", typeof(HourFormatType));     
			_offset = info.GetInt32("Offset");
			_startPosition = info.GetInt32("StartPosition");
			_startPrecision = info.GetInt32("StartPrecision");
			_rowHeight = info.GetInt32("RowHeight");
			_timeUnit = info.GetInt32("TimeUnit");
		}

		#region Public Properties

		/// <summary>
		/// Property ActiveEndPosition (int)
		/// </summary>
		[NotifyParentProperty( true )]
		[Description("The end position of the active time zone.")]
		[RefreshProperties(RefreshProperties.All)]
		[DefaultValue(DefaultActiveEndPosition)]
		public int ActiveEndPosition
		{
			get{ return _activeEndPosition; } 
			set{ _activeEndPosition = value; }
		}

		/// <summary>
		/// Property ActiveStartPosition (int)
		/// </summary>
		[Description("The start position of the active time zone.")]
		[RefreshProperties(RefreshProperties.All)]
		[NotifyParentProperty( true )]
		[DefaultValue(DefaultActiveStartPosition)]
		public int ActiveStartPosition
		{
			get{ return _activeStartPosition; } 
			set{ _activeStartPosition = value; }
		}

		/// <summary>
		/// Property ColorActive (Color)
		/// </summary>
		[DefaultValue(typeof(System.Drawing.Color), "White")]
		[Description("The color used for cells in the active zone.")]
		[NotifyParentProperty( true )]
		public Color ColorActive
		{
			get{ return _colorActive; } 
			set{ _colorActive = value; }
		}

		/// <summary>
		/// Property ColorInactive (Color)
		/// </summary>
		[Description("The color used for cells in the inactive zone.")]
		[NotifyParentProperty( true )]
		[DefaultValue(typeof(System.Drawing.Color), "Silver")]
		public Color ColorInactive
		{
			get{ return _colorInactive; } 
			set{ _colorInactive = value; }
		}   

		/// <summary>
		/// Name Of Days
		/// </summary>
		[Category( "Appearance")]
		[Bindable( true )]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode( PersistenceMode.InnerProperty)]
		[NotifyParentProperty( true )]
		[Description("The names of the days of the week.")]
		public DayNames DayNames
		{
			// There is no setter; designers persist the contents of the existing DayNames object
			// as an inner property instead of replacing it.
			get{ return _dayNames; } 
		}

		/// <summary>
		/// Property EndPosition (int)
		/// </summary>
		[Description("The end of the displayed time zone. This is expressed in time units.")]
		[RefreshProperties(RefreshProperties.All)]
		[NotifyParentProperty( true )]
		[DefaultValue(DefaultEndPosition)]
		public int EndPosition
		{
			get{ return _endPosition; } 
			set
			{ 
				// The position is stored first so that CalcEndPrecision uses the new value.
				_endPosition = value; 
				CalcEndPrecision();
			}
		}

		/// <summary>
		/// Property EndPrecision (int)
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int EndPrecision
		{
			// Read-only outside the setters that recalculate it; hidden so designer code
			// serialization does not write it.
			get{ return _endPrecision; } 
			
		}

		/// <summary>
		/// Property HourFormat (HourFormatType)
		/// </summary>
		[Category( "Appearance")]
		[NotifyParentProperty( true )]
		[DefaultValue(HourFormatType.AMPM0)]
		[Description("Indicates how hours are to be formatted in the sidebar.")]
		public HourFormatType HourFormat
		{
			get{ return _hourFormat; } 
			set{ _hourFormat = value; }
		}        

		/// <summary>
		/// Property Offset (int)
		/// </summary>       
		[NotifyParentProperty( true )]
		[DefaultValue(DefaultOffset)]
		[Description("The number of minutes by which each cell is to be offset.")]
		[RefreshProperties(RefreshProperties.All)] 
		public int Offset
		{
			get{ return _offset; } 
			set
			{ 
				// The offset feeds both derived values, so both are recomputed.
				_offset = value;
				CalcEndPrecision();
				CalcStartPrecision();
			}
		}

		/// <summary>
		/// Property RowHeight (int)
		/// </summary>
		[Description("For vertical timescales, the height of the row in pixels. For horizontal timescales, the column width.")]
		[DefaultValue(DefaultRowHeight)]
		[NotifyParentProperty( true )]
		public int RowHeight
		{
			get{ return _rowHeight; } 
			set{ _rowHeight = value; }
		}

		/// <summary>
		/// Property StartPosition (int)
		/// </summary>
		[Description("The start of the displayed time zone. This is expressed in time units.")]
		[DefaultValue(DefaultStartPosition)]
		[RefreshProperties(RefreshProperties.All)]
		[NotifyParentProperty( true )]
		public int StartPosition
		{
			get{ return _startPosition; } 
			set
			{
				_startPosition = value; 
				CalcStartPrecision();
			} 
		} 

		/// <summary>
		/// Property StartPrecision (int)
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal int StartPrecision
		{
			get{ return _startPrecision; } 
			 
		} 

		/// <summary>
		/// Property TimeUnit (int)
		/// </summary>
		[NotifyParentProperty( true )]
		[DefaultValue(DefaultTimeUnit)]
		[Description("For Day mode, the time in minutes represented by one cell. For other modes, this may be expressed in days.")]
		[RefreshProperties(RefreshProperties.All)]
		public int TimeUnit
		{
			get{ return _timeUnit; } 
			set 
			{
				// Only a unit that divides a day of 1440 minutes, or a whole multiple of it, is
				// accepted: 30 gives 1440 % 30 = 0 and is stored, 7 gives 5 and is ignored, 2880
				// gives 0 and is stored.
				int i = value;
				if (i != 0)
				{
					if (i > 1440)
					{
						i = i % 1440;
					}
					else
					{
						i = 1440 % i;
					}   
				}
				// A rejected value leaves the old unit and precisions unchanged without any error;
				// zero skips the checks and is stored.
				if (i == 0) //if it is congruent 
				{
					_timeUnit = value;
					CalcEndPrecision();
					CalcStartPrecision();
				}
			} 
		}
		#endregion

		#region ISerializable Members
		/// <summary>
		/// Writes each field under a fixed key; the derived precision values are written too, so
		/// the serialization constructor does not have to recompute them.
		/// </summary>
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("ActiveEndPosition", _activeEndPosition);
			info.AddValue("ActiveStartPosition", _activeStartPosition);
			// Only the colour names are stored; ColorSerializer rebuilds the colours from them on
			// load.
			info.AddValue("ColorActive", _colorActive.Name);
			info.AddValue("ColorInActive", _colorInactive.Name);
			info.AddValue("DayNames", _dayNames);
			info.AddValue("EndPosition", _endPosition);
			info.AddValue("EndPrecision", _endPrecision);
			info.AddValue("HourFormat", _hourFormat);     
			info.AddValue("Offset", _offset);
			info.AddValue("StartPosition", _startPosition);
			info.AddValue("StartPrecision", _startPrecision);
			info.AddValue("RowHeight", _rowHeight);
			info.AddValue("TimeUnit", _timeUnit);

		}
		#endregion
		#region Public Methods

		/// <summary>
		/// Counts the displayed time units from start to end, so the defaults 14 and 46 give 32
		/// rows.
		/// </summary>
		public int RowCount(WebPlanner planner)
		{    
			return (_endPosition - _startPosition);
		}
		#endregion
		#region Private Methods

		/// <summary>
		/// With the defaults, 46 units of 30 minutes plus an offset of 0 give 1380.
		/// </summary>
		private void CalcEndPrecision()
		{
			_endPrecision = (_endPosition * _timeUnit) + _offset;
		}
		/// <summary>
		/// With the defaults, 14 times 30 plus 0 gives 420; an offset of 15 would make it 435.
		/// </summary>
		private void CalcStartPrecision()
		{
			_startPrecision = (_startPosition * _timeUnit) + _offset;
		}
		#endregion
	}
}
