/*
 * Holds the display settings for a planner event's pop-up hint: colour, offset from the caption,
 * fade, show and hide delays, and font. It relies on default field serialization instead of
 * ISerializable, and the Style that carries the font is excluded from that serialization.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Microsoft.Win32;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	[TypeConverter( typeof( CommonHintConverter ) )]
	[Serializable()]
	public class CommonHint
	{
		/// <summary>
		/// Deserialization does not run field initialisers, so after it this field is null and font
		/// settings made through Font are not carried over. The Font getter recreates the Style on
		/// demand.
		/// </summary>
		[NonSerialized()]
		private Style _style = new Style();
		/// <summary>
		/// Starts as the system Info colour. The other fields start at the values that their
		/// DefaultValue attributes give as strings.
		/// </summary>
		private Color _backColor = Color.FromKnownColor( KnownColor.Info );
		private int _deltaX = 40;
		private int _deltaY = 40;
		private bool _fading = true;
		private int _pause = 500;
		private int _hidePause = 5000;
		private bool _hideOnLeave = false;

		public CommonHint()
		{
		}

		[Description("Indicates the background color of the hint.")]
		[NotifyParentProperty( true )]
		[DefaultValue( "Color.FromKnownColor(System.Drawing.KnownColor.Info)" )]
		public Color BackColor 
		{
			get {
				return this._backColor;
			}
			set {
				this._backColor = value;
			}
		}

		[Description("Indicates the X coordinate of the hint relative to the event's caption.")]
		[DefaultValue( "40" )]
		[NotifyParentProperty( true )]
		public int DeltaX 
		{
			get 
			{
				return this._deltaX;
			}
			set 
			{
				this._deltaX = value;
			}
		}
		
		[Description("Indicates the Y coordinate of the hint relative to the event's caption.")]
		[DefaultValue( "40" )]
		[NotifyParentProperty( true )]
		public int DeltaY 
		{
			get 
			{
				return this._deltaY;
			}
			set 
			{
				this._deltaY = value;
			}
		}
		
		[Description("Indicates whether the custom hint disappears with fading effect.")]
		[DefaultValue( true )]
		[NotifyParentProperty( true )]
		public bool Fading 
		{
			get {
				return this._fading;
			}
			set {
				this._fading = value;
			}
		}

		[DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		[DefaultValue( null )]
		[Description( "The font used to render the hint of the PlannerEvent." )]
		[NotifyParentProperty( true )]
		public FontInfo Font
		{
			// Creates a Style if the field is null, as it is after deserialization, and then
			// returns its FontInfo. The property has no setter, so callers change the returned
			// object in place.
			get 
			{
				if ( this._style == null )
					this._style = new Style();
				return this._style.Font;
			}
		}

		[DefaultValue( "500" )]
		[Description("Indicates the length of the pause in milliseconds before the hint appears.")]
		[NotifyParentProperty( true )]
		public int Pause 
		{
			get 
			{
				return this._pause;
			}
			set 
			{
				this._pause = value;
			}
		}
		
		[Description("Indicates the length of the pause in milliseconds before the hint disappears.")]
		[DefaultValue( "5000" )]
		[NotifyParentProperty( true )]
		public int HidePause 
		{
			get 
			{
				return this._hidePause;
			}
			set {
				this._hidePause = value;
			}
		}
		
		[Description("Immediately hide the hint if the cursors leaves the event.")]
		[DefaultValue( false )]
		[NotifyParentProperty( true )]
		public bool HideOnLeave 
		{
			get 
			{
				return this._hideOnLeave;
			}
			set
			{
				this._hideOnLeave = value;
			}
		}
	}
}
