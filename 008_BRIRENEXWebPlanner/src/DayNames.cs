/*
 * Keeps seven day-name strings in one array indexed like DayOfWeek, from Sunday at 0 through
 * Saturday at 6. The default constructor fills the array from the current culture's abbreviated
 * day names. The indexer, the Sun to Sat properties and Names all read and write that same array.
 */
using System;
using System.Globalization;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Microsoft.Win32;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	[TypeConverter( typeof( DayNamesConverter ) )]
	[Serializable()]
	public class DayNames
	{
		/// <summary>
		/// Always has length 7 as created by the constructors. Names hands out this array itself,
		/// so edits made through it change the instance.
		/// </summary>
		private string[]	_days;

		public DayNames() : base()
		{
			// Uses the culture of the current thread at construction time, so later culture
			// changes do not update the stored names.
			DateTimeFormatInfo info = DateTimeFormatInfo.CurrentInfo;

			this._days = new string[7];
			this._days[ 0 ] = info.AbbreviatedDayNames[ 0 ];
			this._days[ 1 ] = info.AbbreviatedDayNames[ 1 ];
			this._days[ 2 ] = info.AbbreviatedDayNames[ 2 ];
			this._days[ 3 ] = info.AbbreviatedDayNames[ 3 ];
			this._days[ 4 ] = info.AbbreviatedDayNames[ 4 ];
			this._days[ 5 ] = info.AbbreviatedDayNames[ 5 ];
			this._days[ 6 ] = info.AbbreviatedDayNames[ 6 ];
		}

		/// <summary>
		/// Runs the default constructor first, so entries missing from dayNames keep the culture
		/// names. For example, a three-element array replaces Sun, Mon and Tue and leaves Wed to
		/// Sat unchanged. Elements past index 6 are ignored, and a null array throws when its
		/// Length is read.
		/// </summary>
		public DayNames( string[] dayNames ) : this()
		{
			for ( int i = 0; i < 7; ++i )
				if ( i < dayNames.Length )
					this._days[ i ] = dayNames[ i ];
		}

		[NotifyParentProperty( true )]
		public string this[ DayOfWeek index ] 
		{
			// Casts the enum to its integer value, so DayOfWeek.Monday reads _days[1]. A value
			// outside 0–6 throws IndexOutOfRangeException.
			get {
				return this._days[ (int)index ];
			}
			set {
				this._days[ (int)index ] = value;
			}
		}

		[DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
		[Browsable(false)]
		public string[] Names 
		{
			get 
			{
				return this._days;
			}
		}

		[DefaultValue( "Sun" )]
		[NotifyParentProperty( true )]
		[RefreshProperties( RefreshProperties.Repaint )]
		[Description("The string to display for Sunday.")]
		public string Sun 
		{
			get 
			{
				return this._days[ 0 ];
			}
			set {
				this._days[ 0 ] = value;
			}
		}

		[DefaultValue( "Mon" )]
		[NotifyParentProperty( true )]
		[Description("The string to display for Monday.")]
		[RefreshProperties( RefreshProperties.Repaint )]
		public string Mon 
		{
			get 
			{
				return this._days[ 1 ];
			}
			set {
				this._days[ 1 ] = value;
			}
		}

		[DefaultValue( "Tue" )]
		[RefreshProperties( RefreshProperties.Repaint )]
		[NotifyParentProperty( true )]
		[Description("The string to display for Tuesday.")]
		public string Tue 
		{
			get 
			{
				return this._days[ 2 ];
			}
			set 
			{
				this._days[ 2 ] = value;
			}
		}
		
		[DefaultValue( "Wed" )]
		[Description("The string to display for Wednesday.")]
		[NotifyParentProperty( true )]
		[RefreshProperties( RefreshProperties.Repaint )]
		public string Wed 
		{
			get 
			{
				return this._days[ 3 ];
			}
			set 
			{
				this._days[ 3 ] = value;
			}
		}
		
		[DefaultValue( "Thu" )]
		[RefreshProperties( RefreshProperties.Repaint )]
		[NotifyParentProperty( true )]
		[Description("The string to display for Thursday.")]
		public string Thu 
		{
			get 
			{
				return this._days[ 4 ];
			}
			set 
			{
				this._days[ 4 ] = value;
			}
		}
		
		[RefreshProperties( RefreshProperties.Repaint )]
		[NotifyParentProperty( true )]
		[DefaultValue( "Fri" )]
		[Description("The string to display for Friday.")]
		public string Fri 
		{
			get 
			{
				return this._days[ 5 ];
			}
			set 
			{
				this._days[ 5 ] = value;
			}
		}
		
		[NotifyParentProperty( true )]
		[DefaultValue( "Sat" )]
		[RefreshProperties( RefreshProperties.Repaint )]
		[Description("The string to display for Saturday.")]
		public string Sat 
		{
			get 
			{
				return this._days[ 6 ];
			}
			set 
			{
				this._days[ 6 ] = value;
			}
		}
	}
}
